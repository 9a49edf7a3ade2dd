/*
 * Tests Copy Elements on an assembly tree whose three parts each carry a Part Number property, all
 * in one temp folder. Tests tick rows and type new names in the parts grid, then click
 * `Btn_rename`. They check the files written beside the originals, the occurrences added to
 * Top.iam and the messages shown. Another test drives the assemblies grid and the two filter
 * boxes.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using TestSupport;
using Xunit;

namespace Prj_Copy_Part.Tests
{
    /// <summary>Copy Elements on an assembly with a sub-assembly and three parts.</summary>
    public class CopyPartTests : IDisposable
    {
        private static readonly Inventor.Application App = new Inventor.Application();
        // The folder's name holds a part's name: a copy changes only the file's name.
        private readonly string _folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "Plate-" + Guid.NewGuid().ToString("N"))).FullName;
        private readonly frmCopy _form;

        public CopyPartTests()
        {
            File.WriteAllText(Path.Combine(_folder, "Top.iam"), "{ \"References\": [ \"Sub.iam\", \"Plate.ipt\" ] }");
            File.WriteAllText(Path.Combine(_folder, "Sub.iam"), "{ \"References\": [ \"Pin.ipt\", \"Bush.ipt\" ] }");
            foreach (var part in new[] { "Plate", "Pin", "Bush" })
                File.WriteAllText(Path.Combine(_folder, part + ".ipt"), $"{{ \"PropertySets\": {{ \"Design Tracking Properties\": {{ \"Part Number\": \"PN-{part}\" }} }} }}");
            App.Documents.Open(Path.Combine(_folder, "Top.iam"));
            Main.oButton_OnExecute(App);
            _form = Application.OpenForms.OfType<frmCopy>().Single();
        }

        public void Dispose()
        {
            _form.Close();
            foreach (Inventor.Document document in App.Documents) document.Close(true);
            Directory.Delete(_folder, true);
        }

        private DataGridView Grid(string name) => Dialogs.Find<DataGridView>(_form, name);

        /// <summary>
        /// Throws unless exactly one row has that name; callers fetch the row again after a click
        /// because the grids are reloaded.
        /// </summary>
        private DataGridViewRow Part(string name) => Grid("DGV_Parts").Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["PartName"].Value == name);

        /// <summary>Clicks a cell with the mouse, as the user does.</summary>
        private static void Click(DataGridViewCell cell)
        {
            var grid = cell.DataGridView;
            var box = grid.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, false);
            // Aims at the centre of the cell's displayed rectangle, so the grid hit-tests the
            // intended cell.
            var at = new MouseEventArgs(MouseButtons.Left, 1, box.X + box.Width / 2, box.Y + box.Height / 2, 0);
            // Down, click and up are the protected handlers a real click would run, called by
            // reflection so the grid raises its events and the form's handlers react.
            foreach (var handler in new[] { "OnMouseDown", "OnMouseClick", "OnMouseUp" })
                typeof(DataGridView).GetMethod(handler, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(grid, new object[] { at });
        }

        private static string[] Occurrences(string assembly) =>
            JObject.Parse(File.ReadAllText(assembly))["Occurrences"]?.Select(o => (string)o["File"]).ToArray() ?? new string[0];

        [Fact]
        public void CopiesTickedPartsBesideTheOriginalAndPlacesThemInTheAssembly()
        {
            Assert.Equal(new[] { "Top.iam", "Sub.iam" }, Grid("DGV_Assemblies").Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["AssemblyName"].Value));
            var plate = Part("Plate.ipt");
            Assert.Equal("PN-Plate", plate.Cells["ComponentNumber"].Value);
            Click(plate.Cells[0]);
            // Clicking a second cell moves the current cell off the checkbox, so its ticked value
            // is read back as true.
            Click(plate.Cells["NewName"]);
            Assert.Equal(true, plate.Cells[0].Value);
            plate.Cells["NewName"].Value = "Plate";
            // Two copies named Plate are expected as Plate-0 and Plate-1, with the suffix counting
            // from 0.
            plate.Cells["NumberCopy"].Value = "2";

            var texts = Dialogs.Answer(Dialogs.Find<Button>(_form, "Btn_rename").PerformClick);
            Assert.Contains("Operation of copy was successful", Assert.Single(texts));
            Assert.True(File.Exists(Path.Combine(_folder, "Plate-0.ipt")));
            Assert.True(File.Exists(Path.Combine(_folder, "Plate-1.ipt")));
            // The copies are appended after Top.iam's original occurrences, in the order they were
            // made.
            Assert.Equal(new[] { "Sub.iam", "Plate.ipt", "Plate-0.ipt", "Plate-1.ipt" }, Occurrences(Path.Combine(_folder, "Top.iam")));
            // The grids are loaded again with the copies.
            Assert.Equal(3, Grid("DGV_Parts").Rows.Count);
        }

        [Fact]
        public void SkipsUntickedRowsRowsWithoutNameAndExistingTargets()
        {
            var plate = Part("Plate.ipt");
            // A new name on an unticked row must copy nothing.
            plate.Cells["NewName"].Value = "Unticked";
            Dialogs.Answer(Dialogs.Find<Button>(_form, "Btn_rename").PerformClick);
            plate = Part("Plate.ipt");
            plate.Cells[0].Value = true;
            // A ticked row with no name must also copy nothing, so only the five original files
            // remain.
            plate.Cells["NewName"].Value = null;
            Dialogs.Answer(Dialogs.Find<Button>(_form, "Btn_rename").PerformClick);
            Assert.Equal(new[] { "Bush.ipt", "Pin.ipt", "Plate.ipt", "Sub.iam", "Top.iam" }, Directory.GetFiles(_folder).Select(Path.GetFileName).OrderBy(n => n));

            // Making Taken-0.ipt first means the first target name already exists.
            File.WriteAllText(Path.Combine(_folder, "Taken-0.ipt"), "{}");
            plate = Part("Plate.ipt");
            plate.Cells[0].Value = true;
            plate.Cells["NewName"].Value = "Taken";
            var texts = Dialogs.Answer(Dialogs.Find<Button>(_form, "Btn_rename").PerformClick);
            // Only the first message is checked; more may follow it.
            Assert.Contains("already existed", texts[0]);
            // The file that already existed is not placed in the assembly.
            Assert.DoesNotContain("Taken-0.ipt", Occurrences(Path.Combine(_folder, "Top.iam")));
        }

        [Fact]
        public void FiltersNarrowThePartsBySubAssemblyNameAndNumber()
        {
            var assemblies = Grid("DGV_Assemblies");
            // Calls the protected `OnCellClick` for column 0, row 1 (Sub.iam), which narrows the
            // parts grid to that sub-assembly's two parts.
            Dialogs.Answer(() => assemblies.GetType().GetMethod("OnCellClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(assemblies, new object[] { new DataGridViewCellEventArgs(0, 1) }));
            Assert.Equal(2, Grid("DGV_Parts").Rows.Count);
            // "in" is a substring of Pin.ipt but not of Bush.ipt.
            Dialogs.Find<TextBox>(_form, "txtfilter_by_partName").Text = "in";
            Assert.Equal("Pin.ipt", Assert.Single(Grid("DGV_Parts").Rows.Cast<DataGridViewRow>()).Cells["PartName"].Value);
            // The name filter is cleared first so that only the part-number filter applies; "Bush"
            // matches PN-Bush.
            Dialogs.Find<TextBox>(_form, "txtfilter_by_partName").Text = "";
            Dialogs.Find<TextBox>(_form, "txtfilter_by_partnumber").Text = "Bush";
            Assert.Equal("Bush.ipt", Assert.Single(Grid("DGV_Parts").Rows.Cast<DataGridViewRow>()).Cells["PartName"].Value);
        }
    }
}
