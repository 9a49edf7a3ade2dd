' Provides the ribbon button that starts the frame generator, using AdnButtonCommandBase for
' command plumbing and the AdnCommand attribute for marking. All display text, icons and the
' client id are constant strings. The constructor forwards the site's Application to the base
' class and retains the site. OnExecute gates the work on LicenseValid. It records usage and calls
' FrameGenerator.oButton_OnExecute when the license is valid, otherwise it shows a message, and it
' ends with Terminate.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Inventor

Namespace Prj_Inventor_Tools
    <AdnCommand()>
    Public Class ButtonCmdFrameGenerator
        Inherits AdnButtonCommandBase

        Private _AddInSite As ApplicationAddInSite
        Sub New(ByVal addInSite As ApplicationAddInSite)
            ' addInSite is dereferenced before it is stored, so it has to be a real object, not
            ' Nothing.
            MyBase.New(addInSite.Application)
            _AddInSite = addInSite
        End Sub

        ''' <summary>
        ''' The getter returns whatever was last stored, either the constructor argument or a later
        ''' assignment.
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
                ' The two words are joined by a CR/LF pair, giving a two-line label string.
                Return "Frame" & vbCrLf & "Generator"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdFrameGenerator"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' Same brace-wrapped GUID string that every command in these files returns, taken
                ' from StandardAddInServer.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Frame Generator"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Frame Generator"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                Return "Prj_Inventor_Tools.frame.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.frame.ico"
            End Get
        End Property

        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            If LicenseValid = True Then
                Call updateToolUsage()
                ' The generator receives Me.Application from the base class; the order is usage
                ' record first, then the tool.
                Prj_FrameGenerator.FrameGenerator.oButton_OnExecute(Me.Application)
            Else
                ' A refused click only sees this informational box; updateToolUsage and the
                ' generator are both skipped.
                MessageBox.Show("Your license is invalid or expired, please install the tools with a valid license.", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Placed after the If block so that it runs whether or not the license was valid.
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub
    End Class
End Namespace
