' A ribbon button labelled Copy Design. When the license flag is set, it counts one tool use and
' launches the same Prj_CopyAssembly.Main.oButton_OnExecute routine that ButtonCmdCopyAssembly
' launches, so only its name, text and icon differ from that button. Without a license it shows a
' warning instead. Terminate is called after either branch.
Imports Autodesk.ADN.InvUtility
Imports Autodesk.ADN.InvUtility.CommandUtils
Namespace Prj_Inventor_Tools

<AdnCommand()>
Public Class ButtonCmdCopyDesign
    Inherits AdnButtonCommandBase
    ''' <summary>
    ''' Held for the add-in site but not used during execution, which goes through the inherited
    ''' Application.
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
            ' vbCrLf breaks the label into two lines on the ribbon button.
            Return "Copy" + vbCrLf + "Design"
        End Get
    End Property

    Public Overrides ReadOnly Property InternalName As String
        Get
            ' Because this internal name is distinct, this button can be registered alongside
            ' ButtonCmdCopyAssembly even though both run the same routine.
            Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdCopyDesign"
        End Get
    End Property

    Public Overrides ReadOnly Property Classification As Inventor.CommandTypesEnum
        Get
            Return Inventor.CommandTypesEnum.kEditMaskCmdType
        End Get
    End Property

    Public Overrides ReadOnly Property ClientId() As String
        Get
            ' Same braced add-in GUID as every other command here.
            Return GetType(StandardAddInServer).GUID.ToString("B")
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Copy a design and links references"
        End Get
    End Property

    Public Overrides ReadOnly Property ToolTipText As String
        Get
            Return "Copy a design and links references"
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonDisplay() As Inventor.ButtonDisplayEnum
        Get
            Return Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode
        End Get
    End Property

    Public Overrides ReadOnly Property StandardIconName As String
        Get
            ' A different icon resource from Copy Assembly, which makes it the only visual
            ' difference between the two buttons.
            Return "Prj_Inventor_Tools.cut-copy-paste.ico"
        End Get
    End Property

    Public Overrides ReadOnly Property LargeIconName As String
        Get
            Return "Prj_Inventor_Tools.cut-copy-paste.ico"
        End Get
    End Property

    Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
        If GlobalVariables.LicenseValid Then
            ' The use is counted before the shared copy routine starts.
            ValidateLicense.updateToolUsage()
            ' Copying a design and relinking its references is the Copy Assembly tool's job.
            Prj_CopyAssembly.Main.oButton_OnExecute(Application)
        Else
            MessageBox.Show("License is invalid or expired", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        ' Reached from both branches, so the command always ends.
        Terminate()
    End Sub

    Protected Overrides Sub OnHelp(ByVal context As Inventor.NameValueMap)
    End Sub

End Class
End Namespace
