namespace Prj_Batch_Drawing_Generator
{
    partial class Frm_batch_drawing_generator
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
            this.lstSources = new System.Windows.Forms.ListBox();
            this.btnAddFiles = new System.Windows.Forms.Button();
            this.btnAddFolder = new System.Windows.Forms.Button();
            this.btnRemove = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.txtTemplate = new System.Windows.Forms.TextBox();
            this.btnTemplate = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.txtOutput = new System.Windows.Forms.TextBox();
            this.btnOutput = new System.Windows.Forms.Button();
            this.label4 = new System.Windows.Forms.Label();
            this.cmbSheetSize = new System.Windows.Forms.ComboBox();
            this.label5 = new System.Windows.Forms.Label();
            this.cmbPageOrientation = new System.Windows.Forms.ComboBox();
            this.label6 = new System.Windows.Forms.Label();
            this.cmbViewOrientation = new System.Windows.Forms.ComboBox();
            this.label7 = new System.Windows.Forms.Label();
            this.cmbViewStyle = new System.Windows.Forms.ComboBox();
            this.label8 = new System.Windows.Forms.Label();
            this.txtModelView = new System.Windows.Forms.TextBox();
            this.label9 = new System.Windows.Forms.Label();
            this.txtScale = new System.Windows.Forms.TextBox();
            this.chkAutoFit = new System.Windows.Forms.CheckBox();
            this.label10 = new System.Windows.Forms.Label();
            this.TopButton = new System.Windows.Forms.Button();
            this.RightButton = new System.Windows.Forms.Button();
            this.LeftButton = new System.Windows.Forms.Button();
            this.BottomButton = new System.Windows.Forms.Button();
            this.chkPartsList = new System.Windows.Forms.CheckBox();
            this.cmbPartsListLevel = new System.Windows.Forms.ComboBox();
            this.chkBalloons = new System.Windows.Forms.CheckBox();
            this.chkDimensions = new System.Windows.Forms.CheckBox();
            this.chkOneDrawing = new System.Windows.Forms.CheckBox();
            this.chkIncludeParts = new System.Windows.Forms.CheckBox();
            this.progressBar = new System.Windows.Forms.ProgressBar();
            this.lblProgress = new System.Windows.Forms.Label();
            this.btnGenerate = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // label1
            this.label1.Location = new System.Drawing.Point(12, 12);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(120, 20);
            this.label1.Text = "Models";
            // lstSources
            this.lstSources.Location = new System.Drawing.Point(12, 34);
            this.lstSources.Name = "lstSources";
            this.lstSources.Size = new System.Drawing.Size(480, 110);
            this.lstSources.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
            // btnAddFiles
            this.btnAddFiles.Location = new System.Drawing.Point(500, 34);
            this.btnAddFiles.Name = "btnAddFiles";
            this.btnAddFiles.Size = new System.Drawing.Size(120, 26);
            this.btnAddFiles.Text = "Add files...";
            this.btnAddFiles.Click += new System.EventHandler(this.btnAddFiles_Click);
            // btnAddFolder
            this.btnAddFolder.Location = new System.Drawing.Point(500, 64);
            this.btnAddFolder.Name = "btnAddFolder";
            this.btnAddFolder.Size = new System.Drawing.Size(120, 26);
            this.btnAddFolder.Text = "Add folder...";
            this.btnAddFolder.Click += new System.EventHandler(this.btnAddFolder_Click);
            // btnRemove
            this.btnRemove.Location = new System.Drawing.Point(500, 94);
            this.btnRemove.Name = "btnRemove";
            this.btnRemove.Size = new System.Drawing.Size(120, 26);
            this.btnRemove.Text = "Remove";
            this.btnRemove.Click += new System.EventHandler(this.btnRemove_Click);
            // label2
            this.label2.Location = new System.Drawing.Point(12, 156);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(115, 20);
            this.label2.Text = "Template";
            // txtTemplate
            this.txtTemplate.Location = new System.Drawing.Point(130, 153);
            this.txtTemplate.Name = "txtTemplate";
            this.txtTemplate.Size = new System.Drawing.Size(362, 22);
            // btnTemplate
            this.btnTemplate.Location = new System.Drawing.Point(500, 151);
            this.btnTemplate.Name = "btnTemplate";
            this.btnTemplate.Size = new System.Drawing.Size(120, 26);
            this.btnTemplate.Text = "Browse...";
            this.btnTemplate.Click += new System.EventHandler(this.btnTemplate_Click);
            // label3
            this.label3.Location = new System.Drawing.Point(12, 186);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(115, 20);
            this.label3.Text = "Output folder";
            // txtOutput
            this.txtOutput.Location = new System.Drawing.Point(130, 183);
            this.txtOutput.Name = "txtOutput";
            this.txtOutput.Size = new System.Drawing.Size(362, 22);
            // btnOutput
            this.btnOutput.Location = new System.Drawing.Point(500, 181);
            this.btnOutput.Name = "btnOutput";
            this.btnOutput.Size = new System.Drawing.Size(120, 26);
            this.btnOutput.Text = "Browse...";
            this.btnOutput.Click += new System.EventHandler(this.btnOutput_Click);
            // label4
            this.label4.Location = new System.Drawing.Point(12, 220);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(115, 20);
            this.label4.Text = "Sheet size";
            // cmbSheetSize
            this.cmbSheetSize.Location = new System.Drawing.Point(130, 217);
            this.cmbSheetSize.Name = "cmbSheetSize";
            this.cmbSheetSize.Size = new System.Drawing.Size(190, 24);
            this.cmbSheetSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // label5
            this.label5.Location = new System.Drawing.Point(330, 220);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(95, 20);
            this.label5.Text = "Orientation";
            // cmbPageOrientation
            this.cmbPageOrientation.Location = new System.Drawing.Point(430, 217);
            this.cmbPageOrientation.Name = "cmbPageOrientation";
            this.cmbPageOrientation.Size = new System.Drawing.Size(190, 24);
            this.cmbPageOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // label6
            this.label6.Location = new System.Drawing.Point(12, 250);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(115, 20);
            this.label6.Text = "View orientation";
            // cmbViewOrientation
            this.cmbViewOrientation.Location = new System.Drawing.Point(130, 247);
            this.cmbViewOrientation.Name = "cmbViewOrientation";
            this.cmbViewOrientation.Size = new System.Drawing.Size(190, 24);
            this.cmbViewOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // label7
            this.label7.Location = new System.Drawing.Point(330, 250);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(95, 20);
            this.label7.Text = "View style";
            // cmbViewStyle
            this.cmbViewStyle.Location = new System.Drawing.Point(430, 247);
            this.cmbViewStyle.Name = "cmbViewStyle";
            this.cmbViewStyle.Size = new System.Drawing.Size(190, 24);
            this.cmbViewStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // label8
            this.label8.Location = new System.Drawing.Point(12, 280);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(115, 20);
            this.label8.Text = "Model view";
            // txtModelView
            this.txtModelView.Location = new System.Drawing.Point(130, 277);
            this.txtModelView.Name = "txtModelView";
            this.txtModelView.Size = new System.Drawing.Size(190, 22);
            // label9
            this.label9.Location = new System.Drawing.Point(330, 280);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(95, 20);
            this.label9.Text = "Scale";
            // txtScale
            this.txtScale.Location = new System.Drawing.Point(430, 277);
            this.txtScale.Name = "txtScale";
            this.txtScale.Size = new System.Drawing.Size(60, 22);
            // chkAutoFit
            this.chkAutoFit.Location = new System.Drawing.Point(500, 277);
            this.chkAutoFit.Name = "chkAutoFit";
            this.chkAutoFit.Size = new System.Drawing.Size(120, 24);
            this.chkAutoFit.Text = "Fit to sheet";
            // label10
            this.label10.Location = new System.Drawing.Point(12, 312);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(115, 20);
            this.label10.Text = "Projected views";
            // TopButton
            this.TopButton.Location = new System.Drawing.Point(130, 308);
            this.TopButton.Name = "TopButton";
            this.TopButton.Size = new System.Drawing.Size(110, 26);
            this.TopButton.Text = "Top";
            // RightButton
            this.RightButton.Location = new System.Drawing.Point(245, 308);
            this.RightButton.Name = "RightButton";
            this.RightButton.Size = new System.Drawing.Size(110, 26);
            this.RightButton.Text = "Right";
            // LeftButton
            this.LeftButton.Location = new System.Drawing.Point(360, 308);
            this.LeftButton.Name = "LeftButton";
            this.LeftButton.Size = new System.Drawing.Size(110, 26);
            this.LeftButton.Text = "Left";
            // BottomButton
            this.BottomButton.Location = new System.Drawing.Point(475, 308);
            this.BottomButton.Name = "BottomButton";
            this.BottomButton.Size = new System.Drawing.Size(110, 26);
            this.BottomButton.Text = "Bottom";
            // chkPartsList
            this.chkPartsList.Location = new System.Drawing.Point(12, 342);
            this.chkPartsList.Name = "chkPartsList";
            this.chkPartsList.Size = new System.Drawing.Size(110, 24);
            this.chkPartsList.Text = "Parts list";
            // cmbPartsListLevel
            this.cmbPartsListLevel.Location = new System.Drawing.Point(130, 342);
            this.cmbPartsListLevel.Name = "cmbPartsListLevel";
            this.cmbPartsListLevel.Size = new System.Drawing.Size(190, 24);
            this.cmbPartsListLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // chkBalloons
            this.chkBalloons.Location = new System.Drawing.Point(330, 342);
            this.chkBalloons.Name = "chkBalloons";
            this.chkBalloons.Size = new System.Drawing.Size(140, 24);
            this.chkBalloons.Text = "Balloons";
            // chkDimensions
            this.chkDimensions.Location = new System.Drawing.Point(475, 342);
            this.chkDimensions.Name = "chkDimensions";
            this.chkDimensions.Size = new System.Drawing.Size(150, 24);
            this.chkDimensions.Text = "Model dimensions";
            // chkOneDrawing
            this.chkOneDrawing.Location = new System.Drawing.Point(12, 372);
            this.chkOneDrawing.Name = "chkOneDrawing";
            this.chkOneDrawing.Size = new System.Drawing.Size(300, 24);
            this.chkOneDrawing.Text = "One drawing for all models";
            // chkIncludeParts
            this.chkIncludeParts.Location = new System.Drawing.Point(330, 372);
            this.chkIncludeParts.Name = "chkIncludeParts";
            this.chkIncludeParts.Size = new System.Drawing.Size(200, 24);
            this.chkIncludeParts.Text = "Include parts";
            // progressBar
            this.progressBar.Location = new System.Drawing.Point(12, 406);
            this.progressBar.Name = "progressBar";
            this.progressBar.Size = new System.Drawing.Size(608, 18);
            // lblProgress
            this.lblProgress.Location = new System.Drawing.Point(12, 428);
            this.lblProgress.Name = "lblProgress";
            this.lblProgress.Size = new System.Drawing.Size(608, 20);
            this.lblProgress.Text = "";
            // btnGenerate
            this.btnGenerate.Location = new System.Drawing.Point(410, 454);
            this.btnGenerate.Name = "btnGenerate";
            this.btnGenerate.Size = new System.Drawing.Size(100, 28);
            this.btnGenerate.Text = "Generate";
            this.btnGenerate.Click += new System.EventHandler(this.btnGenerate_Click);
            // btnClose
            this.btnClose.Location = new System.Drawing.Point(520, 454);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(100, 28);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // Frm_batch_drawing_generator
            this.ClientSize = new System.Drawing.Size(632, 494);
            this.Controls.AddRange(new System.Windows.Forms.Control[] { this.label1, this.lstSources, this.btnAddFiles, this.btnAddFolder, this.btnRemove, this.label2, this.txtTemplate, this.btnTemplate, this.label3, this.txtOutput, this.btnOutput, this.label4, this.cmbSheetSize, this.label5, this.cmbPageOrientation, this.label6, this.cmbViewOrientation, this.label7, this.cmbViewStyle, this.label8, this.txtModelView, this.label9, this.txtScale, this.chkAutoFit, this.label10, this.TopButton, this.RightButton, this.LeftButton, this.BottomButton, this.chkPartsList, this.cmbPartsListLevel, this.chkBalloons, this.chkDimensions, this.chkOneDrawing, this.chkIncludeParts, this.progressBar, this.lblProgress, this.btnGenerate, this.btnClose });
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "Frm_batch_drawing_generator";
            this.Text = "Batch Drawing Generator";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ListBox lstSources;
        private System.Windows.Forms.Button btnAddFiles;
        private System.Windows.Forms.Button btnAddFolder;
        private System.Windows.Forms.Button btnRemove;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtTemplate;
        private System.Windows.Forms.Button btnTemplate;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtOutput;
        private System.Windows.Forms.Button btnOutput;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.ComboBox cmbSheetSize;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.ComboBox cmbPageOrientation;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.ComboBox cmbViewOrientation;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.ComboBox cmbViewStyle;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TextBox txtModelView;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.TextBox txtScale;
        private System.Windows.Forms.CheckBox chkAutoFit;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Button TopButton;
        private System.Windows.Forms.Button RightButton;
        private System.Windows.Forms.Button LeftButton;
        private System.Windows.Forms.Button BottomButton;
        private System.Windows.Forms.CheckBox chkPartsList;
        private System.Windows.Forms.ComboBox cmbPartsListLevel;
        private System.Windows.Forms.CheckBox chkBalloons;
        private System.Windows.Forms.CheckBox chkDimensions;
        private System.Windows.Forms.CheckBox chkOneDrawing;
        private System.Windows.Forms.CheckBox chkIncludeParts;
        private System.Windows.Forms.ProgressBar progressBar;
        private System.Windows.Forms.Label lblProgress;
        private System.Windows.Forms.Button btnGenerate;
        private System.Windows.Forms.Button btnClose;
    }
}
