/*
 * Keeps one shared Inventor application handle, looked up from the running Inventor session when
 * the class first loads and replaceable through the setter.
 */
using Inventor;
using Prj_Common;

namespace Prj_Copy_Part
{
    public static class Global
    {
        #region <<<<----- Hợp nhất phần Khai Báo biến toàn cục ----->>>>
        /// <summary>
        ///  Khai báo biến Toàn dụng 'app'
        ///  </summary>
        static Application _app = Marshal2.GetActiveObject("Inventor.Application") as Application;
        public static Application app
        {
            get { return _app; }
            set { _app = value; }
        }
        /// <summary>
        /// Reads _app on every call, so it follows any handle assigned through app, and throws
        /// NullReferenceException while _app is null.
        /// </summary>
        public static SoftwareVersion InventorVerion
        { get { return _app.SoftwareVersion; } }
        #endregion
    }
}
