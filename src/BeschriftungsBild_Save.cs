/*
 * Converts a BeschriftungsBild into values XmlSerializer can store: the typeface becomes its font
 * family name, the brush its text form, and any image PNG bytes. BeschriftungsBild.Load turns them
 * back.
 */
using System.IO;
using System.Windows.Media.Imaging;

namespace ImageResizer
{
    /// <summary>
    /// Storable form of a BeschriftungsBild: the font as its name, the colour as text, the image as PNG.
    /// </summary>
    public class BeschriftungsBild_Save
    {
        public BeschriftungsBild.Position Text_Position { get; set; }

        public string Text { get; set; }
        public string SchriftArt { get; set; }
        public string Farbe { get; set; }
        public int TextScale { get; set; }

        public byte[] Bild { get; set; }
        public int ProzentBild { get; set; }
        public double OpacityBild { get; set; }

        public bool ShowBeschriftung { get; set; }
        public bool Show_BeschriftungsGRID { get; set; }

        /// <summary>
        /// For the XmlSerializer when loading.
        /// </summary>
        public BeschriftungsBild_Save()
        {
        }

        public BeschriftungsBild_Save(BeschriftungsBild beschriftung)
        {
            Text_Position = beschriftung.Text_Position;
            Text = beschriftung.Text;
            // Only the family survives; the typeface's style, weight and stretch are dropped, and
            // Load rebuilds a Typeface from this name alone.
            SchriftArt = beschriftung.SchriftArt.FontFamily.ToString();
            Farbe = beschriftung.Farbe.ToString();
            TextScale = beschriftung.TextScale;

            // With no image, Bild stays null, and Load then sets BildSource to null as well.
            if (beschriftung.BildSource != null)
            {
                PngBitmapEncoder encoder = new PngBitmapEncoder();
                // The cast requires BildSource to be a BitmapSource; any other ImageSource, such
                // as a DrawingImage, throws InvalidCastException here.
                encoder.Frames.Add(BitmapFrame.Create((BitmapSource)beschriftung.BildSource));
                using (MemoryStream stream = new MemoryStream())
                {
                    encoder.Save(stream);
                    Bild = stream.ToArray();
                }
            }
            ProzentBild = beschriftung.ProzentBild;
            OpacityBild = beschriftung.OpacityBild;

            ShowBeschriftung = beschriftung.ShowBeschriftung;
            Show_BeschriftungsGRID = beschriftung.Show_BeschriftungsGRID;
        }
    }
}
