/*
 * Builds a text report of part features and shows it in a message box. The entry method picks the
 * parts from the active document. Report walks each part's features grouped by object type, and
 * TypeName turns each type enum into a short label.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Inventor;

namespace Prj_Feature_Statiscs
{
    /// <summary>
    /// Reports the features of the active part, or of each distinct part of the active assembly:
    /// per feature type, how many there are and their names.
    /// </summary>
    public static class GetFeaturesInfo
    {
        private const string Title = "Feature Statistics";

        public static void ListFeatureNameNumInfo(Inventor.Application app)
        {
            List<PartDocument> parts;
            if (app.ActiveDocument is PartDocument part)
                parts = new List<PartDocument> { part };
            else if (app.ActiveDocument is AssemblyDocument assembly)
                parts = assembly.AllReferencedDocuments.OfType<PartDocument>().ToList();
            else
            {
                // Reached for any other document type, or when no document is active.
                MessageBox.Show("Open a part or an assembly to report its features.", Title, MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            MessageBox.Show(Report(parts), Title, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        private static string Report(IEnumerable<PartDocument> parts)
        {
            var report = new StringBuilder();
            foreach (var part in parts)
            {
                var features = part.ComponentDefinition.Features.Cast<PartFeature>().ToList();
                report.AppendLine($"{part.DisplayName}: {features.Count} features");
                // GroupBy keeps types in the order they first appear, so each part's lines follow
                // its feature order.
                foreach (var type in features.GroupBy(f => f.Type))
                    report.AppendLine($"    {TypeName(type.Key)}: {type.Count()} ({string.Join(", ", type.Select(f => f.Name))})");
            }
            return report.ToString();
        }

        /// <summary>kExtrudeFeatureObject reads as Extrude.</summary>
        private static string TypeName(ObjectTypeEnum type)
        {
            var name = type.ToString();
            // Drops the first character and the trailing FeatureObject. For kExtrudeFeatureObject
            // (21 characters), Substring(1, 21 - 1 - 13 = 7) gives Extrude; a name shorter than 14
            // characters makes Substring throw.
            return name.Substring(1, name.Length - 1 - "FeatureObject".Length);
        }
    }
}
