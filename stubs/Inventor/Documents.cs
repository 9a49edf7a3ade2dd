// Stand-in for the host's object model: documents in memory and on disk. A document file holds the
// stand-in's own JSON text: { "DocumentType": "kPartDocumentObject", "InternalName": "{...}",
// "PropertySets": { "Design Tracking Properties": { "Part Number": "P-1" } },
// "References": [ "relative\\path.ipt" ] }. Later members of a document read further keys of it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Inventor
{
    /// <summary>
    /// Holds the open documents in one in-memory list that is read from and written to the JSON
    /// files described above, in place of a running Inventor session: opening a file adds it and
    /// the files it references, closing removes it, and no member here prompts the user.
    /// </summary>
    public class Documents : IEnumerable
    {
        private readonly Application _application;
        private readonly List<Document> _items = new List<Document>();
        internal Documents(Application application) { _application = application; }

        public int Count => _items.Count;
        public IEnumerator GetEnumerator() => _items.ToList().GetEnumerator();

        /// <summary>An open document by its position (from 1) or its full file name.</summary>
        public Document this[object Index] => Index is int i ? _items[i - 1] : get_ItemByName((string)Index);

        /// <summary>An open document by its full file name; throws when none is open under it.</summary>
        public Document get_ItemByName(string FullDocumentName) =>
            Find(FullDocumentName) ?? throw new ArgumentException("The document is not open: " + FullDocumentName);

        /// <summary>Opens a document with the documents it references; a visible one becomes active.</summary>
        public Document Open(string FullDocumentName, bool OpenVisible = true)
        {
            var document = Find(FullDocumentName) ?? Load(Document.Normalize(FullDocumentName));
            if (OpenVisible)
            {
                document.Visible = true;
                _application.Activate(document);
            }
            return document;
        }

        /// <summary>A new, unsaved document made from a template file.</summary>
        public Document Add(DocumentTypeEnum DocumentType, string TemplateFileName = "", bool CreateVisible = true)
        {
            // A template name is required here, because an empty one makes Path.GetFullPath throw,
            // whereas Inventor uses its default template when none is given.
            var data = Document.Read(Document.Normalize(TemplateFileName));
            data["DocumentType"] = DocumentType.ToString();
            data.Remove("InternalName");
            var document = Document.Create(_application, "", data);
            var kind = DocumentType.ToString().Substring(1).Replace("DocumentObject", "");
            document.NewName = kind + (_items.Count(d => d.FullFileName == "" && d.DocumentType == DocumentType) + 1);
            document.Dirty = true;
            _items.Add(document);
            if (CreateVisible)
            {
                document.Visible = true;
                _application.Activate(document);
            }
            return document;
        }

        internal Document Find(string fullFileName)
        {
            var path = Document.Normalize(fullFileName);
            return _items.Find(d => string.Equals(d.FullFileName, path, StringComparison.OrdinalIgnoreCase));
        }

        private Document Load(string path)
        {
            if (!System.IO.File.Exists(path)) throw new FileNotFoundException("Cannot open the document.", path);
            var document = Document.Create(_application, path, Document.Read(path));
            _items.Add(document);
            foreach (var reference in document.ReferencePaths)
                if (System.IO.File.Exists(reference) && Find(reference) == null) Load(reference);
            return document;
        }

        internal void Remove(Document document) => _items.Remove(document);
    }

    /// <summary>The base every document type derives from.</summary>
    public class _Document
    {
        public string FullFileName { get; protected internal set; }

        /// <summary>A part's or assembly's definition, for callers that hold a plain document.</summary>
        public dynamic ComponentDefinition =>
            this is AssemblyDocument assembly ? assembly.ComponentDefinition : this is PartDocument part ? (object)part.ComponentDefinition : null;
    }

    public class Document : _Document
    {
        protected readonly Application _application;
        internal JObject Data;

        internal Document(Application application, string fullFileName, JObject data)
        {
            _application = application;
            FullFileName = fullFileName;
            Data = data;
            if (Data["InternalName"] == null) Data["InternalName"] = Guid.NewGuid().ToString("B");
            PropertySets = new PropertySets(this);
        }

        internal static Document Create(Application application, string path, JObject data)
        {
            var type = TypeOf(path, data);
            data["DocumentType"] = type.ToString();
            switch (type)
            {
                case DocumentTypeEnum.kPartDocumentObject: return new PartDocument(application, path, data);
                case DocumentTypeEnum.kAssemblyDocumentObject: return new AssemblyDocument(application, path, data);
                case DocumentTypeEnum.kDrawingDocumentObject: return new DrawingDocument(application, path, data);
                case DocumentTypeEnum.kPresentationDocumentObject: return new PresentationDocument(application, path, data);
                default: return new Document(application, path, data);
            }
        }

        internal static string Normalize(string path) => Path.GetFullPath(path.Replace('\\', Path.DirectorySeparatorChar));

        internal static JObject Read(string path)
        {
            var text = System.IO.File.ReadAllText(path);
            return string.IsNullOrWhiteSpace(text) ? new JObject() : JObject.Parse(text);
        }

        internal static DocumentTypeEnum TypeOf(string path, JObject data)
        {
            if (Enum.TryParse((string)data?["DocumentType"], out DocumentTypeEnum stored)) return stored;
            switch (Path.GetExtension(path).ToLowerInvariant())
            {
                case ".ipt": return DocumentTypeEnum.kPartDocumentObject;
                case ".iam": return DocumentTypeEnum.kAssemblyDocumentObject;
                case ".idw": case ".dwg": return DocumentTypeEnum.kDrawingDocumentObject;
                case ".ipn": return DocumentTypeEnum.kPresentationDocumentObject;
                default: return DocumentTypeEnum.kUnknownDocumentObject;
            }
        }

        internal string NewName;
        public string DisplayName => FullFileName == "" ? NewName : Path.GetFileName(FullFileName);
        public string InternalName => (string)Data["InternalName"];
        public DocumentTypeEnum DocumentType => TypeOf(FullFileName, Data);
        public PropertySets PropertySets { get; }
        public File File => new File(_application, FullFileName);
        public bool Visible { get; internal set; }
        public bool Dirty { get; set; }
        /// <summary>
        /// Always null in this stub, while Inventor returns the preview image saved with the
        /// document.
        /// </summary>
        public stdole.IPictureDisp Thumbnail => null;
        public SelectSet SelectSet { get; } = new SelectSet();
        public UnitsOfMeasure UnitsOfMeasure => new UnitsOfMeasure(this);

        /// <summary>The full paths this document references.</summary>
        internal IEnumerable<string> ReferencePaths =>
            (Data["References"] as JArray ?? new JArray()).Select(r => Resolve((string)r)).Distinct(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// A reference is relative to the document's folder. Where a copy of an open document lies
        /// elsewhere, it still finds its files beside the original of the same name (the host's last
        /// known location).
        /// </summary>
        internal string Resolve(string relative)
        {
            if (FullFileName == "") return Normalize(relative);
            var path = Normalize(Path.Combine(Path.GetDirectoryName(FullFileName), relative));
            if (System.IO.File.Exists(path)) return path;
            var besideOriginal = _application.Documents.Cast<Document>()
                .Where(d => d != this && string.Equals(d.DisplayName, DisplayName, StringComparison.OrdinalIgnoreCase))
                .Select(d => Normalize(Path.Combine(Path.GetDirectoryName(d.FullFileName), relative))).FirstOrDefault(System.IO.File.Exists);
            return besideOriginal ?? path;
        }

        /// <summary>Every document this one references, directly or below, opened invisibly.</summary>
        public DocumentsEnumerator AllReferencedDocuments
        {
            get
            {
                var found = new List<Document>();
                void Walk(Document document)
                {
                    foreach (var path in document.ReferencePaths.Where(System.IO.File.Exists))
                    {
                        var referenced = _application.Documents.Open(path, false);
                        if (referenced == this || found.Contains(referenced)) continue;
                        found.Add(referenced);
                        Walk(referenced);
                    }
                }
                Walk(this);
                return new DocumentsEnumerator(found);
            }
        }

        internal void Reference(string path)
        {
            var references = Data["References"] as JArray ?? (JArray)(Data["References"] = new JArray());
            if (!ReferencePaths.Contains(path, StringComparer.OrdinalIgnoreCase)) references.Add(ReferenceTo(path));
        }

        /// <summary>How this document names a file it references: relative to its folder, absolute while it is unsaved.</summary>
        internal string ReferenceTo(string path) => FullFileName == "" ? Normalize(path) : Relative(Path.GetDirectoryName(FullFileName), path);

        internal Application App => _application;

        private ComponentDefinition _occurrenceDefinition;
        internal ComponentDefinition OccurrenceDefinition => _occurrenceDefinition ?? (_occurrenceDefinition = new ComponentDefinition(this));

        /// <summary>Every value that names a referenced file: the file list, occurrences, drawing views and parts list rows.</summary>
        internal static List<JValue> ReferenceValues(JObject data)
        {
            var holders = new[] { data["References"] }.Concat(data.SelectTokens("Occurrences[*].File")).Concat(data.SelectTokens("Sheets[*].Views[*].Model"))
                .Concat(data.SelectTokens("Sheets[*].PartsLists[*].Rows[*].File"));
            return holders.OfType<JValue>().Concat(holders.OfType<JArray>().SelectMany(a => a.OfType<JValue>())).ToList();
        }

        /// <summary>The extents of a part or assembly, opened invisibly.</summary>
        internal Box Extents(string path)
        {
            var model = _application.Documents.Open(path, false);
            return model is PartDocument part ? part.ComponentDefinition.RangeBox
                 : model is AssemblyDocument assembly ? assembly.ComponentDefinition.RangeBox : new Box();
        }

        /// <summary>Every reference to oldPath (file list, occurrences, drawing views) now names newPath.</summary>
        internal void Repoint(string oldPath, string newPath)
        {
            var relative = ReferenceTo(newPath);
            foreach (var value in ReferenceValues(Data))
                if (string.Equals(Resolve((string)value), oldPath, StringComparison.OrdinalIgnoreCase)) value.Value = relative;
            Dirty = true;
        }

        /// <summary>
        /// Both update methods do nothing here because the stub keeps no geometry to recompute,
        /// whereas in Inventor they rebuild the document's model.
        /// </summary>
        public void Update() { }
        public void Update2(bool AcceptErrorsAndContinue = false) { }

        public void Save() => Write(FullFileName);

        /// <summary>
        /// DocumentsToSave is ignored, so every dirty open document among the references is saved,
        /// while Inventor saves only the dependents listed in it when such a list is passed.
        /// </summary>
        public void Save2(bool SaveDependents = true, object DocumentsToSave = null)
        {
            Save();
            if (!SaveDependents) return;
            foreach (var path in ReferencePaths)
            {
                var dependent = _application.Documents.Find(path);
                if (dependent != null && dependent.Dirty) dependent.Save2(true);
            }
        }

        /// <summary>Writes the document under a new name; without SaveCopyAs it becomes that file.</summary>
        public void SaveAs(string FileName, bool SaveCopyAs)
        {
            var path = Normalize(FileName);
            var newFolder = Path.GetDirectoryName(path);
            var saved = (JObject)Data.DeepClone();
            // References stay pointed at the same files from the new folder.
            foreach (var value in ReferenceValues(saved)) value.Value = Relative(newFolder, Resolve((string)value));
            if (SaveCopyAs) { saved["InternalName"] = Guid.NewGuid().ToString("B"); WriteData(path, saved); return; }
            Data = saved;
            FullFileName = path;
            Write(path);
        }

        public void SaveAs2(string FileName, bool SaveCopyAs, object Options = null) => SaveAs(FileName, SaveCopyAs);

        public void Close(bool SkipSave = false)
        {
            _application.Documents.Remove(this);
            _application.Closed(this);
        }

        private void Write(string path)
        {
            WriteData(path, Data);
            Dirty = false;
        }

        private static void WriteData(string path, JObject data)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            System.IO.File.WriteAllText(path, data.ToString(Formatting.Indented));
        }

        internal static string Relative(string folder, string path)
        {
            var from = new Uri(Normalize(folder).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar);
            return Uri.UnescapeDataString(from.MakeRelativeUri(new Uri(Normalize(path))).ToString()).Replace('/', Path.DirectorySeparatorChar);
        }
    }

    public class PartDocument : Document
    {
        internal PartDocument(Application application, string path, JObject data) : base(application, path, data) { }
        public new PartComponentDefinition ComponentDefinition => new PartComponentDefinition(this);
    }

    public class AssemblyDocument : Document
    {
        internal AssemblyDocument(Application application, string path, JObject data) : base(application, path, data) { }
        public new AssemblyComponentDefinition ComponentDefinition => new AssemblyComponentDefinition(_application, this);
    }

    /// <summary>The objects a collection or enumerator of the object model hands out, in order.</summary>
    public abstract class ObjectList<T> : IEnumerable
    {
        internal readonly List<T> Items;
        internal ObjectList(List<T> items) { Items = items; }
        public int Count => Items.Count;
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public class DocumentsEnumerator : ObjectList<Document>
    {
        internal DocumentsEnumerator(List<Document> items) : base(items) { }
    }

    public partial class DrawingDocument : Document
    {
        internal DrawingDocument(Application application, string path, JObject data) : base(application, path, data) { }
    }

    public class PresentationDocument : Document
    {
        internal PresentationDocument(Application application, string path, JObject data) : base(application, path, data) { }
    }

    /// <summary>A file on disk and the files it references, whether or not it is open.</summary>
    public class File
    {
        private readonly Application _application;
        internal File(Application application, string fullFileName) { _application = application; FullFileName = fullFileName; }

        public string FullFileName { get; }

        public FileDescriptorsEnumerator ReferencedFileDescriptors
        {
            get
            {
                var document = _application.Documents.Find(FullFileName);
                var data = document?.Data ?? (System.IO.File.Exists(FullFileName) ? Document.Read(FullFileName) : new JObject());
                var holder = document ?? new Document(_application, FullFileName, data);
                return new FileDescriptorsEnumerator(holder.ReferencePaths.Select(p => new FileDescriptor(_application, p, holder)).ToList());
            }
        }
    }

    public class FileDescriptorsEnumerator : ObjectList<FileDescriptor>
    {
        internal FileDescriptorsEnumerator(List<FileDescriptor> items) : base(items) { }
    }

    public class FileDescriptor
    {
        private readonly Application _application;
        private readonly Document _holder;
        internal FileDescriptor(Application application, string fullFileName, Document holder)
        {
            _application = application;
            FullFileName = fullFileName;
            _holder = holder;
        }

        public string FullFileName { get; }
        public bool ReferenceMissing => !System.IO.File.Exists(FullFileName);
        /// <summary>
        /// Fixed at false here, whereas in Inventor it reports whether the reference has been
        /// disabled.
        /// </summary>
        public bool ReferenceDisabled => false;
        public File ReferencedFile => ReferenceMissing ? null : new File(_application, FullFileName);

        /// <summary>Points the referencing file at another file; a file that is not open is written at once.</summary>
        public void ReplaceReference(string FullFileName)
        {
            _holder.Repoint(this.FullFileName, Document.Normalize(FullFileName));
            if (_application.Documents.Find(_holder.FullFileName) != _holder) _holder.Save();
        }

        public FileTypeEnum ReferencedFileType
        {
            get
            {
                switch (Document.TypeOf(FullFileName, null))
                {
                    case DocumentTypeEnum.kPartDocumentObject: return FileTypeEnum.kPartFileType;
                    case DocumentTypeEnum.kAssemblyDocumentObject: return FileTypeEnum.kAssemblyFileType;
                    case DocumentTypeEnum.kDrawingDocumentObject: return FileTypeEnum.kDrawingFileType;
                    case DocumentTypeEnum.kPresentationDocumentObject: return FileTypeEnum.kPresentationFileType;
                    default: return FileTypeEnum.kUnknownFileType;
                }
            }
        }
    }
}
