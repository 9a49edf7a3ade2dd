/*
 * Opens the Create Bolt window before each test, enters a diameter and a length, clicks Create and
 * checks either the bolt part it makes or the refusal it shows.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Inventor;
using Prj_Bolt_Maker.forms;
using TestSupport;
using Xunit;

namespace Prj_Bolt_Maker.Tests
{
    /// <summary>Create Bolt through its window: a bolt part, and the sizes it refuses.</summary>
    public class BoltMakerTests : IDisposable
    {
        private static readonly Inventor.Application App = new Inventor.Application();
        private readonly frmBolt _form;

        public BoltMakerTests()
        {
            BoltMaker.oButton_OnExecute(App);
            _form = System.Windows.Forms.Application.OpenForms.OfType<frmBolt>().Single();
        }

        public void Dispose()
        {
            _form.Close();
            foreach (Document document in App.Documents) document.Close(true);
        }

        /// <summary>
        /// Returns the texts of the message boxes the click shows, so an empty list means the bolt
        /// was made silently.
        /// </summary>
        private System.Collections.Generic.List<string> Create(string diameter, string length)
        {
            Dialogs.Find<TextBox>(_form, "txtDiameter").Text = diameter;
            Dialogs.Find<TextBox>(_form, "txtLength").Text = length;
            return Dialogs.Answer(Dialogs.Find<Button>(_form, "btnCreate").PerformClick);
        }

        [Fact]
        public void MakesAPartWithAHexagonHeadAndAShankOfTheGivenSize()
        {
            Assert.Empty(Create("10", "40"));
            var bolt = Assert.IsType<PartDocument>(App.ActiveDocument);
            var features = bolt.ComponentDefinition.Features.Cast<PartFeature>().ToList();
            Assert.Equal(new[] { "Extrusion1", "Extrusion2" }, features.Select(f => f.Name));
            var shank = features[1].RangeBox;
            // Inventor lengths are in centimetres, so the 10 mm diameter reads 1.0 and the 40 mm
            // length 4.0.
            Assert.Equal(1.0, shank.MaxPoint.X - shank.MinPoint.X, 6);
            Assert.Equal(4.0, shank.MaxPoint.Z - shank.MinPoint.Z, 6);
            var head = features[0].RangeBox;
            Assert.Equal(1.5, head.MaxPoint.X - head.MinPoint.X, 6);
            var whole = bolt.ComponentDefinition.RangeBox;
            // The whole bolt is 4.7 tall, so the hexagon head adds 0.7 above the 4.0 shank.
            Assert.Equal(4.7, whole.MaxPoint.Z - whole.MinPoint.Z, 6);
            Assert.Equal("Bolt M10x40", bolt.PropertySets["Design Tracking Properties"]["Part Number"].Value);
            Assert.Contains("10 mm", (string)bolt.PropertySets["Design Tracking Properties"]["Description"].Value);
        }

        [Fact]
        public void RefusesSizesThatAreNotPositiveNumbers()
        {
            // Zero, a word and a negative length each give exactly one message.
            foreach (var (diameter, length) in new[] { ("0", "40"), ("abc", "40"), ("10", "-5") })
                Assert.Contains("greater than zero", Assert.Single(Create(diameter, length)));
            // No refused size leaves a document open.
            Assert.Equal(0, App.Documents.Count);
        }
    }
}
