Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.Win32
Imports Newtonsoft.Json.Linq

Namespace Prj_Inventor_Tools
''' <summary>
''' Update client for the tools' update manifest endpoint.
'''
''' Composed of small, single-purpose functions: version resolution and comparison,
''' API base resolution, preference persistence (skip / remind later / pending update),
''' manifest check, and download with SHA-256 verification.
'''
''' This module is UI-free.
''' </summary>
Public Module UpdateService

    ' ============================================================
    '  Constants
    ' ============================================================

    ' The product's slug on the update server. The installer language is sent
    ' separately as the <lang> query parameter.
    Private Const ToolSlug As String = "valnero-tools"
    Private Const DefaultApiBase As String =
        "https://update-server.example"

    ' Registry key where the server URL can be configured (HKCU first, then HKLM).
    Private Const SettingsKeyPath As String = "SOFTWARE\ValneRo\InventorTools"

    ' The installer registers its ARP entry under this DisplayName.
    Private Const ProductDisplayName As String = "ValneRo Inventor Tools 2027"

    Private ReadOnly UninstallKeys() As String = {
        "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall",
        "SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall"}

    ' Preferences are stored as JSON under the local application data folder.
    Private ReadOnly PrefsPath As String = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
        "ValneRo", "InventorTools", "update_prefs.json")

    ' ============================================================
    '  Current version
    ' ============================================================

    ''' <summary>The installed version, read from the ARP DisplayVersion of this product.</summary>
    Public Function CurrentVersion() As String
        For Each root As String In UninstallKeys
            ' Errors are caught per root, so a failure on one Uninstall key still lets the other
            ' be searched.
            Try
                Using cfg As RegistryKey = Registry.LocalMachine.OpenSubKey(root)
                    If cfg Is Nothing Then Continue For
                    For Each subName As String In cfg.GetSubKeyNames()
                        Using entry As RegistryKey = cfg.OpenSubKey(subName)
                            If entry Is Nothing Then Continue For
                            ' The DisplayName must match exactly, ignoring case. A non-string
                            ' value becomes Nothing and never matches. The first match with a
                            ' non-blank DisplayVersion wins.
                            If String.Equals(TryCast(entry.GetValue("DisplayName"), String),
                                             ProductDisplayName,
                                             StringComparison.OrdinalIgnoreCase) Then
                                Dim version As String = TryCast(entry.GetValue("DisplayVersion"), String)
                                If Not String.IsNullOrWhiteSpace(version) Then Return version
                            End If
                        End Using
                    Next
                End Using
            Catch
            End Try
        Next
        ' This fallback is returned when no matching entry exists or the registry cannot be read.
        ' Any version with a nonzero part then counts as newer.
        Return "0.0.0.0"
    End Function

    ' ============================================================
    '  API base
    ' ============================================================

    Private Function ApiBase() As String
        ' A value under HKCU overrides one under HKLM. Blank values fall through to the next hive,
        ' then to DefaultApiBase.
        For Each hive In {Registry.CurrentUser, Registry.LocalMachine}
            Try
                Using cfg As RegistryKey = hive.OpenSubKey(SettingsKeyPath)
                    If cfg IsNot Nothing Then
                        Dim url As String = TryCast(cfg.GetValue("UpdateApiBase"), String)
                        ' The trailing slash is trimmed because CheckAsync appends "/api/v1/...".
                        If Not String.IsNullOrWhiteSpace(url) Then Return url.TrimEnd("/"c)
                    End If
                End Using
            Catch
            End Try
        Next
        Return DefaultApiBase
    End Function

    ' ============================================================
    '  Version parsing & comparison (4-part)
    ' ============================================================

    ''' <summary>Splits "1.2.3" into {1, 2, 3, 0}. Missing or non-numeric parts become 0.</summary>
    Public Function ParseVersion(value As String) As Integer()
        ' parts(3) declares four elements, indices 0 to 3, all starting at 0.
        Dim parts(3) As Integer
        If String.IsNullOrWhiteSpace(value) Then Return parts

        Dim raw As String() = value.Trim().TrimStart("v"c, "V"c).Split("."c)
        ' Only the first four parts are read. "1.2.3.4.5" gives {1,2,3,4}, "v2.5" gives {2,5,0,0},
        ' and a token like "3-beta" fails TryParse and stays 0.
        For index As Integer = 0 To Math.Min(3, raw.Length - 1)
            Dim token As Integer
            If Integer.TryParse(raw(index), token) Then parts(index) = token
        Next
        Return parts
    End Function

    ''' <summary>True when <paramref name="candidate"/> is strictly newer than <paramref name="current"/>.</summary>
    Public Function IsNewer(candidate As String, current As String) As Boolean
        Dim a As Integer() = ParseVersion(candidate)
        Dim b As Integer() = ParseVersion(current)
        For index As Integer = 0 To 3
            ' The first differing part decides. For example, "1.10" beats "1.9" because 10 > 9
            ' numerically. Equal versions return False.
            If a(index) <> b(index) Then Return a(index) > b(index)
        Next
        Return False
    End Function

    ' ============================================================
    '  Preferences (skip / remind later / pending update)
    ' ============================================================

    ' When the API base is HTTPS, a plain http download URL is upgraded to https as well.
    Private Function ForceHttps(url As String) As String
        If String.IsNullOrWhiteSpace(url) Then Return url
        If url.StartsWith("http://", StringComparison.OrdinalIgnoreCase) AndAlso
           ApiBase().StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
            Return "https://" & url.Substring("http://".Length)
        End If
        Return url
    End Function

    Private Function LoadPrefs() As JObject
        Try
            ' A corrupt or unreadable file gives an empty object, so every preference falls back
            ' to its default.
            If File.Exists(PrefsPath) Then Return JObject.Parse(File.ReadAllText(PrefsPath))
        Catch
        End Try
        Return New JObject()
    End Function

    Private Sub SavePrefs(prefs As JObject)
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(PrefsPath))
            ' Write failures are swallowed, so the choice is simply not persisted.
            File.WriteAllText(PrefsPath, prefs.ToString())
        Catch
        End Try
    End Sub

    ''' <summary>Permanently ignore this version -- the prompt will not appear for it again.</summary>
    Public Sub SkipVersion(version As String)
        ' This is a read-modify-write, so the other preference keys are kept.
        Dim prefs As JObject = LoadPrefs()
        prefs("skipped_version") = version
        SavePrefs(prefs)
    End Sub

    ''' <summary>Suppress update prompts for <paramref name="days"/> days.</summary>
    Public Sub RemindLater(Optional days As Integer = 3)
        Dim prefs As JObject = LoadPrefs()
        ' The "o" format records the UTC kind. ShouldPrompt parses it with RoundtripKind so the
        ' comparison with UtcNow is consistent.
        prefs("remind_after") = DateTime.UtcNow.AddDays(days).ToString("o")
        SavePrefs(prefs)
    End Sub

    ''' <summary>Record that <paramref name="version"/> is ready to install when the tool closes.</summary>
    Public Sub MarkPendingUpdate(version As String)
        Dim prefs As JObject = LoadPrefs()
        prefs("pending_version") = version
        SavePrefs(prefs)
    End Sub

    ''' <summary>Returns the version a previous session left ready, and clears the marker.</summary>
    Public Function TakePendingUpdate() As String
        Dim prefs As JObject = LoadPrefs()
        Dim version As String = prefs.Value(Of String)("pending_version")
        ' The marker is removed on the first read, so a later call returns Nothing.
        If Not String.IsNullOrWhiteSpace(version) Then
            prefs.Remove("pending_version")
            SavePrefs(prefs)
        End If
        Return version
    End Function

    ''' <summary>False when this version was skipped or the reminder window has not yet elapsed.</summary>
    Public Function ShouldPrompt(info As UpdateInfo) As Boolean
        If info Is Nothing Then Return False
        Dim prefs As JObject = LoadPrefs()

        ' This is a string match, not a version match. "1.2" and "1.2.0" count as different here.
        If String.Equals(prefs.Value(Of String)("skipped_version"), info.Version,
                         StringComparison.OrdinalIgnoreCase) Then Return False

        Dim remindAfter As String = prefs.Value(Of String)("remind_after")
        Dim reminderAt As DateTime
        ' A missing or unparseable remind_after does not suppress the prompt.
        If Not String.IsNullOrWhiteSpace(remindAfter) AndAlso
           DateTime.TryParse(remindAfter, Nothing, Globalization.DateTimeStyles.RoundtripKind, reminderAt) AndAlso
           DateTime.UtcNow < reminderAt Then Return False

        Return True
    End Function

    Private Sub DeleteQuietly(path As String)
        Try
            If File.Exists(path) Then File.Delete(path)
        Catch
        End Try
    End Sub

    ' ============================================================
    '  Integrity
    ' ============================================================

    ''' <summary>Lower-case SHA-256 hex digest of the file at <paramref name="path"/>.</summary>
    Public Function ComputeSha256(path As String) As String
        Using sha As SHA256 = SHA256.Create()
            Using stream As FileStream = File.OpenRead(path)
                ' BitConverter produces "AB-CD-..." form. Removing dashes and lowercasing matches
                ' the stored Sha256 form.
                Return BitConverter.ToString(sha.ComputeHash(stream)) _
                       .Replace("-", "").ToLowerInvariant()
            End Using
        End Using
    End Function

    ' ============================================================
    '  Check the update manifest
    ' ============================================================

    ''' <summary>Fetches the manifest. Returns Nothing on any error or when no update is available.</summary>
    Public Async Function CheckAsync(Optional timeoutSeconds As Integer = 8) As Task(Of UpdateInfo)
        Try
            ' The installer language is passed as ?lang=<code> so the server resolves the
            ' matching installer asset and its SHA-256.
            Dim url As String = $"{ApiBase()}/api/v1/tools/{ToolSlug}/latest?lang=en"
            Dim current As String = CurrentVersion()
            Using client As New HttpClient()
                client.Timeout = TimeSpan.FromSeconds(timeoutSeconds)
                client.DefaultRequestHeaders.Add("User-Agent", "ValneRoInventorTools/" & current)

                Dim body As String = Await client.GetStringAsync(url)
                Dim manifest As JObject = JObject.Parse(body)

                ' available:false from the server means nothing to install.
                If Not manifest.Value(Of Boolean)("available") Then Return Nothing

                Dim version As String = manifest.Value(Of String)("version")
                ' Nothing is returned when the server offers the installed version or an older
                ' one.
                If String.IsNullOrWhiteSpace(version) OrElse Not IsNewer(version, current) Then Return Nothing

                ' An update without a valid integrity hash is not safe to install.
                Dim sha As String = manifest.Value(Of String)("sha256")
                ' A SHA-256 digest is 32 bytes, which is 64 hex characters. Only the length is
                ' checked here, not the characters.
                If String.IsNullOrWhiteSpace(sha) OrElse sha.Length <> 64 Then Return Nothing

                Return New UpdateInfo With {
                    .Version = version,
                    .FileName = manifest.Value(Of String)("file"),
                    .DownloadUrl = ForceHttps(manifest.Value(Of String)("download_url")),
                    .Sha256 = sha.ToLowerInvariant(),
                    .Notes = manifest.Value(Of String)("notes")
                }
            End Using
        Catch
            ' Network errors, timeouts, bad JSON and missing fields all look the same to callers
            ' as "no update".
            Return Nothing
        End Try
    End Function

    ' ============================================================
    '  Download (with SHA-256 verification)
    ' ============================================================

    ''' <summary>
    ''' Downloads the installer to the temp folder, verifies it against the manifest hash, and
    ''' returns its path. Returns Nothing if the download or verification fails -- a file that
    ''' does not match the published integrity hash is deleted.
    ''' </summary>
    Public Async Function DownloadAsync(info As UpdateInfo) As Task(Of String)
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ValneRoInventorTools")
        ' With Version "2.1.0" and no FileName, the name becomes "2.1.0_installer.msi". Only the
        ' last path segment of the composed name is kept.
        Dim target As String = Path.Combine(
            folder,
            Path.GetFileName($"{info.Version}_{If(info.FileName, "installer.msi")}"))
        ' Path.GetFileName already strips directory parts. This check also requires the full
        ' target to sit inside the folder. The trailing separator stops a sibling such as
        ' "ValneRoInventorToolsX" from passing the prefix test.
        If Not Path.GetFullPath(target).StartsWith(
               Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar,
               StringComparison.OrdinalIgnoreCase) Then
            Return Nothing
        End If

        Try
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            Using client As New HttpClient()
                client.Timeout = TimeSpan.FromMinutes(10)
                Using response As HttpResponseMessage =
                      Await client.GetAsync(info.DownloadUrl, HttpCompletionOption.ResponseHeadersRead)
                    response.EnsureSuccessStatusCode()
                    Using stream As Stream = Await response.Content.ReadAsStreamAsync()
                        ' FileMode.Create overwrites an earlier download with the same name.
                        Using file As New FileStream(target, FileMode.Create, FileAccess.Write, FileShare.None)
                            Await stream.CopyToAsync(file)
                        End Using
                    End Using
                End Using
            End Using

            ' The hash is computed after the Using blocks close the file, so all written bytes are
            ' covered. On a mismatch the file is deleted and Nothing is returned.
            If Not String.Equals(ComputeSha256(target), info.Sha256, StringComparison.OrdinalIgnoreCase) Then
                DeleteQuietly(target)
                Return Nothing
            End If

            Return target
        Catch
            ' Any failure, including a timeout or a partial copy, removes whatever was written to
            ' target.
            DeleteQuietly(target)
            Return Nothing
        End Try
    End Function

End Module
End Namespace
