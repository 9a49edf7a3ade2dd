// Stand-in for the host's object model: an assembly's bill of materials, computed from its occurrences.
// Its view settings are kept in the assembly's "BOM" key.
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace Inventor
{
    public class BOM
    {
        private readonly AssemblyDocument _assembly;
        internal BOM(AssemblyDocument assembly) { _assembly = assembly; }

        private JObject Stored => _assembly.Data["BOM"] as JObject ?? (JObject)(_assembly.Data["BOM"] = new JObject());
        private bool Flag(string name) => (bool?)Stored[name] ?? false;
        private void Flag(string name, bool value) { Stored[name] = value; _assembly.Dirty = true; }

        public bool StructuredViewEnabled { get => Flag(nameof(StructuredViewEnabled)); set => Flag(nameof(StructuredViewEnabled), value); }
        public bool PartsOnlyViewEnabled { get => Flag(nameof(PartsOnlyViewEnabled)); set => Flag(nameof(PartsOnlyViewEnabled), value); }
        public bool StructuredViewFirstLevelOnly { get => Flag(nameof(StructuredViewFirstLevelOnly)); set => Flag(nameof(StructuredViewFirstLevelOnly), value); }

        /// <summary>Each component placed directly in the assembly, with how many times.</summary>
        internal List<(Document Document, int Quantity)> FirstLevelRows() =>
            Count(_assembly.ComponentDefinition.Occurrences.Cast<ComponentOccurrence>().Select(o => (Document)o.Definition.Document));

        /// <summary>Each part at any depth, with how many the whole assembly holds.</summary>
        internal List<(Document Document, int Quantity)> PartsOnlyRows()
        {
            IEnumerable<Document> Parts(AssemblyDocument assembly) => assembly.ComponentDefinition.Occurrences.Cast<ComponentOccurrence>()
                .Select(o => (Document)o.Definition.Document)
                .SelectMany(d => d is AssemblyDocument sub ? Parts(sub) : new[] { d });
            return Count(Parts(_assembly));
        }

        private static List<(Document, int)> Count(IEnumerable<Document> documents) =>
            documents.GroupBy(d => d).Select(g => (g.Key, g.Count())).ToList();
    }
}
