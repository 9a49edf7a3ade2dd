// Stand-in for the host program: starts the application stand-in, loads every add-in whose .addin
// manifest lies beside this program, activates it, opens the documents named on the command line
// (the last one active; a project file .ipj is made the active project) and runs the main window; closing it raises OnQuit and deactivates the add-ins.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Xml.Linq;
using Inventor;

namespace InventorHost
{
    public static class Program
    {
        [STAThread]
        public static int Main(string[] args)
        {
            var application = new Inventor.Application();
            var servers = LoadAddIns(application, AppDomain.CurrentDomain.BaseDirectory);
            foreach (var path in args)
            {
                if (Path.GetExtension(path).Equals(".ipj", StringComparison.OrdinalIgnoreCase))
                    application.DesignProjectManager.DesignProjects.AddExisting(path).Activate();
                else application.Documents.Open(path, true);
            }
            System.Windows.Forms.Application.Run(application.MainWindow);
            foreach (var server in servers) server.Deactivate();
            return 0;
        }

        /// <summary>Creates and activates the server class each manifest in the folder names.</summary>
        public static List<ApplicationAddInServer> LoadAddIns(Inventor.Application application, string folder)
        {
            var servers = new List<ApplicationAddInServer>();
            foreach (var manifest in Directory.GetFiles(folder, "*.addin"))
            {
                var root = XDocument.Load(manifest).Root;
                var classId = new Guid((string)root.Element("ClassId"));
                var assembly = Assembly.LoadFrom(Path.Combine(Path.GetDirectoryName(manifest), (string)root.Element("Assembly")));
                var type = assembly.GetTypes().First(t => t.GetCustomAttribute<GuidAttribute>() is GuidAttribute g && new Guid(g.Value) == classId);
                var server = (ApplicationAddInServer)Activator.CreateInstance(type);
                server.Activate(new ApplicationAddInSite(application), true);
                servers.Add(server);
            }
            return servers;
        }
    }
}
