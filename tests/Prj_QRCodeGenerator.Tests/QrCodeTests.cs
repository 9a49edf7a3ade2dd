/*
 * Tests the QR code Generator. `Open` writes a file, opens it, runs the command and returns its
 * form. On a drawing the text defaults to the Part Number, and Generate places an image on the
 * active sheet, which is decoded from the saved drawing with ZXing. On a part the default is the
 * file name without extension, and a PNG named after it with _QR.png is written beside it. Blank
 * text is refused.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using Prj_QRCodeGenerator.forms;
using TestSupport;
using Xunit;
using ZXing;

namespace Prj_QRCodeGenerator.Tests
{
    /// <summary>QR code Generator on a drawing and on a part, and the empty text it refuses.</summary>
    public class QrCodeTests : IDisposable
    {
        private static readonly Inventor.Application App = new Inventor.Application();
        private readonly string _folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "qr-" + Guid.NewGuid().ToString("N"))).FullName;

        public void Dispose()
        {
            foreach (var form in System.Windows.Forms.Application.OpenForms.OfType<frmQrCode>().ToList()) form.Close();
            foreach (Inventor.Document document in App.Documents) document.Close(true);
            Directory.Delete(_folder, true);
        }

        private frmQrCode Open(string file, string content)
        {
            File.WriteAllText(Path.Combine(_folder, file), content);
            App.Documents.Open(Path.Combine(_folder, file));
            QrCodeGenerator.oButton_OnExecute(App);
            return System.Windows.Forms.Application.OpenForms.OfType<frmQrCode>().Single();
        }

        private static string Decode(byte[] png)
        {
            using (var bitmap = new Bitmap(new MemoryStream(png)))
                return new BarcodeReader().Decode(bitmap)?.Text;
        }

        [Fact]
        public void PlacesTheQrCodeOfThePartNumberOnTheActiveSheet()
        {
            var form = Open("Frame.idw", @"{ ""PropertySets"": { ""Design Tracking Properties"": { ""Part Number"": ""FR-100"" } },
                ""Sheets"": [ { ""Name"": ""Sheet:1"" }, { ""Name"": ""Sheet:2"" } ], ""ActiveSheet"": 2 }");
            Assert.Equal("FR-100", Dialogs.Find<TextBox>(form, "txtText").Text);
            Assert.Contains("placed on Sheet:2", Assert.Single(Dialogs.Answer(Dialogs.Find<Button>(form, "btnGenerate").PerformClick)));

            App.ActiveDocument.Save();
            // JSONPath indexes from 0, so Sheets[1] is Sheet:2, the sheet that was active.
            var images = JObject.Parse(File.ReadAllText(Path.Combine(_folder, "Frame.idw"))).SelectTokens("Sheets[1].Sketches[*].Images[*]").ToList();
            Assert.Equal("FR-100", Decode(Convert.FromBase64String((string)Assert.Single(images)["Data"])));
        }

        [Fact]
        public void SavesThePngBesideAPart()
        {
            var form = Open("Pin.ipt", "{}");
            Assert.Equal("Pin", Dialogs.Find<TextBox>(form, "txtText").Text);
            Dialogs.Find<TextBox>(form, "txtText").Text = "PIN-7";
            Assert.Contains("Pin_QR.png", Assert.Single(Dialogs.Answer(Dialogs.Find<Button>(form, "btnGenerate").PerformClick)));
            Assert.Equal("PIN-7", Decode(File.ReadAllBytes(Path.Combine(_folder, "Pin_QR.png"))));
        }

        [Fact]
        public void RefusesAnEmptyText()
        {
            var form = Open("Pin.ipt", "{}");
            // A single space must count as empty text, so no PNG is written.
            Dialogs.Find<TextBox>(form, "txtText").Text = " ";
            Assert.Contains("Enter the text", Assert.Single(Dialogs.Answer(Dialogs.Find<Button>(form, "btnGenerate").PerformClick)));
            Assert.False(File.Exists(Path.Combine(_folder, "Pin_QR.png")));
        }
    }
}
