' Asks the user what to do about an update and reports the answer through Choice, because Later
' and Skip both close with DialogResult.Cancel and cannot be told apart by it. The constructor
' builds every control in code from an UpdateInfo. Each button's Click handler records its choice
' before the form closes, so the caller reads Choice after ShowDialog returns.
Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.Windows.Forms

Namespace Prj_Inventor_Tools
Public Class frmUpdateAvailable
    Inherits Form

    ''' <summary>
    ''' Defaults to Later, so closing with the title-bar X, which runs no button handler, counts as
    ''' remind later.
    ''' </summary>
    Private _Choice As UpdateChoice = UpdateChoice.Later
    Public ReadOnly Property Choice As UpdateChoice
        Get
            Return _Choice
        End Get
    End Property

    Public Sub New(info As UpdateInfo)
        Me.Text = "ValneRo Inventor Tools"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(470, 280)
        Me.Font = New Font("Segoe UI", 9.0F)

        Dim lblTitle As New Label() With {
            .Text = "A new version is available",
            .Font = New Font("Segoe UI", 12.0F, FontStyle.Bold),
            .AutoSize = True,
            .Location = New Point(20, 20)
        }

        Dim lblVersions As New Label() With {
            .Text = $"Installed: {UpdateService.CurrentVersion()}" & vbCrLf &
                    $"Available: {info.Version}",
            .AutoSize = True,
            .Location = New Point(20, 56)
        }

        Dim txtNotes As New TextBox() With {
            .Multiline = True,
            .ReadOnly = True,
            .ScrollBars = ScrollBars.Vertical,
            .BorderStyle = BorderStyle.FixedSingle,
            .BackColor = SystemColors.Window,
            .Location = New Point(20, 104),
            .Size = New Size(430, 70),
            .Text = FormatNotes(info.Notes)
        }

        Dim lblRestart As New Label() With {
            .Text = "Inventor will be closed to replace the add-in files." & vbCrLf &
                    "Save your work before continuing.",
            .ForeColor = Color.FromArgb(150, 60, 0),
            .AutoSize = True,
            .Location = New Point(20, 186)
        }

        Dim btnInstall As New Button() With {
            .Text = "Install now",
            .Size = New Size(120, 30),
            .Location = New Point(20, 232),
            .DialogResult = System.Windows.Forms.DialogResult.OK
        }
        ' The Click handler runs before the form closes on the button's DialogResult, so Choice is
        ' already set when ShowDialog returns.
        AddHandler btnInstall.Click, Sub() _Choice = UpdateChoice.Install

        Dim btnLater As New Button() With {
            .Text = "Remind me later",
            .Size = New Size(110, 30),
            .Location = New Point(220, 232),
            .DialogResult = System.Windows.Forms.DialogResult.Cancel
        }
        ' Esc goes through CancelButton, which performs a click on this button, so Choice becomes
        ' Later that way too.
        AddHandler btnLater.Click, Sub() _Choice = UpdateChoice.Later

        ' This button has no DialogResult, so its handler must close the form by assigning
        ' Me.DialogResult; without that assignment the click would leave the dialog open.
        Dim btnSkip As New Button() With {
            .Text = "Skip this version",
            .Size = New Size(130, 30),
            .Location = New Point(338, 232)
        }
        AddHandler btnSkip.Click, Sub()
                                      _Choice = UpdateChoice.Skip
                                      Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                                  End Sub

        Me.Controls.AddRange(New Control() {lblTitle, lblVersions, txtNotes,
                                            lblRestart, btnInstall, btnLater, btnSkip})
        Me.AcceptButton = btnInstall
        Me.CancelButton = btnLater
    End Sub

    ''' <summary>Egységesíti a kiadási jegyzet sorvégeit (CRLF), és eltávolítja
    ''' a ** és ` jelöléseket.</summary>
    Private Shared Function FormatNotes(raw As String) As String
        ' Null, empty or whitespace notes get a fixed placeholder instead of an empty box.
        If String.IsNullOrWhiteSpace(raw) Then Return "No release notes for this version."
        ' Line endings are first reduced to LF, so mixed CRLF, CR and LF input all end up as CRLF,
        ' which a multiline TextBox needs. Example: "A\r\n**B**\r`c`" becomes "A\r\nB\r\nc";
        ' single asterisks are kept.
        Return raw.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf) _
                  .Replace("**", "") _
                  .Replace("`", "") _
                  .Replace(vbLf, vbCrLf)
    End Function
End Class
End Namespace
