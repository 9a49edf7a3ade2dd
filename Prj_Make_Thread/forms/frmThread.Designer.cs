namespace Prj_Make_Thread.forms
{
    partial class frmThread
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.btnSelection = new System.Windows.Forms.Button();
            this.lblDiameter = new System.Windows.Forms.Label();
            this.txtDiameter = new System.Windows.Forms.TextBox();
            this.lblType = new System.Windows.Forms.Label();
            this.cmbType = new System.Windows.Forms.ComboBox();
            this.lblSize = new System.Windows.Forms.Label();
            this.cmbSize = new System.Windows.Forms.ComboBox();
            this.lblDesignation = new System.Windows.Forms.Label();
            this.cmbDesignation = new System.Windows.Forms.ComboBox();
            this.lblClass = new System.Windows.Forms.Label();
            this.cmbClass = new System.Windows.Forms.ComboBox();
            this.chkReverse = new System.Windows.Forms.CheckBox();
            this.btnOk = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // btnSelection
            this.btnSelection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSelection.Location = new System.Drawing.Point(12, 12);
            this.btnSelection.Name = "btnSelection";
            this.btnSelection.Size = new System.Drawing.Size(300, 28);
            this.btnSelection.Click += new System.EventHandler(this.btnSelection_Click);
            // labels and values
            this.lblDiameter.Location = new System.Drawing.Point(12, 53);
            this.lblDiameter.Size = new System.Drawing.Size(100, 20);
            this.txtDiameter.Location = new System.Drawing.Point(120, 50);
            this.txtDiameter.Name = "txtDiameter";
            this.txtDiameter.ReadOnly = true;
            this.txtDiameter.Size = new System.Drawing.Size(192, 22);
            this.lblType.Location = new System.Drawing.Point(12, 85);
            this.lblType.Size = new System.Drawing.Size(100, 20);
            this.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbType.Location = new System.Drawing.Point(120, 82);
            this.cmbType.Name = "cmbType";
            this.cmbType.Size = new System.Drawing.Size(192, 24);
            this.cmbType.SelectedIndexChanged += new System.EventHandler(this.cmbType_SelectedIndexChanged);
            this.lblSize.Location = new System.Drawing.Point(12, 117);
            this.lblSize.Size = new System.Drawing.Size(100, 20);
            this.cmbSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSize.Location = new System.Drawing.Point(120, 114);
            this.cmbSize.Name = "cmbSize";
            this.cmbSize.Size = new System.Drawing.Size(192, 24);
            this.cmbSize.SelectedIndexChanged += new System.EventHandler(this.cmbSize_SelectedIndexChanged);
            this.lblDesignation.Location = new System.Drawing.Point(12, 149);
            this.lblDesignation.Size = new System.Drawing.Size(100, 20);
            this.cmbDesignation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDesignation.Location = new System.Drawing.Point(120, 146);
            this.cmbDesignation.Name = "cmbDesignation";
            this.cmbDesignation.Size = new System.Drawing.Size(192, 24);
            this.cmbDesignation.SelectedIndexChanged += new System.EventHandler(this.cmbDesignation_SelectedIndexChanged);
            this.lblClass.Location = new System.Drawing.Point(12, 181);
            this.lblClass.Size = new System.Drawing.Size(100, 20);
            this.cmbClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbClass.Location = new System.Drawing.Point(120, 178);
            this.cmbClass.Name = "cmbClass";
            this.cmbClass.Size = new System.Drawing.Size(192, 24);
            // chkReverse
            this.chkReverse.Location = new System.Drawing.Point(120, 210);
            this.chkReverse.Name = "chkReverse";
            this.chkReverse.Size = new System.Drawing.Size(192, 24);
            // btnOk
            this.btnOk.Location = new System.Drawing.Point(136, 244);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(85, 28);
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // btnCancel
            this.btnCancel.Location = new System.Drawing.Point(227, 244);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(85, 28);
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // frmThread
            this.ClientSize = new System.Drawing.Size(324, 284);
            this.Controls.AddRange(new System.Windows.Forms.Control[] { this.btnSelection, this.lblDiameter, this.txtDiameter, this.lblType, this.cmbType,
                this.lblSize, this.cmbSize, this.lblDesignation, this.cmbDesignation, this.lblClass, this.cmbClass, this.chkReverse, this.btnOk, this.btnCancel });
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmThread";
            this.Load += new System.EventHandler(this.frmThread_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Button btnSelection;
        private System.Windows.Forms.Label lblDiameter;
        private System.Windows.Forms.TextBox txtDiameter;
        private System.Windows.Forms.Label lblType;
        private System.Windows.Forms.ComboBox cmbType;
        private System.Windows.Forms.Label lblSize;
        private System.Windows.Forms.ComboBox cmbSize;
        private System.Windows.Forms.Label lblDesignation;
        private System.Windows.Forms.ComboBox cmbDesignation;
        private System.Windows.Forms.Label lblClass;
        private System.Windows.Forms.ComboBox cmbClass;
        private System.Windows.Forms.CheckBox chkReverse;
        private System.Windows.Forms.Button btnOk;
        private System.Windows.Forms.Button btnCancel;
    }
}
