// Stand-in for the host's object model: a drawing's sheets and views, kept in its "Sheets" key as
// [ { "Name": "Sheet:1", "Size": "kA3DrawingSheetSize", "Width": 42, "Height": 29.7, "Border": { "Margin": 1 },
//     "Views": [ { "Name": "VIEW1", "Model": "Plate.ipt", "Scale": 0.5, "Orientation": "kFrontViewOrientation", "X": 10, "Y": 8 },
//                { "Name": "VIEW2", "Parent": "VIEW1", "Orientation": "kTopViewOrientation", "X": 10, "Y": 20 } ] } ]
// (cm; models relative to the drawing's folder, or absolute while the drawing is unsaved). A sheet has a
// border only when its template gave it one. A projected view shows its parent's model at its parent's
// scale unless it holds its own, seen from above, below, right or left (third-angle) as it lies from the
// parent. A view's size is its model's extents seen from its orientation, times its scale. A sheet's
// "Sketches" hold placed images: [ { "Images": [ { "File": ..., "X": 1, "Y": 1, "Width": 3, "Height": 3,
// "Data": base64 of the image when it is not linked } ] } ]; its parts lists, balloons and retrieved
// dimensions are described in DrawingAnnotations.cs.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace Inventor
{
    /// <summary>
    /// Keeps sheets, views and placed images as JSON in the drawing and works out view sizes and
    /// positions from the referenced models' stored extents rather than from rendered geometry, and
    /// several methods ignore options that Inventor acts on.
    /// </summary>
    public enum ViewOrientationTypeEnum
    {
        kDefaultViewOrientation = 10753, kTopViewOrientation = 10754, kRightViewOrientation = 10755, kBackViewOrientation = 10756,
        kBottomViewOrientation = 10757, kLeftViewOrientation = 10758, kIsoTopRightViewOrientation = 10759, kIsoTopLeftViewOrientation = 10760,
        kIsoBottomRightViewOrientation = 10761, kIsoBottomLeftViewOrientation = 10762, kArbitraryViewOrientation = 10763,
        kFrontViewOrientation = 10764, kCurrentViewOrientation = 10765
    }

    public enum DrawingViewStyleEnum
    {
        kHiddenLineDrawingViewStyle = 32257, kHiddenLineRemovedDrawingViewStyle = 32258, kShadedDrawingViewStyle = 32259,
        kFromBaseDrawingViewStyle = 32260, kShadedHiddenLineDrawingViewStyle = 32261
    }

    public enum PartsListLevelEnum { kStructured = 46593, kFirstLevelComponents = 46593, kPartsOnly = 46594, kStructuredAllLevels = 46595 }

    public enum PageOrientationTypeEnum { kDefaultPageOrientation = 10241, kLandscapePageOrientation = 10242, kPortraitPageOrientation = 10243 }

    public enum DrawingSheetSizeEnum
    {
        kDefaultDrawingSheetSize = 9985, kCustomDrawingSheetSize, kADrawingSheetSize, kBDrawingSheetSize, kCDrawingSheetSize, kDDrawingSheetSize,
        kEDrawingSheetSize, kFDrawingSheetSize, kA0DrawingSheetSize, kA1DrawingSheetSize, kA2DrawingSheetSize, kA3DrawingSheetSize,
        kA4DrawingSheetSize, k9x12InDrawingSheetSize, k12x18InDrawingSheetSize, k18x24InDrawingSheetSize, k24x36InDrawingSheetSize,
        k36x48InDrawingSheetSize, k30x42InDrawingSheetSize
    }

    /// <summary>The numbers are the stand-in's own.</summary>
    public enum DrawingViewTypeEnum { kStandardDrawingViewType = 1, kProjectedDrawingViewType }

    public class Point2d
    {
        public double X { get; set; }
        public double Y { get; set; }
    }

    public class Box2d
    {
        public Point2d MinPoint { get; internal set; }
        public Point2d MaxPoint { get; internal set; }
    }

    public partial class DrawingDocument
    {
        internal JArray StoredSheets => Data["Sheets"] as JArray ?? (JArray)(Data["Sheets"] = new JArray());
        public Sheets Sheets => new Sheets(this);
        public Sheet ActiveSheet => Sheets[Math.Min((int?)Data["ActiveSheet"] ?? 1, Sheets.Count)];
        public SheetFormats SheetFormats => new SheetFormats(this);

        internal string NextViewName()
        {
            var number = ((int?)Data["ViewCount"] ?? 0) + 1;
            Data["ViewCount"] = number;
            return "VIEW" + number;
        }
    }

    public class Sheets : IEnumerable
    {
        private readonly DrawingDocument _drawing;
        internal Sheets(DrawingDocument drawing) { _drawing = drawing; }

        public int Count => _drawing.StoredSheets.Count;
        public Sheet this[int Index] => new Sheet(_drawing, (JObject)_drawing.StoredSheets[Index - 1]);
        public IEnumerator GetEnumerator() => _drawing.StoredSheets.Cast<JObject>().Select(s => new Sheet(_drawing, s)).ToList().GetEnumerator();

        /// <summary>A new sheet without border or title block.</summary>
        public Sheet Add(DrawingSheetSizeEnum Size = DrawingSheetSizeEnum.kDefaultDrawingSheetSize,
                         PageOrientationTypeEnum Orientation = PageOrientationTypeEnum.kDefaultPageOrientation,
                         string SheetName = "", object Width = null, object Height = null)
        {
            var sheet = Append(new JObject());
            if (!string.IsNullOrEmpty(SheetName)) sheet.Name = SheetName;
            if (Width is double width && Height is double height) { sheet.Stored["Width"] = width; sheet.Stored["Height"] = height; }
            sheet.Orientation = Orientation;
            sheet.Size = Size;
            return sheet;
        }

        /// <summary>A new sheet laid out as the format's sheet: size, orientation and border.</summary>
        public Sheet AddUsingSheetFormat(SheetFormat SheetFormat, object Model = null, string SheetName = "", object AdditionalOptions = null,
                                         object TitleBlockPromptStrings = null, object BorderPromptStrings = null)
        {
            // Model and the prompt strings are ignored, and no views come from the format because
            // SheetFormats.Add keeps none, whereas in Inventor a sheet format can carry views that
            // are created for the given model.
            var sheet = Append((JObject)SheetFormat.Stored["Sheet"].DeepClone());
            if (!string.IsNullOrEmpty(SheetName)) sheet.Name = SheetName;
            return sheet;
        }

        private Sheet Append(JObject stored)
        {
            stored["Name"] = "Sheet:" + (Count + 1);
            _drawing.StoredSheets.Add(stored);
            _drawing.Dirty = true;
            return new Sheet(_drawing, stored);
        }
    }

    public class SheetFormats
    {
        private readonly DrawingDocument _drawing;
        internal SheetFormats(DrawingDocument drawing) { _drawing = drawing; }

        private JArray Stored => _drawing.Data["SheetFormats"] as JArray ?? (JArray)(_drawing.Data["SheetFormats"] = new JArray());
        public int Count => Stored.Count;
        public SheetFormat this[int Index] => new SheetFormat((JObject)Stored[Index - 1]);

        /// <summary>Keeps the sheet's layout (not its views) under a name.</summary>
        public SheetFormat Add(Sheet Sheet, string Name)
        {
            var layout = new JObject(Sheet.Stored.Properties().Where(p => p.Name != "Views" && p.Name != "Name").Select(p => new JProperty(p.Name, p.Value.DeepClone())));
            var stored = new JObject { ["Name"] = Name, ["Sheet"] = layout };
            Stored.Add(stored);
            _drawing.Dirty = true;
            return new SheetFormat(stored);
        }
    }

    public class SheetFormat
    {
        internal readonly JObject Stored;
        internal SheetFormat(JObject stored) { Stored = stored; }
        public string Name => (string)Stored["Name"];
    }

    public class Sheet
    {
        // Landscape width and height (cm) of each standard size.
        private static readonly Dictionary<DrawingSheetSizeEnum, (double, double)> Sizes = new Dictionary<DrawingSheetSizeEnum, (double, double)>
        {
            [DrawingSheetSizeEnum.kADrawingSheetSize] = (27.94, 21.59), [DrawingSheetSizeEnum.kBDrawingSheetSize] = (43.18, 27.94),
            [DrawingSheetSizeEnum.kCDrawingSheetSize] = (55.88, 43.18), [DrawingSheetSizeEnum.kDDrawingSheetSize] = (86.36, 55.88),
            [DrawingSheetSizeEnum.kEDrawingSheetSize] = (111.76, 86.36), [DrawingSheetSizeEnum.kFDrawingSheetSize] = (101.6, 71.12),
            [DrawingSheetSizeEnum.kA0DrawingSheetSize] = (118.9, 84.1), [DrawingSheetSizeEnum.kA1DrawingSheetSize] = (84.1, 59.4),
            [DrawingSheetSizeEnum.kA2DrawingSheetSize] = (59.4, 42), [DrawingSheetSizeEnum.kA3DrawingSheetSize] = (42, 29.7),
            [DrawingSheetSizeEnum.kA4DrawingSheetSize] = (29.7, 21), [DrawingSheetSizeEnum.k9x12InDrawingSheetSize] = (30.48, 22.86),
            [DrawingSheetSizeEnum.k12x18InDrawingSheetSize] = (45.72, 30.48), [DrawingSheetSizeEnum.k18x24InDrawingSheetSize] = (60.96, 45.72),
            [DrawingSheetSizeEnum.k24x36InDrawingSheetSize] = (91.44, 60.96), [DrawingSheetSizeEnum.k36x48InDrawingSheetSize] = (121.92, 91.44),
            [DrawingSheetSizeEnum.k30x42InDrawingSheetSize] = (106.68, 76.2)
        };

        internal readonly DrawingDocument Drawing;
        internal readonly JObject Stored;
        internal Sheet(DrawingDocument drawing, JObject stored) { Drawing = drawing; Stored = stored; }

        public string Name { get => (string)Stored["Name"]; set { Stored["Name"] = value; Drawing.Dirty = true; } }
        public double Width => (double?)Stored["Width"] ?? 42.0;
        public double Height => (double?)Stored["Height"] ?? 29.7;

        /// <summary>Width and height follow the size and the orientation.</summary>
        public DrawingSheetSizeEnum Size
        {
            get => Enum.TryParse((string)Stored["Size"], out DrawingSheetSizeEnum size) ? size : DrawingSheetSizeEnum.kDefaultDrawingSheetSize;
            set { if (value != DrawingSheetSizeEnum.kDefaultDrawingSheetSize) Stored["Size"] = value.ToString(); Layout(); }
        }

        public PageOrientationTypeEnum Orientation
        {
            get => Enum.TryParse((string)Stored["Orientation"], out PageOrientationTypeEnum orientation) ? orientation : PageOrientationTypeEnum.kLandscapePageOrientation;
            set { if (value != PageOrientationTypeEnum.kDefaultPageOrientation) Stored["Orientation"] = value.ToString(); Layout(); }
        }

        private void Layout()
        {
            var (width, height) = Sizes.TryGetValue(Size, out var landscape) ? landscape : (Math.Max(Width, Height), Math.Min(Width, Height));
            var portrait = Orientation == PageOrientationTypeEnum.kPortraitPageOrientation;
            Stored["Width"] = portrait ? height : width;
            Stored["Height"] = portrait ? width : height;
            Drawing.Dirty = true;
        }

        /// <summary>The template's border, inset by its margin; null when the sheet has none.</summary>
        public Border Border => Stored["Border"] is JObject border ? new Border(this, (double?)border["Margin"] ?? 1.0) : null;

        public DrawingViews DrawingViews => new DrawingViews(this);
        public DrawingSketches Sketches => new DrawingSketches(this);
        public PartsLists PartsLists => new PartsLists(this);
        public Balloons Balloons => new Balloons(this);
        public DrawingDimensions DrawingDimensions => new DrawingDimensions(this);
        public GeometryIntent CreateGeometryIntent(object Geometry, object Intent = null) => new GeometryIntent { Geometry = Geometry, Intent = Intent };

        internal JArray Array(string key) => Stored[key] as JArray ?? (JArray)(Stored[key] = new JArray());
        internal JArray StoredViews => Array("Views");
    }

    public class Border
    {
        internal Border(Sheet sheet, double margin)
        {
            RangeBox = new Box2d { MinPoint = new Point2d { X = margin, Y = margin }, MaxPoint = new Point2d { X = sheet.Width - margin, Y = sheet.Height - margin } };
        }
        public Box2d RangeBox { get; }
    }

    public class DrawingViews : IEnumerable
    {
        private readonly Sheet _sheet;
        internal DrawingViews(Sheet sheet) { _sheet = sheet; }

        public int Count => _sheet.StoredViews.Count;
        public DrawingView this[int Index] => new DrawingView(_sheet, (JObject)_sheet.StoredViews[Index - 1]);
        public IEnumerator GetEnumerator() => _sheet.StoredViews.Cast<JObject>().Select(v => new DrawingView(_sheet, v)).ToList().GetEnumerator();

        /// <summary>A view of the model centred at the position.</summary>
        public DrawingView AddBaseView(_Document Model, Point2d Position, double Scale, ViewOrientationTypeEnum ViewOrientation,
                                       DrawingViewStyleEnum ViewStyle, string ModelViewName = "", object ArbitraryCamera = null, object AdditionalOptions = null)
        {
            // ArbitraryCamera is ignored, so kArbitraryViewOrientation is kept only as a stored
            // name, while in Inventor that camera sets the direction the view looks from.
            var path = ((Document)Model).FullFileName;
            _sheet.Drawing.Reference(path);
            var orientation = ViewOrientation == ViewOrientationTypeEnum.kDefaultViewOrientation || ViewOrientation == ViewOrientationTypeEnum.kCurrentViewOrientation
                ? ViewOrientationTypeEnum.kFrontViewOrientation : ViewOrientation;
            return Add(new JObject
            {
                ["Model"] = _sheet.Drawing.ReferenceTo(path), ["Scale"] = Scale, ["Orientation"] = orientation.ToString(), ["Style"] = ViewStyle.ToString()
            }, Position);
        }

        /// <summary>A view of the parent's model from the side it lies on; at the parent's scale unless one is given.</summary>
        public DrawingView AddProjectedView(DrawingView ParentView, Point2d Position, DrawingViewStyleEnum ViewStyle, object Scale = null)
        {
            double dx = Position.X - ParentView.Position.X, dy = Position.Y - ParentView.Position.Y;
            ViewOrientationTypeEnum orientation;
            if (Math.Abs(dx) > 2 * Math.Abs(dy)) orientation = dx > 0 ? ViewOrientationTypeEnum.kRightViewOrientation : ViewOrientationTypeEnum.kLeftViewOrientation;
            else if (Math.Abs(dy) > 2 * Math.Abs(dx)) orientation = dy > 0 ? ViewOrientationTypeEnum.kTopViewOrientation : ViewOrientationTypeEnum.kBottomViewOrientation;
            else orientation = dy > 0 ? (dx > 0 ? ViewOrientationTypeEnum.kIsoTopRightViewOrientation : ViewOrientationTypeEnum.kIsoTopLeftViewOrientation)
                                      : (dx > 0 ? ViewOrientationTypeEnum.kIsoBottomRightViewOrientation : ViewOrientationTypeEnum.kIsoBottomLeftViewOrientation);
            var stored = new JObject { ["Parent"] = ParentView.Name, ["Orientation"] = orientation.ToString(), ["Style"] = ViewStyle.ToString() };
            if (Scale is double scale) stored["Scale"] = scale;
            return Add(stored, Position);
        }

        private DrawingView Add(JObject stored, Point2d position)
        {
            stored.AddFirst(new JProperty("Name", _sheet.Drawing.NextViewName()));
            stored["X"] = position.X;
            stored["Y"] = position.Y;
            _sheet.StoredViews.Add(stored);
            _sheet.Drawing.Dirty = true;
            return new DrawingView(_sheet, stored);
        }
    }

    public class Camera
    {
        public ViewOrientationTypeEnum ViewOrientationType { get; internal set; }
    }

    public class DocumentDescriptor
    {
        private readonly Document _holder;
        internal DocumentDescriptor(Document holder, string fullDocumentName) { _holder = holder; FullDocumentName = fullDocumentName; }
        public string FullDocumentName { get; }
        public DocumentTypeEnum ReferencedDocumentType => Document.TypeOf(FullDocumentName, null);
        public FileDescriptor ReferencedFileDescriptor => new FileDescriptor(_holder.App, FullDocumentName, _holder);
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
        public DocumentDescriptor ReferencedDocumentDescriptor => new DocumentDescriptor(_sheet.Drawing, ModelPath);

        public DrawingViewStyleEnum ViewStyle
        {
            get => Enum.TryParse((string)Stored["Style"], out DrawingViewStyleEnum style) && style != DrawingViewStyleEnum.kFromBaseDrawingViewStyle
                ? style : ParentView?.ViewStyle ?? DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle;
            set { Stored["Style"] = value.ToString(); _sheet.Drawing.Dirty = true; }
        }

        public bool ShowScale { get => (bool?)Stored["ShowScale"] ?? false; set => Stored["ShowScale"] = value; }
        public bool ShowName { get => (bool?)Stored["ShowName"] ?? false; set => Stored["ShowName"] = value; }
        public bool ShowLabel { get => (bool?)Stored["ShowLabel"] ?? false; set => Stored["ShowLabel"] = value; }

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

        public double Width => Seen(Size()).X * Scale;
        public double Height => Seen(Size()).Y * Scale;

        /// <summary>Removes the view and the views projected from it.</summary>
        public void Delete()
        {
            foreach (var child in _sheet.DrawingViews.Cast<DrawingView>().Where(v => (string)v.Stored["Parent"] == Name).ToList()) child.Delete();
            Stored.Remove();
            _sheet.Drawing.Dirty = true;
        }

        public Point2d SheetToDrawingViewSpace(Point2d SheetCoordinates) =>
            new Point2d { X = (SheetCoordinates.X - Position.X) / Scale, Y = (SheetCoordinates.Y - Position.Y) / Scale };

        public Point2d DrawingViewToSheetSpace(Point2d DrawingViewCoordinates) =>
            new Point2d { X = Position.X + DrawingViewCoordinates.X * Scale, Y = Position.Y + DrawingViewCoordinates.Y * Scale };

        /// <summary>The curves an occurrence of the view's assembly shows: one, through the middle of its placed extents.</summary>
        public DrawingCurvesEnumerator get_DrawingCurves(object ModelObject = null)
        {
            // With no ComponentOccurrence, including the default null, the result is empty,
            // whereas Inventor returns all of the view's curves when ModelObject is left out.
            var curves = new List<DrawingCurve>();
            if (ModelObject is ComponentOccurrence occurrence)
            {
                var box = occurrence.PlacedExtents;
                var middle = new Point { X = (box.MinPoint.X + box.MaxPoint.X) / 2, Y = (box.MinPoint.Y + box.MaxPoint.Y) / 2, Z = (box.MinPoint.Z + box.MaxPoint.Z) / 2 };
                curves.Add(new DrawingCurve { Parent = this, Occurrence = occurrence.Name, MidPoint = ToSheet(middle) });
            }
            return new DrawingCurvesEnumerator(curves);
        }

        private Point Size()
        {
            var box = _sheet.Drawing.Extents(ModelPath);
            return new Point { X = box.MaxPoint.X - box.MinPoint.X, Y = box.MaxPoint.Y - box.MinPoint.Y, Z = box.MaxPoint.Z - box.MinPoint.Z };
        }

        /// <summary>A model point where the view shows it on the sheet.</summary>
        private Point2d ToSheet(Point point)
        {
            var box = _sheet.Drawing.Extents(ModelPath);
            var offset = new Point { X = point.X - (box.MinPoint.X + box.MaxPoint.X) / 2, Y = point.Y - (box.MinPoint.Y + box.MaxPoint.Y) / 2, Z = point.Z - (box.MinPoint.Z + box.MaxPoint.Z) / 2 };
            var seen = Project(offset);
            return new Point2d { X = Position.X + seen.X * Scale, Y = Position.Y + seen.Y * Scale };
        }

        /// <summary>A model vector as the view's orientation shows it.</summary>
        private Point2d Project(Point v)
        {
            double cos = Math.Cos(Math.PI / 6), sin = Math.Sin(Math.PI / 6);
            switch (Orientation)
            {
                case ViewOrientationTypeEnum.kTopViewOrientation: return new Point2d { X = v.X, Y = -v.Z };
                case ViewOrientationTypeEnum.kBottomViewOrientation: return new Point2d { X = v.X, Y = v.Z };
                case ViewOrientationTypeEnum.kRightViewOrientation: return new Point2d { X = -v.Z, Y = v.Y };
                case ViewOrientationTypeEnum.kLeftViewOrientation: return new Point2d { X = v.Z, Y = v.Y };
                case ViewOrientationTypeEnum.kBackViewOrientation: return new Point2d { X = -v.X, Y = v.Y };
                case ViewOrientationTypeEnum.kIsoTopRightViewOrientation: case ViewOrientationTypeEnum.kIsoTopLeftViewOrientation:
                case ViewOrientationTypeEnum.kIsoBottomRightViewOrientation: case ViewOrientationTypeEnum.kIsoBottomLeftViewOrientation:
                    return new Point2d { X = (v.X - v.Z) * cos, Y = v.Y - (v.X + v.Z) * sin };
                default: return new Point2d { X = v.X, Y = v.Y };
            }
        }

        /// <summary>The extents of a box of that size as the orientation shows them (an isometric view shows the box's outline).</summary>
        private Point2d Seen(Point size)
        {
            switch (Orientation)
            {
                case ViewOrientationTypeEnum.kTopViewOrientation: case ViewOrientationTypeEnum.kBottomViewOrientation: return new Point2d { X = size.X, Y = size.Z };
                case ViewOrientationTypeEnum.kLeftViewOrientation: case ViewOrientationTypeEnum.kRightViewOrientation: return new Point2d { X = size.Z, Y = size.Y };
                case ViewOrientationTypeEnum.kIsoTopRightViewOrientation: case ViewOrientationTypeEnum.kIsoTopLeftViewOrientation:
                case ViewOrientationTypeEnum.kIsoBottomRightViewOrientation: case ViewOrientationTypeEnum.kIsoBottomLeftViewOrientation:
                    return new Point2d { X = (size.X + size.Z) * Math.Cos(Math.PI / 6), Y = size.Y + (size.X + size.Z) * Math.Sin(Math.PI / 6) };
                default: return new Point2d { X = size.X, Y = size.Y };
            }
        }
    }

    public class DrawingSketches
    {
        private readonly Sheet _sheet;
        internal DrawingSketches(Sheet sheet) { _sheet = sheet; }

        public DrawingSketch Add()
        {
            var stored = new JObject { ["Images"] = new JArray() };
            _sheet.Array("Sketches").Add(stored);
            _sheet.Drawing.Dirty = true;
            return new DrawingSketch(_sheet, stored);
        }
    }

    public class DrawingSketch
    {
        private readonly Sheet _sheet;
        private readonly JObject _stored;
        internal DrawingSketch(Sheet sheet, JObject stored) { _sheet = sheet; _stored = stored; }

        /// <summary>
        /// Edit and ExitEdit do nothing here, while in Inventor they open the sketch for editing
        /// and close it again.
        /// </summary>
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
            // Any file is read as a PNG, so width and height are taken from the big-endian numbers
            // at bytes 16 and 20, where a PNG header keeps them, and Inventor also places images
            // in other formats such as BMP and JPEG.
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
