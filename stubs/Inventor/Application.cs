// Stand-in for the host's object model: the application, its add-in site, events and project manager.
// It owns a real main window (MainWindow.cs) and registers itself as the running "Inventor.Application".
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Inventor
{
    public class Application
    {
        public const string ProgId = "Inventor.Application";
        private readonly MainWindow _mainWindow;
        private bool _quitRaised;

        public Application()
        {
            Documents = new Documents(this);
            ApplicationEvents = new ApplicationEvents();
            CommandManager = new CommandManager();
            UserInterfaceManager = new UserInterfaceManager(this);
            DesignProjectManager = new DesignProjectManager();
            ApplicationAddIns = new ApplicationAddIns(this);
            _mainWindow = new MainWindow(this);
            MainFrameHWND = (int)_mainWindow.Handle;
            _mainWindow.FormClosed += (s, e) => RaiseQuit();
            // No COM running-object table under Mono: the process-wide slot stands for it.
            AppDomain.CurrentDomain.SetData(ProgId, this);
        }

        public int MainFrameHWND { get; }
        public Form MainWindow => _mainWindow;
        public SoftwareVersion SoftwareVersion { get; } = new SoftwareVersion();
        public Documents Documents { get; }
        public Document ActiveDocument { get; private set; }
        public ApplicationEvents ApplicationEvents { get; }
        public CommandManager CommandManager { get; }
        public UserInterfaceManager UserInterfaceManager { get; }
        public DesignProjectManager DesignProjectManager { get; }
        public FileManager FileManager { get; } = new FileManager();
        public FileOptions FileOptions { get; } = new FileOptions();
        public TransientGeometry TransientGeometry { get; } = new TransientGeometry();
        public ApplicationAddIns ApplicationAddIns { get; }
        public ContentCenter ContentCenter { get; } = new ContentCenter();
        public UnitsOfMeasure UnitsOfMeasure { get; } = new UnitsOfMeasure(null);
        public TransientObjects TransientObjects { get; } = new TransientObjects();
        public TransactionManager TransactionManager { get; } = new TransactionManager();
        public View ActiveView { get; } = new View();

        /// <summary>Lets library documents be changed; the stand-in keeps no library apart.</summary>
        public bool _LibraryDocumentModifiable { get; set; }

        /// <summary>Closes the main window, which raises OnQuit.</summary>
        public void Quit()
        {
            if (_mainWindow.Visible) _mainWindow.Close();
            else RaiseQuit();
        }

        internal void Activate(Document document)
        {
            var context = new NameValueMap();
            ApplicationEvents.RaiseActivateDocument(document, EventTimingEnum.kBefore, context);
            ActiveDocument = document;
            ApplicationEvents.RaiseActivateDocument(document, EventTimingEnum.kAfter, context);
            _mainWindow.RefreshDocuments();
        }

        internal void Closed(Document document)
        {
            if (ActiveDocument == document)
            {
                ActiveDocument = null;
                Document next = null;
                foreach (Document d in Documents) if (d.Visible) next = d;
                if (next != null) Activate(next);
            }
            _mainWindow.RefreshDocuments();
        }

        internal void RefreshRibbon() => _mainWindow.RefreshButtons();

        private void RaiseQuit()
        {
            if (_quitRaised) return;
            _quitRaised = true;
            ApplicationEvents.RaiseQuit();
            if (AppDomain.CurrentDomain.GetData(ProgId) == this) AppDomain.CurrentDomain.SetData(ProgId, null);
        }
    }

    public class ApplicationAddInSite
    {
        public ApplicationAddInSite(Application application) { Application = application; }
        public Application Application { get; }
    }

    public interface ApplicationAddInServer
    {
        void Activate(ApplicationAddInSite AddInSiteObject, bool FirstTime);
        void Deactivate();
        void ExecuteCommand(int CommandID);
        object Automation { get; }
    }

    public class SoftwareVersion
    {
        /// <summary>
        /// A fixed string in this stub; Inventor reports the release that is actually running.
        /// </summary>
        public string DisplayVersion { get; } = "2026.0";
    }

    public delegate void ApplicationEventsSink_OnQuitEventHandler(EventTimingEnum BeforeOrAfter, NameValueMap Context, out HandlingCodeEnum HandlingCode);
    public delegate void ApplicationEventsSink_OnActivateDocumentEventHandler(Document DocumentObject, EventTimingEnum BeforeOrAfter, NameValueMap Context, out HandlingCodeEnum HandlingCode);

    public class ApplicationEvents
    {
        public event ApplicationEventsSink_OnQuitEventHandler OnQuit;
        public event ApplicationEventsSink_OnActivateDocumentEventHandler OnActivateDocument;

        internal void RaiseQuit()
        {
            foreach (ApplicationEventsSink_OnQuitEventHandler handler in OnQuit?.GetInvocationList() ?? new Delegate[0])
                Guard(() => handler(EventTimingEnum.kBefore, new NameValueMap(), out _));
        }

        internal void RaiseActivateDocument(Document document, EventTimingEnum timing, NameValueMap context)
        {
            foreach (ApplicationEventsSink_OnActivateDocumentEventHandler handler in OnActivateDocument?.GetInvocationList() ?? new Delegate[0])
                Guard(() => handler(document, timing, context, out _));
        }

        // An add-in's failing handler is reported and does not stop the host, as COM events do.
        private static void Guard(Action raise)
        {
            try { raise(); }
            catch (Exception ex) { Console.Error.WriteLine("Event handler failed: " + ex); }
        }
    }

    public class NameValueMap : IEnumerable
    {
        private readonly List<KeyValuePair<string, object>> _items = new List<KeyValuePair<string, object>>();
        public int Count => _items.Count;
        public void Add(string Name, object Value) => _items.Add(new KeyValuePair<string, object>(Name, Value));

        [System.Runtime.CompilerServices.IndexerName("Value")]
        public object this[string Name]
        {
            get => _items.Find(i => i.Key == Name).Value;
            set { _items.RemoveAll(i => i.Key == Name); Add(Name, value); }
        }
        public IEnumerator GetEnumerator() => _items.GetEnumerator();
    }

    public class DesignProjectManager
    {
        public DesignProjectManager() { DesignProjects = new DesignProjects(this); }
        /// <summary>Until a project is activated: a default one whose workspace is the current folder.</summary>
        public DesignProject ActiveDesignProject { get; internal set; } = new DesignProject { WorkspacePath = Environment.CurrentDirectory };
        public DesignProjects DesignProjects { get; }

        /// <summary>The file in the source folder, else anywhere under the active project's workspace; "" when none.</summary>
        public string ResolveFile(string SourcePath, string DestinationFileName)
        {
            var beside = Path.Combine(Document.Normalize(SourcePath), DestinationFileName);
            if (System.IO.File.Exists(beside)) return beside;
            var workspace = ActiveDesignProject.WorkspacePath;
            return Directory.Exists(workspace) ? Directory.EnumerateFiles(workspace, DestinationFileName, SearchOption.AllDirectories).FirstOrDefault() ?? "" : "";
        }
    }

    public class DesignProjects : IEnumerable
    {
        private readonly DesignProjectManager _manager;
        private readonly List<DesignProject> _items = new List<DesignProject>();
        internal DesignProjects(DesignProjectManager manager) { _manager = manager; }

        public int Count => _items.Count;

        /// <summary>Reads a project file: the stand-in's JSON { "WorkspacePath": "." }, relative to the file's folder.</summary>
        public DesignProject AddExisting(string FullFileName)
        {
            var path = Document.Normalize(FullFileName);
            // The project file is read as JSON here, whereas Inventor's .ipj project files are XML
            // and hold many more settings.
            var data = Document.Read(path);
            var project = new DesignProject
            {
                Manager = _manager, FullFileName = path,
                WorkspacePath = Document.Normalize(Path.Combine(Path.GetDirectoryName(path), (string)data["WorkspacePath"] ?? "."))
            };
            _items.Add(project);
            return project;
        }

        /// <summary>A new project file Name.ipj in the folder; Save writes it.</summary>
        public DesignProject Add(MultiUserModeEnum ProjectType, string Name, string Path)
        {
            var project = new DesignProject { Manager = _manager, FullFileName = Document.Normalize(System.IO.Path.Combine(Path, Name + ".ipj")), WorkspacePath = Path };
            _items.Add(project);
            return project;
        }

        public IEnumerator GetEnumerator() => _items.GetEnumerator();
    }

    public enum MultiUserModeEnum { kSingleUserMode = 53249, kVaultMode = 53250, kSharedContentMode = 53251, kSemiIsolatedMode = 53252 }

    public class DesignProject
    {
        internal DesignProjectManager Manager;
        public string FullFileName { get; internal set; } = "";
        public string WorkspacePath { get; set; }
        public string TemplatesPath { get; set; }
        public string DesignDataPath { get; set; }
        public string PresetsPath { get; set; }
        public string ContentCenterPath { get; set; }
        /// <summary>
        /// SetAsDefaultProject is ignored in this stub; in Inventor, passing true also makes the
        /// project the default one.
        /// </summary>
        public void Activate(bool SetAsDefaultProject = false) => Manager.ActiveDesignProject = this;

        /// <summary>Writes the project file; the workspace is kept relative to it.</summary>
        public void Save()
        {
            var data = new Newtonsoft.Json.Linq.JObject
            {
                ["WorkspacePath"] = Document.Relative(System.IO.Path.GetDirectoryName(FullFileName), WorkspacePath),
                ["TemplatesPath"] = TemplatesPath, ["DesignDataPath"] = DesignDataPath,
                ["PresetsPath"] = PresetsPath, ["ContentCenterPath"] = ContentCenterPath
            };
            // Writes JSON here, not the XML project format that Inventor writes.
            System.IO.File.WriteAllText(FullFileName, data.ToString());
        }
    }

    /// <summary>The host's own library folders, beside the stand-in.</summary>
    public class FileOptions
    {
        /// <summary>
        /// These paths are fixed and read-only here, while Inventor's FileOptions paths follow the
        /// user's application options and can be set.
        /// </summary>
        private static readonly string Library = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(typeof(FileOptions).Assembly.Location), "Inventor 2026");
        public string TemplatesPath => System.IO.Path.Combine(Library, "Templates");
        public string DesignDataPath => System.IO.Path.Combine(Library, "Design Data");
        public string PresetsPath => System.IO.Path.Combine(Library, "Presets");
        public string ContentCenterPath => System.IO.Path.Combine(Library, "Content Center Files");
    }
}
