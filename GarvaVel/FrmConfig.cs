/*
 * Edits the autosave settings held in a Root object through a fixed-size dialog and writes them
 * back to the JSON settings file. The constructor keeps the Root and its first two Configuration
 * entries, which are the short-interval and long-interval settings. FrmConfig_Load then copies
 * every value into the controls through loadConfig. While the dialog is open, check-box handlers
 * control which path inputs and which long-interval controls can be used. Apply validates the
 * custom paths, copies the controls back through saveConfig, serializes the whole Root to
 * Global.PathJsonConfig and calls AutoSave.launch_autoSave before closing; a failed check or any
 * exception leaves the dialog open.
 */
using Inventor;
using GarvaVel.Dtos;
using GarvaVel.Helpers;
using System;
using System.Linq;
using System.Transactions;
using System.Windows.Forms;

namespace GarvaVel
{
    public class FrmConfig : Form
    {
        private Root _root;
        /// <summary>
        /// Configuration[0]; backs every control whose name ends in _short.
        /// </summary>
        private Configuration _configShort;
        /// <summary>
        /// Configuration[1]; backs the _long controls, which can be used only while long-time
        /// saving is enabled.
        /// </summary>
        private Configuration _configLong;
        private Document _doc;
        /// <summary>
        /// Load runs after InitializeComponent, so the controls exist here. The short interval box
        /// is narrowed to 1..100 before loadConfig assigns it, so a stored interval of 0 or above
        /// 100 throws an ArgumentOutOfRangeException out of this handler.
        /// </summary>
        private void FrmConfig_Load(object sender, EventArgs e)
        {
            Enable_longTime(_root.EnableLongTime);
            numericUpDown_short.Minimum = 1;
            numericUpDown_short.Maximum = 100;
            loadConfig();
        }
        /// <summary>
        /// Requires root.Configuration to hold at least two entries, or the indexing throws. The
        /// fields are set before InitializeComponent, but nothing reads them until the Load event.
        /// </summary>
        public FrmConfig(Root root, Document doc)
        {
            _configShort = root.Configuration[0];
            _configLong = root.Configuration[1];
            _doc = doc;
            _root = root;

            InitializeComponent();
        }

        /// <summary>
        /// Enabling or disabling the group box does the same for every control inside it, so the
        /// whole long-interval block follows the flag. This is called on Load with the stored flag
        /// and again whenever chk_enable_long_time changes.
        /// </summary>
        public void Enable_longTime(bool showLongtime)
        {
            if (showLongtime)
            {
                groupBox_longtime.Enabled = true;
            }
            else
            {
                groupBox_longtime.Enabled = false;
            }
        }

        /// <summary>
        /// Switches between the tall layout (492x730, buttons at y 632), which shows the
        /// long-interval group, and the short layout (492x512, buttons at y 420), which hides it.
        /// Unlike Enable_longTime, this changes visibility, not enablement.
        /// </summary>
        public void Resize_form(bool showLongtime)
        {
            if (showLongtime)
            {
                Size = new System.Drawing.Size(492, 730);
                groupBox_longtime.Visible = true;
                btn_cancel.Location = new System.Drawing.Point(295, 632);
                btnOk.Location = new System.Drawing.Point(377, 632);
            }
            else
            {
                Size = new System.Drawing.Size(492, 512);
                groupBox_longtime.Visible = false;
                btn_cancel.Location = new System.Drawing.Point(295, 420);
                btnOk.Location = new System.Drawing.Point(377, 420);
            }
        }


