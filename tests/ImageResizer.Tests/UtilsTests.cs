/*
 * Checks that SaveClosestPossibleImage honours the JPEG quality, since 20 gives a smaller file
 * than 95. It also checks that a bitmap made in memory is written as PNG even under a .bmp name.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Xunit;

namespace ImageResizer.Tests
{
    public class UtilsTests : ImageResizerTestBase
    {
        long Save(string name, Image src, int? quality)
        {
            Utils.SaveClosestPossibleImage(name, new Bitmap(src), src, new JpgOptions { Quality = quality });
            return new FileInfo(Path.Combine(Dir, name)).Length;
        }

        [Fact]
        public void SaveUsesTheJpegQualityAndPngWithoutAnEncoder()
        {
            string jpeg = MakeImage("a.jpg", 400, 300, ImageFormat.Jpeg);

            Assert.True(Save("q20.jpg", Image.FromFile(jpeg), 20) < Save("q95.jpg", Image.FromFile(jpeg), 95));
            Save("memory.bmp", new Bitmap(40, 30), null);
            Assert.Equal(new Size(40, 30), SizeOf("memory.bmp", ImageFormat.Png));
        }
    }
}
