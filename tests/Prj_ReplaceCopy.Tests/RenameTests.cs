/*
 * These tests drive the Rename Parts form against documents that Inventor.Application opens from
 * JSON text written into a fresh temp folder. The constructor writes a top assembly that places
 * Plate twice beside a sub-assembly of Pin and Bush, opens it, runs the command and keeps the one
 * rename form it leaves open. Each test then selects an assembly row, ticks parts, picks a naming
 * mode and presses Rename parts. It then reads the saved assembly file back from disk, so it
 * checks what was written rather than what is held in memory.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using Prj_ReplaceCopy.forms;
using TestSupport;
using Xunit;

namespace Prj_ReplaceCopy.Tests
{
    /// <summary>Rename Parts on an assembly that uses a plate twice and a sub-assembly with two parts.</summary>
    public class RenameTests : IDisposable
    {
        /// <summary>
        /// Static, so one application is shared by every test in the class; Dispose must close each
        /// document it holds, or the next test would find them still open.
        /// </summary>
        private static readonly Inventor.Application App = new Inventor.Application();
        /// <summary>
        /// xUnit builds a new instance for each test, so each test gets its own uniquely named
        /// folder and a clean set of files.
        /// </summary>
        private readonly string _folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "rename-" + Guid.NewGuid().ToString("N"))).FullName;
        private readonly frmRename _form;

        public RenameTests()
        {
            // Plate.ipt is placed twice (Plate:1 and Plate:2), so renaming Plate has to repoint
            // both occurrences, which the first test checks.
            File.WriteAllText(Path.Combine(_folder, "Top.iam"), @"{ ""References"": [ ""Plate.ipt"", ""Sub.iam"" ], ""Occurrences"": [
                { ""Name"": ""Plate:1"", ""File"": ""Plate.ipt"" }, { ""Name"": ""Plate:2"", ""File"": ""Plate.ipt"" }, { ""Name"": ""Sub:1"", ""File"": ""Sub.iam"" } ] }");
            File.WriteAllText(Path.Combine(_folder, "Sub.iam"), @"{ ""References"": [ ""Pin.ipt"", ""Bush.ipt"" ] }");
            foreach (var part in new[] { "Plate", "Pin", "Bush" }) File.WriteAllText(Path.Combine(_folder, part + ".ipt"), "{}");
            // The assembly is opened before the command runs, because the command works on the
            // active document and refuses a part (see RefusesAPart).
            App.Documents.Open(Path.Combine(_folder, "Top.iam"));
            Main.oButton_OnExecute(App);
            _form = Application.OpenForms.OfType<frmRename>().Single();
            // With zero forms expected, Pump loops only while a modal form is still showing, for
            // at most one second, so a message raised while the form loads gets answered and
            // closed; if none is showing it returns at once.
            Dialogs.Pump(0, 1);
        }

        public void Dispose()
        {
            _form.Close();
            foreach (Inventor.Document document in App.Documents) document.Close(true);
            Directory.Delete(_folder, true);
        }

        // The assemblies' grid, then the parts' grid.
        private static DataGridView[] Grids(Control control) =>
            control.Controls.OfType<DataGridView>().Concat(control.Controls.Cast<Control>().SelectMany(Grids)).ToArray();

        // Selects an assembly row and ticks the named parts under it.
        private DataGridViewRow[] Tick(string assembly, params string[] parts)
        {
            var assemblies = Grids(_form)[0];
            // Setting CurrentCell selects the assembly, and only after that is the second grid
            // read, so it holds that assembly's parts.
            assemblies.CurrentCell = assemblies.Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["AssemblyName"].Value == assembly).Cells["AssemblyName"];
            var grid = Grids(_form)[1];
            var rows = grid.Rows.Cast<DataGridViewRow>().Where(r => parts.Contains((string)r.Cells["PartName"].Value)).ToArray();
            // Cells[0] is the tick column; a part name missing from the grid is skipped without
            // error, which is why callers assert on the count that comes back.
            foreach (var row in rows) row.Cells[0].Value = true;
            return rows;
        }

        /// <summary>
        /// Pressing the button must raise exactly one dialog, and its text is returned for the
        /// count checks.
        /// </summary>
        private string Rename() => Assert.Single(Dialogs.Answer(() => Dialogs.Press(_form, "Rename parts")));

        /// <summary>
        /// Returns the occurrence file names in the order the saved file lists them.
        /// </summary>
        private string[] Placed(string assembly) =>
            JObject.Parse(File.ReadAllText(Path.Combine(_folder, assembly))).SelectTokens("Occurrences[*].File").Select(f => (string)f).ToArray();

        [Fact]
        public void TypedNameCopiesThePartAndRepointsEveryOccurrenceInTheSavedParent()
        {
            var row = Assert.Single(Tick("Top.iam", "Plate.ipt"));
            row.Cells["EqualCNtoPN"].Value = true;
            row.Cells["NewName"].Value = "Base";
            Assert.Contains("1 parts renamed", Rename());

            // The original Plate.ipt still exists, so the rename copied the part rather than
            // moving it.
            Assert.True(File.Exists(Path.Combine(_folder, "Plate.ipt")));
            // Both Plate occurrences now point at Base.ipt while Sub.iam is untouched:
            // ["Base.ipt", "Base.ipt", "Sub.iam"].
            Assert.Equal(new[] { "Base.ipt", "Base.ipt", "Sub.iam" }, Placed("Top.iam"));
            Assert.Equal("Base", (string)JObject.Parse(File.ReadAllText(Path.Combine(_folder, "Base.ipt")))["PropertySets"]["Design Tracking Properties"]["Part Number"]);

            // Pin is ticked with no new name typed, so nothing is renamed; four .ipt files (Plate,
            // Pin, Bush, Base) confirm no extra copy was made.
            Tick("Sub.iam", "Pin.ipt");
            Assert.Contains("0 parts renamed", Rename());
            Assert.Equal(4, Directory.GetFiles(_folder, "*.ipt").Length);
        }

        [Fact]
        public void PrefixPutsThePrefixBeforeEachTickedPartsName()
        {
            Tick("Sub.iam", "Pin.ipt", "Bush.ipt");
            Dialogs.Find<RadioButton>(_form, "rdbPrefix").Checked = true;
            Dialogs.Find<TextBox>(_form, "txtprefix").Text = "X-";
            Assert.Contains("2 parts renamed", Rename());
            // Each ticked name gets the prefix: Pin becomes X-Pin.ipt and Bush becomes X-Bush.ipt.
            Assert.Equal(new[] { "X-Pin.ipt", "X-Bush.ipt" }, Placed("Sub.iam"));
        }

        [Fact]
        public void CustomNameNumbersTheTickedPartsFromTheStartNumber()
        {
            Tick("Sub.iam", "Pin.ipt", "Bush.ipt");
            Dialogs.Find<RadioButton>(_form, "rdbConsecutive").Checked = true;
            // Builds the pattern piece by piece: "P", then "-" repeated twice, then a three-digit
            // number, giving P--NNN.
            foreach (var (type, value, quantity) in new[] { ("String", "P", ""), ("Character", "-", "2"), ("Number", "", "3") })
            {
                Dialogs.Find<ComboBox>(_form, "cmbExpressionType").Text = type;
                Dialogs.Find<TextBox>(_form, "txtValue").Text = value;
                Dialogs.Find<TextBox>(_form, "txtQuantity").Text = quantity;
                Dialogs.Find<Button>(_form, "btnAddregularExpression").PerformClick();
            }
            Dialogs.Find<TextBox>(_form, "txtconsecutive").Text = "7";
            // Start number 7 padded to three digits gives P--007 in the preview; the second ticked
            // part takes the next number, P--008.
            Assert.Equal("P--007", Dialogs.Find<TextBox>(_form, "txtRegularExpresion").Text);
            Assert.Contains("2 parts renamed", Rename());
            Assert.Equal(new[] { "P--007.ipt", "P--008.ipt" }, Placed("Sub.iam"));
        }

        [Fact]
        public void RefusesAPart()
        {
            // Opening the part makes it the active document, so the command shows a single message
            // asking for an assembly.
            App.Documents.Open(Path.Combine(_folder, "Pin.ipt"));
            Assert.Contains("Open an assembly", Assert.Single(Dialogs.Answer(() => Main.oButton_OnExecute(App))));
        }
    }
}
