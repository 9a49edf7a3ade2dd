/*
 * Pairs the scale finally used with the drawing views created.
 */
using Inventor;

namespace Prj_Batch_Drawing_Generator.dtos
{
    public class DrawedViews
    {
        public double FinalScale { get; set; }
        public DrawingView[] drawingViews { get;  set; }
    }
}
