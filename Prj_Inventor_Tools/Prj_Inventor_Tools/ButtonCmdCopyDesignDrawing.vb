' A ribbon button that runs the Prj_CopyDesign tool. When the license flag is set, it counts one
' tool use and passes the Inventor application to Prj_CopyDesign.Main.oButton_OnExecute; otherwise
' it shows a warning. The command terminates after either branch. It reuses the Copy Assembly
' icon, and its label text differs from its description and tooltip text.
Imports Autodesk.ADN.InvUtility
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Prj_CopyDesign
Namespace Prj_Inventor_Tools

<AdnCommand()>
Public Class ButtonCmdCopyDesignDrawing
    Inherits AdnButtonCommandBase
    ''' <summary>
    ''' Stored from the constructor and exposed through AddInSite, but execution uses the inherited
    ''' Application instead.
    ''' </summary>
    Private _AddInSite As Inventor.ApplicationAddInSite
    Public Sub New(ByVal addInSite As Inventor.ApplicationAddInSite)
        MyBase.New(addInSite.Application)
        _AddInSite = addInSite
    End Sub
    Public Property AddInSite As Inventor.ApplicationAddInSite
        Get
            Return _AddInSite
        End Get
        Set(value As Inventor.ApplicationAddInSite)
            _AddInSite = value
        End Set
    End Property
    Public Overrides ReadOnly Property DisplayName As String
        Get
            ' This is the button label, and the Description and ToolTipText properties below hold
            ' their own text, so editing one does not change the others.
            Return "Copy" + vbCrLf + "Design v2"
        End Get
    End Property

    Public Overrides ReadOnly Property InternalName As String
        Get
            ' This internal name keeps the class name and must not clash with any other command's
            ' name.
            Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdCopyDesignDrawing"
        End Get
    End Property

    Public Overrides ReadOnly Property Classification As Inventor.CommandTypesEnum
        Get
            Return Inventor.CommandTypesEnum.kEditMaskCmdType
        End Get
    End Property

    Public Overrides ReadOnly Property ClientId() As String
        Get
            ' Uses the same braced add-in GUID as the other commands.
            Return GetType(StandardAddInServer).GUID.ToString("B")
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Copy" + vbCrLf + "Design v1"
        End Get
    End Property

    Public Overrides ReadOnly Property ToolTipText As String
        Get
            Return "Copy" + vbCrLf + "Design v1"
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonDisplay() As Inventor.ButtonDisplayEnum
        Get
            Return Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode
        End Get
    End Property

    Public Overrides ReadOnly Property StandardIconName As String
        Get
            ' The same resource as ButtonCmdCopyAssembly, so both buttons show one icon.
            Return "Prj_Inventor_Tools.CopyAssembly.ico"
        End Get
    End Property
    Public Overrides ReadOnly Property LargeIconName As String
        Get
            Return "Prj_Inventor_Tools.CopyAssembly.ico"
        End Get
    End Property
    Protected Overrides Sub OnExecute(ByVal context As Inventor.NameValueMap)
        If GlobalVariables.LicenseValid Then
            ValidateLicense.updateToolUsage()
            ' Unlike the two copy buttons before it, this button calls the separate Prj_CopyDesign
            ' library.
            Prj_CopyDesign.Main.oButton_OnExecute(Application)
        Else
            MessageBox.Show("License is invalid or expired", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        ' Called after both branches, so the command ends either way.
        Terminate()
    End Sub

    Protected Overrides Sub OnHelp(ByVal context As Inventor.NameValueMap)

    End Sub
End Class
End Namespace
