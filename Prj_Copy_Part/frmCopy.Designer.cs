namespace Prj_Copy_Part
{
    partial class frmCopy
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Designer generated

        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCopy));
            DGV_Parts = new System.Windows.Forms.DataGridView();
            Btn_rename = new System.Windows.Forms.Button();
            btnclose = new System.Windows.Forms.Button();
            label10 = new System.Windows.Forms.Label();
            txtfilter_by_partnumber = new System.Windows.Forms.TextBox();
            label11 = new System.Windows.Forms.Label();
            txtfilter_by_partName = new System.Windows.Forms.TextBox();
            pictureBoxPreview = new System.Windows.Forms.PictureBox();
            DGV_Assemblies = new System.Windows.Forms.DataGridView();
            tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            panel2 = new System.Windows.Forms.Panel();
            panel3 = new System.Windows.Forms.Panel();
            panel6 = new System.Windows.Forms.Panel();
            label2 = new System.Windows.Forms.Label();
            tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            panel4 = new System.Windows.Forms.Panel();
            panel1 = new System.Windows.Forms.Panel();
            pictureBoxLoad = new System.Windows.Forms.PictureBox();
            panel5 = new System.Windows.Forms.Panel();
            label1 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)DGV_Parts).BeginInit();
            ((System.ComponentModel.ISupportInitialize)pictureBoxPreview).BeginInit();
            ((System.ComponentModel.ISupportInitialize)DGV_Assemblies).BeginInit();
            tableLayoutPanel1.SuspendLayout();
            panel2.SuspendLayout();
            panel3.SuspendLayout();
            panel6.SuspendLayout();
            tableLayoutPanel2.SuspendLayout();
            panel4.SuspendLayout();
            panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pictureBoxLoad).BeginInit();
            panel5.SuspendLayout();
            SuspendLayout();
            // 
            // DGV_Parts
            // 
            DGV_Parts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            DGV_Parts.Dock = System.Windows.Forms.DockStyle.Top;
            DGV_Parts.EnableHeadersVisualStyles = false;
            DGV_Parts.Location = new System.Drawing.Point(0, 0);
            DGV_Parts.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            DGV_Parts.Name = "DGV_Parts";
            DGV_Parts.RowHeadersDefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DGV_Parts.RowHeadersDefaultCellStyle.BackColor = System.Drawing.SystemColors.Control;
            DGV_Parts.RowHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            DGV_Parts.RowHeadersDefaultCellStyle.ForeColor = System.Drawing.SystemColors.WindowText;
            DGV_Parts.RowHeadersDefaultCellStyle.SelectionBackColor = System.Drawing.Color.LightBlue;
            DGV_Parts.RowHeadersDefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            DGV_Parts.RowHeadersDefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            DGV_Parts.RowHeadersWidth = 51;
            DGV_Parts.RowsDefaultCellStyle.SelectionBackColor = System.Drawing.Color.LightBlue;
            DGV_Parts.RowsDefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            DGV_Parts.RowTemplate.Height = 24;
            DGV_Parts.Size = new System.Drawing.Size(888, 252);
            DGV_Parts.TabIndex = 17;
            DGV_Parts.CellClick += DGV_Parts_CellClick;
            DGV_Parts.DefaultValuesNeeded += DGV_Parts_DefaultValuesNeeded;
            DGV_Parts.EditingControlShowing += DGV_Parts_EditingControlShowing;
            // 
            // Btn_rename
            // 
            Btn_rename.BackColor = System.Drawing.SystemColors.Control;
            Btn_rename.Font = new System.Drawing.Font("Segoe UI", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            Btn_rename.ForeColor = System.Drawing.SystemColors.ControlText;
            Btn_rename.Location = new System.Drawing.Point(559, 260);
            Btn_rename.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            Btn_rename.Name = "Btn_rename";
            Btn_rename.Size = new System.Drawing.Size(163, 34);
            Btn_rename.TabIndex = 14;
            Btn_rename.Text = "Copy selected parts";
            Btn_rename.UseVisualStyleBackColor = false;
            Btn_rename.Click += Btn_rename_Click;
            // 
            // btnclose
            // 
            btnclose.BackColor = System.Drawing.SystemColors.Control;
            btnclose.Font = new System.Drawing.Font("Segoe UI", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            btnclose.ForeColor = System.Drawing.SystemColors.ControlText;
            btnclose.Location = new System.Drawing.Point(728, 260);
            btnclose.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            btnclose.Name = "btnclose";
            btnclose.Size = new System.Drawing.Size(157, 34);
            btnclose.TabIndex = 18;
            btnclose.Text = "Close";
            btnclose.UseVisualStyleBackColor = false;
            btnclose.Click += btnclose_Click;
            // 
            // label10
            // 
            label10.AutoSize = true;
            label10.Font = new System.Drawing.Font("Calibri", 9F);
            label10.ForeColor = System.Drawing.SystemColors.ControlText;
            label10.Location = new System.Drawing.Point(429, 8);
            label10.Name = "label10";
            label10.Size = new System.Drawing.Size(139, 18);
            label10.TabIndex = 27;
            label10.Text = "Filter by part number";
            // 
            // txtfilter_by_partnumber
            // 
            txtfilter_by_partnumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtfilter_by_partnumber.Font = new System.Drawing.Font("Calibri", 9F);
            txtfilter_by_partnumber.Location = new System.Drawing.Point(574, 4);
            txtfilter_by_partnumber.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            txtfilter_by_partnumber.Name = "txtfilter_by_partnumber";
            txtfilter_by_partnumber.Size = new System.Drawing.Size(179, 26);
            txtfilter_by_partnumber.TabIndex = 26;
            txtfilter_by_partnumber.TextChanged += txtfilter_by_partnumber_TextChanged;
            // 
            // label11
            // 
            label11.AutoSize = true;
            label11.Font = new System.Drawing.Font("Calibri", 9F);
            label11.ForeColor = System.Drawing.SystemColors.ControlText;
            label11.Location = new System.Drawing.Point(141, 8);
            label11.Name = "label11";
            label11.Size = new System.Drawing.Size(97, 18);
            label11.TabIndex = 25;
            label11.Text = "Filter by name";
            // 
            // txtfilter_by_partName
            // 
            txtfilter_by_partName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtfilter_by_partName.Font = new System.Drawing.Font("Calibri", 9F);
            txtfilter_by_partName.Location = new System.Drawing.Point(244, 4);
            txtfilter_by_partName.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            txtfilter_by_partName.Name = "txtfilter_by_partName";
            txtfilter_by_partName.Size = new System.Drawing.Size(179, 26);
            txtfilter_by_partName.TabIndex = 24;
            txtfilter_by_partName.TextChanged += txtfilter_by_partName_TextChanged;
            // 
            // pictureBoxPreview
            // 
            pictureBoxPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pictureBoxPreview.Dock = System.Windows.Forms.DockStyle.Fill;
            pictureBoxPreview.Location = new System.Drawing.Point(0, 0);
            pictureBoxPreview.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            pictureBoxPreview.Name = "pictureBoxPreview";
            pictureBoxPreview.Size = new System.Drawing.Size(186, 179);
            pictureBoxPreview.TabIndex = 15;
            pictureBoxPreview.TabStop = false;
            // 
            // DGV_Assemblies
            // 
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.LightBlue;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            DGV_Assemblies.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle2;
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            dataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            DGV_Assemblies.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle3;
            DGV_Assemblies.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle4.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle4.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            dataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            DGV_Assemblies.DefaultCellStyle = dataGridViewCellStyle4;
            DGV_Assemblies.Dock = System.Windows.Forms.DockStyle.Top;
            DGV_Assemblies.EnableHeadersVisualStyles = false;
            DGV_Assemblies.Location = new System.Drawing.Point(0, 30);
            DGV_Assemblies.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            DGV_Assemblies.MultiSelect = false;
            DGV_Assemblies.Name = "DGV_Assemblies";
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle5.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle5.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            dataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.LightBlue;
            dataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            DGV_Assemblies.RowHeadersDefaultCellStyle = dataGridViewCellStyle5;
            DGV_Assemblies.RowHeadersWidth = 51;
            dataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.LightBlue;
            dataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            DGV_Assemblies.RowsDefaultCellStyle = dataGridViewCellStyle6;
            DGV_Assemblies.RowTemplate.Height = 24;
            DGV_Assemblies.Size = new System.Drawing.Size(690, 195);
            DGV_Assemblies.TabIndex = 13;
            DGV_Assemblies.CellClick += dataGridView1_CellClick;
            DGV_Assemblies.SelectionChanged += dataGridView1_SelectionChanged;
            // 
            // tableLayoutPanel1
            // 
            tableLayoutPanel1.ColumnCount = 1;
            tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            tableLayoutPanel1.Controls.Add(panel2, 0, 1);
            tableLayoutPanel1.Controls.Add(tableLayoutPanel2, 0, 0);
            tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            tableLayoutPanel1.Name = "tableLayoutPanel1";
            tableLayoutPanel1.RowCount = 2;
            tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 41.68096F));
            tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 58.31904F));
            tableLayoutPanel1.Size = new System.Drawing.Size(894, 583);
            tableLayoutPanel1.TabIndex = 29;
            // 
            // panel2
            // 
            panel2.Controls.Add(panel3);
            panel2.Controls.Add(panel6);
            panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            panel2.Location = new System.Drawing.Point(3, 246);
            panel2.Name = "panel2";
            panel2.Size = new System.Drawing.Size(888, 334);
            panel2.TabIndex = 1;
            // 
            // panel3
            // 
            panel3.BackColor = System.Drawing.SystemColors.Control;
            panel3.Controls.Add(DGV_Parts);
            panel3.Controls.Add(btnclose);
            panel3.Controls.Add(Btn_rename);
            panel3.Dock = System.Windows.Forms.DockStyle.Top;
            panel3.Location = new System.Drawing.Point(0, 36);
            panel3.Name = "panel3";
            panel3.Size = new System.Drawing.Size(888, 301);
            panel3.TabIndex = 2;
            // 
            // panel6
            // 
            panel6.BackColor = System.Drawing.SystemColors.Control;
            panel6.Controls.Add(txtfilter_by_partnumber);
            panel6.Controls.Add(label2);
            panel6.Controls.Add(label10);
            panel6.Controls.Add(txtfilter_by_partName);
            panel6.Controls.Add(label11);
            panel6.Dock = System.Windows.Forms.DockStyle.Top;
            panel6.Location = new System.Drawing.Point(0, 0);
            panel6.Name = "panel6";
            panel6.Size = new System.Drawing.Size(888, 36);
            panel6.TabIndex = 1;
            // 
            // label2
            // 
            label2.AutoSize = true;
            label2.Font = new System.Drawing.Font("Calibri", 9F);
            label2.ForeColor = System.Drawing.SystemColors.ControlText;
            label2.Location = new System.Drawing.Point(3, 8);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(39, 18);
            label2.TabIndex = 0;
            label2.Text = "Parts";
            // 
            // tableLayoutPanel2
            // 
            tableLayoutPanel2.ColumnCount = 2;
            tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 78.37838F));
            tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 21.621622F));
            tableLayoutPanel2.Controls.Add(panel4, 1, 0);
            tableLayoutPanel2.Controls.Add(panel1, 0, 0);
            tableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
            tableLayoutPanel2.Location = new System.Drawing.Point(3, 3);
            tableLayoutPanel2.Name = "tableLayoutPanel2";
            tableLayoutPanel2.RowCount = 1;
            tableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            tableLayoutPanel2.Size = new System.Drawing.Size(888, 237);
            tableLayoutPanel2.TabIndex = 2;
            tableLayoutPanel2.Paint += tableLayoutPanel2_Paint_1;
            // 
            // panel4
            // 
            panel4.Controls.Add(pictureBoxPreview);
            panel4.Location = new System.Drawing.Point(699, 3);
            panel4.Name = "panel4";
            panel4.Size = new System.Drawing.Size(186, 179);
            panel4.TabIndex = 0;
            // 
            // panel1
            // 
            panel1.Controls.Add(pictureBoxLoad);
            panel1.Controls.Add(DGV_Assemblies);
            panel1.Controls.Add(panel5);
            panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            panel1.Location = new System.Drawing.Point(3, 3);
            panel1.Name = "panel1";
            panel1.Size = new System.Drawing.Size(690, 231);
            panel1.TabIndex = 0;
            // 
            // pictureBoxLoad
            // 
            pictureBoxLoad.Location = new System.Drawing.Point(269, 89);
            pictureBoxLoad.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            pictureBoxLoad.Name = "pictureBoxLoad";
            pictureBoxLoad.Size = new System.Drawing.Size(192, 76);
            pictureBoxLoad.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pictureBoxLoad.TabIndex = 24;
            pictureBoxLoad.TabStop = false;
            pictureBoxLoad.Visible = false;
            // 
            // panel5
            // 
            panel5.BackColor = System.Drawing.SystemColors.Control;
            panel5.Controls.Add(label1);
            panel5.Dock = System.Windows.Forms.DockStyle.Top;
            panel5.Location = new System.Drawing.Point(0, 0);
            panel5.Name = "panel5";
            panel5.Size = new System.Drawing.Size(690, 30);
            panel5.TabIndex = 0;
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.Font = new System.Drawing.Font("Calibri", 9F);
            label1.ForeColor = System.Drawing.SystemColors.ControlText;
            label1.Location = new System.Drawing.Point(3, 8);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(79, 18);
            label1.TabIndex = 0;
            label1.Text = "Assemblies";
            // 
            // frmCopy
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(8F, 20F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            BackColor = System.Drawing.Color.White;
            ClientSize = new System.Drawing.Size(894, 583);
            Controls.Add(tableLayoutPanel1);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmCopy";
            Text = "Copy Part";
            Load += frmCopy_Load;
            ((System.ComponentModel.ISupportInitialize)DGV_Parts).EndInit();
            ((System.ComponentModel.ISupportInitialize)pictureBoxPreview).EndInit();
            ((System.ComponentModel.ISupportInitialize)DGV_Assemblies).EndInit();
            tableLayoutPanel1.ResumeLayout(false);
            panel2.ResumeLayout(false);
            panel3.ResumeLayout(false);
            panel6.ResumeLayout(false);
            panel6.PerformLayout();
            tableLayoutPanel2.ResumeLayout(false);
            panel4.ResumeLayout(false);
            panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pictureBoxLoad).EndInit();
            panel5.ResumeLayout(false);
            panel5.PerformLayout();
            ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.DataGridView DGV_Parts;
        private System.Windows.Forms.Button Btn_rename;
        private System.Windows.Forms.Button btnclose;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.TextBox txtfilter_by_partnumber;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.TextBox txtfilter_by_partName;
        private System.Windows.Forms.DataGridView DGV_Assemblies;
        private System.Windows.Forms.PictureBox pictureBoxPreview;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel panel5;
        private System.Windows.Forms.Panel panel6;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.PictureBox pictureBoxLoad;
        private System.Windows.Forms.Panel panel3;
    }
}
