/*
 * Lets the user copy the assembly that is active in Inventor into chosen folders, either as the
 * assembly file alone or together with the sub-assemblies, parts and presentation files it
 * references, and lists those referenced documents in a grid. On load, the form reads the active
 * document, sets which destination controls are enabled, and fills the grid asynchronously through
 * Helper. The Copy button checks the folders, then CopyAssemblyAsync starts CopyReferencesAsync.
 * CopyReferencesAsync walks the references recursively and copies each source file at most once,
 * using a source-to-destination map shared across the whole run. It then opens each copied
 * assembly and points its occurrences at the copies, while a shared ProgressInfo counter feeds the
 * custom progress bar through IProgress.
 */
using Prj_CopyAssembly.Properties;
using Prj_Common;
using Prj_Common.dtos;
using Prj_Common.Helpers;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using Document = Inventor.Document;
using AssemblyDocument = Inventor.AssemblyDocument;
using ComponentOccurrence = Inventor.ComponentOccurrence;
using ComponentOccurrences = Inventor.ComponentOccurrences;
using DocumentTypeEnum = Inventor.DocumentTypeEnum;

namespace Prj_CopyAssembly.forms
{
    public partial class frmCopyAssembly : Form
    {
        /// <summary>
        /// Inventor instance given by the caller; it supplies the folder dialog's starting path and
        /// the active document, and it opens the copied assemblies.
        /// </summary>
        private Inventor.Application application;
        /// <summary>
        /// Rows shown in the grid, filled by loadData once the documents have been gathered.
        /// </summary>
        List<DocumentInfo> lst_documentInfo;
        Dictionary<string, string> oCopyFiles;
        BindingSource bindingSource;
        /// <summary>
        /// Built in code rather than by the designer, and kept hidden except while a copy with
        /// references runs.
        /// </summary>
        CustomProgressBar customProgressBar;
        private int numFiles;
        private int ocurrences;

        /// <summary>
        /// InitializeComponent must run first, because both later calls use designer controls and
        /// DefinePartGridview sizes its columns from the grid's designer width.
        /// </summary>
        public frmCopyAssembly(Inventor.Application app)
        {
            application = app;
            InitializeComponent();
            InitializeCustomProgressBar();
            DefinePartGridview();
        }

        private void InitializeCustomProgressBar()
        {
            // The 0 to 100 range matches the whole percentages produced by UpdateProgress.
            customProgressBar = new CustomProgressBar
            {
                Location = new System.Drawing.Point(12, 201),
                Size = new System.Drawing.Size(832, 24),
                Minimum = 0,
                Maximum = 100,
                Value = 0,
                BarColor = System.Drawing.Color.FromArgb(181, 192, 208),
                ForeColor = System.Drawing.Color.FromArgb(45, 66, 91),
                BackColor = System.Drawing.Color.White
            };
            this.Controls.Add(customProgressBar);
            customProgressBar.Visible = false;
        }

        /// <summary>
        /// Returns null when the dialog is cancelled. Callers assign the result to a TextBox's
        /// Text, where null becomes an empty string, so cancelling clears the field and the
        /// empty-path checks in btnCopy_Click then catch it.
        /// </summary>
        public string SelectFolder()
        {

            using (FolderBrowserDialog folderBrowserDialog = new FolderBrowserDialog())
            {
                folderBrowserDialog.Description = "Select a folder";
                folderBrowserDialog.ShowNewFolderButton = true;
                // The dialog opens at the workspace path of Inventor's active design project.
                folderBrowserDialog.SelectedPath = application.DesignProjectManager.ActiveDesignProject.WorkspacePath;
                if (folderBrowserDialog.ShowDialog() == DialogResult.OK)
                {
                    return folderBrowserDialog.SelectedPath;
                }

                return null;
            }
        }

        private void btnSelectPath_Click(object sender, EventArgs e)
        {
            txtAsembly_path.Text = SelectFolder();
            // Re-applied after a new assembly folder is chosen, so same-folder mode mirrors the
            // new path into the two other path boxes.
            AplicarEstadoDestinos();
        }


