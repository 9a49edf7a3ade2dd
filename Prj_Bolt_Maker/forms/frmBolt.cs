/*
 * Reads a nominal diameter and a length in millimetres, validates both and asks
 * BoltMaker.CreateBolt to build the part. Any error is shown in a message box, and the form stays
 * open so several bolts can be made in a row.
 */
using System;
using System.Globalization;
using System.Windows.Forms;

namespace Prj_Bolt_Maker.forms
{
    /// <summary>Asks for the nominal diameter and the length (mm) and creates the bolt part.</summary>
    public partial class frmBolt : Form
    {
        private readonly Inventor.Application application;

        public frmBolt(Inventor.Application app)
        {
            application = app;
            InitializeComponent();
        }

        /// <summary>
        /// Parses with the user's culture and number style Float, so "8,5" is accepted where comma
        /// is the decimal mark. Zero, negative values and text that is not a number all return
        /// false.
        /// </summary>
        private static bool TryRead(string text, out double value) =>
            double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out value) && value > 0;

        private void btnCreate_Click(object sender, EventArgs e)
        {
            // Short-circuit evaluation skips reading the length once the diameter fails.
            if (!TryRead(txtDiameter.Text, out var diameter) || !TryRead(txtLength.Text, out var length))
            {
                MessageBox.Show("Enter the diameter and the length as numbers greater than zero.", "Create Bolt", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            try
            {
                // CreateBolt adds the new part to Inventor's documents itself; its return value is
                // not needed here.
                BoltMaker.CreateBolt(application, diameter, length);
            }
            catch (Exception ex)
            {
                // Any exception from Inventor is reported with its message, and the form stays
                // usable.
                MessageBox.Show("The bolt could not be created: " + ex.Message, "Create Bolt", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
