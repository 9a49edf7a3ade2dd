/*
 * Builds a temporary folder with a plate, a pin and an assembly of them, written as JSON text, and
 * runs the batch drawing add-in through its window or through its two generator classes directly.
 * Each written drawing is reopened from disk to check its sheets, views, scales, parts list,
 * balloons and copied iProperties, and to confirm that every view stays inside the sheet border.
 * One test checks that a model that fails to open is reported in a log in the user's Documents
 * folder. Each test removes its own windows, documents and folder.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using Inventor;
using Newtonsoft.Json.Linq;
using Prj_Batch_Drawing_Generator.dtos;
using Prj_Batch_Drawing_Generator.Helpers;
using TestSupport;
using Xunit;

namespace Prj_Batch_Drawing_Generator.Tests
{
    /// <summary>Batch drawings of a folder holding a plate, a pin and an assembly of one plate and two pins.</summary>
    public class DrawingGeneratorTests : IDisposable
    {
        private static readonly Inventor.Application App = new Inventor.Application();
        private readonly string _root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "drawings-" + Guid.NewGuid().ToString("N"))).FullName;
        private string Models => Path.Combine(_root, "models");
        private string Output => Path.Combine(_root, "out");
        /// <summary>
        /// Lives outside the test folder, so it is not deleted between tests.
        /// </summary>
        private static string Log => Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "BatchDrawingGenerator.log");

        public DrawingGeneratorTests()
        {
            Directory.CreateDirectory(Models);
            // The plate is 20 × 10 × 4 and carries a part number, a description, a material and
            // one 4-deep extrusion; the pin is 2 × 2 × 8 and sets no iProperties.
            System.IO.File.WriteAllText(Path.Combine(Models, "Plate.ipt"), @"{ ""Material"": ""Steel"", ""RangeBox"": { ""MinPoint"": [ 0, 0, 0 ], ""MaxPoint"": [ 20, 10, 4 ] },
                ""PropertySets"": { ""Design Tracking Properties"": { ""Part Number"": ""PL-1"", ""Description"": ""Base plate"" } },
                ""Features"": [ { ""Name"": ""Extrusion1"", ""Type"": ""kExtrudeFeatureObject"", ""Distance"": 4 } ] }");
            System.IO.File.WriteAllText(Path.Combine(Models, "Pin.ipt"), @"{ ""RangeBox"": { ""MinPoint"": [ -1, -1, 0 ], ""MaxPoint"": [ 1, 1, 8 ] } }");
            // The last column of each 4 × 4 matrix is the translation, placing the pins at (4, 5,
            // 4) and (16, 5, 4) on the plate.
            System.IO.File.WriteAllText(Path.Combine(Models, "Top.iam"), @"{ ""References"": [ ""Plate.ipt"", ""Pin.ipt"" ], ""Occurrences"": [
                { ""Name"": ""Plate:1"", ""File"": ""Plate.ipt"" },
                { ""Name"": ""Pin:1"", ""File"": ""Pin.ipt"", ""Transformation"": [ [ 1, 0, 0, 4 ], [ 0, 1, 0, 5 ], [ 0, 0, 1, 4 ], [ 0, 0, 0, 1 ] ] },
                { ""Name"": ""Pin:2"", ""File"": ""Pin.ipt"", ""Transformation"": [ [ 1, 0, 0, 16 ], [ 0, 1, 0, 5 ], [ 0, 0, 1, 4 ], [ 0, 0, 0, 1 ] ] } ] }");
        }

        public void Dispose()
        {
            // ToList takes a copy first, because closing a form changes OpenForms while it is
            // being walked.
            foreach (var form in System.Windows.Forms.Application.OpenForms.OfType<Frm_batch_drawing_generator>().ToList()) form.Close();
            foreach (Document document in App.Documents) document.Close(true);
            Directory.Delete(_root, true);
        }

        // Fills the window as a user would, with Top and Right projections, and generates; returns what it said.
        private string Generate(Action<Frm_batch_drawing_generator> options = null)
        {
            BatchDrawingGenerator.oButton_OnExecute(App);
            var form = System.Windows.Forms.Application.OpenForms.OfType<Frm_batch_drawing_generator>().Single();
            Dialogs.Find<ListBox>(form, "lstSources").Items.Add(Models);
            Dialogs.Find<TextBox>(form, "txtOutput").Text = Output;
            Dialogs.Find<ComboBox>(form, "cmbSheetSize").SelectedItem = DrawingSheetSizeEnum.kA3DrawingSheetSize;
            Dialogs.Find<CheckBox>(form, "chkIncludeParts").Checked = true;
            Dialogs.Find<CheckBox>(form, "chkBalloons").Checked = true;
            // Each pressed button adds one projected view, in the order the buttons are pressed.
            Dialogs.Press(form, "Top");
            Dialogs.Press(form, "Right");
            options?.Invoke(form);
            // Generating must show exactly one message, and Single returns that text.
            return Assert.Single(Dialogs.Answer(() => Dialogs.Press(form, "Generate")));
        }

        // The sheets of a written drawing, read afresh.
        private static Sheet[] Sheets(string drawing)
        {
            // An open copy is closed first, so the sheets come from the file just written and not
            // from a document still in memory.
            foreach (Document open in App.Documents) if (open.FullFileName == drawing) open.Close(true);
            return ((DrawingDocument)App.Documents.Open(drawing, false)).Sheets.Cast<Sheet>().ToArray();
        }

        private static void AssertInsideTheBorder(Sheet sheet)
        {
            var border = sheet.Border.RangeBox;
            foreach (DrawingView view in sheet.DrawingViews)
            {
                // Position is the view's centre, so each edge lies half the width or height from
                // it, and all four edges must fall within the border's box.
                Assert.InRange(view.Position.X - view.Width / 2, border.MinPoint.X, border.MaxPoint.X);
                Assert.InRange(view.Position.X + view.Width / 2, border.MinPoint.X, border.MaxPoint.X);
                Assert.InRange(view.Position.Y - view.Height / 2, border.MinPoint.Y, border.MaxPoint.Y);
                Assert.InRange(view.Position.Y + view.Height / 2, border.MinPoint.Y, border.MaxPoint.Y);
            }
        }

        [Fact]
        public void OneDrawingPerModelWithBaseAndProjectedViewsAPartsListAndBalloons()
        {
            Assert.Contains("3 drawings written", Generate());
            // One drawing per model, named after the model with the extension .idw.
            Assert.Equal(new[] { "Pin.idw", "Plate.idw", "Top.idw" }, Directory.GetFiles(Output).Select(Path.GetFileName).OrderBy(f => f));

            var sheet = Assert.Single(Sheets(Path.Combine(Output, "Top.idw")));
            var views = sheet.DrawingViews.Cast<DrawingView>().ToList();
            // The front view is the base view; the top and right views follow in the order their
            // buttons were pressed.
            Assert.Equal(new[] { "kFrontViewOrientation", "kTopViewOrientation", "kRightViewOrientation" }, views.Select(v => v.Camera.ViewOrientationType.ToString()));
            Assert.All(views, v => Assert.Equal(Path.Combine(Models, "Top.iam"), v.ReferencedDocumentDescriptor.FullDocumentName));
            // Views 32 x 22 cm at full size beside a 12 cm parts list fit at 0.78: the standard scale below it is 1/2.
            Assert.Equal("1:2", views[0].ScaleString);
            AssertInsideTheBorder(sheet);

            var saved = (JObject)JObject.Parse(System.IO.File.ReadAllText(Path.Combine(Output, "Top.idw")))["Sheets"][0];
            var partsList = (JObject)Assert.Single(saved["PartsLists"]);
            // The plate's row shows its Part Number PL-1; the pin file sets none, yet its row
            // reads Pin, and it counts both pins.
            Assert.Equal(new[] { "PL-1 x1", "Pin x2" }, partsList["Rows"].Select(r => $"{r["Part Number"]} x{r["Quantity"]}"));
            // One balloon per occurrence, in the assembly's occurrence order.
            Assert.Equal(new[] { "Plate:1", "Pin:1", "Pin:2" }, saved["Balloons"].Select(b => (string)b["Occurrence"]));
            AssertInsideTheBorder(Assert.Single(Sheets(Path.Combine(Output, "Plate.idw"))));
        }

        [Fact]
        public void OneDrawingHoldsASheetPerModel()
        {
            Assert.Contains("1 drawings written", Generate(form => Dialogs.Find<CheckBox>(form, "chkOneDrawing").Checked = true));
            var drawing = Assert.Single(Directory.GetFiles(Output));
            // With one drawing, each model gets a sheet named Sheet_ followed by its file name,
            // extension included.
            Assert.Equal(new[] { "Sheet_Pin.ipt", "Sheet_Plate.ipt", "Sheet_Top.iam" }, Sheets(drawing).Select(s => s.Name).OrderBy(n => n));
            // Every sheet holds the base view plus the two projections.
            Assert.All(Sheets(drawing), s => Assert.Equal(3, s.DrawingViews.Count));
        }

        [Fact]
        public void AModelThatCannotOpenIsLoggedAndTheOthersStillComeOut()
        {
            // The broken file is not valid JSON, so it cannot open; the count stays at the three
            // good models.
            System.IO.File.WriteAllText(Path.Combine(Models, "Broken.ipt"), "{ not a part");
            Assert.Contains("3 drawings written", Generate());
            // The failure takes up one log line marked [ERROR].
            Assert.Contains("[ERROR]", System.IO.File.ReadAllLines(Log).Single(l => l.Contains("Broken.ipt")));
        }

        [Fact]
        public void FittingPicksTheLargestStandardScaleThatFitsAndAChosenScaleIsKept()
        {
            System.IO.File.WriteAllText(Path.Combine(Models, "Plate.ipt"), @"{ ""RangeBox"": { ""MinPoint"": [ 0, 0, 0 ], ""MaxPoint"": [ 200, 60, 150 ] } }");
            // The generator is called directly, with buttons whose names pick the top and right
            // projections, and with no parts list beside the views.
            var config = new DrawingConfiguration { sheetSize = DrawingSheetSizeEnum.kA3DrawingSheetSize, includeParts = true, CreateBOM = false,
                ViewPositionButtons = new List<Button> { new Button { Name = "TopButton" }, new Button { Name = "RightButton" } } };
            var template = App.FileManager.GetTemplateFile(DocumentTypeEnum.kDrawingDocumentObject);
            new DrawingGeneratorV2(App).GenerateDrawingsBatch(new[] { Path.Combine(Models, "Plate.ipt") }, template, Output, config);
            var fitted = Assert.Single(Sheets(Path.Combine(Output, "Plate.idw")));
            // Views 350 cm wide and 210 cm high in a 38 x 25.7 cm area fit at 0.109: the standard scale below it is 1/10.
            Assert.Equal("1:10", fitted.DrawingViews[1].ScaleString);
            AssertInsideTheBorder(fitted);

            config.AutoFitScale = false;
            // With fitting off, the chosen 0.05 is used as given, and 1 / 0.05 shows as 1:20.
            config.ViewScale = 0.05;
            new DrawingGeneratorV2(App).GenerateDrawingsBatch(new[] { Path.Combine(Models, "Plate.ipt") }, template, Output, config);
            Assert.Equal("1:20", Sheets(Path.Combine(Output, "Plate.idw")).Single().DrawingViews[1].ScaleString);
        }

        [Fact]
        public void OneDrawingWithNoModelToDrawWritesNothing()
        {
            Assert.Contains("0 drawings written", Generate(form =>
            {
                Dialogs.Find<CheckBox>(form, "chkOneDrawing").Checked = true;
                Dialogs.Find<CheckBox>(form, "chkIncludeParts").Checked = false;
                // The only source is the plate file and parts are excluded, so there is nothing to
                // draw.
                Dialogs.Find<ListBox>(form, "lstSources").Items[0] = Path.Combine(Models, "Plate.ipt");
            }));
            // Either no output folder was made or it holds no file.
            Assert.False(Directory.Exists(Output) && Directory.GetFiles(Output).Any());
        }

        [Fact]
        public void FirstVersionFitsBothViewsToTheSheetsWidthAndHeightInInches()
        {
            // 40 x 6 x 40 cm: the front view fits the A3 sheet's 14.5 in width at 0.75 (its height would allow 3),
            // the top view is 40 cm high and fits its 9.7 in height at 0.5.
            System.IO.File.WriteAllText(Path.Combine(Models, "Wide.ipt"), @"{ ""RangeBox"": { ""MinPoint"": [ 0, 0, 0 ], ""MaxPoint"": [ 40, 6, 40 ] } }");
            var template = App.FileManager.GetTemplateFile(DocumentTypeEnum.kDrawingDocumentObject);
            // The first generator is asynchronous; it runs on a pool thread, and the test blocks
            // until it ends.
            Task.Run(() => new DrawingGenerator(App).GenerateDrawingsBatchAsync(new[] { Path.Combine(Models, "Wide.ipt") }, template, Output, new DrawingConfiguration()))
                .GetAwaiter().GetResult();
            var views = Assert.Single(Sheets(Path.Combine(Output, "Wide.idw"))).DrawingViews.Cast<DrawingView>().ToList();
            // The default configuration gives the first generator only two views, front and top,
            // each with its own scale.
            Assert.Equal(new[] { 0.75, 0.5 }, views.Select(v => v.Scale));
        }

        [Fact]
        public void FirstVersionCopiesTheModelsIPropertiesIntoItsDrawings()
        {
            var template = App.FileManager.GetTemplateFile(DocumentTypeEnum.kDrawingDocumentObject);
            // Given the folder as its source, the first generator returns one entry per drawing it
            // wrote.
            var written = Task.Run(() => new DrawingGenerator(App).GenerateDrawingsBatchAsync(new[] { Models }, template, Output, new DrawingConfiguration()))
                .GetAwaiter().GetResult();
            Assert.Equal(3, written.Count);
            var properties = JObject.Parse(System.IO.File.ReadAllText(Path.Combine(Output, "Plate.idw")))["PropertySets"]["Design Tracking Properties"];
            // Material comes from the part's material, next to the two copied Design Tracking
            // values.
            Assert.Equal(new[] { "PL-1", "Base plate", "Steel" }, new[] { "Part Number", "Description", "Material" }.Select(p => (string)properties[p]));
            var sheet = Assert.Single(Sheets(Path.Combine(Output, "Top.idw")));
            // The first generator with default settings gives the assembly two views and one parts
            // list.
            Assert.Equal(2, sheet.DrawingViews.Count);
            Assert.Equal(1, sheet.PartsLists.Count);
        }
    }
}
