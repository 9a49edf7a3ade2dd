' Runs as an Inventor add-in: Activate keeps the application object, launches autosave whenever a
' document becomes active, starts license validation without waiting, and begins a background
' update check. That check's task fills _pendingUpdate and _updateCheckDone, which a 20-second
' timer polls for up to six ticks before offering any update once. Installing downloads the MSI,
' records the wanted version, starts a batch script that waits for Inventor to exit, and quits.
' The next session's first tick compares that record with the running version. On quit, autosave
' is switched off in the JSON config.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Autodesk.ADN.InvUtility.AddIn
Imports Inventor

Namespace Prj_Inventor_Tools
    <ProgIdAttribute("Prj_Inventor_Tools.StandardAddInServer"),
     GuidAttribute("0898ab19-300d-410a-be23-e5bc329b8635")>
    Public Class StandardAddInServer
        Inherits AdnAddInServer

        Private WithEvents m_uiEvents As UserInterfaceEvents
        Private _inventorApplication As Inventor.Application
        Private WithEvents _applicationEvents As ApplicationEvents

        ''' <summary>
        ''' Set by the background check only when ShouldPrompt accepts the update; the timer takes
        ''' and clears it, so the dialog shows at most once.
        ''' </summary>
        Private _pendingUpdate As UpdateInfo
        ''' <summary>
        ''' True once the check task ends, whether it found an update, found none or threw, so the
        ''' timer can stop waiting early.
        ''' </summary>
        Private _updateCheckDone As Boolean
        Private WithEvents _updateTimer As Timer
        ''' <summary>
        ''' At 20 seconds per tick, tick 1 comes about 20 seconds after activation and tick 6 about
        ''' two minutes after.
        ''' </summary>
        Private _updateTicks As Integer

        Public Overrides Sub Activate(addInSiteObject As ApplicationAddInSite, firstTime As Boolean)

            MyBase.Activate(addInSiteObject, firstTime)
            _inventorApplication = addInSiteObject.Application

            _applicationEvents = _inventorApplication.ApplicationEvents
            AddHandler _applicationEvents.OnActivateDocument, AddressOf OnDocumentActiveEventHandler

            ' Makes code-page encodings available to Encoding.GetEncoding, which
            ' WriteUpdaterScript uses for the OEM code page; on .NET Core and later that lookup
            ' fails without it.
            System.Text.Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance)
            Try

                ' Activate returns without waiting; exceptions inside the task don't reach the
                ' Catch below, which covers only starting the task.
                Task.Run(Async Function()
                             Await ValidateLicense.validate_license("web", "")
                         End Function)

            Catch ex As Exception
                Throw
            End Try

            StartUpdateCheck()

        End Sub

        Private Sub UpdateTimer_Tick(sender As Object, e As EventArgs) Handles _updateTimer.Tick
            Try
                _updateTicks += 1

                If _updateTicks = 1 Then
                    NotifyIfJustUpdated()
                End If

                ' Example: if the check finishes after 5 seconds, tick 1 passes straight through;
                ' if it never finishes, ticks 1 to 5 return here and tick 6 goes on with whatever
                ' is pending.
                If Not _updateCheckDone AndAlso _updateTicks < 6 Then
                    Return
                End If

                ' Stopped before the modal dialog, so ticks dispatched by its message loop cannot
                ' re-enter this handler.
                _updateTimer.Stop()

                If _pendingUpdate Is Nothing Then Return
                Dim info = _pendingUpdate
                _pendingUpdate = Nothing

                Using dlg As New frmUpdateAvailable(info)
                    dlg.ShowDialog()
                    Select Case dlg.Choice
                        Case UpdateChoice.Skip
                            UpdateService.SkipVersion(info.Version)
                        Case UpdateChoice.Later
                            UpdateService.RemindLater(3)
                        Case UpdateChoice.Install
                            InstallUpdate(info)
                    End Select

                End Using

            Catch ex As Exception
                ' Any failure ends the update flow for this session; a failing Stop is ignored as
                ' well, so nothing escapes the Tick handler.
                Try
                    _updateTimer.Stop()
                Catch
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' A previous session may have installed a newer version: if the marker
        ''' matches the version that is running now, tell the user it completed.
        ''' </summary>
        Private Sub NotifyIfJustUpdated()
            Try
                Dim wantedVersion = UpdateService.TakePendingUpdate()
                ' A null or blank marker means there is nothing to report.
                If String.IsNullOrWhiteSpace(wantedVersion) Then Return

                Dim running = UpdateService.CurrentVersion()
                ' If the running version differs, for example because the install did not
                ' complete, nothing is shown.
                If Not String.Equals(wantedVersion, running, StringComparison.OrdinalIgnoreCase) Then Return

                MessageBox.Show($"ValneRo Inventor Tools was updated to version {running}.",
                                "Update complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch
            End Try
        End Sub

        Private Sub InstallUpdate(info As UpdateInfo)
            ' Download and verify the MSI (blocking), on a pool thread: awaiting on this window
            ' thread while it blocks here would never resume.
            Dim msiPath = Task.Run(Function() UpdateService.DownloadAsync(info)).GetAwaiter().GetResult()
            ' An empty path means, as the message says, that the download failed or did not match;
            ' no marker is written in that case.
            If String.IsNullOrEmpty(msiPath) Then
                MessageBox.Show("The update could not be downloaded, or the downloaded file does not " &
                                "match the one published on the website. Nothing was installed." & vbCrLf & vbCrLf &
                                "Please try again later.", "ValneRo Inventor Tools", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            Try
                ' Record intent before anything else so the post-update launch can
                ' confirm the installed build is the one we asked for.
                UpdateService.MarkPendingUpdate(info.Version)

                Dim proc = Process.GetCurrentProcess()
                ' The process id lets the script wait for this exact Inventor process, and the
                ' executable path is what the script relaunches.
                Dim script = WriteUpdaterScript(msiPath, proc.Id, proc.MainModule.FileName)

                ' The script waits until Inventor exits, installs the MSI and
                ' (re)launches Inventor. It is fully detached from this process.
                Process.Start(New ProcessStartInfo("cmd.exe") With {
                    .UseShellExecute = True,
                    .WindowStyle = ProcessWindowStyle.Hidden,
                    .Arguments = $"/c """"{script}"""""})

                _inventorApplication.Quit()
            Catch ex As Exception
                ' The marker stays written, so the next launch compares it with the unchanged
                ' running version and shows no notice; the MSI path lets the user install by hand.
                MessageBox.Show("The installer could not be started." & vbCrLf & ex.Message & vbCrLf & vbCrLf &
                                "The file was downloaded to:" & vbCrLf & msiPath,
                                "ValneRo Inventor Tools", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Sub

        ''' <summary>
        ''' Writes a Windows batch file: wait for Inventor (pid) to exit, install the
        ''' MSI, relaunch Inventor and clean up. The batch deletes itself at
        ''' the end.
        ''' </summary>
        Private Function WriteUpdaterScript(msiPath As String, inventorPid As Integer, inventorExe As String) As String
            ' The folder and file name are fixed, so each run overwrites the previous script;
            ' CreateDirectory does nothing if the folder already exists.
            Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "ValneRoInventorTools")
            IO.Directory.CreateDirectory(dir)
            Dim scriptPath = IO.Path.Combine(dir, "update.cmd")

            ' Full paths to tasklist.exe and find.exe, so they are not resolved
            ' from %PATH% or the script folder.
            Dim finder As String = "%SystemRoot%\System32\tasklist.exe /FI ""PID eq " & inventorPid &
                                   """ /NH 2>nul | %SystemRoot%\System32\find.exe """ & inventorPid & """ >nul"

            ' Each try pings three echoes, about two seconds, so 150 tries wait roughly five
            ' minutes before giving up and leaving the MSI in place. A failed msiexec jumps to
            ' done without relaunching or deleting the MSI; the empty title lets start take the
            ' quoted path as the program.
            Dim lines As New List(Of String) From {
                "@echo off",
                "setlocal",
                "set ""MSI=" & msiPath & """",
                "set ""INV=" & inventorExe & """",
                "set TRIES=0",
                ":wait",
                finder,
                "if errorlevel 1 goto install",
                "set /a TRIES+=1",
                "if %TRIES% GEQ 150 goto giveup",
                "%SystemRoot%\System32\ping.exe -n 3 127.0.0.1 >nul",
                "goto wait",
                ":install",
                "msiexec /i ""%MSI%"" /qb /norestart",
                "if errorlevel 1 goto done",
                "start """" ""%INV%""",
                "del ""%MSI%"" >nul 2>&1",
                ":done",
                "endlocal",
                "del ""%~f0"" >nul 2>&1",
                "exit /b 0",
                ":giveup",
                "endlocal",
                "exit /b 1"
            }

            ' Cmd reads Windows batch files in the console (OEM) code page, so write
            ' with that encoding instead of a UTF-8 BOM (BOM becomes visible text).
            IO.File.WriteAllLines(scriptPath, lines, System.Text.Encoding.GetEncoding(Globalization.CultureInfo.CurrentCulture.TextInfo.OEMCodePage))
            Return scriptPath
        End Function

        ''' <summary>
        ''' Every time Inventor closes, autosave is switched off in the config file, so the stored
        ''' setting reads disabled after each session.
        ''' </summary>
        Private Sub ApplicationEvents_OnQuit() Handles _applicationEvents.OnQuit
            UpdateConfigAutoSave()
        End Sub

        Private Sub OnDocumentOpenEventHandler()

        End Sub


        ''' <summary>
        ''' Reacts only to the after phase of a document activation; errors from the autosave launch
        ''' are shown to the user instead of propagating into Inventor's event call.
        ''' </summary>
        Private Sub OnDocumentActiveEventHandler(ByVal documentObject As Inventor.Document,
                                                      ByVal beforeOrAfter As Inventor.EventTimingEnum,
                                                      ByVal context As Inventor.NameValueMap,
                                                      ByRef handlingCode As Inventor.HandlingCodeEnum)
            If beforeOrAfter = EventTimingEnum.kAfter Then
                Try
                    GarvaVel.AutoSave.launch_autoSave()
                Catch ex As Exception
                    MessageBox.Show("Error " & ex.Message)
                End Try
            End If
        End Sub


        Private Sub OnDocumentChangeEventHandler()

        End Sub


        Public Overrides Sub Deactivate()

            ' This method is called when the add-in is being deactivated.

            MyBase.Deactivate()
            If _updateTimer IsNot Nothing Then _updateTimer.Dispose()
            _applicationEvents = Nothing
            Globals.g_inventorApplication = Nothing

        End Sub


        ''' <summary>
        ''' Reads the whole config through the helper, turns EnableAutosave off and rewrites the
        ''' file as indented JSON; the StreamWriter replaces the old content rather than appending.
        ''' </summary>
        Sub UpdateConfigAutoSave()
            Dim configJsonPath As String = GarvaVel.[Global].PathJsonConfig

            Try
                Dim config As GarvaVel.Dtos.Root = GarvaVel.Helpers.Helper.readConfigAutosave()
                config.EnableAutosave = False
                Dim json = Newtonsoft.Json.JsonConvert.SerializeObject(config, Newtonsoft.Json.Formatting.Indented)
                Using writer As New StreamWriter(configJsonPath)
                    writer.Write(json)
                    writer.Close()
                End Using

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Reads from GlobalVariables.PathJsonConfig, the same path PathCongigAutoSave returns, and
        ''' deserializes into Configuration rather than the Root type used when saving.
        ''' </summary>
        Function readConfigAutosave() As GarvaVel.Dtos.Configuration
            Dim json As String

            Try
                Dim configPath As String = GlobalVariables.PathJsonConfig
                Using reader As New StreamReader(configPath)
                    json = reader.ReadToEnd()
                End Using
                Return (Newtonsoft.Json.JsonConvert.DeserializeObject(Of GarvaVel.Dtos.Configuration)(json))
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' True gives a one-item list holding the active document; False copies every entry of the
        ''' application's Documents collection in its order.
        ''' </summary>
        Function getListDocuments(docTosave As Boolean) As List(Of Inventor.Document)
            Dim lista As New List(Of Inventor.Document)
            If docTosave Then
                lista.Add(_inventorApplication.ActiveDocument)
            Else
                For Each doc As Inventor.Document In _inventorApplication.Documents
                    lista.Add(doc)
                Next
            End If
            Return lista
        End Function


        ''' <summary>
        ''' Property Ribbon
        ''' </summary>
        Public Overrides ReadOnly Property RibbonResource As String
            Get
                ' Manifest name of the embedded ribbon XML, handed to the base class; it must
                ' match the resource name exactly.
                Return "Prj_Inventor_Tools.ribbons.xml"
            End Get

        End Property

        Public ReadOnly Property PathCongigAutoSave As String
            Get
                Return GlobalVariables.PathJsonConfig
            End Get

        End Property

        Public ReadOnly Property InventorApplication As Inventor.Application
            Get
                Return _inventorApplication
            End Get
        End Property


        Private Sub AddToUserInterface()

        End Sub

        Private Sub m_uiEvents_OnResetRibbonInterface(ByVal Context As Inventor.NameValueMap) _
            Handles m_uiEvents.OnResetRibbonInterface
            AddToUserInterface()
        End Sub

        ''' <summary>
        ''' Checks for application updates in the background and arms the
        ''' notification timer.
        ''' </summary>
        Private Sub StartUpdateCheck()
            Try
                Task.Run(Async Function()
                             Try
                                 Dim info = Await UpdateService.CheckAsync(8)
                                 If info IsNot Nothing AndAlso UpdateService.ShouldPrompt(info) Then
                                     _pendingUpdate = info
                                 End If
                             Finally
                                 ' Placed in Finally so that a failing check still ends the
                                 ' timer's wait.
                                 _updateCheckDone = True
                             End Try
                         End Function)

                ' 20000 ms gives the 20-second tick; a Windows Forms timer delivers its ticks
                ' through the message loop of the thread that created it.
                _updateTimer = New Timer() With {.Interval = 20000}
                _updateTimer.Start()
            Catch
            End Try
        End Sub

    End Class
End Namespace
