// Stand-in for the host's object model: an assembly's bill of materials, computed from its occurrences.
// Its settings are kept in the assembly's "BOM" key: the view flags, "Columns" (the titles a BOM
// customization file names) and "Items" (item numbers given to rows, by the row's chain of files).
// A customization file is XML: <BOMCustomization><Column>Item</Column>...</BOMCustomization>.
// A structured row's default item number is its place among its siblings, after its parent's ("2.1").
// Export writes one line per row, children after their parent: xlsx (ClosedXML) or csv.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Xml.Linq;
using ClosedXML.Excel;
using Newtonsoft.Json.Linq;

namespace Inventor
{
    public enum FileFormatEnum { kMicrosoftAccessFormat = 1, kMicrosoftExcelFormat, kdBASEIIIFormat, kdBASEIVFormat, kTextFileTabDelimitedFormat, kTextFileCommaDelimitedFormat, kUnicodeTextFileTabDelimitedFormat, kUnicodeTextFileCommaDelimitedFormat }

    public class BOM
    {
        private static readonly string[] DefaultColumns = { "Item", "Quantity", "Part Number", "Description" };
        internal readonly AssemblyDocument Assembly;
        internal BOM(AssemblyDocument assembly) { Assembly = assembly; }

        internal JObject Stored => Assembly.Data["BOM"] as JObject ?? (JObject)(Assembly.Data["BOM"] = new JObject());
        private bool Flag(string name) => (bool?)Stored[name] ?? false;
        private void Flag(string name, bool value) { Stored[name] = value; Assembly.Dirty = true; }

        public bool StructuredViewEnabled { get => Flag(nameof(StructuredViewEnabled)); set => Flag(nameof(StructuredViewEnabled), value); }
        public bool PartsOnlyViewEnabled { get => Flag(nameof(PartsOnlyViewEnabled)); set => Flag(nameof(PartsOnlyViewEnabled), value); }
        public bool StructuredViewFirstLevelOnly { get => Flag(nameof(StructuredViewFirstLevelOnly)); set => Flag(nameof(StructuredViewFirstLevelOnly), value); }

        /// <summary>Takes the columns a customization file names; a file that is missing or of another kind is refused.</summary>
        public void ImportBOMCustomization(string FileName)
        {
            var root = XDocument.Load(Document.Normalize(FileName)).Root;
            var columns = root?.Name == "BOMCustomization" ? root.Elements("Column").Select(c => c.Value.Trim()).ToList() : null;
            if (columns == null || columns.Count == 0) throw new ArgumentException("Not a BOM customization: " + FileName);
            Stored["Columns"] = new JArray(columns);
        }

        internal string[] Columns => (Stored["Columns"] as JArray)?.Select(c => (string)c).ToArray() ?? DefaultColumns;
        internal JObject Items => Stored["Items"] as JObject ?? (JObject)(Stored["Items"] = new JObject());

        public BOMViews BOMViews => new BOMViews(this);

        /// <summary>Each component placed directly in the assembly, with how many times.</summary>
        internal List<(Document Document, int Quantity)> FirstLevelRows() => Count(Placed(Assembly));

        /// <summary>Each part at any depth, with how many the whole assembly holds.</summary>
        internal List<(Document Document, int Quantity)> PartsOnlyRows()
        {
            IEnumerable<Document> Parts(AssemblyDocument assembly) => Placed(assembly).SelectMany(d => d is AssemblyDocument sub ? Parts(sub) : new[] { d });
            return Count(Parts(Assembly));
        }

        private static IEnumerable<Document> Placed(AssemblyDocument assembly) =>
            assembly.ComponentDefinition.Occurrences.Cast<ComponentOccurrence>().Select(o => (Document)o.Definition.Document);

        private static List<(Document, int)> Count(IEnumerable<Document> documents) =>
            documents.GroupBy(d => d).Select(g => (g.Key, g.Count())).ToList();
    }

