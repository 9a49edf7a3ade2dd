/*
 * Shows the file-management window as a single instance owned by Inventor's main window. The first
 * call creates it, as does a call after the window has been disposed; later calls only bring it to
 * the front.
 */
using System;
using Inventor;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Prj_Common;

namespace Prj_Setup_Project
{
    public static class FileManager
    { 
        private static frm_file_management frm = null;

        [DllImport("user32.dll", EntryPoint = "SetParent", SetLastError = true)]
        private static extern IntPtr SetParent(IntPtr hWndChild, IntPtr hWndNewParent);

        public static void oButton_OnExecute(Inventor.Application app)
        {
            try
            {
                // A non-modal form that is closed gets disposed, so the IsDisposed check lets a
                // new window be made after the user closes the old one.
                if (frm == null || frm.IsDisposed)
                {
                   var invApp = Marshal2.GetActiveObject("Inventor.Application") as Inventor.Application;

                    frm = new frm_file_management();

                    frm.Show(new InventorMainFrame(invApp.MainFrameHWND));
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

        private static void frm_FormClosed(object sender, FormClosedEventArgs e)
        {
            frm = null;
        }

    }
}
