' Declares a test button command, on AdnButtonCommandBase with AdnCommand, whose click runs
' GarvaVel.AutoSave.oButton_OnExecute. The label reads "test move" and the description and tooltip
' read "Test". The constructor passes addInSite.Application to the base class and stores the site.
' OnExecute follows the same pattern as the other tools: a LicenseValid check, then
' updateToolUsage and the AutoSave call, or an information message on refusal, with Terminate at
' the end.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports System.Runtime.InteropServices
Imports Inventor


Namespace Prj_Inventor_Tools
    <AdnCommand()>
    Public Class ButtonCmdTest
        Inherits AdnButtonCommandBase

        Private _AddInSite As ApplicationAddInSite
        Sub New(ByVal addInSite As ApplicationAddInSite)
            MyBase.New(addInSite.Application)
            ' Kept after the base call has already read its Application, which requires a
            ' non-Nothing site.
            _AddInSite = addInSite
        End Sub

        ''' <summary>
        ''' Plain accessor over _AddInSite; it has no effect on the base class.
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
                ' Single-line label; what a click actually runs is the GarvaVel.AutoSave call in
                ' OnExecute.
                Return "test move"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                ' Identifier ending in the class name, distinct from the other commands' internal
                ' names.
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdTest"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' Same braced StandardAddInServer GUID string that all the buttons return.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Test"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Test"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                ' The Recovery icon is named for both sizes.
                Return "Prj_Inventor_Tools.Recovery.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.Recovery.ico"
            End Get
        End Property


        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            If LicenseValid = True Then
                Call updateToolUsage()
                ' AutoSave receives Me.Application and is reached only with a valid license, after
                ' usage is recorded.
                GarvaVel.AutoSave.oButton_OnExecute(Me.Application)
            Else
                ' The refusal path skips both updateToolUsage and AutoSave.
                MessageBox.Show("Your license is invalid or expired, please install the tools with a valid license.", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Runs after either branch.
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub

    End Class
End Namespace
