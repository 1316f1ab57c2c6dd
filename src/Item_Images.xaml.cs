using System;
using System.IO;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für Item_Images.xaml: ein Eintrag des Imageslider.
    /// </summary>
    public partial class Item_Images : UserControl
    {
        private string imageSource;

        /// <summary>
        /// Pfad des Bildes; setzt Dateiname und, wenn ShowPreviewImage gilt, ein kleines
        /// Vorschaubild. ShowPreviewImage muss also vorher gesetzt sein.
        /// </summary>
        public string ImageSource
        {
            get { return imageSource; }
            set
            {
                imageSource = value;
                OriginalName = Path.GetFileName(imageSource);
                lbl_FileName.Content = OriginalName;

                if (ShowPreviewImage)
                {
                    BitmapImage vorschau = new BitmapImage();
                    vorschau.BeginInit();
                    // OnLoad liest die Datei sofort ganz, so bleibt sie nicht gesperrt.
                    vorschau.CacheOption = BitmapCacheOption.OnLoad;
                    vorschau.DecodePixelWidth = 60;
                    vorschau.UriSource = new Uri(imageSource, UriKind.RelativeOrAbsolute);
                    vorschau.EndInit();
                    IMG_Preview.Source = vorschau;
                }
            }
        }

        public bool ShowPreviewImage { get; set; }

        /// <summary>
        /// Dateiname ohne Ordner; Imageslider.Rename stellt ihn bei leerem Namen wieder her.
        /// </summary>
        public string OriginalName { get; private set; }

        private bool aktive;

        public bool Aktive
        {
            get { return aktive; }
            set
            {
                aktive = value;
                BG_Grid.Background = aktive ? Einstellungen.Aktive_Brush : Brushes.Transparent;
            }
        }

        public Item_Images()
        {
            InitializeComponent();
            ShowPreviewImage = true;
        }
    }
}