        /// <summary>
        /// With references ticked, it runs the recursive copy into up to three folders; otherwise
        /// it copies only the active document's file. Any exception from either branch ends in the
        /// error message at the bottom.
        /// </summary>
        private async void btnCopy_Click(object sender, EventArgs e)
        {
            try
            {
                if (chkCopyLements.Checked)
                {
                    if (string.IsNullOrEmpty(txtAsembly_path.Text))
                    {
                        MessageBox.Show("Select the destination folder for the assembly.",
                            "Validation", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }

                    // In same-folder mode, sub-assemblies and parts both go to the assembly
                    // folder; otherwise each uses its own box, which may still be empty and is
                    // checked next.
                    string folderAssemblies = chkSameFolder.Checked
                        ? txtAsembly_path.Text
                        : txtpath_assemblies.Text;
                    string folderParts = chkSameFolder.Checked
                        ? txtAsembly_path.Text
                        : txtpath_parts.Text;

                    if (string.IsNullOrEmpty(folderAssemblies) || string.IsNullOrEmpty(folderParts))
                    {
                        MessageBox.Show("Select the destination folders for sub-assemblies and parts, or tick " +
                            "\"Save sub-assemblies and parts in the same folder\".",
                            "Validation", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }

                    // The Progress<int> is created here on the UI thread, so SetProgress calls
                    // made during the awaited copy run back on that thread.
                    Progress<int> progress = new Progress<int>(SetProgress);
                    customProgressBar.Visible = true;
                    // If the active document is not an assembly, the as cast gives null, and
                    // CopyAssemblyAsync throws on its first member access; the catch below then
                    // shows the message.
                    await CopyAssemblyAsync(progress, application.ActiveDocument as AssemblyDocument,
                        txtAsembly_path.Text, folderAssemblies, folderParts);
                    customProgressBar.Visible = false;

                    MessageBox.Show("Assembly and referenced components copied successfully.",
                        "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    if (string.IsNullOrEmpty(txtAsembly_path.Text))
                    {
                        MessageBox.Show("Select the destination folder for the assembly.",
                            "Validation", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }

                    // Only the active document's own file is copied here; none of its references
                    // are.
                    string sourceFileName = application.ActiveDocument.FullFileName;
                    if (sourceFileName == string.Empty)
                    {
                        return;
                    }

                    string targetPath = Path.Combine(txtAsembly_path.Text, Path.GetFileName(sourceFileName));
                    // File.Copy without the overwrite flag throws if a file with that name already
                    // exists in the folder, and the catch below reports it.
                    File.Copy(sourceFileName, targetPath);

                    MessageBox.Show("The Assembly was copy successfully.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("there was an error copying files: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }


        private void frmCopyAssembly_Load(object sender, EventArgs e)
        {
            // Helper gets the Inventor instance before loadData calls into Helper.
            Helper.Application = application;

            try
            {
                // Any exception while reading the active document leaves the box empty rather than
                // stopping the form from loading.
                txtSourceAssembly.Text = application?.ActiveDocument?.FullFileName ?? string.Empty;
            }
            catch
            {
                txtSourceAssembly.Text = string.Empty;
            }

            AplicarEstadoDestinos();
            loadData();
        }

        /// <summary>
        /// Rules: same-folder can only be changed while copying references, and the separate
        /// sub-assembly and part controls are enabled only when copying without same-folder. For
        /// example, with copy ticked and same-folder unticked, all six controls are enabled; with
        /// copy unticked, all are disabled whatever same-folder shows.
        /// </summary>
        private void AplicarEstadoDestinos()
        {
            bool copiar = chkCopyLements.Checked;

            chkSameFolder.Enabled = copiar;
            bool dosCarpetas = copiar && !chkSameFolder.Checked;

            lblSubAssembliesDestination.Enabled = dosCarpetas;
            lblPartsDestination.Enabled = dosCarpetas;
            txtpath_assemblies.Enabled = dosCarpetas;
            txtpath_parts.Enabled = dosCarpetas;
            btnBrowserLocationAssemblies.Enabled = dosCarpetas;
            btnBrowserLocationParts.Enabled = dosCarpetas;

            // The boxes then show where the files will go, though btnCopy_Click reads
            // txtAsembly_path itself in this mode.
            if (copiar && chkSameFolder.Checked)
            {
                txtpath_assemblies.Text = txtAsembly_path.Text;
                txtpath_parts.Text = txtAsembly_path.Text;
            }
        }

        private void chkSameFolder_CheckedChanged(object sender, EventArgs e)
        {
            AplicarEstadoDestinos();
        }


        /// <summary>
        /// Being async void and not awaited by the Load handler, it lets the form appear while the
        /// documents are gathered; the loading picture covers the wait.
        /// </summary>
        private async void loadData()
        {
            pictureBoxLoad.Image = global::Prj_CopyAssembly.Properties.Resources.loading2;
            this.pictureBoxLoad.BackColor = System.Drawing.Color.Transparent;

            this.pictureBoxLoad.Visible = true;
            this.lst_documentInfo = await Helper.GetAllDocumentsAssmbly(Common.app.ActiveDocument as AssemblyDocument);
            // SingleOrDefault expects at most one entry with an empty ParentId. That entry is
            // removed, so the grid lists only entries that have a parent.
            var doc_remove = lst_documentInfo.SingleOrDefault(a => a.ParentId == string.Empty);

            if (doc_remove != null)
            {
                this.lst_documentInfo.Remove(doc_remove);
            }



            // Columns from DefinePartGridview pick their values from each list item by
            // DataPropertyName.
            this.bindingSource = new BindingSource();
            this.bindingSource.DataSource = this.lst_documentInfo;
            this.DGV_components.DataSource = this.bindingSource;

            this.pictureBoxLoad.Visible = false;
        }

        private void DefinePartGridview()
        {
            // With auto-generation off, only the columns defined below appear, whatever other
            // properties the bound items have.
            DGV_components.AutoGenerateColumns = false;
            DGV_components.AllowUserToAddRows = false;
            DGV_components.EnableHeadersVisualStyles = false;

            DGV_components.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(45, 66, 91);
            DGV_components.ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.White;

            // Widths are fractions of the grid's designer width of 832: 166, 166, 124 and 374
            // pixels after truncation, 830 in total.
            DGV_components.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Part",
                DataPropertyName = "PartName",
                Name = "PartName",
                Width = (int)(DGV_components.Width * 0.2), // 20% of DataGridView width
                ReadOnly = true
            });

            DGV_components.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Assembly",
                DataPropertyName = "AssemblyName",
                Name = "AssemblyName",
                Width = (int)(DGV_components.Width * 0.20), // 20% of DataGridView width
                ReadOnly = true
            });

            DGV_components.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Parent",
                DataPropertyName = "ParentName",
                Name = "ParentName",
                Visible = true,
                Width = (int)(DGV_components.Width * 0.15), // 15% of DataGridView width
                ReadOnly = true
            });

            DGV_components.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Location",
                DataPropertyName = "FullFileName",
                Name = "FullFileName",
                Visible = true,
                Width = (int)(DGV_components.Width * 0.45), // 45% of DataGridView width
                ReadOnly = true
            });

