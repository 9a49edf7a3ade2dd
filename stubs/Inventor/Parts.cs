// Stand-in for the host's object model: a part's definition. Its features are kept in the part's
// "Features" key as [ { "Name": "Extrusion1", "Type": "kExtrudeFeatureObject" } ] and its extents in
// "RangeBox": { "MinPoint": [x, y, z], "MaxPoint": [x, y, z] } (cm).
using System;
using System.Collections;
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

    public class PartComponentDefinition
    {
        private readonly PartDocument _part;
        internal PartComponentDefinition(PartDocument part) { _part = part; }

        public dynamic Document => _part;
        public PartFeatures Features => new PartFeatures(_part);
        public Box RangeBox => Box.Of(_part.Data["RangeBox"]);
    }

    public class PartFeatures : IEnumerable
    {
        private readonly PartDocument _part;
        internal PartFeatures(PartDocument part) { _part = part; }

        internal JArray Stored => _part.Data["Features"] as JArray ?? (JArray)(_part.Data["Features"] = new JArray());
        public int Count => Stored.Count;
        public IEnumerator GetEnumerator() => Stored.Cast<JObject>().Select(f => new PartFeature(f)).ToList().GetEnumerator();
    }

    public class PartFeature
    {
        internal readonly JObject Stored;
        internal PartFeature(JObject stored) { Stored = stored; }

        public string Name => (string)Stored["Name"];
        public ObjectTypeEnum Type => (ObjectTypeEnum)Enum.Parse(typeof(ObjectTypeEnum), (string)Stored["Type"]);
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
