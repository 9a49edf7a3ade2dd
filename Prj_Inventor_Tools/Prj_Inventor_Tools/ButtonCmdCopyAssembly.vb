' A ribbon button for the Copy Assembly tool. After the license flag check it counts one tool use
' and passes the Inventor application to Prj_CopyAssembly.Main.oButton_OnExecute, or else shows a
' license warning. Terminate runs after both branches. ButtonCmdCopyDesign calls this same entry
' point, so any change to that routine affects both buttons.
Imports Autodesk.ADN.InvUtility
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Prj_CopyAssembly
Namespace Prj_Inventor_Tools

<AdnCommand()>
Public Class ButtonCmdCopyAssembly
    Inherits AdnButtonCommandBase
    ''' <summary>
    ''' Supplied by the constructor and also settable through AddInSite, but OnExecute does not use
    ''' it.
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
            ' The line break gives a two-line label, and Description and ToolTipText repeat the
            ' same two-line text.
            Return "Copy" + vbCrLf + "Assembly"
        End Get
    End Property

    Public Overrides ReadOnly Property InternalName As String
        Get
            Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdCopyAssembly"
        End Get
    End Property

    Public Overrides ReadOnly Property Classification As Inventor.CommandTypesEnum
        Get
            Return Inventor.CommandTypesEnum.kEditMaskCmdType
        End Get
    End Property

    Public Overrides ReadOnly Property ClientId() As String
        Get
            ' Same braced add-in GUID as the other commands, so all of them belong to one client.
            Return GetType(StandardAddInServer).GUID.ToString("B")
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Copy" + vbCrLf + "Assembly"
        End Get
    End Property

    Public Overrides ReadOnly Property ToolTipText As String
        Get
            Return "Copy" + vbCrLf + "Assembly"
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonDisplay() As Inventor.ButtonDisplayEnum
        Get
            Return Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode
        End Get
    End Property

    Public Overrides ReadOnly Property StandardIconName As String
        Get
            ' A namespace-prefixed resource name, also used by ButtonCmdCopyDesignDrawing.
            Return "Prj_Inventor_Tools.CopyAssembly.ico"
        End Get
    End Property

    Public Overrides ReadOnly Property LargeIconName As String
        Get
            Return "Prj_Inventor_Tools.CopyAssembly.ico"
        End Get
    End Property

    Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
        If GlobalVariables.LicenseValid Then
            ValidateLicense.updateToolUsage()
            ' A fully qualified call into the referenced Prj_CopyAssembly library that hands over
            ' the host application.
            Prj_CopyAssembly.Main.oButton_OnExecute(Application)
        Else
            MessageBox.Show("License is invalid or expired", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        ' Ends the command whether or not the license check passed.
        Terminate()
    End Sub

    Protected Overrides Sub OnHelp(ByVal context As Inventor.NameValueMap)
    End Sub

End Class
End Namespace
