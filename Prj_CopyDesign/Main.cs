/*
 * Entry point for Copy Design. It refuses unless the active document is a drawing, then keeps one
 * form per session: it shows a new form owned by Inventor's main window, or raises the open one.
 */
using System.Windows.Forms;
using Prj_CopyDesign.forms;
using Prj_Common;

namespace Prj_CopyDesign
{
    /// <summary>Copy Design v2: copies the active drawing with every document it references.</summary>
    public static class Main
    {
        static frmCopyDesign frm;
        public static void oButton_OnExecute(Inventor.Application app)
        {
            if (!(app.ActiveDocument is Inventor.DrawingDocument))
            {
                MessageBox.Show("Open a drawing to copy it with the models it references.", "Copy Design", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // A closed form is disposed and rebuilt for the drawing active now; an open form is
            // only raised and keeps the drawing it was built with.
            if (frm == null || frm.IsDisposed)
            {
                frm = new frmCopyDesign(app);
                frm.Show(new InventorMainFrame(app.MainFrameHWND));
            }
            else
            {
                frm.BringToFront();
                frm.Focus();
            }
        }
    }
}
