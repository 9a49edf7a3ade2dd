/*
 * Tests Feature Statistics. Two parts list their features, an assembly places Plate once and Pin
 * twice, and a drawing references Plate. `Report` opens one file and returns the single message
 * from `ListFeatureNameNumInfo`. The tests check per-type counts with feature names, one entry per
 * distinct part in an assembly, and the refusal of a drawing.
 */
using System;
using System.IO;
using TestSupport;
using Xunit;

namespace Prj_Feature_Statiscs.Tests
{
    /// <summary>Feature Statistics on a part, on an assembly, and on a drawing it refuses.</summary>
    public class FeatureStatisticsTests : IDisposable
    {
        private static readonly Inventor.Application App = new Inventor.Application();
        private readonly string _folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "features-" + Guid.NewGuid().ToString("N"))).FullName;

        public FeatureStatisticsTests()
        {
            File.WriteAllText(Path.Combine(_folder, "Plate.ipt"), @"{ ""Features"": [
                { ""Name"": ""Extrusion1"", ""Type"": ""kExtrudeFeatureObject"" }, { ""Name"": ""Hole1"", ""Type"": ""kHoleFeatureObject"" },
                { ""Name"": ""Extrusion2"", ""Type"": ""kExtrudeFeatureObject"" }, { ""Name"": ""Fillet1"", ""Type"": ""kFilletFeatureObject"" } ] }");
            File.WriteAllText(Path.Combine(_folder, "Pin.ipt"), @"{ ""Features"": [ { ""Name"": ""Revolution1"", ""Type"": ""kRevolveFeatureObject"" } ] }");
            File.WriteAllText(Path.Combine(_folder, "Top.iam"), @"{ ""Occurrences"": [ { ""Name"": ""Plate:1"", ""File"": ""Plate.ipt"" },
                { ""Name"": ""Pin:1"", ""File"": ""Pin.ipt"" }, { ""Name"": ""Pin:2"", ""File"": ""Pin.ipt"" } ], ""References"": [ ""Plate.ipt"", ""Pin.ipt"" ] }");
            File.WriteAllText(Path.Combine(_folder, "Plate.idw"), @"{ ""References"": [ ""Plate.ipt"" ] }");
        }

        public void Dispose()
        {
            foreach (Inventor.Document document in App.Documents) document.Close(true);
            Directory.Delete(_folder, true);
        }

        private string Report(string file)
        {
            // Opening the file makes it the active document, which the report call then reads.
            App.Documents.Open(Path.Combine(_folder, file));
            // `Assert.Single` fails unless the call shows exactly one message.
            return Assert.Single(Dialogs.Answer(() => GetFeaturesInfo.ListFeatureNameNumInfo(App)));
        }

        [Fact]
        public void CountsAPartsFeaturesByTypeWithTheirNames()
        {
            var report = Report("Plate.ipt");
            Assert.Contains("Plate.ipt: 4 features", report);
            // The type kExtrudeFeatureObject is shown as Extrude, counted 2, with its names in
            // file order.
            Assert.Contains("Extrude: 2 (Extrusion1, Extrusion2)", report);
            Assert.Contains("Hole: 1 (Hole1)", report);
            Assert.Contains("Fillet: 1 (Fillet1)", report);
        }

        [Fact]
        public void ReportsEachDistinctPartOfAnAssemblyOnce()
        {
            var report = Report("Top.iam");
            Assert.Contains("Plate.ipt: 4 features", report);
            // Pin.ipt is placed twice (Pin:1 and Pin:2) yet must head exactly one line, with its
            // one feature counted once.
            Assert.Single(report.Split('\n'), line => line.StartsWith("Pin.ipt: 1 features"));
            Assert.Contains("Revolve: 1 (Revolution1)", report);
        }

        [Fact]
        public void RefusesADrawing()
        {
            Assert.Contains("Open a part or an assembly", Report("Plate.idw"));
        }
    }
}
