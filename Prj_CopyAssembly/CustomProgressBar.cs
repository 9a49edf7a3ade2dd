/*
 * Draws a flat progress bar. Setting Value repaints the control, and OnPaint fills a rectangle
 * from the left edge in ForeColor, as wide as Value's share of the Minimum to Maximum range.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Prj_CopyAssembly
{
    public class CustomProgressBar : Control
    {
        private decimal mValue;


        public CustomProgressBar():base()
        {
            // ResizeRedraw repaints after every resize, so the filled width follows the new Width.
            this.SetStyle(ControlStyles.ResizeRedraw, true);
            this.SetStyle(ControlStyles.Selectable, false);
            this.Maximum = 100;
            this.ForeColor = Color.FromArgb(45, 66, 91);
            this.BackColor = Color.White;
        }

        public Color BarColor { get; set; }

        public decimal Minimum { get; set; }

        public decimal Maximum { get; set; }

        public decimal Value
        {
            get
            {
                return this.mValue;
            }

            set
            {
                this.mValue = value;
                this.Invalidate();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            // For example, Minimum 0, Maximum 100, Value 25 and Width 200 fill 50 pixels. Equal
            // Minimum and Maximum give width 0 instead of dividing by zero.
            RectangleF rect = new RectangleF(0, 0, (float)(Maximum == Minimum ? 0 : this.Width * (this.Value - Minimum) / (Maximum - Minimum)), this.Height);
            using (SolidBrush brush = new SolidBrush(this.ForeColor))
            {
                e.Graphics.FillRectangle(brush, rect);
            }
            base.OnPaint(e);
        }
    }
}
