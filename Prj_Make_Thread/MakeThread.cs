/*
 * Handles the add-in button by keeping a single modeless thread form. When none is open it creates
 * one owned by Inventor's main window; otherwise it brings the open one forward.
 */
using Inventor;
using Prj_Common;
using Prj_Make_Thread.forms;
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Prj_Make_Thread
{
    public static class MakeThread {
        #region DllImport
        [DllImport("user32.dll", SetLastError = true)]
        private static extern IntPtr SetParent(IntPtr hWndChild, IntPtr hWndNewParent);
        #endregion

        #region Variables Globales
        static forms.frmThread frm;
        #endregion

        public static void oButton_OnExecute(Inventor.Application app) {

            try {                

                // A form the user has closed is disposed, so it is rebuilt rather than reused.
                // Global.app is set first because the helpers read the application from it.
                if (frm == null || frm.IsDisposed) {
                    Global.app = app;

                    frm = new forms.frmThread(app);
                    frm.Show(new InventorMainFrame(app.MainFrameHWND));
                } else {
                    frm.BringToFront();
                    frm.Focus();

                }


            } catch (System.Exception ex) {
                throw ex;

            }


        }
    }
}
