/*
 * Opens the rename window, but only while an assembly is active; otherwise it shows a hint and
 * stops. One window is kept at a time: the first click, or a click after the window was closed and
 * disposed, creates it, and later clicks bring the existing window forward.
 */
using Prj_Common;
using Prj_ReplaceCopy.forms;

namespace Prj_ReplaceCopy
{
    /// <summary>Rename Parts: one window at a time, owned by Inventor's window.</summary>
    public static class Main
    {
        static frmRename frm;

        public static void oButton_OnExecute(Inventor.Application app)
        {
            if (!(app.ActiveDocument is Inventor.AssemblyDocument))
            {
                System.Windows.Forms.MessageBox.Show("Open an assembly to rename its parts.", "Rename", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                return;
            }
            // This is set on every click, so the host held there is always the one that ran this
            // command.
            Helpers.Helper.Application = app;
            if (frm == null || frm.IsDisposed)
            {
                frm = new frmRename();
                // Showing the form with Inventor's main frame as its owner keeps it above that
                // window.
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
