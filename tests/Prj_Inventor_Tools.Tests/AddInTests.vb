Imports Inventor
Imports TestSupport
Imports Xunit


''' <summary>The add-in as the host loads it: its ribbon, the licence gate, About and activation.</summary>
Public Class AddInTests
    ''' <summary>
    ''' Every ribbon object and control definition of the add-in is named with this prefix.
    ''' </summary>
    Private Const Prefix As String = "Autodesk.ADN.Prj_Inventor_Tools."
    ' No update server answers on this port.
    Private Shared ReadOnly App As Inventor.Application = TestHost.Start("http://127.0.0.1:" & TestHost.FreePort())

    ''' <summary>
    ''' Executes the named control definition, answers the dialogs it opens with the given steps,
    ''' and returns the texts they showed.
    ''' </summary>
    Private Shared Function Click(button As String, ParamArray steps() As Action(Of Form)) As List(Of String)
        Return Dialogs.Answer(Sub() App.CommandManager.ControlDefinitions(Prefix & button).Execute(), steps)
    End Function

    <Fact>
    Public Sub LoadsAndBuildsItsRibbon()
        Dim panel = App.UserInterfaceManager.Ribbons("Part").RibbonTabs(Prefix & "TabPart").RibbonPanels(Prefix & "PartTools")
        Dim names = panel.CommandControls.Cast(Of CommandControl)().Select(Function(c) c.InternalName).ToList()
        ' The panel must hold exactly these four buttons, in this order.
        Assert.Equal({Prefix & "ButtonCmdAutoSave", Prefix & "ButtonCmdTest", Prefix & "ButtonActivateLicense", Prefix & "ButtonCmdAbout"}, names)
        Dim about = App.CommandManager.ControlDefinitions(Prefix & "ButtonCmdAbout")
        ' The GUID is upper-cased so the comparison does not depend on letter case.
        Assert.Equal("{0898AB19-300D-410A-BE23-E5BC329B8635}", about.ClientId.ToUpperInvariant())
        Assert.NotNull(about.LargeIcon)
        ' The button texts shown one level below the main window's controls: one per control
        ' definition. The last four must be the panel's buttons, with vbCrLf line breaks in their
        ' labels.
        Dim shown = App.MainWindow.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.OfType(Of Button)()).Select(Function(b) b.Text).ToList()
        Assert.Equal(App.CommandManager.ControlDefinitions.Count, shown.Count)
        Assert.Equal({"Auto" & vbCrLf & "Save", "test move", "Activate" & vbCrLf & "License", "About"}, shown.Skip(shown.Count - 4))
    End Sub

    <Fact>
    Public Sub ToolButtonIsRefusedWithoutLicence()
        For Each button In {"ButtonCmdAutoSave", "ButtonCmdTest", "ButtonCmdCopyPart", "ButtonCmdCopyAssembly", "ButtonCmdCopyDesign", "ButtonCmdSetProject", "ButtonCmdTest2", "ButtonCmdFeatureStatistics", "ButtonCmdScanViews", "ButtonCmdCopyDesignDrawing", "ButtonCmdPartBolt", "ButtonCmdQrCodeGenerator", "ButtonCmdReplaceCopy", "ButtonCmdFrameGenerator", "ButtonCmdMakeThread", "ButtonCmdDrawingGenerator", "ButtonCmdBOMtoPDF"}
            Dim texts = Click(button)
            ' Without a licence, each tool gives exactly one message and nothing else.
            Assert.Contains("license is invalid or expired", Assert.Single(texts), StringComparison.OrdinalIgnoreCase)
        Next
        ' None of the refused tools may leave its form open.
        Assert.Empty(System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(
                     Function(f) TypeOf f Is GarvaVel.FrmConfig OrElse TypeOf f Is Prj_Copy_Part.frmCopy OrElse TypeOf f Is Prj_CopyAssembly.forms.frmCopyAssembly OrElse TypeOf f Is Prj_Setup_Project.frm_file_management OrElse TypeOf f Is Prj_CopyDesign.forms.frmCopyDesign OrElse TypeOf f Is Prj_Bolt_Maker.forms.frmBolt OrElse TypeOf f Is Prj_QRCodeGenerator.forms.frmQrCode OrElse TypeOf f Is Prj_ReplaceCopy.forms.frmRename OrElse TypeOf f Is Prj_FrameGenerator.forms.frmFrameGenerator OrElse TypeOf f Is Prj_Make_Thread.forms.frmThread OrElse TypeOf f Is Prj_Batch_Drawing_Generator.Frm_batch_drawing_generator OrElse TypeOf f Is Prj_BOM_to_PDF.Form1))
    End Sub

    <Fact>
    Public Sub AboutShowsTheHostVersion()
        Dim texts = Click("ButtonCmdAbout")
        Assert.Contains("Inventor: " & App.SoftwareVersion.DisplayVersion, Assert.Single(texts))
    End Sub

    <Fact>
    Public Sub ActivationAsksForAKeyAndRefusesATypedOne()
        Dim texts = Click("ButtonActivateLicense",
                          Sub(dialog) Dialogs.Find(Of Button)(dialog, "btnActivate").PerformClick(),
                          Sub(box) Return,
                          Sub(dialog) Return)
        ' The second text is the prompt that appears after pressing Activate with no key entered.
        Assert.Contains("Please provide the license key", texts(1))
        texts = Click("ButtonActivateLicense",
                      Sub(dialog)
                          Dialogs.Find(Of TextBox)(dialog, "txtlicense").Text = "AAAA-BBBB-CCCC-DDDD"
                          Dialogs.Find(Of Button)(dialog, "btnActivate").PerformClick()
                      End Sub)
        ' A key typed in the right shape is still refused, with exactly two texts shown.
        Assert.Equal(2, texts.Count)
        Assert.Contains("does not appear to be valid", texts(1))
    End Sub

    <Fact>
    Public Sub ActivatingADocumentRunsAutosaveAndQuittingTurnsItOff()
        Dim config = GarvaVel.Helpers.Helper.readConfigAutosave()
        ' Autosave is switched on in the configuration file before a document is opened.
        config.EnableAutosave = True
        IO.File.WriteAllText(GarvaVel.Global.PathJsonConfig, Newtonsoft.Json.JsonConvert.SerializeObject(config))
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        IO.File.WriteAllText(IO.Path.Combine(folder, "Pin.ipt"), "{}")

        ' Opening the part must raise no dialogs and must start the autosave timer.
        Assert.Empty(Dialogs.Answer(Sub() App.Documents.Open(IO.Path.Combine(folder, "Pin.ipt"))))
        Assert.True(GarvaVel.AutoSaveService.GetInstance().Timer.Enabled)
        App.Quit()
        ' Quitting the host turns the setting off in the configuration file, so launching autosave
        ' again leaves the timer stopped.
        Assert.False(GarvaVel.Helpers.Helper.readConfigAutosave().EnableAutosave)
        GarvaVel.AutoSave.launch_autoSave()
        Assert.False(GarvaVel.AutoSaveService.GetInstance().Timer.Enabled)
        IO.Directory.Delete(folder, True)
    End Sub
End Class
