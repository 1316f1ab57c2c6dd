using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace ImageResizer
{
    static class Utils
    {
        /// <summary>
        /// Fits the image within size x size pixels keeping its aspect ratio; a smaller image keeps
        /// its size. For example 4000x3000 at 1024 gives 1024x768.
        /// </summary>
        internal static Image ResizeImage(Image src, int size)
        {
            int longest = Math.Max(src.Width, src.Height);
            if (longest <= size)
            {
                return new Bitmap(src);
            }
            int width = Math.Max(1, src.Width * size / longest);
            int height = Math.Max(1, src.Height * size / longest);
            Bitmap target = new Bitmap(width, height);
            using (Graphics g = Graphics.FromImage(target))
            {
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                g.DrawImage(src, 0, 0, width, height);
            }
            return target;
        }

        /// <summary>
        /// Saves in the source's format (PNG when there is no encoder for it), JPEG with the
        /// options' quality. The source is disposed before writing, since path may be its own file.
        /// </summary>
        internal static void SaveClosestPossibleImage(string path, Image target, Image src, JpgOptions options)
        {
            Guid format = src.RawFormat.Guid;
            ImageCodecInfo codec = Array.Find(ImageCodecInfo.GetImageEncoders(), c => c.FormatID == format)
                ?? Array.Find(ImageCodecInfo.GetImageEncoders(), c => c.FormatID == ImageFormat.Png.Guid);
            using (MemoryStream stream = new MemoryStream())
            {
                target.Save(stream, codec, format == ImageFormat.Jpeg.Guid ? options.CreateParameters() : null);
                src.Dispose();
                File.WriteAllBytes(path, stream.ToArray());
            }
        }
    }
}
