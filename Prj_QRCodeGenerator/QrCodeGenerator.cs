using System.IO;
using System.Windows.Forms;
using Inventor;
using Prj_Common;
using Prj_QRCodeGenerator.forms;
using QRCoder;
using Path = System.IO.Path;

namespace Prj_QRCodeGenerator
{
    /// <summary>
    /// QR code Generator: renders a text (the active document's Part Number to begin with) as a QR
    /// code, saved as a PNG beside the document; on a drawing it is also placed on the active sheet.
    /// </summary>
    public static class QrCodeGenerator
    {
        static frmQrCode frm;

        public static void oButton_OnExecute(Inventor.Application app)
        {
            if (app.ActiveDocument == null)
            {
                MessageBox.Show("Open a document to make its QR code.", "QR code Generator", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            if (frm == null || frm.IsDisposed)
            {
                frm = new frmQrCode(app);
                frm.Show(new InventorMainFrame(app.MainFrameHWND));
            }
            else
            {
                frm.BringToFront();
                frm.Focus();
            }
        }

        /// <summary>Writes the QR code of the text beside the document and, on a drawing, places it on the active sheet.</summary>
        internal static string Generate(Inventor.Application app, Document document, string text)
        {
            var png = Path.Combine(Path.GetDirectoryName(document.FullFileName), Path.GetFileNameWithoutExtension(document.FullFileName) + "_QR.png");
            using (var generator = new QRCodeGenerator())
            using (var data = generator.CreateQrCode(text, QRCodeGenerator.ECCLevel.Q))
                System.IO.File.WriteAllBytes(png, new PngByteQRCode(data).GetGraphic(10));
            if (document is DrawingDocument drawing)
            {
                var sketch = drawing.ActiveSheet.Sketches.Add();
                sketch.Edit();
                sketch.SketchImages.Add(png, app.TransientGeometry.CreatePoint2d(1, 1), false);
                sketch.ExitEdit();
                return $"The QR code is placed on {drawing.ActiveSheet.Name}.";
            }
            return "The QR code is saved as " + png;
        }
    }
}