        /// <summary>
        /// Checks run in order: the all-documents warning, then the short path, then the long path
        /// only if long-time saving is checked. Each failing check returns before anything is
        /// saved. A path is checked only when its default-location box is cleared, so a custom path
        /// kept while the default box is checked is saved without validation.
        /// </summary>
        private void btnOk_Click(object sender, EventArgs e)
        {
            // Asks only when both all-documents mode and autosave are chosen; answering No stops
            // before any validation or save.
            if (rdb_allDocument.Checked && chkEnableAutoSave.Checked)
            {
                if (MessageBox.Show("Autosave all documents could cause your system to crash when the intervals are to short, do you want continue?.", "Information", MessageBoxButtons.YesNo, MessageBoxIcon.Information) == DialogResult.No)
                {
                    return;
                }
            }

            using (TransactionScope transactionScope = new TransactionScope())
            {
                try
                {
                    // The workspace check sees the trimmed text, while saveConfig stores the text
                    // as typed. Whitespace-only text passes the emptiness test.
                    if (!(chk_docLocation_short.Checked))
                    {
                        if (string.IsNullOrEmpty(txt_path_location_short.Text))
                        {
                            MessageBox.Show("The path to save the files is empty, you must enter the path", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            return;
                        }
                        if (!(GarvaVel.Helpers.Helper.validpathOnWorkspace(txt_path_location_short.Text.ToString().Trim())))
                        {
                            MessageBox.Show("The path to save the files is not in the workspace folder, you must change the path", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            return;
                        }
                    }

                    if ((chk_enable_long_time.Checked))
                    {
                        if (!(chk_docLocation_long.Checked))
                        {
                            if (string.IsNullOrEmpty(txt_path_location_long.Text))
                            {
                                MessageBox.Show("The path to save the files is empty, you must enter the path", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                return;
                            }
                            if (!(GarvaVel.Helpers.Helper.validpathOnWorkspace(txt_path_location_long.Text.ToString().Trim())))
                            {
                                MessageBox.Show("The path to save the files is not in the workspace folder, you must change the path", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                return;
                            }
                        }
                    }

                    // The file is written before launch_autoSave runs. Complete and Close are
                    // reached only if both calls return without throwing.
                    saveConfig();
                    AutoSave.launch_autoSave();
                    transactionScope.Complete();
                    Close();
                }
                catch (Exception ex)
                {
                    transactionScope.Dispose();
                    // For failures inside saveConfig, ex.Message already contains the wrapped
                    // exception's full ToString output, stack trace included.
                    MessageBox.Show("An error has ocurred: " + ex.Message, "An error has ocurred", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }


        }

        private void button3_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void FrmConfig_FormClosed(object sender, FormClosedEventArgs e)
        {
        }

        private void chkEnableAutoSave_CheckedChanged(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// Parses the stored unit into Every, then selects the list entry whose text matches the
        /// parsed name exactly. FindStringExact returns -1 when no entry matches, and that clears
        /// the selection. For example, a name that is valid in Every but absent from the bound
        /// EveryMinutes list leaves the box empty, and saveConfig then throws when it reads
        /// SelectedValue.
        /// </summary>
        private void SetInitialSelectedValue(string value, ComboBox cbx)
        {
            if (Enum.TryParse(value, out Every result))
            {
                // By name: the interval lists hold EveryMinutes or EveryHours, not Every.
                cbx.SelectedIndex = cbx.FindStringExact(result.ToString());
            }
            else
            {
                // An unparsable value only shows this message; the box keeps the selection it had
                // after its DataSource was set.
                MessageBox.Show("Invalid status value");
            }
        }

        /// <summary>
        /// Copies every stored setting into its control. Each unit ComboBox gets its DataSource
        /// before SetInitialSelectedValue, because the selection searches the bound items. Radio
        /// buttons in the same group box are mutually exclusive, so the later assignment wins: with
        /// ActivateDocument and AllDocuments both true, only rdb_allDocument ends up checked.
        /// </summary>
        private void loadConfig()
        {
            chkEnableAutoSave.Checked = _root.EnableAutosave;
            rdb_currentDocument.Checked = _root.ActivateDocument;
            rdb_allDocument.Checked = _root.AllDocuments;
            chk_enable_long_time.Checked = _root.EnableLongTime;
            // The DataSource is set before the loop so that item i exists and matches
            // _root.DocType[i]; saveConfig relies on the same index alignment.
            Chk_DocumentType.DataSource = _root.DocType;
            Chk_DocumentType.DisplayMember = "Name";
            Chk_DocumentType.ValueMember = "Type";
            for (int i = 0; i < _root.DocType.Count; i++)
            {
                Chk_DocumentType.SetItemChecked(i, _root.DocType[i].Checked);
            }

            // tiempos cortos
            numericUpDown_short.Value = Convert.ToInt32(_configShort.Every.Value);
            // The short interval unit lists EveryMinutes values and the long one lists EveryHours
            // values, while both removal-age lists use Every.
            cbx_every_unit_short.DataSource = Enum.GetValues(typeof(EveryMinutes)).Cast<EveryMinutes>().ToList();
            SetInitialSelectedValue(_configShort.Every.Unit, cbx_every_unit_short);
            chk_docLocation_short.Checked = _configShort.DocLocation;
            txt_path_location_short.Text = _configShort.Location;
            ndw_versions_keep_short.Value = _configShort.VerToKeep;
            ndw_remove_older_short.Value = _configShort.RemOldThan.Value;
            cbx_remove_unit_short.DataSource = Enum.GetValues(typeof(Every)).Cast<Every>().ToList();
            SetInitialSelectedValue(_configShort.RemOldThan.Unit, cbx_remove_unit_short);
            rdb_version_keep_short.Checked = _configShort.keepVersion;
            rdb_remove_files_short.Checked = _configShort.RemoveFiles;
            rdb_keep_versions_all_short.Checked = _configShort.KeepAllVersion;

            // tiempos largos
            numericUpDown_long.Value = Convert.ToInt32(_configLong.Every.Value);
            cbx_every_unit_long.DataSource = Enum.GetValues(typeof(EveryHours)).Cast<EveryHours>().ToList();
            SetInitialSelectedValue(_configLong.Every.Unit, cbx_every_unit_long);
            chk_docLocation_long.Checked = _configLong.DocLocation;
            txt_path_location_long.Text = _configLong.Location;
            ndw_versions_keep_long.Value = _configLong.VerToKeep;
            ndw_remove_older_long.Value = _configLong.RemOldThan.Value;
            cbx_remove_unit_long.DataSource = Enum.GetValues(typeof(Every)).Cast<Every>().ToList();
            SetInitialSelectedValue(_configLong.RemOldThan.Unit, cbx_remove_unit_long);
            rdb_version_keep_long.Checked = _configLong.keepVersion;
            rdb_remove_files_long.Checked = _configLong.RemoveFiles;
            rdb_keep_versions_all_long.Checked = _configLong.KeepAllVersion;

            // This call is needed because CheckedChanged fires only on a change. A location box
            // that stays at its unchecked default raises no event, so the path controls are set
            // here explicitly.
            ApplyDocLocationState();
        }

        /// <summary>
        /// Makes each custom path text box and its browse button usable only when the matching
        /// default-location box is cleared.
        /// </summary>
        private void ApplyDocLocationState()
        {
            bool shortDefault = chk_docLocation_short.Checked;
            btn_browse.Enabled = !shortDefault;
            txt_path_location_short.Enabled = !shortDefault;

            bool longDefault = chk_docLocation_long.Checked;
            btn_browse_long.Enabled = !longDefault;
            txt_path_location_long.Enabled = !longDefault;
        }

        /// <summary>
        /// Writes every control back into the settings and rebuilds Configuration as [short, long],
        /// so the indices match what the constructor reads. It then overwrites the JSON file with
        /// the whole Root. Units are stored via SelectedValue.ToString(), so a unit box with no
        /// selection throws here. Any exception is rethrown as a plain Exception whose message ends
        /// with the original exception's ToString().
        /// </summary>
        private void saveConfig()
        {
            try
            {
                _root.EnableAutosave = chkEnableAutoSave.Checked;
                _root.ActivateDocument = rdb_currentDocument.Checked;
                _root.AllDocuments = rdb_allDocument.Checked;
                _root.EnableLongTime = chk_enable_long_time.Checked;

                // Indexes _root.DocType by list position, relying on the binding done in
                // loadConfig.
                for (int i = 0; i < Chk_DocumentType.Items.Count; i++)
                {
                    _root.DocType[i].Checked = Chk_DocumentType.GetItemChecked(i);
                }

                _configShort.Every.Value = Convert.ToInt32(numericUpDown_short.Value);
                _configShort.Every.Unit = cbx_every_unit_short.SelectedValue.ToString();
                _configShort.DocLocation = chk_docLocation_short.Checked;
                _configShort.Location = txt_path_location_short.Text;
                _configShort.VerToKeep = Convert.ToInt32(ndw_versions_keep_short.Value);
                _configShort.RemOldThan.Value = Convert.ToInt32(ndw_remove_older_short.Value);
                _configShort.RemOldThan.Unit = cbx_remove_unit_short.SelectedValue.ToString();
                _configShort.keepVersion = rdb_version_keep_short.Checked;
                _configShort.RemoveFiles = rdb_remove_files_short.Checked;
                _configShort.KeepAllVersion = rdb_keep_versions_all_short.Checked;

                _configLong.Every.Value = Convert.ToInt32(numericUpDown_long.Value);
                _configLong.Every.Unit = cbx_every_unit_long.SelectedValue.ToString();
                _configLong.DocLocation = chk_docLocation_long.Checked;
                _configLong.Location = txt_path_location_long.Text;
                _configLong.VerToKeep = Convert.ToInt32(ndw_versions_keep_long.Value);
                _configLong.RemOldThan.Value = Convert.ToInt32(ndw_remove_older_long.Value);
                _configLong.RemOldThan.Unit = cbx_remove_unit_long.SelectedValue.ToString();
                _configLong.keepVersion = rdb_version_keep_long.Checked;
                _configLong.RemoveFiles = rdb_remove_files_long.Checked;
                _configLong.KeepAllVersion = rdb_keep_versions_all_long.Checked;

                _root.Configuration.Clear();
                _root.Configuration.Add(_configShort);
                _root.Configuration.Add(_configLong);

                string json = Newtonsoft.Json.JsonConvert.SerializeObject(_root, Newtonsoft.Json.Formatting.Indented);

                // StreamWriter on a path creates the file or replaces its contents, so the file
                // holds only this serialization.
                using (System.IO.StreamWriter streamWriter = new System.IO.StreamWriter(Global.PathJsonConfig))
                {
                    streamWriter.Write(json);
                    streamWriter.Close();
                }
            }
            catch (Exception ex)
            {
                throw new Exception("An error has ocurred saving the file" + ex);
            }
        }


        /// <summary>
        /// SelectFolder returns null on cancel, so ?? keeps the current path unchanged.
        /// </summary>
        private void btn_browse_Click(object sender, EventArgs e)
        {
            txt_path_location_short.Text = SelectFolder() ?? txt_path_location_short.Text;
        }

        private void btn_browse_long_Click(object sender, EventArgs e)
        {
            txt_path_location_long.Text = SelectFolder() ?? txt_path_location_long.Text;
        }


        /// <summary>
        /// Opens at the active Inventor design project's workspace path. It returns the chosen
        /// folder, or null when the dialog is not confirmed with OK.
        /// </summary>
        public string SelectFolder()
        {
            using (FolderBrowserDialog folderBrowserDialog = new FolderBrowserDialog())
            {
                folderBrowserDialog.Description = "Select a folder";
                folderBrowserDialog.ShowNewFolderButton = true;
                folderBrowserDialog.SelectedPath = Global.app.DesignProjectManager.ActiveDesignProject.WorkspacePath;
                if (folderBrowserDialog.ShowDialog() == DialogResult.OK)
                {
                    return folderBrowserDialog.SelectedPath;
                }
                else { return null; }
            }
        }

        /// <summary>
        /// Clearing the box restores the path last stored in _configShort and discards any unsaved
        /// text. Checking it only disables the inputs and keeps their text, which saveConfig still
        /// stores.
        /// </summary>
        private void chk_docLocation_short_CheckedChanged(object sender, EventArgs e)
        {
            if (chk_docLocation_short.Checked)
            {
                btn_browse.Enabled = false;
                txt_path_location_short.Enabled = false;
            }
            else
            {
                txt_path_location_short.Text = _configShort.Location.ToString();
                btn_browse.Enabled = true;
                txt_path_location_short.Enabled = true;
            }
        }

        /// <summary>
        /// Mirrors the short handler for the long settings, restoring _configLong.Location when the
        /// box is cleared.
        /// </summary>
        private void chk_docLocation_long_CheckedChanged(object sender, EventArgs e)
        {
            if (chk_docLocation_long.Checked)
            {
                btn_browse_long.Enabled = false;
                txt_path_location_long.Enabled = false;
            }
            else
            {
                txt_path_location_long.Text = _configLong.Location.ToString();
                btn_browse_long.Enabled = true;
                txt_path_location_long.Enabled = true;
            }
        }

        private void chk_enable_long_time_CheckedChanged(object sender, EventArgs e)
        {
            Enable_longTime(chk_enable_long_time.Checked);
        }

        private void txt_path_location_short_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = true;
        }

        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds, positions and wires all controls. The NumericUpDown boxes other than
        /// numericUpDown_short keep the default 0..100 range, so loadConfig throws if a stored
        /// version count or removal age falls outside it.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmConfig));
            groupBox_enable = new GroupBox();
            chkEnableAutoSave = new CheckBox();
            chk_enable_long_time = new CheckBox();
            btn_cancel = new Button();
            btnOk = new Button();
            groupBox_longtime = new GroupBox();
            ndw_remove_older_long = new NumericUpDown();
            ndw_versions_keep_long = new NumericUpDown();
            numericUpDown_long = new NumericUpDown();
            rdb_keep_versions_all_long = new RadioButton();
            rdb_remove_files_long = new RadioButton();
            rdb_version_keep_long = new RadioButton();
            cbx_remove_unit_long = new ComboBox();
            btn_browse_long = new Button();
            chk_docLocation_long = new CheckBox();
            txt_path_location_long = new TextBox();
            lbl_location_long = new Label();
            cbx_every_unit_long = new ComboBox();
            lbl_every_long = new Label();
            groupBox_document = new GroupBox();
            rdb_allDocument = new RadioButton();
            rdb_currentDocument = new RadioButton();
            groupBox_shorttime = new GroupBox();
            ndw_remove_older_short = new NumericUpDown();
            ndw_versions_keep_short = new NumericUpDown();
            numericUpDown_short = new NumericUpDown();
            rdb_keep_versions_all_short = new RadioButton();
            rdb_remove_files_short = new RadioButton();
            rdb_version_keep_short = new RadioButton();
            cbx_remove_unit_short = new ComboBox();
            btn_browse = new Button();
            chk_docLocation_short = new CheckBox();
            txt_path_location_short = new TextBox();
            lbl_location_short = new Label();
            cbx_every_unit_short = new ComboBox();
            lbl_every_short = new Label();
            lblDocumentType = new Label();
            Chk_DocumentType = new CheckedListBox();
            groupBox_enable.SuspendLayout();
            groupBox_longtime.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)ndw_remove_older_long).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ndw_versions_keep_long).BeginInit();
            ((System.ComponentModel.ISupportInitialize)numericUpDown_long).BeginInit();
            groupBox_document.SuspendLayout();
            groupBox_shorttime.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)ndw_remove_older_short).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ndw_versions_keep_short).BeginInit();
            ((System.ComponentModel.ISupportInitialize)numericUpDown_short).BeginInit();
            SuspendLayout();
            // 
            // groupBox_enable
            // 
            groupBox_enable.Controls.Add(chkEnableAutoSave);
            groupBox_enable.Controls.Add(chk_enable_long_time);
            groupBox_enable.Location = new System.Drawing.Point(12, 12);
            groupBox_enable.Name = "groupBox_enable";
            groupBox_enable.Size = new System.Drawing.Size(452, 49);
            groupBox_enable.TabIndex = 0;
            groupBox_enable.TabStop = false;
            // 
            // chkEnableAutoSave
            // 
            chkEnableAutoSave.AutoSize = true;
            chkEnableAutoSave.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            chkEnableAutoSave.Location = new System.Drawing.Point(6, 21);
            chkEnableAutoSave.Name = "chkEnableAutoSave";
            chkEnableAutoSave.Size = new System.Drawing.Size(157, 20);
            chkEnableAutoSave.TabIndex = 0;
            chkEnableAutoSave.Text = "Enable AutoSave?";
            chkEnableAutoSave.UseVisualStyleBackColor = true;
            chkEnableAutoSave.CheckedChanged += new EventHandler(chkEnableAutoSave_CheckedChanged);
            // 
            // chk_enable_long_time
            // 
            chk_enable_long_time.AutoSize = true;
            chk_enable_long_time.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            chk_enable_long_time.Location = new System.Drawing.Point(296, 21);
            chk_enable_long_time.Name = "chk_enable_long_time";
            chk_enable_long_time.Size = new System.Drawing.Size(129, 20);
            chk_enable_long_time.TabIndex = 21;
            chk_enable_long_time.Text = "Enable long time";
            chk_enable_long_time.UseVisualStyleBackColor = true;
            chk_enable_long_time.CheckedChanged += new EventHandler(chk_enable_long_time_CheckedChanged);
            // 
            // btn_cancel
            // 
            btn_cancel.BackColor = System.Drawing.Color.White;
            btn_cancel.Font = new System.Drawing.Font("Microsoft Tai Le", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            btn_cancel.ForeColor = System.Drawing.SystemColors.ControlText;
            btn_cancel.Location = new System.Drawing.Point(389, 631);
            btn_cancel.Name = "btn_cancel";
            btn_cancel.Size = new System.Drawing.Size(75, 38);
            btn_cancel.TabIndex = 2;
            btn_cancel.Text = "Cancel";
            btn_cancel.UseVisualStyleBackColor = false;
            btn_cancel.Click += new EventHandler(button3_Click);
            // 
            // btnOk
            // 
            btnOk.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            btnOk.ForeColor = System.Drawing.SystemColors.ControlText;
            btnOk.Location = new System.Drawing.Point(308, 630);
            btnOk.Name = "btnOk";
            btnOk.Size = new System.Drawing.Size(75, 38);
            btnOk.TabIndex = 3;
            btnOk.Text = "Apply";
            btnOk.UseVisualStyleBackColor = true;
            btnOk.Click += new EventHandler(btnOk_Click);
            // 
            // groupBox_longtime
            // 
            groupBox_longtime.Controls.Add(ndw_remove_older_long);
            groupBox_longtime.Controls.Add(ndw_versions_keep_long);
            groupBox_longtime.Controls.Add(numericUpDown_long);
            groupBox_longtime.Controls.Add(rdb_keep_versions_all_long);
            groupBox_longtime.Controls.Add(rdb_remove_files_long);
            groupBox_longtime.Controls.Add(rdb_version_keep_long);
            groupBox_longtime.Controls.Add(cbx_remove_unit_long);
            groupBox_longtime.Controls.Add(btn_browse_long);
            groupBox_longtime.Controls.Add(chk_docLocation_long);
            groupBox_longtime.Controls.Add(txt_path_location_long);
            groupBox_longtime.Controls.Add(lbl_location_long);
            groupBox_longtime.Controls.Add(cbx_every_unit_long);
            groupBox_longtime.Controls.Add(lbl_every_long);
            groupBox_longtime.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            groupBox_longtime.ForeColor = System.Drawing.SystemColors.ControlText;
            groupBox_longtime.Location = new System.Drawing.Point(12, 414);
            groupBox_longtime.Name = "groupBox_longtime";
            groupBox_longtime.Size = new System.Drawing.Size(450, 212);
            groupBox_longtime.TabIndex = 25;
            groupBox_longtime.TabStop = false;
            groupBox_longtime.Text = "Setting to save long time";
            // 
            // ndw_remove_older_long
            // 
            ndw_remove_older_long.Location = new System.Drawing.Point(177, 155);
            ndw_remove_older_long.Name = "ndw_remove_older_long";
            ndw_remove_older_long.Size = new System.Drawing.Size(49, 22);
            ndw_remove_older_long.TabIndex = 18;
            // 
            // ndw_versions_keep_long
            // 
            ndw_versions_keep_long.Location = new System.Drawing.Point(141, 127);
            ndw_versions_keep_long.Name = "ndw_versions_keep_long";
            ndw_versions_keep_long.Size = new System.Drawing.Size(49, 22);
            ndw_versions_keep_long.TabIndex = 17;
            // 
            // numericUpDown_long
            // 
            numericUpDown_long.Location = new System.Drawing.Point(57, 36);
            numericUpDown_long.Name = "numericUpDown_long";
            numericUpDown_long.Size = new System.Drawing.Size(49, 22);
            numericUpDown_long.TabIndex = 16;
            // 
            // rdb_keep_versions_all_long
            // 
            rdb_keep_versions_all_long.AutoSize = true;
            rdb_keep_versions_all_long.Location = new System.Drawing.Point(6, 179);
            rdb_keep_versions_all_long.Name = "rdb_keep_versions_all_long";
            rdb_keep_versions_all_long.Size = new System.Drawing.Size(131, 20);
            rdb_keep_versions_all_long.TabIndex = 15;
            rdb_keep_versions_all_long.TabStop = true;
            rdb_keep_versions_all_long.Text = "Keep all versions";
            rdb_keep_versions_all_long.UseVisualStyleBackColor = true;
            // 
            // rdb_remove_files_long
            // 
            rdb_remove_files_long.AutoSize = true;
            rdb_remove_files_long.Location = new System.Drawing.Point(6, 153);
            rdb_remove_files_long.Name = "rdb_remove_files_long";
            rdb_remove_files_long.Size = new System.Drawing.Size(169, 20);
            rdb_remove_files_long.TabIndex = 14;
            rdb_remove_files_long.TabStop = true;
            rdb_remove_files_long.Text = "Remove files older than";
            rdb_remove_files_long.UseVisualStyleBackColor = true;
            // 
            // rdb_version_keep_long
            // 
            rdb_version_keep_long.AutoSize = true;
            rdb_version_keep_long.Location = new System.Drawing.Point(6, 127);
            rdb_version_keep_long.Name = "rdb_version_keep_long";
            rdb_version_keep_long.Size = new System.Drawing.Size(129, 20);
            rdb_version_keep_long.TabIndex = 13;
            rdb_version_keep_long.TabStop = true;
            rdb_version_keep_long.Text = "Versions to keep";
            rdb_version_keep_long.UseVisualStyleBackColor = true;
            // 
            // cbx_remove_unit_long
            // 
            cbx_remove_unit_long.FormattingEnabled = true;
            cbx_remove_unit_long.Location = new System.Drawing.Point(232, 154);
            cbx_remove_unit_long.Name = "cbx_remove_unit_long";
            cbx_remove_unit_long.Size = new System.Drawing.Size(95, 24);
            cbx_remove_unit_long.TabIndex = 11;
            // 
            // btn_browse_long
            // 
            btn_browse_long.Location = new System.Drawing.Point(384, 95);
            btn_browse_long.Name = "btn_browse_long";
            btn_browse_long.Size = new System.Drawing.Size(60, 23);
            btn_browse_long.TabIndex = 10;
            btn_browse_long.Text = "Browse";
            btn_browse_long.UseVisualStyleBackColor = true;
            btn_browse_long.Click += new EventHandler(btn_browse_long_Click);
            // 
            // chk_docLocation_long
            // 
            chk_docLocation_long.AutoSize = true;
            chk_docLocation_long.Location = new System.Drawing.Point(6, 69);
            chk_docLocation_long.Name = "chk_docLocation_long";
            chk_docLocation_long.Size = new System.Drawing.Size(216, 20);
            chk_docLocation_long.TabIndex = 1;
            chk_docLocation_long.Text = "Use document default location?";
            chk_docLocation_long.UseVisualStyleBackColor = true;
            chk_docLocation_long.CheckedChanged += new EventHandler(chk_docLocation_long_CheckedChanged);
            // 
            // txt_path_location_long
            // 
            txt_path_location_long.BorderStyle = BorderStyle.FixedSingle;
            txt_path_location_long.Location = new System.Drawing.Point(120, 95);
            txt_path_location_long.Name = "txt_path_location_long";
            txt_path_location_long.Size = new System.Drawing.Size(258, 22);
            txt_path_location_long.TabIndex = 9;
            // 
            // lbl_location_long
            // 
            lbl_location_long.AutoSize = true;
            lbl_location_long.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_location_long.Location = new System.Drawing.Point(6, 98);
            lbl_location_long.Name = "lbl_location_long";
            lbl_location_long.Size = new System.Drawing.Size(103, 16);
            lbl_location_long.TabIndex = 8;
            lbl_location_long.Text = "Another location";
            // 
            // cbx_every_unit_long
            // 
            cbx_every_unit_long.FormattingEnabled = true;
            cbx_every_unit_long.Location = new System.Drawing.Point(126, 35);
            cbx_every_unit_long.Name = "cbx_every_unit_long";
            cbx_every_unit_long.Size = new System.Drawing.Size(182, 24);
            cbx_every_unit_long.TabIndex = 5;
            // 
            // lbl_every_long
            // 
            lbl_every_long.AutoSize = true;
            lbl_every_long.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_every_long.Location = new System.Drawing.Point(6, 37);
            lbl_every_long.Name = "lbl_every_long";
            lbl_every_long.Size = new System.Drawing.Size(42, 16);
            lbl_every_long.TabIndex = 5;
            lbl_every_long.Text = "Every";
            // 
            // groupBox_document
            // 
            groupBox_document.Controls.Add(rdb_allDocument);
            groupBox_document.Controls.Add(rdb_currentDocument);
            groupBox_document.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            groupBox_document.Location = new System.Drawing.Point(232, 76);
            groupBox_document.Name = "groupBox_document";
            groupBox_document.Size = new System.Drawing.Size(230, 102);
            groupBox_document.TabIndex = 24;
            groupBox_document.TabStop = false;
            groupBox_document.Text = "Document to save";
            // 
            // rdb_allDocument
            // 
            rdb_allDocument.AutoSize = true;
            rdb_allDocument.Location = new System.Drawing.Point(11, 47);
            rdb_allDocument.Name = "rdb_allDocument";
            rdb_allDocument.Size = new System.Drawing.Size(163, 20);
            rdb_allDocument.TabIndex = 1;
            rdb_allDocument.TabStop = true;
            rdb_allDocument.Text = "All documents of folder";
            rdb_allDocument.UseVisualStyleBackColor = true;
            // 
            // rdb_currentDocument
            // 
            rdb_currentDocument.AutoSize = true;
            rdb_currentDocument.Location = new System.Drawing.Point(11, 21);
            rdb_currentDocument.Name = "rdb_currentDocument";
            rdb_currentDocument.Size = new System.Drawing.Size(127, 20);
            rdb_currentDocument.TabIndex = 0;
            rdb_currentDocument.TabStop = true;
            rdb_currentDocument.Text = "Active document";
            rdb_currentDocument.UseVisualStyleBackColor = true;
            // 
            // groupBox_shorttime
            // 
            groupBox_shorttime.Controls.Add(ndw_remove_older_short);
            groupBox_shorttime.Controls.Add(ndw_versions_keep_short);
            groupBox_shorttime.Controls.Add(numericUpDown_short);
            groupBox_shorttime.Controls.Add(rdb_keep_versions_all_short);
            groupBox_shorttime.Controls.Add(rdb_remove_files_short);
            groupBox_shorttime.Controls.Add(rdb_version_keep_short);
            groupBox_shorttime.Controls.Add(cbx_remove_unit_short);
            groupBox_shorttime.Controls.Add(btn_browse);
            groupBox_shorttime.Controls.Add(chk_docLocation_short);
            groupBox_shorttime.Controls.Add(txt_path_location_short);
            groupBox_shorttime.Controls.Add(lbl_location_short);
            groupBox_shorttime.Controls.Add(cbx_every_unit_short);
            groupBox_shorttime.Controls.Add(lbl_every_short);
            groupBox_shorttime.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            groupBox_shorttime.ForeColor = System.Drawing.SystemColors.ControlText;
            groupBox_shorttime.Location = new System.Drawing.Point(12, 184);
            groupBox_shorttime.Name = "groupBox_shorttime";
            groupBox_shorttime.Size = new System.Drawing.Size(450, 212);
            groupBox_shorttime.TabIndex = 23;
            groupBox_shorttime.TabStop = false;
            groupBox_shorttime.Text = "Setting to save short time";
            // 
            // ndw_remove_older_short
            // 
            ndw_remove_older_short.Location = new System.Drawing.Point(177, 155);
            ndw_remove_older_short.Name = "ndw_remove_older_short";
            ndw_remove_older_short.Size = new System.Drawing.Size(49, 22);
            ndw_remove_older_short.TabIndex = 18;
            // 
            // ndw_versions_keep_short
            // 
            ndw_versions_keep_short.Location = new System.Drawing.Point(141, 127);
            ndw_versions_keep_short.Name = "ndw_versions_keep_short";
            ndw_versions_keep_short.Size = new System.Drawing.Size(49, 22);
            ndw_versions_keep_short.TabIndex = 17;
            // 
            // numericUpDown_short
            // 
            numericUpDown_short.Location = new System.Drawing.Point(57, 36);
            numericUpDown_short.Name = "numericUpDown_short";
            numericUpDown_short.Size = new System.Drawing.Size(49, 22);
            numericUpDown_short.TabIndex = 16;
            // 
            // rdb_keep_versions_all_short
            // 
            rdb_keep_versions_all_short.AutoSize = true;
            rdb_keep_versions_all_short.Location = new System.Drawing.Point(6, 179);
            rdb_keep_versions_all_short.Name = "rdb_keep_versions_all_short";
            rdb_keep_versions_all_short.Size = new System.Drawing.Size(131, 20);
            rdb_keep_versions_all_short.TabIndex = 15;
            rdb_keep_versions_all_short.TabStop = true;
            rdb_keep_versions_all_short.Text = "Keep all versions";
            rdb_keep_versions_all_short.UseVisualStyleBackColor = true;
            // 
            // rdb_remove_files_short
            // 
            rdb_remove_files_short.AutoSize = true;
            rdb_remove_files_short.Location = new System.Drawing.Point(6, 153);
            rdb_remove_files_short.Name = "rdb_remove_files_short";
            rdb_remove_files_short.Size = new System.Drawing.Size(169, 20);
            rdb_remove_files_short.TabIndex = 14;
            rdb_remove_files_short.TabStop = true;
            rdb_remove_files_short.Text = "Remove files older than";
            rdb_remove_files_short.UseVisualStyleBackColor = true;
            // 
            // rdb_version_keep_short
            // 
            rdb_version_keep_short.AutoSize = true;
            rdb_version_keep_short.Location = new System.Drawing.Point(6, 127);
            rdb_version_keep_short.Name = "rdb_version_keep_short";
            rdb_version_keep_short.Size = new System.Drawing.Size(129, 20);
            rdb_version_keep_short.TabIndex = 13;
            rdb_version_keep_short.TabStop = true;
            rdb_version_keep_short.Text = "Versions to keep";
            rdb_version_keep_short.UseVisualStyleBackColor = true;
            // 
            // cbx_remove_unit_short
            // 
            cbx_remove_unit_short.FormattingEnabled = true;
            cbx_remove_unit_short.Location = new System.Drawing.Point(232, 154);
            cbx_remove_unit_short.Name = "cbx_remove_unit_short";
            cbx_remove_unit_short.Size = new System.Drawing.Size(95, 24);
            cbx_remove_unit_short.TabIndex = 11;
            // 
            // btn_browse
            // 
            btn_browse.Location = new System.Drawing.Point(384, 94);
            btn_browse.Name = "btn_browse";
            btn_browse.Size = new System.Drawing.Size(60, 23);
            btn_browse.TabIndex = 10;
            btn_browse.Text = "Browse";
            btn_browse.UseVisualStyleBackColor = true;
            btn_browse.Click += new EventHandler(btn_browse_Click);
            // 
            // chk_docLocation_short
            // 
            chk_docLocation_short.AutoSize = true;
            chk_docLocation_short.Location = new System.Drawing.Point(9, 66);
            chk_docLocation_short.Name = "chk_docLocation_short";
            chk_docLocation_short.Size = new System.Drawing.Size(216, 20);
            chk_docLocation_short.TabIndex = 1;
            chk_docLocation_short.Text = "Use document default location?";
            chk_docLocation_short.UseVisualStyleBackColor = true;
            chk_docLocation_short.CheckedChanged += new EventHandler(chk_docLocation_short_CheckedChanged);
            // 
            // txt_path_location_short
            // 
            txt_path_location_short.BorderStyle = BorderStyle.FixedSingle;
            txt_path_location_short.Location = new System.Drawing.Point(126, 92);
            txt_path_location_short.Name = "txt_path_location_short";
            txt_path_location_short.Size = new System.Drawing.Size(252, 22);
            txt_path_location_short.TabIndex = 9;
            // 
            // lbl_location_short
            // 
            lbl_location_short.AutoSize = true;
            lbl_location_short.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_location_short.Location = new System.Drawing.Point(6, 94);
            lbl_location_short.Name = "lbl_location_short";
            lbl_location_short.Size = new System.Drawing.Size(103, 16);
            lbl_location_short.TabIndex = 8;
            lbl_location_short.Text = "Another location";
            // 
            // cbx_every_unit_short
            // 
            cbx_every_unit_short.FormattingEnabled = true;
            cbx_every_unit_short.Location = new System.Drawing.Point(126, 35);
            cbx_every_unit_short.Name = "cbx_every_unit_short";
            cbx_every_unit_short.Size = new System.Drawing.Size(182, 24);
            cbx_every_unit_short.TabIndex = 5;
            // 
            // lbl_every_short
            // 
            lbl_every_short.AutoSize = true;
            lbl_every_short.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lbl_every_short.Location = new System.Drawing.Point(6, 37);
            lbl_every_short.Name = "lbl_every_short";
            lbl_every_short.Size = new System.Drawing.Size(42, 16);
            lbl_every_short.TabIndex = 5;
            lbl_every_short.Text = "Every";
            // 
            // lblDocumentType
            // 
            lblDocumentType.AutoSize = true;
            lblDocumentType.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblDocumentType.Location = new System.Drawing.Point(23, 72);
            lblDocumentType.Name = "lblDocumentType";
            lblDocumentType.Size = new System.Drawing.Size(103, 16);
            lblDocumentType.TabIndex = 22;
            lblDocumentType.Text = "Document Type";
            // 
            // Chk_DocumentType
            // 
            Chk_DocumentType.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            Chk_DocumentType.FormattingEnabled = true;
            Chk_DocumentType.Location = new System.Drawing.Point(12, 90);
            Chk_DocumentType.Margin = new Padding(2);
            Chk_DocumentType.Name = "Chk_DocumentType";
            Chk_DocumentType.Size = new System.Drawing.Size(190, 89);
            Chk_DocumentType.TabIndex = 20;
            // 
            // FrmConfig
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(120F, 120F);
            AutoScaleMode = AutoScaleMode.Dpi;
            BackColor = System.Drawing.SystemColors.Control;
            ClientSize = new System.Drawing.Size(474, 683);
            Controls.Add(groupBox_longtime);
            Controls.Add(groupBox_document);
            Controls.Add(groupBox_shorttime);
            Controls.Add(lblDocumentType);
            Controls.Add(Chk_DocumentType);
            Controls.Add(btnOk);
            Controls.Add(btn_cancel);
            Controls.Add(groupBox_enable);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "FrmConfig";
            Text = "Autosave Settings";
            FormClosed += new FormClosedEventHandler(FrmConfig_FormClosed);
            Load += new EventHandler(FrmConfig_Load);
            groupBox_enable.ResumeLayout(false);
            groupBox_enable.PerformLayout();
            groupBox_longtime.ResumeLayout(false);
            groupBox_longtime.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)ndw_remove_older_long).EndInit();
            ((System.ComponentModel.ISupportInitialize)ndw_versions_keep_long).EndInit();
            ((System.ComponentModel.ISupportInitialize)numericUpDown_long).EndInit();
            groupBox_document.ResumeLayout(false);
            groupBox_document.PerformLayout();
            groupBox_shorttime.ResumeLayout(false);
            groupBox_shorttime.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)ndw_remove_older_short).EndInit();
            ((System.ComponentModel.ISupportInitialize)ndw_versions_keep_short).EndInit();
            ((System.ComponentModel.ISupportInitialize)numericUpDown_short).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        /// <summary>
        /// Controls come in parallel _short and _long sets; loadConfig and saveConfig map each one
        /// onto the same-named property of _configShort or _configLong.
        /// </summary>
        private GroupBox groupBox_enable;
        private CheckBox chkEnableAutoSave;
        private Button btn_cancel;
        private Button btnOk;
        private CheckBox chk_enable_long_time;
        private GroupBox groupBox_longtime;
        private NumericUpDown ndw_remove_older_long;
        private NumericUpDown ndw_versions_keep_long;
        private NumericUpDown numericUpDown_long;
        private RadioButton rdb_keep_versions_all_long;
        private RadioButton rdb_remove_files_long;
        private RadioButton rdb_version_keep_long;
        private ComboBox cbx_remove_unit_long;
        private Button btn_browse_long;
        private CheckBox chk_docLocation_long;
        private TextBox txt_path_location_long;
        private Label lbl_location_long;
        private ComboBox cbx_every_unit_long;
        private Label lbl_every_long;
        private GroupBox groupBox_document;
        private RadioButton rdb_allDocument;
        private RadioButton rdb_currentDocument;
        private GroupBox groupBox_shorttime;
        private NumericUpDown ndw_remove_older_short;
        private NumericUpDown ndw_versions_keep_short;
        private NumericUpDown numericUpDown_short;
        private RadioButton rdb_keep_versions_all_short;
        private RadioButton rdb_remove_files_short;
        private RadioButton rdb_version_keep_short;
        private ComboBox cbx_remove_unit_short;
        private Button btn_browse;
        private CheckBox chk_docLocation_short;
        private TextBox txt_path_location_short;
        private Label lbl_location_short;
        private ComboBox cbx_every_unit_short;
        private Label lbl_every_short;
        private Label lblDocumentType;
        private CheckedListBox Chk_DocumentType;
    }
}
