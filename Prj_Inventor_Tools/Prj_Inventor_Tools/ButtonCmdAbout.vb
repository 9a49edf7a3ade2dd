' Shows an About dialog for the add-in. When the button runs, it reads the host Inventor version
' string, passes it to frmAbout, shows that form modally, disposes it, and then ends the command.
' The overridden properties are constants that the ADN command base class reads to build the
' button.
Imports Autodesk.ADN.InvUtility.CommandUtils
Namespace Prj_Inventor_Tools

<AdnCommand()>
Public Class ButtonCmdAbout
    Inherits AdnButtonCommandBase

    ''' <summary>
    ''' Kept from the constructor so that OnExecute can ask the host application for its version.
    ''' </summary>
    Private ReadOnly _addInSite As Inventor.ApplicationAddInSite

    Public Sub New(ByVal addInSite As Inventor.ApplicationAddInSite)
        MyBase.New(addInSite.Application)
        Me._addInSite = addInSite
    End Sub

    Public Overrides ReadOnly Property DisplayName As String
        Get
            Return "About"
        End Get
    End Property

    Public Overrides ReadOnly Property InternalName As String
        Get
            Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdAbout"
        End Get
    End Property

    Public Overrides ReadOnly Property Classification As Inventor.CommandTypesEnum
        Get
            Return Inventor.CommandTypesEnum.kEditMaskCmdType
        End Get
    End Property

    Public Overrides ReadOnly Property ClientId() As String
        Get
            ' The "B" format puts the add-in server's type GUID in braces, so every command shown
            ' here reports the same client id.
            Return GetType(StandardAddInServer).GUID.ToString("B")
        End Get
    End Property

    Public Overrides Readonly Property Description As String
        Get
            Return "Version and information about ValneRo Inventor Tools"
        End Get
    End Property

    Public Overrides Readonly Property ToolTipText As String
        Get
            Return "Version and information about ValneRo Inventor Tools"
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonDisplay() As Inventor.ButtonDisplayEnum
        Get
            Return Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode
        End Get
    End Property

    Public Overrides ReadOnly Property StandardIconName As String
        Get
            ' This is an embedded resource name with the project namespace as prefix, and the same
            ' icon serves both sizes.
            Return "Prj_Inventor_Tools.about.ico"
        End Get
    End Property

    Public Overrides ReadOnly Property LargeIconName As String
        Get
            Return "Prj_Inventor_Tools.about.ico"
        End Get
    End Property

    Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
        Dim strVersionOfApp As String = ""
        ' If reading the version fails, the error is swallowed and the dialog receives an empty
        ' string instead of the command aborting.
        Try
            strVersionOfApp = _addInSite.Application.SoftwareVersion.DisplayVersion
        Catch
        End Try

        ' ShowDialog blocks until the user closes the form, and Using disposes it afterwards.
        Using activateForm As New frmAbout(strVersionOfApp)
            activateForm.ShowDialog()
        End Using
        ' Runs only after the dialog has closed.
        Terminate()
    End Sub

    Protected Overrides Sub OnHelp(ByVal context As Inventor.NameValueMap)
    End Sub

End Class
End Namespace
