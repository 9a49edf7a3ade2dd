/*
 * Shows the assemblies and parts of the active Inventor assembly. For each part the user ticks, it
 * copies the file a chosen number of times and places each copy in that assembly. On load,
 * LoadData waits for Helper to build lst_documentInfo, a flat list in which parts point to their
 * assembly through ParentId. It then binds the assemblies grid and the parts of the first
 * assembly. Clicking an assembly rebuilds the parts table from the same list, and the two text
 * boxes narrow it through PartBindingSource.Filter. The copy button hands the ticked rows to
 * CopyFile, which calls ProcessFileDescriptor_v2 for each one, saves the assembly and reloads both
 * grids.
 */
using Prj_Common;
using Prj_Common.dtos;
using Prj_Common.Helpers;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Transactions;
using System.Windows.Forms;
using Path = System.IO.Path;
using Color = System.Drawing.Color;
using TextBox = System.Windows.Forms.TextBox;
using Inventor;
using System.IO;
using System.ComponentModel;

namespace Prj_Copy_Part
{
    public partial class frmCopy : Form
    {

        #region Properties

        /// <summary>
        /// Wraps only the entries whose DocumentType is "Assembly"; it is rebuilt on every
        /// LoadData.
        /// </summary>
        private BindingSource bindingSource;
        /// <summary>
        /// Wraps the DefaultView of a DataTable rather than a list, because the text-box filters
        /// use DataView filter expressions. It is only created inside LoadData, after the document
        /// list has arrived.
        /// </summary>
        private BindingSource PartBindingSource;
        /// <summary>
        /// Inventor application handed in by the caller; frmCopy_Load passes it on to
        /// Helper.Application.
        /// </summary>
        private Inventor.Application _app;
        /// <summary>
        /// Every document from the active assembly, both assemblies and parts. The grids are filled
        /// from it by DocumentType and ParentId, and CopyFile looks rows up in it by PartId.
        /// </summary>
        private List<DocumentInfo> lst_documentInfo;
        // Define a string that contains characters that are invalid in a file name.
        char[] invalidFileNameChars = { '\\', '/', ':', '*', '?', '"', '<', '>', '|', '$', '!', '@', '+', '=', '%', '#' };


        #endregion


        /// <summary>
        /// The grids exist only after InitializeComponent, so the columns are defined after it,
        /// with widths taken from the designer sizes.
        /// </summary>
        public frmCopy(Inventor.Application app)
        {
            _app = app;
            InitializeComponent();
            DefineAssemblyGridview();
            DefinePartGridview();

        }



