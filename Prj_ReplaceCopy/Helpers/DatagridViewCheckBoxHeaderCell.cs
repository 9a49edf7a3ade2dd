/*
 * Draws a check box centred in a DataGridView column header and toggles it when a click lands on
 * the box, reporting the new state to OnCheckBoxClicked subscribers.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace Prj_ReplaceCopy.Helpers
{
    /// <summary>A column header holding a check box; a click on it toggles the box and raises OnCheckBoxClicked.</summary>
    public class DatagridViewCheckBoxHeaderCell : DataGridViewColumnHeaderCell
    {
        /// <summary>
        /// Relative to the cell, to match the click location in OnMouseClick. It is recomputed on
        /// every paint and is empty before the first one, so no click hits it until then.
        /// </summary>
        private Rectangle checkBoxBounds;
        private bool isChecked;

        public event CheckBoxClickedHandler OnCheckBoxClicked;

        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates dataGridViewElementState,
                                      object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle,
                                      DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            base.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
            var size = CheckBoxRenderer.GetGlyphSize(graphics, CheckBoxState.UncheckedNormal);
            // Centres the glyph: in a 100-pixel-wide cell, a 13-pixel glyph sits 43 pixels from
            // the cell's left edge.
            var location = new Point(cellBounds.X + (cellBounds.Width - size.Width) / 2, cellBounds.Y + (cellBounds.Height - size.Height) / 2);
            checkBoxBounds = new Rectangle(location.X - cellBounds.X, location.Y - cellBounds.Y, size.Width, size.Height);
            CheckBoxRenderer.DrawCheckBox(graphics, location, isChecked ? CheckBoxState.CheckedNormal : CheckBoxState.UncheckedNormal);
        }

        protected override void OnMouseClick(DataGridViewCellMouseEventArgs e)
        {
            if (checkBoxBounds.Contains(e.Location))
            {
                isChecked = !isChecked;
                // Subscribers receive the state after the toggle.
                OnCheckBoxClicked?.Invoke(isChecked);
                // Repaints the header so the glyph shows the new state.
                DataGridView?.InvalidateCell(this);
            }
            base.OnMouseClick(e);
        }
    }
}
