/*
 * Glue code for the main window: paths chosen in a file dialog go into Bilder and the strip
 * (Slider), the active one is shown in the crop (Cut) and filter (Filter) controls, and each
 * change to the list rebuilds the collage area from the layout picked in Auswahl. For output,
 * SinglePreview turns one path into the finished image and leaves it in AktivePreviewImage and
 * Original_Größe. ConvertToImage then reads those two after each call and either copies the image
 * to the clipboard or encodes it into a chosen folder. The folder path logs every file through the
 * static Bericht writer, which needs Start_Bericht first, then one Write_Bericht per file, then
 * Close_Bericht.
 */
using System.Windows;
using Microsoft.Win32;
using System.Drawing;
using System.IO;
using System.Drawing.Imaging;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using ImageResizer.Collagen;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für MainWindow.xaml: holds the image strip, the crop with captions, the
    /// filters, the size display and the collage, and writes the output images.
    /// </summary>
    public partial class MainWindow : Window
    {
        /// <summary>
        /// Tiles of each collage layout on the 680 x 480 area: left, top, width, height.
        /// </summary>
        private static readonly Dictionary<string, Rect[]> Layouts = new Dictionary<string, Rect[]>
        {
            { "1", new[] { new Rect(0, 0, 680, 480) } },
            { "2", new[] { new Rect(0, 0, 340, 480), new Rect(340, 0, 340, 480) } },
            { "4", new[] { new Rect(0, 0, 340, 240), new Rect(340, 0, 340, 240), new Rect(0, 240, 340, 240), new Rect(340, 240, 340, 240) } }
        };

        /// <summary>
        /// Paths of the image strip in their order.
        /// </summary>
        private List<string> Bilder = new List<string>();

        /// <summary>
        /// Built anew by Collage_Laden, so the arrow buttons and the label always act on the tiles
        /// currently in Collage_Grid.
        /// </summary>
        private CollagenFunk Collage;

        /// <summary>
        /// Normally true; callers switch one off around a single SinglePreview.
        /// </summary>
        public bool Show_Beschriftung { get; set; }
        /// <summary>
        /// Like Show_Beschriftung, starts true; when false, SinglePreview skips all four filter
        /// steps.
        /// </summary>
        public bool Show_Filters { get; set; }

        /// <summary>
        /// The last result of SinglePreview, at output resolution.
        /// </summary>
        public BitmapImage AktivePreviewImage { get; private set; }

        /// <summary>
        /// Pixel size of the file SinglePreview loaded last.
        /// </summary>
        private System.Windows.Size Original_Größe;

        public MainWindow()
        {
            // The named controls used below, such as Slider, Cut, Auswahl and Größe, exist only
            // after InitializeComponent has run.
            InitializeComponent();

            Show_Beschriftung = true;
            Show_Filters = true;

            // The strip's own delete button is wired here instead of in XAML; the handler reads
            // the active entry before the strip drops it.
            Slider.btn_Delete.MouseDown += Slider_btn_Delete_MouseDown;

            // Column index for Auswahl: each layout goes one column further right, so three
            // layouts fill columns 0, 1 and 2 of row 0.
            int spalte = 0;
            foreach (KeyValuePair<string, Rect[]> layout in Layouts)
            {
                // A throwaway collage with empty tiles, used only to render the thumbnail of this
                // layout for the dropdown.
                CollagenFunk vorschau = new CollagenFunk() { Coll_Images = Kacheln_Erstellen(layout.Value) };
                DropDown_Collage_Item item = new DropDown_Collage_Item();
                item.Background_Image = vorschau.Get_PreviewCollageImage();
                // The description doubles as the key into Layouts, which Collage_Laden looks up
                // later.
                item.Beschreibung = layout.Key;
                item.BG_Grid.Background = Einstellungen.Normal_Brush;
                Auswahl.Add_Item(item, spalte++, 0);
                item.MouseDown += Layout_MouseDown;
            }
            // Fills Collage_Grid once at start; this needs Auswahl to report an active item among
            // the ones just added.
            Collage_Laden();
        }

        #region Bildleiste

        private void btn_Hinzufügen_MouseDown(object sender, MouseButtonEventArgs e)
        {
            OpenFileDialog dlg = new OpenFileDialog();
            dlg.Multiselect = true;
            // Extension patterns are matched without regard to case, so lower-case file names are
            // listed too.
            dlg.Filter = "Image Files(*.JPG;*.PNG;*.TIF;*.GIF;*.BMP)|*.JPG;*.PNG;*.TIF;*.GIF;*.BMP";
            if (dlg.ShowDialog() == true)
            {
                Bilder_Hinzufügen(dlg.FileNames);
            }
        }

        private void Bilder_Hinzufügen(IEnumerable<string> pfade)
        {
            // Adds the paths in dialog order, with no check for paths that are already in the
            // list.
            Bilder.AddRange(pfade);
            Slider.AddItems(Bilder);
            // The rename text is applied again so newly added entries get the same naming as the
            // existing ones.
            Slider.Rename(txt_Rename.Text);
            Slider.SetImageCount(Bilder.Count);
            Bild_Anzeigen();
            Collage_Laden();
        }

        /// <summary>
        /// A click on an entry reaches the strip after the strip has activated it.
        /// </summary>
        private void Slider_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (string.IsNullOrEmpty(Slider.AktiveImage)) return;
            Bild_Anzeigen();
        }

        private void Bild_Anzeigen()
        {
            // Shows the strip's active path in the crop control, then hands the same path to the
            // filter control.
            Cut.ShowPreview(Slider.AktiveImage, false);
            if (!Cut.Cutt)
            {
                Cut.UpdateCutSize();
            }
            Filter.SetOriginalImage(Slider.AktiveImage);
        }

        private void Slider_btn_Delete_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (Slider.AktiveItem == null) return;
            // Removes the first equal path from Bilder; this has to run before RemoveImage, while
            // AktiveImage still names the deleted entry.
            Bilder.Remove(Slider.AktiveImage);
            Slider.RemoveImage(Slider.AktiveItem);
            Slider.Rename(txt_Rename.Text);
            Slider.SetImageCount(Bilder.Count);

            // Crop preview, filter preview and size display are cleared instead of moving to
            // another image.
            Cut.RemoveImage();
            Filter.RemoveImage();
            Größe.Zurücksetzen();
            Collage_Laden();
        }

        private void txt_Rename_TextChanged(object sender, System.Windows.Controls.TextChangedEventArgs e)
        {
            Slider.Rename(txt_Rename.Text);
        }

        #endregion

        #region Ausgabe

        /// <summary>
        /// Loads path and builds the output image: cropped in cut mode, with filters and captions
        /// where switched on. window shows it in the PreviewWindow.
        /// </summary>
        public void SinglePreview(string path, bool window)
        {
            // OnLoad decodes the whole file during EndInit, so the pixel sizes can be read
            // immediately and the file is not held open afterwards.
            BitmapImage bild = new BitmapImage();
            bild.BeginInit();
            bild.CacheOption = BitmapCacheOption.OnLoad;
            bild.UriSource = new Uri(path, UriKind.RelativeOrAbsolute);
            bild.EndInit();
            // Taken before cropping, so it is the size of the file itself; ConvertToImage logs it
            // as the original size.
            Original_Größe = new System.Windows.Size(bild.PixelWidth, bild.PixelHeight);

            BitmapImage ergebnis = bild;
            if (Cut.Cutt)
            {
                // Crop margins are percentages of each side; multiplying before dividing limits
                // integer rounding. Example: a 1000 x 800 image with Links 10, Rechts 20, Oben 5,
                // Unten 5 gives x 100, y 40, width 1000 * 70 / 100 = 700 and height 800 * 90 / 100
                // = 720.
                ergebnis = Zu_BitmapImage(new CroppedBitmap(bild, new Int32Rect(
                    bild.PixelWidth * Cut.Links / 100,
                    bild.PixelHeight * Cut.Oben / 100,
                    bild.PixelWidth * (100 - Cut.Links - Cut.Rechts) / 100,
                    bild.PixelHeight * (100 - Cut.Oben - Cut.Unten) / 100)));
            }

            // Same order as ColorSetting_Grid.SetPreview; 1.0 leaves the image unchanged.
            if (Show_Filters)
            {
                // Each filter gets the current result and its size, so a crop made above carries
                // through every later step.
                if (GetFilter.Brightness_Value != 1.0f) ergebnis = GetFilter.GetFilterImage(GetFilter.Brightness(), ergebnis.PixelWidth, ergebnis.PixelHeight, ergebnis);
                if (GetFilter.Contrast_Value != 1.0f) ergebnis = GetFilter.GetFilterImage(GetFilter.Contrast(), ergebnis.PixelWidth, ergebnis.PixelHeight, ergebnis);
                if (GetFilter.Saturation_Value != 1.0f) ergebnis = GetFilter.GetFilterImage(GetFilter.Saturation(), ergebnis.PixelWidth, ergebnis.PixelHeight, ergebnis);
                if (GetFilter.Red_Value != 1.0f || GetFilter.Green_Value != 1.0f || GetFilter.Blue_Value != 1.0f) ergebnis = GetFilter.GetFilterImage(GetFilter.Color(), ergebnis.PixelWidth, ergebnis.PixelHeight, ergebnis);
            }

            if (Show_Beschriftung && Cut.ShowBeschriftung())
            {
                int breite = ergebnis.PixelWidth;
                int höhe = ergebnis.PixelHeight;
                DrawingVisual foto = new DrawingVisual();
                using (DrawingContext dc = foto.RenderOpen())
                {
                    // At 96 DPI one unit equals one pixel, so this rectangle covers the image
                    // pixel for pixel.
                    dc.DrawImage(ergebnis, new Rect(0, 0, breite, höhe));
                }
                RenderTargetBitmap ziel = new RenderTargetBitmap(breite, höhe, 96, 96, PixelFormats.Default);
                ziel.Render(foto);
                // The second Render draws the caption visual over the photo already on the target,
                // using the corner and centre texts from the crop control.
                ziel.Render(Cut.BeschrWindow.Beschriftung_Zeichnen(breite, höhe, Cut.Links_Oben, Cut.Rechts_Oben, Cut.Links_Unten, Cut.Rechts_Unten, Cut.Mitte));
                // Converted back so every branch leaves a BitmapImage in ergebnis.
                ergebnis = Zu_BitmapImage(ziel);
            }

            AktivePreviewImage = ergebnis;
            // The display gets both sizes, the file's and the output's, so a crop or caption step
            // shows up as a change.
            Größe.SetSize(Original_Größe, new System.Windows.Size(ergebnis.PixelWidth, ergebnis.PixelHeight));

            if (window)
            {
                new PreviewWindow(new List<BitmapImage>() { AktivePreviewImage }).Show();
            }
        }

        private static BitmapImage Zu_BitmapImage(BitmapSource quelle)
        {
            // Round trip through PNG in memory turns any BitmapSource, such as a CroppedBitmap or
            // RenderTargetBitmap, into a BitmapImage.
            PngBitmapEncoder encoder = new PngBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(quelle));
            MemoryStream stream = new MemoryStream();
            encoder.Save(stream);
            stream.Position = 0;

            BitmapImage bild = new BitmapImage();
            bild.BeginInit();
            bild.CacheOption = BitmapCacheOption.OnLoad;
            bild.StreamSource = stream;
            bild.EndInit();
            // Closing is possible here because OnLoad has already copied the decoded pixels out of
            // the stream during EndInit.
            stream.Close();
            return bild;
        }

        private void btn_Konvertieren_MouseDown(object sender, MouseButtonEventArgs e)
        {
            ConvertToImage(Bilder);
        }

        /// <summary>
        /// Converts each path as SinglePreview does. With CutImages.ClipBoard the image goes to the
        /// clipboard, otherwise into the chosen folder, with a log of old and new sizes.
        /// </summary>
        public void ConvertToImage(List<string> paths)
        {
            // Clipboard mode: each image replaces the previous clipboard content, so with several
            // paths only the last one remains; the flag is then reset, so the next conversion
            // writes files again.
            if (Cut.ClipBoard)
            {
                foreach (string path in paths)
                {
                    SinglePreview(path, false);
                    Clipboard.SetImage(AktivePreviewImage);
                }
                Cut.ClipBoard = false;
                return;
            }

            System.Windows.Forms.FolderBrowserDialog ordner = new System.Windows.Forms.FolderBrowserDialog();
            // A cancelled dialog returns before the log is opened, so nothing is written.
            if (ordner.ShowDialog(this.GetIWin32Window()) != System.Windows.Forms.DialogResult.OK) return;

            Bericht.Start_Bericht(ordner.SelectedPath);
            foreach (string path in paths)
            {
                SinglePreview(path, false);
                Bericht.Original_FileName = System.IO.Path.GetFileName(path);
                Bericht.Original_Width = Original_Größe.Width.ToString();
                Bericht.Original_Height = Original_Größe.Height.ToString();
                // Integer division by 1024 truncates, so a file of 1500 bytes is logged as 1 KB.
                Bericht.Original_SizeKB = (new FileInfo(path).Length / 1024).ToString();

                // File.Create below overwrites any file of the same name in the chosen folder.
                string ziel = System.IO.Path.Combine(ordner.SelectedPath, Neuer_Name(path));
                // Same format as the source file.
                BitmapEncoder encoder = BitmapEncoder.Create(BitmapDecoder.Create(new Uri(path), BitmapCreateOptions.None, BitmapCacheOption.OnLoad).CodecInfo.ContainerFormat);
                // Encodes the processed preview, not the source pixels, in the container format
                // read from the source file.
                encoder.Frames.Add(BitmapFrame.Create(AktivePreviewImage));
                using (FileStream datei = File.Create(ziel))
                {
                    encoder.Save(datei);
                }

                Bericht.New_FileName = System.IO.Path.GetFileName(ziel);
                Bericht.New_Width = AktivePreviewImage.PixelWidth.ToString();
                Bericht.New_Height = AktivePreviewImage.PixelHeight.ToString();
                Bericht.New_SizeKB = (new FileInfo(ziel).Length / 1024).ToString();
                Bericht.Write_Bericht();
            }
            Bericht.Close_Bericht();
        }

        /// <summary>
        /// The name from the image strip: after Rename, the new name with the old extension.
        /// </summary>
        private string Neuer_Name(string path)
        {
            // Looks up the strip entry whose ImageSource equals the path; with duplicate paths the
            // first entry wins.
            Item_Images item = Slider.STP_Slider.Children.OfType<Item_Images>().FirstOrDefault(i => i.ImageSource == path);
            if (item == null || item.lbl_FileName.Content.ToString() == item.OriginalName)
            {
                // No entry, or a label that still shows the original name, keeps the source file
                // name.
                return System.IO.Path.GetFileName(path);
            }
            // Example: a.jpg whose label was renamed to Foto1 is saved as Foto1.jpg.
            return item.lbl_FileName.Content + System.IO.Path.GetExtension(path);
        }

        public void Check_EASYWatermark()
        {
            // Hidden, unlike Collapsed, keeps the label's space in the layout when captions are
            // off.
            lbl_EASYWatermark.Visibility = Cut.ShowBeschriftung() ? Visibility.Visible : Visibility.Hidden;
        }

        private void btn_Info_MouseDown(object sender, MouseButtonEventArgs e)
        {
            new INFO_Window().Show();
        }

        #endregion

        #region Collage

        /// <summary>
        /// Each Rect becomes a tile placed by its left and top margin inside a top-left aligned
        /// grid cell, so the tiles sit at the layout's absolute positions.
        /// </summary>
        private static List<Collage_Image> Kacheln_Erstellen(Rect[] layout)
        {
            List<Collage_Image> kacheln = new List<Collage_Image>();
            foreach (Rect r in layout)
            {
                kacheln.Add(new Collage_Image()
                {
                    Width = r.Width,
                    Height = r.Height,
                    Margin = new Thickness(r.Left, r.Top, 0, 0),
                    HorizontalAlignment = HorizontalAlignment.Left,
                    VerticalAlignment = VerticalAlignment.Top
                });
            }
            return kacheln;
        }

        /// <summary>
        /// Rebuilds the tiles of the chosen layout and fills them with the strip's images.
        /// </summary>
        private void Collage_Laden()
        {
            // PositionInList keeps each image's index in Bilder, so the collage knows the strip
            // order.
            List<CollageBild> bilder = new List<CollageBild>();
            for (int i = 0; i < Bilder.Count; i++)
            {
                BitmapImage bild = new BitmapImage();
                bild.BeginInit();
                bild.CacheOption = BitmapCacheOption.OnLoad;
                // Decoded at 640 pixels wide with the height scaled to match, which keeps memory
                // low for the small collage tiles.
                bild.DecodePixelWidth = 640;
                bild.UriSource = new Uri(Bilder[i], UriKind.RelativeOrAbsolute);
                bild.EndInit();
                bilder.Add(new CollageBild() { Image = bild, ImageUrl = Bilder[i], PositionInList = i });
            }

            // The active dropdown item's description must be one of the keys in Layouts, otherwise
            // the lookup throws.
            Collage = new CollagenFunk() { Coll_Images = Kacheln_Erstellen(Layouts[Auswahl.AktiveItem.Beschreibung]) };
            // Old tiles are removed before the new ones are added, so only one layout's tiles stay
            // in the grid.
            Collage_Grid.Children.Clear();
            foreach (Collage_Image kachel in Collage.Coll_Images)
            {
                Collage_Grid.Children.Add(kachel);
            }
            Collage.AddImages(bilder);
            lbl_Collage.Content = Collage.GetBeschriftung();
        }

        private void Layout_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Collage_Laden();
            // Rebuilds with whichever item Auswahl now holds active, then toggles the dropdown.
            Auswahl.EinAusblenden();
        }

        private void btn_Layout_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Auswahl.EinAusblenden();
        }

        private void btn_Links_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // Each arrow moves the collage and then refreshes the label, which does not update by
            // itself.
            Collage.Move_left();
            lbl_Collage.Content = Collage.GetBeschriftung();
        }

        private void btn_Rechts_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Collage.Move_right();
            lbl_Collage.Content = Collage.GetBeschriftung();
        }

        /// <summary>
        /// Reaches the area after a tile has set or removed an image.
        /// </summary>
        private void Collage_Grid_MouseDown(object sender, MouseButtonEventArgs e)
        {
            lbl_Collage.Content = Collage.GetBeschriftung();
        }

        #endregion
    }

    /// <summary>
    /// Writes LogFile.txt through static state: the eight properties hold one file's values until
    /// Write_Bericht formats them, and the writer stays open from Start_Bericht to Close_Bericht.
    /// </summary>
    public static class Bericht
    {
        private static FileStream fs;
        private static StreamWriter wr;

        public static string Original_FileName { get; set; }
        public static string Original_Width { get; set; }
        public static string Original_Height { get; set; }
        public static string Original_SizeKB { get; set; }

        public static string New_FileName { get; set; }
        public static string New_Width { get; set; }
        public static string New_Height { get; set; }
        public static string New_SizeKB { get; set; }

        public static void Start_Bericht(string path)
        {
            // FileMode.Create replaces a log left by an earlier run in the same folder.
            fs = new FileStream(System.IO.Path.Combine(path, "LogFile.txt"), FileMode.Create);
            wr = new StreamWriter(fs);
            
            var Bericht_Header = new System.Text.StringBuilder();
            // {0,-20} left-aligns in 20 characters; the N1 format is ignored for string arguments,
            // so {1,5} just pads the empty string to five spaces.
            Bericht_Header.AppendFormat("{0,-20}       {1,5:N1}        {2,-20}    ",
                        "Original Image", "", "New Image");
            wr.WriteLine(Bericht_Header);
            wr.WriteLine();
        }

        public static void Write_Bericht()
        {
            // Both file-name properties must be set before each call; ToString on a null value
            // throws.
            var Bericht_Title_File_O = Original_FileName.ToString();
            var Bericht_Title_Dimensions_O = Original_Width + " x " + Original_Height + " px";
            var Bericht_Title_SizeKB_O = Original_SizeKB + " KB";

            var Bericht_Title_File_N = New_FileName.ToString();
            var Bericht_Title_Dimensions_N = New_Width + " x " + New_Height + " px";
            var Bericht_Title_SizeKB_N = New_SizeKB + " KB";

            var Bericht_New = new System.Text.StringBuilder[3];
            Bericht_New[0] = new System.Text.StringBuilder();
            Bericht_New[1] = new System.Text.StringBuilder();
            Bericht_New[2] = new System.Text.StringBuilder();

            // The arrow is six characters, wider than the field of five, so it is printed whole;
            // the three rows line up the name, the size in pixels and the size in KB.
            Bericht_New[0].AppendFormat("{0,-20}       {1,5:N1}       {2,-20}    ",
             Bericht_Title_File_O, "- - ->", Bericht_Title_File_N);

            Bericht_New[1].AppendFormat("{0,-20}       {1,5:N1}       {2,-20}  ",
             Bericht_Title_Dimensions_O, "- - ->", Bericht_Title_Dimensions_N);

            Bericht_New[2].AppendFormat("{0,-20}       {1,5:N1}       {2,-20}  ",
             Bericht_Title_SizeKB_O, "- - ->", Bericht_Title_SizeKB_N);


            wr.WriteLine();
            wr.WriteLine(Bericht_New[0]);
            wr.WriteLine(Bericht_New[1]);
            wr.WriteLine(Bericht_New[2]);
            wr.WriteLine();
            wr.WriteLine("-----------------------------------------------------");
        }
        
        public static void Close_Bericht()
        {
            // Closing the writer flushes the buffered lines; without it the log may lack its last
            // entries.
            wr.Close();
            fs.Close();
        }
    }
}
