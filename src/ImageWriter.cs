using System.Drawing;
using System.Drawing.Imaging;

/// <summary>
/// Writes a resized copy of an image.
/// </summary>
public static class ImageWriter {
    public static void CreateResizedImage(string desPath, Image image, BatchOptions options) {
        using (Bitmap bitmap = new Bitmap(image, options.width, options.height)) {
            bitmap.Save(desPath, ImageFormat.Jpeg);
        }
    }
}
