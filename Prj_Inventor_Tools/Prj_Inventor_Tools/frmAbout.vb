' Builds a fixed-size about dialog entirely in code, with a title, version text, a note, a link to
' the project website and a Close button. The installed version is read once from
' UpdateService.CurrentVersion when the form is constructed. Close sets DialogResult.OK, which
' ends a ShowDialog call.
Option Explicit On
Option Strict On

Imports System.Diagnostics
Imports System.Drawing
Imports System.Windows.Forms

Namespace Prj_Inventor_Tools
Public Class frmAbout
    Inherits Form

    Private Const WebsiteUrl As String =
        "https://tools.example/inventor-tools"

    ''' <summary>
    ''' A blank or whitespace inventorVersion drops the host version line altogether instead of
    ''' printing an empty value.
    ''' </summary>
    Public Sub New(Optional inventorVersion As String = "")
        Me.Text = "About ValneRo Inventor Tools"

        ' -- Alapbeállítások (nincs min/max gomb) --
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(420, 230)
        Me.Font = New Font("Segoe UI", 9.0F)

        Dim lblTitle As New Label() With {
            .Text = "ValneRo Inventor Tools",
            .Font = New Font("Segoe UI", 13.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(199, 16, 43),
            .AutoSize = True,
            .Location = New Point(20, 20)
        }

        ' Example: with inventorVersion "2026" the label has three lines; with none it has two,
        ' because the If yields an empty string that includes the line break.
        Dim versionText = $"Installed version: {UpdateService.CurrentVersion()}" & vbCrLf &
                          If(String.IsNullOrWhiteSpace(inventorVersion), "",
                             $"Inventor: {inventorVersion}" & vbCrLf) &
                          "Compatible with Inventor 2025, 2026 and 2027"
        Dim lblVersion As New Label() With {
            .Text = versionText,
            .AutoSize = True,
            .Location = New Point(20, 60)
        }

        Dim lblNote As New Label() With {
            .Text = "Updates are checked automatically when Inventor starts.",
            .ForeColor = SystemColors.GrayText,
            .AutoSize = True,
            .Location = New Point(20, 128)
        }

        Dim link As New LinkLabel() With {
            .Text = "Documentation and downloads",
            .AutoSize = True,
            .Location = New Point(20, 152)
        }
        AddHandler link.LinkClicked, AddressOf Link_LinkClicked

        Dim lblCopy As New Label() With {
            .Text = "© ValneRo Training & Consulting",
            .ForeColor = SystemColors.GrayText,
            .AutoSize = True,
            .Location = New Point(20, 182)
        }

        Dim btnClose As New Button() With {
            .Text = "Close",
            .Size = New Size(100, 30),
            .Location = New Point(300, 180),
            .DialogResult = System.Windows.Forms.DialogResult.OK
        }

        Me.Controls.AddRange(New Control() {lblTitle, lblVersion, lblNote,
                                            link, lblCopy, btnClose})
        ' Pointing both AcceptButton and CancelButton at Close makes Enter and Esc both dismiss
        ' the dialog with OK.
        Me.AcceptButton = btnClose
        Me.CancelButton = btnClose
    End Sub

    Private Sub Link_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Try
            ' UseShellExecute must be True on .NET Core and later to open a URL in the default
            ' browser; any launch failure is caught and ignored, and the dialog stays open.
            Dim psi As New ProcessStartInfo(WebsiteUrl) With {.UseShellExecute = True}
            Process.Start(psi)
        Catch
        End Try
    End Sub
End Class
End Namespace
