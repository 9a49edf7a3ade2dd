/*
 * Builds a small dialog in code: a list fills the form above a right-to-left row of buttons. The
 * list is filled from whatever FolderManagement finds under Global.PathJson. Load, or Enter,
 * copies the selected item into SelectedFileName and ends a modal showing with OK. Cancel or
 * Escape leaves SelectedFileName null.
 */
using System;
using System.Windows.Forms;
using Prj_Setup_Project.Helpers;

namespace Prj_Setup_Project
{
    /// <summary>Lists the saved folder structures; OK returns the chosen one's name.</summary>
    public class frm_structures : Form
    {
        private readonly ListBox lst_structures = new ListBox { Name = "lst_structures", Dock = DockStyle.Fill };

        public frm_structures()
        {
            Text = "Load Structure";
            ClientSize = new System.Drawing.Size(300, 260);
            StartPosition = FormStartPosition.CenterParent;
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            var btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            var btnOk = new Button { Text = "Load", Name = "btnOk" };
            btnOk.Click += (s, e) =>
            {
                // With nothing selected, Load does nothing and the dialog stays open.
                if (lst_structures.SelectedItem == null) return;
                SelectedFileName = (string)lst_structures.SelectedItem;
                DialogResult = DialogResult.OK;
            };
            // In a right-to-left flow the first control added sits rightmost, so Cancel ends up to
            // the right of Load.
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOk);
            Controls.Add(lst_structures);
            Controls.Add(buttons);
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            // The cast in the Load handler assumes that this list holds strings.
            lst_structures.DataSource = FolderManagement.get_structure_files(Global.PathJson);
        }

        public string SelectedFileName { get; private set; }
    }
}
