using System.IO;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace ImageResizer
{
    /// <summary>
    /// The stored caption or watermark of one position, as Beschriften_Grid hands it out.
    /// </summary>
    public class BeschriftungsBild
    {
        /// <summary>
        /// Same order as Beschriften_Grid.Position; the values are cast between the two.
        /// </summary>
        public enum Position
        {
            LinksOben,
            RechtsOben,
            LinksUnten,
            RechtsUnten,
            Mitte
        }

        public Position Text_Position { get; set; }

        public string Text { get; set; }
        public Typeface SchriftArt { get; set; }
        public Brush Farbe { get; set; }
        public int TextScale { get; set; }

        public ImageSource BildSource { get; set; }
        public int ProzentBild { get; set; }
        public double OpacityBild { get; set; }

        public bool ShowBeschriftung { get; set; }
        public bool Show_BeschriftungsGRID { get; set; }

        public BeschriftungsBild()
        {
            Zurücksetzen();
        }

        /// <summary>
        /// Sets everything but Text_Position to the defaults; TextScale 60 is the entry "14" of the
        /// font sizes.
        /// </summary>
        public void Zurücksetzen()
        {
            Text = string.Empty;
            SchriftArt = new Typeface("Arial");
            Farbe = Brushes.Black;
            TextScale = 60;

            BildSource = null;
            ProzentBild = 0;
            OpacityBild = 1;

            ShowBeschriftung = false;
            Show_BeschriftungsGRID = false;
        }

        /// <summary>
        /// Size of the image for a photo of the given width: ProzentBild percent of the width, the
        /// height in the image's aspect ratio.
        /// </summary>
        public System.Drawing.Size GetImageSize(int width)
        {
            int breite = width * ProzentBild / 100;
            int höhe = (int)(breite * BildSource.Height / BildSource.Width);
            return new System.Drawing.Size(breite, höhe);
        }

        /// <summary>
        /// Fills this object in place from a stored profile.
        /// </summary>
        public void Load(BeschriftungsBild_Save save)
        {
            Text_Position = save.Text_Position;
            Text = save.Text;
            SchriftArt = new Typeface(save.SchriftArt);
            Farbe = (Brush)new BrushConverter().ConvertFromString(save.Farbe);
            Farbe.Freeze();
            TextScale = save.TextScale;

            BildSource = null;
            if (save.Bild != null)
            {
                BitmapImage bild = new BitmapImage();
                bild.BeginInit();
                bild.CacheOption = BitmapCacheOption.OnLoad;
                bild.StreamSource = new MemoryStream(save.Bild);
                bild.EndInit();
                bild.Freeze();
                BildSource = bild;
            }
            ProzentBild = save.ProzentBild;
            OpacityBild = save.OpacityBild;

            ShowBeschriftung = save.ShowBeschriftung;
            Show_BeschriftungsGRID = save.Show_BeschriftungsGRID;
        }
    }
}
