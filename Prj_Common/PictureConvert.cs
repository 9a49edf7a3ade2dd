using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Threading.Tasks;

namespace Prj_Common
{
   
    public static class PictureConvert
    {
        /// <summary>
        /// Converts an IPicture to a System.Drawing.Image asynchronously.
        /// </summary>
        /// <param name="picture">The IPicture to convert.</param>
        /// <returns>A task representing the asynchronous operation, which yields a System.Drawing.Image.</returns>
        public static async Task<Image> GetPictureFromIPicture(stdole.IPictureDisp picture)
        {
            if (picture == null)
            {
                return null;
            }

            IntPtr convertedPalette = IntPtr.Zero;
            if (picture.Type == NativeMethods.PICTYPE_BITMAP)
            {
                try
                {
                    convertedPalette = new IntPtr(picture.hPal);
                }
                catch (COMException)
                {
                    // Do nothing here. RunTime had a problem converting
                    // to IntPtr
                }
            }

            Image image = await GetPictureFromParams(new IntPtr(picture.Handle), picture.Type, convertedPalette,
                                             picture.Width, picture.Height);

            GC.KeepAlive(picture);

            return image;
        }

        /// <summary>
        /// Converts the native handle to an Image asynchronously.
        /// </summary>
        /// <param name="handle">The native handle.</param>
        /// <param name="type">The native type.</param>
        /// <param name="paletteHandle">The pal handle.</param>
        /// <param name="width">The width of the native image.</param>
        /// <param name="height">The height of the native image.</param>
        /// <returns>A task representing the asynchronous operation, which yields an Image.</returns>
        private static async Task<Image> GetPictureFromParams(IntPtr handle, int type, IntPtr paletteHandle,
                                                      int width, int height)
        {
            return await Task.Run(() =>
            {
                switch (type)
                {
                    case NativeMethods.PICTYPE_UNINITIALIZED:
                        return null;
                    case NativeMethods.PICTYPE_NONE:
                        return null;
                    case NativeMethods.PICTYPE_BITMAP:
                        return Image.FromHbitmap(handle, paletteHandle);
                    case NativeMethods.PICTYPE_METAFILE:
                        var header = new WmfPlaceableFileHeader
                        {
                            BboxRight = (short)width,
                            BboxBottom = (short)height
                        };
                        using (var metafile = new Metafile(handle, header, false)) return (Image)metafile.Clone();
                    case NativeMethods.PICTYPE_ICON:
                        return (Image)Icon.FromHandle(handle).ToBitmap();
                    case NativeMethods.PICTYPE_ENHMETAFILE:
                        using (var metafile = new Metafile(handle, false)) return (Image)metafile.Clone();
                    default:
                        throw new ArgumentException("AXUnknownImage", nameof(type));
                }
            });
        }
    }
}
