' Defines the button command that opens project setup through FileManager.oButton_OnExecute, using
' AdnButtonCommandBase and the AdnCommand attribute. All labels, descriptions and icon names are
' fixed strings, and the client id is the StandardAddInServer GUID. The constructor forwards the
' site's Application to the base and keeps the site. A click checks LicenseValid. A valid license
' records usage and runs the file manager with Me.Application. An invalid one shows an information
' message, and Terminate closes both paths.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports System.Runtime.InteropServices
Imports Inventor


Namespace Prj_Inventor_Tools
    <AdnCommand()>
    Public Class ButtonCmdSetProject
        Inherits AdnButtonCommandBase
        Private _AddInSite As ApplicationAddInSite
        Sub New(ByVal addInSite As ApplicationAddInSite)
            MyBase.New(addInSite.Application)
            ' Stored after the base call, which has already read addInSite.Application, so a
            ' Nothing site fails first.
            _AddInSite = addInSite
        End Sub

        ''' <summary>
        ''' Assigning a new site changes only this field.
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
                ' Two-line label string split by CR/LF; ButtonCmdTest2 returns the same text.
                Return "Set New" & vbCrLf & "Project"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                ' Must differ from ButtonCmdTest2's internal name, because the two commands
                ' otherwise share labels, icon and action.
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdSetProject"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' The brace-wrapped GUID of StandardAddInServer, the same client id used by every
                ' other button here.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Set New Project"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Set New Project"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                ' One icon resource name serves both sizes.
                Return "Prj_Inventor_Tools.file_managament.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.file_managament.ico"
            End Get
        End Property

        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            If LicenseValid = True Then
                Call updateToolUsage()
                ' FileManager gets the application only after the usage call, and only when the
                ' license is valid.
                Prj_Setup_Project.FileManager.oButton_OnExecute(Me.Application)
            Else
                ' Information-style message on refusal; the file manager is never called on this
                ' path.
                MessageBox.Show("Your license is invalid or expired, please install the tools with a valid license.", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Sits outside the If, so it runs after either outcome.
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub
    End Class

End Namespace
