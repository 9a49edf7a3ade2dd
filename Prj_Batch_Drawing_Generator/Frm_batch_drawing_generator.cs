/*
 * Collects model paths (single files or whole folders), a drawing template, an output folder and
 * drawing options, then hands them to DrawingGeneratorV2.GenerateDrawingsBatch. The controls start
 * from the values of a fresh DrawingConfiguration. On Generate they are read back into a new
 * DrawingConfiguration. The form passes itself as the IProgress<BatchProgress>, so the generator's
 * reports reach the progress bar and label through Report. The four projected-view buttons keep
 * their on/off state in Tag, and only the buttons that are on go into the configuration.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Inventor;
using Prj_Batch_Drawing_Generator.dtos;
using Prj_Batch_Drawing_Generator.Helpers;

namespace Prj_Batch_Drawing_Generator
{
    /// <summary>
    /// Batch drawings: the models (files and folders), the template, the output folder and the options
    /// of a DrawingConfiguration; Generate runs DrawingGeneratorV2 and lists what it wrote.
    /// </summary>
    public partial class Frm_batch_drawing_generator : Form, IProgress<BatchProgress>
    {
        /// <summary>
        /// Inventor session that each Generate click passes to a new DrawingGeneratorV2.
        /// </summary>
        private readonly Inventor.Application application;

        public Frm_batch_drawing_generator(Inventor.Application app)
        {
            application = app;
            InitializeComponent();
            // The controls show the same values the generator would get from an untouched
            // DrawingConfiguration.
            var defaults = new DrawingConfiguration();
            Fill(cmbSheetSize, defaults.sheetSize);
            Fill(cmbPageOrientation, defaults.PageOrientation);
            Fill(cmbViewOrientation, defaults.ViewOrientation);
            Fill(cmbViewStyle, defaults.ViewStyle);
            Fill(cmbPartsListLevel, defaults.PartsListLevel);
            txtModelView.Text = defaults.modelView;
            txtScale.Text = defaults.ViewScale.ToString();
            chkAutoFit.Checked = defaults.AutoFitScale;
            chkPartsList.Checked = defaults.CreateBOM;
            chkBalloons.Checked = defaults.AddBalloons;
            chkDimensions.Checked = defaults.RetrieveModelDimensions;
            chkOneDrawing.Checked = defaults.oneDrawing;
            chkIncludeParts.Checked = defaults.includeParts;
            // The starting template is Inventor's default drawing template from FileManager;
            // btnTemplate can replace it.
            txtTemplate.Text = app.FileManager.GetTemplateFile(DocumentTypeEnum.kDrawingDocumentObject);
            // Each view button flips its own state on click; btnGenerate_Click reads that state
            // back from Tag.
            foreach (var button in ViewButtons) button.Click += (s, e) => Toggle((Button)s);
        }

        private static void Fill<T>(ComboBox box, T selected) where T : Enum
        {
            // Distinct compares boxed enum values, so two member names that share one value give a
            // single entry. Because items are the enum values themselves, setting SelectedItem to
            // the default selects the matching entry by equality.
            box.Items.AddRange(Enum.GetValues(typeof(T)).Cast<object>().Distinct().ToArray());
            box.SelectedItem = selected;
        }

        /// <summary>
        /// Builds a new array on each read, always in the order Top, Right, Left, Bottom. That
        /// order is kept in ViewPositionButtons.
        /// </summary>
        private Button[] ViewButtons => new[] { TopButton, RightButton, LeftButton, BottomButton };

        /// <summary>A projected-view button is on or off; the ones that are on are the views to add.</summary>
        private static void Toggle(Button button)
        {
            // Any Tag that is not the boxed value true counts as off, so the first click turns a
            // button on and each later click flips it. The colour follows the new state.
            button.Tag = !(button.Tag is true);
            button.BackColor = button.Tag is true ? System.Drawing.Color.LightSteelBlue : System.Drawing.SystemColors.Control;
        }

        private void btnAddFiles_Click(object sender, EventArgs e)
        {
            using (var dialog = new OpenFileDialog { Multiselect = true, Filter = "Parts and assemblies (*.ipt;*.iam)|*.ipt;*.iam" })
                if (dialog.ShowDialog() == DialogResult.OK) lstSources.Items.AddRange(dialog.FileNames);
        }

        private void btnAddFolder_Click(object sender, EventArgs e)
        {
            using (var dialog = new FolderBrowserDialog())
                if (dialog.ShowDialog() == DialogResult.OK) lstSources.Items.Add(dialog.SelectedPath);
        }

        private void btnRemove_Click(object sender, EventArgs e)
        {
            // The selection is copied to a list first, because removing items while enumerating
            // SelectedItems would change the collection under the loop.
            foreach (var item in lstSources.SelectedItems.Cast<object>().ToList()) lstSources.Items.Remove(item);
        }

        private void btnTemplate_Click(object sender, EventArgs e)
        {
            using (var dialog = new OpenFileDialog { Filter = "Drawing templates (*.idw;*.dwg)|*.idw;*.dwg" })
                if (dialog.ShowDialog() == DialogResult.OK) txtTemplate.Text = dialog.FileName;
        }

        private void btnOutput_Click(object sender, EventArgs e)
        {
            using (var dialog = new FolderBrowserDialog())
                if (dialog.ShowDialog() == DialogResult.OK) txtOutput.Text = dialog.SelectedPath;
        }

        private void btnGenerate_Click(object sender, EventArgs e)
        {
            // Generation needs at least one source, an existing template file, a non-blank output
            // path and a scale that parses in the current culture and is above zero. For example,
            // "0", "-1" or "abc" is rejected. The output folder is checked only for blank text,
            // not for existence.
            if (lstSources.Items.Count == 0 || !System.IO.File.Exists(txtTemplate.Text) || string.IsNullOrWhiteSpace(txtOutput.Text)
                || !double.TryParse(txtScale.Text, out var scale) || scale <= 0)
            {
                MessageBox.Show("Add models, choose a template and an output folder, and give a scale above zero.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            var config = new DrawingConfiguration
            {
                sheetSize = (DrawingSheetSizeEnum)cmbSheetSize.SelectedItem,
                PageOrientation = (PageOrientationTypeEnum)cmbPageOrientation.SelectedItem,
                ViewOrientation = (ViewOrientationTypeEnum)cmbViewOrientation.SelectedItem,
                ViewStyle = (DrawingViewStyleEnum)cmbViewStyle.SelectedItem,
                modelView = txtModelView.Text,
                ViewScale = scale,
                AutoFitScale = chkAutoFit.Checked,
                ViewPositionButtons = ViewButtons.Where(b => b.Tag is true).ToList(),
                CreateBOM = chkPartsList.Checked,
                PartsListLevel = (PartsListLevelEnum)cmbPartsListLevel.SelectedItem,
                AddBalloons = chkBalloons.Checked,
                RetrieveModelDimensions = chkDimensions.Checked,
                oneDrawing = chkOneDrawing.Checked,
                includeParts = chkIncludeParts.Checked
            };
            // Fixed log file in the user's Documents folder; the same path goes to the generator
            // and into the result message.
            var log = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "BatchDrawingGenerator.log");
            var generator = new DrawingGeneratorV2(application, log);
            // The call is made directly in the click handler and its returned list is used at
            // once. Progress arrives through Report because the form itself is passed as the
            // progress sink.
            var written = generator.GenerateDrawingsBatch(lstSources.Items.Cast<string>(), txtTemplate.Text, txtOutput.Text, config, this);
            MessageBox.Show($"{written.Count} drawings written:\n{string.Join("\n", written)}\n\nLog: {log}", Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        public void Report(BatchProgress value)
        {
            // Clamped to 100 so a Percentage above 100 cannot push ProgressBar.Value past its
            // default maximum. The cast truncates, so 99.7 shows as 99.
            progressBar.Value = (int)Math.Min(100, value.Percentage);
            lblProgress.Text = value.CurrentFile;
            // Refresh repaints the label at once instead of waiting for the message loop to
            // process the text change.
            lblProgress.Refresh();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
