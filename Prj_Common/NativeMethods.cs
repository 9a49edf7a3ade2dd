/*
 * Short constants with no behaviour, kept for comparing against the type a picture reports; the
 * values run from -1 to 4.
 */
namespace Prj_Common
{
    /// <summary>The OLE picture types an IPictureDisp reports.</summary>
    internal static class NativeMethods
    {
        public const short PICTYPE_UNINITIALIZED = -1;
        public const short PICTYPE_NONE = 0;
        public const short PICTYPE_BITMAP = 1;
        public const short PICTYPE_METAFILE = 2;
        public const short PICTYPE_ICON = 3;
        public const short PICTYPE_ENHMETAFILE = 4;
    }
}
