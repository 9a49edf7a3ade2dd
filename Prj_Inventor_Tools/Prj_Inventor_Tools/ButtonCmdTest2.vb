' Declares a second button command that duplicates ButtonCmdSetProject in display name,
' description, tooltip, icon and action, running FileManager.oButton_OnExecute. Only the class and
' its InternalName set it apart. It is built on AdnButtonCommandBase and marked with AdnCommand.
' The constructor gives the site's Application to the base and keeps the site. A click checks
' LicenseValid, then records usage and runs the file manager, or shows an information message.
' Terminate ends both paths.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports System.Runtime.InteropServices
Imports Inventor


Namespace Prj_Inventor_Tools
    <AdnCommand()>
    Public Class ButtonCmdTest2
        Inherits AdnButtonCommandBase
        Private _AddInSite As ApplicationAddInSite
        Sub New(ByVal addInSite As ApplicationAddInSite)
            MyBase.New(addInSite.Application)
            ' Stored after the base constructor has read addInSite.Application, so a Nothing site
            ' throws before this line.
            _AddInSite = addInSite
        End Sub

        ''' <summary>
        ''' Changing the site here does not reach the base class's Application.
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
                ' Identical to ButtonCmdSetProject's label, so the two buttons look the same
                ' wherever both appear.
                Return "Set New" & vbCrLf & "Project"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                ' This name is what separates the command from ButtonCmdSetProject, whose other
                ' text is the same.
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdTest2"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' Returns the same braced StandardAddInServer GUID as every button in these files.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Set New Project"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Set New Project"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                ' Same icon resource name as ButtonCmdSetProject, for both sizes.
                Return "Prj_Inventor_Tools.file_managament.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.file_managament.ico"
            End Get
        End Property

        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            If LicenseValid = True Then
                Call updateToolUsage()
                ' Same call and argument as ButtonCmdSetProject.OnExecute.
                Prj_Setup_Project.FileManager.oButton_OnExecute(Me.Application)
            Else
                ' On an invalid license, neither usage nor FileManager runs.
                MessageBox.Show("Your license is invalid or expired, please install the tools with a valid license.", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Reached whether or not the license was accepted.
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub

    End Class

End Namespace
