// Stand-in for the host's object model: a part's definition. Its features are kept in the part's
// "Features" key as [ { "Name": "Extrusion1", "Type": "kExtrudeFeatureObject", "RangeBox": ... } ] and
// its extents in "RangeBox": { "MinPoint": [x, y, z], "MaxPoint": [x, y, z] } (cm); without that key
// they are those of its features that add material. Sketches live only while a feature is built: an
// extrusion records the box its profile sweeps.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace Inventor
{
    /// <summary>The kinds of object callers compare; the numbers are the stand-in's own.</summary>
    public enum ObjectTypeEnum
    {
        kExtrudeFeatureObject = 1, kRevolveFeatureObject, kHoleFeatureObject, kFilletFeatureObject, kChamferFeatureObject,
        kThreadFeatureObject, kShellFeatureObject, kRectangularPatternFeatureObject, kCircularPatternFeatureObject, kMirrorFeatureObject
    }

    /// <summary>The numbers are the stand-in's own.</summary>
    public enum PartFeatureExtentDirectionEnum { kPositiveExtentDirection = 1, kNegativeExtentDirection, kSymmetricExtentDirection }

    /// <summary>The numbers are the stand-in's own.</summary>
    public enum PartFeatureOperationEnum { kJoinOperation = 1, kCutOperation, kIntersectOperation, kSurfaceOperation, kNewBodyOperation }

    public class PartComponentDefinition
    {
        private readonly PartDocument _part;
        internal PartComponentDefinition(PartDocument part) { _part = part; }

        public dynamic Document => _part;
        public PartFeatures Features => new PartFeatures(_part);
        public PlanarSketches Sketches => new PlanarSketches();

        /// <summary>The origin planes: 1 YZ, 2 XZ, 3 XY.</summary>
        public WorkPlanes WorkPlanes => new WorkPlanes();

        public Box RangeBox =>
            _part.Data["RangeBox"] != null ? Box.Of(_part.Data["RangeBox"])
            : Features.Stored.Where(f => f["RangeBox"] != null && (string)f["Operation"] != nameof(PartFeatureOperationEnum.kCutOperation))
                .Select(f => Box.Of(f["RangeBox"])).DefaultIfEmpty(new Box()).Aggregate((a, b) => a.Union(b));
    }

    public class PartFeatures : IEnumerable
    {
        private readonly PartDocument _part;
        internal PartFeatures(PartDocument part) { _part = part; }

        internal JArray Stored => _part.Data["Features"] as JArray ?? (JArray)(_part.Data["Features"] = new JArray());
        public int Count => Stored.Count;
        public ExtrudeFeatures ExtrudeFeatures => new ExtrudeFeatures(this);
        public IEnumerator GetEnumerator() => Stored.Cast<JObject>().Select(f => new PartFeature(f)).ToList().GetEnumerator();

        internal void Add(JObject feature)
        {
            Stored.Add(feature);
            _part.Dirty = true;
        }
    }

    public class PartFeature
    {
        internal readonly JObject Stored;
        internal PartFeature(JObject stored) { Stored = stored; }

        public string Name => (string)Stored["Name"];
        public ObjectTypeEnum Type => (ObjectTypeEnum)Enum.Parse(typeof(ObjectTypeEnum), (string)Stored["Type"]);
        public Box RangeBox => Box.Of(Stored["RangeBox"]);
    }

    public class ExtrudeFeature : PartFeature
    {
        internal ExtrudeFeature(JObject stored) : base(stored) { }
    }

    public class ExtrudeFeatures
    {
        private readonly PartFeatures _features;
        internal ExtrudeFeatures(PartFeatures features) { _features = features; }

        /// <summary>Sweeps the profile along its plane's normal by the distance (cm).</summary>
        public ExtrudeFeature AddByDistanceExtent(Profile Profile, object Distance, PartFeatureExtentDirectionEnum ExtentDirection,
                                                  PartFeatureOperationEnum Operation, object TaperAngle = null)
        {
            var distance = Convert.ToDouble(Distance);
            var sketch = Profile.Sketch;
            int u = sketch.Plane.Axes[0], v = sketch.Plane.Axes[1], normal = sketch.Plane.Axes[2];
            double[] min = new double[3], max = new double[3];
            min[u] = sketch.Points.Min(p => p.X);
            max[u] = sketch.Points.Max(p => p.X);
            min[v] = sketch.Points.Min(p => p.Y);
            max[v] = sketch.Points.Max(p => p.Y);
            min[normal] = ExtentDirection == PartFeatureExtentDirectionEnum.kPositiveExtentDirection ? 0
                : ExtentDirection == PartFeatureExtentDirectionEnum.kNegativeExtentDirection ? -distance : -distance / 2;
            max[normal] = min[normal] + distance;
            var stored = new JObject
            {
                ["Name"] = "Extrusion" + (_features.Stored.Count(f => (string)f["Type"] == nameof(ObjectTypeEnum.kExtrudeFeatureObject)) + 1),
                ["Type"] = nameof(ObjectTypeEnum.kExtrudeFeatureObject),
                ["Operation"] = Operation.ToString(),
                ["Distance"] = distance,
                ["RangeBox"] = new JObject { ["MinPoint"] = new JArray(min), ["MaxPoint"] = new JArray(max) }
            };
            _features.Add(stored);
            return new ExtrudeFeature(stored);
        }
    }

    public class WorkPlanes
    {
        // The model axes (0 X, 1 Y, 2 Z) along which each plane's sketch axes and normal run.
        private static readonly int[][] Axes = { new[] { 1, 2, 0 }, new[] { 0, 2, 1 }, new[] { 0, 1, 2 } };
        public WorkPlane this[int Index] => new WorkPlane { Axes = Axes[Index - 1] };
    }

    public class WorkPlane
    {
        internal int[] Axes;
    }

    public class PlanarSketches
    {
        public PlanarSketch Add(object PlanarEntity, bool UseFaceEdges = false) => new PlanarSketch((WorkPlane)PlanarEntity);
    }

    public class PlanarSketch
    {
        internal readonly WorkPlane Plane;
        internal readonly List<Point2d> Points = new List<Point2d>();
        internal PlanarSketch(WorkPlane plane) { Plane = plane; }

        public SketchLines SketchLines => new SketchLines(this);
        public SketchCircles SketchCircles => new SketchCircles(this);
        public Profiles Profiles => new Profiles(this);
    }

    public class SketchLines
    {
        private readonly PlanarSketch _sketch;
        internal SketchLines(PlanarSketch sketch) { _sketch = sketch; }

        /// <summary>A regular polygon about the centre; the end point is a corner when inscribed, else the middle of a side.</summary>
        public SketchEntitiesEnumerator AddAsPolygon(int NumberOfSides, object CenterPoint, object EndPoint, bool Inscribed)
        {
            Point2d center = (Point2d)CenterPoint, end = (Point2d)EndPoint;
            var radius = Math.Sqrt(Math.Pow(end.X - center.X, 2) + Math.Pow(end.Y - center.Y, 2)) / (Inscribed ? 1 : Math.Cos(Math.PI / NumberOfSides));
            var start = Math.Atan2(end.Y - center.Y, end.X - center.X) + (Inscribed ? 0 : Math.PI / NumberOfSides);
            for (var i = 0; i < NumberOfSides; i++)
            {
                var angle = start + 2 * Math.PI * i / NumberOfSides;
                _sketch.Points.Add(new Point2d { X = center.X + radius * Math.Cos(angle), Y = center.Y + radius * Math.Sin(angle) });
            }
            return new SketchEntitiesEnumerator { Count = NumberOfSides };
        }
    }

    public class SketchEntitiesEnumerator
    {
        public int Count { get; internal set; }
    }

    public class SketchCircles
    {
        private readonly PlanarSketch _sketch;
        internal SketchCircles(PlanarSketch sketch) { _sketch = sketch; }

        public SketchCircle AddByCenterRadius(object CenterPoint, double Radius)
        {
            var center = (Point2d)CenterPoint;
            _sketch.Points.Add(new Point2d { X = center.X - Radius, Y = center.Y - Radius });
            _sketch.Points.Add(new Point2d { X = center.X + Radius, Y = center.Y + Radius });
            return new SketchCircle { Radius = Radius };
        }
    }

    public class SketchCircle
    {
        public double Radius { get; internal set; }
    }

    public class Profiles
    {
        private readonly PlanarSketch _sketch;
        internal Profiles(PlanarSketch sketch) { _sketch = sketch; }

        public Profile AddForSolid(bool Combine = true, object Curves = null, object Reserved = null) =>
            _sketch.Points.Count > 0 ? new Profile { Sketch = _sketch } : throw new InvalidOperationException("The sketch holds no closed profile.");
    }

    public class Profile
    {
        internal PlanarSketch Sketch;
    }

    public class Point
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
    }

    public class Box
    {
        public Point MinPoint { get; internal set; } = new Point();
        public Point MaxPoint { get; internal set; } = new Point();

        internal static Box Of(JToken stored)
        {
            Point Read(JToken p) => p is JArray a ? new Point { X = (double)a[0], Y = (double)a[1], Z = (double)a[2] } : new Point();
            return new Box { MinPoint = Read(stored?["MinPoint"]), MaxPoint = Read(stored?["MaxPoint"]) };
        }

        internal Box Union(Box other) => new Box
        {
            MinPoint = new Point { X = Math.Min(MinPoint.X, other.MinPoint.X), Y = Math.Min(MinPoint.Y, other.MinPoint.Y), Z = Math.Min(MinPoint.Z, other.MinPoint.Z) },
            MaxPoint = new Point { X = Math.Max(MaxPoint.X, other.MaxPoint.X), Y = Math.Max(MaxPoint.Y, other.MaxPoint.Y), Z = Math.Max(MaxPoint.Z, other.MaxPoint.Z) }
        };
    }
}
