/*
 * Lets the user build a folder tree, save and load it as JSON, and create an Inventor project from
 * it. On Load the folder icon is loaded into an image list and the tree is built from
 * Global.PathJsonConfig. The Yes/No radio pair enables or disables the four source-location inputs
 * and reloads the tree. Generating validates the inputs and creates a folder on disk for every
 * tree node. In Yes mode it then takes source paths from Inventor's FileOptions; in No mode it
 * copies the user's source folders into the nodes keyed "tem", "dd", "pre" and "cc" and passes
 * those copies to InventorProjectCreator. Saved structures are "str_<name>.json" files under
 * Global.PathJson, and txt_structure_name picks which one the radio handlers and Save reload or
 * overwrite.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Prj_Setup_Project.dtos;
using Prj_Setup_Project.Helpers;
using Newtonsoft.Json;


namespace Prj_Setup_Project
{
    public partial class frm_file_management : Form
    {

        /// <summary>
        /// Holds the "folder" image that addNode's ImageKey and SelectedImageKey refer to. It is
        /// filled in Load only when the embedded resource stream is found.
        /// </summary>
        private ImageList myImageList;

        /// <summary>
        /// Source locations handed to CreateProject. Each generate overwrites them, either from
        /// Inventor's FileOptions or from the four text boxes, and only btn_generate_Click reads
        /// them.
        /// </summary>
        String source_template_location;
        String source_design_data_location;
        String source_presets_location;
        String source_content_center_location;

        public frm_file_management()
        {
            InitializeComponent();
            // The list is attached to the tree and filled later, in frm_file_management_Load.
            myImageList = new ImageList();
        }

        private void btnAddRoot_Click(object sender, EventArgs e)
        {
            // A blank or whitespace reply adds nothing. Every root gets the same Name "root",
            // which is none of the four keys that FindNodeByKey is asked for.
            string name = Prompt.ShowDialog("Folder name:", "Add Root Folder");
            if (!string.IsNullOrWhiteSpace(name))
            {
                trv_others_folders.Nodes.Add(addNode("root", name, "folder", "folder"));
            }
        }

        private void btnAddChild_Click(object sender, EventArgs e)
        {
            // SelectedNode stays null until the user clicks a node, and a child needs a parent.
            if (trv_others_folders.SelectedNode == null)
            {
                MessageBox.Show("Please select a node first.");
                return;
            }

            string name = Prompt.ShowDialog("Folder name:", "Add Subfolder");
            if (!string.IsNullOrWhiteSpace(name))
            {
                // A child's key is its typed folder name, so keys are not unique across the tree.
                trv_others_folders.SelectedNode.Nodes.Add(addNode(name, name, "folder", "folder"));
            }
        }

        /// <summary>
        /// The steps run in this order: required fields, the reserved-folder check in No mode,
        /// creating every tree folder on disk, then the Yes/No branch. Folders are already created
        /// by the time the source-location check at 571 runs, so returning there leaves them on
        /// disk.
        /// </summary>
        private void btn_generate_Click(object sender, EventArgs e)
        {
            try
            {
                if (string.IsNullOrEmpty(txt_project_name.Text))
                {
                    MessageBox.Show("Please enter a project name.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }

                if (string.IsNullOrEmpty(txt_project_location.Text))
                {
                    MessageBox.Show("Please select a project location.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }

                // FindNodeByKey searches at any depth, so a reserved folder nested under another
                // folder still passes. This check lets the FindNodeByKey(...).Text calls below run
                // without a null node; for example, removing "Presets" makes the "pre" lookup
                // return null and Any return true.
                if (rdb_no.Checked && new[] { "tem", "dd", "pre", "cc" }.Any(key => FindNodeByKey(trv_others_folders.Nodes, key) == null))
                {
                    MessageBox.Show("The structure must keep the Template, Design Data, Presets and Content Center folders.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }

                string projectRootPath = txt_project_location.Text;

                // Each root becomes a top-level folder directly under the project location, and
                // CreateFoldersRecursively nests its descendants beneath it.
                foreach (TreeNode rootNode in trv_others_folders.Nodes)
                {
                    CreateFoldersRecursively(rootNode, projectRootPath);
                }

                // Global.app is the running Inventor application; FileOptions and
                // DesignProjectManager are read from it as well.
                var creator = new InventorProjectCreator(Global.app);

                if (rdb_yes.Checked)
                {
                    // Yes mode takes Inventor's current paths as they are. The tree's folders are
                    // created, but nothing is copied into them.
                    Inventor.FileOptions oFileOptions = Global.app.FileOptions;

                    source_template_location = oFileOptions.TemplatesPath;
                    source_design_data_location = oFileOptions.DesignDataPath;
                    source_presets_location = oFileOptions.PresetsPath;
                    source_content_center_location = oFileOptions.ContentCenterPath;

                    creator.CreateProject(txt_project_name.Text,
                                          txt_project_location.Text,
                                          source_template_location,
                                          source_design_data_location,
                                          source_presets_location,
                                          source_content_center_location);
                }
                else if (rdb_no.Checked)
                {
                    // Whitespace-only paths count as missing here, while the project name and
                    // location checks above reject only empty text.
                    if (string.IsNullOrWhiteSpace(txt_templates_location.Text) ||
                    string.IsNullOrWhiteSpace(txt_design_data_location.Text) ||
                    string.IsNullOrWhiteSpace(txt_presets_location.Text) ||
                    string.IsNullOrWhiteSpace(txt_content_center_location.Text))
                    {
                        MessageBox.Show("Please fill in all the source locations.",
                                        "Information",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information);
                        return;
                    }

                    source_template_location = txt_templates_location.Text;
                    source_design_data_location = txt_design_data_location.Text;
                    source_presets_location = txt_presets_location.Text;
                    source_content_center_location = txt_content_center_location.Text;

                    // Rutas de destino
                    string templatePath = Path.Combine(txt_project_location.Text, FindNodeByKey(trv_others_folders.Nodes, "tem").Text);
                    // The destination joins the project location with the node's display text
                    // only, not with its parent chain. For example, "C:\Work" plus "Design Data"
                    // gives "C:\Work\Design Data", which matches the folder created above when the
                    // node is a root.
                    string designDataPath = Path.Combine(txt_project_location.Text, FindNodeByKey(trv_others_folders.Nodes, "dd").Text);
                    string presetsPath = Path.Combine(txt_project_location.Text, FindNodeByKey(trv_others_folders.Nodes, "pre").Text);
                    string ccPath = Path.Combine(txt_project_location.Text, FindNodeByKey(trv_others_folders.Nodes, "cc").Text);

                    // Copiar archivos
                    FolderManagement.CopyDirectory(source_template_location, templatePath);
                    // All four copies finish before CreateProject is called, and the project
                    // receives the destination paths rather than the sources.
                    FolderManagement.CopyDirectory(source_design_data_location, designDataPath);
                    FolderManagement.CopyDirectory(source_presets_location, presetsPath);
                    FolderManagement.CopyDirectory(source_content_center_location, ccPath);

                    // Crear proyecto Inventor
                    creator.CreateProject(
                        txt_project_name.Text,
                        txt_project_location.Text,
                        templatePath,
                        designDataPath,
                        presetsPath,
                        ccPath
                    );

                }
                // Shown only when no exception occurred. Failures from folder creation, copying or
                // Inventor go to the catch block, which shows only the exception message.
                MessageBox.Show("Project created successfully!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Depth-first pre-order search on Name, using case-sensitive ordinal string equality, that
        /// returns the first match. For example, with roots A (child "tem") and a later root "tem",
        /// it returns A's child.
        /// </summary>
        private TreeNode? FindNodeByKey(TreeNodeCollection nodes, string key)
        {
            foreach (TreeNode node in nodes)
            {
                if (node.Name == key)
                    return node;

                var child = FindNodeByKey(node.Nodes, key);
                if (child != null)
                    return child;
            }
            return null;
        }

        private void CreateFoldersRecursively(TreeNode node, string path)
        {
            // Directory.CreateDirectory creates missing parents and does nothing for an existing
            // folder. For example, root "Docs" with child "Specs" under "C:\P" creates C:\P\Docs
            // and then C:\P\Docs\Specs.
            string currentPath = Path.Combine(path, node.Text);
            Directory.CreateDirectory(currentPath);

            foreach (TreeNode child in node.Nodes)
            {
                CreateFoldersRecursively(child, currentPath);
            }
        }

        private void frm_file_management_Load(object sender, EventArgs e)
        {

            // The project location is set only through the folder picker, never typed in.
            txt_project_location.ReadOnly = true;
            txt_project_location.TabStop = false;

            // rdb_yes is checked by the designer, so these inputs start disabled; the
            // CheckedChanged handlers keep the same rule afterwards.
            txt_design_data_location.Enabled = !rdb_yes.Checked;
            txt_content_center_location.Enabled = !rdb_yes.Checked;
            txt_presets_location.Enabled = !rdb_yes.Checked;
            txt_templates_location.Enabled = !rdb_yes.Checked;

            btn_design_data_location.Enabled = !rdb_yes.Checked;
            btn_content_center_location.Enabled = !rdb_yes.Checked;
            btn_presets_location.Enabled = !rdb_yes.Checked;
            btn_templates_location.Enabled = !rdb_yes.Checked;

            // The manifest name is the default namespace, then the folder, then the file name. If
            // the resource is missing the stream is null and no "folder" image exists.
            string resourceName = "Prj_Setup_Project.image.folder.png";

            Stream? stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName);

            if (stream != null)
            {
                myImageList.Images.Add("folder", Image.FromStream(stream));
            }
            trv_others_folders.ImageList = myImageList;

            // With Yes as the default, an empty config gives an empty tree, because the four
            // reserved nodes are only seeded while rdb_no is checked.
            LoadTreeViewFromJson(Global.PathJsonConfig);
        }

        private TreeNode addNode(string key, string text, string image, string select_image)
        {
            return new TreeNode
            {
                Name = key,
                Text = text,
                ImageKey = image,
                SelectedImageKey = select_image
            };
        }

        private void btn_project_location_Click(object sender, EventArgs e)
        {
            // SelectFolder returns null on cancel, and ?? then keeps the previous text.
            txt_project_location.Text = SelectFolder() ?? txt_project_location.Text;
        }

        public string? SelectFolder()
        {
            using (var dialog = new FolderBrowserDialog())
            {
                dialog.Description = "Select a folder";
                dialog.ShowNewFolderButton = true;
                // The dialog opens at the active Inventor design project's workspace, so this line
                // needs an active design project.
                dialog.SelectedPath = Global.app.DesignProjectManager.ActiveDesignProject.WorkspacePath; //Default workspace

                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    // Any result other than OK falls through to return null.
                    return dialog.SelectedPath;
                }
            }
            return null;
        }

        private void btn_templates_location_Click(object sender, EventArgs e)
        {
            txt_templates_location.Text = SelectFolder() ?? txt_templates_location.Text;
        }

        private void btn_design_data_location_Click(object sender, EventArgs e)
        {
            txt_design_data_location.Text = SelectFolder() ?? txt_design_data_location.Text;
        }

        private void btn_presets_location_Click(object sender, EventArgs e)
        {
            txt_presets_location.Text = SelectFolder() ?? txt_presets_location.Text;
        }

        private void btn_content_center_location_Click(object sender, EventArgs e)
        {
            txt_content_center_location.Text = SelectFolder() ?? txt_content_center_location.Text;
        }

        private void btn_remove_folder_Click(object sender, EventArgs e)
        {
            // Removes the selected node together with its whole subtree; with no selection the ?.
            // makes this a no-op.
            trv_others_folders.SelectedNode?.Remove();
        }

        /// <summary>
        /// Recursive conversion of a node collection into the Key/Text/Children model shape, the
        /// same shape ConvertTreeView produces.
        /// </summary>
        public List<TreeNodeModel> GetTreeStructure(TreeNodeCollection nodes)
        {
            var result = new List<TreeNodeModel>();

            foreach (TreeNode node in nodes)
            {
                var model = new TreeNodeModel
                {
                    Key = node.Name,
                    Text = node.Text,
                    Children = GetTreeStructure(node.Nodes) // recursivo
                };
                result.Add(model);
            }

            return result;
        }

        public void SaveTreeToJson(TreeView treeView, string filePath)
        {
            var treeStructure = GetTreeStructure(treeView.Nodes);

            string json = JsonConvert.SerializeObject(treeStructure, Formatting.Indented);
            // File.WriteAllText replaces any existing file at filePath.
            File.WriteAllText(filePath, json);
        }

        /// <summary>
        /// Both save buttons use this writer. The StreamWriter(path) constructor overwrites an
        /// existing file.
        /// </summary>
        public static void SaveTreeViewToJson(TreeView treeView, string path)
        {
            var treeData = ConvertTreeView(treeView);
            string json = JsonConvert.SerializeObject(treeData, Formatting.Indented);

            using (StreamWriter sw = new StreamWriter(path))
            {
                sw.Write(json);
                sw.Close();
            }
        }

        public static List<TreeNodeModel> ConvertTreeView(TreeView treeView)
        {
            var rootList = new List<TreeNodeModel>();

            foreach (TreeNode node in treeView.Nodes)
            {
                rootList.Add(ConvertNode(node));
            }

            return rootList;
        }

        /// <summary>
        /// Depth-first copy that keeps child order, so saved JSON lists folders in the same order
        /// the tree shows them.
        /// </summary>
        private static TreeNodeModel ConvertNode(TreeNode node)
        {
            var model = new TreeNodeModel
            {
                Key = node.Name,
                Text = node.Text
            };

            foreach (TreeNode child in node.Nodes)
            {
                model.Children.Add(ConvertNode(child));
            }

            return model;
        }
        private void btn_save_structure_Click(object sender, EventArgs e)
        {
            try
            {
                String path = string.Empty;
                String name = string.Empty;
                // With no loaded structure the user names the file, and the name entered is not
                // written back to txt_structure_name, so the next Save prompts again. With a
                // loaded structure its file is overwritten; for example, the name "Mech" writes
                // Global.PathJson\str_Mech.json.
                if (string.IsNullOrEmpty(txt_structure_name.Text))
                {
                    string file = Prompt.ShowDialog("File name:", "Save file as");
                    if (!string.IsNullOrWhiteSpace(file))
                    {
                        name = "str_" + file + ".json";
                        path = Path.Combine(Global.PathJson, name);
                        SaveTreeViewToJson(trv_others_folders, path);
                    }
                    else
                    {
                        MessageBox.Show("Please enter a valid file name.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }
                }
                else
                {
                    name = "str_" + txt_structure_name.Text + ".json";
                    path = Path.Combine(Global.PathJson, name);
                    SaveTreeViewToJson(trv_others_folders, path);
                }
                MessageBox.Show("Structure saved successfully.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);

            }
            catch (Exception ex)
            {
                MessageBox.Show("Error saving tree structure: " + ex.Message,
                                "Information", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void LoadTreeViewFromJson(string path)
        {
            List<TreeNodeModel> nodeModels = FolderManagement.readConfig_project_structure(path);

            // A null or empty read clears the tree. Only in No mode are the four reserved roots
            // seeded, and ExpandAll is skipped on this path.
            if (nodeModels == null || nodeModels.Count == 0)
            {
                trv_others_folders.Nodes.Clear();
                if (rdb_no.Checked)
                {
                    trv_others_folders.Nodes.Add(addNode("tem", "Template", "folder", "folder"));
                    trv_others_folders.Nodes.Add(addNode("dd", "Design Data", "folder", "folder"));
                    trv_others_folders.Nodes.Add(addNode("pre", "Presets", "folder", "folder"));
                    trv_others_folders.Nodes.Add(addNode("cc", "Content Center", "folder", "folder"));
                }

                return;
            }
            trv_others_folders.Nodes.Clear();

            foreach (TreeNodeModel model in nodeModels)
            {
                TreeNode treeNode = CreateTreeNode(model);
                trv_others_folders.Nodes.Add(treeNode);
            }

            // This top-up checks root nodes only, unlike FindNodeByKey, so a reserved key that
            // exists only deeper in the tree still gets a new root node with that key.
            if (rdb_no.Checked)
            {
                var nodeInfos = new[]
                {
                    new { Key = "tem", Text = "Template" },
                    new { Key = "dd", Text = "Design Data" },
                    new { Key = "pre", Text = "Presets" },
                    new { Key = "cc", Text = "Content Center" }
                };

                foreach (var nodeInfo in nodeInfos)
                {
                    if (!trv_others_folders.Nodes.Cast<TreeNode>().Any(n => n.Name == nodeInfo.Key))
                    {
                        trv_others_folders.Nodes.Add(addNode(nodeInfo.Key, nodeInfo.Text, "folder", "folder"));
                    }
                }
            }

            trv_others_folders.ExpandAll();
        }

        /// <summary>
        /// Rebuilds a node and its descendants from the model in the model's order. Children is
        /// null-checked, and Tag keeps the source model.
        /// </summary>
        private TreeNode CreateTreeNode(TreeNodeModel model)
        {
            TreeNode node = new TreeNode
            {
                Name = model.Key,
                Text = model.Text,
                Tag = model // por si quieres guardar más datos
            };

            // A model without a Children list becomes a leaf node.
            if (model.Children != null)
            {
                foreach (TreeNodeModel child in model.Children)
                {
                    node.Nodes.Add(CreateTreeNode(child));
                }
            }

            return node;
        }


        /// <summary>
        /// Switching the pair raises CheckedChanged on both buttons, so both handlers run and each
        /// one rebuilds the tree. Here, with no structure name, the tree is emptied; otherwise the
        /// named structure is reloaded.
        /// </summary>
        private void rdb_yes_CheckedChanged(object sender, EventArgs e)
        {
            txt_design_data_location.Enabled = !rdb_yes.Checked;
            txt_content_center_location.Enabled = !rdb_yes.Checked;
            txt_presets_location.Enabled = !rdb_yes.Checked;
            txt_templates_location.Enabled = !rdb_yes.Checked;

            btn_design_data_location.Enabled = !rdb_yes.Checked;
            btn_content_center_location.Enabled = !rdb_yes.Checked;
            btn_presets_location.Enabled = !rdb_yes.Checked;
            btn_templates_location.Enabled = !rdb_yes.Checked;

            if (string.IsNullOrEmpty(txt_structure_name.Text))
            {
                trv_others_folders.Nodes.Clear();
            }
            else
            {
                String name = "str_" + txt_structure_name.Text + ".json";
                String json_file = Path.Combine(Global.PathJson, name);
                LoadTreeViewFromJson(json_file);
            }
        }

        private void rdb_no_CheckedChanged(object sender, EventArgs e)
        {

            // Input enablement follows rdb_no directly, which mirrors the negation of rdb_yes in
            // the other handler.
            txt_content_center_location.Enabled = rdb_no.Checked;
            txt_design_data_location.Enabled = rdb_no.Checked;
            txt_presets_location.Enabled = rdb_no.Checked;
            txt_templates_location.Enabled = rdb_no.Checked;

            btn_content_center_location.Enabled = rdb_no.Checked;
            btn_design_data_location.Enabled = rdb_no.Checked;
            btn_presets_location.Enabled = rdb_no.Checked;
            btn_templates_location.Enabled = rdb_no.Checked;

            if (string.IsNullOrEmpty(txt_structure_name.Text))
            {
                // With no structure name, No mode reloads the default config, and
                // LoadTreeViewFromJson then tops it up with any missing reserved roots.
                LoadTreeViewFromJson(Global.PathJsonConfig);
            }
            else
            {
                String name = "str_" + txt_structure_name.Text + ".json";
                String json_file = Path.Combine(Global.PathJson, name);
                LoadTreeViewFromJson(json_file);
            }
        }

        private void btn_save_structure_as_Click(object sender, EventArgs e)
        {
            // Always prompts for a name, even when a structure is loaded. An existing file with
            // that name is overwritten, and txt_structure_name is left unchanged.
            string file = Prompt.ShowDialog("File name:", "Save file as");
            if (!string.IsNullOrWhiteSpace(file))
            {
                string fileName = "str_" + file + ".json";
                string filepath = Path.Combine(Global.PathJson, fileName);
                SaveTreeViewToJson(trv_others_folders, filepath);
                MessageBox.Show("Structure saved successfully!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("Please enter a valid file name.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void btn_load_structure_Click(object sender, EventArgs e)
        {
            using (frm_structures frmStructures = new frm_structures())
            {
                // frm_structures returns a bare name, and the same "str_" + name + ".json" pattern
                // used by the save buttons turns it back into a path.
                if (frmStructures.ShowDialog() == DialogResult.OK)
                {
                    string selectedFile = frmStructures.SelectedFileName;
                    // Setting the name makes later Save clicks and radio toggles target this file.
                    txt_structure_name.Text = selectedFile;

                    String nombre = "str_" + selectedFile + ".json";
                    String filepath = Path.Combine(Global.PathJson, nombre);
                    LoadTreeViewFromJson(filepath);

                }
            }
        }

        private void btn_close_Click(object sender, EventArgs e)
        {
            // Form.ActiveForm is the application's focused form, which is this form while its own
            // button is being clicked.
            Form.ActiveForm.Close();
        }
    }
}
