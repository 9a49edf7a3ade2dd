/*
 * Lists five named placements for a base view, corners and center.
 */
namespace Prj_Batch_Drawing_Generator.dtos
{
    public enum BaseViewPosition
    {
        TopLeft,
        TopRight,
        BottomLeft,
        BottomRight,
        Center
    }
}
