' A ribbon button that starts the BOM-to-PDF tool from the Prj_BOM_to_PDF library. If the license
' flag is set, it counts one tool use and calls ModuleBOM.Main with the running Inventor
' application; otherwise it warns the user. The command is terminated after either branch. Its
' identity, labels and icons are fixed strings that the ADN base class reads when creating the
' button.
Imports Autodesk.ADN.InvUtility
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Prj_BOM_to_PDF
Namespace Prj_Inventor_Tools

<AdnCommand()>
Public Class ButtonCmdBOMtoPDF
    Inherits AdnButtonCommandBase
    ''' <summary>
    ''' Stored by the constructor and replaceable through AddInSite, though execution relies on the
    ''' inherited Application instead.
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
            Return "BOM to" + vbCrLf + "PDF"
        End Get
    End Property

    Public Overrides ReadOnly Property InternalName As String
        Get
            Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdBOMtoPDF"
        End Get
    End Property

    Public Overrides ReadOnly Property Classification As Inventor.CommandTypesEnum
        Get
            Return Inventor.CommandTypesEnum.kEditMaskCmdType
        End Get
    End Property

    Public Overrides ReadOnly Property ClientId() As String
        Get
            ' This is the braced ("B") form of the add-in server's GUID, which the commands share,
            ' tying this button to the same add-in.
            Return GetType(StandardAddInServer).GUID.ToString("B")
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "BOM to PDF"
        End Get
    End Property

    Public Overrides ReadOnly Property ToolTipText As String
        Get
            Return "BOM to PDF"
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonDisplay() As Inventor.ButtonDisplayEnum
        Get
            Return Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode
        End Get
    End Property

    Public Overrides ReadOnly Property StandardIconName As String
        Get
            ' A resource name with the project namespace prefix, and the standard and large icons
            ' both point to this one file.
            Return "Prj_Inventor_Tools.BomToPdf.ico"
        End Get
    End Property

    Public Overrides ReadOnly Property LargeIconName As String
        Get
            Return "Prj_Inventor_Tools.BomToPdf.ico"
        End Get
    End Property

    ''' <summary>
    ''' Left empty, so this command supplies no help behaviour of its own.
    ''' </summary>
    Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
    End Sub

    Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
        ' GlobalVariables.LicenseValid is shared state that this command only reads.
        If GlobalVariables.LicenseValid Then
            ValidateLicense.updateToolUsage()
            ' ModuleBOM.Main receives the host application, not the add-in site.
            ModuleBOM.Main(Application)
        Else
            MessageBox.Show("License is invalid or expired", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        ' Called after both branches, so an unlicensed click still ends the command.
        Terminate()
    End Sub
End Class
End Namespace
