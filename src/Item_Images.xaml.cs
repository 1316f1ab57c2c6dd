using System;
using System.IO;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für Item_Images.xaml: one entry of the Imageslider.
    /// </summary>
    public partial class Item_Images : UserControl
    {
        private string imageSource;

        /// <summary>
        /// Path of the image; sets the file name and, when ShowPreviewImage is true, a small
        /// preview. ShowPreviewImage must therefore be set first.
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
                    // OnLoad reads the whole file at once, so it does not stay locked.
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
        /// File name without folder; Imageslider.Rename restores it when the new name is empty.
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