        /// <summary>
        /// Shows the loading image while the helper gathers documents, then binds the grids. Being
        /// async void, callers return at the await and never learn when it ends. Any exception it
        /// throws is not caught by the caller.
        /// </summary>
        public async void LoadData()
        {
            pictureBoxLoad.Image = Properties.Resources.loading2;
            pictureBoxLoad.BackColor = Color.Transparent;
            pictureBoxLoad.Visible = true;
            // Reads Global.app rather than _app, so the active document must be an assembly for
            // the helper to get one.
            lst_documentInfo =  await Helper.GetAllDocumentsAssmbly(Global.app.ActiveDocument as AssemblyDocument);

            bindingSource = new BindingSource();
            // FindAll returns a new list, so the assembly grid sees a snapshot of the list as it
            // was at load time.
            bindingSource.DataSource = lst_documentInfo.FindAll(doc => doc.DocumentType == "Assembly");
            DGV_Assemblies.DataSource = bindingSource;

            // Load first row
            PartBindingSource = new BindingSource();
            // With no assembly rows, the parts grid is not rebound and PartBindingSource stays
            // without a data source.
            if (DGV_Assemblies.Rows.Count > 0)
            {
                DGV_Assemblies.Rows[0].Selected = true;
                // AssemblyId is a hidden column; it exists so handlers can read the key of a row
                // through the grid.
                string IdAssembly = DGV_Assemblies.Rows[0].Cells["AssemblyId"].Value.ToString();

                // A part belongs to an assembly when its ParentId equals that assembly's
                // AssemblyId; for example, parts with ParentId "3" show under the row whose
                // AssemblyId is "3".
                var dt = Common.ConvertToDataTable<DocumentInfo>(lst_documentInfo.FindAll(doc => doc.DocumentType == "Part" && doc.ParentId == IdAssembly));
                PartBindingSource.DataSource = dt.DefaultView;
                DGV_Parts.DataSource = PartBindingSource;

                // Must run after binding, because rebinding regenerates the rows and empties the
                // unbound NumberCopy cells.
                CustomizeGrid();

            }
            pictureBoxLoad.Visible = false;
        }
        /// <summary>
        /// AutoGenerateColumns is off, so only these columns appear, and each DataPropertyName must
        /// match a DocumentInfo property name. The three visible columns each take 30% of the grid
        /// width.
        /// </summary>
        private void DefineAssemblyGridview()
        {
            DGV_Assemblies.AutoGenerateColumns = false;
            DGV_Assemblies.AllowUserToAddRows = false;
            DGV_Assemblies.EnableHeadersVisualStyles = false;
            DGV_Assemblies.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(45, 66, 91);
            DGV_Assemblies.ColumnHeadersDefaultCellStyle.ForeColor = Color.White;
            DGV_Assemblies.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Assembly",
                DataPropertyName = "AssemblyName",
                Name = "AssemblyName",
                Width = (int)(DGV_Assemblies.Width * 0.3),
                ReadOnly = true,
            });
            DGV_Assemblies.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Part Number",
                DataPropertyName = "ComponentNumber",
                Name = "ComponentNumber",
                Width = (int)(DGV_Assemblies.Width * 0.3),
                ReadOnly = true,
            });
            DGV_Assemblies.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Parent",
                DataPropertyName = "ParentName",
                Name = "ParentName",
                Visible = true,
                Width = (int)(DGV_Assemblies.Width * 0.3),
                ReadOnly = true,
            });
            // The hidden AssemblyId, image and ParentId columns carry data that the click and
            // selection handlers read by column name.
            DGV_Assemblies.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "AssemblyId",
                DataPropertyName = "AssemblyId",
                Name = "AssemblyId",
                Visible = false,
                ReadOnly = true,
            });
            DGV_Assemblies.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Image",
                DataPropertyName = "image",
                Name = "image",
                Visible = false
            });

            DGV_Assemblies.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "ParentId",
                DataPropertyName = "ParentId",
                Name = "ParentId",
                Visible = false
            });

        }

        /// <summary>
        /// The checkbox column is added first, so it sits at index 0, which CopyFile reads; adding
        /// any column before it would break the copy. NewName and NumberCopy have no
        /// DataPropertyName, so their values live only in the grid rows. Those values are lost each
        /// time DGV_Parts gets a new DataSource.
        /// </summary>
        private void DefinePartGridview()
        {
            DGV_Parts.AutoGenerateColumns = false;
            DGV_Parts.AllowUserToAddRows = false;
            DGV_Parts.EnableHeadersVisualStyles = false;
            DGV_Parts.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(45, 66, 91);
            DGV_Parts.ColumnHeadersDefaultCellStyle.ForeColor = Color.White;

            // Its Name is an empty string, so code reaches this column by index, not by name.
            var chkRename = new DataGridViewCheckBoxColumn()
            {
                HeaderText = "",
                Width = (int)(DGV_Parts.Width * 0.05),
                Name = "",

                DataPropertyName = "Rename"
            };

            // Up to 30 characters; NewName_KeyPress keeps out the characters listed in
            // invalidFileNameChars.
            DataGridViewTextBoxColumn NewNameColumn = new DataGridViewTextBoxColumn()
            {
                HeaderText = "Copy Name",
                Name = "NewName",
                Visible = true,
                Width = (int)(DGV_Assemblies.Width * 0.2),
                ReadOnly = false,
                MaxInputLength = 30,

            };
            // MaxInputLength 2, together with the digit-only key filter, limits a row to at most
            // 99 copies.
            DataGridViewTextBoxColumn NumberCopyColumn = new DataGridViewTextBoxColumn()
            {
                HeaderText = "Number of copies",
                Name = "NumberCopy",
                Visible = true,
                Width = (int)(DGV_Assemblies.Width * 0.2),
                ReadOnly = false,
                MaxInputLength = 2
            };
            DGV_Parts.Columns.Add(chkRename);

            DGV_Parts.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Part",
                DataPropertyName = "PartName",
                Name = "PartName",
                Width = (int)(DGV_Assemblies.Width * 0.2),
                ReadOnly = true,
            });
            DGV_Parts.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "File Type",
                DataPropertyName = "DocumentType",
                Name = "DocumentType",
                Width = (int)(DGV_Parts.Width * 0.1),
                ReadOnly = true,
            });
            DGV_Parts.Columns.Add(NewNameColumn);
            DGV_Parts.Columns.Add(NumberCopyColumn);
            DGV_Parts.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Part Number",
                DataPropertyName = "ComponentNumber",
                Name = "ComponentNumber",
                Width = (int)(DGV_Parts.Width * 0.2),
                ReadOnly = true,
            });
            DGV_Parts.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Parent",
                DataPropertyName = "ParentName",
                Name = "ParentName",
                Visible = true,
                Width = (int)(DGV_Parts.Width * 0.15),
                ReadOnly = true,
            });
            DGV_Parts.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "PartId",
                DataPropertyName = "PartId",
                Name = "PartId",
                Visible = false,
                ReadOnly = true,
            });
            DGV_Parts.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Image",
                DataPropertyName = "image",
                Name = "image",
                Visible = false
            });
            DGV_Parts.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "ParentId",
                DataPropertyName = "ParentId",
                Name = "ParentId",
                Visible = false
            });

            // Pintar columnas de color gris
            DGV_Parts.Columns["PartName"].DefaultCellStyle.BackColor = Color.WhiteSmoke;
            DGV_Parts.Columns["DocumentType"].DefaultCellStyle.BackColor = Color.WhiteSmoke;
            DGV_Parts.Columns["ComponentNumber"].DefaultCellStyle.BackColor = Color.WhiteSmoke;
            DGV_Parts.Columns["ParentName"].DefaultCellStyle.BackColor = Color.WhiteSmoke;
        }

        #region Events

        /// <summary>
        /// Helper.Application is set before LoadData because the helper call inside LoadData runs
        /// right after. LoadData is not awaited, so the form appears while documents are still
        /// being gathered.
        /// </summary>
        private void frmCopy_Load(object sender, EventArgs e)
        {

            Helper.Application= _app;
            LoadData();
        }

        /// <summary>
        /// Selects the clicked assembly, previews its image and rebinds the parts grid to that
        /// assembly's parts. Ticks and names typed for the previous assembly are dropped, and
        /// counts are reset to 1. A click on the header row (RowIndex -1) is ignored.
        /// </summary>
        private void dataGridView1_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                DGV_Assemblies.Rows[e.RowIndex].Selected = true;
                var senderGrid = (DataGridView)sender;
                DataGridViewRow row = senderGrid.Rows[e.RowIndex];
                Image image = row.Cells["image"].Value as Image;
                showImage(image);

                string IdAssembly = row.Cells["AssemblyId"].Value.ToString();
                var dt = Common.ConvertToDataTable<DocumentInfo>(lst_documentInfo.FindAll(doc => doc.DocumentType == "Part" && doc.ParentId == IdAssembly));
                PartBindingSource.DataSource = dt.DefaultView;
                DGV_Parts.DataSource = PartBindingSource;
                CustomizeGrid();

            }

        }

        /// <summary>
        /// StretchImage fills the preview box whatever the image size; a null image simply empties
        /// the box.
        /// </summary>
        private void showImage(Image image)
        {
            this.pictureBoxPreview.Image = image;
            this.pictureBoxPreview.SizeMode = PictureBoxSizeMode.StretchImage;
        }

        /// <summary>
        /// Copies the ticked parts inside a TransactionScope and completes the scope once CopyFile
        /// returns. On success it reloads both grids so the new files show up. Any exception,
        /// including one rethrown by ProcessFileDescriptor_v2, skips the reload and is shown in an
        /// error box.
        /// </summary>
        private void Btn_rename_Click(object sender, EventArgs e)
        {
            try
            {


                using (TransactionScope scope = new TransactionScope())
                {
                    AssemblyDocument assemblyDocument = Global.app.ActiveDocument as AssemblyDocument;

                    CopyFile(DGV_Parts, "Part", assemblyDocument);

                    MessageBox.Show("Operation of copy was successful, plese check the names", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);

                    scope.Complete();

                    LoadData();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("There had an error renaming the files. " + ex.Message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Goes through every grid row, including rows hidden by the filter. It handles a row only
        /// when its checkbox is ticked and both NewName and NumberCopy have values; other rows are
        /// skipped without any message. After each handled row it updates the assembly, and it
        /// saves the assembly once at the end.
        /// </summary>
        private void CopyFile(DataGridView dgv, string type_doc, AssemblyDocument assemblyDocument)
        {
            // Obtenemos la definición del ensamble (AssemblyDocument, no lo necesitamos, solo necesitamos la definición de ensamble)
            AssemblyComponentDefinition assemDef = assemblyDocument.ComponentDefinition;

            foreach (DataGridViewRow row in dgv.Rows)
            {
                // Convert.ToBoolean turns a null cell into false, so rows whose tick was never set
                // are skipped.
                if (Convert.ToBoolean(row.Cells[0].Value))
                {
                    var file = lst_documentInfo.FirstOrDefault(obj => obj.PartId == row.Cells["PartId"].Value.ToString());

                    string NewName = string.Empty;
                    int NumberCopies = 1;
                    if (row.Cells["NewName"].Value != null && row.Cells["NumberCopy"].Value != null)
                    {
                        NewName = row.Cells["NewName"].Value.ToString();
                        // Convert.ToInt32 throws on an empty string, so an emptied count cell
                        // aborts the copy with an error box. A count of 0 gives no copies.
                        NumberCopies = Convert.ToInt32(row.Cells["NumberCopy"].Value.ToString());
                        ProcessFileDescriptor_v2(file.fileDescriptor, assemDef, NewName, NumberCopies);
                        assemblyDocument.Update2(true);
                    }
                }
            }
            // Guardamos los cambios del ensamble
            assemblyDocument.Save2(true);
        }

        /// <summary>
        /// Copies the part file NumberCopies times into its own folder and adds each copy as a new
        /// occurrence. It silently returns for a null descriptor, a missing or disabled reference,
        /// a foreign or unknown file type, or an empty path. For C:\W\bracket.ipt, name "Plate" and
        /// count 3, it creates Plate-0.ipt, Plate-1.ipt and Plate-2.ipt.
        /// </summary>
        private void ProcessFileDescriptor_v2(FileDescriptor oFD, AssemblyComponentDefinition oAdef, string NewName, int NumberCopies)
        {
            if (oFD == null)
            {
                return;
            }
            if (oFD.ReferenceMissing || oFD.ReferenceDisabled)
            {
                return;
            }
            if (oFD.ReferencedFileType == Inventor.FileTypeEnum.kForeignFileType || oFD.ReferencedFileType == Inventor.FileTypeEnum.kUnknownFileType)
            {
                return;
            }
            string oPath = oFD.FullFileName;
            if (oPath == "")
            {
                return;
            }
            try
            {
                for (int i = 0; i < NumberCopies; i++)
                {
                    //get the new name and path
                    string newFilePath = Path.Combine(Path.GetDirectoryName(oPath), $"{NewName}-{i}" + Path.GetExtension(oPath));

                    //verify if already exist a file with the new name and path
                    if (System.IO.File.Exists(newFilePath))
                    {
                        // A name that already exists is reported and skipped, and the loop goes
                        // on, so later indexes can still be created.
                        MessageBox.Show($"The following file already existed: {newFilePath}" +
                            $" So, the following original file was not renamed: {oPath}",
                            "Information", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        // IgnoreReadOnly, CompleteResolution and ResetAssociativeId are combined
                        // as bit flags into one options value for the file manager copy.
                        Global.app.FileManager.CopyFile(oPath, newFilePath, Inventor.FileManagementEnum.kFileManagementIgnoreReadOnly |
                                                            Inventor.FileManagementEnum.kFileManagementCompleteResolution |
                                                            Inventor.FileManagementEnum.kFileManagementResetAssociativeId);

                        // A new matrix from CreateMatrix is the identity, so every copy is placed
                        // at the assembly origin with no rotation.
                        Matrix matrix = Global.app.TransientGeometry.CreateMatrix();
                        oAdef.Occurrences.Add(newFilePath, matrix);
                    }

                }

            }
            catch (Exception ex)
            {

                // Passes the failure up to Btn_rename_Click, which reports it. Copies made before
                // the failure stay on disk.
                throw ex;
            }

        }

        /// <summary>
        /// Shows the preview image of the clicked part; a click on the header row is ignored.
        /// </summary>
        private void DGV_Parts_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                DGV_Parts.Rows[e.RowIndex].Selected = true;
                var senderGrid = (DataGridView)sender;
                Image image = senderGrid.Rows[e.RowIndex].Cells["image"].Value as Image;
                showImage(image);
            }

        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// The grid can reuse one editing TextBox for different text columns. Each branch therefore
        /// detaches the other column's key filter before attaching its own, so the wrong filter
        /// does not stay on the reused box.
        /// </summary>
        private void DGV_Parts_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if (DGV_Parts.CurrentCell.ColumnIndex == DGV_Parts.Columns["NumberCopy"].Index)
            {
                var textBox = e.Control as TextBox;
                if (textBox != null)
                {
                    textBox.KeyPress -= new KeyPressEventHandler(NewName_KeyPress);
                    textBox.KeyPress += new KeyPressEventHandler(NumberCopy_KeyPress);
                }
            }
            if (DGV_Parts.CurrentCell.ColumnIndex == DGV_Parts.Columns["NewName"].Index)
            {
                var textBox = e.Control as TextBox;
                if (textBox != null)
                {
                    textBox.KeyPress -= new KeyPressEventHandler(NumberCopy_KeyPress);
                    textBox.KeyPress += new KeyPressEventHandler(NewName_KeyPress);
                }
            }
        }

        /// <summary>
        /// Lets through only digits and control keys such as Backspace; any other key is swallowed
        /// by setting Handled.
        /// </summary>
        private void NumberCopy_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
            {
                e.Handled = true;
            }

        }
        /// <summary>
        /// Swallows any key found in invalidFileNameChars; every other character, including
        /// letters, digits and spaces, passes.
        /// </summary>
        private void NewName_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (Array.Exists(this.invalidFileNameChars, element => element == e.KeyChar))
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// Gives a new part row a count of "1" as text.
        /// </summary>
        private void DGV_Parts_DefaultValuesNeeded(object sender, DataGridViewRowEventArgs e)
        {
            e.Row.Cells["NumberCopy"].Value = "1";
        }

        /// <summary>
        /// Sets the count of every current row to 1. Without it the NumberCopy cells stay null
        /// after binding, and CopyFile would skip those rows even when ticked.
        /// </summary>
        private void CustomizeGrid()
        {
            foreach (DataGridViewRow row in DGV_Parts.Rows)
            {
                row.Cells["NumberCopy"].Value = 1;
            }
        }

        /// <summary>
        /// MultiSelect is off, so the first selected row is the only one; its stored image becomes
        /// the preview.
        /// </summary>
        private void dataGridView1_SelectionChanged(object sender, EventArgs e)
        {
            if (DGV_Assemblies.SelectedRows.Count > 0)
            {
                Image image = DGV_Assemblies.SelectedRows[0].Cells["image"].Value as Image;
                showImage(image);
            }
        }

        /// <summary>
        /// Either text box rebuilds the filter from both boxes, so the two conditions always apply
        /// together.
        /// </summary>
        private void txtfilter_by_partName_TextChanged(object sender, EventArgs e)
        {
            UpdateDgv_Parts();
            DGV_Parts.Refresh();
        }

        private void txtfilter_by_partnumber_TextChanged(object sender, EventArgs e)
        {
            UpdateDgv_Parts();
            DGV_Parts.Refresh();
        }
        /// <summary>
        /// Assigning an empty string removes the filter and shows every part of the current
        /// assembly again.
        /// </summary>
        private void UpdateDgv_Parts()
        {
            string Filter = GetFilterParts();
            PartBindingSource.Filter = Filter;
        }

        /// <summary>
        /// Builds a DataView filter from the two text boxes. For name "br" and number "10" it gives
        /// PartName like '%br%' and ComponentNumber like '%10%'. With one box empty only the other
        /// condition appears, and with both empty the filter is empty.
        /// </summary>
        private string GetFilterParts()
        {
            string Filter = string.Empty;

            if (txtfilter_by_partName.Text != string.Empty)
            {
                Filter = string.Format("PartName like '%{0}%'", EscapeLikeValue(txtfilter_by_partName.Text));
            }

            if (txtfilter_by_partnumber.Text != string.Empty)
            {
                if (txtfilter_by_partName.Text != string.Empty)
                {
                    Filter += " and ";
                }
                Filter += string.Format("ComponentNumber like '%{0}%'", EscapeLikeValue(txtfilter_by_partnumber.Text));
            }

            return Filter;
        }

        /// <summary>
        /// Wraps *, %, [ and ] in brackets so they match literally inside a LIKE pattern, and
        /// doubles a single quote so it stays inside the quoted string. For example, 50% becomes
        /// 50[%] and O'Neil becomes O''Neil.
        /// </summary>
        private static string EscapeLikeValue(string value)
        {
            StringBuilder escaped = new StringBuilder();
            foreach (char c in value)
            {
                if (c == '*' || c == '%' || c == '[' || c == ']')
                {
                    escaped.Append('[').Append(c).Append(']');
                }
                else if (c == '\'')
                {
                    escaped.Append("''");
                }
                else
                {
                    escaped.Append(c);
                }
            }
            return escaped.ToString();
        }

        #endregion

        private void panel2_Paint(object sender, PaintEventArgs e)
        {

        }

        private void tableLayoutPanel1_Paint(object sender, PaintEventArgs e)
        {

        }

        private void tableLayoutPanel2_Paint(object sender, PaintEventArgs e)
        {

        }

        /// <summary>
        /// Paint handler attached to tableLayoutPanel2 in InitializeComponent; it draws nothing.
        /// </summary>
        private void tableLayoutPanel2_Paint_1(object sender, PaintEventArgs e)
        {

        }
    }
}