            // Part Id (Hidden)
            DGV_components.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "PartId",
                DataPropertyName = "PartId",
                Name = "PartId",
                Visible = false,
                ReadOnly = true
            });

            // Assembly Id (Hidden)
            DGV_components.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "PartId",
                DataPropertyName = "AssemblyId",
                Name = "PartId",
                Visible = false,
                ReadOnly = true
            });

            // Image (Hidden)
            DGV_components.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "Image",
                DataPropertyName = "image",
                Name = "image",
                Visible = false,
            });

            DGV_components.Columns.Add(new DataGridViewTextBoxColumn
            {
                HeaderText = "ParentId",
                DataPropertyName = "ParentId",
                Name = "ParentId",
                Visible = false
            });

            // The four visible text columns are looked up by Name and given a light background.
            DGV_components.Columns["PartName"].DefaultCellStyle.BackColor = System.Drawing.Color.WhiteSmoke;
            DGV_components.Columns["AssemblyName"].DefaultCellStyle.BackColor = System.Drawing.Color.WhiteSmoke;
            DGV_components.Columns["ParentName"].DefaultCellStyle.BackColor = System.Drawing.Color.WhiteSmoke;
            DGV_components.Columns["FullFileName"].DefaultCellStyle.BackColor = System.Drawing.Color.WhiteSmoke;
        }

        private void chkCopyLements_Click(object sender, EventArgs e)
        {
            // Re-applied so the destination controls follow the new state of the checkbox.
            AplicarEstadoDestinos();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            this.Close();
        }


        private void btnBrowserLocationAssemblies_Click(object sender, EventArgs e)
        {
            // A cancelled dialog clears this box, which btnCopy_Click then rejects.
            txtpath_assemblies.Text = SelectFolder();
        }

        private void btnBrowserLocationParts_Click(object sender, EventArgs e)
        {
            txtpath_parts.Text = SelectFolder();
        }

        /// <summary>
        /// Resets the counters, builds a fresh path map for this run, and sets TotalFiles to the
        /// referenced-document count plus one for the top assembly; for example, 9 referenced
        /// documents give 10.
        /// </summary>
        private async Task CopyAssemblyAsync(
                                 IProgress<int> prog,
                                 AssemblyDocument sourceAssemblyDoc
                                 , string destinationFolderAssembly
                                , string destinationFolderSubAssemblies,
                                string destinationFolderParts
                                )
        {
            try
            {
                this.ocurrences = 0;
                var filePathMap = new Dictionary<string, string>();
                var progressInfo = new ProgressInfo();

                progressInfo.CopiedFiles = 0;
                progressInfo.TotalFiles = sourceAssemblyDoc.AllReferencedDocuments.Count + 1;

                // Copy the main assembly and its referenced components
                await CopyReferencesAsync(prog, progressInfo, sourceAssemblyDoc as Document, destinationFolderAssembly, destinationFolderSubAssemblies
                    , destinationFolderParts, filePathMap, true);
            }
            catch (Exception)
            {
                // the caller reports it, instead of a success
                throw;
            }
        }

        /// <summary>
        /// For one document, it chooses a destination from its type and from whether it is the top
        /// assembly, copies it unless already mapped, and walks its references. It then opens the
        /// copy to retarget its occurrences and reports progress.
        /// </summary>
        private async Task CopyReferencesAsync(
             IProgress<int> prog,
            ProgressInfo progressInfo,
            Document doc,
            string destinationDirectory,
            string destinationFolderSubAssemblies,
            string destinationFolderParts,
            Dictionary<string, string> filePathMap,
            bool primaryAssembly)

        {
            var assemblyDoc = doc as AssemblyDocument;
            string sourceFilePath = doc.FullFileName;
            string destinationFilePath = string.Empty;

            // Determine the destination path based on the document type and if it's the primary assembly
            if (doc.DocumentType == DocumentTypeEnum.kAssemblyDocumentObject & primaryAssembly)
            {
                // The top assembly goes to the assembly folder, sub-assemblies to their folder,
                // and parts to the parts folder. Any other type leaves the path empty.
                destinationFilePath = Path.Combine(destinationDirectory, Path.GetFileName(sourceFilePath));
            }
            else if (doc.DocumentType == DocumentTypeEnum.kAssemblyDocumentObject && !primaryAssembly)
            {
                destinationFilePath = Path.Combine(destinationFolderSubAssemblies, Path.GetFileName(sourceFilePath));
            }
            else if (doc.DocumentType == DocumentTypeEnum.kPartDocumentObject)
            {
                destinationFilePath = Path.Combine(destinationFolderParts, Path.GetFileName(sourceFilePath));
            }



            // The map is keyed by source full name, so a file reached through several parents is
            // copied and counted only once per run.
            if (!filePathMap.ContainsKey(sourceFilePath))
            {

                // Add the file to the path mapping
                if (!string.IsNullOrEmpty(destinationFilePath))
                {
                    filePathMap[sourceFilePath] = destinationFilePath;
                }
                else
                {
                    // A document of any other type ends here, with no walk of its references and
                    // no update.
                    return;
                }

                // Copy the file if it doesn't already exist
                if (!File.Exists(destinationFilePath))
                {
                    // FileShare.ReadWrite lets the source be opened even when another handle has
                    // it open for writing.
                    using (var sourceStream = File.Open(sourceFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    using (var destinationStream = File.Create(destinationFilePath))
                    {
                        await sourceStream.CopyToAsync(destinationStream);
                    }
                }
                progressInfo.CopiedFiles++;

            }

            // Recursively copy referenced documents
            foreach (Document refDoc in doc.AllReferencedDocuments)
            {

                // Sub-assemblies recurse with primaryAssembly false, so they land in the
                // sub-assembly folder, and their own references are walked and updated before this
                // document's update.
                if (refDoc.DocumentType == DocumentTypeEnum.kAssemblyDocumentObject)
                {
                    await CopyReferencesAsync(prog, progressInfo, refDoc, destinationDirectory, destinationFolderSubAssemblies
                        , destinationFolderParts, filePathMap, false);
                }
                else if (refDoc.DocumentType == DocumentTypeEnum.kPartDocumentObject)
                {
                    // Parts are copied inline rather than through recursion; the counter rises
                    // before the copy.
                    string sourceFilePathChildren = refDoc.FullFileName;
                    string destinationFilePathChildren = Path.Combine(destinationFolderParts, Path.GetFileName(sourceFilePathChildren));

                    if (!filePathMap.ContainsKey(sourceFilePathChildren))
                    {

                        // Add the file to the path mapping
                        progressInfo.CopiedFiles++;
                        filePathMap[sourceFilePathChildren] = destinationFilePathChildren;
                        // Copy the file if it doesn't already exist
                        if (!File.Exists(destinationFilePathChildren))
                        {
                            using (var sourceStream = File.Open(sourceFilePathChildren, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                            using (var destinationStream = File.Create(destinationFilePathChildren))
                            {
                                await sourceStream.CopyToAsync(destinationStream);
                            }
                        }
                    }
                }
                else if (refDoc.DocumentType == DocumentTypeEnum.kPresentationDocumentObject)
                {

                    // Presentation files are also written to the parts folder.
                    string sourceFilePathChildren = refDoc.FullFileName;
                    string destinationFilePathChildren = Path.Combine(destinationFolderParts, Path.GetFileName(sourceFilePathChildren));

                    if (!filePathMap.ContainsKey(sourceFilePathChildren))
                    {

                        // Add the file to the path mapping
                        progressInfo.CopiedFiles++;
                        filePathMap[sourceFilePathChildren] = destinationFilePathChildren;
                        // Copy the file if it doesn't already exist
                        if (!File.Exists(destinationFilePathChildren))
                        {
                            using (var sourceStream = File.Open(sourceFilePathChildren, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                            using (var destinationStream = File.Create(destinationFilePathChildren))
                            {
                                await sourceStream.CopyToAsync(destinationStream);
                            }
                        }
                    }

                }
            }

            // Update references in the copied assembly
            string sourceAssemblyPath = filePathMap[sourceFilePath];
            // The map lookup yields the copy's path, which is the file opened and retargeted. An
            // assembly reached again skips the copy but still walks its references and runs this
            // update on its copy again.
            await UpdateReferencesAsync(sourceAssemblyPath, filePathMap);

            // Update progress
            UpdateProgress(progressInfo, prog);
        }

        /// <summary>
        /// Works like the two-argument overload below, but it adds each assembly's occurrence count
        /// to CopiedFiles and reports progress before walking. It also saves and closes on a worker
        /// thread, without calling Update.
        /// </summary>
        private async Task UpdateReferencesAsync(
            IProgress<int> prog,
            ProgressInfo progressInfo,
            string assemblyPath,
            Dictionary<string, string> filePathMap)
        {
            var copiedAssemblyDoc = await Task.Run(() =>
            (AssemblyDocument)application.Documents.Open(assemblyPath, false));
            var asmDef = copiedAssemblyDoc.ComponentDefinition;
            var occurrencesToReplace = new Dictionary<ComponentOccurrence, string>();

            // For example, with CopiedFiles at 4 and 6 occurrences, the counter becomes 10 before
            // any occurrence is handled.
            progressInfo.CopiedFiles += asmDef.Occurrences.Count;
            UpdateProgress(progressInfo, prog);
            foreach (ComponentOccurrence occurrence in asmDef.Occurrences)
            {


                var docFullName = (occurrence.Definition.Document as Document).FullFileName;

                if (filePathMap.ContainsKey(docFullName))
                {
                    var oPartFilePath = filePathMap[docFullName];
                    occurrencesToReplace[occurrence] = oPartFilePath;

                    if (occurrence.DefinitionDocumentType == DocumentTypeEnum.kAssemblyDocumentObject)
                    {
                        // Recursively update references for sub-assemblies
                        await UpdateReferencesAsync(prog, progressInfo, filePathMap[docFullName], filePathMap);

                    }

                }
            }

            foreach (var kvp in occurrencesToReplace)
            {
                var occurrence = kvp.Key;
                var newPath = kvp.Value;
                occurrence.Replace(newPath, true);
            }

            await Task.Run(() =>
            {
                copiedAssemblyDoc.Save2(true, Type.Missing);
                copiedAssemblyDoc.Close(false);
            });
        }

        /// <summary>
        /// Opens the copied assembly without showing it. Because the copy is byte for byte, its
        /// occurrences still point at the source files, so each definition's FullFileName is a
        /// source path and works as a map key.
        /// </summary>
        private async Task UpdateReferencesAsync(
        string assemblyPath,
        Dictionary<string, string> filePathMap)
        {
            var copiedAssemblyDoc = await Task.Run(() =>
            (AssemblyDocument)application.Documents.Open(assemblyPath, false));
            var asmDef = copiedAssemblyDoc.ComponentDefinition;
            var occurrencesToReplace = new Dictionary<ComponentOccurrence, string>();


            foreach (ComponentOccurrence occurrence in asmDef.Occurrences)
            {


                var docFullName = (occurrence.Definition.Document as Document).FullFileName;

                // Occurrences whose source file is not in the map keep their current reference.
                if (filePathMap.ContainsKey(docFullName))
                {
                    var oPartFilePath = filePathMap[docFullName];
                    occurrencesToReplace[occurrence] = oPartFilePath;

                    // Nested sub-assembly copies are opened and retargeted first, recursively,
                    // before this assembly is saved.
                    if (occurrence.DefinitionDocumentType == DocumentTypeEnum.kAssemblyDocumentObject)
                    {
                        // Recursively update references for sub-assemblies
                        await UpdateReferencesAsync(filePathMap[docFullName], filePathMap);

                    }

                }
            }

            // Replacements run in a second pass, after every occurrence's current definition has
            // been read. Replace with true swaps all occurrences of that component in the
            // assembly, so later entries for the same file may repeat the change.
            foreach (var kvp in occurrencesToReplace)
            {
                var occurrence = kvp.Key;
                var newPath = kvp.Value;
                occurrence.Replace(newPath, true);
            }

            // The copy is updated, then saved with its dependents by Save2 with true, then closed.
            copiedAssemblyDoc.Update();
            copiedAssemblyDoc.Save2(true, Type.Missing);
            copiedAssemblyDoc.Close(false);
        }

        /// <summary>
        /// Runs on the UI thread through the Progress&lt;int&gt; created in btnCopy_Click.
        /// </summary>
        private void SetProgress(int percentage)
        {
            customProgressBar.Value = percentage;
        }

        private void UpdateProgress(ProgressInfo progressInfo, IProgress<int> progress)
        {
            // For example, 3 of 8 files gives 37.5, which Math.Round's default rounding to even
            // turns into 38.
            int percentComplete = (int)Math.Round((double)(progressInfo.CopiedFiles) / progressInfo.TotalFiles * 100, 0);
            progress.Report(percentComplete);
        }

        /// <summary>
        /// Counts occurrences, not distinct files: each occurrence adds one, and a sub-assembly
        /// occurrence also adds its nested occurrences. For example, two parts plus a sub-assembly
        /// holding three parts give 2 + 1 + 3 = 6, and a component placed twice is counted twice.
        /// </summary>
        private int CountFiles(ComponentOccurrences occurrences)
        {
            int count = 0;
            foreach (ComponentOccurrence occurrence in occurrences)
            {
                var document = occurrence.Definition.Document as Document;
                count++; // Count the occurrence itself

                if (document.DocumentType == DocumentTypeEnum.kAssemblyDocumentObject)
                {
                    count += CountFiles((document as AssemblyDocument).ComponentDefinition.Occurrences);
                }
            }
            return count;
        }
    }
}
