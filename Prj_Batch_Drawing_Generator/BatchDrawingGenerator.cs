using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Inventor;
using Prj_Common;

namespace Prj_Batch_Drawing_Generator
{
    public static class BatchDrawingGenerator
    {
        static Frm_batch_drawing_generator frm = null;
        [DllImport("user32.dll", SetLastError = true)]
        private static extern IntPtr SetParent(IntPtr hWndChild, IntPtr hWndNewParent);

        public static void oButton_OnExecute(Inventor.Application app)
        {
#if DEBUG
            string strDebugMsg = "oButton_OnExecute";
            Debug.WriteLine(strDebugMsg);
#endif
            try
            {
                if (frm == null || frm.IsDisposed)
                {
                    Inventor.Application oInvApp = Marshal2.GetActiveObject("Inventor.Application") as Inventor.Application;

                    frm = new Frm_batch_drawing_generator(oInvApp);
                    frm.FormClosed += frm_FormClosed;
                    InventorMainFrame ownerWindow = new InventorMainFrame(oInvApp.MainFrameHWND);
                    frm.Show(ownerWindow);
                }
                else
                {
                    frm.BringToFront();
                    frm.Focus();
                }

            }
            catch (Exception ex)
            {
#if DEBUG
                strDebugMsg = "Error:\n" + ex.Message + "\n" + ex.StackTrace;
                Debug.WriteLine(strDebugMsg);
#endif
                throw ex;
            }
        }

        static void frm_FormClosed(object sender, FormClosedEventArgs e)
        {
            frm = null;
        }
    }
}
