' Defines a ribbon button command, marked with AdnCommand and built on AdnButtonCommandBase, that
' supplies fixed labels, an icon resource name and a client id, and hands a click on to the batch
' drawing generator. The constructor gives the site's Application to the base class and keeps the
' site itself. On a click, LicenseValid is checked first. With a valid license, usage is recorded
' and the generator is started. Otherwise a message box explains why nothing ran.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports System.Runtime.InteropServices
Imports Inventor


Namespace Prj_Inventor_Tools

    <AdnCommand()>
    Public Class ButtonCmdDrawingGenerator
        Inherits AdnButtonCommandBase

        ''' <summary>
        ''' Site passed to the constructor; it is read and replaced only through AddInSite.
        ''' </summary>
        Private _AddInSite As ApplicationAddInSite
        Sub New(ByVal addInSite As ApplicationAddInSite)
            ' The base class gets the site's Application, so addInSite must not be Nothing:
            ' reading .Application would throw a NullReferenceException before _AddInSite is set.
            MyBase.New(addInSite.Application)
            _AddInSite = addInSite
        End Sub

        ''' <summary>
        ''' Setting this only replaces _AddInSite; the Application already given to the base
        ''' constructor is not changed here.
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
                ' vbCrLf puts a carriage return and line feed between the words, so the label
                ' string holds them on separate lines.
                Return "Drawing" & vbCrLf & "Generator"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdDrawingGenerator"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' Format "B" writes the GUID of the StandardAddInServer type in braces as
                ' 8-4-4-4-12 hex digit groups; every button in these files returns this same
                ' value.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Drawing Generator"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Drawing Generator"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                Return "Prj_Inventor_Tools.technical-draw.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.technical-draw.ico"
            End Get
        End Property

        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            If LicenseValid = True Then
                ' updateToolUsage is reached only after the license check passes, so a refused
                ' click never calls it.
                Call updateToolUsage()
                Prj_Batch_Drawing_Generator.BatchDrawingGenerator.oButton_OnExecute(Me.Application)
            Else
                MessageBox.Show("Your license is invalid or expired, please install the tools with a valid license.", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Reached on both branches: after the generator returns, or after the modal message
            ' box is closed.
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub
    End Class

End Namespace
