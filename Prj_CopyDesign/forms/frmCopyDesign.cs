/*
 * Loads the active drawing's document list when the form opens and shows it in the grid. On Copy
 * it copies each listed file once into the chosen folder through Inventor's FileManager. It then
 * opens every copied drawing, assembly or presentation without showing it, swaps its references to
 * listed files for their copies, and saves it. lst_documentInfo is the shared state, so Copy works
 * from whatever it holds when clicked.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Inventor;
using Prj_Common.dtos;
using Prj_Common.Helpers;
using Path = System.IO.Path;

namespace Prj_CopyDesign.forms
{
    /// <summary>
    /// Lists the drawing and every document it references; Copy puts them all in one folder and
    /// repoints the copied drawing and assemblies at the copies. The originals are untouched.
    /// </summary>
    public partial class frmCopyDesign : Form
    {
        private readonly Inventor.Application application;
        private readonly DrawingDocument drawing;
        /// <summary>
        /// Empty until the asynchronous load finishes, so a Copy clicked earlier finds no files.
        /// </summary>
        private List<DocumentInfo> lst_documentInfo = new List<DocumentInfo>();

        public frmCopyDesign(Inventor.Application app)
        {
            application = app;
            drawing = (DrawingDocument)app.ActiveDocument;
            InitializeComponent();
        }

        private async void frmCopyDesign_Load(object sender, EventArgs e)
        {
            Helper.Application = application;
            txtSourceDrawing.Text = drawing.FullFileName;
            lst_documentInfo = await Helper.GetAllDocuments(drawing);
            // The grid gets anonymous rows, so it shows just these four columns and is not bound
            // to the DocumentInfo objects.
            DGV_documents.DataSource = lst_documentInfo
                .Select(d => new { Name = Path.GetFileName(d.FullFileName), Type = d.DocumentType, Parent = d.ParentName, Location = d.FullFileName }).ToList();
        }

        private void btnSelectPath_Click(object sender, EventArgs e)
        {
            using (var folderBrowserDialog = new FolderBrowserDialog())
            {
                folderBrowserDialog.Description = "Select a folder";
                folderBrowserDialog.ShowNewFolderButton = true;
                folderBrowserDialog.SelectedPath = application.DesignProjectManager.ActiveDesignProject.WorkspacePath;
                if (folderBrowserDialog.ShowDialog() == DialogResult.OK)
                    txtDestination.Text = folderBrowserDialog.SelectedPath;
            }
        }

        private void btnCopy_Click(object sender, EventArgs e)
        {
            var folder = txtDestination.Text;
            if (string.IsNullOrWhiteSpace(folder) || !Directory.Exists(folder))
            {
                MessageBox.Show("Select the destination folder.", "Copy Design", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // Each file once, by where it lies now and where its copy goes.
            var copies = lst_documentInfo.Select(d => d.FullFileName).Distinct(StringComparer.OrdinalIgnoreCase)
                .ToDictionary(f => f, f => Path.Combine(folder, Path.GetFileName(f)), StringComparer.OrdinalIgnoreCase);
            // If any target already exists, nothing is copied, so no file in the folder is
            // overwritten; all clashes are listed at once.
            var existing = copies.Values.Where(System.IO.File.Exists).ToList();
            if (existing.Count > 0)
            {
                MessageBox.Show("These files already exist in the destination:\n" + string.Join("\n", existing), "Copy Design", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            try
            {
                // Every file is copied before any is repointed, so each reference target already
                // exists when ReplaceReference runs.
                foreach (var copy in copies)
                    application.FileManager.CopyFile(copy.Key, copy.Value);
                // Grouping by path reopens each such file once, even when it is listed under
                // several parents.
                foreach (var info in lst_documentInfo.Where(d => d.DocumentType is "Drawing" or "Assembly" or "Presentation").GroupBy(d => d.FullFileName).Select(g => g.First()))
                    Repoint(copies[info.FullFileName], copies);
                // One entry is counted as the drawing itself: 5 copied files report 4 referenced
                // files.
                MessageBox.Show($"The drawing and its {copies.Count - 1} referenced files were copied to {folder}.", "Copy Design", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                // A failure partway leaves the files copied so far in the folder, and a second run
                // then stops at the existing-file check.
                MessageBox.Show("An error have ocurred: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>Points a copied drawing, assembly or presentation at the copies of the files it references, and saves it.</summary>
        private void Repoint(string copy, Dictionary<string, string> copies)
        {
            // Opens the copy, not the source, without showing it, so the original file is not
            // changed.
            var document = application.Documents.Open(copy, false);
            // References are matched by the path they hold now; any not in the map, ignoring case,
            // stay as they are.
            foreach (FileDescriptor descriptor in document.File.ReferencedFileDescriptors)
                if (copies.TryGetValue(descriptor.FullFileName, out var target))
                    descriptor.ReplaceReference(target);
            // Save comes before Close so the swapped references are written; Close(true) then
            // closes without a save prompt.
            document.Save();
            document.Close(true);
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
