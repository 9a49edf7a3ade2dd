using System;
using System.Drawing;
using System.Windows.Forms;
using System.Threading.Tasks;

namespace Prj_ReplaceCopy.Helpers
{
    internal class IPictureDispConverter : AxHost
    {
        // Private constructor to prevent direct instantiation
        private IPictureDispConverter() : base("") { }

        /// <summary>
        /// Converts a .NET Framework image to an IPictureDisp object.
        /// </summary>
        /// <param name="image">The .NET Framework image.</param>
        /// <returns>An IPictureDisp object.</returns>
        public static stdole.IPictureDisp ImageToPictureDisp(Image image)
        {
            try
            {
                return (stdole.IPictureDisp)GetIPictureDispFromPicture(image);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Converts an IPictureDisp object to a .NET Framework image asynchronously.
        /// </summary>
        /// <param name="pictureDisp">The IPictureDisp object.</param>
        /// <returns>A task representing the asynchronous operation, which yields a .NET Framework image.</returns>
        public static async Task<Image> PictureDispToImage(stdole.IPictureDisp pictureDisp)
        {
            try
            {
                return await Task.Run(() => GetPictureFromIPicture(pictureDisp));
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Resizes an images to the specified new size.
        /// </summary>
        /// <param name="image">The original image to resize.</param>
        /// <param name="width">The width of the resized image.</param>
        /// <param name="height">The height of the resized image.</param>
        /// <returns>The resized image.</returns>
        private static async Task<Image> ResizeImage(Image image, int width, int height)
        {
            try
            {
                return await Task.Run(() =>
                {
                    var destRect = new Rectangle(0, 0, width, height);
                    Bitmap destImage = new Bitmap(width, height);

                    destImage.SetResolution(image.HorizontalResolution, image.VerticalResolution);

                    using (var graphics = Graphics.FromImage(destImage))
                    {
                        graphics.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy;
                        graphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;
                        graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                        graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
                        graphics.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality;

                        using (var wrapMode = new System.Drawing.Imaging.ImageAttributes())
                        {
                            wrapMode.SetWrapMode(System.Drawing.Drawing2D.WrapMode.TileFlipXY);
                            graphics.DrawImage(image, destRect, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, wrapMode);
                        }
                    }

                    return destImage;
                });
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
