/*
 * Shows a small modal box with a label, a text box and an Ok button, and returns the typed text,
 * or null when the dialog closes any other way.
 */
using System.Windows.Forms;

namespace Prj_Setup_Project.Helpers
{
    public static class Prompt
    {
        public static string ShowDialog(string text, string caption)
        {
            using Form prompt = new Form()
            {
                Width = 300,
                Height = 180,
                FormBorderStyle = FormBorderStyle.FixedDialog,
                Text = caption,
                StartPosition = FormStartPosition.CenterScreen,
                MaximizeBox = false,
                MinimizeBox = false
            };

            Label title = new Label() { Left = 10, Top = 20, Text = text, AutoSize = true };
            TextBox input = new TextBox() { Left = 10, Top = 50, Width = 260 };
            Button button = new Button() { Text = "Ok", Left = 200, Width = 70, Top = 80, DialogResult = DialogResult.OK };

            prompt.Controls.Add(title);
            prompt.Controls.Add(input);
            prompt.Controls.Add(button);
            // Pressing Enter clicks Ok, whose DialogResult closes the form with OK.
            prompt.AcceptButton = button;

            return prompt.ShowDialog() == DialogResult.OK ? input.Text : null;
        }
    }
}
