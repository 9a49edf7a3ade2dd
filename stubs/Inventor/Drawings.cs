// Stand-in for the host's object model: a drawing's sheets and views, kept in its "Sheets" key as
// [ { "Name": "Sheet:1", "Width": 42, "Height": 29.7, "Views": [ { "Name": "VIEW1", "Model": "Plate.ipt",
//     "Scale": 0.5, "Orientation": "kFrontViewOrientation", "X": 10, "Y": 8 },
//     { "Name": "VIEW2", "Parent": "VIEW1", "Orientation": "kTopViewOrientation", "X": 10, "Y": 20 } ] } ]
// (cm; models relative to the drawing's folder). A projected view shows its parent's model at its
// parent's scale unless it holds its own. A view's size is its model's extents seen from its
// orientation, times its scale. A sheet's "Sketches" hold placed images: [ { "Images": [ { "File": ...,
// "X": 1, "Y": 1, "Width": 3, "Height": 3, "Data": base64 of the image when it is not linked } ] } ].
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace Inventor
{
    public enum ViewOrientationTypeEnum
    {
        kDefaultViewOrientation = 10753, kTopViewOrientation = 10754, kRightViewOrientation = 10755, kBackViewOrientation = 10756,
        kBottomViewOrientation = 10757, kLeftViewOrientation = 10758, kIsoTopRightViewOrientation = 10759, kIsoTopLeftViewOrientation = 10760,
        kIsoBottomRightViewOrientation = 10761, kIsoBottomLeftViewOrientation = 10762, kArbitraryViewOrientation = 10763,
        kFrontViewOrientation = 10764, kCurrentViewOrientation = 10765
    }

    /// <summary>The numbers are the stand-in's own.</summary>
    public enum DrawingViewTypeEnum { kStandardDrawingViewType = 1, kProjectedDrawingViewType }

    public class Point2d
    {
        public double X { get; set; }
        public double Y { get; set; }
    }

    public partial class DrawingDocument
    {
        internal JArray StoredSheets => Data["Sheets"] as JArray ?? (JArray)(Data["Sheets"] = new JArray());
        public Sheets Sheets => new Sheets(this);
        public Sheet ActiveSheet => Sheets[Math.Min((int?)Data["ActiveSheet"] ?? 1, Sheets.Count)];
    }

    public class Sheets : IEnumerable
    {
        private readonly DrawingDocument _drawing;
        internal Sheets(DrawingDocument drawing) { _drawing = drawing; }

        public int Count => _drawing.StoredSheets.Count;
        public Sheet this[int Index] => new Sheet(_drawing, (JObject)_drawing.StoredSheets[Index - 1]);
        public IEnumerator GetEnumerator() => _drawing.StoredSheets.Cast<JObject>().Select(s => new Sheet(_drawing, s)).ToList().GetEnumerator();
    }

    public class Sheet
    {
        internal readonly DrawingDocument Drawing;
        internal readonly JObject Stored;
        internal Sheet(DrawingDocument drawing, JObject stored) { Drawing = drawing; Stored = stored; }

        public string Name { get => (string)Stored["Name"]; set { Stored["Name"] = value; Drawing.Dirty = true; } }
        public double Width => (double?)Stored["Width"] ?? 42.0;
        public double Height => (double?)Stored["Height"] ?? 29.7;
        public DrawingViews DrawingViews => new DrawingViews(this);
        public DrawingSketches Sketches => new DrawingSketches(this);
        internal JArray StoredViews => Stored["Views"] as JArray ?? (JArray)(Stored["Views"] = new JArray());
    }

    public class DrawingViews : IEnumerable
    {
        private readonly Sheet _sheet;
        internal DrawingViews(Sheet sheet) { _sheet = sheet; }

        public int Count => _sheet.StoredViews.Count;
        public DrawingView this[int Index] => new DrawingView(_sheet, (JObject)_sheet.StoredViews[Index - 1]);
        public IEnumerator GetEnumerator() => _sheet.StoredViews.Cast<JObject>().Select(v => new DrawingView(_sheet, v)).ToList().GetEnumerator();
    }

    public class Camera
    {
        public ViewOrientationTypeEnum ViewOrientationType { get; internal set; }
    }

    public class DocumentDescriptor
    {
        internal DocumentDescriptor(string fullDocumentName) { FullDocumentName = fullDocumentName; }
        public string FullDocumentName { get; }
    }

    public class DrawingView
    {
        private readonly Sheet _sheet;
        internal readonly JObject Stored;
        internal DrawingView(Sheet sheet, JObject stored) { _sheet = sheet; Stored = stored; }

        public string Name => (string)Stored["Name"];
        public Sheet Parent => _sheet;
        public DrawingView ParentView =>
            Stored["Parent"] == null ? null : _sheet.DrawingViews.Cast<DrawingView>().Single(v => v.Name == (string)Stored["Parent"]);
        public DrawingViewTypeEnum ViewType => ParentView == null ? DrawingViewTypeEnum.kStandardDrawingViewType : DrawingViewTypeEnum.kProjectedDrawingViewType;
        public Camera Camera => new Camera { ViewOrientationType = Orientation };
        private ViewOrientationTypeEnum Orientation =>
            Enum.TryParse((string)Stored["Orientation"], out ViewOrientationTypeEnum orientation) ? orientation : ViewOrientationTypeEnum.kFrontViewOrientation;

        internal string ModelPath => Stored["Model"] != null ? _sheet.Drawing.Resolve((string)Stored["Model"]) : ParentView?.ModelPath;
        public DocumentDescriptor ReferencedDocumentDescriptor => new DocumentDescriptor(ModelPath);

        public double Scale
        {
            get => (double?)Stored["Scale"] ?? ParentView?.Scale ?? 1.0;
            set { Stored["Scale"] = value; _sheet.Drawing.Dirty = true; }
        }

        /// <summary>Reads as "1:2" or "2:1"; takes "1:2", "1/2" or a decimal.</summary>
        public string ScaleString
        {
            get => Scale >= 1 ? $"{Scale.ToString(CultureInfo.InvariantCulture)}:1" : $"1:{Math.Round(1 / Scale, 4).ToString(CultureInfo.InvariantCulture)}";
            set
            {
                var parts = value.Split(':', '/').Select(p => double.Parse(p.Trim(), CultureInfo.InvariantCulture)).ToArray();
                Scale = parts.Length == 2 ? parts[0] / parts[1] : parts[0];
            }
        }

        public Point2d Position
        {
            get => new Point2d { X = (double?)Stored["X"] ?? 0, Y = (double?)Stored["Y"] ?? 0 };
            set { Stored["X"] = value.X; Stored["Y"] = value.Y; _sheet.Drawing.Dirty = true; }
        }

        public Point2d Center { get => Position; set => Position = value; }

        public double Width => Seen().Width * Scale;
        public double Height => Seen().Height * Scale;

        /// <summary>The model's extents as this view's orientation shows them (an isometric view shows the box's outline).</summary>
        private (double Width, double Height) Seen()
        {
            var box = _sheet.Drawing.Extents(ModelPath);
            double x = box.MaxPoint.X - box.MinPoint.X, y = box.MaxPoint.Y - box.MinPoint.Y, z = box.MaxPoint.Z - box.MinPoint.Z;
            switch (Orientation)
            {
                case ViewOrientationTypeEnum.kTopViewOrientation: case ViewOrientationTypeEnum.kBottomViewOrientation: return (x, z);
                case ViewOrientationTypeEnum.kLeftViewOrientation: case ViewOrientationTypeEnum.kRightViewOrientation: return (z, y);
                case ViewOrientationTypeEnum.kIsoTopRightViewOrientation: case ViewOrientationTypeEnum.kIsoTopLeftViewOrientation:
                case ViewOrientationTypeEnum.kIsoBottomRightViewOrientation: case ViewOrientationTypeEnum.kIsoBottomLeftViewOrientation:
                    return ((x + z) * Math.Cos(Math.PI / 6), y + (x + z) * Math.Sin(Math.PI / 6));
                default: return (x, y);
            }
        }
    }

    public class DrawingSketches
    {
        private readonly Sheet _sheet;
        internal DrawingSketches(Sheet sheet) { _sheet = sheet; }

        public DrawingSketch Add()
        {
            var sketches = _sheet.Stored["Sketches"] as JArray ?? (JArray)(_sheet.Stored["Sketches"] = new JArray());
            var stored = new JObject { ["Images"] = new JArray() };
            sketches.Add(stored);
            _sheet.Drawing.Dirty = true;
            return new DrawingSketch(_sheet, stored);
        }
    }

    public class DrawingSketch
    {
        private readonly Sheet _sheet;
        private readonly JObject _stored;
        internal DrawingSketch(Sheet sheet, JObject stored) { _sheet = sheet; _stored = stored; }

        public void Edit() { }
        public void ExitEdit() { }
        public SketchImages SketchImages => new SketchImages(_sheet, (JArray)_stored["Images"]);
    }

    public class SketchImages
    {
        private readonly Sheet _sheet;
        private readonly JArray _stored;
        internal SketchImages(Sheet sheet, JArray stored) { _sheet = sheet; _stored = stored; }

        /// <summary>Places a PNG file at 96 dpi with its lower left corner at the position; unlinked, the drawing keeps its bytes.</summary>
        public SketchImage Add(string FullFileName, Point2d Position, bool Link = true)
        {
            var bytes = System.IO.File.ReadAllBytes(Document.Normalize(FullFileName));
            int Pixels(int at) => (bytes[at] << 24) | (bytes[at + 1] << 16) | (bytes[at + 2] << 8) | bytes[at + 3];
            var image = new JObject
            {
                ["File"] = FullFileName, ["X"] = Position.X, ["Y"] = Position.Y,
                ["Width"] = Pixels(16) * 2.54 / 96, ["Height"] = Pixels(20) * 2.54 / 96
            };
            if (!Link) image["Data"] = Convert.ToBase64String(bytes);
            _stored.Add(image);
            _sheet.Drawing.Dirty = true;
            return new SketchImage { Width = (double)image["Width"], Height = (double)image["Height"] };
        }
    }

    public class SketchImage
    {
        public double Width { get; internal set; }
        public double Height { get; internal set; }
    }
}
