using System.IO;
using Prj_Common;

namespace Prj_Setup_Project
{
    public static class Global
    {
        private static Inventor.Application _app = Marshal2.GetActiveObject("Inventor.Application") as Inventor.Application;

        public static Inventor.Application app
        {
            get { return _app; }
            set { _app = value; }
        }

        private static string Folder => Path.GetDirectoryName(typeof(Global).Assembly.Location);

        /// <summary>The default folder structure, shipped beside the assembly.</summary>
        public static string PathJsonConfig => Path.Combine(Folder, "Resource", "structure.json");

        /// <summary>The folder of the saved structures (str_name.json).</summary>
        public static string PathJson => Path.Combine(Folder, "Resource", "Structures");
    }
}
