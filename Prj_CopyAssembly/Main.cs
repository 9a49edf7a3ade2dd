/*
 * Opens the copy-assembly form when the button runs, keeping one modeless instance that later
 * clicks bring back to the front instead of creating another.
 */
using System;
using System.Windows.Forms;

using System.Runtime.InteropServices;
using Prj_CopyAssembly.forms;
using Prj_Common;

namespace Prj_CopyAssembly
{
    public static class Main
    {
        [DllImport("user32.dll", EntryPoint = "SetParent", SetLastError = true)]
        private static extern IntPtr SetParent(IntPtr hWndChild, IntPtr hWndNewParent);
        /// <summary>
        /// Null before the first click and disposed once the user closes the form; either state
        /// makes the next click build a new one.
        /// </summary>
        static frmCopyAssembly frm;
        public static void oButton_OnExecute(Inventor.Application app)
        {
            try
            {
                if (frm == null || frm.IsDisposed)
                {
                    frm = new frmCopyAssembly(app);
                    // The form is shown with the Inventor main window handle as its owner.
                    frm.Show(new InventorMainFrame(app.MainFrameHWND));
                }
                else
                {
                    frm.BringToFront();
                    frm.Focus();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
