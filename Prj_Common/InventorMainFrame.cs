/*
 * Wraps a numeric window handle as an IWin32Window, so forms can take Inventor's main window as
 * their owner.
 */
using System;
using System.Windows.Forms;

namespace Prj_Common
{
    public class InventorMainFrame : IWin32Window
    {
        private readonly IntPtr _hwnd;

        public InventorMainFrame(int handle)
        {
            _hwnd = new IntPtr(handle);
        }

        public IntPtr Handle
        {
            get { return _hwnd; }
        }
    }
}