    public class BOMViews : IEnumerable
    {
        private readonly BOM _bom;
        internal BOMViews(BOM bom) { _bom = bom; }

        private IEnumerable<string> Enabled => new[] { _bom.StructuredViewEnabled ? "Structured" : null, _bom.PartsOnlyViewEnabled ? "Parts Only" : null }.Where(n => n != null);
        /// <summary>
        /// Views are looked up by name only: an integer index fails the string cast in the indexer
        /// below, whereas Inventor also takes a 1-based number.
        /// </summary>
        public int Count => Enabled.Count();
        public IEnumerator GetEnumerator() => Enabled.Select(n => this[n]).GetEnumerator();

        /// <summary>An enabled view by its name.</summary>
        public BOMView this[object Index] =>
            Enabled.Contains((string)Index) ? new BOMView(_bom, (string)Index) : throw new ArgumentException("The BOM view is not enabled: " + Index);
    }

    public class BOMView
    {
        private readonly BOM _bom;
        internal BOMView(BOM bom, string name)
        {
            _bom = bom;
            Name = name;
            BOMRows = name == "Parts Only"
                ? new BOMRowsEnumerator(bom.PartsOnlyRows().Select((r, i) => new BOMRow(bom, this, r.Document, r.Quantity, r.Document.FullFileName, (i + 1).ToString())).ToList())
                : Rows(bom.Assembly, this, "", "");
        }

        public string Name { get; }
        public BOMRowsEnumerator BOMRows { get; private set; }

        // The rows under an assembly: its components in the order first placed; sub-assemblies hold theirs unless first level only.
        private BOMRowsEnumerator Rows(AssemblyDocument assembly, object parent, string key, string number)
        {
            var rows = new List<BOMRow>();
            var index = 0;
            foreach (var (document, quantity) in new BOM(assembly).FirstLevelRows())
            {
                var rowKey = key + ">" + document.FullFileName;
                var row = new BOMRow(_bom, parent, document, quantity, rowKey, number + (++index));
                if (document is AssemblyDocument sub && !_bom.StructuredViewFirstLevelOnly) row.ChildRows = Rows(sub, row, rowKey, row.ItemNumber + ".");
                rows.Add(row);
            }
            return new BOMRowsEnumerator(rows);
        }

        /// <summary>Orders the rows (and each row's children) by a column; only "Item" is known.</summary>
        public void Sort(string PrimaryColumnTitle, bool PrimaryColumnAscending = true, string SecondaryColumnTitle = "", bool SecondaryColumnAscending = true,
                         string TertiaryColumnTitle = "", bool TertiaryColumnAscending = true)
        {
            // Only "Item" is accepted and the secondary and tertiary columns are ignored, whereas
            // Inventor sorts by any column of the view.
            if (PrimaryColumnTitle != "Item") throw new ArgumentException("Unknown column " + PrimaryColumnTitle);
            BOMRowsEnumerator Sorted(BOMRowsEnumerator rows)
            {
                foreach (var row in rows.Items.Where(r => r.ChildRows != null)) row.ChildRows = Sorted(row.ChildRows);
                var ordered = rows.Items.OrderBy(r => r.ItemNumber, Comparer<string>.Create(CompareItems)).ToList();
                if (!PrimaryColumnAscending) ordered.Reverse();
                return new BOMRowsEnumerator(ordered);
            }
            BOMRows = Sorted(BOMRows);
        }

        private static int CompareItems(string a, string b)
        {
            var left = a.Split('.');
            var right = b.Split('.');
            for (var i = 0; i < Math.Min(left.Length, right.Length); i++)
            {
                var order = int.TryParse(left[i], out var x) && int.TryParse(right[i], out var y) ? x.CompareTo(y) : string.CompareOrdinal(left[i], right[i]);
                if (order != 0) return order;
            }
            return left.Length.CompareTo(right.Length);
        }

