' Registers a bolt-creation command button whose click runs the bolt maker through its
' oButton_OnExecute entry point. The button is built on AdnButtonCommandBase and marked with
' AdnCommand. Its single-line label, tooltip, description, icon and client id are all constants.
' The constructor passes the site's Application to the base class and keeps the site in
' _AddInSite. OnExecute allows the tool only when LicenseValid is True, calling updateToolUsage
' first. Otherwise it shows an exclamation message, and it always finishes with Terminate. Two
' marking-menu subs with empty bodies are also declared.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Autodesk.ADN.InvUtility.UserInterface
Imports Autodesk.ADN.InvUtility.Utility
Imports System.Runtime.InteropServices
Imports Inventor


Namespace Prj_Inventor_Tools
    ''' <summary>
    ''' Button for the bolt maker.
    ''' </summary>
    <AdnCommand()>
    Public Class ButtonCmdPartBolt
        Inherits AdnButtonCommandBase
        Dim _userInputEvents As UserInputEvents

        Private _AddInSite As ApplicationAddInSite
        ''' <summary>
        ''' Public constructor; addInSite must not be Nothing, since its Application is read to
        ''' build the base.
        ''' </summary>
        Public Sub New(ByVal addInSite As ApplicationAddInSite)
            MyBase.New(addInSite.Application)
            _AddInSite = addInSite
        End Sub
        ''' <summary>
        ''' Replacing the site here does not alter the Application the base class received.
        ''' </summary>
        Public Property AddInSite As ApplicationAddInSite
            Get
                Return _AddInSite
            End Get
            Set(value As ApplicationAddInSite)
                _AddInSite = value
            End Set
        End Property

        Public Overrides ReadOnly Property DisplayName As String
            Get
                ' No vbCrLf is used here, so this label is a single line, unlike most buttons in
                ' these files.
                Return "Create Bolt"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                ' Internal name distinct from the display text, ending in the class name.
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdPartBolt"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' Braced GUID string of StandardAddInServer, the same client id that the other
                ' buttons use.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Draws a bolt part"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Draws a bolt part"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                ' Both icon sizes resolve to the one resource name.
                Return "Prj_Inventor_Tools.Screw.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.Screw.ico"
            End Get
        End Property


        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            If LicenseValid = True Then
                Call updateToolUsage()
                ' BoltMaker receives Me.Application after usage has been recorded.
                Prj_Bolt_Maker.BoltMaker.oButton_OnExecute(Me.Application)
            Else
                ' The license failure path shows only this message; neither usage nor the bolt
                ' maker runs.
                MessageBox.Show("License is invalid or expired", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Reached on both paths, after the tool or after the dialog.
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub

        ''' <summary>
        ''' Empty body: the selection, device and linear menu arrive but nothing is read or added.
        ''' </summary>
        Protected Sub OnLinearMarkingMenu(ByVal SelectedEntities As Inventor.ObjectsEnumerator, ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal LinearMenu As Inventor.CommandControls, ByVal AdditionalInfo As Inventor.NameValueMap)
        End Sub
        ''' <summary>
        ''' Empty body as well; the radial menu passed in is left unchanged.
        ''' </summary>
        Protected Sub OnRadialMarkingMenu(ByVal SelectedEntities As Inventor.ObjectsEnumerator, ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal RadialMenu As Inventor.RadialMarkingMenu, ByVal AdditionalInfo As Inventor.NameValueMap)
        End Sub
    End Class

End Namespace
