/*
 * Gives shared static access to a running Inventor application, captured once when Global is first
 * initialised, plus file paths built from its major version. The major version is the text before
 * the first dot of DisplayVersion, so 2024.2 gives 2024.
 */
using Inventor;
using System;
using Newtonsoft.Json;
using Prj_Common;
namespace GarvaVel
{
    public static class Global
    {

        private static Inventor.Application _app = Marshal2.GetActiveObject("Inventor.Application") as Inventor.Application;
        public static Inventor.Application app
        {
            get { return _app; }
            // Replacing the instance also changes what InventorVerion and both path properties
            // read.
            set { _app = value; }
        }
        public static SoftwareVersion InventorVerion
        {
            get { return _app.SoftwareVersion; }
        }

        public static string PathThread
        {
            get
            {
                var displayVersion = InventorVerion.DisplayVersion.Split('.');
                return "C:\\Users\\Public\\Documents\\Autodesk\\Inventor " + displayVersion[0] + "\\Design Data\\XLS\\en-US\\thread.xls";
            }
        }
        public static string PathJsonConfig
        {
            get
            {
                // When the dev resource is exactly "true", the fixed development path is returned
                // and the version is never read.
                if (Properties.Resources.dev == "true")
                {
                    return Properties.Resources.PathConfiAutoSaveDEV;
                }
                else
                {
                    var displayVersion = InventorVerion.DisplayVersion.Split('.');
                    // Every occurrence of the word version in the production path is replaced, so
                    // a path containing that word elsewhere would also change.
                    return Properties.Resources.PathConfiAutoSavePRD.Replace("version", displayVersion[0]);
                }
            }
        }

    }

    /// <summary>
    /// These are numeric interval units, separate from the string Unit in the Dtos classes.
    /// </summary>
    public enum Every
    {
        /* Enumeration representing time intervals. */
        Minutes = 1,
        Hours = 2
    }
    public enum EveryMinutes
    {
        Minutes = 1
    }
    public enum EveryHours
    {
        Hours = 2
    }


}
