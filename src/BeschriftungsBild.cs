using System.IO;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace ImageResizer
{
    /// <summary>
    /// Die gespeicherte Beschriftung oder das Wasserzeichen einer Position, wie Beschriften_Grid
    /// sie ausgibt.
    /// </summary>
    public class BeschriftungsBild
    {
        /// <summary>
        /// Gleiche Reihenfolge wie Beschriften_Grid.Position; die Werte werden zwischen beiden
        /// umgewandelt.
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
        /// Setzt alles außer Text_Position auf die Grundwerte; TextScale 60 ist der Eintrag "14"
        /// der Schriftgrößen.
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
        /// Größe des Bildes für ein Foto der Breite width: ProzentBild Prozent der Breite, die Höhe
        /// im Seitenverhältnis des Bildes.
        /// </summary>
        public System.Drawing.Size GetImageSize(int width)
        {
            int breite = width * ProzentBild / 100;
            int höhe = (int)(breite * BildSource.Height / BildSource.Width);
            return new System.Drawing.Size(breite, höhe);
        }

        /// <summary>
        /// Füllt dieses Objekt an Ort und Stelle aus einem gespeicherten Profil.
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
