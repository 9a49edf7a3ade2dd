// Stand-in for the host's object model: what a sheet carries besides views, kept in the sheet's keys
// "PartsLists": [ { "View": "VIEW1", "X": 40, "Y": 28, "Level": "kPartsOnly", "ColumnWidths": [ 3, 3, 3, 3 ],
//   "Rows": [ { "Item": 1, "Part Number": "Pin", "Quantity": 2, "File": "Pin.ipt" } ] } ] (the placement point
// is the list's top right corner; a row is 0.6 cm high), "Balloons": [ { "View", "Occurrence", "X", "Y" } ] and
// "Dimensions": [ { "View", "Feature", "Value" } ] (model dimensions retrieved into a view: one per part
// feature with a distance). Also transient collections and transactions.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace Inventor
{
    /// <summary>
    /// Keeps parts lists, balloons and retrieved dimensions as JSON under the sheet and works them
    /// out from the stored model data, with no drawing geometry behind them, and several members
    /// hand back fixed or empty objects where Inventor's carry full data.
    /// </summary>
    public class PartsLists : IEnumerable
    {
        private readonly Sheet _sheet;
        internal PartsLists(Sheet sheet) { _sheet = sheet; }

        public int Count => _sheet.Array("PartsLists").Count;
        public IEnumerator GetEnumerator() => _sheet.Array("PartsLists").Cast<JObject>().Select(p => new PartsList(_sheet, p)).ToList().GetEnumerator();

        /// <summary>The bill of materials of the view's assembly, one row per part (parts only) or per first-level component.</summary>
        public PartsList Add(object ViewOrModel, Point2d PlacementPoint, PartsListLevelEnum Level = PartsListLevelEnum.kStructured,
                             object NumberingScheme = null, int NumberOfSections = 1, bool WrapLeft = false)
        {
            var view = (DrawingView)ViewOrModel;
            var assembly = _sheet.Drawing.App.Documents.Open(view.ModelPath, false) as AssemblyDocument
                           ?? throw new ArgumentException("A parts list needs a view of an assembly.");
            var rows = (Level == PartsListLevelEnum.kPartsOnly ? assembly.ComponentDefinition.BOM.PartsOnlyRows() : assembly.ComponentDefinition.BOM.FirstLevelRows())
                .Select((row, index) => new JObject
                {
                    ["Item"] = index + 1,
                    ["Part Number"] = Convert.ToString(row.Document.PropertySets["Design Tracking Properties"]["Part Number"].Value),
                    ["Quantity"] = row.Quantity,
                    ["File"] = _sheet.Drawing.ReferenceTo(row.Document.FullFileName)
                });
            var stored = new JObject
            {
                ["View"] = view.Name, ["X"] = PlacementPoint.X, ["Y"] = PlacementPoint.Y, ["Level"] = Level.ToString(),
                ["ColumnWidths"] = new JArray(3.0, 3.0, 3.0, 3.0), ["Rows"] = new JArray(rows)
            };
            _sheet.Array("PartsLists").Add(stored);
            _sheet.Drawing.Dirty = true;
            return new PartsList(_sheet, stored);
        }
    }

    public class PartsList
    {
        private readonly Sheet _sheet;
        private readonly JObject _stored;
        internal PartsList(Sheet sheet, JObject stored) { _sheet = sheet; _stored = stored; }

        public PartsListColumns PartsListColumns => new PartsListColumns((JArray)_stored["ColumnWidths"]);

        public Box2d RangeBox
        {
            get
            {
                double x = (double)_stored["X"], y = (double)_stored["Y"];
                var width = _stored["ColumnWidths"].Sum(w => (double)w);
                var height = (_stored["Rows"].Count() + 1) * 0.6;
                return new Box2d { MinPoint = new Point2d { X = x - width, Y = y - height }, MaxPoint = new Point2d { X = x, Y = y } };
            }
        }

        /// <summary>Numbers the rows 1, 2, 3... in their order.</summary>
        public void Renumber()
        {
            var item = 1;
            foreach (var row in _stored["Rows"]) row["Item"] = item++;
            _sheet.Drawing.Dirty = true;
        }
    }

    public class PartsListColumns : IEnumerable
    {
        private readonly JArray _widths;
        internal PartsListColumns(JArray widths) { _widths = widths; }
        public int Count => _widths.Count;
        public IEnumerator GetEnumerator() => Enumerable.Range(0, _widths.Count).Select(i => new PartsListColumn(_widths, i)).GetEnumerator();
    }

    public class PartsListColumn
    {
        private readonly JArray _widths;
        private readonly int _index;
        internal PartsListColumn(JArray widths, int index) { _widths = widths; _index = index; }
        public double Width { get => (double)_widths[_index]; set => _widths[_index] = value; }
    }

    public class Balloons : IEnumerable
    {
        private readonly Sheet _sheet;
        internal Balloons(Sheet sheet) { _sheet = sheet; }

        public int Count => _sheet.Array("Balloons").Count;
        /// <summary>
        /// Enumerating gives one empty Balloon for each stored entry, while Inventor's balloons
        /// expose their position, leader and item values.
        /// </summary>
        public IEnumerator GetEnumerator() => _sheet.Array("Balloons").Select(b => new Balloon()).ToList().GetEnumerator();

        /// <summary>A balloon at the first leader point, attached by the last one (a geometry intent on a curve).</summary>
        public Balloon Add(ObjectCollection LeaderPoints, object VirtualComponent = null, object Level = null, object NumberingScheme = null,
                           object BalloonStyle = null, object Layer = null)
        {
            var at = (Point2d)LeaderPoints[1];
            var curve = (DrawingCurve)((GeometryIntent)LeaderPoints[LeaderPoints.Count]).Geometry;
            _sheet.Array("Balloons").Add(new JObject { ["View"] = curve.Parent.Name, ["Occurrence"] = curve.Occurrence, ["X"] = at.X, ["Y"] = at.Y });
            _sheet.Drawing.Dirty = true;
            return new Balloon();
        }
    }

    public class Balloon { }

    public class GeometryIntent
    {
        public object Geometry { get; internal set; }
        public object Intent { get; internal set; }
    }

    public class DrawingCurve
    {
        public Point2d MidPoint { get; internal set; }
        public DrawingView Parent { get; internal set; }
        internal string Occurrence;
    }

    public class DrawingCurvesEnumerator : ObjectList<DrawingCurve>
    {
        internal DrawingCurvesEnumerator(List<DrawingCurve> items) : base(items) { }
        public DrawingCurve this[int Index] => Items[Index - 1];
    }

    public class DrawingDimensions : IEnumerable
    {
        private readonly Sheet _sheet;
        internal DrawingDimensions(Sheet sheet) { _sheet = sheet; }

        public GeneralDimensions GeneralDimensions => new GeneralDimensions(_sheet);
        public int Count => _sheet.Array("Dimensions").Count;
        /// <summary>
        /// Every stored dimension comes back as a LinearGeneralDimension, whereas Inventor returns
        /// each dimension as its own type, such as radius or angular.
        /// </summary>
        public IEnumerator GetEnumerator() => _sheet.Array("Dimensions").Cast<JObject>().Select(d => new LinearGeneralDimension(d)).ToList().GetEnumerator();
    }

    public class GeneralDimensions
    {
        private readonly Sheet _sheet;
        internal GeneralDimensions(Sheet sheet) { _sheet = sheet; }

        /// <summary>The model dimensions a view of a part can show: one per feature with a distance.</summary>
        public ObjectCollection GetRetrievableDimensions(object ViewOrSketch, object Sheet = null)
        {
            var collection = new ObjectCollection();
            if (_sheet.Drawing.App.Documents.Open(((DrawingView)ViewOrSketch).ModelPath, false) is PartDocument part)
                foreach (var feature in part.ComponentDefinition.Features.Stored.Cast<JObject>().Where(f => f["Distance"] != null))
                    collection.Add(PartFeature.Of(feature));
            return collection;
        }

        public GeneralDimensionsEnumerator Retrieve(DrawingView View, object DimensionsToRetrieve = null)
        {
            var retrieved = new List<DrawingDimension>();
            foreach (PartFeature feature in (ObjectCollection)DimensionsToRetrieve ?? GetRetrievableDimensions(View))
            {
                var stored = new JObject { ["View"] = View.Name, ["Feature"] = feature.Name, ["Value"] = feature.Stored["Distance"] };
                _sheet.Array("Dimensions").Add(stored);
                retrieved.Add(new LinearGeneralDimension(stored));
            }
            _sheet.Drawing.Dirty = true;
            return new GeneralDimensionsEnumerator(retrieved);
        }
    }

    public class GeneralDimensionsEnumerator : ObjectList<DrawingDimension>
    {
        internal GeneralDimensionsEnumerator(List<DrawingDimension> items) : base(items) { }
    }

    public class DrawingDimension
    {
        internal readonly JObject Stored;
        internal DrawingDimension(JObject stored) { Stored = stored; }
        public virtual ObjectTypeEnum Type => ObjectTypeEnum.kLinearGeneralDimensionObject;
        public DimensionText Text => new DimensionText(Stored);
    }

    public class DimensionText
    {
        private readonly JObject _stored;
        internal DimensionText(JObject stored) { _stored = stored; }
        public Point2d Origin
        {
            get => new Point2d { X = (double?)_stored["TextX"] ?? 0, Y = (double?)_stored["TextY"] ?? 0 };
            set { _stored["TextX"] = value.X; _stored["TextY"] = value.Y; }
        }
    }

    public class LinearGeneralDimension : DrawingDimension
    {
        internal LinearGeneralDimension(JObject stored) : base(stored) { }
        /// <summary>
        /// Gives a fresh intent with no geometry, while in Inventor IntentOne returns the intent
        /// the dimension is attached to.
        /// </summary>
        public GeometryIntent IntentOne => new GeometryIntent();
    }

    public class RadiusGeneralDimension : DrawingDimension
    {
        internal RadiusGeneralDimension(JObject stored) : base(stored) { }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kRadiusGeneralDimensionObject;
        public GeometryIntent Intent => new GeometryIntent();
    }

    public class DiameterGeneralDimension : DrawingDimension
    {
        internal DiameterGeneralDimension(JObject stored) : base(stored) { }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kDiameterGeneralDimensionObject;
        public GeometryIntent Intent => new GeometryIntent();
    }

    public class AngularGeneralDimension : DrawingDimension
    {
        internal AngularGeneralDimension(JObject stored) : base(stored) { }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kAngularGeneralDimensionObject;
        public GeometryIntent IntentOne => new GeometryIntent();
    }

    public class ObjectCollection : IEnumerable
    {
        private readonly List<object> _items = new List<object>();
        public int Count => _items.Count;
        public object this[int Index] => _items[Index - 1];
        public void Add(object Object) => _items.Add(Object);
        public IEnumerator GetEnumerator() => _items.GetEnumerator();
    }

    public class TransientObjects
    {
        /// <summary>
        /// The Collection argument is ignored and the result always starts empty, whereas in
        /// Inventor the new collection is filled with that collection's items.
        /// </summary>
        public ObjectCollection CreateObjectCollection(object Collection = null) => new ObjectCollection();
        public TranslationContext CreateTranslationContext() => new TranslationContext();
        public NameValueMap CreateNameValueMap() => new NameValueMap();
        public DataMedium CreateDataMedium() => new DataMedium();
    }

    public class TransactionManager
    {
        public Transaction StartTransaction(_Document DocumentObject, string DisplayName) => new Transaction();
    }

    /// <summary>Changes are kept as they are made; a transaction only groups them.</summary>
    public class Transaction
    {
        public void End() { }
        /// <summary>
        /// Abort leaves every change in place here, while Inventor's Abort undoes what was done
        /// since StartTransaction.
        /// </summary>
        public void Abort() { }
    }
}
