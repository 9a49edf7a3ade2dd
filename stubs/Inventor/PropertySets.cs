// Stand-in for the host's object model: a document's iProperties, kept in its "PropertySets" key.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace Inventor
{
    public class PropertySets : IEnumerable
    {
        // The standard sets: internal name, display name, the properties every document has.
        private static readonly string[][] Standard =
        {
            new[] { "Inventor Summary Information", "Summary Information", "Title", "Subject", "Author", "Keywords", "Comments", "Last Saved By", "Revision Number", "Thumbnail" },
            new[] { "Inventor Document Summary Information", "Document Summary Information", "Category", "Manager", "Company" },
            new[] { "Design Tracking Properties", "Design Tracking Properties", "Part Number", "Description", "Project", "Stock Number", "Designer", "Engineer", "Material", "Vendor", "Cost Center" },
            new[] { "Inventor User Defined Properties", "User Defined Properties" }
        };

        private readonly List<PropertySet> _items;

        internal PropertySets(Document document)
        {
            _items = Standard.Select(s => new PropertySet(document, s[0], s[1], s.Skip(2))).ToList();
            if (document.Data["PropertySets"] is JObject stored)
                foreach (var set in stored.Properties().Where(p => !_items.Exists(i => i.Name == p.Name)))
                    _items.Add(new PropertySet(document, set.Name, set.Name, new string[0]));
        }

        public int Count => _items.Count;
        public PropertySet this[object Index] =>
            Index is int i ? _items[i - 1]
            : _items.Find(s => s.Name == (string)Index || s.DisplayName == (string)Index) ?? throw new ArgumentException("No property set " + Index);
        public IEnumerator GetEnumerator() => _items.GetEnumerator();
    }

    public class PropertySet : IEnumerable
    {
        private readonly Document _document;
        private readonly List<string> _standard;

        internal PropertySet(Document document, string name, string displayName, IEnumerable<string> standard)
        {
            _document = document;
            Name = name;
            DisplayName = displayName;
            _standard = standard.ToList();
        }

        public string Name { get; }
        public string DisplayName { get; }
        public int Count => Names.Count;

        private List<string> Names
        {
            get
            {
                var stored = (_document.Data["PropertySets"] as JObject)?[Name] as JObject;
                return _standard.Concat(stored?.Properties().Select(p => p.Name) ?? new string[0]).Distinct().ToList();
            }
        }

        public Property this[object Index]
        {
            get
            {
                var name = Index is int i ? Names[i - 1] : Names.Find(n => n == (string)Index);
                if (name == null) throw new ArgumentException("No property " + Index + " in " + Name);
                return new Property(_document, this, name);
            }
        }

        public IEnumerator GetEnumerator() => Names.Select(n => new Property(_document, this, n)).ToList().GetEnumerator();

        /// <summary>A new property of the set with its first value.</summary>
        public Property Add(object PropValue, string Name = "", object PropId = null)
        {
            // PropId is ignored. The value is written through Property.Value, which creates the
            // stored set on first use.
            if (Names.Contains(Name)) throw new ArgumentException("The property exists: " + Name);
            var property = new Property(_document, this, Name) { Value = PropValue };
            return property;
        }
    }

    public class Property
    {
        private readonly Document _document;
        private readonly PropertySet _set;

        internal Property(Document document, PropertySet set, string name)
        {
            _document = document;
            _set = set;
            Name = name;
        }

        public string Name { get; }
        public string DisplayName => Name;

        public dynamic Value
        {
            get
            {
                var stored = (_document.Data["PropertySets"] as JObject)?[_set.Name]?[Name];
                if (stored != null && stored.Type != JTokenType.Null) return ((JValue)stored).Value;
                if (Name == "Thumbnail") return null;
                // Like the host, the part number defaults to the file's name.
                return Name == "Part Number" ? Path.GetFileNameWithoutExtension(_document.DisplayName) : "";
            }
            set
            {
                var sets = _document.Data["PropertySets"] as JObject ?? (JObject)(_document.Data["PropertySets"] = new JObject());
                var set = sets[_set.Name] as JObject ?? (JObject)(sets[_set.Name] = new JObject());
                set[Name] = value == null ? JValue.CreateNull() : JToken.FromObject(value);
                _document.Dirty = true;
            }
        }
    }
}
