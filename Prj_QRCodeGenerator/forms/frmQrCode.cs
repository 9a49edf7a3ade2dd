/*
 * Collects the text for a QR code and passes it to QrCodeGenerator.Generate, together with the
 * document captured when the form opened.
 */
using System;
using System.Windows.Forms;
using Inventor;

namespace Prj_QRCodeGenerator.forms
{
    /// <summary>Takes the text to encode, filled with the active document's Part Number.</summary>
    public partial class frmQrCode : Form
    {
        private readonly Inventor.Application application;
        /// <summary>
        /// Captured once, so the QR code goes to this document even if another becomes active while
        /// the form is open.
        /// </summary>
        private readonly Document document;

        public frmQrCode(Inventor.Application app)
        {
            application = app;
            document = app.ActiveDocument;
            InitializeComponent();
            // Filled from the Part Number in Design Tracking Properties; Convert.ToString turns a
            // null value into an empty string.
            txtText.Text = Convert.ToString(document.PropertySets["Design Tracking Properties"]["Part Number"].Value);
        }

        private void btnGenerate_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrWhiteSpace(txtText.Text))
            {
                MessageBox.Show("Enter the text to encode.", "QR code Generator", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // An unsaved document has no FullFileName, and Generate builds the PNG path from it.
            if (string.IsNullOrEmpty(document.FullFileName))
            {
                MessageBox.Show("Save the document first: the QR code is saved beside it.", "QR code Generator", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // Any failure, such as writing the file, is shown in a message box and the form stays
            // open.
            try
            {
                MessageBox.Show(QrCodeGenerator.Generate(application, document, txtText.Text), "QR code Generator", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                MessageBox.Show("The QR code could not be made: " + ex.Message, "QR code Generator", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
