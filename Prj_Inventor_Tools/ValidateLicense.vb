' License handling: an offline signed-key check with near-expiry warnings, a check that a
' decrypted key holds a future date, storing a key in HKLM for administrators, usage reporting,
' and web validation. The web path runs through validate_license, which chooses the supplied or
' stored key, awaits VerifyLicenseInfo_web and copies the outcome into
' GlobalVariables.LicenseValid and messageValidation. validate_license and updateToolUsage both
' stop early when GlobalVariables.RegistryKey is Nothing.
Imports System.Net.Http
Imports LogicNP.CryptoLicensing
Imports System.Security.Principal
Imports Microsoft.Win32
Module ValidateLicense
    Public Function validateKey_CryptoLicense(ByVal key As String) As Boolean
        Dim PublicKey As String =
        "AMAAMACaksy7/0LUG5MK7P6ZxPVVaxl1COoeB4qegZ3ocrjvP25CfIB72C4oesO+5DDSzNEDAAEAAQ=="

        Dim license As New CryptoLicense(key, PublicKey)
        Dim isValid As Boolean = (license.Status = LicenseStatus.Valid)
        If isValid Then
            ' With 5 days left the warning shows and with 6 it does not; the warning never changes
            ' the returned result.
            If license.HasMaxUsageDays AndAlso license.RemainingUsageDays <= 5 Then
                MessageBox.Show("Your license is valid for " & license.RemainingUsageDays.ToString & " days. please contact your provider to get new license.", "License Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            If license.HasDateExpires Then

                ' Warns from five days before expiry onward: if expiry is 3 days away, expiry
                ' minus 5 was two days ago, so the message appears.
                If license.DateExpires.AddDays(-5) <= Today Then

                    MessageBox.Show("Your license expire in " & license.DateExpires.ToString, "License Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End If
        End If
        Return isValid
    End Function
    Public Function validateKey_custom(ByVal key As String) As Boolean
        Dim result As Boolean = False
        Dim str As String = DataEncryptor.DecryptString("", key)
        Dim DateOut = Date.Now
        ' A key that doesn't decrypt to a parseable date, or to one not strictly later than now,
        ' yields False; TryParse overwrites the initial DateOut value.
        If Date.TryParse(str, DateOut) Then
            If DateOut > Date.Now Then
                result = True
            End If

        End If
        Return result
    End Function
    Public Function IsUserAdministrator() As Boolean
        Try
            Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent
            Dim principal As New WindowsPrincipal(identity)
            ' Any failure while reading the identity is reported as False rather than thrown.
            Return principal.IsInRole(WindowsBuiltInRole.Administrator)
        Catch ex As UnauthorizedAccessException
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function RegisterKey(ByVal InventorToolkey As String) As String
        ' Check if user has admin privileges
        Dim isAdmin As Boolean = IsUserAdministrator()

        ' If not admin, return an error message
        If Not isAdmin Then
            Return "To use this tool you must be an administrator."
        End If

        ' Only UnauthorizedAccessException becomes a message; other exceptions reach the caller.
        Try
            ' Use OpenSubKey with write access
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\WOW6432Node\InventorTools2024", True)
                ' When the WOW6432Node key is absent, the value goes to a newly created
                ' SOFTWARE\InventorTools2024 key instead.
                If key Is Nothing Then
                    Using createkey = Registry.LocalMachine.CreateSubKey("SOFTWARE\InventorTools2024")
                        createkey.SetValue("key", InventorToolkey, RegistryValueKind.String)
                    End Using

                Else
                    key.SetValue("key", InventorToolkey, RegistryValueKind.String)
                End If
            End Using
            Return "ok"
        Catch ex As UnauthorizedAccessException
            Return "You do not have the necessary privileges to update the license"
        End Try
    End Function

    Public Sub updateToolUsage()
        Dim api_client As New ApiValidateKey(GlobalVariables.apiUrl)

        ' The Using block disposes the key that GlobalVariables.RegistryKey returns when the
        ' method ends.
        Using key As RegistryKey = GlobalVariables.RegistryKey
            If key Is Nothing Then

                Exit Sub
            End If

            Dim licenseKey As String = key.GetValue("key")


            Dim dto As New ToolUsageDto With {
                    .usedUser = InfomartionUserMachine.GetActiveUser(),
                    .usedMachine = InfomartionUserMachine.GetMachine(),
                    .toolid = GlobalVariables.toolId,
                    .licenseKey = licenseKey}
            api_client.UpdateToolUsage(dto)
        End Using
    End Sub

    Public Async Function VerifyLicenseInfo_web(ByVal key As String) As Task(Of LicenseValidationResult)

        Dim api_client As New ApiValidateKey(GlobalVariables.apiUrl)
        Dim dto_validate_key As New licenseDto With {.application_id = GlobalVariables.toolId,
                                                     .licenseKey = key}
        Dim resutl = Await api_client.ValidateLicenseAsync(dto_validate_key)
        Return resutl

    End Function

    Public Async Function activate_key(key As String) As Task
        Await validate_license("web", key_to_activate:=key)


    End Function

    Public Async Function validate_license(type As String, Optional key_to_activate As String = "") As Task

        Using key As RegistryKey = GlobalVariables.RegistryKey
            If key Is Nothing Then
                GlobalVariables.LicenseValid = False
                GlobalVariables.messageValidation = "No license activated"

                Exit Function
            End If
            ' A non-blank explicit key, as activate_key passes, overrides the stored value, but
            ' the registry key must still exist to get here.
            Dim licensekey = If(Not String.IsNullOrWhiteSpace(key_to_activate), key_to_activate, CStr(key.GetValue("key")))


            Dim check_result As New LicenseValidationResult
            ' Matching ignores case, so "Web" also takes the web path; any other type yields an
            ' invalid result naming that type.
            Select Case type.ToLower()
                Case "web"
                    check_result = Await VerifyLicenseInfo_web(licensekey)
                Case Else
                    check_result.IsValid = False
                    check_result.Message = $"Unsupported license type: {type}"
            End Select
            ' Runs for every type, so a failed or unsupported check overwrites any earlier valid
            ' state.
            GlobalVariables.LicenseValid = check_result.IsValid
            GlobalVariables.messageValidation = check_result.Message
        End Using
    End Function

End Module
