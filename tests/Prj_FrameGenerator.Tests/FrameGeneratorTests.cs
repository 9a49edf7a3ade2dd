/*
 * Tests the Frame Generator. The same member lines are written as an .xlsx sheet or a JSON array;
 * the list's path is typed into the form, then Load and Generate are clicked. The saved Frame.iam
 * is then read to check each occurrence's position and axis and the single trim group. `Generate`
 * opens the empty assembly before running the command; a part is refused with no form shown.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ClosedXML.Excel;
using Newtonsoft.Json.Linq;
using Prj_FrameGenerator.forms;
using TestSupport;
using Xunit;

namespace Prj_FrameGenerator.Tests
{
    /// <summary>Frame Generator in an empty assembly, from an .xlsx list and a .json list.</summary>
    public class FrameGeneratorTests : IDisposable
    {
        private static readonly Inventor.Application App = new Inventor.Application();
        private readonly string _folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "frame-" + Guid.NewGuid().ToString("N"))).FullName;

        /// <summary>
        /// Each line holds start X, Y, Z, end X, Y, Z, then standard, category and family; the
        /// first runs 100 along X, the third runs from (0,0,10) to (0,50,10) along Y.
        /// </summary>
        private static readonly object[][] Lines =
        {
            new object[] { 0, 0, 0, 100, 0, 0, "EN", "Angle Sections", "L50x50x5" },
            new object[] { 0, 50, 0, 100, 50, 0, "EN", "Angle Sections", "L40x40x4" },
            new object[] { 0, 0, 10, 0, 50, 10, "EN", "Square Tubes", "SHS40x40x3" }
        };

        public FrameGeneratorTests()
        {
            File.WriteAllText(Path.Combine(_folder, "Frame.iam"), "{}");
            File.WriteAllText(Path.Combine(_folder, "Plate.ipt"), "{}");
        }

        public void Dispose()
        {
            foreach (var form in Application.OpenForms.OfType<frmFrameGenerator>().ToList()) form.Close();
            foreach (Inventor.Document document in App.Documents) document.Close(true);
            Directory.Delete(_folder, true);
        }

        private string Excel(IEnumerable<object[]> lines)
        {
            var path = Path.Combine(_folder, "members.xlsx");
            using (var workbook = new XLWorkbook())
            {
                var sheet = workbook.AddWorksheet("Members");
                // Row 1 holds a header, so data starts at row 2 and a fourth line lands on row 5.
                sheet.Cell(1, 1).Value = "Start X";
                var row = 2;
                foreach (var line in lines)
                {
                    // `FromObject` keeps numbers numeric and strings as text, so an "x" in a
                    // coordinate column is stored as text.
                    for (var column = 0; column < line.Length; column++) sheet.Cell(row, column + 1).Value = XLCellValue.FromObject(line[column]);
                    row++;
                }
                workbook.SaveAs(path);
            }
            return path;
        }

        private string Json(IEnumerable<object[]> lines)
        {
            var path = Path.Combine(_folder, "members.json");
            // JSON members nest start and end points as X/Y/Z objects; columns 6 to 8 become the
            // three name fields.
            File.WriteAllText(path, new JArray(lines.Select(l => new JObject
            {
                ["StartPoint"] = new JObject { ["X"] = JToken.FromObject(l[0]), ["Y"] = JToken.FromObject(l[1]), ["Z"] = JToken.FromObject(l[2]) },
                ["EndPoint"] = new JObject { ["X"] = JToken.FromObject(l[3]), ["Y"] = JToken.FromObject(l[4]), ["Z"] = JToken.FromObject(l[5]) },
                ["StandardName"] = (string)l[6], ["CategoryName"] = (string)l[7], ["FamilyName"] = (string)l[8]
            })).ToString());
            return path;
        }

        // Loads the list in the window and generates; returns what the window said on loading and on generating.
        private (List<string> Loaded, List<string> Generated) Generate(string list)
        {
            App.Documents.Open(Path.Combine(_folder, "Frame.iam"));
            FrameGenerator.oButton_OnExecute(App);
            var form = Application.OpenForms.OfType<frmFrameGenerator>().Single();
            Dialogs.Find<TextBox>(form, "txtPath").Text = list;
            // Messages from loading and from generating are captured apart, so each test can check
            // both.
            var loaded = Dialogs.Answer(Dialogs.Find<Button>(form, "btnLoad").PerformClick);
            var generated = Dialogs.Answer(Dialogs.Find<Button>(form, "btnGenerate").PerformClick);
            // Saving writes the assembly to disk, which `Placed` and `Trimmed` read.
            App.ActiveDocument.Save();
            return (loaded, generated);
        }

        // Each placed occurrence: its file's name, where it stands and where its profile's length axis (Z) points.
        private string[] Placed() =>
            JObject.Parse(File.ReadAllText(Path.Combine(_folder, "Frame.iam")))["Occurrences"]
                .Select(o => $"{Path.GetFileName((string)o["File"])} at {o["Transformation"][0][3]},{o["Transformation"][1][3]},{o["Transformation"][2][3]}"
                             + $" along {string.Join(",", Enumerable.Range(0, 3).Select(r => Math.Round((double)o["Transformation"][r][2], 6)))}").ToArray();

        private string[] Trimmed() =>
            JObject.Parse(File.ReadAllText(Path.Combine(_folder, "Frame.iam")))["FrameTrims"].Single()["Members"].Select(m => (string)m).ToArray();

        [Fact]
        public void ExcelListPlacesEachMemberAtItsStartAndTrimsThem()
        {
            // The extra line has "x" as its start X, so it cannot be read and is reported as row
            // 5.
            var (loaded, generated) = Generate(Excel(Lines.Concat(new[] { new object[] { "x", 0, 0, 1, 1, 1, "EN", "Angle Sections", "L50x50x5" } })));
            Assert.Contains("Error reading row 5", Assert.Single(loaded));
            // The unreadable row is not counted, so all three remaining members are placed.
            Assert.Contains("3 of 3 members placed", Assert.Single(generated));
            Assert.Equal(new[] { "L50x50x5.ipt at 0,0,0 along 1,0,0", "L40x40x4.ipt at 0,50,0 along 1,0,0", "SHS40x40x3.ipt at 0,0,10 along 0,1,0" }, Placed());
            Assert.Equal(new[] { "L50x50x5:1", "L40x40x4:1", "SHS40x40x3:1" }, Trimmed());
        }

        [Fact]
        public void JsonListPlacesTheSameMembers()
        {
            var (loaded, generated) = Generate(Json(Lines));
            Assert.Empty(loaded);
            Assert.Contains("3 of 3 members placed", Assert.Single(generated));
            Assert.Equal(new[] { "L50x50x5.ipt at 0,0,0 along 1,0,0", "L40x40x4.ipt at 0,50,0 along 1,0,0", "SHS40x40x3.ipt at 0,0,10 along 0,1,0" }, Placed());
        }

        [Fact]
        public void AMissingFamilyIsReportedAndTheOtherLinesStillComeOut()
        {
            var lines = Lines.ToArray();
            lines[1] = new object[] { 0, 50, 0, 100, 50, 0, "EN", "Angle Sections", "L90x90x9" };
            var (_, generated) = Generate(Json(lines));
            Assert.Equal(2, generated.Count);
            // The missing-family message comes first and the summary second, with only two members
            // placed.
            Assert.Contains("family not found: EN/Angle Sections/L90x90x9", generated[0]);
            Assert.Contains("2 of 3 members placed", generated[1]);
            Assert.Equal(2, Placed().Length);
        }

        [Fact]
        public void RefusesAPart()
        {
            App.Documents.Open(Path.Combine(_folder, "Plate.ipt"));
            Assert.Contains("not an assembly", Assert.Single(Dialogs.Answer(() => FrameGenerator.oButton_OnExecute(App))));
            Assert.Empty(Application.OpenForms.OfType<frmFrameGenerator>());
        }
    }
}
