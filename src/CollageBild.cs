using System.IO;
using System.Linq;
using System.Windows.Media.Imaging;
using System.Windows;

namespace ImageResizer
{
    public class CollageBild
    {
        public BitmapImage Image { get; set; }
        public int PositionInList { get; set; }
        public string ImageUrl { get; set; }

        public int Pos_Links { get; set; }
        public int Pos_Oben { get; set; }
        public int Pos_Rechts { get; set; }
        public int Pos_Unten { get; set; }

        public BitmapImage Cut_Image()
        {
            // Crop size is the pixel size minus the margins, e.g. 800 wide with 100 left and 50
            // right gives a 650-pixel-wide crop starting at x = 100.
            int NeueBreite = Image.PixelWidth - (Pos_Links + Pos_Rechts);
            int NeueHöhe = Image.PixelHeight - (Pos_Oben + Pos_Unten);
            CroppedBitmap cropped = new CroppedBitmap(Image, new Int32Rect(Pos_Links, Pos_Oben, NeueBreite, NeueHöhe));
            MemoryStream stream = new MemoryStream();

            PngBitmapEncoder e = new PngBitmapEncoder();
            e.Frames.Add(BitmapFrame.Create(cropped));
            e.Save(stream);
            // Back to the start after writing, so the image below is read from the first byte.
            stream.Position = 0;


            BitmapImage gIm = new BitmapImage();
            gIm.BeginInit();
            // OnLoad decodes the whole stream during EndInit, so closing the stream afterwards
            // still leaves a usable image.
            gIm.CacheOption = BitmapCacheOption.OnLoad;
            gIm.StreamSource = stream;
            gIm.EndInit();
            stream.Close();

            return gIm;
        }

        public byte[] ImageToByte(BitmapImage imageSource)
        {
            // Encodes as JPEG, so transparency from the cropped PNG is not kept.
            JpegBitmapEncoder encoder = new JpegBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(imageSource));
            using (MemoryStream stream = new MemoryStream())
            {
                encoder.Save(stream);
                return stream.ToArray();
            }
        }
    }
}
