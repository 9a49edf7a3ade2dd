// Stand-in for the host's object model: a part's faces and edges, lines and units. Faces are kept in
// the part's "Faces" key, e.g. a shaft { "SurfaceType": "kCylinderSurface", "BasePoint": [0, 0, 0],
// "Axis": [0, 0, 1], "Radius": 0.5, "Length": 3 } (cm; "Interior": true for a hole, whose normals point
// to the axis) or a flat end { "SurfaceType": "kPlaneSurface" }; edges in "Edges" as { "Point": [x, y, z] },
// a point of the (circular) edge. A document's "LengthUnits" names its length unit (millimetres if none).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace Inventor
{
    /// <summary>The numbers are the stand-in's own.</summary>
    public enum SurfaceTypeEnum { kPlaneSurface = 1, kCylinderSurface, kConeSurface, kSphereSurface, kTorusSurface, kBSplineSurface }

    /// <summary>The numbers are the stand-in's own.</summary>
    public enum UnitsTypeEnum
    {
        kCentimeterLengthUnits = 1, kMillimeterLengthUnits, kMeterLengthUnits, kKilometerLengthUnits, kInchLengthUnits, kFootLengthUnits,
        kYardLengthUnits, kMileLengthUnits
    }

    public class UnitsOfMeasure
    {
        private static readonly Dictionary<string, double> Centimetres = new Dictionary<string, double>
        {
            ["cm"] = 1, ["mm"] = 0.1, ["m"] = 100, ["km"] = 100000, ["in"] = 2.54, ["ft"] = 30.48, ["yd"] = 91.44, ["mi"] = 160934.4
        };
        private readonly Document _document;
        internal UnitsOfMeasure(Document document) { _document = document; }

        public UnitsTypeEnum LengthUnits =>
            Enum.TryParse((string)_document?.Data["LengthUnits"], out UnitsTypeEnum units) ? units : UnitsTypeEnum.kMillimeterLengthUnits;

        /// <summary>
        /// Units here must be one of the listed abbreviation strings, or the call throws; Inventor
        /// also accepts UnitsTypeEnum values.
        /// </summary>
        public double ConvertUnits(double Value, object InputUnits, object OutputUnits) =>
            Centimetres.TryGetValue((string)InputUnits, out var from) && Centimetres.TryGetValue((string)OutputUnits, out var to)
                ? Value * from / to : throw new ArgumentException($"Unknown unit {InputUnits} or {OutputUnits}");
    }

    /// <summary>What the user has picked in a document.</summary>
    public class SelectSet : IEnumerable
    {
        private readonly List<object> _items = new List<object>();
        public int Count => _items.Count;
        public void Select(object Entity) => _items.Add(Entity);
        public void Clear() => _items.Clear();
        public IEnumerator GetEnumerator() => _items.ToList().GetEnumerator();
    }

    public class SurfaceBodies
    {
        private readonly PartDocument _part;
        internal SurfaceBodies(PartDocument part) { _part = part; }
        /// <summary>
        /// Fixed at one here, unlike Inventor, where the count follows the part's solid and surface
        /// bodies.
        /// </summary>
        public int Count => 1;
        /// <summary>
        /// Any index gives the part's one body here, unlike Inventor, which returns the body at
        /// that 1-based index and fails past the count.
        /// </summary>
        public SurfaceBody this[int Index] => new SurfaceBody(_part);
    }

    public class SurfaceBody
    {
        private readonly PartDocument _part;
        internal SurfaceBody(PartDocument part) { _part = part; }

        public Faces Faces => new Faces((_part.Data["Faces"] as JArray ?? new JArray()).Cast<JObject>().Select(f => new Face(f)).ToList());
        public Edges Edges => new Edges((_part.Data["Edges"] as JArray ?? new JArray()).Cast<JObject>().Select(e => new Edge(e)).ToList());
    }

    public class Faces : ObjectList<Face>
    {
        internal Faces(List<Face> items) : base(items) { }
        public Face this[int Index] => Items[Index - 1];
    }

    public class Edges : ObjectList<Edge>
    {
        internal Edges(List<Edge> items) : base(items) { }
        public Edge this[int Index] => Items[Index - 1];
    }

    public class Face
    {
        internal readonly JObject Stored;
        internal Face(JObject stored) { Stored = stored; }

        public ObjectTypeEnum Type => ObjectTypeEnum.kFaceObject;
        public SurfaceTypeEnum SurfaceType => (SurfaceTypeEnum)Enum.Parse(typeof(SurfaceTypeEnum), (string)Stored["SurfaceType"]);
        /// <summary>
        /// Only cylinders get geometry here and every other face gives null, unlike Inventor, which
        /// returns a plane, cone, sphere or other surface object.
        /// </summary>
        public object Geometry => SurfaceType == SurfaceTypeEnum.kCylinderSurface ? Cylinder : null;
        public SurfaceEvaluator Evaluator => new SurfaceEvaluator(this);

        internal Cylinder Cylinder => new Cylinder
        {
            Radius = (double)Stored["Radius"],
            BasePoint = Geometry3d.PointOf(Stored["BasePoint"]),
            AxisVector = new UnitVector(Geometry3d.VectorOf(Stored["Axis"]))
        };
        internal double Length => (double)Stored["Length"];
        internal bool Interior => (bool?)Stored["Interior"] ?? false;
    }

    /// <summary>Points and normals of a cylindrical face: the first parameter goes round it, the second along it.</summary>
    public class SurfaceEvaluator
    {
        private readonly Face _face;
        internal SurfaceEvaluator(Face face) { _face = face; }

        private (Point Point, Vector Radial) At(double[] parameters)
        {
            var cylinder = _face.Cylinder;
            var axis = cylinder.AxisVector.AsVector();
            var (first, second) = Geometry3d.Perpendiculars(axis);
            var angle = 2 * Math.PI * parameters[0];
            var radial = new Vector { X = Math.Cos(angle) * first.X + Math.Sin(angle) * second.X, Y = Math.Cos(angle) * first.Y + Math.Sin(angle) * second.Y, Z = Math.Cos(angle) * first.Z + Math.Sin(angle) * second.Z };
            var along = parameters[1] * _face.Length;
            var point = new Point
            {
                X = cylinder.BasePoint.X + along * axis.X + cylinder.Radius * radial.X,
                Y = cylinder.BasePoint.Y + along * axis.Y + cylinder.Radius * radial.Y,
                Z = cylinder.BasePoint.Z + along * axis.Z + cylinder.Radius * radial.Z
            };
            return (point, radial);
        }

        /// <summary>
        /// Only the first parameter pair is evaluated here, whereas Inventor fills a point for
        /// every pair in the array.
        /// </summary>
        public void GetPointAtParam(ref double[] Params, ref double[] Points)
        {
            var point = At(Params).Point;
            Points[0] = point.X; Points[1] = point.Y; Points[2] = point.Z;
        }

        /// <summary>The normal points out of the material: away from the axis on a shaft, to it in a hole.</summary>
        public void GetNormal(ref double[] Params, ref double[] Normals)
        {
            var radial = At(Params).Radial;
            var sign = _face.Interior ? -1 : 1;
            Normals[0] = sign * radial.X; Normals[1] = sign * radial.Y; Normals[2] = sign * radial.Z;
        }
    }

    public class Edge
    {
        private readonly JObject _stored;
        internal Edge(JObject stored) { _stored = stored; }

        public ObjectTypeEnum Type => ObjectTypeEnum.kEdgeObject;
        public Vertex StartVertex => new Vertex { Point = Geometry3d.PointOf(_stored["Point"]) };
        public Vertex StopVertex => StartVertex;
    }

    public class Vertex
    {
        public Point Point { get; internal set; }
    }

    public class Cylinder
    {
        public double Radius { get; internal set; }
        public Point BasePoint { get; internal set; }
        public UnitVector AxisVector { get; internal set; }
    }

    public class UnitVector
    {
        internal UnitVector(Vector vector)
        {
            var length = vector.Length;
            X = vector.X / length; Y = vector.Y / length; Z = vector.Z / length;
        }
        public double X { get; }
        public double Y { get; }
        public double Z { get; }
        public Vector AsVector() => new Vector { X = X, Y = Y, Z = Z };
    }

    public class Line
    {
        public Point RootPoint { get; internal set; }
        public Vector Direction { get; internal set; }

        /// <summary>True when the other line runs along this one.</summary>
        public bool get_IsColinearTo(object Entity, double Tolerance = 0)
        {
            var other = (Line)Entity;
            var tolerance = Tolerance > 0 ? Tolerance : 1e-6;
            return Geometry3d.Cross(Direction, other.Direction).Length <= tolerance * Direction.Length * other.Direction.Length
                && Geometry3d.DistanceToLine(other.RootPoint, RootPoint, Direction) <= tolerance;
        }
    }

    internal static class Geometry3d
    {
        internal static Point PointOf(JToken p) => new Point { X = (double)p[0], Y = (double)p[1], Z = (double)p[2] };
        internal static Vector VectorOf(JToken v) => new Vector { X = (double)v[0], Y = (double)v[1], Z = (double)v[2] };
        internal static Vector Between(Point from, Point to) => new Vector { X = to.X - from.X, Y = to.Y - from.Y, Z = to.Z - from.Z };
        internal static Vector Cross(Vector a, Vector b) => new Vector { X = a.Y * b.Z - a.Z * b.Y, Y = a.Z * b.X - a.X * b.Z, Z = a.X * b.Y - a.Y * b.X };

        internal static Vector Unit(Vector v)
        {
            var unit = new Vector { X = v.X, Y = v.Y, Z = v.Z };
            unit.Normalize();
            return unit;
        }

        /// <summary>Two unit vectors at right angles to the axis and to each other.</summary>
        internal static (Vector, Vector) Perpendiculars(Vector axis)
        {
            var seed = Math.Abs(axis.X) < 0.9 ? new Vector { X = 1 } : new Vector { Y = 1 };
            var first = Unit(Cross(Cross(axis, seed), axis));
            return (first, Unit(Cross(Unit(axis), first)));
        }

        internal static double DistanceToLine(Point point, Point root, Vector direction) =>
            Cross(Between(root, point), direction).Length / direction.Length;
    }
}
