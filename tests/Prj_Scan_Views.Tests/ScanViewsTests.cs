/*
 * These tests run the Scan DWG Views command on a two-sheet drawing and on a part, with every file
 * written as JSON into a fresh temp folder. Each run opens the file as the active document and
 * expects exactly one dialog, whose text is the report. The expected sizes are the model's range
 * box, measured along the view's direction and multiplied by the view scale.
 */
using System;
using System.IO;
using TestSupport;
using Xunit;

namespace Prj_Scan_Views.Tests
{
    /// <summary>Scan DWG Views on a drawing of two sheets, and on a part it refuses.</summary>
    public class ScanViewsTests : IDisposable
    {
        private static readonly Inventor.Application App = new Inventor.Application();
        private readonly string _folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "views-" + Guid.NewGuid().ToString("N"))).FullName;

        public ScanViewsTests()
        {
            // Plate's range box is 20 x 10 x 4 and Pin's is 2 x 2 x 6; the expected view sizes
            // below come from these.
            File.WriteAllText(Path.Combine(_folder, "Plate.ipt"), @"{ ""RangeBox"": { ""MinPoint"": [ 0, 0, 0 ], ""MaxPoint"": [ 20, 10, 4 ] } }");
            File.WriteAllText(Path.Combine(_folder, "Pin.ipt"), @"{ ""RangeBox"": { ""MinPoint"": [ -1, -1, 0 ], ""MaxPoint"": [ 1, 1, 6 ] } }");
            // VIEW2 has no Model or Scale of its own, so the report has to take them from its
            // parent VIEW1.
            File.WriteAllText(Path.Combine(_folder, "Plate.idw"), @"{ ""References"": [ ""Plate.ipt"", ""Pin.ipt"" ], ""Sheets"": [
                { ""Name"": ""Sheet:1"", ""Views"": [
                    { ""Name"": ""VIEW1"", ""Model"": ""Plate.ipt"", ""Scale"": 0.5, ""Orientation"": ""kFrontViewOrientation"", ""X"": 12, ""Y"": 10 },
                    { ""Name"": ""VIEW2"", ""Parent"": ""VIEW1"", ""Orientation"": ""kTopViewOrientation"", ""X"": 12, ""Y"": 20 } ] },
                { ""Name"": ""Sheet:2"", ""Views"": [
                    { ""Name"": ""VIEW3"", ""Model"": ""Pin.ipt"", ""Scale"": 2, ""Orientation"": ""kRightViewOrientation"", ""X"": 8, ""Y"": 6 } ] } ] }");
        }

        public void Dispose()
        {
            foreach (Inventor.Document document in App.Documents) document.Close(true);
            Directory.Delete(_folder, true);
        }

        private string Scan(string file)
        {
            App.Documents.Open(Path.Combine(_folder, file));
            return Assert.Single(Dialogs.Answer(ScanDrawingViews.oButtonDefScanDrawingViews_OnExecute));
        }

        [Fact]
        public void ListsEveryViewOfEverySheetWithItsModelScaleAndPlace()
        {
            var report = Scan("Plate.idw");
            Assert.Contains("Sheet:1: 2 views", report);
            // Front view of Plate at 0.5 is reported as 1:2, with 20 x 10 giving 10 x 5.
            Assert.Contains("VIEW1: Plate.ipt, scale 1:2, kFrontViewOrientation, at (12, 10), 10 x 5", report);
            // Top view projected from VIEW1 inherits Plate.ipt and 1:2; width 20 and depth 4 at
            // 0.5 give 10 x 2.
            Assert.Contains("VIEW2: Plate.ipt, scale 1:2, projected from VIEW1, at (12, 20), 10 x 2", report);
            Assert.Contains("Sheet:2: 1 views", report);
            // Right view of Pin at scale 2 is reported as 2:1; depth 6 and height 2 give 12 x 4.
            Assert.Contains("VIEW3: Pin.ipt, scale 2:1, kRightViewOrientation, at (8, 6), 12 x 4", report);
        }

        [Fact]
        public void RefusesAPart()
        {
            // A part is refused with a single message that asks for a drawing.
            Assert.Contains("Open a drawing", Scan("Plate.ipt"));
        }
    }
}
