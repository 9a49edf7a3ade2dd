/*
 * Holds the Inventor session for Prj_Make_Thread and derives the thread table's path from its
 * version.
 */
using System;
using Prj_Common;

namespace Prj_Make_Thread
{
    public static class Global
    {
        /// <summary>
        /// Taken from the running Inventor when the class is first used; the as cast leaves it null
        /// when another object comes back, and the app setter can replace it.
        /// </summary>
        static Inventor.Application _app = Marshal2.GetActiveObject("Inventor.Application") as Inventor.Application;
        public static Inventor.Application app
        {
            get
            {
                return _app;
            }
            set
            {
                _app = value;
            }
        }

        public static Inventor.SoftwareVersion InventorVerion
        {
            get
            {
                return _app.SoftwareVersion;
            }
        }
        public static string PathThread
        {
            get
            {
                //gives the major, minor, bugfix, and build version numbers ("major.minor.bugfix.build")
                string[] values = InventorVerion.DisplayVersion.Split('.');
                // Only the major number counts: any major number above 2024 picks thread.xlsx, and
                // 2024 or below picks thread.xls.
                if (Convert.ToDouble(values[0]) <= 2024)
                    return System.IO.Path.Combine(_app.FileOptions.DesignDataPath, "XLS", "en-US", "thread.xls");
                else
                    return System.IO.Path.Combine(_app.FileOptions.DesignDataPath, "XLS", "en-US", "thread.xlsx");
            }
        }
    }
}
