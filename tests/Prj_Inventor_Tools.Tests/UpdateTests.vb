Imports System.IO
Imports Newtonsoft.Json.Linq
Imports Prj_Inventor_Tools
Imports Prj_Inventor_Tools.Prj_Inventor_Tools
Imports TestSupport
Imports Xunit

''' <summary>The licence API and the update offer, against the servers' stand-in.</summary>
Public Class UpdateTests
    Implements IDisposable

    ''' <summary>
    ''' Preferences file the tests read back through Pref; the constructor and Dispose delete it so
    ''' that no earlier skip, reminder or pending version can change a test's outcome.
    ''' </summary>
    Private Shared ReadOnly Prefs As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ValneRo", "InventorTools", "update_prefs.json")
    ''' <summary>
    ''' Folder where pressing Install leaves the installer and update.cmd; it is removed before each
    ''' test so a file left by an earlier run cannot pass the install asserts.
    ''' </summary>
    Private Shared ReadOnly Downloads As String = Path.Combine(Path.GetTempPath(), "ValneRoInventorTools")
    ''' <summary>
    ''' xUnit builds a new instance for each test, and the GUID in the name gives each instance its
    ''' own releases folder.
    ''' </summary>
    Private ReadOnly _releases As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "releases-" & Guid.NewGuid().ToString("N"))).FullName
    Private ReadOnly _server As String
    Private ReadOnly _serverProcess As Process

    ''' <summary>
    ''' Both releases get an installer whose text names its version, so the install test can tell
    ''' which one was downloaded; only 2.0.0 gets notes, whose markdown the offer test expects to
    ''' see as plain "Faster copies".
    ''' </summary>
    Public Sub New()
        For Each release In {"1.0.0", "2.0.0"}
            Directory.CreateDirectory(Path.Combine(_releases, release))
            File.WriteAllText(Path.Combine(_releases, release, "ValneRoInventorTools.msi"), "installer " & release)
        Next
        File.WriteAllText(Path.Combine(_releases, "2.0.0", "notes.txt"), "**Faster** copies")
        ' The server is given the releases folder on its command line, so the folder is filled
        ' first; the server's address comes back in _server through the ByRef parameter.
        _serverProcess = TestHost.StartServer(_releases, _server)
        File.Delete(Prefs)
        If Directory.Exists(Downloads) Then Directory.Delete(Downloads, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is killed before its releases folder is deleted.
        _serverProcess.Kill()
        Directory.Delete(_releases, True)
        File.Delete(Prefs)
    End Sub

    ''' <summary>Starts the add-in and answers what its update timer shows (the first tick is 20 s in).</summary>
    Private Function StartAndAnswer(forms As Integer, ParamArray steps() As Action(Of Form)) As List(Of String)
        TestHost.Start(_server)
        ' The tests read the returned texts by position, with the first dialog at index 0.
        Return Dialogs.Pump(forms, 90, Nothing, steps)
    End Function

    Private Shared Function Pref(name As String) As String
        ' Value(Of String) gives Nothing for a property that is absent, which is how the
        ' after-update test sees pending_version cleared.
        Return JObject.Parse(File.ReadAllText(Prefs)).Value(Of String)(name)
    End Function

    <Fact>
    Public Sub LicenceServerRefusesAndNoKeyMeansNoLicence()
        ' Off the test's window thread, whose context the awaits would wait for.
        Dim dto As New licenseDto With {.application_id = "YOUR-TOOL-ID", .licenseKey = "AAAA-BBBB"}
        Dim result = Task.Run(Function() New ApiValidateKey(_server & "/api/").ValidateLicenseAsync(dto)).Result
        Assert.False(result.IsValid)
        Assert.Equal("License is invalid.", result.Message)
        Task.Run(Function() ValidateLicense.validate_license("web")).Wait()
        Assert.False(GlobalVariables.LicenseValid)
        Assert.Equal("No license activated", GlobalVariables.messageValidation)
    End Sub

    <Fact>
    Public Sub OfferShowsTheNewestVersionAndSkipIsRemembered()
        Dim texts = StartAndAnswer(1, Sub(dialog) Dialogs.Press(dialog, "Skip"))
        Assert.Contains("Installed: 0.0.0.0", texts(0))
        Assert.Contains("2.0.0", texts(0))
        Assert.Contains("Faster copies", texts(0))
        Assert.Equal("2.0.0", Pref("skipped_version"))
        ' A fresh check against the server still finds 2.0.0, but the recorded skip stops the
        ' prompt.
        Assert.False(UpdateService.ShouldPrompt(Task.Run(Function() UpdateService.CheckAsync()).Result))
    End Sub

    <Fact>
    Public Sub LaterHoldsTheOfferBackThreeDays()
        StartAndAnswer(1, Sub(dialog) Dialogs.Press(dialog, "later"))
        Dim remindAfter = DateTime.Parse(Pref("remind_after"), Nothing, Globalization.DateTimeStyles.RoundtripKind)
        ' For a test run at 12:00, any reminder from 11:55 to 12:00 three days later passes; the
        ' upper bound holds because it is read after the reminder was saved.
        Assert.InRange(remindAfter, DateTime.UtcNow.AddDays(3).AddMinutes(-5), DateTime.UtcNow.AddDays(3))
        Assert.False(UpdateService.ShouldPrompt(Task.Run(Function() UpdateService.CheckAsync()).Result))
    End Sub

    <Fact>
    Public Sub InstallDownloadsAndChecksTheFileThenStartsTheUpdater()
        ' Two dialogs are expected: the offer, then the message that the updater could not start,
        ' which names the downloaded file.
        Dim texts = StartAndAnswer(2, Sub(dialog) Dialogs.Press(dialog, "Install"))
        Dim installer = Path.Combine(Downloads, "2.0.0_ValneRoInventorTools.msi")
        Assert.Contains("could not be started", texts(1))
        Assert.Contains(installer, texts(1))
        Assert.Equal("installer 2.0.0", File.ReadAllText(installer))
        Assert.Equal("2.0.0", Pref("pending_version"))
        ' The updater script is written even though starting it fails here.
        Assert.Contains("msiexec /i", File.ReadAllText(Path.Combine(Downloads, "update.cmd")))

        ' A file that does not match the published hash is deleted and nothing is installed.
        File.Delete(installer)
        ' With the preferences also gone, the last assert can show that a rejected download writes
        ' none.
        File.Delete(Prefs)
        texts = StartAndAnswer(2, Sub(dialog)
                                      ' The installer is overwritten only once the offer is on
                                      ' screen, so the file downloaded on Install differs from the
                                      ' one the server published for the offer.
                                      File.WriteAllText(Path.Combine(_releases, "2.0.0", "ValneRoInventorTools.msi"), "tampered")
                                      Dialogs.Press(dialog, "Install")
                                  End Sub)
        Assert.Contains("does not match the one published", texts(1))
        Assert.False(File.Exists(installer))
        Assert.False(File.Exists(Prefs))
    End Sub

    <Fact>
    Public Sub AfterAnUpdateTheFirstTickSaysSo()
        ' A test-only uninstall entry, removed in Finally, reports 2.0.0 as installed to match the
        ' pending version.
        Dim entry = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\ValneRoInventorToolsTest"
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(entry)
            key.SetValue("DisplayName", "ValneRo Inventor Tools 2027")
            key.SetValue("DisplayVersion", "2.0.0")
        End Using
        Try
            UpdateService.MarkPendingUpdate("2.0.0")
            Dim texts = StartAndAnswer(1)
            ' Single also fails if any other dialog text was collected.
            Assert.Contains("updated to version 2.0.0", Assert.Single(texts))
            Assert.Null(Pref("pending_version"))
        Finally
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(entry)
        End Try
    End Sub

    <Fact>
    Public Sub VersionsCompareByNumberAndPreferencesDecideThePrompt()
        ' Versions become four integers, with missing parts as 0, so "1.2.0" equals "1.2", and
        ' 1.10 beats 1.9 by number rather than text.
        Assert.Equal({2, 5, 0, 0}, UpdateService.ParseVersion("v2.5"))
        Assert.Equal({1, 2, 0, 4}, UpdateService.ParseVersion("1.2.3-beta.4.5"))
        Assert.Equal({0, 0, 0, 0}, UpdateService.ParseVersion(Nothing))
        Assert.True(UpdateService.IsNewer("1.10", "1.9"))
        Assert.False(UpdateService.IsNewer("1.2.0", "1.2"))
        Dim info As New UpdateInfo With {.Version = "3.0"}
        Assert.True(UpdateService.ShouldPrompt(info))
        ' A skipped "3.0.0" does not hold back version "3.0", and an unreadable remind_after does
        ' not block the prompt; only skipping "3.0" itself does.
        File.WriteAllText(Prefs, "{ ""skipped_version"": ""3.0.0"", ""remind_after"": ""not a date"" }")
        Assert.True(UpdateService.ShouldPrompt(info))
        UpdateService.SkipVersion("3.0")
        Assert.False(UpdateService.ShouldPrompt(info))
        ' With no update info, there is never a prompt.
        Assert.False(UpdateService.ShouldPrompt(Nothing))
    End Sub
End Class
