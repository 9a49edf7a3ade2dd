' Declares the ribbon command that launches thread creation on cylinders, built on
' AdnButtonCommandBase and tagged with AdnCommand. Every descriptive property returns a constant
' string. The constructor hands addInSite.Application to the base and keeps addInSite. When
' clicked, the command checks LicenseValid. A valid license leads to updateToolUsage and then
' MakeThread.oButton_OnExecute with the application. An invalid one leads to an exclamation
' message, and Terminate follows in both cases.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Inventor

Namespace Prj_Inventor_Tools
    <AdnCommand()>
    Public Class ButtonCmdMakeThread
        Inherits AdnButtonCommandBase

        Private _AddInSite As ApplicationAddInSite
        Sub New(ByVal addInSite As ApplicationAddInSite)
            ' Throws if addInSite is Nothing, because its Application property is read to build
            ' the base.
            MyBase.New(addInSite.Application)
            _AddInSite = addInSite

        End Sub

        ''' <summary>
        ''' Exposes the stored site; assigning a new one affects only this field, not the base
        ''' class.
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
                ' The CR/LF between the words gives a two-line label string.
                Return "Make" & vbCrLf & "Thread"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                ' Unique command name ending in the class name; it is separate from the label
                ' shown to users.
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdMakeThread"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' "B" formatting yields braces around the hyphen-grouped hex digits of the
                ' StandardAddInServer GUID.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Make cylinder threading"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Make cylinder threading"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                ' The same resource name is given for both icon sizes.
                Return "Prj_Inventor_Tools.ThreadV2.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.ThreadV2.ico"
            End Get
        End Property

        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            If LicenseValid = True Then
                Call updateToolUsage()
                ' Called only after updateToolUsage, and only when LicenseValid is True.
                Prj_Make_Thread.MakeThread.oButton_OnExecute(Me.Application)
            Else
                ' Shown instead of running the tool; execution then falls through to Terminate.
                MessageBox.Show("License is invalid or expired", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub

    End Class
End Namespace
