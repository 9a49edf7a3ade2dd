using Inventor;
using Prj_Bolt_Maker.forms;
using Prj_Common;

namespace Prj_Bolt_Maker
{
    /// <summary>Create Bolt: a new part with a hexagon head and a round shank of the given size.</summary>
    public static class BoltMaker
    {
        static frmBolt frm;

        public static void oButton_OnExecute(Inventor.Application app)
        {
            if (frm == null || frm.IsDisposed)
            {
                frm = new frmBolt(app);
                frm.Show(new InventorMainFrame(app.MainFrameHWND));
            }
            else
            {
                frm.BringToFront();
                frm.Focus();
            }
        }

        /// <summary>
        /// Sketches and extrudes the head (across flats 1.5 d, height 0.7 d, below the XY plane) and the
        /// shank (diameter d, length L, above it). Sizes in mm; the part works in cm.
        /// </summary>
        internal static PartDocument CreateBolt(Inventor.Application app, double diameter, double length)
        {
            var part = (PartDocument)app.Documents.Add(DocumentTypeEnum.kPartDocumentObject, app.FileManager.GetTemplateFile(DocumentTypeEnum.kPartDocumentObject), true);
            var definition = part.ComponentDefinition;
            var geometry = app.TransientGeometry;
            double d = diameter / 10, l = length / 10;

            var head = definition.Sketches.Add(definition.WorkPlanes[3]);
            head.SketchLines.AddAsPolygon(6, geometry.CreatePoint2d(0, 0), geometry.CreatePoint2d(0.75 * d, 0), false);
            definition.Features.ExtrudeFeatures.AddByDistanceExtent(head.Profiles.AddForSolid(), 0.7 * d,
                PartFeatureExtentDirectionEnum.kNegativeExtentDirection, PartFeatureOperationEnum.kNewBodyOperation);

            var shank = definition.Sketches.Add(definition.WorkPlanes[3]);
            shank.SketchCircles.AddByCenterRadius(geometry.CreatePoint2d(0, 0), d / 2);
            definition.Features.ExtrudeFeatures.AddByDistanceExtent(shank.Profiles.AddForSolid(), l,
                PartFeatureExtentDirectionEnum.kPositiveExtentDirection, PartFeatureOperationEnum.kJoinOperation);

            var name = $"Bolt M{diameter:0.##}x{length:0.##}";
            part.PropertySets["Design Tracking Properties"]["Part Number"].Value = name;
            part.PropertySets["Design Tracking Properties"]["Description"].Value = $"Hexagon head bolt, diameter {diameter:0.##} mm, length {length:0.##} mm";
            return part;
        }
    }
}
