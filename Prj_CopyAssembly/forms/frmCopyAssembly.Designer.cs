namespace Prj_CopyAssembly.forms
{
    partial class frmCopyAssembly
    {
        /// <summary>
        /// Variable del diseñador necesaria.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Limpiar los recursos que se estén usando.
        /// </summary>
        /// <param name="disposing">true si los recursos administrados se deben desechar; false en caso contrario.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Método necesario para admitir el Diseñador. No se puede modificar
        /// el contenido de este método con el editor de código.
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCopyAssembly));
            this.grbLocation = new System.Windows.Forms.GroupBox();
            this.btnclose = new System.Windows.Forms.Button();
            this.txtAsembly_path = new System.Windows.Forms.TextBox();
            this.txtpath_parts = new System.Windows.Forms.TextBox();
            this.lblPartsDestination = new System.Windows.Forms.Label();
            this.txtpath_assemblies = new System.Windows.Forms.TextBox();
            this.btnBrowserLocationParts = new System.Windows.Forms.Button();
            this.lblSubAssembliesDestination = new System.Windows.Forms.Label();
            this.lblLocation = new System.Windows.Forms.Label();
            this.btnBrowserLocationAssemblies = new System.Windows.Forms.Button();
            this.btnCopy = new System.Windows.Forms.Button();
            this.chkCopyLements = new System.Windows.Forms.CheckBox();
            this.lblSourceAssembly = new System.Windows.Forms.Label();
            this.txtSourceAssembly = new System.Windows.Forms.TextBox();
            this.chkSameFolder = new System.Windows.Forms.CheckBox();
            this.btnSelectPath = new System.Windows.Forms.Button();
            this.panelReferencedElementsTitle = new System.Windows.Forms.Panel();
            this.lblReferencedElements = new System.Windows.Forms.Label();
            this.DGV_components = new System.Windows.Forms.DataGridView();
            this.pictureBoxLoad = new System.Windows.Forms.PictureBox();
            this.backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
            this.grbLocation.SuspendLayout();
            this.panelReferencedElementsTitle.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGV_components)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxLoad)).BeginInit();
            this.SuspendLayout();
            // 
            // lblSourceAssembly
            // 
            this.lblSourceAssembly.AutoSize = true;
            this.lblSourceAssembly.Location = new System.Drawing.Point(12, 30);
            this.lblSourceAssembly.Name = "lblSourceAssembly";
            this.lblSourceAssembly.Size = new System.Drawing.Size(160, 20);
            this.lblSourceAssembly.TabIndex = 50;
            this.lblSourceAssembly.Text = "Assembly being copied";
            // 
            // txtSourceAssembly
            // 
            this.txtSourceAssembly.Location = new System.Drawing.Point(291, 26);
            this.txtSourceAssembly.Name = "txtSourceAssembly";
            this.txtSourceAssembly.ReadOnly = true;
            this.txtSourceAssembly.Size = new System.Drawing.Size(520, 27);
            this.txtSourceAssembly.TabIndex = 51;
            // 
            // chkSameFolder
            // 
            this.chkSameFolder.AutoSize = true;
            this.chkSameFolder.Location = new System.Drawing.Point(31, 134);
            this.chkSameFolder.Name = "chkSameFolder";
            this.chkSameFolder.Size = new System.Drawing.Size(420, 24);
            this.chkSameFolder.TabIndex = 52;
            this.chkSameFolder.Text = "Save sub-assemblies and parts in the same folder";
            this.chkSameFolder.UseVisualStyleBackColor = true;
            this.chkSameFolder.CheckedChanged += new System.EventHandler(this.chkSameFolder_CheckedChanged);
            // 
            // grbLocation
            // 
            this.grbLocation.Controls.Add(this.btnclose);
            this.grbLocation.Controls.Add(this.txtAsembly_path);
            this.grbLocation.Controls.Add(this.txtpath_parts);
            this.grbLocation.Controls.Add(this.lblPartsDestination);
            this.grbLocation.Controls.Add(this.txtpath_assemblies);
            this.grbLocation.Controls.Add(this.btnBrowserLocationParts);
            this.grbLocation.Controls.Add(this.lblSubAssembliesDestination);
            this.grbLocation.Controls.Add(this.lblLocation);
            this.grbLocation.Controls.Add(this.btnBrowserLocationAssemblies);
            this.grbLocation.Controls.Add(this.btnCopy);
            this.grbLocation.Controls.Add(this.chkCopyLements);
            this.grbLocation.Controls.Add(this.lblSourceAssembly);
            this.grbLocation.Controls.Add(this.txtSourceAssembly);
            this.grbLocation.Controls.Add(this.chkSameFolder);
            this.grbLocation.Controls.Add(this.btnSelectPath);
            this.grbLocation.Location = new System.Drawing.Point(12, 15);
            this.grbLocation.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.grbLocation.Name = "grbLocation";
            this.grbLocation.Padding = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.grbLocation.Size = new System.Drawing.Size(832, 300);
            this.grbLocation.TabIndex = 0;
            this.grbLocation.TabStop = false;
            // 
            // btnclose
            // 
            this.btnclose.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F);
            this.btnclose.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnclose.Location = new System.Drawing.Point(147, 246);
            this.btnclose.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnclose.Name = "btnclose";
            this.btnclose.Size = new System.Drawing.Size(121, 36);
            this.btnclose.TabIndex = 13;
            this.btnclose.Text = "Close";
            this.btnclose.UseVisualStyleBackColor = true;
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            // 
            // txtAsembly_path
            // 
            this.txtAsembly_path.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtAsembly_path.Location = new System.Drawing.Point(291, 96);
            this.txtAsembly_path.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtAsembly_path.Name = "txtAsembly_path";
            this.txtAsembly_path.ReadOnly = true;
            this.txtAsembly_path.Size = new System.Drawing.Size(520, 27);
            this.txtAsembly_path.TabIndex = 12;
            // 
            // txtpath_parts
            // 
            this.txtpath_parts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtpath_parts.Location = new System.Drawing.Point(291, 204);
            this.txtpath_parts.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtpath_parts.Name = "txtpath_parts";
            this.txtpath_parts.ReadOnly = true;
            this.txtpath_parts.Size = new System.Drawing.Size(520, 27);
            this.txtpath_parts.TabIndex = 11;
            // 
            // lblPartsDestination
            // 
            this.lblPartsDestination.AutoSize = true;
            this.lblPartsDestination.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblPartsDestination.Location = new System.Drawing.Point(12, 208);
            this.lblPartsDestination.Name = "lblPartsDestination";
            this.lblPartsDestination.Size = new System.Drawing.Size(98, 20);
            this.lblPartsDestination.TabIndex = 11;
            this.lblPartsDestination.Text = "Parts destination";
            // 
            // txtpath_assemblies
            // 
            this.txtpath_assemblies.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtpath_assemblies.Location = new System.Drawing.Point(291, 166);
            this.txtpath_assemblies.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtpath_assemblies.Name = "txtpath_assemblies";
            this.txtpath_assemblies.ReadOnly = true;
            this.txtpath_assemblies.Size = new System.Drawing.Size(520, 27);
            this.txtpath_assemblies.TabIndex = 10;
            // 
            // btnBrowserLocationParts
            // 
            this.btnBrowserLocationParts.Location = new System.Drawing.Point(194, 202);
            this.btnBrowserLocationParts.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnBrowserLocationParts.Name = "btnBrowserLocationParts";
            this.btnBrowserLocationParts.Size = new System.Drawing.Size(91, 29);
            this.btnBrowserLocationParts.TabIndex = 6;
            this.btnBrowserLocationParts.Text = "Browse";
            this.btnBrowserLocationParts.UseVisualStyleBackColor = true;
            this.btnBrowserLocationParts.Click += new System.EventHandler(this.btnBrowserLocationParts_Click);
            // 
            // lblSubAssembliesDestination
            // 
            this.lblSubAssembliesDestination.AutoSize = true;
            this.lblSubAssembliesDestination.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblSubAssembliesDestination.Location = new System.Drawing.Point(12, 170);
            this.lblSubAssembliesDestination.Name = "lblSubAssembliesDestination";
            this.lblSubAssembliesDestination.Size = new System.Drawing.Size(172, 20);
            this.lblSubAssembliesDestination.TabIndex = 10;
            this.lblSubAssembliesDestination.Text = "Sub-assemblies destination";
            // 
            // lblLocation
            // 
            this.lblLocation.AutoSize = true;
            this.lblLocation.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblLocation.Location = new System.Drawing.Point(12, 100);
            this.lblLocation.Name = "lblLocation";
            this.lblLocation.Size = new System.Drawing.Size(130, 20);
            this.lblLocation.TabIndex = 9;
            this.lblLocation.Text = "Assembly destination";
            // 
            // btnBrowserLocationAssemblies
            // 
            this.btnBrowserLocationAssemblies.Location = new System.Drawing.Point(194, 164);
            this.btnBrowserLocationAssemblies.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnBrowserLocationAssemblies.Name = "btnBrowserLocationAssemblies";
            this.btnBrowserLocationAssemblies.Size = new System.Drawing.Size(91, 29);
            this.btnBrowserLocationAssemblies.TabIndex = 6;
            this.btnBrowserLocationAssemblies.Text = "Browse";
            this.btnBrowserLocationAssemblies.UseVisualStyleBackColor = true;
            this.btnBrowserLocationAssemblies.Click += new System.EventHandler(this.btnBrowserLocationAssemblies_Click);
            // 
            // btnCopy
            // 
            this.btnCopy.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F);
            this.btnCopy.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnCopy.Location = new System.Drawing.Point(11, 246);
            this.btnCopy.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnCopy.Name = "btnCopy";
            this.btnCopy.Size = new System.Drawing.Size(121, 36);
            this.btnCopy.TabIndex = 5;
            this.btnCopy.Text = "Copy";
            this.btnCopy.UseVisualStyleBackColor = true;
            this.btnCopy.Click += new System.EventHandler(this.btnCopy_Click);
            // 
            // chkCopyLements
            // 
            this.chkCopyLements.AutoSize = true;
            this.chkCopyLements.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkCopyLements.Location = new System.Drawing.Point(11, 64);
            this.chkCopyLements.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.chkCopyLements.Name = "chkCopyLements";
            this.chkCopyLements.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.chkCopyLements.Size = new System.Drawing.Size(204, 24);
            this.chkCopyLements.TabIndex = 4;
            this.chkCopyLements.Text = "Copy referenced elements";
            this.chkCopyLements.UseVisualStyleBackColor = true;
            this.chkCopyLements.Click += new System.EventHandler(this.chkCopyLements_Click);
            // 
            // btnSelectPath
            // 
            this.btnSelectPath.Location = new System.Drawing.Point(194, 94);
            this.btnSelectPath.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnSelectPath.Name = "btnSelectPath";
            this.btnSelectPath.Size = new System.Drawing.Size(91, 29);
            this.btnSelectPath.TabIndex = 3;
            this.btnSelectPath.Text = "Browse";
            this.btnSelectPath.UseVisualStyleBackColor = true;
            this.btnSelectPath.Click += new System.EventHandler(this.btnSelectPath_Click);
            // 
            // panelReferencedElementsTitle
            // 
            this.panelReferencedElementsTitle.BackColor = System.Drawing.SystemColors.Control;
            this.panelReferencedElementsTitle.Controls.Add(this.lblReferencedElements);
            this.panelReferencedElementsTitle.Location = new System.Drawing.Point(12, 350);
            this.panelReferencedElementsTitle.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.panelReferencedElementsTitle.Name = "panelReferencedElementsTitle";
            this.panelReferencedElementsTitle.Size = new System.Drawing.Size(832, 44);
            this.panelReferencedElementsTitle.TabIndex = 24;
            // 
            // lblReferencedElements
            // 
            this.lblReferencedElements.AutoSize = true;
            this.lblReferencedElements.BackColor = System.Drawing.SystemColors.Control;
            this.lblReferencedElements.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lblReferencedElements.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblReferencedElements.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblReferencedElements.Location = new System.Drawing.Point(0, 0);
            this.lblReferencedElements.Name = "lblReferencedElements";
            this.lblReferencedElements.Size = new System.Drawing.Size(168, 20);
            this.lblReferencedElements.TabIndex = 0;
            this.lblReferencedElements.Text = "Referenced elements";
            // 
            // DGV_components
            // 
            this.DGV_components.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.DGV_components.EnableHeadersVisualStyles = false;
            this.DGV_components.Location = new System.Drawing.Point(12, 394);
            this.DGV_components.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.DGV_components.Name = "DGV_components";
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightBlue;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.DGV_components.RowHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.DGV_components.RowHeadersWidth = 51;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.LightBlue;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            this.DGV_components.RowsDefaultCellStyle = dataGridViewCellStyle2;
            this.DGV_components.RowTemplate.Height = 24;
            this.DGV_components.Size = new System.Drawing.Size(832, 402);
            this.DGV_components.TabIndex = 23;
            // 
            // pictureBoxLoad
            // 
            this.pictureBoxLoad.Image = global::Prj_CopyAssembly.Properties.Resources.loading2;
            this.pictureBoxLoad.InitialImage = global::Prj_CopyAssembly.Properties.Resources.loading2;
            this.pictureBoxLoad.Location = new System.Drawing.Point(303, 586);
            this.pictureBoxLoad.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.pictureBoxLoad.Name = "pictureBoxLoad";
            this.pictureBoxLoad.Size = new System.Drawing.Size(249, 92);
            this.pictureBoxLoad.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBoxLoad.TabIndex = 25;
            this.pictureBoxLoad.TabStop = false;
            // 
            // frmCopyAssembly
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 20F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(856, 810);
            this.Controls.Add(this.pictureBoxLoad);
            this.Controls.Add(this.panelReferencedElementsTitle);
            this.Controls.Add(this.DGV_components);
            this.Controls.Add(this.grbLocation);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmCopyAssembly";
            this.Text = "Copy Assembly";
            this.Load += new System.EventHandler(this.frmCopyAssembly_Load);
            this.grbLocation.ResumeLayout(false);
            this.grbLocation.PerformLayout();
            this.panelReferencedElementsTitle.ResumeLayout(false);
            this.panelReferencedElementsTitle.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGV_components)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxLoad)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        private System.Windows.Forms.GroupBox grbLocation;
        private System.Windows.Forms.Button btnSelectPath;
        private System.Windows.Forms.CheckBox chkCopyLements;
        private System.Windows.Forms.CheckBox chkSameFolder;
        private System.Windows.Forms.Label lblSourceAssembly;
        private System.Windows.Forms.TextBox txtSourceAssembly;
        private System.Windows.Forms.Panel panelReferencedElementsTitle;
        private System.Windows.Forms.Label lblReferencedElements;
        private System.Windows.Forms.DataGridView DGV_components;
        private System.Windows.Forms.Button btnCopy;
        private System.Windows.Forms.Button btnBrowserLocationAssemblies;
        private System.Windows.Forms.Button btnBrowserLocationParts;
        private System.Windows.Forms.TextBox txtpath_assemblies;
        private System.Windows.Forms.TextBox txtpath_parts;
        private System.Windows.Forms.Label lblLocation;

        private System.Windows.Forms.Label lblPartsDestination;
        private System.Windows.Forms.Label lblSubAssembliesDestination;
        private System.Windows.Forms.TextBox txtAsembly_path;
        private System.Windows.Forms.PictureBox pictureBoxLoad;
        private System.ComponentModel.BackgroundWorker backgroundWorker1;
        private System.Windows.Forms.Button btnclose;
    }
}
