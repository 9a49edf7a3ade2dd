/*
 * Lets the user rename assemblies and parts of the active Inventor assembly by copying each file
 * under a new name in its own folder and swapping the copy into its parent assembly. The
 * constructor must run its steps in order: the rename controls are created, then given their
 * properties, then the two grids and the table layout are built, and only then are the controls
 * moved into that layout and their events wired. On Load, LoadData fills the shared documents list
 * through Helper. ShowAssemblies then binds filtered lists of those same DocumentInfo objects to
 * the assemblies grid, and ShowParts binds the parts of the selected assembly to the parts grid.
 * The rename buttons take each new name from the New Name cell, a prefix, or a custom name built
 * from the list view pieces, pass it to ReplaceCopy, and then reload everything from Inventor.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows.Forms;
using Prj_Common.dtos;
using Prj_ReplaceCopy.Helpers;
using AssemblyDocument = Inventor.AssemblyDocument;
using ComponentOccurrence = Inventor.ComponentOccurrence;

namespace Prj_ReplaceCopy.forms
{
    /// <summary>
    /// From the InitializeFormLayout method is set the form layout
    /// in second place, From the InitializecustomGridView method
    /// is created the grid of DataGridView
    /// </summary>
    public partial class frmRename : Form
    {
        /// <summary>
        /// Upper left grid, bound in ShowAssemblies to the assembly entries of documents; it stays
        /// null until InitializeFormLayout creates it.
        /// </summary>
        private DataGridView dgvAssemblies;
        /// <summary>
        /// Lower left grid, bound in ShowParts to the part entries whose ParentId equals the
        /// selected assembly's AssemblyId.
        /// </summary>
        private DataGridView dgvParts;
        /// <summary>
        /// Shows the image of the current row of either grid; it starts with the loading picture
        /// until ShowImage replaces it.
        /// </summary>
        private PictureBox pictureBox;
        private Button actionButton;
        /// <summary>
        /// Lower right cell of the table; ArrangeRenameControls puts the options group box and the
        /// Rename parts and Close buttons in it.
        /// </summary>
        private Panel controlPanel;
        /// <summary>
        /// Gets the same children and settings as groupBoxRenameOptions, but a control has a single
        /// parent, so those children end up in groupBoxRenameOptions, which adds them after this
        /// box does.
        /// </summary>
        private GroupBox groupBox_rename;
        /// <summary>
        /// Created and configured, then hidden in ArrangeRenameControls.
        /// </summary>
        private Button Btn_rename;
        private PictureBox pictureBoxPreview;
        /// <summary>
        /// Text put in front of each file name when With prefix is chosen; an empty prefix makes
        /// every part be skipped.
        /// </summary>
        private TextBox txtprefix;
        private RadioButton rdbPrefix;
        /// <summary>
        /// Start of the numbering for custom names, read through StartNumber; text that is not an
        /// integer counts as 1.
        /// </summary>
        private TextBox txtconsecutive;
        private RadioButton rdbConsecutive;
        private Label label3;
        /// <summary>
        /// Checked at start, so parts use their typed New Name until another option is chosen.
        /// </summary>
        private RadioButton rdbNone;
        private GroupBox groupBoxRenameOptions;
        private Button btnClose;
        private Button btnRename_parts;
        private Panel pnlAssembliesTitle;
        private Label label5;
        private Panel pnlPartsTitle;
        private Label lblParts;
        /// <summary>
        /// Loading picture that stays a direct child of the form and is shown over the layout while
        /// LoadData waits.
        /// </summary>
        private PictureBox pictureBoxLoad;
        private StatusStrip statusStrip1;
        private ToolStripStatusLabel toolStripStatusLabel1;
        private Panel pnlAssembliesFilters;
        private Label label6;
        private TextBox txtname_filter;
        private Label label8;
        private TextBox txtnameParent_assembly_filter;
        private Label label7;
        private TextBox txtPartNumber_assembly_filter;
        private Panel pnlPartsFilters;
        private Label label10;
        private TextBox txtfilter_by_partnumber;
        private Label label11;
        private TextBox txtfilter_by_partName;
        /// <summary>
        /// Disabled preview of the custom name for StartNumber, rebuilt whenever the pieces or the
        /// start number change.
        /// </summary>
        private TextBox txtRegularExpresion;
        /// <summary>
        /// Piece type; its text must parse to a ReguralOptions member when a piece is added.
        /// </summary>
        private ComboBox cmbExpressionType;
        private TextBox txtValue;
        private Button btnAddregularExpression;
        /// <summary>
        /// How many times a character repeats, or the count passed along with a number piece; an
        /// empty box means 1.
        /// </summary>
        private TextBox txtQuantity;
        private Label label9;
        private Label label13;
        private Label label12;
        /// <summary>
        /// Ordered pieces of the custom name, one row per piece with Type, Value and Quantity
        /// subitems that BuildCustomName reads by index.
        /// </summary>
        private ListView listview_regexpre;
        private Button btnDeleteRowRegexp;
        private Label label1;
        /// <summary>
        /// Holds the prefix label and box; it is enabled only while With prefix is checked.
        /// </summary>
        private Panel pnlprefix;
        /// <summary>
        /// Holds every control for building a custom name; it is enabled only while Build custom
        /// name is checked.
        /// </summary>
        private Panel pnlcustom;

        /// <summary>
        /// Initiate the layout to the form
        /// </summary>
        public frmRename()
        {
            // The controls must exist first, because the next call sets properties on these fields
            // and would fail on nulls.
            InitializeComponent();
            CreateRenameControls();
            // Also sets the form's Name, Text, ClientSize and border and adds most controls
            // straight to the form; InitializeFormLayout later replaces the Text and Size.
            InitializeCustomcontrolsRename();
            // Builds dgvAssemblies, dgvParts, pictureBox and controlPanel inside a two by two
            // TableLayoutPanel.
            InitializeFormLayout();
            // Must come last: it reaches the table through dgvAssemblies.Parent and moves controls
            // created by the earlier steps into it.
            ArrangeRenameControls();
        }

        /// <summary>
        /// Fills the table: assemblies grid top left, picture panel top right, parts grid bottom
        /// left and an empty control panel bottom right.
        /// </summary>
        private void InitializeFormLayout()
        {

            /// <summary>
            /// This code initializes the main form layout, setting the title, 
            /// size, and docking properties of controls to ensure proper 
            /// alignment and responsiveness across different window sizes.
            /// </summary>
            // Set the title and size of the form
            this.Text = "Rename assemblies and parts";
            // Replaces the 1337x1055 client size set in InitializeCustomcontrolsRename with an
            // outer size of 1400x800; the fixed border set there keeps the user from resizing it.
            this.Size = new Size(1400, 800);

            // Create a TableLayoutPanel to manage the form layout
            TableLayoutPanel mainLayout = new TableLayoutPanel
            {
                Dock = DockStyle.Fill,
                ColumnCount = 2,
                RowCount = 2,
                AutoSize = true
            };
            // Both columns get the same percent weight, and percent styles are shared out relative
            // to each other, so the two columns end up equally wide.
            mainLayout.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 70)); // Left column takes 70% width
            mainLayout.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 70)); // Right column takes 70% width
            // The two rows split the height evenly between the assemblies grid and the parts grid.
            mainLayout.RowStyles.Add(new RowStyle(SizeType.Percent, 50));       // Upper row takes 50% height
            mainLayout.RowStyles.Add(new RowStyle(SizeType.Percent, 50));       // Lower row takes 50% height
            // The table is only held in a local variable; ArrangeRenameControls finds it again
            // through dgvAssemblies.Parent.
            this.Controls.Add(mainLayout); // Add the TableLayoutPanel to the form

            // dgvAssemblies is null until this call, so the call has to come before the
            // Controls.Add below.
            InitializeAssembliesDataGridView(); // Initialize the first DataGridView

            // Add the first DataGridView to the main layout
            mainLayout.Controls.Add(dgvAssemblies, 0, 0);

            // Create a panel for the image and button on the right side
            Panel rightTopPanel = new Panel
            {
                Dock = DockStyle.Fill,
                Padding = new Padding(10)
            };

            // Add a PictureBox to the right panel
            pictureBox = new PictureBox
            {
                Dock = DockStyle.Top,
                SizeMode = PictureBoxSizeMode.Zoom,
                Height = 100,
                Image = Properties.Resources.loading2
            };
            // All three controls dock to Top, and docking is laid out starting from the control
            // added last, so the button takes the top edge, the label sits under it and the
            // picture under the label.
            rightTopPanel.Controls.Add(pictureBox);

            // Add a Label to the right panel
            Label imageDescriptionLabel = new Label
            {
                Text = "Image Description",
                Dock = DockStyle.Top,
                TextAlign = ContentAlignment.MiddleCenter,
                Padding = new Padding(5)
            };
            rightTopPanel.Controls.Add(imageDescriptionLabel);

            // Add a Button to the right panel
            actionButton = new Button
            {
                Text = "Perform Action",
                Dock = DockStyle.Top,
                Height = 30
            };
            rightTopPanel.Controls.Add(actionButton);

            mainLayout.Controls.Add(rightTopPanel, 1, 0); // Add the right top panel to the main layout

            // Styled like the assemblies grid, but it has a select check box as its first column
            // and no rename button.
            InitializePartsDataGridView(); // Initialize the second DataGridView
            mainLayout.Controls.Add(dgvParts, 0, 1); // Add the second DataGridView to the main layout

            // Create a control panel for the right bottom
            controlPanel = new Panel
            {
                Dock = DockStyle.Fill,
                Padding = new Padding(10),
                BackColor = Color.LightGray
            };
            // Starts empty; ArrangeRenameControls fills it with the rename options and buttons and
            // turns on scrolling.
            mainLayout.Controls.Add(controlPanel, 1, 1); // Add the control panel to the main layout
        }

        /// <summary>
        /// Creates a custom DataGridView object 
        /// that contains several type elements as columns. 
        /// </summary>
        private void InitializeAssembliesDataGridView()
        {
            // Fill sizing lets the grid spread its columns across its own width; the Width values
            // below come from the grid's size before it is docked, so they carry little weight.
            dgvAssemblies = new DataGridView
            {
                Dock = DockStyle.Fill,
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
                ColumnHeadersHeight = 30,
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                EnableHeadersVisualStyles = false,
                BackgroundColor = Color.FromArgb(239, 239, 239), // Slightly darker than 'RGB(255, 255, 255)'
                BorderStyle = BorderStyle.None, // Eliminate the border to avoid duplication with 'RGB(199, 199, 199)'
                GridColor = Color.FromArgb(204, 204, 204) // Grid line color
            };

            // Header style
            dgvAssemblies.ColumnHeadersDefaultCellStyle = new DataGridViewCellStyle
            {
                BackColor = Color.FromArgb(210, 210, 210),
                ForeColor = Color.Black,
                Font = new Font("Segoe UI", 10F, FontStyle.Regular),
                Alignment = DataGridViewContentAlignment.MiddleCenter
            };

            // Cell style
            dgvAssemblies.DefaultCellStyle = new DataGridViewCellStyle
            {
                BackColor = Color.White,
                ForeColor = Color.Black,
                Font = new Font("Segoe UI", 10F, FontStyle.Regular),
                SelectionBackColor = Color.FromArgb(196, 225, 255),
                SelectionForeColor = Color.Black
            };

            // Create a button column for renaming
            DataGridViewButtonColumn renameButtonColumn = new DataGridViewButtonColumn
            {
                HeaderText = "Rename",
                Text = "Rename",
                Visible = true,
                Name = "btnRename",
                UseColumnTextForButtonValue = true
            };

            // Bound to EqualPartNumber; when it is checked, ReplaceCopy also writes the new name
            // into the copy's Part Number. The dirty-state handler in ArrangeRenameControls
            // commits a click at once, so the flag is set before a rename button is pressed.
            DataGridViewCheckBoxColumn chk_EqualCNtoPN = new DataGridViewCheckBoxColumn
            {
                HeaderText = "Rename part Number as assembly name",
                Width = (int)(dgvAssemblies.Width * 0.1), // 10% of the total width
                Name = "EqualCNtoPN",
                DataPropertyName = "EqualPartNumber"
            };

            // Read-only like every bound text column here; only the check box and New Name columns
            // take input.
            DataGridViewTextBoxColumn clmnassembly_name = new DataGridViewTextBoxColumn
            {
                HeaderText = "Assembly",
                Name = "AssemblyName",
                DataPropertyName = "AssemblyName",
                Visible = true,
                Width = (int)(dgvAssemblies.Width * 0.15),
                ReadOnly = true,
                MaxInputLength = 30
            };


            // Has no DataPropertyName, so its text lives only in the grid: the Rename button
            // column reads it, and it is lost each time ShowAssemblies rebinds the grid, such as
            // on a filter change or after a reload.
            DataGridViewTextBoxColumn clmnNewName = new DataGridViewTextBoxColumn
            {
                HeaderText = "New Name",
                Name = "NewName",
                Visible = true,
                Width = (int)(dgvAssemblies.Width * 0.2),
                ReadOnly = false,
                MaxInputLength = 30
            };

            // Shows ComponentNumber, the same value the part number filter box searches.
            DataGridViewTextBoxColumn clmnComponentNumber = new DataGridViewTextBoxColumn
            {
                HeaderText = "Part Number",
                Name = "ComponentNumber",
                DataPropertyName = "ComponentNumber",
                Visible = true,
                Width = (int)(dgvAssemblies.Width * 0.15),
                ReadOnly = true,
                MaxInputLength = 30
            };


            // Shows ParentName, the value searched by the parent name filter box.
            DataGridViewTextBoxColumn clmnParentName = new DataGridViewTextBoxColumn
            {
                HeaderText = "Parent",
                Name = "ParentName",
                DataPropertyName = "ParentName",
                Visible = true,
                Width = (int)(dgvAssemblies.Width * 0.15),
                ReadOnly = true,
                MaxInputLength = 30
            };

            DataGridViewTextBoxColumn clmnFullfilename = new DataGridViewTextBoxColumn
            {
                HeaderText = "Location",
                Name = "FullFileName",
                DataPropertyName = "FullFileName",
                Visible = true,
                Width = (int)(dgvAssemblies.Width * 0.2),
                ReadOnly = true,
                MaxInputLength = 30
            };

            // Hidden; ShowParts reads AssemblyId from the bound DocumentInfo rather than from this
            // column.
            DataGridViewTextBoxColumn clmnId = new DataGridViewTextBoxColumn
            {
                Name = "AssemblyId",
                HeaderText = "AssemblyId",
                DataPropertyName = "AssemblyId",
                Visible = false,
                ReadOnly = true,
                MaxInputLength = 30
            };

            // Hidden; ShowImage takes the picture from the bound object's image property directly.
            DataGridViewTextBoxColumn clmnimage = new DataGridViewTextBoxColumn
            {
                HeaderText = "Image",
                Name = "Image",
                DataPropertyName = "image",
                Visible = false,
                ReadOnly = true,
                MaxInputLength = 30
            };

            // Hidden; ReplaceCopy matches the row's ParentId against the AssemblyId of the loaded
            // assemblies to find the assembly to update.
            DataGridViewTextBoxColumn clmparentId = new DataGridViewTextBoxColumn
            {
                HeaderText = "ParentId",
                Name = "ParentId",
                DataPropertyName = "ParentId",
                Visible = false,
                ReadOnly = true,
                MaxInputLength = 30
            };
            // Add columns to the DataGridView
            dgvAssemblies.Columns.AddRange(
                renameButtonColumn
               , chk_EqualCNtoPN
               , clmnassembly_name
               , clmnNewName
               , clmnComponentNumber
               , clmnParentName
               , clmnFullfilename
               , clmnId
               , clmnimage
               , clmparentId);
        }

        /// <summary>
        /// Creates a custom DataGridView object
        ///  that contains several type elements as columns. 
        /// </summary>
        private void InitializePartsDataGridView()
        {
            // Same look as dgvAssemblies so the two grids match.
            dgvParts = new DataGridView
            {
                Dock = DockStyle.Fill,
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
                ColumnHeadersHeight = 30,
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                EnableHeadersVisualStyles = false,
                BackgroundColor = Color.FromArgb(239, 239, 239), // Slightly darker than 'RGB(255, 255, 255)'
                BorderStyle = System.Windows.Forms.BorderStyle.None, // Eliminate the border to avoid duplication with 'RGB(199, 199, 199)'
                GridColor = Color.FromArgb(204, 204, 204) // Grid line color
            };

            // Header style
            dgvParts.ColumnHeadersDefaultCellStyle = new DataGridViewCellStyle
            {
                BackColor = Color.FromArgb(210, 210, 210),
                ForeColor = Color.Black,
                Font = new Font("Segoe UI", 10F, FontStyle.Regular),
                Alignment = DataGridViewContentAlignment.MiddleCenter
            };

            // Cell style
            dgvParts.DefaultCellStyle = new DataGridViewCellStyle
            {
                BackColor = Color.White,
                ForeColor = Color.Black,
                Font = new Font("Segoe UI", 10F, FontStyle.Regular),
                SelectionBackColor = Color.FromArgb(196, 225, 255),
                SelectionForeColor = Color.Black
            };

            // Must stay the first column: its Name is empty, so ArrangeRenameControls finds it as
            // Columns[0]. It is bound to Rename, which btnRename_parts_Click uses to pick rows,
            // and its header cell from Helpers carries a check box that sets Rename on every
            // listed part.
            DataGridViewCheckBoxColumn Rename_part = new DataGridViewCheckBoxColumn
            {
                HeaderText = "",
                Width = (int)(dgvParts.Width * 0.05), // 5% of the total width
                Name = "",
                DataPropertyName = "Rename",
                HeaderCell =new Helpers.DatagridViewCheckBoxHeaderCell()
            };

            // Bound to EqualPartNumber on the part's DocumentInfo, which ReplaceCopy reads after
            // the copy is made.
            DataGridViewCheckBoxColumn chk_EqualCNtoPN = new DataGridViewCheckBoxColumn
            {
                HeaderText = "Rename part Number as part name",
                Width = (int)(dgvParts.Width * 0.1), // 10% of the total width
                Name = "EqualCNtoPN",
                DataPropertyName = "EqualPartNumber"
            };

            DataGridViewTextBoxColumn clm_partname = new DataGridViewTextBoxColumn
            {
                HeaderText = "Part",
                Name = "PartName",
                DataPropertyName = "PartName",
                Visible = true,
                Width = (int)(dgvParts.Width * 0.15), // 15% of the total width
                ReadOnly = true,
                MaxInputLength = 30
            };


            // Unbound like its twin in dgvAssemblies; it is read only when None is chosen, and it
            // is cleared whenever ShowParts rebinds, which includes every change of selected
            // assembly.
            DataGridViewTextBoxColumn clmn_partnewname = new DataGridViewTextBoxColumn
            {
                HeaderText = "New Name",
                Name = "NewName",
                Visible = true,
                Width = (int)(dgvParts.Width * 0.2),// 20% of the total width
                ReadOnly = false,
                MaxInputLength = 30
            };

            DataGridViewTextBoxColumn clmnComponentNumber = new DataGridViewTextBoxColumn
            {
                HeaderText = "Part Number",
                Name = "ComponentNumber",
                DataPropertyName = "ComponentNumber",
                Visible = true,
                Width = (int)(dgvParts.Width * 0.15),// 15% of the total width
                ReadOnly = true,
                MaxInputLength = 30
            };


            DataGridViewTextBoxColumn clmnParentName = new DataGridViewTextBoxColumn
            {
                HeaderText = "Parent",
                Name = "ParentName",
                DataPropertyName = "ParentName",
                Visible = true,
                Width = (int)(dgvParts.Width * 0.15),// 15% of the total width
                ReadOnly = true,
                MaxInputLength = 30
            };

            DataGridViewTextBoxColumn clmnFullfilename = new DataGridViewTextBoxColumn
            {
                HeaderText = "Location",
                Name = "FullFileName",
                DataPropertyName = "FullFileName",
                Visible = true,
                Width = (int)(dgvParts.Width * 0.2),// 20% of the total width
                ReadOnly = true,
                MaxInputLength = 30
            };

            DataGridViewTextBoxColumn clmnId = new DataGridViewTextBoxColumn
            {
                Name = "PartId",
                HeaderText = "PartId",
                DataPropertyName = "PartId",
                Visible = false,
                ReadOnly = true,
                MaxInputLength = 30
            };

            DataGridViewTextBoxColumn clmnimage = new DataGridViewTextBoxColumn
            {
                HeaderText = "Image",
                Name = "Image",
                DataPropertyName = "image",
                Visible = false,
                ReadOnly = true,
                MaxInputLength = 30
            };

            DataGridViewTextBoxColumn clmparentId = new DataGridViewTextBoxColumn
            {
                HeaderText = "ParentId",
                Name = "ParentId",
                DataPropertyName = "ParentId",
                Visible = false,
                ReadOnly = true,
                MaxInputLength = 30
            };
            // Add columns to the DataGridView
            dgvParts.Columns.AddRange(Rename_part
                ,chk_EqualCNtoPN
                ,clm_partname
                ,clmn_partnewname
                ,clmnComponentNumber
                ,clmnParentName
                ,clmnFullfilename
                , clmnId
                , clmnimage
                , clmparentId);
        }


        /// <summary>
        /// Sets sizes and absolute positions for the controls made in CreateRenameControls, laid
        /// out for a form 1337 pixels wide. Positions inside pnlcustom, pnlprefix and the filter
        /// panels still apply, while the form-level ones are mostly replaced when
        /// ArrangeRenameControls docks or moves those controls.
        /// </summary>
        private void InitializeCustomcontrolsRename()
        {
            // These five controls are added again to groupBoxRenameOptions below, and that later
            // add takes them away from groupBox_rename.
            groupBox_rename.Controls.Add(pnlcustom);
            groupBox_rename.Controls.Add(pnlprefix);
            groupBox_rename.Controls.Add(rdbNone);
            groupBox_rename.Controls.Add(rdbConsecutive);
            groupBox_rename.Controls.Add(rdbPrefix);
            groupBox_rename.Location = new System.Drawing.Point(967, 470);
            groupBox_rename.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            groupBox_rename.Name = "groupBoxRenameOptions";
            groupBox_rename.Padding = new System.Windows.Forms.Padding(3, 4, 3, 4);
            groupBox_rename.Size = new System.Drawing.Size(358, 489);
            groupBox_rename.TabIndex = 11;
            groupBox_rename.TabStop = false;
            groupBox_rename.Text = "Options to rename parts";
            // 
            // txtprefix
            // 
            txtprefix.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            // Position relative to pnlprefix, which this box joins further down.
            txtprefix.Location = new Point(110, 10);
            txtprefix.Margin = new Padding(3, 4, 3, 4);
            txtprefix.Name = "txtprefix";
            txtprefix.Size = new System.Drawing.Size(113, 27);
            txtprefix.TabIndex = 9;
            // 
            // rdbPrefix
            // 
            rdbPrefix.AutoSize = true;
            rdbPrefix.Location = new Point(97, 29);
            rdbPrefix.Margin = new Padding(3, 4, 3, 4);
            rdbPrefix.Name = "rdbPrefix";
            rdbPrefix.Size = new System.Drawing.Size(103, 24);
            rdbPrefix.TabIndex = 11;
            rdbPrefix.TabStop = true;
            rdbPrefix.Text = "With prefix";
            rdbPrefix.UseVisualStyleBackColor = true;
            // 
            // txtconsecutive
            // 
            txtconsecutive.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            // Sits in pnlcustom beside label3, so it is usable only with Build custom name.
            txtconsecutive.Location = new Point(307, 9);
            txtconsecutive.Margin = new Padding(3, 4, 3, 4);
            txtconsecutive.Name = "txtconsecutive";
            txtconsecutive.Size = new System.Drawing.Size(39, 27);
            txtconsecutive.TabIndex = 12;
            txtconsecutive.TabStop = false;
            // 
            // rdbConsecutive
            // 
            rdbConsecutive.AutoSize = true;
            rdbConsecutive.Location = new Point(200, 29);
            rdbConsecutive.Margin = new Padding(3, 4, 3, 4);
            rdbConsecutive.Name = "rdbConsecutive";
            rdbConsecutive.Size = new System.Drawing.Size(157, 24);
            rdbConsecutive.TabIndex = 12;
            rdbConsecutive.TabStop = true;
            rdbConsecutive.Text = "Build custom name";
            rdbConsecutive.UseVisualStyleBackColor = true;
            // 
            // label3
            // 
            label3.AutoSize = true;
            label3.Location = new Point(6, 11);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(286, 20);
            label3.TabIndex = 11;
            label3.Text = "Number to start for the  numerical session";
            // 
            // rdbNone
            // 
            rdbNone.AutoSize = true;
            // None starts checked, which is why ArrangeRenameControls starts both option panels
            // disabled.
            rdbNone.Checked = true;
            rdbNone.Location = new Point(24, 29);
            rdbNone.Margin = new Padding(3, 4, 3, 4);
            rdbNone.Name = "rdbNone";
            rdbNone.Size = new System.Drawing.Size(66, 24);
            rdbNone.TabIndex = 13;
            rdbNone.TabStop = true;
            rdbNone.Text = "None";
            rdbNone.UseVisualStyleBackColor = true;
            // 
            // groupBoxRenameOptions
            // 
            groupBoxRenameOptions.Controls.Add(pnlcustom);
            groupBoxRenameOptions.Controls.Add(pnlprefix);
            groupBoxRenameOptions.Controls.Add(rdbNone);
            groupBoxRenameOptions.Controls.Add(rdbConsecutive);
            groupBoxRenameOptions.Controls.Add(rdbPrefix);
            groupBoxRenameOptions.Location = new System.Drawing.Point(967, 470);
            groupBoxRenameOptions.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            groupBoxRenameOptions.Name = "groupBoxRenameOptions";
            groupBoxRenameOptions.Padding = new System.Windows.Forms.Padding(3, 4, 3, 4);
            groupBoxRenameOptions.Size = new System.Drawing.Size(358, 489);
            groupBoxRenameOptions.TabIndex = 11;
            groupBoxRenameOptions.TabStop = false;
            groupBoxRenameOptions.Text = "Options to rename parts";
            // 
            // pnlcustom
            // 
            pnlcustom.Controls.Add(btnDeleteRowRegexp);
            pnlcustom.Controls.Add(listview_regexpre);
            pnlcustom.Controls.Add(label13);
            pnlcustom.Controls.Add(label3);
            pnlcustom.Controls.Add(txtRegularExpresion);
            pnlcustom.Controls.Add(txtconsecutive);
            pnlcustom.Controls.Add(txtQuantity);
            pnlcustom.Controls.Add(label12);
            pnlcustom.Controls.Add(btnAddregularExpression);
            pnlcustom.Controls.Add(label9);
            pnlcustom.Controls.Add(txtValue);
            pnlcustom.Controls.Add(cmbExpressionType);
            pnlcustom.Location = new Point(6, 112);
            pnlcustom.Margin = new Padding(3, 4, 3, 4);
            pnlcustom.Name = "pnlcustom";
            pnlcustom.Size = new System.Drawing.Size(350, 371);
            pnlcustom.TabIndex = 37;
            // 
            // btnDeleteRowRegexp
            // 
            btnDeleteRowRegexp.Location = new Point(251, 111);
            btnDeleteRowRegexp.Margin = new Padding(3, 4, 3, 4);
            btnDeleteRowRegexp.Name = "btnDeleteRowRegexp";
            btnDeleteRowRegexp.Size = new System.Drawing.Size(63, 29);
            btnDeleteRowRegexp.TabIndex = 34;
            btnDeleteRowRegexp.Text = "Delete";
            btnDeleteRowRegexp.UseVisualStyleBackColor = true;
            // 
            // listview_regexpre
            // 
            listview_regexpre.FullRowSelect = true;
            listview_regexpre.GridLines = true;
            listview_regexpre.Location = new Point(3, 149);
            listview_regexpre.Margin = new Padding(3, 4, 3, 4);
            listview_regexpre.Name = "listview_regexpre";
            listview_regexpre.Size = new System.Drawing.Size(343, 180);
            listview_regexpre.TabIndex = 33;
            listview_regexpre.UseCompatibleStateImageBehavior = false;
            listview_regexpre.View = View.Details;
            // 
            // label13
            // 
            label13.AutoSize = true;
            label13.Location = new Point(6, 116);
            label13.Name = "label13";
            label13.Size = new System.Drawing.Size(65, 20);
            label13.TabIndex = 32;
            label13.Text = "Quantity";
            // 
            // txtRegularExpresion
            // 
            txtRegularExpresion.BorderStyle = BorderStyle.FixedSingle;
            // Disabled so the preview can't be typed into; its text comes only from
            // BuildCustomName.
            txtRegularExpresion.Enabled = false;
            txtRegularExpresion.Location = new Point(6, 337);
            txtRegularExpresion.Margin = new Padding(3, 4, 3, 4);
            txtRegularExpresion.Name = "txtRegularExpresion";
            txtRegularExpresion.Size = new System.Drawing.Size(340, 27);
            txtRegularExpresion.TabIndex = 17;
            txtRegularExpresion.TabStop = false;
            // 
            // txtQuantity
            // 
            txtQuantity.BorderStyle = BorderStyle.FixedSingle;
            txtQuantity.Location = new Point(110, 112);
            txtQuantity.Margin = new Padding(3, 4, 3, 4);
            txtQuantity.Name = "txtQuantity";
            txtQuantity.Size = new System.Drawing.Size(51, 27);
            txtQuantity.TabIndex = 29;
            // 
            // label12
            // 
            label12.AutoSize = true;
            label12.Location = new Point(6, 78);
            label12.Name = "label12";
            label12.Size = new System.Drawing.Size(45, 20);
            label12.TabIndex = 31;
            label12.Text = "Value";
            // 
            // btnAddregularExpression
            // 
            btnAddregularExpression.Location = new Point(182, 112);
            btnAddregularExpression.Margin = new Padding(3, 4, 3, 4);
            btnAddregularExpression.Name = "btnAddregularExpression";
            btnAddregularExpression.Size = new System.Drawing.Size(63, 29);
            btnAddregularExpression.TabIndex = 28;
            btnAddregularExpression.Text = "Add ";
            btnAddregularExpression.UseVisualStyleBackColor = true;
            // 
            // label9
            // 
            label9.AutoSize = true;
            label9.Location = new Point(6, 43);
            label9.Name = "label9";
            label9.Size = new System.Drawing.Size(40, 20);
            label9.TabIndex = 30;
            label9.Text = "Type";
            // 
            // txtValue
            // 
            txtValue.BorderStyle = BorderStyle.FixedSingle;
            txtValue.Location = new Point(111, 76);
            txtValue.Margin = new Padding(3, 4, 3, 4);
            txtValue.Name = "txtValue";
            txtValue.Size = new System.Drawing.Size(235, 27);
            txtValue.TabIndex = 27;
            // 
            // cmbExpressionType
            // 
            cmbExpressionType.FormattingEnabled = true;
            // These texts are parsed into ReguralOptions when a piece is added; the combo box is
            // editable, so typed text goes through the same check.
            cmbExpressionType.Items.AddRange(new object[] { "Number", "String", "Character" });
            cmbExpressionType.Location = new Point(111, 40);
            cmbExpressionType.Margin = new Padding(3, 4, 3, 4);
            cmbExpressionType.Name = "cmbExpressionType";
            cmbExpressionType.Size = new System.Drawing.Size(235, 28);
            cmbExpressionType.TabIndex = 26;
            // 
            // pnlprefix
            // 
            pnlprefix.Controls.Add(label1);
            pnlprefix.Controls.Add(txtprefix);
            pnlprefix.Location = new Point(7, 61);
            pnlprefix.Margin = new Padding(3, 4, 3, 4);
            pnlprefix.Name = "pnlprefix";
            pnlprefix.Size = new System.Drawing.Size(349, 43);
            pnlprefix.TabIndex = 36;
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.Location = new Point(23, 12);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(46, 20);
            label1.TabIndex = 35;
            label1.Text = "Prefix";
            // 
            // btnClose
            // 
            btnClose.BackColor = Color.WhiteSmoke;
            btnClose.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.5F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            btnClose.ForeColor = Color.FromArgb(45, 66, 91);
            btnClose.Location = new Point(1149, 975);
            btnClose.Margin = new Padding(3, 4, 3, 4);
            btnClose.Name = "btnClose";
            btnClose.Size = new System.Drawing.Size(170, 30);
            btnClose.TabIndex = 13;
            btnClose.Text = "Close";
            btnClose.UseVisualStyleBackColor = false;
            // 
            // btnRename_parts
            // 
            btnRename_parts.BackColor = Color.WhiteSmoke;
            btnRename_parts.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.5F, FontStyle.Bold, GraphicsUnit.Point, 0);
            btnRename_parts.ForeColor = Color.FromArgb(45, 66, 91);
            // These form-level positions are replaced in ArrangeRenameControls, which places both
            // buttons to the right of the options group box.
            btnRename_parts.Location = new Point(967, 975);
            btnRename_parts.Margin = new Padding(3, 4, 3, 4);
            btnRename_parts.Name = "btnRename_parts";
            btnRename_parts.Size = new System.Drawing.Size(165, 30);
            btnRename_parts.TabIndex = 17;
            btnRename_parts.Text = "Rename parts";
            btnRename_parts.UseVisualStyleBackColor = false;
            // 
            // pnlAssembliesTitle
            // 
            pnlAssembliesTitle.BackColor = Color.FromArgb(45, 66, 91);
            pnlAssembliesTitle.Controls.Add(label5);
            // The title and filter panels are later docked inside Stack, so these positions and
            // 945-pixel widths give way to the table cell.
            pnlAssembliesTitle.Location = new Point(12, 141);
            pnlAssembliesTitle.Margin = new Padding(3, 4, 3, 4);
            pnlAssembliesTitle.Name = "pnlAssembliesTitle";
            pnlAssembliesTitle.Size = new System.Drawing.Size(945, 28);
            pnlAssembliesTitle.TabIndex = 20;
            // 
            // label5
            // 
            label5.AutoSize = true;
            label5.Dock = DockStyle.Fill;
            label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, FontStyle.Bold, GraphicsUnit.Point, 0);
            label5.ForeColor = Color.White;
            label5.Location = new Point(0, 0);
            label5.Name = "label5";
            label5.Size = new System.Drawing.Size(106, 20);
            label5.TabIndex = 0;
            label5.Text = "Assemblies";
            // 
            // pnlPartsTitle
            // 
            pnlPartsTitle.BackColor = Color.FromArgb(45, 66, 91);
            pnlPartsTitle.Controls.Add(lblParts);
            pnlPartsTitle.Location = new Point(12, 484);
            pnlPartsTitle.Margin = new Padding(3, 4, 3, 4);
            pnlPartsTitle.Name = "pnlPartsTitle";
            pnlPartsTitle.Size = new System.Drawing.Size(945, 28);
            pnlPartsTitle.TabIndex = 21;
            // 
            // lblParts
            // 
            lblParts.AutoSize = true;
            lblParts.Dock = DockStyle.Fill;
            lblParts.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, FontStyle.Bold, GraphicsUnit.Point, 0);
            lblParts.ForeColor = Color.White;
            lblParts.Location = new Point(0, 0);
            lblParts.Name = "lblParts";
            lblParts.Size = new System.Drawing.Size(54, 20);
            lblParts.TabIndex = 0;
            lblParts.Text = "Parts";
            // 
            // pictureBoxLoad
            // 
            pictureBoxLoad.Image = Properties.Resources.loading2;
            pictureBoxLoad.InitialImage = Properties.Resources.loading2;
            pictureBoxLoad.Location = new Point(381, 327);
            pictureBoxLoad.Margin = new Padding(3, 4, 3, 4);
            pictureBoxLoad.Name = "pictureBoxLoad";
            pictureBoxLoad.Size = new System.Drawing.Size(203, 79);
            pictureBoxLoad.SizeMode = PictureBoxSizeMode.CenterImage;
            pictureBoxLoad.TabIndex = 22;
            pictureBoxLoad.TabStop = false;
            // 
            // pictureBoxPreview
            // 
            pictureBoxPreview.BorderStyle = BorderStyle.FixedSingle;
            pictureBoxPreview.Location = new Point(963, 141);
            pictureBoxPreview.Margin = new Padding(3, 4, 3, 4);
            pictureBoxPreview.Name = "pictureBoxPreview";
            pictureBoxPreview.Size = new System.Drawing.Size(361, 335);
            pictureBoxPreview.TabIndex = 10;
            pictureBoxPreview.TabStop = false;
            // 
            // statusStrip1
            // 
            statusStrip1.ImageScalingSize = new System.Drawing.Size(20, 20);
            statusStrip1.Items.AddRange(new ToolStripItem[] { toolStripStatusLabel1 });
            statusStrip1.Location = new Point(0, 1033);
            statusStrip1.Name = "statusStrip1";
            statusStrip1.Size = new System.Drawing.Size(1337, 22);
            statusStrip1.TabIndex = 23;
            statusStrip1.Text = "statusStrip1";
            // 
            // toolStripStatusLabel1
            // 
            toolStripStatusLabel1.Name = "toolStripStatusLabel1";
            toolStripStatusLabel1.Size = new System.Drawing.Size(0, 16);
            // 
            // pnlAssembliesFilters
            // 
            pnlAssembliesFilters.BorderStyle = BorderStyle.FixedSingle;
            pnlAssembliesFilters.Controls.Add(label8);
            pnlAssembliesFilters.Controls.Add(txtnameParent_assembly_filter);
            pnlAssembliesFilters.Controls.Add(label7);
            pnlAssembliesFilters.Controls.Add(txtPartNumber_assembly_filter);
            pnlAssembliesFilters.Controls.Add(label6);
            pnlAssembliesFilters.Controls.Add(txtname_filter);
            pnlAssembliesFilters.Location = new Point(12, 170);
            pnlAssembliesFilters.Margin = new Padding(3, 4, 3, 4);
            pnlAssembliesFilters.Name = "pnlAssembliesFilters";
            // Stack later docks this panel to the top with a height of 40, leaving room for its
            // single row of filter boxes.
            pnlAssembliesFilters.Size = new System.Drawing.Size(945, 306);
            pnlAssembliesFilters.TabIndex = 24;
            // 
            // label8
            // 
            label8.AutoSize = true;
            label8.Location = new Point(605, 8);
            label8.Name = "label8";
            label8.Size = new System.Drawing.Size(150, 20);
            label8.TabIndex = 5;
            label8.Text = "Filter by parent name";
            // 
            // txtnameParent_assembly_filter
            // 
            txtnameParent_assembly_filter.BorderStyle = BorderStyle.FixedSingle;
            txtnameParent_assembly_filter.Location = new Point(761, 3);
            txtnameParent_assembly_filter.Margin = new Padding(3, 4, 3, 4);
            txtnameParent_assembly_filter.Name = "txtnameParent_assembly_filter";
            txtnameParent_assembly_filter.Size = new System.Drawing.Size(179, 27);
            txtnameParent_assembly_filter.TabIndex = 4;
            // 
            // label7
            // 
            label7.AutoSize = true;
            label7.Location = new Point(285, 8);
            label7.Name = "label7";
            label7.Size = new System.Drawing.Size(148, 20);
            label7.TabIndex = 3;
            label7.Text = "Filter by part number";
            // 
            // txtPartNumber_assembly_filter
            // 
            txtPartNumber_assembly_filter.BorderStyle = BorderStyle.FixedSingle;
            txtPartNumber_assembly_filter.Location = new Point(439, 3);
            txtPartNumber_assembly_filter.Margin = new Padding(3, 4, 3, 4);
            txtPartNumber_assembly_filter.Name = "txtPartNumber_assembly_filter";
            txtPartNumber_assembly_filter.Size = new System.Drawing.Size(160, 27);
            txtPartNumber_assembly_filter.TabIndex = 2;
            // 
            // label6
            // 
            label6.AutoSize = true;
            label6.Location = new Point(5, 8);
            label6.Name = "label6";
            label6.Size = new System.Drawing.Size(103, 20);
            label6.TabIndex = 1;
            label6.Text = "Filter by name";
            // 
            // txtname_filter
            // 
            txtname_filter.BorderStyle = BorderStyle.FixedSingle;
            txtname_filter.Location = new Point(114, 3);
            txtname_filter.Margin = new Padding(3, 4, 3, 4);
            txtname_filter.Name = "txtname_filter";
            txtname_filter.Size = new System.Drawing.Size(165, 27);
            txtname_filter.TabIndex = 0;
            // 
            // pnlPartsFilters
            // 
            pnlPartsFilters.BorderStyle = BorderStyle.FixedSingle;
            pnlPartsFilters.Controls.Add(label10);
            pnlPartsFilters.Controls.Add(txtfilter_by_partnumber);
            pnlPartsFilters.Controls.Add(label11);
            pnlPartsFilters.Controls.Add(txtfilter_by_partName);
            pnlPartsFilters.Location = new Point(12, 513);
            pnlPartsFilters.Margin = new Padding(3, 4, 3, 4);
            pnlPartsFilters.Name = "pnlPartsFilters";
            pnlPartsFilters.Size = new System.Drawing.Size(945, 457);
            pnlPartsFilters.TabIndex = 25;
            // 
            // label10
            // 
            label10.AutoSize = true;
            label10.Location = new Point(325, 12);
            label10.Name = "label10";
            label10.Size = new System.Drawing.Size(148, 20);
            label10.TabIndex = 3;
            label10.Text = "Filter by part number";
            // 
            // txtfilter_by_partnumber
            // 
            txtfilter_by_partnumber.BorderStyle = BorderStyle.FixedSingle;
            txtfilter_by_partnumber.Location = new Point(479, 10);
            txtfilter_by_partnumber.Margin = new Padding(3, 4, 3, 4);
            txtfilter_by_partnumber.Name = "txtfilter_by_partnumber";
            txtfilter_by_partnumber.Size = new System.Drawing.Size(179, 27);
            txtfilter_by_partnumber.TabIndex = 2;
            // 
            // label11
            // 
            label11.AutoSize = true;
            label11.Location = new Point(12, 10);
            label11.Name = "label11";
            label11.Size = new System.Drawing.Size(103, 20);
            label11.TabIndex = 1;
            label11.Text = "Filter by name";
            // 
            // txtfilter_by_partName
            // 
            txtfilter_by_partName.BorderStyle = BorderStyle.FixedSingle;
            txtfilter_by_partName.Location = new Point(121, 10);
            txtfilter_by_partName.Margin = new Padding(3, 4, 3, 4);
            txtfilter_by_partName.Name = "txtfilter_by_partName";
            txtfilter_by_partName.Size = new System.Drawing.Size(179, 27);
            txtfilter_by_partName.TabIndex = 0;
            // 
            // frmRename
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(8F, 20F);
            AutoScaleMode = AutoScaleMode.Font;
            BackColor = Color.White;
            ClientSize = new System.Drawing.Size(1337, 1055);
            // ArrangeRenameControls later moves most of these into the table; statusStrip1,
            // pictureBoxLoad, pictureBoxPreview and Btn_rename stay on the form.
            Controls.Add(statusStrip1);
            Controls.Add(pictureBoxLoad);
            Controls.Add(dgvAssemblies);
            Controls.Add(pnlPartsTitle);
            Controls.Add(pnlAssembliesTitle);
            Controls.Add(btnRename_parts);
            Controls.Add(btnClose);
            Controls.Add(groupBoxRenameOptions);
            Controls.Add(pictureBoxPreview);
            Controls.Add(Btn_rename);
            Controls.Add(pnlAssembliesFilters);
            Controls.Add(pnlPartsFilters);
            // Fixed border with neither maximize nor minimize, so the form keeps the size
            // InitializeFormLayout gives it.
            FormBorderStyle = FormBorderStyle.FixedSingle;
            Margin = new Padding(3, 4, 3, 4);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmReplaceCopy";
            Text = "Rename part";
            groupBoxRenameOptions.ResumeLayout(false);
            groupBoxRenameOptions.PerformLayout();
            pnlcustom.ResumeLayout(false);
            pnlcustom.PerformLayout();
            pnlprefix.ResumeLayout(false);
            pnlprefix.PerformLayout();
            pnlAssembliesTitle.ResumeLayout(false);
            pnlAssembliesTitle.PerformLayout();
            pnlPartsTitle.ResumeLayout(false);
            pnlPartsTitle.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)pictureBoxLoad).EndInit();
            ((System.ComponentModel.ISupportInitialize)pictureBoxPreview).EndInit();
            statusStrip1.ResumeLayout(false);
            statusStrip1.PerformLayout();
            pnlAssembliesFilters.ResumeLayout(false);
            pnlAssembliesFilters.PerformLayout();
            pnlPartsFilters.ResumeLayout(false);
            pnlPartsFilters.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }
    
        /// <summary>
        /// Every document from the last load; both grids bind to filtered lists of these same
        /// objects, so check box edits land here and survive filtering until LoadData replaces the
        /// list. It starts empty so filters work before loading ends.
        /// </summary>
        private List<DocumentInfo> documents = new List<DocumentInfo>();

        /// <summary>Creates the controls that InitializeCustomcontrolsRename sets up.</summary>
        private void CreateRenameControls()
        {
            // The grids, pictureBox, actionButton and controlPanel are not made here but in
            // InitializeFormLayout.
            groupBox_rename = new GroupBox();
            groupBoxRenameOptions = new GroupBox();
            pnlprefix = new Panel();
            pnlcustom = new Panel();
            rdbNone = new RadioButton();
            rdbPrefix = new RadioButton();
            rdbConsecutive = new RadioButton();
            txtprefix = new TextBox();
            txtconsecutive = new TextBox();
            txtRegularExpresion = new TextBox();
            txtValue = new TextBox();
            txtQuantity = new TextBox();
            cmbExpressionType = new ComboBox();
            listview_regexpre = new ListView();
            btnAddregularExpression = new Button();
            btnDeleteRowRegexp = new Button();
            label1 = new Label();
            label3 = new Label();
            label5 = new Label();
            label6 = new Label();
            label7 = new Label();
            label8 = new Label();
            label9 = new Label();
            label10 = new Label();
            label11 = new Label();
            label12 = new Label();
            label13 = new Label();
            lblParts = new Label();
            Btn_rename = new Button();
            btnRename_parts = new Button();
            btnClose = new Button();
            pnlAssembliesTitle = new Panel();
            pnlPartsTitle = new Panel();
            pnlAssembliesFilters = new Panel();
            pnlPartsFilters = new Panel();
            txtname_filter = new TextBox();
            txtPartNumber_assembly_filter = new TextBox();
            txtnameParent_assembly_filter = new TextBox();
            txtfilter_by_partName = new TextBox();
            txtfilter_by_partnumber = new TextBox();
            pictureBoxPreview = new PictureBox();
            pictureBoxLoad = new PictureBox();
            statusStrip1 = new StatusStrip();
            toolStripStatusLabel1 = new ToolStripStatusLabel();
        }

        /// <summary>
        /// Puts the filters above their grids, the rename options and buttons in the control panel, and
        /// wires the form's events.
        /// </summary>
        private void ArrangeRenameControls()
        {
            // The assemblies grid is still a direct child of the table built in
            // InitializeFormLayout, so its parent is that table.
            var mainLayout = (TableLayoutPanel)dgvAssemblies.Parent;
            // Stack runs before the add and moves dgvAssemblies out of the table into a new panel,
            // so cell (0, 0) then holds the stacked title, filters and grid.
            mainLayout.Controls.Add(Stack(dgvAssemblies, pnlAssembliesFilters, pnlAssembliesTitle), 0, 0);
            mainLayout.Controls.Add(Stack(dgvParts, pnlPartsFilters, pnlPartsTitle), 0, 1);
            // The options group box is 489 pixels tall and the cell may be shorter, so scrolling
            // keeps its lower controls reachable.
            controlPanel.AutoScroll = true;
            groupBoxRenameOptions.Location = new Point(0, 0);
            controlPanel.Controls.Add(groupBoxRenameOptions);
            // The buttons sit 10 pixels right of the group box: with the box at x 0 and 358 wide,
            // that is x 368, at heights 20 and 60.
            btnRename_parts.Location = new Point(groupBoxRenameOptions.Right + 10, 20);
            btnClose.Location = new Point(groupBoxRenameOptions.Right + 10, 60);
            controlPanel.Controls.AddRange(new Control[] { btnRename_parts, btnClose });
            // Hidden here; row images go to pictureBox in the upper right instead.
            Btn_rename.Visible = false;
            pictureBoxPreview.Visible = false;
            // Hidden until LoadData shows it.
            pictureBoxLoad.Visible = false;
            // Three columns in the order the item arrays in btnAddregularExpression_Click supply
            // them: type, value, quantity.
            listview_regexpre.Columns.Add("Type", 100);
            listview_regexpre.Columns.Add("Value", 140);
            listview_regexpre.Columns.Add("Quantity", 80);
            // Matches rdbNone starting checked; the CheckedChanged handlers below keep the panels
            // in step afterwards.
            pnlprefix.Enabled = pnlcustom.Enabled = false;

            // Without this, binding would add a column for each DocumentInfo property next to the
            // hand-made ones. The blank new row is turned off because it has no bound item, and
            // the DataBoundItem casts below would fail on it.
            dgvAssemblies.AutoGenerateColumns = dgvParts.AutoGenerateColumns = false;
            dgvAssemblies.AllowUserToAddRows = dgvParts.AllowUserToAddRows = false;
            // LoadData runs once the form loads, so the constructor returns before Inventor is
            // queried.
            Load += async (s, e) => await LoadData();
            // A new assembly row rebinds the parts grid to that assembly's parts and shows the
            // row's image.
            dgvAssemblies.SelectionChanged += (s, e) => { ShowParts(); ShowImage(dgvAssemblies); };
            dgvParts.SelectionChanged += (s, e) => ShowImage(dgvParts);
            dgvAssemblies.CellContentClick += dgvAssemblies_CellContentClick;
            // A check box cell changes its value only when its edit is committed; committing on
            // the dirty event writes the flag to the bound DocumentInfo at once.
            foreach (var grid in new[] { dgvAssemblies, dgvParts })
                grid.CurrentCellDirtyStateChanged += (s, e) => { if (grid.CurrentCell is DataGridViewCheckBoxCell) grid.CommitEdit(DataGridViewDataErrorContexts.Commit); };
            ((DatagridViewCheckBoxHeaderCell)dgvParts.Columns[0].HeaderCell).OnCheckBoxClicked += state =>
            {
                // Writes the header's state to every listed part, which means only the parts that
                // pass the filters for the selected assembly; Refresh repaints the rows with the
                // new values.
                foreach (DataGridViewRow row in dgvParts.Rows) ((DocumentInfo)row.DataBoundItem).Rename = state;
                dgvParts.Refresh();
            };
            // Each keystroke in a filter rebinds the grid, which also clears any typed New Name
            // values.
            foreach (var filter in new[] { txtname_filter, txtPartNumber_assembly_filter, txtnameParent_assembly_filter })
                filter.TextChanged += (s, e) => ShowAssemblies();
            foreach (var filter in new[] { txtfilter_by_partName, txtfilter_by_partnumber })
                filter.TextChanged += (s, e) => ShowParts();
            // Only one of the three buttons is checked at a time, so each change enables just the
            // panel of the chosen option.
            foreach (var option in new[] { rdbNone, rdbPrefix, rdbConsecutive })
                option.CheckedChanged += (s, e) => { pnlprefix.Enabled = rdbPrefix.Checked; pnlcustom.Enabled = rdbConsecutive.Checked; };
            // A new start number refreshes the preview; text that is not an integer previews with
            // 1.
            txtconsecutive.TextChanged += (s, e) => txtRegularExpresion.Text = BuildCustomName(StartNumber);
            btnAddregularExpression.Click += btnAddregularExpression_Click;
            btnDeleteRowRegexp.Click += (s, e) =>
            {
                // Removes the selected pieces and rebuilds the preview from those left.
                foreach (ListViewItem item in listview_regexpre.SelectedItems) listview_regexpre.Items.Remove(item);
                txtRegularExpresion.Text = BuildCustomName(StartNumber);
            };
            btnRename_parts.Click += btnRename_parts_Click;
            btnClose.Click += (s, e) => Close();
        }

        /// <summary>A grid under its filters and its title bar.</summary>
        private static Panel Stack(DataGridView grid, Panel filters, Panel title)
        {
            // Panel that fills its table cell and holds the three controls.
            var stack = new Panel { Dock = DockStyle.Fill };
            // The 40-pixel height shows only the filter row of the taller designed panel.
            filters.Dock = DockStyle.Top;
            filters.Height = 40;
            title.Dock = DockStyle.Top;
            // Docking is laid out from the last added control, so the title takes the top edge
            // first, the filters dock under it, and the grid, added first and set to fill, gets
            // the space left.
            stack.Controls.AddRange(new Control[] { grid, filters, title });
            return stack;
        }

        /// <summary>
        /// Reads the documents of the active Inventor document; that document must be an assembly,
        /// or the cast throws.
        /// </summary>
        private async Task LoadData()
        {
            // BringToFront lifts the loading picture above the table layout, which would otherwise
            // cover it.
            pictureBoxLoad.Visible = true;
            pictureBoxLoad.BringToFront();
            // Replaces documents with a new list, so flags set on the old objects and typed names
            // are dropped.
            documents = await Helper.GetAllDocumentsAssmbly((AssemblyDocument)Helper.Application.ActiveDocument);
            pictureBoxLoad.Visible = false;
            // Rebinds the assemblies grid, and through it the parts grid, from the fresh list.
            ShowAssemblies();
        }

        /// <summary>
        /// Case-insensitive substring test. An empty filter accepts everything, null included,
        /// while a null value counts as empty text and passes only an empty filter. For example,
        /// the filter bolt matches M8_Bolt but not Nut.
        /// </summary>
        private static bool Matches(string value, TextBox filter) =>
            filter.Text.Length == 0 || (value ?? "").IndexOf(filter.Text, StringComparison.OrdinalIgnoreCase) >= 0;

        private void ShowAssemblies()
        {
            // A row must pass all three filters, and only documents whose DocumentType equals
            // Constants.Assembly_type are listed.
            dgvAssemblies.DataSource = documents.Where(d => d.DocumentType == Constants.Assembly_type && Matches(d.AssemblyName, txtname_filter)
                && Matches(d.ComponentNumber, txtPartNumber_assembly_filter) && Matches(d.ParentName, txtnameParent_assembly_filter)).ToList();
            // Refreshes the parts grid for whichever row is current after rebinding, even if
            // rebinding raises no SelectionChanged.
            ShowParts();
        }

        /// <summary>The parts the selected assembly references.</summary>
        private void ShowParts()
        {
            // With no current row, as in an empty assemblies grid, assembly stays null and the
            // parts list comes out empty.
            var assembly = dgvAssemblies.CurrentRow?.DataBoundItem as DocumentInfo;
            // Only parts whose ParentId equals the selected assembly's AssemblyId appear, narrowed
            // by the two part filters.
            dgvParts.DataSource = documents.Where(d => d.DocumentType == Constants.Part_type && assembly != null && d.ParentId == assembly.AssemblyId
                && Matches(d.PartName, txtfilter_by_partName) && Matches(d.ComponentNumber, txtfilter_by_partnumber)).ToList();
        }

        private void ShowImage(DataGridView grid)
        {
            // A row with no bound DocumentInfo leaves the previous picture in place.
            if (grid.CurrentRow?.DataBoundItem is DocumentInfo document) pictureBox.Image = document.image;
        }

        /// <summary>
        /// 7 gives 7, while an empty box or text such as abc gives 1.
        /// </summary>
        private int StartNumber => int.TryParse(txtconsecutive.Text, out var start) ? start : 1;

        private void btnAddregularExpression_Click(object sender, EventArgs e)
        {
            // The combo text, not the selected index, decides the type, so typed text is accepted
            // as long as it parses.
            var type = cmbExpressionType.Text;
            // Rejects the piece when the type doesn't parse, when a non-number piece has no value,
            // or when a quantity is given that is not an integer; a Number piece may leave Value
            // empty.
            if (!Enum.TryParse(type, out ReguralOptions option) || (option != ReguralOptions.Number && txtValue.Text.Length == 0)
                || (txtQuantity.Text.Length > 0 && !int.TryParse(txtQuantity.Text, out _)))
            {
                MessageBox.Show("Choose a type, give a value to a string or character, and a whole number as quantity.", "Rename", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // An empty quantity is stored as 1, so BuildCustomName always finds a number in
            // SubItems[2].
            listview_regexpre.Items.Add(new ListViewItem(new[] { type, txtValue.Text, txtQuantity.Text.Length > 0 ? txtQuantity.Text : "1" }));
            // Refreshes the preview with the new piece appended at the end.
            txtRegularExpresion.Text = BuildCustomName(StartNumber);
        }

        /// <summary>
        /// The custom name for a number: each item in turn, a string as it is, a character repeated
        /// quantity times, the number zero-padded to quantity digits.
        /// </summary>
        private string BuildCustomName(int number) => string.Concat(listview_regexpre.Items.Cast<ListViewItem>().Select(item =>
        {
            // Quantity was checked as an integer when the piece was added, so this parse holds for
            // rows from btnAddregularExpression_Click, string pieces included.
            var quantity = int.Parse(item.SubItems[2].Text);
            // The type is parsed again from the row's first column. For example, String BR-, then
            // Character _ with quantity 2, then a Number piece give BR-__ followed by
            // GetConsecutive's text for the number.
            switch ((ReguralOptions)Enum.Parse(typeof(ReguralOptions), item.Text))
            {
                // The number piece takes the running number and its quantity from
                // Helper.GetConsecutive.
                case ReguralOptions.Number: return Helper.GetConsecutive(number, quantity);
                // The first character of Value repeated quantity times: value x with quantity 3
                // gives xxx.
                case ReguralOptions.Character: return new string(item.SubItems[1].Text[0], quantity);
                // String and any other type use Value as written and ignore quantity.
                default: return item.SubItems[1].Text;
            }
        }));

        private async void btnRename_parts_Click(object sender, EventArgs e)
        {
            // Each checked part takes the next number, starting from the value in the box.
            var number = StartNumber;
            var renamed = 0;
            // Only rows whose bound DocumentInfo has Rename set are processed, and only parts now
            // listed in the grid can be among them.
            foreach (var row in dgvParts.Rows.Cast<DataGridViewRow>().Where(r => ((DocumentInfo)r.DataBoundItem).Rename).ToList())
            {
                var document = (DocumentInfo)row.DataBoundItem;
                // With prefix gives the prefix plus the file name without extension, so N_ on
                // Plate.ipt gives N_Plate, and an empty prefix gives no name. Build custom name
                // uses BuildCustomName for the next number, which advances for every checked row
                // even if that row is later refused, so start 5 over three rows uses 5, 6 and 7.
                // None uses the trimmed New Name cell.
                var name = rdbPrefix.Checked ? (txtprefix.Text.Length > 0 ? txtprefix.Text + Path.GetFileNameWithoutExtension(document.FullFileName) : "")
                         : rdbConsecutive.Checked ? BuildCustomName(number++)
                         : Convert.ToString(row.Cells["NewName"].Value)?.Trim();
                // Empty names, including every custom name when the piece list is empty, are
                // skipped without a message; only true results from ReplaceCopy are counted.
                if (!string.IsNullOrEmpty(name) && ReplaceCopy(document, name)) renamed++;
            }
            // Reports how many copies were made and swapped in, then reloads, which rebinds both
            // grids.
            MessageBox.Show($"{renamed} parts renamed.", "Rename", MessageBoxButtons.OK, MessageBoxIcon.Information);
            await LoadData();
        }

        private async void dgvAssemblies_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            // Header clicks have RowIndex -1; clicks in any column other than the rename button
            // are ignored here.
            if (e.RowIndex < 0 || dgvAssemblies.Columns[e.ColumnIndex].Name != "btnRename") return;
            var row = dgvAssemblies.Rows[e.RowIndex];
            // Assemblies use only the typed New Name; the prefix and custom name options apply to
            // parts alone.
            var name = Convert.ToString(row.Cells["NewName"].Value)?.Trim();
            // An empty name returns silently, while an existing target file is reported inside
            // ReplaceCopy before it returns false.
            if (string.IsNullOrEmpty(name) || !ReplaceCopy((DocumentInfo)row.DataBoundItem, name)) return;
            MessageBox.Show("1 assembly renamed.", "Rename", MessageBoxButtons.OK, MessageBoxIcon.Information);
            await LoadData();
        }

        /// <summary>
        /// Copies the file under the new name in its folder, gives the copy the new name as Part Number
        /// when asked, puts the copy in the place of every occurrence of the file in its parent assembly
        /// and saves the parent.
        /// </summary>
        private bool ReplaceCopy(DocumentInfo document, string newName)
        {
            var app = Helper.Application;
            // The copy stays in the same folder and keeps the extension: Frame.iam renamed to
            // Frame_B gives Frame_B.iam beside it.
            var newPath = Path.Combine(Path.GetDirectoryName(document.FullFileName), newName + Path.GetExtension(document.FullFileName));
            // Refuses to overwrite: nothing is copied and the caller counts no rename.
            if (File.Exists(newPath))
            {
                MessageBox.Show($"{newPath} already exists: {Path.GetFileName(document.FullFileName)} is not renamed.", "Rename", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            // Copies through Inventor's FileManager; the original file stays on disk.
            app.FileManager.CopyFile(document.FullFileName, newPath);
            if (document.EqualPartNumber)
            {
                // Opens the copy without showing it, writes the new name to the property named by
                // Constants.PartNumberProperty in the Constants.DesignTrackingProperties set, and
                // saves it.
                var copy = app.Documents.Open(newPath, false);
                copy.PropertySets[Constants.DesignTrackingProperties][Constants.PartNumberProperty].Value = newName;
                copy.Save();
            }
            // The parent is the loaded assembly whose AssemblyId equals this document's ParentId;
            // if none is found or it holds no AssemblyDocument, the copy is still made but no
            // assembly changes, and true is returned anyway.
            if (documents.FirstOrDefault(d => d.DocumentType == Constants.Assembly_type && d.AssemblyId == document.ParentId)?.Document is AssemblyDocument parent)
            {
                // Finds the first occurrence whose file path equals the original's, ignoring case,
                // and replaces it with the copy; passing true asks Inventor to replace every
                // occurrence of that file in this assembly. Other assemblies that use the original
                // keep it.
                parent.ComponentDefinition.Occurrences.Cast<ComponentOccurrence>()
                    .FirstOrDefault(o => string.Equals(((Inventor.Document)o.Definition.Document).FullFileName, document.FullFileName, StringComparison.OrdinalIgnoreCase))
                    ?.Replace(newPath, true);
                // The parent is saved even when no occurrence matched.
                parent.Save();
            }
            return true;
        }
    }
}
