/*
 * Gets the running Inventor through Marshal2 and checks that a drawing is active. It then walks
 * each sheet and each of its views once, appending every line to a single StringBuilder. The
 * finished report is shown in one message box at the end.
 */
using System.IO;
using System.Text;
using System.Windows.Forms;
using Inventor;
using Prj_Common;

namespace Prj_Scan_Views
{
    /// <summary>
    /// Lists every view of the active drawing, sheet by sheet: name, model, scale, orientation or
    /// parent view, and position and size on the sheet (cm).
    /// </summary>
    public static class ScanDrawingViews
    {
        private const string Title = "Scan DWG Views";

        public static void oButtonDefScanDrawingViews_OnExecute()
        {
            var app = (Inventor.Application)Marshal2.GetActiveObject("Inventor.Application");
            // A null ActiveDocument also fails the type test, so having no document open gives the
            // same hint.
            if (!(app.ActiveDocument is DrawingDocument drawing))
            {
                MessageBox.Show("Open a drawing to list its views.", Title, MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            var report = new StringBuilder();
            foreach (Sheet sheet in drawing.Sheets)
            {
                report.AppendLine($"{sheet.Name}: {sheet.DrawingViews.Count} views");
                foreach (DrawingView view in sheet.DrawingViews)
                {
                    // Only projected views name a parent view; every other view type prints the
                    // enum name of its camera's orientation, such as kFrontViewOrientation.
                    var placement = view.ViewType == DrawingViewTypeEnum.kProjectedDrawingViewType
                        ? "projected from " + view.ParentView.Name
                        : view.Camera.ViewOrientationType.ToString();
                    // The 0.## format drops trailing zeros and rounds to two decimals: 12.50
                    // prints as 12.5, and 3.14159 as 3.14.
                    report.AppendLine($"    {view.Name}: {Path.GetFileName(view.ReferencedDocumentDescriptor.FullDocumentName)}, scale {view.ScaleString}, {placement}, " +
                                      $"at ({view.Position.X:0.##}, {view.Position.Y:0.##}), {view.Width:0.##} x {view.Height:0.##}");
                }
            }
            MessageBox.Show(report.ToString(), Title, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }
}
