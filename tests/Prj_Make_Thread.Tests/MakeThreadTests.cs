/*
 * Tests Make Thread on a part written as JSON: a shaft face (radius 0.5 cm), an interior hole face
 * (radius 0.425 cm), a flat face, and one edge on each cylinder. `Run` selects a face and an edge,
 * runs the command and returns its form, or null with what it said. Tests check the diameter and
 * default choices shown, click OK, and read the saved coil's pitch, height, diameters and axis
 * direction. Others cover inch and metre parts, a taper table read through `Data`, and refused
 * selections.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Inventor;
using Newtonsoft.Json.Linq;
using Prj_Make_Thread.forms;
using TestSupport;
using Xunit;

namespace Prj_Make_Thread.Tests
{
    /// <summary>Make Thread on a part with a 10 mm shaft, an 8.5 mm hole and a flat end, against the shipped thread table.</summary>
    public class MakeThreadTests : IDisposable
    {
        private static readonly Inventor.Application App = new Inventor.Application();
        private readonly string _folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "thread-" + Guid.NewGuid().ToString("N"))).FullName;
        private string PartFile => Path.Combine(_folder, "Shaft.ipt");

        private PartDocument Open(string units = "kMillimeterLengthUnits")
        {
            // `System.IO.File` is spelled out because `using Inventor` also brings a `File` type
            // into scope.
            System.IO.File.WriteAllText(PartFile, @"{ ""LengthUnits"": """ + units + @""", ""Faces"": [
                { ""SurfaceType"": ""kCylinderSurface"", ""BasePoint"": [ 0, 0, 0 ], ""Axis"": [ 0, 0, 1 ], ""Radius"": 0.5, ""Length"": 3 },
                { ""SurfaceType"": ""kCylinderSurface"", ""BasePoint"": [ 3, 0, 0 ], ""Axis"": [ 0, 0, 1 ], ""Radius"": 0.425, ""Length"": 1, ""Interior"": true },
                { ""SurfaceType"": ""kPlaneSurface"" } ],
                ""Edges"": [ { ""Point"": [ 0.5, 0, 0 ] }, { ""Point"": [ 3.425, 0, 1 ] } ] }");
            return (PartDocument)App.Documents.Open(PartFile);
        }

        public void Dispose()
        {
            foreach (var form in System.Windows.Forms.Application.OpenForms.OfType<frmThread>().ToList()) form.Close();
            foreach (Inventor.Document document in App.Documents) document.Close(true);
            Directory.Delete(_folder, true);
        }

        // Selects faces and edges by position (from 1) and runs the tool; returns its window, or null with what it said.
        private (frmThread Form, List<string> Said) Run(PartDocument part, int? face, int? edge)
        {
            // Inventor collections count from 1, so this is the first body and the face and edge
            // indexes start at 1.
            var body = part.ComponentDefinition.SurfaceBodies[1];
            if (face != null) part.SelectSet.Select(body.Faces[face.Value]);
            if (edge != null) part.SelectSet.Select(body.Edges[edge.Value]);
            // `DoEvents` processes pending window messages before the form is looked up; any
            // message the command shows is captured in `said`.
            var said = Dialogs.Answer(() => { MakeThread.oButton_OnExecute(App); Dialogs.Pump(0, 1); System.Windows.Forms.Application.DoEvents(); });
            // `SingleOrDefault` gives null when the command refused and opened no form.
            return (System.Windows.Forms.Application.OpenForms.OfType<frmThread>().SingleOrDefault(), said);
        }

        private static string Shown(frmThread form, string name) => Dialogs.Find<Control>(form, name).Text;

        private JObject SavedCoil(PartDocument part)
        {
            part.Save();
            // Saving writes the new feature to the file, and `Single` expects it to be the only
            // one.
            return (JObject)JObject.Parse(System.IO.File.ReadAllText(PartFile))["Features"].Single();
        }

        [Fact]
        public void ThreadsTheShaftWithTheMatchingMetricSize()
        {
            var part = Open();
            var (form, said) = Run(part, 1, 1);
            Assert.Empty(said);
            Assert.Equal("10 mm", Shown(form, "txtDiameter"));
            Assert.Equal(new[] { "ISO Metric profile", "10", "M10x1.5", "6g" }, new[] { "cmbType", "cmbSize", "cmbDesignation", "cmbClass" }.Select(n => Shown(form, n)));
            Dialogs.Find<Button>(form, "btnOk").PerformClick();

            var coil = SavedCoil(part);
            Assert.Equal("kCoilFeatureObject", (string)coil["Type"]);
            // M10x1.5 has a 1.5 mm pitch, or 0.15 in the file's cm, and the height 3 matches the
            // shaft's length.
            Assert.Equal(0.15, (double)coil["Pitch"], 6);
            Assert.Equal(3, (double)coil["Height"], 6);
            Assert.Equal(0.9968, (double)coil["Diameters"][1], 6);
            Assert.Equal(new[] { 0.0, 0.15 }, coil["Along"].Select(v => (double)v));
            Assert.False((bool)coil["AxisDirectionReversed"]);
        }

        [Fact]
        public void ThreadsTheHoleInternallyFromItsTopEdge()
        {
            var part = Open();
            var (form, _) = Run(part, 2, 2);
            Assert.Equal("8.5 mm", Shown(form, "txtDiameter"));
            Assert.Equal(new[] { "M10x1.5", "6H" }, new[] { "cmbDesignation", "cmbClass" }.Select(n => Shown(form, n)));
            Dialogs.Find<Button>(form, "btnOk").PerformClick();

            var coil = SavedCoil(part);
            // The hole is threaded from its top edge at z 1 downward, so the coil runs from 0.85
            // (1 − 0.15) to 1.0 with the axis reversed.
            Assert.Equal(new[] { 0.8376, 1.0 }, coil["Diameters"].Select(v => Math.Round((double)v, 4)));
            Assert.Equal(new[] { 0.85, 1.0 }, coil["Along"].Select(v => Math.Round((double)v, 6)));
            Assert.True((bool)coil["AxisDirectionReversed"]);
        }

        [Fact]
        public void InAnInchPartOffersTheInchTableAndItsFittingSize()
        {
            var (form, _) = Run(Open("kInchLengthUnits"), 1, 1);
            // A 1 cm shaft is 0.3937 in, shown to three places as 0.394.
            Assert.Equal("0.394 in", Shown(form, "txtDiameter"));
            Assert.Equal(new[] { "ANSI Unified Screw Threads", "1/2", "2A" }, new[] { "cmbType", "cmbSize", "cmbClass" }.Select(n => Shown(form, n)));
        }

        [Fact]
        public void InAMetrePartShowsTheDiameterInMetres()
        {
            // In a metre part the same 1 cm diameter is shown as 0.01 m.
            var (form, _) = Run(Open("kMeterLengthUnits"), 1, 1);
            Assert.Equal("0.01 m", Shown(form, "txtDiameter"));
        }

        [Fact]
        public void ATaperTableTakesItsDesignationFromTheSecondColumnAndHasNoClasses()
        {
            // Builds a one-row sheet named NPT with its data on row 4, so `Data` is checked
            // directly without opening the form.
            var table = Path.Combine(_folder, "taper.xlsx");
            using (var workbook = new ClosedXML.Excel.XLWorkbook())
            {
                var sheet = workbook.AddWorksheet("NPT");
                sheet.Cell(1, 1).Value = "in T";
                foreach (var (column, value) in new[] { (1, "1/8"), (2, "1/8-27 NPT"), (3, "NPT 1/8"), (5, "0.037"), (6, "0.75"), (7, "0.405") })
                    sheet.Cell(4, column).Value = value;
                sheet.Cell(4, 20).Value = "";
                workbook.SaveAs(table);
            }
            var data = new Prj_Make_Thread.data.Data(new Prj_Make_Thread.helpers.Read_From_ExcelDataReader(table));
            data.getData_from_type("NPT");
            Assert.Equal(new[] { "1/8-27 NPT" }, data.getDesignations("1/8"));
            // A taper designation has no classes, so the list holds one empty entry.
            Assert.Equal(new[] { "" }, data.getClass("1/8-27 NPT", "1/8", false));
            // The table has only one row, so a 0.3 diameter matches it and returns its 0.405
            // value.
            Assert.Equal(0.405, data.record_Match_diameter(0.3).mayor_dia_ex_max);
        }

        [Fact]
        public void RefusesOneEntityOrAFlatFace()
        {
            var part = Open();
            // Two cases: the shaft face with no edge, and the flat face with an edge; the
            // selection is cleared before each.
            foreach (var (face, edge) in new (int?, int?)[] { (1, null), (3, 1) })
            {
                part.SelectSet.Clear();
                var (form, said) = Run(part, face, edge);
                Assert.Null(form);
                Assert.Contains("Select a cylindrical face", Assert.Single(said));
            }
            // Neither refusal adds a feature to the part.
            Assert.Equal(0, part.ComponentDefinition.Features.Count);
        }
    }
}
