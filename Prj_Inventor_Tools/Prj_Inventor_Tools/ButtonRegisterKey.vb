' Provides the license activation button, on AdnButtonCommandBase with AdnCommand, which opens the
' ActivateLicense dialog. Its labels, icon and client id are constants. It is the only button in
' these files whose click does not check LicenseValid, so it still works when every other tool
' refuses to run. The constructor passes the site's Application to the base and keeps the site.
' OnExecute shows the dialog and then calls Terminate.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Inventor
Namespace Prj_Inventor_Tools
    <AdnCommand()>
    Public Class ButtonRegisterKey
        Inherits AdnButtonCommandBase

        Private _AddInSite As ApplicationAddInSite
        Sub New(ByVal addInSite As ApplicationAddInSite)
            MyBase.New(addInSite.Application)
            ' The base has already read addInSite.Application by this point, so the site cannot be
            ' Nothing.
            _AddInSite = addInSite
        End Sub

        ''' <summary>
        ''' Accessor for the stored site only; the base is unaffected by a new value.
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
                ' The CR/LF pair splits the label string into "Activate" and "License".
                Return "Activate" & vbCrLf & "License"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                ' Ends in ButtonActivateLicense rather than the class name, so anything that looks
                ' this command up must use this exact string.
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonActivateLicense"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' Shares the braced StandardAddInServer GUID string with all the other buttons.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Activate License"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Activate License"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                Return "Prj_Inventor_Tools.activateKey.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.activateKey.ico"
            End Get
        End Property

        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            ' Call is needed because a Visual Basic statement cannot begin with New; the dialog
            ' object is created, shown and then left unreferenced.
            Call New ActivateLicense().ShowDialog()
            ' Runs once ShowDialog returns.
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub
    End Class
End Namespace
