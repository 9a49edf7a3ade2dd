/*
 * Lets the user pick a member list, which the builder reads as JSON or Excel by file extension,
 * and shows one grid row per member. Generate hands the loaded list to the builder to place.
 * members is the state that Load and Generate share, so Generate uses whatever the last load
 * produced.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Prj_FrameGenerator.dtos;
using Prj_FrameGenerator.Helpers;

namespace Prj_FrameGenerator.forms
{
    /// <summary>Loads a member list (.xlsx or .json), shows it, and generates the frame from it.</summary>
    public partial class frmFrameGenerator : Form
    {
        private readonly Inventor.Application application;
        private readonly AutoFrameBuilder builder;
        private List<FrameMember> members = new List<FrameMember>();

        public frmFrameGenerator(Inventor.Application app, AutoFrameBuilder frameBuilder)
        {
            application = app;
            builder = frameBuilder;
            InitializeComponent();
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            using (var dialog = new OpenFileDialog { Filter = "Member lists (*.xlsx;*.json)|*.xlsx;*.json" })
            {
                if (dialog.ShowDialog() != DialogResult.OK) return;
                txtPath.Text = dialog.FileName;
            }
            // Browse triggers Load at once, so choosing a file both fills the path and reads it.
            btnLoad.PerformClick();
        }

        private void btnLoad_Click(object sender, EventArgs e)
        {
            try
            {
                // Only a .json extension, in any case, picks the JSON reader; every other path, an
                // empty one included, goes to the Excel reader.
                members = Path.GetExtension(txtPath.Text).Equals(".json", StringComparison.OrdinalIgnoreCase)
                    ? builder.LoadFromJson(txtPath.Text) : builder.LoadFromExcel(txtPath.Text);
            }
            catch (Exception ex)
            {
                // A failed read empties the list, so the grid clears and Generate gets no members.
                members = new List<FrameMember>();
                MessageBox.Show("The member list could not be read: " + ex.Message, "Frame Generator", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            DGV_members.DataSource = members.Select(m => new
            {
                Start = $"{m.StartPoint.X}, {m.StartPoint.Y}, {m.StartPoint.Z}",
                End = $"{m.EndPoint.X}, {m.EndPoint.Y}, {m.EndPoint.Z}",
                Standard = m.StandardName,
                Category = m.CategoryName,
                Family = m.FamilyName
            }).ToList();
        }

        private void btnGenerate_Click(object sender, EventArgs e)
        {
            var assembly = application.ActiveDocument as Inventor.AssemblyDocument;
            // The count is taken before generating, and the difference afterwards is reported as
            // placed members: 12 before, 20 after and 10 listed gives 8 of 10.
            var before = assembly?.ComponentDefinition.Occurrences.Count ?? 0;
            builder.GenerateFrame(members);
            // Without an active assembly the builder still runs, but no count is shown.
            if (assembly != null)
                MessageBox.Show($"{assembly.ComponentDefinition.Occurrences.Count - before} of {members.Count} members placed.", "Frame Generator", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
