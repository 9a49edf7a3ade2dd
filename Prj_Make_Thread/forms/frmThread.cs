/*
 * Cuts a thread into a selected cylindrical face of the active part, using the thread table that
 * Data reads. ReadSelection stores the face data and fills the type box. Each box's
 * SelectedIndexChanged then refills the next: type leads to size, size to designation, and
 * designation to class, with the fitting record's size and designation chosen first. The type
 * handler also sets tableUnit and match, which the later handlers and DrawThread read, so nothing
 * after it works until a type is chosen. OK looks up the record for the four choices and hands it
 * to DrawThread, which sketches one tooth profile and cuts it as a coil.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Inventor;
using Prj_Make_Thread.data;
using Prj_Make_Thread.dtos;
using Prj_Make_Thread.helpers;

namespace Prj_Make_Thread.forms
{
    /// <summary>
    /// Threads the selected cylindrical face from the selected edge: shows the face's diameter, offers
    /// the thread table's types, sizes, designations and classes (the size that fits preselected), and
    /// on OK cuts the thread profile of the chosen record along the face as a coil.
    /// </summary>
    public partial class frmThread : Form
    {
        private readonly Inventor.Application application;
        private readonly Data data;
        /// <summary>
        /// Set by ReadSelection; null when the active document is not a part or the helper returns
        /// no face data.
        /// </summary>
        private FaceData faceData;
        /// <summary>
        /// Unit of the chosen type's table. The face diameter is converted into it for matching,
        /// and DrawThread converts the record's values from it into centimetres.
        /// </summary>
        private string tableUnit;
        // The table's record that fits the face, for the chosen type.
        private WorkSheet match;

        public frmThread(Inventor.Application app)
        {
            application = app;
            // Set before any LangHelper.GetString call below, so every caption comes from the same
            // language.
            LangHelper.ChangeLanguage("en-US");
            InitializeComponent();
            Text = LangHelper.GetString("FormTitle");
            btnSelection.Text = LangHelper.GetString("Selection");
            btnSelection.Image = Properties.Resources.cursor;
            lblDiameter.Text = LangHelper.GetString("Diameter");
            lblType.Text = LangHelper.GetString("ThreadType");
            lblSize.Text = LangHelper.GetString("Size");
            lblDesignation.Text = LangHelper.GetString("Designation");
            lblClass.Text = LangHelper.GetString("Class");
            chkReverse.Text = LangHelper.GetString("Reverse");
            btnOk.Text = LangHelper.GetString("Ok");
            btnCancel.Text = LangHelper.GetString("Cancel");
            // The table path depends on the running Inventor version; see Global.PathThread.
            data = new Data(new Read_From_ExcelDataReader(Global.PathThread));
        }

        private void frmThread_Load(object sender, EventArgs e)
        {
            // Closing from inside Load is deferred with BeginInvoke until the handler has
            // returned, so without a usable face and edge the dialog does not stay open.
            if (!ReadSelection()) BeginInvoke((Action)Close);
        }

        /// <summary>
        /// Lets the user pick another face and edge and refill the boxes without reopening the
        /// dialog.
        /// </summary>
        private void btnSelection_Click(object sender, EventArgs e) => ReadSelection();

        /// <summary>Reads the selected face and edge, shows the diameter and offers the thread types, the one in the part's unit first chosen.</summary>
        private bool ReadSelection()
        {
            // A document that is not a part leaves faceData null and takes the same warning path
            // as a missing selection.
            faceData = application.ActiveDocument is PartDocument ? InventorHelper.GetSelectedFaceData(application) : null;
            if (faceData == null)
            {
                MessageBox.Show(LangHelper.GetString("SelectFaceAndEdge"), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            var unit = InventorHelper.GetUnitDocument((PartDocument)application.ActiveDocument);
            // The diameter is shown in the part's own unit with at most three decimals, e.g.
            // 12.34567 shows as 12.346.
            txtDiameter.Text = $"{InventorHelper.converDistance(faceData.diameter, unit):0.###} {unit}";
            var types = data.getTypes();
            // Chooses the first type whose table unit equals the part's unit; when none does,
            // FirstOrDefault yields null and Fill falls back to the first type.
            Fill(cmbType, types, types.FirstOrDefault(t => data.getMesure_from_type(t)[0] == unit));
            return true;
        }

        private static void Fill(ComboBox box, System.Collections.Generic.List<string> items, string selected)
        {
            box.Items.Clear();
            box.Items.AddRange(items.Cast<object>().ToArray());
            // IndexOf gives -1 for a missing or null choice, so Math.Max picks the first item:
            // items [A, B] with C chosen give index 0, and an empty list gives -1, meaning no
            // selection. A newly set index raises the box's change handler, which drives the
            // cascade.
            box.SelectedIndex = Math.Max(items.IndexOf(selected), items.Count > 0 ? 0 : -1);
        }

        private void cmbType_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Called first, because the size, match and designation calls that follow take no type
            // argument.
            data.getData_from_type(cmbType.Text);
            tableUnit = data.getMesure_from_type(cmbType.Text)[0];
            // The face diameter is converted into the table's unit before matching; a null match
            // leaves size and designation at their first items.
            match = data.record_Match_diameter(InventorHelper.converDistance(faceData.diameter, tableUnit));
            Fill(cmbSize, data.getSizes(), match?.size);
        }

        private void cmbSize_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The matched designation is chosen only when it is in this size's list; otherwise the
            // first one is.
            Fill(cmbDesignation, data.getDesignations(cmbSize.Text), match?.designation);
        }

        private void cmbDesignation_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Classes depend on whether the thread is interior; none is named, so Fill chooses the
            // first class.
            Fill(cmbClass, data.getClass(cmbDesignation.Text, cmbSize.Text, faceData.interior), null);
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            // A null record for this combination keeps the dialog open with a warning.
            var record = data.getRecordToDrawing(faceData.interior, cmbSize.Text, cmbDesignation.Text, cmbClass.Text);
            if (record == null)
            {
                MessageBox.Show(LangHelper.GetString("NoThread"), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // Must be set before DrawThread, which reads it to choose the coil's direction.
            faceData.coilReverse = chkReverse.Checked;
            DrawThread(record);
            Close();
        }

        /// <summary>
        /// Sketches one tooth space (crest on the face, root in the material, one pitch wide) on the plane
        /// through the face's axis, at the selected edge, and cuts it as a coil along the face.
        /// </summary>
        private void DrawThread(WorkSheet record)
        {
            var definition = ((PartDocument)application.ActiveDocument).ComponentDefinition;
            // Table values are converted from tableUnit into centimetres, the length unit of
            // Inventor's geometry calls below.
            double ToCm(double value) => application.UnitsOfMeasure.ConvertUnits(value, tableUnit, "cm");
            var pitch = ToCm(record.pitch);
            // Interior threads take the internal minor diameter as crest and the internal major as
            // root; exterior threads take the external major as crest and external minor as root,
            // so the root always lies inside the material.
            var crest = ToCm(faceData.interior ? record.minor_dia_int_min : record.mayor_dia_ex_max) / 2;
            var root = ToCm(faceData.interior ? record.mayor_dia_int_min : record.minor_dia_ex_max) / 2;

            var geometry = application.TransientGeometry;
            var axisVector = faceData.cylinder.AxisVector.AsVector();
            // Signed distance of a point along the axis from the cylinder's base point, taken as
            // its dot product with the axis vector.
            double Along(Point point) => geometry.CreateVector(point.X - faceData.cylinder.BasePoint.X, point.Y - faceData.cylinder.BasePoint.Y, point.Z - faceData.cylinder.BasePoint.Z).DotProduct(axisVector);
            Point AtParam(double along)
            {
                double[] parameters = { 0, along }, coordinates = new double[3];
                faceData.face.Evaluator.GetPointAtParam(ref parameters, ref coordinates);
                return geometry.CreatePoint(coordinates[0], coordinates[1], coordinates[2]);
            }
            // The thread runs from the edge to the face's other end.
            double start = Along(faceData.edge.StartVertex.Point), end0 = Along(AtParam(0)), end1 = Along(AtParam(1));
            // The face point farther from the edge along the axis is the far end. For example,
            // start 2, end0 2 and end1 5 give far 5, sign +1 and a coil height of 3.
            var far = Math.Abs(end0 - start) > Math.Abs(end1 - start) ? end0 : end1;
            var sign = far >= start ? 1 : -1;

            // This work axis through the face's axis serves both as the sketch plane's reference
            // and as the coil axis.
            var axis = definition.WorkAxes.AddByRevolvedFace(faceData.face, true);
            var sketch = definition.Sketches.Add(InventorHelper.CreateWorkPlane(axis, definition));
            Point OnAxis(double along) => geometry.CreatePoint(faceData.cylinder.BasePoint.X + along * axisVector.X, faceData.cylinder.BasePoint.Y + along * axisVector.Y, faceData.cylinder.BasePoint.Z + along * axisVector.Z);
            // a is the axis point at the edge and b is one pitch further toward the far end, both
            // in sketch coordinates.
            Point2d a = sketch.ModelToSketchSpace(OnAxis(start)), b = sketch.ModelToSketchSpace(OnAxis(start + sign * pitch));
            // Dividing by pitch turns a-to-b into the unit direction of the axis in the sketch,
            // pointing toward the far end.
            double ux = (b.X - a.X) / pitch, uy = (b.Y - a.Y) / pitch;
            // Maps a distance along the axis and a radius to sketch space, with the radius running
            // along (-uy, ux), a quarter turn from the axis. With u = (1, 0), At(0.5, 3) is (a.X +
            // 0.5, a.Y + 3).
            Point2d At(double along, double radius) => geometry.CreatePoint2d(a.X + along * ux - radius * uy, a.Y + along * uy + radius * ux);
            // A triangle whose base runs one pitch along the crest radius from the edge, with its
            // apex half a pitch along at the root radius.
            Point2d first = At(0, crest), second = At(pitch, crest), bottom = At(pitch / 2, root);
            sketch.SketchLines.AddByTwoPoints(first, second);
            sketch.SketchLines.AddByTwoPoints(second, bottom);
            sketch.SketchLines.AddByTwoPoints(bottom, first);

            // The cut runs from the edge to the far end. The last argument is true when exactly
            // one of two things holds, the far end lying against the axis direction or Reverse
            // being checked, so the two together cancel out.
            definition.Features.CoilFeatures.AddByPitchAndHeight(sketch.Profiles.AddForSolid(), axis, pitch, Math.Abs(far - start),
                PartFeatureOperationEnum.kCutOperation, false, (sign < 0) != faceData.coilReverse);
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
