Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Inventor

Namespace Prj_Inventor_Tools
    ''' <summary>
    ''' Registers a button labelled "Rename Parts" that, with a valid license, records tool usage
    ''' and passes the Inventor application to the Prj_ReplaceCopy entry point, and with an invalid
    ''' one shows a warning. The overridden properties supply what the base class needs to create
    ''' the button: its internal name, client id, texts and embedded icon names. Terminate ends the
    ''' command after either branch of OnExecute.
    ''' </summary>
    <AdnCommand()>
    Public Class ButtonCmdReplaceCopy
        Inherits AdnButtonCommandBase

        Private _AddInSite As ApplicationAddInSite
        Sub New(ByVal addInSite As ApplicationAddInSite)
            MyBase.New(addInSite.Application)
            _AddInSite = addInSite
        End Sub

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
                ' vbCrLf puts "Parts" on a second line of the label; Description and ToolTipText
                ' return this same two-line text.
                Return "Rename" & vbCrLf & "Parts"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                ' Must stay unique, because Inventor tells button definitions apart by this name.
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdReplaceCopy"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' Braced GUID of the add-in server, the same value every other button returns.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Rename" & vbCrLf & "Parts"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Rename" & vbCrLf & "Parts"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                ' Embedded resource name, so it has to match the root namespace and the icon file
                ' name.
                Return "Prj_Inventor_Tools.RenameF.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.RenameF.ico"
            End Get
        End Property

        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            ' The license is checked first, so usage is recorded and the rename tool runs only
            ' when it passes.
            If LicenseValid = True Then
                Call updateToolUsage()
                Prj_ReplaceCopy.Main.oButton_OnExecute(Me.Application)
            Else
                ' An invalid or expired license shows this warning, and the rename tool does not
                ' run.
                MessageBox.Show("License is invalid or expired", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Runs after both branches, so the command is always terminated.
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub

    End Class
End Namespace
