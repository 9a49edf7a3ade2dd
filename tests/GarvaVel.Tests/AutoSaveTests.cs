/*
 * Checks the autosave add-in against a throwaway project workspace that holds an assembly and the
 * part it references. The settings dialog, the config file and the timer singletons are driven
 * together: the dialog writes the config, launch_autoSave reads it and sets the timers, and
 * OnTimedEvent or FileManager write the backup copies. Every test begins and ends with the config
 * file as shipped, because the file and the timers are shared by all tests.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using GarvaVel;
using GarvaVel.Dtos;
using Newtonsoft.Json;
using TestSupport;
using Xunit;


namespace GarvaVel.Tests
{
    /// <summary>The autosave settings dialog and engine, on documents in a project workspace.</summary>
    public class AutoSaveTests : IDisposable
    {
        // Inventor runs before the tool is first used.
        private static readonly Inventor.Application App = new Inventor.Application();
        /// <summary>
        /// Read once, when the class loads, so every test can put this text back before and after
        /// it runs.
        /// </summary>
        private static readonly string Shipped = System.IO.File.ReadAllText(Global.PathJsonConfig);
        /// <summary>
        /// Each test gets a fresh folder, since xUnit builds a new instance of the class for each
        /// test.
        /// </summary>
        private readonly string _workspace = Path.Combine(Path.GetTempPath(), "autosave-" + Guid.NewGuid().ToString("N"));
        private readonly string _backups;
        private readonly Inventor.Document _part, _assembly;

        public AutoSaveTests()
        {
            _backups = Directory.CreateDirectory(Path.Combine(_workspace, "Backups")).FullName;
            // WorkspacePath "." makes the project folder itself the workspace, so Backups lies
            // inside it and is a valid save location.
            System.IO.File.WriteAllText(Path.Combine(_workspace, "Work.ipj"), "{ \"WorkspacePath\": \".\" }");
            System.IO.File.WriteAllText(Path.Combine(_workspace, "Pin.ipt"), "{}");
            System.IO.File.WriteAllText(Path.Combine(_workspace, "Hinge.iam"), "{ \"References\": [ \"Pin.ipt\" ] }");
            App.DesignProjectManager.DesignProjects.AddExisting(Path.Combine(_workspace, "Work.ipj")).Activate();
            // Opening the assembly also loads Pin.ipt as its reference, so get_ItemByName below
            // finds the part without opening it separately.
            _assembly = App.Documents.Open(Path.Combine(_workspace, "Hinge.iam"));
            _part = App.Documents.get_ItemByName(Path.Combine(_workspace, "Pin.ipt"));
            // Rewritten after the documents open, so whatever a previous test left behind is gone
            // before this test reads the config.
            System.IO.File.WriteAllText(Global.PathJsonConfig, Shipped);
        }

        public void Dispose()
        {
            foreach (Inventor.Document document in App.Documents) document.Close(true);
            // Relaunching from the shipped config, rather than only rewriting the file, makes the
            // live timers follow that file again instead of the settings this test left running.
            Helpers.Helper.readConfigAutosave();
            System.IO.File.WriteAllText(Global.PathJsonConfig, Shipped);
            AutoSave.launch_autoSave();
            // Deleted last, after every document in it is closed.
            Directory.Delete(_workspace, true);
        }

        /// <summary>
        /// The pattern starts with the name, so a copy of KingPin never counts as a copy of Pin.
        /// </summary>
        private string[] Copies(string name) => Directory.GetFiles(_backups, name + "_*");

        [Fact]
        public void SettingsDialogValidatesWritesTheConfigAndSavesCopies()
        {
            AutoSave.oButton_OnExecute(App);
            var form = Application.OpenForms.OfType<FrmConfig>().Single();
            var enable = Dialogs.Find<CheckBox>(form, "chkEnableAutoSave");
            // The checkbox starts unchecked because the dialog loads from the shipped config.
            Assert.False(enable.Checked);
            Assert.Equal(4, Dialogs.Find<CheckedListBox>(form, "Chk_DocumentType").Items.Count);

            enable.Checked = true;
            Dialogs.Find<RadioButton>(form, "rdb_allDocument").Checked = true;
            Dialogs.Find<CheckBox>(form, "chk_docLocation_short").Checked = false;
            var location = Dialogs.Find<TextBox>(form, "txt_path_location_short");
            var apply = Dialogs.Find<Button>(form, "btnOk");
            Action<Form> yes = box => Dialogs.Press(box, "Yes");

            location.Text = "";
            // Answer runs the click and presses Yes on every message box, returning their texts;
            // the rejection is the second message shown.
            var texts = Dialogs.Answer(apply.PerformClick, yes);
            Assert.Contains("The path to save the files is empty", texts[1]);
            location.Text = Path.GetTempPath();
            texts = Dialogs.Answer(apply.PerformClick, yes);
            Assert.Contains("not in the workspace folder", texts[1]);

            location.Text = _backups;
            Dialogs.Find<NumericUpDown>(form, "numericUpDown_short").Value = 1;
            Dialogs.Answer(apply.PerformClick, yes);
            // A valid location lets the dialog write the config and close.
            Assert.True(form.IsDisposed);

            var config = JsonConvert.DeserializeObject<Root>(System.IO.File.ReadAllText(Global.PathJsonConfig));
            Assert.True(config.EnableAutosave && config.AllDocuments);
            Assert.Equal(_backups, config.Configuration[0].Location);
            Assert.Equal(new { Value = 1, Unit = "Minutes" }, new { config.Configuration[0].Every.Value, config.Configuration[0].Every.Unit });
            var timer = AutoSaveService.GetInstance().Timer;
            Assert.True(timer.Enabled);
            // One minute becomes 1 × 60 × 1000 = 60000 ms.
            Assert.Equal(60000, timer.Interval);

            // Raising the tick directly saves at once instead of waiting a minute; with all
            // documents chosen, both the assembly and its part get a copy.
            AutoSaveService.GetInstance().OnTimedEvent(null, null);
            Assert.Single(Copies("Pin"));
            Assert.Single(Copies("Hinge"));
            // A copy's name is the document name, an underscore, the date, T and a six-digit time,
            // with the original extension kept.
            Assert.Matches(@"^Hinge_\d{4}-\d{2}-\d{2}T\d{6}\.iam$", Path.GetFileName(Copies("Hinge")[0]));
        }

        [Fact]
        public void DisablingStopsTheTimers()
        {
            var config = Helpers.Helper.readConfigAutosave();
            config.EnableAutosave = true;
            config.EnableLongTime = true;
            System.IO.File.WriteAllText(Global.PathJsonConfig, JsonConvert.SerializeObject(config));
            AutoSave.launch_autoSave();
            Assert.True(AutoSaveService.GetInstance().Timer.Enabled);
            // 3600000 ms is 60 × 60 × 1000, one hour.
            Assert.Equal(3600000, AutoSaveServiceLongTime.GetInstance().Timer.Interval);

            // Long-time saving off while autosave stays on stops only its timer.
            config.EnableLongTime = false;
            System.IO.File.WriteAllText(Global.PathJsonConfig, JsonConvert.SerializeObject(config));
            AutoSave.launch_autoSave();
            Assert.True(AutoSaveService.GetInstance().Timer.Enabled);
            Assert.False(AutoSaveServiceLongTime.GetInstance().Timer.Enabled);

            config.EnableAutosave = false;
            System.IO.File.WriteAllText(Global.PathJsonConfig, JsonConvert.SerializeObject(config));
            AutoSave.launch_autoSave();
            Assert.False(AutoSaveService.GetInstance().Timer.Enabled);
            Assert.False(AutoSaveServiceLongTime.GetInstance().Timer.Enabled);
        }

        /// <summary>
        /// Puts three older Pin copies and one older KingPin copy in the backups, saves the part
        /// once under the given rule and returns the Pin copies that are left, sorted by name.
        /// </summary>
        private string[] SaveWithOlderCopies(Configuration rule)
        {
            foreach (var file in Directory.GetFiles(_backups)) System.IO.File.Delete(file);
            // The oldest copy belongs to another part whose name ends in Pin.
            System.IO.File.WriteAllText(Path.Combine(_backups, "KingPin_2019-01-01T120000.ipt"), "{}");
            // KingPin is 10 hours old, older than every Pin copy.
            System.IO.File.SetLastWriteTime(Path.Combine(_backups, "KingPin_2019-01-01T120000.ipt"), DateTime.Now.AddHours(-10));
            for (int hour = 1; hour <= 3; hour++)
            {
                var old = Path.Combine(_backups, $"Pin_2020-01-0{hour}T120000.ipt");
                System.IO.File.WriteAllText(old, "{}");
                // Copies for hours 1, 2 and 3 are made 2, 4 and 6 hours old.
                System.IO.File.SetLastWriteTime(old, DateTime.Now.AddHours(-hour * 2));
            }
            rule.Location = _backups;
            rule.Every = new Dtos.Every { Value = 1, Unit = "Minutes" };
            // A rule that sets no age limit gets a limit of one hour.
            rule.RemOldThan = rule.RemOldThan ?? new RemOldThan { Value = 1, Unit = "Hours" };
            new FileManager(new[] { _part }, rule).SaveDocuments();
            // The retention runs in the background after the copy is written.
            for (int wait = 0; wait < 100 && Copies("Pin").Length > rule.VerToKeep && (rule.keepVersion || rule.RemoveFiles); wait++) Thread.Sleep(100);
            Thread.Sleep(300);
            return Copies("Pin").Select(Path.GetFileName).OrderBy(n => n).ToArray();
        }

        [Fact]
        public void RetentionKeepsNewestVersionsRemovesOldOnesOrKeepsAll()
        {
            var kept = SaveWithOlderCopies(new Configuration { keepVersion = true, VerToKeep = 2 });
            Assert.Equal(2, kept.Length);
            // With four Pin copies, the two newest survive: the new copy, stamped now, and the
            // 2-hour-old hour-1 copy, which sorts first.
            Assert.Equal("Pin_2020-01-01T120000.ipt", kept[0]);
            // Retention leaves alone any copy whose name only ends in Pin.
            Assert.True(System.IO.File.Exists(Path.Combine(_backups, "KingPin_2019-01-01T120000.ipt")));

            // Copies older than 3 hours go, so the 4- and 6-hour copies are removed, leaving the
            // new copy and the 2-hour one.
            kept = SaveWithOlderCopies(new Configuration { RemoveFiles = true, VerToKeep = 1, RemOldThan = new RemOldThan { Value = 3, Unit = "Hours" } });
            Assert.Equal(2, kept.Length);
            Assert.DoesNotContain("Pin_2020-01-02T120000.ipt", kept);

            // With keep-all on, the wait loop does not poll, and the new copy joins the three
            // older ones, giving four.
            kept = SaveWithOlderCopies(new Configuration { KeepAllVersion = true });
            Assert.Equal(4, kept.Length);
        }

        [Fact]
        public void LocationMustLieInTheActiveProjectsWorkspace()
        {
            Assert.True(Helpers.Helper.validpathOnWorkspace(_backups));
            Assert.False(Helpers.Helper.validpathOnWorkspace(Path.GetTempPath()));
            // The check needs the folder to exist; a missing one throws instead of returning
            // false.
            Assert.Throws<DirectoryNotFoundException>(() => Helpers.Helper.validpathOnWorkspace(Path.Combine(_workspace, "missing")));
        }
    }
}
