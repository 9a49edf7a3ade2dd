namespace Prj_Setup_Project
{
    partial class frm_file_management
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_file_management));
            grp_general = new System.Windows.Forms.GroupBox();
            btn_load_structure = new System.Windows.Forms.Button();
            txt_structure_name = new System.Windows.Forms.TextBox();
            lbl_structure_name = new System.Windows.Forms.Label();
            btn_save_structure_as = new System.Windows.Forms.Button();
            btn_close = new System.Windows.Forms.Button();
            lbl_project_folders_structure = new System.Windows.Forms.Label();
            btn_save_structure = new System.Windows.Forms.Button();
            btn_remove_folder = new System.Windows.Forms.Button();
            btnAddChild = new System.Windows.Forms.Button();
            btnAddRoot = new System.Windows.Forms.Button();
            txt_project_name = new System.Windows.Forms.TextBox();
            lbl_project_name = new System.Windows.Forms.Label();
            btn_generate = new System.Windows.Forms.Button();
            trv_others_folders = new System.Windows.Forms.TreeView();
            btn_content_center_location = new System.Windows.Forms.Button();
            txt_content_center_location = new System.Windows.Forms.TextBox();
            lbl_content_center_location = new System.Windows.Forms.Label();
            btn_presets_location = new System.Windows.Forms.Button();
            txt_presets_location = new System.Windows.Forms.TextBox();
            lbl_presets_location = new System.Windows.Forms.Label();
            btn_design_data_location = new System.Windows.Forms.Button();
            txt_design_data_location = new System.Windows.Forms.TextBox();
            lbl_design_data_location = new System.Windows.Forms.Label();
            btn_templates_location = new System.Windows.Forms.Button();
            txt_templates_location = new System.Windows.Forms.TextBox();
            lbl_template_location = new System.Windows.Forms.Label();
            lbl_use_location_default = new System.Windows.Forms.Label();
            rdb_no = new System.Windows.Forms.RadioButton();
            rdb_yes = new System.Windows.Forms.RadioButton();
            btn_project_location = new System.Windows.Forms.Button();
            txt_project_location = new System.Windows.Forms.TextBox();
            lbl_project_location = new System.Windows.Forms.Label();
            grp_general.SuspendLayout();
            SuspendLayout();
            // 
            // grp_general
            // 
            grp_general.Controls.Add(btn_load_structure);
            grp_general.Controls.Add(txt_structure_name);
            grp_general.Controls.Add(lbl_structure_name);
            grp_general.Controls.Add(btn_save_structure_as);
            grp_general.Controls.Add(btn_close);
            grp_general.Controls.Add(lbl_project_folders_structure);
            grp_general.Controls.Add(btn_save_structure);
            grp_general.Controls.Add(btn_remove_folder);
            grp_general.Controls.Add(btnAddChild);
            grp_general.Controls.Add(btnAddRoot);
            grp_general.Controls.Add(txt_project_name);
            grp_general.Controls.Add(lbl_project_name);
            grp_general.Controls.Add(btn_generate);
            grp_general.Controls.Add(trv_others_folders);
            grp_general.Controls.Add(btn_content_center_location);
            grp_general.Controls.Add(txt_content_center_location);
            grp_general.Controls.Add(lbl_content_center_location);
            grp_general.Controls.Add(btn_presets_location);
            grp_general.Controls.Add(txt_presets_location);
            grp_general.Controls.Add(lbl_presets_location);
            grp_general.Controls.Add(btn_design_data_location);
            grp_general.Controls.Add(txt_design_data_location);
            grp_general.Controls.Add(lbl_design_data_location);
            grp_general.Controls.Add(btn_templates_location);
            grp_general.Controls.Add(txt_templates_location);
            grp_general.Controls.Add(lbl_template_location);
            grp_general.Controls.Add(lbl_use_location_default);
            grp_general.Controls.Add(rdb_no);
            grp_general.Controls.Add(rdb_yes);
            grp_general.Controls.Add(btn_project_location);
            grp_general.Controls.Add(txt_project_location);
            grp_general.Controls.Add(lbl_project_location);
            grp_general.Location = new System.Drawing.Point(12, 12);
            grp_general.Name = "grp_general";
            grp_general.Size = new System.Drawing.Size(503, 640);
            grp_general.TabIndex = 0;
            grp_general.TabStop = false;
            // 
            // btn_load_structure
            // 
            btn_load_structure.Location = new System.Drawing.Point(324, 275);
            btn_load_structure.Name = "btn_load_structure";
            btn_load_structure.Size = new System.Drawing.Size(173, 29);
            btn_load_structure.TabIndex = 41;
            btn_load_structure.Text = "Load Structure";
            btn_load_structure.UseVisualStyleBackColor = true;
            btn_load_structure.Click += btn_load_structure_Click;
            // 
            // txt_structure_name
            // 
            txt_structure_name.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txt_structure_name.Enabled = false;
            txt_structure_name.Location = new System.Drawing.Point(124, 275);
            txt_structure_name.Name = "txt_structure_name";
            txt_structure_name.Size = new System.Drawing.Size(194, 27);
            txt_structure_name.TabIndex = 40;
            // 
            // lbl_structure_name
            // 
            lbl_structure_name.AutoSize = true;
            lbl_structure_name.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_structure_name.Location = new System.Drawing.Point(15, 280);
            lbl_structure_name.Name = "lbl_structure_name";
            lbl_structure_name.Size = new System.Drawing.Size(96, 16);
            lbl_structure_name.TabIndex = 39;
            lbl_structure_name.Text = "Structure name";
            // 
            // btn_save_structure_as
            // 
            btn_save_structure_as.Location = new System.Drawing.Point(324, 539);
            btn_save_structure_as.Name = "btn_save_structure_as";
            btn_save_structure_as.Size = new System.Drawing.Size(173, 43);
            btn_save_structure_as.TabIndex = 38;
            btn_save_structure_as.Text = "Save Structure As";
            btn_save_structure_as.UseVisualStyleBackColor = true;
            btn_save_structure_as.Click += btn_save_structure_as_Click;
            // 
            // btn_close
            // 
            btn_close.ForeColor = System.Drawing.SystemColors.ControlText;
            btn_close.Location = new System.Drawing.Point(324, 588);
            btn_close.Name = "btn_close";
            btn_close.Size = new System.Drawing.Size(173, 41);
            btn_close.TabIndex = 31;
            btn_close.Text = "Close";
            btn_close.UseVisualStyleBackColor = true;
            btn_close.Click += btn_close_Click;
            // 
            // lbl_project_folders_structure
            // 
            lbl_project_folders_structure.AutoSize = true;
            lbl_project_folders_structure.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_project_folders_structure.Location = new System.Drawing.Point(15, 307);
            lbl_project_folders_structure.Name = "lbl_project_folders_structure";
            lbl_project_folders_structure.Size = new System.Drawing.Size(146, 16);
            lbl_project_folders_structure.TabIndex = 37;
            lbl_project_folders_structure.Text = "Project folders structure";
            // 
            // btn_save_structure
            // 
            btn_save_structure.Location = new System.Drawing.Point(324, 490);
            btn_save_structure.Name = "btn_save_structure";
            btn_save_structure.Size = new System.Drawing.Size(173, 43);
            btn_save_structure.TabIndex = 36;
            btn_save_structure.Text = "Save Structure";
            btn_save_structure.UseVisualStyleBackColor = true;
            btn_save_structure.Click += btn_save_structure_Click;
            // 
            // btn_remove_folder
            // 
            btn_remove_folder.Image = (System.Drawing.Image)resources.GetObject("btn_remove_folder.Image");
            btn_remove_folder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            btn_remove_folder.Location = new System.Drawing.Point(324, 435);
            btn_remove_folder.Name = "btn_remove_folder";
            btn_remove_folder.Size = new System.Drawing.Size(173, 49);
            btn_remove_folder.TabIndex = 35;
            btn_remove_folder.Text = "Remove folder";
            btn_remove_folder.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            btn_remove_folder.UseVisualStyleBackColor = true;
            btn_remove_folder.Click += btn_remove_folder_Click;
            // 
            // btnAddChild
            // 
            btnAddChild.Image = (System.Drawing.Image)resources.GetObject("btnAddChild.Image");
            btnAddChild.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            btnAddChild.Location = new System.Drawing.Point(324, 384);
            btnAddChild.Name = "btnAddChild";
            btnAddChild.Size = new System.Drawing.Size(173, 45);
            btnAddChild.TabIndex = 34;
            btnAddChild.Text = "Add child folder";
            btnAddChild.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            btnAddChild.UseVisualStyleBackColor = true;
            btnAddChild.Click += btnAddChild_Click;
            // 
            // btnAddRoot
            // 
            btnAddRoot.Image = (System.Drawing.Image)resources.GetObject("btnAddRoot.Image");
            btnAddRoot.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            btnAddRoot.Location = new System.Drawing.Point(324, 326);
            btnAddRoot.Name = "btnAddRoot";
            btnAddRoot.Size = new System.Drawing.Size(173, 52);
            btnAddRoot.TabIndex = 33;
            btnAddRoot.Text = "Add root folder";
            btnAddRoot.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            btnAddRoot.UseVisualStyleBackColor = true;
            btnAddRoot.Click += btnAddRoot_Click;
            // 
            // txt_project_name
            // 
            txt_project_name.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txt_project_name.Location = new System.Drawing.Point(124, 24);
            txt_project_name.Name = "txt_project_name";
            txt_project_name.Size = new System.Drawing.Size(308, 27);
            txt_project_name.TabIndex = 32;
            // 
            // lbl_project_name
            // 
            lbl_project_name.AutoSize = true;
            lbl_project_name.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_project_name.Location = new System.Drawing.Point(15, 28);
            lbl_project_name.Name = "lbl_project_name";
            lbl_project_name.Size = new System.Drawing.Size(89, 16);
            lbl_project_name.TabIndex = 31;
            lbl_project_name.Text = "Project Name";
            // 
            // btn_generate
            // 
            btn_generate.Location = new System.Drawing.Point(170, 588);
            btn_generate.Name = "btn_generate";
            btn_generate.Size = new System.Drawing.Size(148, 41);
            btn_generate.TabIndex = 30;
            btn_generate.Text = "Generate project";
            btn_generate.UseVisualStyleBackColor = true;
            btn_generate.Click += btn_generate_Click;
            // 
            // trv_others_folders
            // 
            trv_others_folders.Location = new System.Drawing.Point(15, 326);
            trv_others_folders.Name = "trv_others_folders";
            trv_others_folders.Size = new System.Drawing.Size(303, 256);
            trv_others_folders.TabIndex = 29;
            // 
            // btn_content_center_location
            // 
            btn_content_center_location.Location = new System.Drawing.Point(438, 238);
            btn_content_center_location.Name = "btn_content_center_location";
            btn_content_center_location.Size = new System.Drawing.Size(59, 29);
            btn_content_center_location.TabIndex = 28;
            btn_content_center_location.Text = "...";
            btn_content_center_location.UseVisualStyleBackColor = true;
            btn_content_center_location.Click += btn_content_center_location_Click;
            // 
            // txt_content_center_location
            // 
            txt_content_center_location.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txt_content_center_location.Location = new System.Drawing.Point(124, 240);
            txt_content_center_location.Name = "txt_content_center_location";
            txt_content_center_location.Size = new System.Drawing.Size(308, 27);
            txt_content_center_location.TabIndex = 27;
            // 
            // lbl_content_center_location
            // 
            lbl_content_center_location.AutoSize = true;
            lbl_content_center_location.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_content_center_location.Location = new System.Drawing.Point(15, 244);
            lbl_content_center_location.Name = "lbl_content_center_location";
            lbl_content_center_location.Size = new System.Drawing.Size(94, 16);
            lbl_content_center_location.TabIndex = 26;
            lbl_content_center_location.Text = "Content Center";
            // 
            // btn_presets_location
            // 
            btn_presets_location.Location = new System.Drawing.Point(438, 205);
            btn_presets_location.Name = "btn_presets_location";
            btn_presets_location.Size = new System.Drawing.Size(59, 29);
            btn_presets_location.TabIndex = 25;
            btn_presets_location.Text = "...";
            btn_presets_location.UseVisualStyleBackColor = true;
            btn_presets_location.Click += btn_presets_location_Click;
            // 
            // txt_presets_location
            // 
            txt_presets_location.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txt_presets_location.Location = new System.Drawing.Point(124, 207);
            txt_presets_location.Name = "txt_presets_location";
            txt_presets_location.Size = new System.Drawing.Size(308, 27);
            txt_presets_location.TabIndex = 24;
            // 
            // lbl_presets_location
            // 
            lbl_presets_location.AutoSize = true;
            lbl_presets_location.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_presets_location.Location = new System.Drawing.Point(15, 211);
            lbl_presets_location.Name = "lbl_presets_location";
            lbl_presets_location.Size = new System.Drawing.Size(53, 16);
            lbl_presets_location.TabIndex = 23;
            lbl_presets_location.Text = "Presets";
            // 
            // btn_design_data_location
            // 
            btn_design_data_location.Location = new System.Drawing.Point(438, 172);
            btn_design_data_location.Name = "btn_design_data_location";
            btn_design_data_location.Size = new System.Drawing.Size(59, 29);
            btn_design_data_location.TabIndex = 22;
            btn_design_data_location.Text = "...";
            btn_design_data_location.UseVisualStyleBackColor = true;
            btn_design_data_location.Click += btn_design_data_location_Click;
            // 
            // txt_design_data_location
            // 
            txt_design_data_location.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txt_design_data_location.Location = new System.Drawing.Point(124, 174);
            txt_design_data_location.Name = "txt_design_data_location";
            txt_design_data_location.Size = new System.Drawing.Size(308, 27);
            txt_design_data_location.TabIndex = 21;
            // 
            // lbl_design_data_location
            // 
            lbl_design_data_location.AutoSize = true;
            lbl_design_data_location.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_design_data_location.Location = new System.Drawing.Point(15, 178);
            lbl_design_data_location.Name = "lbl_design_data_location";
            lbl_design_data_location.Size = new System.Drawing.Size(82, 16);
            lbl_design_data_location.TabIndex = 20;
            lbl_design_data_location.Text = "Design Data";
            // 
            // btn_templates_location
            // 
            btn_templates_location.Location = new System.Drawing.Point(438, 139);
            btn_templates_location.Name = "btn_templates_location";
            btn_templates_location.Size = new System.Drawing.Size(59, 29);
            btn_templates_location.TabIndex = 19;
            btn_templates_location.Text = "...";
            btn_templates_location.UseVisualStyleBackColor = true;
            btn_templates_location.Click += btn_templates_location_Click;
            // 
            // txt_templates_location
            // 
            txt_templates_location.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txt_templates_location.Location = new System.Drawing.Point(124, 141);
            txt_templates_location.Name = "txt_templates_location";
            txt_templates_location.Size = new System.Drawing.Size(308, 27);
            txt_templates_location.TabIndex = 18;
            // 
            // lbl_template_location
            // 
            lbl_template_location.AutoSize = true;
            lbl_template_location.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_template_location.Location = new System.Drawing.Point(15, 145);
            lbl_template_location.Name = "lbl_template_location";
            lbl_template_location.Size = new System.Drawing.Size(72, 16);
            lbl_template_location.TabIndex = 17;
            lbl_template_location.Text = "Templates";
            // 
            // lbl_use_location_default
            // 
            lbl_use_location_default.AutoSize = true;
            lbl_use_location_default.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_use_location_default.Location = new System.Drawing.Point(15, 106);
            lbl_use_location_default.Name = "lbl_use_location_default";
            lbl_use_location_default.Size = new System.Drawing.Size(275, 16);
            lbl_use_location_default.TabIndex = 16;
            lbl_use_location_default.Text = "Use inventor default location to extract folders";
            // 
            // rdb_no
            // 
            rdb_no.AutoSize = true;
            rdb_no.Location = new System.Drawing.Point(382, 101);
            rdb_no.Name = "rdb_no";
            rdb_no.Size = new System.Drawing.Size(50, 24);
            rdb_no.TabIndex = 15;
            rdb_no.Text = "No";
            rdb_no.UseVisualStyleBackColor = true;
            rdb_no.CheckedChanged += rdb_no_CheckedChanged;
            // 
            // rdb_yes
            // 
            rdb_yes.AutoSize = true;
            rdb_yes.Checked = true;
            rdb_yes.Location = new System.Drawing.Point(306, 101);
            rdb_yes.Name = "rdb_yes";
            rdb_yes.Size = new System.Drawing.Size(51, 24);
            rdb_yes.TabIndex = 14;
            rdb_yes.TabStop = true;
            rdb_yes.Text = "Yes";
            rdb_yes.UseVisualStyleBackColor = true;
            rdb_yes.CheckedChanged += rdb_yes_CheckedChanged;
            // 
            // btn_project_location
            // 
            btn_project_location.Location = new System.Drawing.Point(438, 55);
            btn_project_location.Name = "btn_project_location";
            btn_project_location.Size = new System.Drawing.Size(59, 29);
            btn_project_location.TabIndex = 13;
            btn_project_location.Text = "...";
            btn_project_location.UseVisualStyleBackColor = true;
            btn_project_location.Click += btn_project_location_Click;
            // 
            // txt_project_location
            // 
            txt_project_location.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txt_project_location.Location = new System.Drawing.Point(124, 57);
            txt_project_location.Name = "txt_project_location";
            txt_project_location.Size = new System.Drawing.Size(308, 27);
            txt_project_location.TabIndex = 12;
            // 
            // lbl_project_location
            // 
            lbl_project_location.AutoSize = true;
            lbl_project_location.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_project_location.Location = new System.Drawing.Point(15, 61);
            lbl_project_location.Name = "lbl_project_location";
            lbl_project_location.Size = new System.Drawing.Size(103, 16);
            lbl_project_location.TabIndex = 11;
            lbl_project_location.Text = "Project Location";
            // 
            // frm_file_management
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(8F, 20F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(528, 670);
            Controls.Add(grp_general);
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frm_file_management";
            Text = "Generate Inventor Project";
            Load += frm_file_management_Load;
            grp_general.ResumeLayout(false);
            grp_general.PerformLayout();
            ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox grp_general;
        private System.Windows.Forms.Button btn_project_location;
        private System.Windows.Forms.TextBox txt_project_location;
        private System.Windows.Forms.Label lbl_project_location;
        private System.Windows.Forms.Label lbl_use_location_default;
        private System.Windows.Forms.RadioButton rdb_no;
        private System.Windows.Forms.RadioButton rdb_yes;
        private System.Windows.Forms.Button btn_templates_location;
        private System.Windows.Forms.TextBox txt_templates_location;
        private System.Windows.Forms.Label lbl_template_location;
        private System.Windows.Forms.Button btn_content_center_location;
        private System.Windows.Forms.TextBox txt_content_center_location;
        private System.Windows.Forms.Label lbl_content_center_location;
        private System.Windows.Forms.Button btn_presets_location;
        private System.Windows.Forms.TextBox txt_presets_location;
        private System.Windows.Forms.Label lbl_presets_location;
        private System.Windows.Forms.Button btn_design_data_location;
        private System.Windows.Forms.TextBox txt_design_data_location;
        private System.Windows.Forms.Label lbl_design_data_location;
        private System.Windows.Forms.TreeView trv_others_folders;
        private System.Windows.Forms.Button btn_close;
        private System.Windows.Forms.Button btn_generate;
        private System.Windows.Forms.TextBox txt_project_name;
        private System.Windows.Forms.Label lbl_project_name;
        private System.Windows.Forms.Button btnAddChild;
        private System.Windows.Forms.Button btnAddRoot;
        private System.Windows.Forms.Button btn_remove_folder;
        private System.Windows.Forms.Button btn_save_structure;
        private System.Windows.Forms.Label lbl_project_folders_structure;
        private System.Windows.Forms.Button btn_save_structure_as;
        private System.Windows.Forms.TextBox txt_structure_name;
        private System.Windows.Forms.Label lbl_structure_name;
        private System.Windows.Forms.Button btn_load_structure;
    }
}
