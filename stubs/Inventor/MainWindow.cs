// Stand-in for the host's main window: one button per ribbon control (a click runs its definition)
// and a line naming the open documents, the active one first.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Inventor
{
    internal class MainWindow : Form
    {
        private readonly Application _application;
        private readonly FlowLayoutPanel _ribbon = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true, Padding = new Padding(4) };
        private readonly Label _documents = new Label { Dock = DockStyle.Bottom, Height = 24, TextAlign = ContentAlignment.MiddleLeft };

        public MainWindow(Application application)
        {
            _application = application;
            Text = "Inventor (stand-in)";
            ClientSize = new Size(1000, 320);
            Controls.Add(_documents);
            Controls.Add(_ribbon);
            RefreshDocuments();
        }

        /// <summary>The buttons shown, by the internal name of their definition.</summary>
        public IEnumerable<Button> RibbonButtons => _ribbon.Controls.OfType<Button>();

        public void RefreshButtons()
        {
            var shown = new HashSet<string>(RibbonButtons.Select(b => (string)b.Tag));
            // Controls from every ribbon and environment land in one row, whereas Inventor shows
            // only the active environment's ribbon; a definition placed on several panels gets a
            // single button.
            foreach (Ribbon ribbon in _application.UserInterfaceManager.Ribbons)
                foreach (RibbonTab tab in ribbon.RibbonTabs)
                    foreach (RibbonPanel panel in tab.RibbonPanels)
                        foreach (CommandControl control in panel.CommandControls)
                        {
                            var definition = control.ControlDefinition;
                            if (!shown.Add(definition.InternalName)) continue;
                            // Always the large icon with text, whatever the control's UseLargeIcon
                            // and ShowText say.
                            var button = new Button
                            {
                                Text = definition.DisplayName, Tag = definition.InternalName, Size = new Size(96, 64),
                                Image = (definition.LargeIcon as Icon)?.ToBitmap() ?? definition.LargeIcon as Image,
                                TextImageRelation = TextImageRelation.ImageAboveText
                            };
                            new ToolTip().SetToolTip(button, definition.ToolTipText);
                            button.Click += (s, e) => definition.Execute();
                            _ribbon.Controls.Add(button);
                        }
        }

        public void RefreshDocuments()
        {
            // Documents may close on a worker thread (a tool's background task); the label belongs to this one.
            if (InvokeRequired) { BeginInvoke((Action)RefreshDocuments); return; }
            var names = _application.Documents.Cast<Document>().Where(d => d.Visible)
                .OrderByDescending(d => d == _application.ActiveDocument).Select(d => d.DisplayName).ToList();
            _documents.Text = names.Count == 0 ? "No document open" : "Open: " + string.Join(", ", names);
        }
    }
}
