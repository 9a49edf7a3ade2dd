' Builds the ribbon command that lists information about drawing views, on top of
' AdnButtonCommandBase and tagged with AdnCommand. Its constant properties give a two-line label,
' description, tooltip, icon and the shared client id. Construction forwards addInSite.Application
' to the base and stores the site. A click checks LicenseValid. If the license is valid, it calls
' updateToolUsage and then ScanDrawingViews.oButtonDefScanDrawingViews_OnExecute with no
' arguments. Otherwise it shows an exclamation message. Terminate always follows. Two marking-menu
' subs with empty bodies are declared as well.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Autodesk.ADN.InvUtility.UserInterface
Imports Autodesk.ADN.InvUtility.Utility
Imports System.Runtime.InteropServices
Imports Inventor


Namespace Prj_Inventor_Tools
    ''' <summary>
    ''' Button that lists drawing view information.
    ''' </summary>
    <AdnCommand()>
    Public Class ButtonCmdScanViews
        Inherits AdnButtonCommandBase
        Dim _userInputEvents As UserInputEvents

        Private _AddInSite As ApplicationAddInSite
        ''' <summary>
        ''' The base needs the site's Application, so a Nothing addInSite throws before the field is
        ''' set.
        ''' </summary>
        Public Sub New(ByVal addInSite As ApplicationAddInSite)
            MyBase.New(addInSite.Application)
            _AddInSite = addInSite
        End Sub
        ''' <summary>
        ''' Getter and setter act on _AddInSite only; the base keeps its own Application from
        ''' construction.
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
                ' The CR/LF pair splits the label string after "Scan DWG".
                Return "Scan DWG" & vbCrLf & "Views"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                ' Fixed command identifier; it does not need to match the label text.
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdScanViews"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' Every command here returns the StandardAddInServer GUID in braced form, so they
                ' all report one client.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Lists drawing view information"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Lists drawing view information"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                ' The standard and large icons share this single resource name.
                Return "Prj_Inventor_Tools.Scann.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.Scann.ico"
            End Get
        End Property


        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            If LicenseValid = True Then
                Call updateToolUsage()
                ' Called with no argument; unlike the other tools, nothing from this command, not
                ' even the application, is passed on.
                Prj_Scan_Views.ScanDrawingViews.oButtonDefScanDrawingViews_OnExecute()
            Else
                ' On an invalid license, updateToolUsage and the scan are skipped; only this
                ' message appears.
                MessageBox.Show("License is invalid or expired", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Runs after either branch of the license check.
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub

        ''' <summary>
        ''' Empty handler: the selection and linear menu it receives are not read or modified.
        ''' </summary>
        Protected Sub OnLinearMarkingMenu(ByVal SelectedEntities As Inventor.ObjectsEnumerator, ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal LinearMenu As Inventor.CommandControls, ByVal AdditionalInfo As Inventor.NameValueMap)
        End Sub
        ''' <summary>
        ''' Empty handler for the radial marking menu; nothing is added.
        ''' </summary>
        Protected Sub OnRadialMarkingMenu(ByVal SelectedEntities As Inventor.ObjectsEnumerator, ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal RadialMenu As Inventor.RadialMarkingMenu, ByVal AdditionalInfo As Inventor.NameValueMap)
        End Sub

    End Class
End Namespace