        /// <summary>Writes the rows under the customization's columns: an Excel workbook, or comma-separated text.</summary>
        public void Export(string FileName, FileFormatEnum FileFormat, object Options = null)
        {
            var columns = _bom.Columns;
            IEnumerable<BOMRow> All(BOMRowsEnumerator rows) => rows.Items.SelectMany(r => new[] { r }.Concat(r.ChildRows == null ? new BOMRow[0] : All(r.ChildRows)));
            var lines = All(BOMRows).Select(r => columns.Select(r.Value).ToArray()).ToList();
            var path = Document.Normalize(FileName);
            // Only Excel and comma-separated text are written and Options is ignored, whereas
            // Inventor also exports the other formats of FileFormatEnum, such as Access and dBASE.
            if (FileFormat == FileFormatEnum.kMicrosoftExcelFormat)
            {
                using (var workbook = new XLWorkbook())
                {
                    var sheet = workbook.AddWorksheet(Name);
                    for (var c = 0; c < columns.Length; c++) sheet.Cell(1, c + 1).Value = columns[c];
                    for (var r = 0; r < lines.Count; r++)
                        for (var c = 0; c < columns.Length; c++) sheet.Cell(r + 2, c + 1).Value = lines[r][c];
                    workbook.SaveAs(path);
                }
            }
            else if (FileFormat == FileFormatEnum.kTextFileCommaDelimitedFormat)
            {
                string Csv(string value) => value.IndexOfAny(new[] { ',', '"', '\n' }) < 0 ? value : "\"" + value.Replace("\"", "\"\"") + "\"";
                System.IO.File.WriteAllLines(path, new[] { columns }.Concat(lines).Select(l => string.Join(",", l.Select(Csv))));
            }
            else throw new ArgumentException("The stand-in exports Excel or comma-separated text only.");
        }
    }

    public class BOMRowsEnumerator : ObjectList<BOMRow>
    {
        internal BOMRowsEnumerator(List<BOMRow> rows) : base(rows) { }
        public BOMRow this[int Index] => Items[Index - 1];
    }

    public class BOMRow
    {
        private readonly BOM _bom;
        private readonly Document _document;
        private readonly string _key, _defaultNumber;

        internal BOMRow(BOM bom, object parent, Document document, int quantity, string key, string defaultNumber)
        {
            _bom = bom;
            Parent = parent;
            _document = document;
            ItemQuantity = quantity;
            _key = key;
            _defaultNumber = defaultNumber;
        }

        public object Parent { get; }
        public int ItemQuantity { get; }
        public BOMRowsEnumerator ChildRows { get; internal set; }
        public ComponentDefinitionsEnumerator ComponentDefinitions => new ComponentDefinitionsEnumerator(_document.OccurrenceDefinition);

        /// <summary>The number given to the row, kept in the assembly, else its default.</summary>
        public string ItemNumber
        {
            get => (string)_bom.Items[_key] ?? _defaultNumber;
            set { _bom.Items[_key] = value; _bom.Assembly.Dirty = true; }
        }

        /// <summary>A column's value: the item, the quantity, or the iProperty of that name.</summary>
        internal string Value(string column)
        {
            if (column == "Item") return ItemNumber;
            if (column == "Quantity" || column == "QTY") return ItemQuantity.ToString();
            foreach (PropertySet set in _document.PropertySets)
                foreach (Property property in set)
                    if (property.Name == column) return Convert.ToString(property.Value);
            return "";
        }
    }

    public class ComponentDefinitionsEnumerator : IEnumerable
    {
        private readonly ComponentDefinition _definition;
        internal ComponentDefinitionsEnumerator(ComponentDefinition definition) { _definition = definition; }
        /// <summary>
        /// Count is fixed at one here, whereas in Inventor a row merged from several components
        /// holds each of their definitions.
        /// </summary>
        public int Count => 1;
        public ComponentDefinition this[int Index] => Index == 1 ? _definition : throw new ArgumentOutOfRangeException(nameof(Index));
        public IEnumerator GetEnumerator() => new[] { _definition }.GetEnumerator();
    }
}
