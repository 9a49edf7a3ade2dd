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
        kThreadFeatureObject, kShellFeatureObject, kRectangularPatternFeatureObject, kCircularPatternFeatureObject, kMirrorFeatureObject,
        kCoilFeatureObject, kFaceObject, kEdgeObject, kLinearGeneralDimensionObject, kRadiusGeneralDimensionObject,
        kDiameterGeneralDimensionObject, kAngularGeneralDimensionObject
    }

    /// <summary>The numbers are the stand-in's own.</summary>
    public enum PartFeatureExtentDirectionEnum { kPositiveExtentDirection = 1, kNegativeExtentDirection, kSymmetricExtentDirection }

    /// <summary>The numbers are the stand-in's own.</summary>
    public enum PartFeatureOperationEnum { kJoinOperation = 1, kCutOperation, kIntersectOperation, kSurfaceOperation, kNewBodyOperation }

    /// <summary>The numbers are the stand-in's own.</summary>
    public enum PartFeatureExtentEnum { kDistanceExtent = 1, kThroughAllExtent, kToExtent, kFromToExtent, kToNextExtent }

    public class PartComponentDefinition
    {
        private readonly PartDocument _part;
        internal PartComponentDefinition(PartDocument part) { _part = part; }

        public dynamic Document => _part;
        public PartFeatures Features => new PartFeatures(_part);
        public Material Material => new Material { Name = (string)_part.Data["Material"] ?? "Generic" };
        public PlanarSketches Sketches => new PlanarSketches();
        public SurfaceBodies SurfaceBodies => new SurfaceBodies(_part);
        public WorkAxes WorkAxes => new WorkAxes();

        /// <summary>The origin planes: 1 YZ, 2 XZ, 3 XY.</summary>
        public WorkPlanes WorkPlanes => new WorkPlanes();

        public Box RangeBox =>
            _part.Data["RangeBox"] != null ? Box.Of(_part.Data["RangeBox"])
            : Features.Stored.Where(f => f["RangeBox"] != null && (string)f["Operation"] != nameof(PartFeatureOperationEnum.kCutOperation))
                .Select(f => Box.Of(f["RangeBox"])).DefaultIfEmpty(new Box()).Aggregate((a, b) => a.Union(b));
    }

    public class Material
    {
        public string Name { get; internal set; }
    }

    public class PartFeatures : IEnumerable
    {
        private readonly PartDocument _part;
        internal PartFeatures(PartDocument part) { _part = part; }

        internal JArray Stored => _part.Data["Features"] as JArray ?? (JArray)(_part.Data["Features"] = new JArray());
        public int Count => Stored.Count;
        public ExtrudeFeatures ExtrudeFeatures => new ExtrudeFeatures(this);
        public CoilFeatures CoilFeatures => new CoilFeatures(this);
        public IEnumerator GetEnumerator() => Stored.Cast<JObject>().Select(PartFeature.Of).ToList().GetEnumerator();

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

        internal static PartFeature Of(JObject stored)
        {
            switch ((string)stored["Type"])
            {
                case nameof(ObjectTypeEnum.kExtrudeFeatureObject): return new ExtrudeFeature(stored);
                case nameof(ObjectTypeEnum.kHoleFeatureObject): return new HoleFeature(stored);
                case nameof(ObjectTypeEnum.kCoilFeatureObject): return new CoilFeature(stored);
                default: return new PartFeature(stored);
            }
        }
    }

    public class ExtrudeFeature : PartFeature
    {
        internal ExtrudeFeature(JObject stored) : base(stored) { }
        public ExtrudeDefinition Definition => new ExtrudeDefinition { Extent = new DistanceExtent(Stored) };
    }

    public class ExtrudeDefinition
    {
        /// <summary>
        /// Fixed at a distance extent, unlike Inventor, where it reports the extrusion's actual
        /// extent type.
        /// </summary>
        public PartFeatureExtentEnum ExtentType => PartFeatureExtentEnum.kDistanceExtent;
        public object Extent { get; internal set; }
    }

    /// <summary>A feature's extent by distance: its stored "Direction" (positive if none).</summary>
    public class DistanceExtent
    {
        private readonly JObject _stored;
        internal DistanceExtent(JObject stored) { _stored = stored; }
        public PartFeatureExtentDirectionEnum Direction =>
            Enum.TryParse((string)_stored["Direction"], out PartFeatureExtentDirectionEnum direction) ? direction : PartFeatureExtentDirectionEnum.kPositiveExtentDirection;
    }

    /// <summary>A hole; its stored "Extent" names its extent type (through all if none).</summary>
    public class HoleFeature : PartFeature
    {
        internal HoleFeature(JObject stored) : base(stored) { }
        public PartFeatureExtentEnum ExtentType =>
            Enum.TryParse((string)Stored["Extent"], out PartFeatureExtentEnum extent) ? extent : PartFeatureExtentEnum.kThroughAllExtent;
        public object Extent => ExtentType == PartFeatureExtentEnum.kDistanceExtent ? new DistanceExtent(Stored) : null;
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
            // No solid is made. Only a box is recorded: the sketch points' extents, taken as model
            // coordinates on the plane's model axes, and the span along the normal measured from
            // zero. Example: points (0,0) and (2,1) on plane 3 (XY), distance 3, symmetric give X
            // 0..2, Y 0..1, Z -1.5..1.5.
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
                ["Direction"] = ExtentDirection.ToString(),
                ["Distance"] = distance,
                ["RangeBox"] = new JObject { ["MinPoint"] = new JArray(min), ["MaxPoint"] = new JArray(max) }
            };
            _features.Add(stored);
            return new ExtrudeFeature(stored);
        }
    }

    public class CoilFeatures
    {
        private readonly PartFeatures _features;
        internal CoilFeatures(PartFeatures features) { _features = features; }

        /// <summary>Sweeps the profile round the axis; records the pitch, height and the diameters and axial span the profile covers.</summary>
        public CoilFeature AddByPitchAndHeight(Profile Profile, object Axis, object Pitch, object Height, PartFeatureOperationEnum Operation,
                                               bool RotateClockwise = false, bool AxisDirectionReversed = false, object TaperAngle = null)
        {
            // No solid is made. The profile's points are carried into the model, and only two
            // things are kept: their least and greatest distance to the axis, as diameters, and
            // the span of their projection on the axis, both rounded to 6 places. Example: points
            // at distances 1 and 1.5 give Diameters [2, 3]. Pitch and Height must be numbers, and
            // TaperAngle is ignored.
            var axis = (WorkAxis)Axis;
            var points = Profile.Sketch.Points.Select(Profile.Sketch.Plane.ToModel).ToList();
            var radii = points.Select(p => Geometry3d.DistanceToLine(p, axis.Root, axis.Direction)).ToList();
            var along = points.Select(p => Geometry3d.Between(axis.Root, p).DotProduct(Geometry3d.Unit(axis.Direction))).ToList();
            var stored = new JObject
            {
                ["Name"] = "Coil" + (_features.Stored.Count(f => (string)f["Type"] == nameof(ObjectTypeEnum.kCoilFeatureObject)) + 1),
                ["Type"] = nameof(ObjectTypeEnum.kCoilFeatureObject),
                ["Operation"] = Operation.ToString(),
                ["Pitch"] = Convert.ToDouble(Pitch),
                ["Height"] = Convert.ToDouble(Height),
                ["RotateClockwise"] = RotateClockwise,
                ["AxisDirectionReversed"] = AxisDirectionReversed,
                ["Diameters"] = new JArray(Math.Round(2 * radii.Min(), 6), Math.Round(2 * radii.Max(), 6)),
                ["Along"] = new JArray(Math.Round(along.Min(), 6), Math.Round(along.Max(), 6))
            };
            _features.Add(stored);
            return new CoilFeature(stored);
        }
    }

    public class CoilFeature : PartFeature
    {
        internal CoilFeature(JObject stored) : base(stored) { }
    }

    public class WorkPlanes
    {
        // The model axes (0 X, 1 Y, 2 Z) along which each origin plane's sketch axes and normal run.
        private static readonly int[][] Axes = { new[] { 1, 2, 0 }, new[] { 0, 2, 1 }, new[] { 0, 1, 2 } };

        public WorkPlane this[int Index]
        {
            get
            {
                Vector Along(int axis) => new Vector { X = axis == 0 ? 1 : 0, Y = axis == 1 ? 1 : 0, Z = axis == 2 ? 1 : 0 };
                var axes = Axes[Index - 1];
                return new WorkPlane { Axes = axes, Origin = new Point(), XAxis = Along(axes[0]), YAxis = Along(axes[1]) };
            }
        }

        /// <summary>The plane through the line at the angle (radians) to a plane the line runs parallel to.</summary>
        public WorkPlane AddByLinePlaneAndAngle(object Line, object Plane, object Angle, bool Construction = false)
        {
            // The plane is returned but not added to the part, unlike Inventor, which creates a
            // work plane there; Construction is ignored.
            var axis = (WorkAxis)Line;
            var plane = (WorkPlane)Plane;
            var along = Geometry3d.Unit(axis.Direction);
            if (Math.Abs(along.DotProduct(plane.Normal)) > 1e-9) throw new ArgumentException("The line does not run parallel to the plane.");
            var inPlane = Geometry3d.Cross(plane.Normal, along);
            double angle = Convert.ToDouble(Angle), cos = Math.Cos(angle), sin = Math.Sin(angle);
            var second = new Vector { X = cos * inPlane.X + sin * plane.Normal.X, Y = cos * inPlane.Y + sin * plane.Normal.Y, Z = cos * inPlane.Z + sin * plane.Normal.Z };
            return new WorkPlane { Origin = axis.Root, XAxis = along, YAxis = Geometry3d.Unit(second) };
        }
    }

    /// <summary>A plane and its sketch frame: the origin and the directions of the sketch's X and Y.</summary>
    public class WorkPlane
    {
        internal int[] Axes;
        internal Point Origin;
        internal Vector XAxis, YAxis;
        internal Vector Normal => Geometry3d.Unit(Geometry3d.Cross(XAxis, YAxis));

        internal Point ToModel(Point2d point) => new Point
        {
            X = Origin.X + point.X * XAxis.X + point.Y * YAxis.X,
            Y = Origin.Y + point.X * XAxis.Y + point.Y * YAxis.Y,
            Z = Origin.Z + point.X * XAxis.Z + point.Y * YAxis.Z
        };
    }

    public class WorkAxes
    {
        /// <summary>The axis of a cylindrical face.</summary>
        public WorkAxis AddByRevolvedFace(object Face, bool Construction = false)
        {
            // The axis is returned but not added to the part's work axes, unlike Inventor;
            // Construction is ignored.
            var cylinder = ((Face)Face).Geometry as Cylinder ?? throw new ArgumentException("The face is not revolved.");
            return new WorkAxis { Root = cylinder.BasePoint, Direction = cylinder.AxisVector.AsVector() };
        }
    }

    public class WorkAxis
    {
        internal Point Root;
        internal Vector Direction;
    }

    public class PlanarSketches
    {
        /// <summary>
        /// Only a WorkPlane is accepted, while Inventor also takes a planar face; UseFaceEdges is
        /// ignored.
        /// </summary>
        public PlanarSketch Add(object PlanarEntity, bool UseFaceEdges = false) => new PlanarSketch((WorkPlane)PlanarEntity);
    }

    public class PlanarSketch
    {
        internal readonly WorkPlane Plane;
        internal readonly List<Point2d> Points = new List<Point2d>();
        internal PlanarSketch(WorkPlane plane) { Plane = plane; }

        public SketchLines SketchLines => new SketchLines(this);

        public Point2d ModelToSketchSpace(Point Point)
        {
            var offset = Geometry3d.Between(Plane.Origin, Point);
            return new Point2d { X = offset.DotProduct(Plane.XAxis), Y = offset.DotProduct(Plane.YAxis) };
        }

        public SketchCircles SketchCircles => new SketchCircles(this);
        public Profiles Profiles => new Profiles(this);
    }

    public class SketchLines
    {
        private readonly PlanarSketch _sketch;
        internal SketchLines(PlanarSketch sketch) { _sketch = sketch; }

        public SketchLine AddByTwoPoints(object StartPoint, object EndPoint)
        {
            // Only Point2d works here, while Inventor also takes sketch points; the returned line
            // carries nothing, and the sketch keeps just the two points.
            _sketch.Points.Add((Point2d)StartPoint);
            _sketch.Points.Add((Point2d)EndPoint);
            return new SketchLine();
        }

        /// <summary>A regular polygon about the centre; the end point is a corner when inscribed, else the middle of a side.</summary>
        public SketchEntitiesEnumerator AddAsPolygon(int NumberOfSides, object CenterPoint, object EndPoint, bool Inscribed)
        {
            // Only the corners are kept, and the result holds a count, not the lines. With
            // Inscribed false the end point lies mid-side, so the corner radius grows by
            // 1/cos(π/n) and the corners turn by half a side. Example: a hexagon whose end point
            // is at distance 1 gets corners at radius about 1.155, starting 30° past the end
            // point.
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

    public class SketchLine { }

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
            // Only two opposite corners of the circle's bounding square go into the sketch, so
            // extrusions and coils see its square extents.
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

        public void TranslateBy(Vector Vector)
        {
            X += Vector.X; Y += Vector.Y; Z += Vector.Z;
        }

        public bool IsEqualTo(Point Point, double Tolerance = 0) =>
            Math.Abs(X - Point.X) <= Tolerance && Math.Abs(Y - Point.Y) <= Tolerance && Math.Abs(Z - Point.Z) <= Tolerance;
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
