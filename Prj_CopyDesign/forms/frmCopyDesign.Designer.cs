namespace Prj_CopyDesign.forms
{
    partial class frmCopyDesign
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.txtSourceDrawing = new System.Windows.Forms.TextBox();
            this.DGV_documents = new System.Windows.Forms.DataGridView();
            this.label2 = new System.Windows.Forms.Label();
            this.txtDestination = new System.Windows.Forms.TextBox();
            this.btnSelectPath = new System.Windows.Forms.Button();
            this.btnCopy = new System.Windows.Forms.Button();
            this.btnclose = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.DGV_documents)).BeginInit();
            this.SuspendLayout();
            // label1
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 15);
            this.label1.Text = "Drawing";
            // txtSourceDrawing
            this.txtSourceDrawing.Location = new System.Drawing.Point(120, 12);
            this.txtSourceDrawing.Name = "txtSourceDrawing";
            this.txtSourceDrawing.ReadOnly = true;
            this.txtSourceDrawing.Size = new System.Drawing.Size(640, 22);
            // DGV_documents
            this.DGV_documents.AllowUserToAddRows = false;
            this.DGV_documents.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.DGV_documents.Location = new System.Drawing.Point(12, 44);
            this.DGV_documents.Name = "DGV_documents";
            this.DGV_documents.ReadOnly = true;
            this.DGV_documents.Size = new System.Drawing.Size(748, 300);
            // label2
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(12, 357);
            this.label2.Text = "Destination";
            // txtDestination
            this.txtDestination.Location = new System.Drawing.Point(120, 354);
            this.txtDestination.Name = "txtDestination";
            this.txtDestination.ReadOnly = true;
            this.txtDestination.Size = new System.Drawing.Size(540, 22);
            // btnSelectPath
            this.btnSelectPath.Location = new System.Drawing.Point(670, 352);
            this.btnSelectPath.Name = "btnSelectPath";
            this.btnSelectPath.Size = new System.Drawing.Size(90, 26);
            this.btnSelectPath.Text = "Browse";
            this.btnSelectPath.Click += new System.EventHandler(this.btnSelectPath_Click);
            // btnCopy
            this.btnCopy.Location = new System.Drawing.Point(574, 392);
            this.btnCopy.Name = "btnCopy";
            this.btnCopy.Size = new System.Drawing.Size(90, 28);
            this.btnCopy.Text = "Copy";
            this.btnCopy.Click += new System.EventHandler(this.btnCopy_Click);
            // btnclose
            this.btnclose.Location = new System.Drawing.Point(670, 392);
            this.btnclose.Name = "btnclose";
            this.btnclose.Size = new System.Drawing.Size(90, 28);
            this.btnclose.Text = "Close";
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            // frmCopyDesign
            this.ClientSize = new System.Drawing.Size(772, 432);
            this.Controls.AddRange(new System.Windows.Forms.Control[] { this.label1, this.txtSourceDrawing, this.DGV_documents, this.label2, this.txtDestination, this.btnSelectPath, this.btnCopy, this.btnclose });
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "frmCopyDesign";
            this.Text = "Copy Design";
            this.Load += new System.EventHandler(this.frmCopyDesign_Load);
            ((System.ComponentModel.ISupportInitialize)(this.DGV_documents)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtSourceDrawing;
        private System.Windows.Forms.DataGridView DGV_documents;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtDestination;
        private System.Windows.Forms.Button btnSelectPath;
        private System.Windows.Forms.Button btnCopy;
        private System.Windows.Forms.Button btnclose;
    }
}
