/*
 * Entry point for Frame Generator, which builds a new AutoFrameBuilder on every click. An
 * InvalidOperationException from that builder becomes an information message and no form is shown.
 * Otherwise it keeps one form per session, owned by Inventor's main window.
 */
using System;
using System.Windows.Forms;
using Prj_Common;
using Prj_FrameGenerator.forms;
using Prj_FrameGenerator.Helpers;

namespace Prj_FrameGenerator
{
    /// <summary>Frame Generator: places Content Center members from a member list into the active assembly.</summary>
    public static class FrameGenerator
    {
        static frmFrameGenerator frm;

        public static void oButton_OnExecute(Inventor.Application app)
        {
            AutoFrameBuilder builder;
            try
            {
                builder = new AutoFrameBuilder(app);
            }
            catch (InvalidOperationException ex)
            {
                MessageBox.Show(ex.Message, "Frame Generator", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            if (frm == null || frm.IsDisposed)
            {
                frm = new frmFrameGenerator(app, builder);
                frm.Show(new InventorMainFrame(app.MainFrameHWND));
            }
            else
            {
                // An open form keeps the builder it was created with; the one just built is
                // dropped.
                frm.BringToFront();
                frm.Focus();
            }
        }
    }
}
