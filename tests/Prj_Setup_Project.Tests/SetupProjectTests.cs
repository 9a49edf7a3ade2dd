/*
 * These tests drive the Set New Project form, which the command opens without needing an active
 * document. Folders are added through name prompts, which Dialogs answers with the Type step, then
 * a name and a location are filled in and generate is pressed. The tests check the folders created
 * under a fresh temp root and the JSON project file written there. The structure test saves to a
 * file under Global.PathJson, outside the root, so it deletes that file itself; Dispose closes the
 * form and removes only the root.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using TestSupport;
using Xunit;

namespace Prj_Setup_Project.Tests
{
    /// <summary>Set New Project: folders, the project file and the saved structures.</summary>
    public class SetupProjectTests : IDisposable
    {
        private static readonly Inventor.Application App = new Inventor.Application();
        private readonly string _root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "setup-" + Guid.NewGuid().ToString("N"))).FullName;
        private readonly frm_file_management _form;

        public SetupProjectTests()
        {
            FileManager.oButton_OnExecute(App);
            _form = Application.OpenForms.OfType<frm_file_management>().Single();
        }

        public void Dispose()
        {
            _form.Close();
            Directory.Delete(_root, true);
        }

        private T Find<T>(string name) where T : Control => Dialogs.Find<T>(_form, name);
        private TreeView Tree => Find<TreeView>("trv_others_folders");

        // Answers the name prompt the click opens.
        private static Action<Form> Type(string text) => prompt =>
        {
            prompt.Controls.OfType<TextBox>().Single().Text = text;
            Dialogs.Press(prompt, "Ok");
        };

        private void AddFolders()
        {
            // Clearing removes the four default library nodes, so the tree holds only the folders
            // added here.
            Tree.Nodes.Clear();
            Dialogs.Answer(Find<Button>("btnAddRoot").PerformClick, Type("Models"));
            Dialogs.Answer(Find<Button>("btnAddRoot").PerformClick, Type("Drawings"));
            // Models is selected before Add Child is pressed, so Parts is created under Models
            // rather than at the root.
            Tree.SelectedNode = Tree.Nodes[0];
            Dialogs.Answer(Find<Button>("btnAddChild").PerformClick, Type("Parts"));
        }

        private string Generate(string name, string location)
        {
            Find<TextBox>("txt_project_name").Text = name;
            Find<TextBox>("txt_project_location").Text = location;
            return Assert.Single(Dialogs.Answer(Find<Button>("btn_generate").PerformClick));
        }

        [Fact]
        public void GeneratesTheFoldersAndAProjectOnInventorsLibraries()
        {
            Assert.Equal(new[] { "Templates", "Design Data", "Presets", "Content Center" }, Tree.Nodes.Cast<TreeNode>().Select(n => n.Text));
            AddFolders();
            // An empty project name produces a message asking for one.
            Assert.Contains("Please enter a project name", Generate("", _root));
            Assert.Contains("Project created successfully", Generate("Bridge", _root));
            Assert.True(Directory.Exists(Path.Combine(_root, "Models", "Parts")));
            Assert.True(Directory.Exists(Path.Combine(_root, "Drawings")));
            var project = JObject.Parse(File.ReadAllText(Path.Combine(_root, "Bridge.ipj")));
            // With the default library choice, the project file points at Inventor's own template
            // and Content Center paths.
            Assert.Equal(App.FileOptions.TemplatesPath, (string)project["TemplatesPath"]);
            Assert.Equal(App.FileOptions.ContentCenterPath, (string)project["ContentCenterPath"]);
        }

        [Fact]
        public void CopiesOwnLibraryFoldersIntoTheKeyedFolders()
        {
            // Choosing rdb_no uses the library folders typed into the boxes; each source holds a
            // marker file named and filled with its key letter, so the copies can be checked.
            Find<RadioButton>("rdb_no").Checked = true;
            foreach (var (box, folder) in new[] { ("txt_templates_location", "T"), ("txt_design_data_location", "D"), ("txt_presets_location", "P"), ("txt_content_center_location", "C") })
            {
                var source = Directory.CreateDirectory(Path.Combine(_root, "sources", folder)).FullName;
                File.WriteAllText(Path.Combine(source, folder + ".txt"), folder);
                Find<TextBox>(box).Text = source;
            }
            // The location is a subfolder the test never creates, so generating has to make it.
            var location = Path.Combine(_root, "Tunnel");
            Assert.Contains("Project created successfully", Generate("Tunnel", location));
            Assert.Equal("T", File.ReadAllText(Path.Combine(location, "Templates", "T.txt")));
            Assert.Equal("C", File.ReadAllText(Path.Combine(location, "Content Center", "C.txt")));
            var project = JObject.Parse(File.ReadAllText(Path.Combine(location, "Tunnel.ipj")));
            // The project points at the copied Design Data folder inside the location, not at the
            // source folder.
            Assert.Equal(Path.Combine(location, "Design Data"), (string)project["DesignDataPath"]);
        }

        [Fact]
        public void ASavedStructureIsListedAndLoadsBack()
        {
            AddFolders();
            // A random suffix keeps this structure from clashing with others already saved in the
            // shared Global.PathJson folder.
            var name = "test" + Guid.NewGuid().ToString("N").Substring(0, 6);
            // The name prompt is the first form to open, so the success message is the second
            // text.
            Assert.Contains("saved successfully", Dialogs.Answer(Find<Button>("btn_save_structure").PerformClick, Type(name))[1]);
            Tree.Nodes.Clear();
            // Load opens a list form; the step selects the saved name and presses Load, and the
            // list's text, which holds the name, comes back first.
            var texts = Dialogs.Answer(Find<Button>("btn_load_structure").PerformClick, list =>
            {
                Dialogs.Find<ListBox>(list, "lst_structures").SelectedItem = name;
                Dialogs.Press(list, "Load");
            });
            Assert.Contains(name, texts[0]);
            Assert.Equal(name, Find<TextBox>("txt_structure_name").Text);
            // The tree is rebuilt from the saved file, with Parts nested under Models again.
            Assert.Equal(new[] { "Models", "Drawings" }, Tree.Nodes.Cast<TreeNode>().Select(n => n.Text));
            Assert.Equal("Parts", Tree.Nodes[0].Nodes[0].Text);
            File.Delete(Path.Combine(Global.PathJson, "str_" + name + ".json"));
        }
    }
}
