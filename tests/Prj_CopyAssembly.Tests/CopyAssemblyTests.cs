/*
 * Tests Copy Assembly on a small assembly tree written as JSON text into a temp folder. The
 * constructor must open Top.iam before running the button handler, because the form is looked up
 * right after it. Each test fills the form's controls by name, clicks copy through `Copy`, and
 * checks the references saved in the copies. `Dispose` closes the form and every document, then
 * deletes the folder.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using Prj_CopyAssembly.forms;
using TestSupport;
using Xunit;

namespace Prj_CopyAssembly.Tests
{
    /// <summary>Copy Assembly on an assembly with a sub-assembly and three parts.</summary>
    public class CopyAssemblyTests : IDisposable
    {
        /// <summary>
        /// Static, so one Inventor application serves every test in the class; `Dispose` closes all
        /// its documents so the next test starts with none open.
        /// </summary>
        private static readonly Inventor.Application App = new Inventor.Application();
        /// <summary>
        /// xUnit builds a new instance for each test, and the GUID gives each one its own folder,
        /// so tests never share files.
        /// </summary>
        private readonly string _root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "copyasm-" + Guid.NewGuid().ToString("N"))).FullName;
        private readonly string _source;
        private readonly frmCopyAssembly _form;

        public CopyAssemblyTests()
        {
            _source = Directory.CreateDirectory(Path.Combine(_root, "source")).FullName;
            File.WriteAllText(Path.Combine(_source, "Top.iam"), "{ \"References\": [ \"Sub.iam\", \"Plate.ipt\" ] }");
            File.WriteAllText(Path.Combine(_source, "Sub.iam"), "{ \"References\": [ \"Pin.ipt\", \"Bush.ipt\" ] }");
            foreach (var part in new[] { "Plate", "Pin", "Bush" }) File.WriteAllText(Path.Combine(_source, part + ".ipt"), "{}");
            App.Documents.Open(Path.Combine(_source, "Top.iam"));
            Main.oButton_OnExecute(App);
            // `Single` fails if no form or more than one is open, which is why `Dispose` closes
            // the form after each test.
            _form = Application.OpenForms.OfType<frmCopyAssembly>().Single();
        }

        public void Dispose()
        {
            _form.Close();
            // `Close(true)` skips saving, so no open document is written back before the folder is
            // deleted.
            foreach (Inventor.Document document in App.Documents) document.Close(true);
            Directory.Delete(_root, true);
        }

        private string Folder(string name) => Directory.CreateDirectory(Path.Combine(_root, name)).FullName;

        // Where each file an assembly's occurrences place lies, from the saved file.
        private static string[] Placed(string assembly) =>
            (JObject.Parse(File.ReadAllText(assembly))["Occurrences"] ?? JObject.Parse(File.ReadAllText(assembly))["References"])
            .Select(o => Path.GetFullPath(Path.Combine(Path.GetDirectoryName(assembly), o is JObject ? (string)o["File"] : (string)o))).ToArray();

        private string Copy()
        {
            // `Assert.Single` fails unless the click yields exactly one message, and that message
            // is returned for the caller to check.
            return Assert.Single(Dialogs.Pump(1, 30, Dialogs.Find<Button>(_form, "btnCopy").PerformClick));
        }

        [Fact]
        public void CopiesTheTreeIntoNewFoldersAndRepointsTheCopies()
        {
            Assert.Equal(4, Dialogs.Find<DataGridView>(_form, "DGV_components").Rows.Count);
            Dialogs.Find<CheckBox>(_form, "chkCopyLements").Checked = true;
            Dialogs.Find<TextBox>(_form, "txtAsembly_path").Text = Folder("top");
            Dialogs.Find<TextBox>(_form, "txtpath_assemblies").Text = Folder("subs");
            Dialogs.Find<TextBox>(_form, "txtpath_parts").Text = Folder("parts");

            // The order of paths follows the order of Top.iam's references: the sub-assembly goes
            // to the subs folder and the part goes to the parts folder.
            Assert.Contains("copied successfully", Copy());
            Assert.Equal(new[] { Path.Combine(_root, "subs", "Sub.iam"), Path.Combine(_root, "parts", "Plate.ipt") }, Placed(Path.Combine(_root, "top", "Top.iam")));
            Assert.Equal(new[] { Path.Combine(_root, "parts", "Pin.ipt"), Path.Combine(_root, "parts", "Bush.ipt") }, Placed(Path.Combine(_root, "subs", "Sub.iam")));
            // The source Top.iam must still point at the source files, so the copy leaves the
            // original untouched.
            Assert.Equal(new[] { Path.Combine(_source, "Sub.iam"), Path.Combine(_source, "Plate.ipt") }, Placed(Path.Combine(_source, "Top.iam")));
            Assert.Equal(100m, _form.Controls.OfType<CustomProgressBar>().Single().Value);
        }

        [Fact]
        public void WithoutReferencedElementsOnlyTheAssemblyIsCopied()
        {
            var top = Folder("alone");
            Dialogs.Find<TextBox>(_form, "txtAsembly_path").Text = top;
            Assert.Contains("The Assembly was copy successfully", Copy());
            // `chkCopyLements` is left unticked here, so only the top assembly lands in the
            // folder.
            Assert.Equal(new[] { "Top.iam" }, Directory.GetFiles(top).Select(Path.GetFileName));
            // A second copy into the same folder, which now holds Top.iam, is expected to report
            // an error.
            Assert.Contains("error copying files", Copy());
        }
    }
}
