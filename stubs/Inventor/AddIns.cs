// Stand-in for the host's object model: the host's own add-ins and its Content Center. The Content
// Center library is a folder tree beside the stand-in, "Content Center Files/<category>/<family>/",
// whose member files (sorted by name) are the family's table rows. The Frame Generator add-in's
// automation records a trim in the active assembly's "FrameTrims" key: [ { "Members": [ names ] } ].
// The PDF translator writes a drawing as a PDF, one page per sheet at the sheet's size, each view drawn
// as its frame and name.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace Inventor
{
    public class ApplicationAddIns : IEnumerable
    {
        private readonly List<ApplicationAddIn> _items;
        internal ApplicationAddIns(Application application)
        {
            // This stub holds only these two add-ins, whereas Inventor lists every add-in
            // registered on the machine.
            _items = new List<ApplicationAddIn>
            {
                new ApplicationAddIn("{AC211AE0-A7A5-4589-916D-81C529DA6D17}", "Frame Generator", new FrameGeneratorAutomation(application)),
                new TranslatorAddIn("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}", "Translator: PDF")
            };
        }

        public int Count => _items.Count;
        public IEnumerator GetEnumerator() => _items.GetEnumerator();
        public ApplicationAddIn ItemById(string ClientId) =>
            _items.Find(a => string.Equals(a.ClientId, ClientId, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("No add-in " + ClientId);
    }

    public class ApplicationAddIn
    {
        internal ApplicationAddIn(string clientId, string displayName, object automation)
        {
            ClientId = clientId;
            DisplayName = displayName;
            Automation = automation;
        }

        public string ClientId { get; }
        public string DisplayName { get; }
        /// <summary>
        /// Always true in this stub; in Inventor this is false for an add-in that is not running.
        /// </summary>
        public bool Activated => true;
        public object Automation { get; }
    }

    public enum IOMechanismEnum { kUnspecifiedIOMechanism = 13057, kFileBrowseIOMechanism = 13059 }

    public enum PrintRangeEnum { kPrintAllSheets = 14082, kPrintCurrentSheet = 14081, kPrintSheetRange = 14083 }

    public class TranslationContext
    {
        public IOMechanismEnum Type { get; set; }
    }

    public class DataMedium
    {
        public string FileName { get; set; }
    }

    public class TranslatorAddIn : ApplicationAddIn
    {
        internal TranslatorAddIn(string clientId, string displayName) : base(clientId, displayName, null) { }

        public bool HasSaveCopyAsOptions(object SourceObject, TranslationContext Context, NameValueMap Options) => true;

        /// <summary>Writes the drawing as a PDF: a page per sheet (cm to points), each view's frame and name.</summary>
        public void SaveCopyAs(object SourceObject, TranslationContext Context, NameValueMap Options, DataMedium TargetData)
        {
            // Context and Options are ignored here, so options such as a sheet range have no
            // effect and every sheet is written. Inventor's PDF translator honours those options
            // and draws the sheets' real geometry, not just view frames and names.
            var drawing = (DrawingDocument)SourceObject;
            using (var pdf = new PdfDocument())
            {
                foreach (Sheet sheet in drawing.Sheets)
                {
                    var page = pdf.AddPage();
                    page.Width = XUnit.FromCentimeter(sheet.Width);
                    page.Height = XUnit.FromCentimeter(sheet.Height);
                    using (var graphics = XGraphics.FromPdfPage(page))
                    {
                        var font = new XFont("Arial", 10);
                        foreach (DrawingView view in sheet.DrawingViews)
                        {
                            var frame = new XRect(XUnit.FromCentimeter(view.Position.X - view.Width / 2).Point, XUnit.FromCentimeter(sheet.Height - view.Position.Y - view.Height / 2).Point,
                                                  XUnit.FromCentimeter(view.Width).Point, XUnit.FromCentimeter(view.Height).Point);
                            graphics.DrawRectangle(XPens.Black, frame);
                            graphics.DrawString(view.Name, font, XBrushes.Black, frame.BottomLeft + new XVector(0, 12));
                        }
                    }
                }
                pdf.Save(Document.Normalize(TargetData.FileName));
            }
        }
    }

    /// <summary>Trims the frame members of the active assembly: the occurrences of Content Center members.</summary>
    public class FrameGeneratorAutomation
    {
        private readonly Application _application;
        internal FrameGeneratorAutomation(Application application) { _application = application; }

        public void TrimFrameMembers()
        {
            var assembly = (AssemblyDocument)_application.ActiveDocument;
            var library = Document.Normalize(new FileOptions().ContentCenterPath) + Path.DirectorySeparatorChar;
            var members = assembly.ComponentDefinition.Occurrences.Cast<ComponentOccurrence>()
                .Where(o => o.FilePath.StartsWith(library, StringComparison.OrdinalIgnoreCase)).Select(o => o.Name);
            var trims = assembly.Data["FrameTrims"] as JArray ?? (JArray)(assembly.Data["FrameTrims"] = new JArray());
            trims.Add(new JObject { ["Members"] = new JArray(members) });
            assembly.Dirty = true;
        }
    }

    public class ContentCenter
    {
        public ContentCategoryManager CategoryManager => new ContentCategoryManager(Document.Normalize(new FileOptions().ContentCenterPath));
    }

    public class ContentCategoryManager
    {
        private readonly string _library;
        internal ContentCategoryManager(string library) { _library = library; }

        /// <summary>The category of that name, or null.</summary>
        public ContentTreeViewNode GetCategory(string Name, string ParentName = "") =>
            Directory.Exists(Path.Combine(_library, Name)) ? new ContentTreeViewNode(Path.Combine(_library, Name)) : null;
    }

    public class ContentTreeViewNode
    {
        private readonly string _folder;
        internal ContentTreeViewNode(string folder) { _folder = folder; }

        public string DisplayName => Path.GetFileName(_folder);
        public ContentFamilyManager FamilyManager => new ContentFamilyManager(_folder);
    }

    public class ContentFamilyManager
    {
        private readonly string _category;
        internal ContentFamilyManager(string category) { _category = category; }

        /// <summary>The family of that name, or null.</summary>
        public ContentFamily GetFamily(string Name) =>
            Directory.Exists(Path.Combine(_category, Name)) ? new ContentFamily(Path.Combine(_category, Name)) : null;
    }

    public class ContentFamily
    {
        private readonly string _folder;
        internal ContentFamily(string folder) { _folder = folder; }

        public string DisplayName => Path.GetFileName(_folder);
        public ContentTableRows TableRows => new ContentTableRows(Directory.GetFiles(_folder).OrderBy(f => f, StringComparer.Ordinal).ToList());
    }

    public class ContentTableRows : IEnumerable
    {
        private readonly List<string> _files;
        internal ContentTableRows(List<string> files) { _files = files; }

        public int Count => _files.Count;
        public ContentTableRow this[int Index] => new ContentTableRow(_files[Index - 1]);
        public IEnumerator GetEnumerator() => _files.Select(f => new ContentTableRow(f)).GetEnumerator();
    }

    public class ContentTableRow
    {
        internal ContentTableRow(string fileName) { FileName = fileName; }
        public string FileName { get; }
    }
}
