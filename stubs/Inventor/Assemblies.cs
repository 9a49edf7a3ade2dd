// Stand-in for the host's object model: an assembly's occurrences, kept in its "Occurrences" key as
// [ { "Name": "Plate:1", "File": "Plate.ipt", "Transformation": [ 4 rows of 4 ] } ] (files relative to
// the assembly's folder; the transformation of one placed with a matrix). An assembly
// written without that key has one occurrence of each part or assembly it references.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace Inventor
{
    public class AssemblyComponentDefinition
    {
        internal AssemblyComponentDefinition(Application application, AssemblyDocument document)
        {
            Document = document;
            Occurrences = new ComponentOccurrences(application, document);
        }
        public dynamic Document { get; }
        public ComponentOccurrences Occurrences { get; }

        /// <summary>The stored extents, else those of all the occurrences' models together.</summary>
        public Box RangeBox =>
            ((Document)Document).Data["RangeBox"] != null ? Box.Of(((Document)Document).Data["RangeBox"])
            : Occurrences.Cast<ComponentOccurrence>().Select(o => o.PlacedExtents).DefaultIfEmpty(new Box()).Aggregate((a, b) => a.Union(b));

        public BOM BOM => new BOM((AssemblyDocument)Document);
        public RepresentationsManager RepresentationsManager => new RepresentationsManager();
    }

    /// <summary>The definition an occurrence places: the document it stands for.</summary>
    /// <summary>The definition an occurrence places: the document it stands for, one object per document.</summary>
    public class ComponentDefinition
    {
        internal ComponentDefinition(Document document) { Document = document; }
        public dynamic Document { get; }
        public BOM BOM => (Document as AssemblyDocument)?.ComponentDefinition.BOM;
    }

    public class ComponentOccurrences : IEnumerable
    {
        private readonly Application _application;
        private readonly AssemblyDocument _assembly;

        internal ComponentOccurrences(Application application, AssemblyDocument assembly)
        {
            _application = application;
            _assembly = assembly;
        }

        internal JArray Stored
        {
            get
            {
                if (_assembly.Data["Occurrences"] is JArray stored) return stored;
                var derived = new JArray(_assembly.ReferencePaths
                    .Where(p => Document.TypeOf(p, null) == DocumentTypeEnum.kPartDocumentObject || Document.TypeOf(p, null) == DocumentTypeEnum.kAssemblyDocumentObject)
                    .Select(p => new JObject { ["Name"] = Path.GetFileNameWithoutExtension(p) + ":1", ["File"] = Document.Relative(Path.GetDirectoryName(_assembly.FullFileName), p) }));
                _assembly.Data["Occurrences"] = derived;
                return derived;
            }
        }

        public int Count => Stored.Count;
        public IEnumerator GetEnumerator() => Stored.Cast<JObject>().Select(o => new ComponentOccurrence(_application, _assembly, o)).ToList().GetEnumerator();

        /// <summary>Every occurrence of the document at any depth of the assembly.</summary>
        public ComponentOccurrencesEnumerator AllReferencedOccurrences(object Object)
        {
            IEnumerable<ComponentOccurrence> Within(ComponentOccurrences occurrences) => occurrences.Cast<ComponentOccurrence>().SelectMany(o =>
            {
                var definition = (Document)o.Definition.Document;
                var below = definition is AssemblyDocument sub ? Within(sub.ComponentDefinition.Occurrences) : Enumerable.Empty<ComponentOccurrence>();
                return definition == Object ? new[] { o }.Concat(below) : below;
            });
            return new ComponentOccurrencesEnumerator(Within(this).ToList());
        }

        /// <summary>Places the file in the assembly once more.</summary>
        public ComponentOccurrence Add(string FullDocumentName, Matrix Position)
        {
            var path = Document.Normalize(FullDocumentName);
            _application.Documents.Open(path, false);
            var stem = Path.GetFileNameWithoutExtension(path);
            var number = Stored.Count(o => ((string)o["Name"]).StartsWith(stem + ":")) + 1;
            var occurrence = new JObject { ["Name"] = $"{stem}:{number}", ["File"] = Document.Relative(Path.GetDirectoryName(_assembly.FullFileName), path) };
            if (Position != null)
                occurrence["Transformation"] = new JArray(Enumerable.Range(0, 4).Select(row => new JArray(Enumerable.Range(0, 4).Select(column => Position.Cells[row, column]))));
            Stored.Add(occurrence);
            _assembly.Reference(path);
            _assembly.Dirty = true;
            return new ComponentOccurrence(_application, _assembly, occurrence);
        }
    }

    public class ComponentOccurrence
    {
        private readonly Application _application;
        private readonly AssemblyDocument _assembly;
        private readonly JObject _stored;

        internal ComponentOccurrence(Application application, AssemblyDocument assembly, JObject stored)
        {
            _application = application;
            _assembly = assembly;
            _stored = stored;
        }

        public string Name => (string)_stored["Name"];
        internal string FilePath => _assembly.Resolve((string)_stored["File"]);
        public ComponentDefinition Definition => _application.Documents.Open(FilePath, false).OccurrenceDefinition;
        public DocumentTypeEnum DefinitionDocumentType => Document.TypeOf(FilePath, null);

        /// <summary>The extents of the occurrence's model, moved to where the occurrence stands.</summary>
        internal Box PlacedExtents
        {
            get
            {
                var box = _assembly.Extents(FilePath);
                if (!(_stored["Transformation"] is JArray rows)) return box;
                // Only the translation column of the stored transformation moves the box, so a
                // rotated occurrence keeps its unrotated extents here, whereas Inventor's range
                // box follows the placed, rotated geometry.
                double x = (double)rows[0][3], y = (double)rows[1][3], z = (double)rows[2][3];
                return new Box
                {
                    MinPoint = new Point { X = box.MinPoint.X + x, Y = box.MinPoint.Y + y, Z = box.MinPoint.Z + z },
                    MaxPoint = new Point { X = box.MaxPoint.X + x, Y = box.MaxPoint.Y + y, Z = box.MaxPoint.Z + z }
                };
            }
        }

        // Reference equality is what callers key dictionaries on.
        public override bool Equals(object obj) => obj is ComponentOccurrence other && other._stored == _stored;
        public override int GetHashCode() => _stored.GetHashCode();

        /// <summary>Puts another file in this occurrence's place, or in every occurrence of the same file.</summary>
        public void Replace(string FileName, bool ReplaceAll)
        {
            var oldPath = FilePath;
            var newPath = Document.Normalize(FileName);
            _application.Documents.Open(newPath, false);
            var relative = Document.Relative(Path.GetDirectoryName(_assembly.FullFileName), newPath);
            foreach (var occurrence in _assembly.ComponentDefinition.Occurrences.Stored.Cast<JObject>())
                if (occurrence == _stored || (ReplaceAll && string.Equals(_assembly.Resolve((string)occurrence["File"]), oldPath, StringComparison.OrdinalIgnoreCase)))
                    occurrence["File"] = relative;
            var stillUsed = _assembly.ComponentDefinition.Occurrences.Stored.Any(o => string.Equals(_assembly.Resolve((string)o["File"]), oldPath, StringComparison.OrdinalIgnoreCase));
            if (!stillUsed && _assembly.Data["References"] is JArray references)
                foreach (var reference in references.Where(r => string.Equals(_assembly.Resolve((string)r), oldPath, StringComparison.OrdinalIgnoreCase)).ToList())
                    reference.Remove();
            _assembly.Reference(newPath);
            _assembly.Dirty = true;
        }
    }

    public class ComponentOccurrencesEnumerator : ObjectList<ComponentOccurrence>
    {
        internal ComponentOccurrencesEnumerator(List<ComponentOccurrence> items) : base(items) { }
    }

    /// <summary>Levels of detail: only the full assembly, "Master", is kept.</summary>
    public class RepresentationsManager
    {
        public LevelOfDetailRepresentations LevelOfDetailRepresentations => new LevelOfDetailRepresentations();
    }

    public class LevelOfDetailRepresentations
    {
        /// <summary>
        /// Any integer index gives a representation, and of names only "Master" is accepted,
        /// whereas Inventor looks up the document's actual levels of detail and fails on an index
        /// past the last one.
        /// </summary>
        public LevelOfDetailRepresentation this[object Index] =>
            Index is int || (string)Index == "Master" ? new LevelOfDetailRepresentation() : throw new ArgumentException("No level of detail " + Index);
    }

    public class LevelOfDetailRepresentation
    {
        /// <summary>
        /// The body is empty, so nothing is switched; in Inventor this call makes the
        /// representation the document's active level of detail.
        /// </summary>
        public void Activate(bool SkipDocumentSave = false) { }
    }

    /// <summary>A 4x4 transformation, cells from 1.</summary>
    public class Matrix
    {
        internal readonly double[,] Cells = { { 1, 0, 0, 0 }, { 0, 1, 0, 0 }, { 0, 0, 1, 0 }, { 0, 0, 0, 1 } };
        public MatrixCells Cell => new MatrixCells(this);

        /// <summary>A rotation by the angle (radians) about the axis through the centre.</summary>
        public void SetToRotation(double Angle, Vector Axis, Point Center)
        {
            var length = Axis.Length;
            double x = Axis.X / length, y = Axis.Y / length, z = Axis.Z / length, c = Math.Cos(Angle), s = Math.Sin(Angle), t = 1 - c;
            var rotation = new[,] { { t * x * x + c, t * x * y - s * z, t * x * z + s * y }, { t * x * y + s * z, t * y * y + c, t * y * z - s * x }, { t * x * z - s * y, t * y * z + s * x, t * z * z + c } };
            var center = new[] { Center.X, Center.Y, Center.Z };
            for (var row = 0; row < 3; row++)
            {
                for (var column = 0; column < 3; column++) Cells[row, column] = rotation[row, column];
                Cells[row, 3] = center[row] - (rotation[row, 0] * center[0] + rotation[row, 1] * center[1] + rotation[row, 2] * center[2]);
            }
        }
    }

    public class MatrixCells
    {
        private readonly Matrix _matrix;
        internal MatrixCells(Matrix matrix) { _matrix = matrix; }
        public double this[int Row, int Column] { get => _matrix.Cells[Row - 1, Column - 1]; set => _matrix.Cells[Row - 1, Column - 1] = value; }
    }

    public class Vector
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double Length => Math.Sqrt(X * X + Y * Y + Z * Z);
        public double DotProduct(Vector Vector) => X * Vector.X + Y * Vector.Y + Z * Vector.Z;
        public Vector CrossProduct(Vector Vector) => new Vector { X = Y * Vector.Z - Z * Vector.Y, Y = Z * Vector.X - X * Vector.Z, Z = X * Vector.Y - Y * Vector.X };

        public void ScaleBy(double Scale)
        {
            X *= Scale; Y *= Scale; Z *= Scale;
        }

        public void Normalize()
        {
            var length = Length;
            X /= length; Y /= length; Z /= length;
        }
    }

    public class TransientGeometry
    {
        public Matrix CreateMatrix() => new Matrix();
        public Point2d CreatePoint2d(double XCoord = 0, double YCoord = 0) => new Point2d { X = XCoord, Y = YCoord };
        public Point CreatePoint(double XCoord = 0, double YCoord = 0, double ZCoord = 0) => new Point { X = XCoord, Y = YCoord, Z = ZCoord };
        public Vector CreateVector(double XCoord = 0, double YCoord = 0, double ZCoord = 0) => new Vector { X = XCoord, Y = YCoord, Z = ZCoord };
        public Line CreateLine(Point RootPoint, Vector Direction) => new Line { RootPoint = RootPoint, Direction = Direction };
    }

    [Flags]
    public enum FileManagementEnum
    {
        kFileManagementIgnoreReadOnly = 1,
        kFileManagementCompleteResolution = 2,
        kFileManagementResetAssociativeId = 4
    }

    /// <summary>
    /// GetTemplateFile ignores the system of measure, drafting standard and subtype, which Inventor
    /// uses to choose the template, and CopyFile ignores the Options flags, which Inventor applies
    /// to the copy.
    /// </summary>
    public class FileManager
    {
        /// <summary>The standard template of a document type, in the stand-in's template folder.</summary>
        public string GetTemplateFile(DocumentTypeEnum DocumentType, object SystemOfMeasure = null, object DraftingStandard = null, object DocumentSubType = null) =>
            Path.Combine(new FileOptions().TemplatesPath, "Standard" + (DocumentType == DocumentTypeEnum.kPartDocumentObject ? ".ipt"
                : DocumentType == DocumentTypeEnum.kAssemblyDocumentObject ? ".iam" : DocumentType == DocumentTypeEnum.kDrawingDocumentObject ? ".idw" : ".ipn"));

        /// <summary>Copies a document's file as it is.</summary>
        public void CopyFile(string SourceFullFileName, string DestinationFullFileName, FileManagementEnum Options = 0) =>
            System.IO.File.Copy(Document.Normalize(SourceFullFileName), Document.Normalize(DestinationFullFileName));
    }
}
