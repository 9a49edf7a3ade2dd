/*
 * Tests Copy Design v2 on a tree spread over folders: Top.idw and Top.ipn at the root, Top.iam in
 * asm, Sub.iam in asm/sub and the parts in parts. Every reference is written relative to its own
 * file's folder. Copying into one flat target folder must repoint every copy into that folder and
 * leave the source drawing unchanged. A second copy must report existing files, and an open
 * assembly is refused without showing the form.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using Prj_CopyDesign.forms;
using TestSupport;
using Xunit;

namespace Prj_CopyDesign.Tests
{
    /// <summary>Copy Design v2 on a drawing of an assembly with a sub-assembly, two parts and a presentation in
    /// another folder than its assembly.</summary>
    public class CopyDesignTests : IDisposable
    {
        private static readonly Inventor.Application App = new Inventor.Application();
        private readonly string _root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "copydesign-" + Guid.NewGuid().ToString("N"))).FullName;
        /// <summary>
        /// `Source` and `Target` join a name under the two folders; `Target("")` gives the target
        /// folder itself.
        /// </summary>
        private string Source(string file) => Path.Combine(_root, "source", file);
        private string Target(string file) => Path.Combine(_root, "target", file);

        public CopyDesignTests()
        {
            // `CreateDirectory` also makes any missing parents, so source, asm and asm/sub all
            // come from this one call.
            Directory.CreateDirectory(Source(Path.Combine("asm", "sub")));
            Directory.CreateDirectory(Source("parts"));
            Directory.CreateDirectory(Target(""));
            // The view's model repeats asm/Top.iam from the reference list; `References` removes
            // the duplicate, so this drawing yields two paths, not three.
            File.WriteAllText(Source("Top.idw"), @"{ ""References"": [ ""asm/Top.iam"", ""Top.ipn"" ],
                ""Sheets"": [ { ""Name"": ""Sheet:1"", ""Views"": [ { ""Name"": ""VIEW1"", ""Model"": ""asm/Top.iam"" } ] } ] }");
            File.WriteAllText(Source("Top.ipn"), @"{ ""References"": [ ""asm/Top.iam"" ] }");
            File.WriteAllText(Source("asm/Top.iam"), @"{ ""References"": [ ""sub/Sub.iam"", ""../parts/Plate.ipt"" ] }");
            File.WriteAllText(Source("asm/sub/Sub.iam"), @"{ ""References"": [ ""../../parts/Pin.ipt"" ] }");
            File.WriteAllText(Source("parts/Plate.ipt"), "{}");
            File.WriteAllText(Source("parts/Pin.ipt"), "{}");
        }

        public void Dispose()
        {
            foreach (var form in Application.OpenForms.OfType<frmCopyDesign>().ToList()) form.Close();
            foreach (Inventor.Document document in App.Documents) document.Close(true);
            Directory.Delete(_root, true);
        }

        // Where each reference of a saved file (its list, occurrences and views) points.
        private static string[] References(string file)
        {
            var data = JObject.Parse(File.ReadAllText(file));
            // Absent occurrence or view tokens give empty sequences, but the `References` array
            // must exist; the parts, written as `{}`, are never passed here.
            return data["References"].Concat(data.SelectTokens("Occurrences[*].File")).Concat(data.SelectTokens("Sheets[*].Views[*].Model"))
                .Select(r => Path.GetFullPath(Path.Combine(Path.GetDirectoryName(file), ((string)r).Replace('\\', '/')))).Distinct().ToArray();
        }

        [Fact]
        public void CopiesTheDrawingWithItsModelsAndRepointsTheCopies()
        {
            App.Documents.Open(Source("Top.idw"));
            Main.oButton_OnExecute(App);
            var form = Application.OpenForms.OfType<frmCopyDesign>().Single();
            Dialogs.Pump(0, 1);
            var rows = Dialogs.Find<DataGridView>(form, "DGV_documents").Rows.Cast<DataGridViewRow>()
                .Select(r => r.Cells["Name"].Value + " " + r.Cells["Type"].Value).ToList();
            // Expected order: the drawing, then the assembly tree depth first (Sub.iam and its Pin
            // before Plate), then the presentation last.
            Assert.Equal(new[] { "Top.idw Drawing", "Top.iam Assembly", "Sub.iam Assembly", "Pin.ipt Part", "Plate.ipt Part", "Top.ipn Presentation" }, rows);

            Dialogs.Find<TextBox>(form, "txtDestination").Text = Target("");
            Assert.Contains("copied", Assert.Single(Dialogs.Answer(Dialogs.Find<Button>(form, "btnCopy").PerformClick)));

            // In the flat target the asm and sub folders are gone, so every copy points straight
            // into the target folder.
            Assert.Equal(new[] { Target("Top.iam"), Target("Top.ipn") }, References(Target("Top.idw")));
            Assert.Equal(new[] { Target("Sub.iam"), Target("Plate.ipt") }, References(Target("Top.iam")));
            Assert.Equal(new[] { Target("Pin.ipt") }, References(Target("Sub.iam")));
            Assert.Equal(new[] { Target("Top.iam") }, References(Target("Top.ipn")));
            Assert.True(File.Exists(Target("Plate.ipt")) && File.Exists(Target("Pin.ipt")));
            // `GetFullPath` turns the forward-slash source paths into the same form that
            // `References` returns, so the two lists can be compared.
            Assert.Equal(new[] { Source("asm/Top.iam"), Source("Top.ipn") }.Select(Path.GetFullPath), References(Source("Top.idw")));

            // Clicking again copies onto files made by the first click, which must be reported.
            Assert.Contains("already exist", Assert.Single(Dialogs.Answer(Dialogs.Find<Button>(form, "btnCopy").PerformClick)));
        }

        [Fact]
        public void RefusesAnAssembly()
        {
            App.Documents.Open(Source("asm/Top.iam"));
            Assert.Contains("Open a drawing", Assert.Single(Dialogs.Answer(() => Main.oButton_OnExecute(App))));
            Assert.Empty(Application.OpenForms.OfType<frmCopyDesign>());
        }
    }
}
