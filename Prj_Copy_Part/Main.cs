/*
 * Entry point for the Copy Part command. It keeps one frmCopy per session, storing the application
 * in Global.app and showing the form owned by Inventor's main window, or brings the open form
 * forward.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Prj_Common;

namespace Prj_Copy_Part
{
    public static class Main
    {
        static frmCopy frm;
        [DllImport("user32.dll", SetLastError = true)]
        static extern IntPtr SetParent(nint hWndChild, nint hWndNewParent);
        public static void oButton_OnExecute(Inventor.Application app)
        {
            try
            {
                if (frm == null || frm.IsDisposed)
                {
                    // Global.app is reassigned only when a new form is built.
                    Global.app = app;
                    frm = new frmCopy(app);
                    frm.Show(new InventorMainFrame(app.MainFrameHWND));
                }
                else
                {
                    frm.BringToFront();
                    frm.Focus();
                }
            }
            catch (Exception e)
            {

                throw e;
            }
        }
    }
}
