''' <summary>
''' Dialog that activates a license key: an empty key is refused, otherwise the key is checked, then
''' registered, and the dialog closes with DialogResult.Yes only when registration answers "ok".
''' </summary>
Public Class ActivateLicense

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Async Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click
        If txtlicense.Text = String.Empty Then
            MessageBox.Show("Please provide the license key", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Await ValidateLicense.activate_key(txtlicense.Text)
        ' The outcome is read from the shared LicenseValid flag in GlobalVariables, not from the
        ' awaited call.
        If LicenseValid Then
            Dim resultRegistry = ValidateLicense.RegisterKey(txtlicense.Text)
            If resultRegistry = "ok" Then
                Me.DialogResult = DialogResult.Yes
            Else
                MessageBox.Show(resultRegistry, "Invalid info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Else
            MessageBox.Show("You license information does not appear to be valid. Please try again.", "Invalid info", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub

End Class
