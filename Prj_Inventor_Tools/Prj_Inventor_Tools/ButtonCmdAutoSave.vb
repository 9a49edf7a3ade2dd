' A ribbon button that opens the auto-save settings. On execution it checks the shared license
' flag, records one tool use, and hands the Inventor application to GarvaVel.AutoSave's handler;
' without a valid license it shows a message instead. In both cases the command is terminated at
' the end. The other overrides only describe the button to the ADN command base class.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Autodesk.ADN.InvUtility
Namespace Prj_Inventor_Tools

<AdnCommand()>
Public Class ButtonCmdAutoSave
    Inherits AdnButtonCommandBase

    ''' <summary>
    ''' Set by the constructor and exposed through AddInSite, but OnExecute does not read it and
    ''' uses the inherited Application instead.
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
            ' vbCrLf splits the label across two lines on the button.
            Return "Auto" + vbCrLf + "Save"
        End Get
    End Property

    Public Overrides ReadOnly Property InternalName As String
        Get
            ' This must differ from every other command's internal name, and each command here
            ' follows the same prefix-plus-class-name pattern.
            Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdAutoSave"
        End Get
    End Property

    Public Overrides ReadOnly Property Classification As Inventor.CommandTypesEnum
        Get
            Return Inventor.CommandTypesEnum.kEditMaskCmdType
        End Get
    End Property

    Public Overrides ReadOnly Property ClientId() As String
        Get
            Return GetType(StandardAddInServer).GUID.ToString("B")
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Config autoSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ToolTipText As String
        Get
            Return "Config autoSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonDisplay() As Inventor.ButtonDisplayEnum
        Get
            Return Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode
        End Get
    End Property

    Public Overrides ReadOnly Property StandardIconName As String
        Get
            Return "Prj_Inventor_Tools.Recovery.ico"
        End Get
    End Property

    Public Overrides ReadOnly Property LargeIconName As String
        Get
            Return "Prj_Inventor_Tools.Recovery.ico"
        End Get
    End Property

    Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
        ' Usage is counted only after the license check passes and before the tool runs, so a run
        ' that later throws has already been counted.
        If GlobalVariables.LicenseValid Then
            ValidateLicense.updateToolUsage()
            GarvaVel.AutoSave.oButton_OnExecute(Application)
        Else
            ' This message uses the Information icon, while the other tool buttons use Warning.
            MessageBox.Show("Your license is invalid or expired, please install the tools with a valid license.", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' Reached from both branches, so the command ends whether or not the tool ran.
        Terminate()
    End Sub

    Protected Overrides Sub OnHelp(ByVal context As Inventor.NameValueMap)
    End Sub

End Class
End Namespace
