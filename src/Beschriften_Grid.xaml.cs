/*
 * Edits text or image labels for a photo in a WPF control, with one label for each corner and one
 * for the centre, which can act as a watermark. The public properties hold the editor values for
 * the position being edited. Each control handler updates its property and calls UpdateImage.
 * UpdateImage writes those values into that position's BeschriftungsBild slot, draws all five
 * slots with Beschriftung_Zeichnen at the photo's pixel size and shows the PNG result over the
 * preview. Switching positions first stores the current values, then loads the target slot into
 * the controls through Uebernehmen, while change_text blocks rendering. The five slots can be
 * saved to and loaded from .rsz profile files through Beschriftung_Save.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Microsoft.Win32;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für Beschriften_Grid.xaml
    /// </summary>
    public partial class Beschriften_Grid : UserControl
    {
        /// <summary>
        /// Path of the photo being labelled, handed to MainWindow.SinglePreview. RemoveImage sets
        /// it to String.Empty, and UpdateImage does nothing while it holds that value.
        /// </summary>
        string AktiveImage_Url;


        #region Ausgabe Eigenschaften
        /// <summary>
        /// Set_AktiveImage and the cast in Text_Uebergeben convert this enum to
        /// BeschriftungsBild.Position and back by numeric value, so both enums must keep the same
        /// members in the same order.
        /// </summary>
        public enum Position
        {
            LinksOben,
            RechtsOben,
            LinksUnten,
            RechtsUnten,
            Mitte
        }

        /// <summary>
        /// The position whose slot the controls are editing. SetTextposition changes it, and
        /// Text_Uebergeben uses it to choose which slot receives a new snapshot.
        /// </summary>
        public Position Text_Position { get; private set; }

        /// <summary>
        /// These editor values belong only to the selected position. They are copied into a slot
        /// object by Text_Uebergeben and copied back out of one by Uebernehmen.
        /// </summary>
        public string Text { get; private set; }
        public Typeface SchriftArt { get; private set; }
        public ImageSource Bild { get; private set; }
        public int ProzentBild { get; private set; }
        public double OpacityBild { get; private set; }

        public Brush Farbe { get; private set; }
        public int TextScale { get; private set; }
        public int TextSize { get; private set; }

        public bool Preview { get; private set; }



        /// <summary>
        /// One slot for each position. Text_Uebergeben replaces a slot with a new object each time
        /// it runs, so a reference held elsewhere to an older slot object does not see later edits.
        /// </summary>
        public BeschriftungsBild Links_Oben { get; private set; }
        public BeschriftungsBild Rechts_Oben { get; private set; }
        public BeschriftungsBild Links_Unten { get; private set; }
        public BeschriftungsBild Rechts_Unten { get; private set; }
        public BeschriftungsBild Mitte { get; private set; }

        /// <summary>
        /// The most recent snapshot. After Text_Uebergeben it is the same object as the slot it was
        /// stored into.
        /// </summary>
        public BeschriftungsBild Aktive_Text;

        #endregion

        /// <summary>
        /// Supplies GetText and HintergrundFarbe for drawing text labels. It must be set through
        /// GetCutImageGrid before any text slot is rendered.
        /// </summary>
        private CutImages Cut_Image;
        /// <summary>
        /// Pixel size of the active photo, taken in Set_AktiveImage. It stays zero until then, so
        /// Set_Beschr_Image returns without drawing.
        /// </summary>
        System.Windows.Size Image_Size;

        public Beschriften_Grid()
        {
            InitializeComponent();

            // Lists the installed font families through System.Drawing (GDI+). Each list entry
            // shows the family name in that family's own typeface.
            System.Drawing.Text.InstalledFontCollection installedFonts = new System.Drawing.Text.InstalledFontCollection();

            foreach (System.Drawing.FontFamily font in installedFonts.Families)
            {
                ListBoxItem item = new ListBoxItem();
                item.Content = font.Name;
                item.FontFamily = new FontFamily(font.Name.ToString());
                box_Schriften.Items.Add(item);
            }

            // Content is the size shown to the user. Tag is the TextScale value passed to
            // Cut_Image.GetText, and it gets smaller as the shown size gets larger: "10" maps to
            // 80 and "26" maps to 10.
            box_FontSize.Items.Add(new Label() { Content = "10", FontSize = 10, Tag = 80 });
            box_FontSize.Items.Add(new Label() { Content = "12", FontSize = 12, Tag = 70 });
            box_FontSize.Items.Add(new Label() { Content = "14", FontSize = 14, Tag = 60 });
            box_FontSize.Items.Add(new Label() { Content = "16", FontSize = 16, Tag = 50 });
            box_FontSize.Items.Add(new Label() { Content = "18", FontSize = 18, Tag = 40 });
            box_FontSize.Items.Add(new Label() { Content = "20", FontSize = 20, Tag = 30 });
            box_FontSize.Items.Add(new Label() { Content = "22", FontSize = 22, Tag = 20 });
            box_FontSize.Items.Add(new Label() { Content = "24", FontSize = 22, Tag = 15 });
            box_FontSize.Items.Add(new Label() { Content = "26", FontSize = 22, Tag = 10 });

            // Runs after both lists are filled, because Zurücksetzen selects the Arial entry and
            // font size index 2, and both lookups need the items to exist.
            Zurücksetzen();

            BTN_Besch_Grid.Visibility = Visibility.Hidden;

            this.Margin = new Thickness(-60, 0, 0, 0);
        }

        /// <summary>
        /// Resets the editor to Arial, black and font size "14", and replaces all five slots with
        /// fresh objects that carry only their position. It does not touch the rendered overlay.
        /// </summary>
        public void Zurücksetzen()
        {
            SchriftArt = new Typeface("Arial");
            txt_Beschriften.FontFamily = SchriftArt.FontFamily;
            // Finds the Arial entry by its displayed name. If Arial is not installed,
            // FirstOrDefault gives null.
            box_Schriften.SelectedItem = box_Schriften.Items.Cast<ListBoxItem>().FirstOrDefault(i => i.Content.ToString() == "Arial");

            Farbe = Brushes.Black;
            txt_Beschriften.Foreground = Farbe;

            btn_ADD_Date.ButtonText = DateTime.Now.ToShortDateString();

            // Index 2 is the "14" label. Its SelectionChanged handler sets TextScale to 60 from
            // the Tag.
            box_FontSize.SelectedIndex = 2;

            txt_Beschriften.Focus();


            Links_Oben = new BeschriftungsBild();
            Links_Oben.Text_Position = BeschriftungsBild.Position.LinksOben;
            Rechts_Oben = new BeschriftungsBild();
            Rechts_Oben.Text_Position = BeschriftungsBild.Position.RechtsOben;
            Links_Unten = new BeschriftungsBild();
            Links_Unten.Text_Position = BeschriftungsBild.Position.LinksUnten;
            Rechts_Unten = new BeschriftungsBild();
            Rechts_Unten.Text_Position = BeschriftungsBild.Position.RechtsUnten;
            Mitte = new BeschriftungsBild();
            Mitte.Text_Position = BeschriftungsBild.Position.Mitte;

            BTN_Besch_Grid.Visibility = Visibility.Hidden;
            BTN_Besch_Grid.Background = Einstellungen.Normal_Brush;
            lbl_Profil.Content = "---";
        }

        /// <summary>
        /// Loads a stored label into the controls. ChangeColors and the list selections raise their
        /// own handlers, so Uebernehmen calls this method with change_text false to stop each of
        /// those handlers from rendering.
        /// </summary>
        public void SetText(string text, Typeface schriftArt, Brush Farbe, int textscale)
        {
            txt_Beschriften.Text = text;
            Text = text;
            ChangeColors(Farbe);

            TextScale = textscale;

            // Matches TextScale against each label's Tag by comparing strings: a textscale of 60
            // selects the "14" label. If no Tag matches, the previous selection stays while
            // TextScale already holds the new value.
            foreach (Label label in box_FontSize.Items)
            {
                if (label.Tag.ToString() == TextScale.ToString())
                {
                    box_FontSize.SelectedItem = label;
                }
            }

            SchriftArt = schriftArt;
            txt_Beschriften.FontFamily = SchriftArt.FontFamily;

            // Compares family names as strings. If no installed family matches, the list keeps its
            // old selection while SchriftArt and the text box already use the new typeface.
            foreach (ListBoxItem item in box_Schriften.Items)
            {
                if (item.FontFamily.ToString() == schriftArt.FontFamily.ToString())
                {
                    box_Schriften.SelectedItem = item;
                }
            }
        }

        /// <summary>
        /// Setting each slider raises its ValueChanged handler, which writes ProzentBild or
        /// OpacityBild back from the slider. An opacity of 0.35 becomes slider value 35 and then
        /// 0.35 again.
        /// </summary>
        public void SetImage(ImageSource bild, int prozent, double opacity)
        {
            ProzentBild = prozent;
            Slider_Size.Value = prozent;

            OpacityBild = opacity;
            Slider_Transparenz.Value = opacity * 100;
            IMG_Preview.Opacity = OpacityBild;

            // A null image clears both the stored image and the preview, so the drawing for this
            // position falls back to text.
            if (bild == null)
            {
                Bild = null;
                IMG_Preview.Source = null;
                return;
            }

            Bild = bild;
            IMG_Preview.Source = bild;
        }

        /// <summary>
        /// Every keystroke re-renders the overlay, and the typed text is also captured into the
        /// current slot.
        /// </summary>
        private void txt_Rename_TextChanged(object sender, TextChangedEventArgs e)
        {
            Text = txt_Beschriften.Text;

            UpdateImage();
        }

        /// <summary>
        /// Rebuilds both FontFamily and Typeface from the family name of the selected entry.
        /// </summary>
        private void box_Schriften_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            ListBoxItem item = box_Schriften.SelectedItem as ListBoxItem;

            txt_Beschriften.FontFamily = new FontFamily(item.FontFamily.ToString());
            SchriftArt = new Typeface(item.FontFamily.ToString());

            UpdateImage();
        }

        /// <summary>
        /// Appends today's date in short format, separated by a space. The TextChanged handler then
        /// picks up the change.
        /// </summary>
        private void btn_ADD_Date_MouseDown(object sender, MouseButtonEventArgs e)
        {
            txt_Beschriften.Text = txt_Beschriften.Text + " " + DateTime.Now.ToShortDateString();
        }

        private void btn_CopyrightSymbol_MouseDown(object sender, MouseButtonEventArgs e)
        {
            txt_Beschriften.Text += " ©";
        }

        /// <summary>
        /// Lets the user pick a JPG or PNG file as this position's label in place of text, then
        /// applies size and transparency presets that depend on the position.
        /// </summary>
        private void btn_ADD_Image_MouseDown(object sender, MouseButtonEventArgs e)
        {
            OpenFileDialog profile = new OpenFileDialog();
            profile.Multiselect = false;
            profile.Filter = "Image Files(*.JPG;*.PNG;)|*.JPG;*.PNG;";
            profile.ShowDialog();

            // A cancelled dialog leaves FileName empty, so nothing changes.
            if (profile.FileName == string.Empty)
            {
                return;
            }
            try
            {
                BitmapImage new_image = new BitmapImage(new Uri(profile.FileName.ToString(), UriKind.RelativeOrAbsolute));
                // The loaded bitmap is frozen, which makes it read-only so it can be stored in
                // slots and drawn into the render bitmap.
                new_image.Freeze();
                Bild = new_image;
                IMG_Preview.Source = new_image;

                // The centre watermark gets a large, faint preset: size 60 and transparency 35. A
                // corner only shrinks to size 10. Each slider change re-renders before the final
                // UpdateImage.
                if (Text_Position == Position.Mitte)
                {
                    Slider_Size.Value = 60;
                    Slider_Transparenz.Value = 35;
                }
                else
                {
                    Slider_Size.Value = 10;
                }

                UpdateImage();
            }
            catch (Exception)
            {
                // Any failure while loading the file is reported with a generic message, and the
                // previous image stays in place.
                MessageBox.Show("Error");
            }

        }

        /// <summary>
        /// With Bild null, Beschriftung_Zeichnen draws this position's text in place of an image.
        /// </summary>
        private void btn_DeleteImage_MouseDown(object sender, MouseButtonEventArgs e)
        {
            IMG_Preview.Source = null;
            Bild = null;
            UpdateImage();
        }

        /// <summary>
        /// Maps the slider to an opacity fraction. A slider value of 35.7 gives 0.357, and the
        /// label shows the truncated "35 %".
        /// </summary>
        private void Slider_Transparenz_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            OpacityBild = Slider_Transparenz.Value / 100;
            lbl_opacity.Content = ((int)(OpacityBild * 100)).ToString() + " %";

            UpdateImage();
        }

        /// <summary>
        /// Truncates the slider value to whole percent before storing it.
        /// </summary>
        private void Slider_Size_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            ProzentBild = (int)Slider_Size.Value;
            lbl_Size.Content = ProzentBild.ToString() + " %";

            UpdateImage();
        }


        /// <summary>
        /// Each colour swatch passes its own Fill brush, so the swatch list in the XAML defines the
        /// available colours.
        /// </summary>
        private void col_White_MouseDown(object sender, MouseButtonEventArgs e)
        {
            ChangeColors(col_White.Fill);
        }
        private void col_Black_MouseDown(object sender, MouseButtonEventArgs e)
        {
            ChangeColors(col_Black.Fill);
        }
        private void col_Red_MouseDown(object sender, MouseButtonEventArgs e)
        {
            ChangeColors(col_Red.Fill);
        }
        private void col_Blue_MouseDown(object sender, MouseButtonEventArgs e)
        {
            ChangeColors(col_Blue.Fill);
        }
        private void col_Yellow_MouseDown(object sender, MouseButtonEventArgs e)
        {
            ChangeColors(col_Yellow.Fill);
        }
        private void col_Purple_MouseDown(object sender, MouseButtonEventArgs e)
        {
            ChangeColors(col_Purple.Fill);
        }
        private void col_Green_MouseDown(object sender, MouseButtonEventArgs e)
        {
            ChangeColors(col_Green.Fill);
        }

        /// <summary>
        /// Sets the text colour, marks the matching swatch and re-renders. Swatches are matched by
        /// comparing the brushes' string forms, which for solid brushes is the colour value.
        /// </summary>
        private void ChangeColors(Brush farbe)
        {
            Farbe = farbe;
            // Freezing makes the brush read-only, so the same brush object can be shared by the
            // text box, the slot snapshot and the drawing.
            Farbe.Freeze();


            txt_Beschriften.Foreground = Farbe;


            // The foreach casts every child of stk_Colors to Ellipse, so the panel must contain
            // only Ellipse elements.
            foreach (System.Windows.Shapes.Ellipse child in stk_Colors.Children)
            {
                // The selected swatch gets a thin white outline. All other swatches get a thicker
                // dark grey outline.
                if (child.Fill.ToString() == farbe.ToString())
                {
                    child.StrokeThickness = 1;
                    child.Stroke = Brushes.White;
                }
                else
                {
                    child.StrokeThickness = 3;
                    child.Stroke = new SolidColorBrush((Color)ColorConverter.ConvertFromString("#FF363636"));
                }
            }

            UpdateImage();
        }

        /// <summary>
        /// Reads TextScale from the selected label's Tag, for example 60 for "14", and re-renders.
        /// </summary>
        private void box_FontSize_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            ComboBox box = sender as ComboBox;
            Label label = box.SelectedItem as Label;

            TextScale = Convert.ToInt16(label.Tag);
            UpdateImage();
        }

        private void IMG_CopyRight_MouseDown(object sender, MouseButtonEventArgs e)
        {
            System.Windows.Controls.Image _copyrightimage = new System.Windows.Controls.Image();

            _copyrightimage.Source = new BitmapImage(new Uri("pack://application:,,,/Images/CopyRight_Image.png"));

            Bild = _copyrightimage.Source;
            Bild.Freeze();
            IMG_Preview.Source = Bild;

            Slider_Transparenz.Value = 20;
            Slider_Size.Value = 60;

            UpdateImage();
        }

        public void IMG_Copy_MouseDown(object sender, MouseButtonEventArgs e)
        {
            System.Windows.Controls.Image _copyimage = new System.Windows.Controls.Image();

            _copyimage.Source = new BitmapImage(new Uri("pack://application:,,,/Images/Copy_Image.png"));

            Bild = _copyimage.Source;
            Bild.Freeze();
            IMG_Preview.Source = Bild;

            Slider_Transparenz.Value = 20;
            Slider_Size.Value = 50;

            UpdateImage();
        }

        /// <summary>
        /// Same preset pattern as IMG_Copy_MouseDown, using the CopyText resource picture.
        /// </summary>
        public void IMG_CopyText_MouseDown(object sender, MouseButtonEventArgs e)
        {
            System.Windows.Controls.Image _copyimage = new System.Windows.Controls.Image();

            _copyimage.Source = new BitmapImage(new Uri("pack://application:,,,/Images/CopyText_Image.png"));

            Bild = _copyimage.Source;
            Bild.Freeze();
            IMG_Preview.Source = Bild;

            Slider_Transparenz.Value = 20;
            Slider_Size.Value = 50;

            UpdateImage();
        }



        /// <summary>
        /// Stores the current editor values into the slot of the selected position without
        /// switching positions.
        /// </summary>
        public void btn_OKEY_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Text_Uebergeben(Text_Position);
        }

        /// <summary>
        /// Must be called before text labels are drawn, because Beschriftung_Zeichnen reads
        /// Cut_Image for each slot that has no image.
        /// </summary>
        public void GetCutImageGrid(CutImages cut)
        {
            Cut_Image = cut;
        }


        /// <summary>
        /// Each position button first stores the edits under the old position and then loads the
        /// target slot. Reversing those steps would lose the edits, because Uebernehmen overwrites
        /// Text, Bild and the other editor values. Uebernehmen already selects the slot's stored
        /// position, and the final SetTextposition repeats that selection for the button's own
        /// position.
        /// </summary>
        public void lbl_Wasserzeichen_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Text_Uebergeben(Text_Position);
            Uebernehmen(Mitte);

            SetTextposition(Position.Mitte);
        }
        private void lbl_LinksOben_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Text_Uebergeben(Text_Position);
            Uebernehmen(Links_Oben);

            SetTextposition(Position.LinksOben);
        }
        private void lbl_RechtsOben_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Text_Uebergeben(Text_Position);
            Uebernehmen(Rechts_Oben);

            SetTextposition(Position.RechtsOben);
        }
        private void lbl_LinksUnten_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Text_Uebergeben(Text_Position);
            Uebernehmen(Links_Unten);

            SetTextposition(Position.LinksUnten);
        }
        private void lbl_RechtsUnten_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Text_Uebergeben(Text_Position);
            Uebernehmen(Rechts_Unten);

            SetTextposition(Position.RechtsUnten);
        }

        /// <summary>
        /// Records the new position, highlights its button with Einstellungen.Aktive_Brush and
        /// paints all others black. It then snapshots the current editor values into that
        /// position's slot.
        /// </summary>
        private void SetTextposition(Position pos)
        {

            switch (pos)
            {
                case Position.LinksOben:

                    Text_Position = Position.LinksOben;
                    lbl_LinksOben.Background = Einstellungen.Aktive_Brush;
                    lbl_RechtsOben.Background = Brushes.Black;
                    lbl_LinksUnten.Background = Brushes.Black;
                    lbl_RechtsUnten.Background = Brushes.Black;
                    lbl_Mitte.Fill = Brushes.Black;

                    // Writes the current editor values into the newly chosen slot. The position
                    // handlers load that slot first, so this call stores the values that were just
                    // loaded.
                    Text_Uebergeben(Position.LinksOben);

                    BTN_Besch_Grid.Visibility = Visibility.Hidden;

                    break;
                case Position.RechtsOben:
                    Text_Position = Position.RechtsOben;
                    lbl_LinksOben.Background = Brushes.Black;
                    lbl_RechtsOben.Background = Einstellungen.Aktive_Brush;
                    lbl_LinksUnten.Background = Brushes.Black;
                    lbl_RechtsUnten.Background = Brushes.Black;
                    lbl_Mitte.Fill = Brushes.Black;

                    Text_Uebergeben(Position.RechtsOben);

                    BTN_Besch_Grid.Visibility = Visibility.Hidden;

                    break;
                case Position.LinksUnten:

                    Text_Position = Position.LinksUnten;
                    lbl_LinksOben.Background = Brushes.Black;
                    lbl_RechtsOben.Background = Brushes.Black;
                    lbl_LinksUnten.Background = Einstellungen.Aktive_Brush;
                    lbl_RechtsUnten.Background = Brushes.Black;
                    lbl_Mitte.Fill = Brushes.Black;

                    Text_Uebergeben(Position.LinksUnten);

                    BTN_Besch_Grid.Visibility = Visibility.Hidden;

                    break;
                case Position.RechtsUnten:

                    Text_Position = Position.RechtsUnten;
                    lbl_LinksOben.Background = Brushes.Black;
                    lbl_RechtsOben.Background = Brushes.Black;
                    lbl_LinksUnten.Background = Brushes.Black;
                    lbl_RechtsUnten.Background = Einstellungen.Aktive_Brush;
                    lbl_Mitte.Fill = Brushes.Black;

                    Text_Uebergeben(Position.RechtsUnten);

                    BTN_Besch_Grid.Visibility = Visibility.Hidden;

                    break;
                case Position.Mitte:


                    Text_Position = Position.Mitte;
                    lbl_LinksOben.Background = Brushes.Black;
                    lbl_RechtsOben.Background = Brushes.Black;
                    lbl_LinksUnten.Background = Brushes.Black;
                    lbl_RechtsUnten.Background = Brushes.Black;
                    lbl_Mitte.Fill = Einstellungen.Aktive_Brush;

                    Text_Uebergeben(Position.Mitte);

                    // The grid toggle is shown only for the centre, because only the Mitte slot is
                    // tiled in Beschriftung_Zeichnen.
                    BTN_Besch_Grid.Visibility = Visibility.Visible;

                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Builds a new BeschriftungsBild from the editor values and puts it into the slot chosen
        /// by pos, replacing the object that was there.
        /// </summary>
        private void Text_Uebergeben(Position pos)
        {
            Aktive_Text = new BeschriftungsBild();
            Aktive_Text.Text = Text;
            Aktive_Text.SchriftArt = SchriftArt;
            Aktive_Text.TextScale = TextScale;
            Aktive_Text.ProzentBild = ProzentBild;

            Aktive_Text.Farbe = Farbe;
            Aktive_Text.BildSource = Bild;
            Aktive_Text.OpacityBild = OpacityBild;
            // Converts between the two Position enums by numeric value.
            Aktive_Text.Text_Position = (BeschriftungsBild.Position)Text_Position;

            // Every new snapshot copies the grid flag from the current Mitte slot, so the flag
            // survives when the Mitte slot is replaced with a new object.
            Aktive_Text.Show_BeschriftungsGRID = Mitte.Show_BeschriftungsGRID;

            // A slot is hidden only when it has neither text nor image. A null Text does not equal
            // string.Empty, so it leaves the slot shown.
            if (Text == string.Empty && Bild == null)
            {
                Aktive_Text.ShowBeschriftung = false;
            }
            else
            {
                Aktive_Text.ShowBeschriftung = true;
            }

            switch (pos)
            {
                case Position.LinksOben:

                    Links_Oben = Aktive_Text;
                    Links_Oben.ShowBeschriftung = Aktive_Text.ShowBeschriftung;
                    break;
                case Position.RechtsOben:
                    Rechts_Oben = Aktive_Text;
                    Rechts_Oben.ShowBeschriftung = Aktive_Text.ShowBeschriftung;
                    break;
                case Position.LinksUnten:

                    Links_Unten = Aktive_Text;
                    Links_Unten.ShowBeschriftung = Aktive_Text.ShowBeschriftung;
                    break;
                case Position.RechtsUnten:

                    Rechts_Unten = Aktive_Text;
                    Rechts_Unten.ShowBeschriftung = Aktive_Text.ShowBeschriftung;
                    break;
                case Position.Mitte:

                    Mitte = Aktive_Text;
                    Mitte.ShowBeschriftung = Aktive_Text.ShowBeschriftung;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// False while Uebernehmen pushes a slot into the controls, so the handlers raised by that
        /// loading do not render half-updated state. It also starts as false, so nothing renders
        /// until Uebernehmen has run once.
        /// </summary>
        bool change_text = false;
        /// <summary>
        /// Copies a slot into the editor controls: text, colour, scale and font first, then image,
        /// size and opacity, and finally the slot's position. Rendering stays off until all three
        /// steps are done.
        /// </summary>
        public void Uebernehmen(BeschriftungsBild beschriftung)
        {
            change_text = false;

            SetText(beschriftung.Text, beschriftung.SchriftArt, beschriftung.Farbe, beschriftung.TextScale);
            SetImage(beschriftung.BildSource, beschriftung.ProzentBild, beschriftung.OpacityBild);
            // Casts the slot's stored BeschriftungsBild.Position back to this control's enum and
            // selects it, which also snapshots the loaded values into that slot.
            SetTextposition((Position)beschriftung.Text_Position);


            change_text = true;
        }







        /// <summary>
        /// Shows the photo in MainWindow's preview with Show_Beschriftung off during the call, then
        /// back on. It then takes the pixel size from MainWindow.AktivePreviewImage and uses that
        /// image, scaled uniformly, as this control's background.
        /// </summary>
        public void Set_AktiveImage(string source)
        {
            AktiveImage_Url = source;

            MainWindow mainWindow = Application.Current.MainWindow as MainWindow;
            mainWindow.Show_Beschriftung = false;
            mainWindow.SinglePreview(AktiveImage_Url, false);
            mainWindow.Show_Beschriftung = true;

            // Reads AktivePreviewImage after SinglePreview. The overlay is rendered at this size,
            // so it matches the photo pixel for pixel.
            Image_Size = new System.Windows.Size(mainWindow.AktivePreviewImage.PixelWidth, mainWindow.AktivePreviewImage.PixelHeight);
            ImageBrush Aktive_Preview = new ImageBrush(mainWindow.AktivePreviewImage);
            Aktive_Preview.Stretch = Stretch.Uniform;
            Aktive_Image.Background = Aktive_Preview;

            UpdateImage();
        }
        /// <summary>
        /// Clears both backgrounds and sets the path to empty, which makes UpdateImage a no-op
        /// until Set_AktiveImage runs again.
        /// </summary>
        public void RemoveImage()
        {
            AktiveImage_Url = String.Empty;
            Aktive_Image.Background = null;
            Aktive_Beschriftung.Background = null;
        }

        /// <summary>
        /// Re-renders only when a photo is active and no slot is being loaded.
        /// </summary>
        public void UpdateImage()
        {
            if (AktiveImage_Url == String.Empty)
            {
                return;
            }

            if (change_text == false)
            {
                return;
            }

            Set_Beschr_Image();
        }

        /// <summary>
        /// Snapshots the editor into the current slot, draws all five slots at the photo's pixel
        /// size, and sets the result as the background of Aktive_Beschriftung.
        /// </summary>
        private void Set_Beschr_Image()
        {
            // Runs before drawing so the slot being edited holds the latest values.
            Text_Uebergeben(Text_Position);

            int width = (int)this.Image_Size.Width;
            int height = (int)this.Image_Size.Height;

            // The size is zero before Set_AktiveImage has run, and a zero size would give no
            // bitmap to draw on.
            if (width == 0 || height == 0)
            {
                return;
            }

            // At 96 DPI one drawing unit is one pixel, so the coordinates in Beschriftung_Zeichnen
            // are photo pixels.
            RenderTargetBitmap _renderTargetBitmap = new RenderTargetBitmap(width, height, 96, 96, PixelFormats.Default);
            _renderTargetBitmap.Render(Beschriftung_Zeichnen(width, height, Links_Oben, Rechts_Oben, Links_Unten, Rechts_Unten, Mitte));
            //rendering gibt ein bitmapSource zurück
            //diese schickt man in einen memory stream
            //welches dann zu einem bitmap image wird - für BackgroundImage


            #region BitmapSource to BitmapImage
            using (var stream = new MemoryStream())
            {
                var encoder = new PngBitmapEncoder();
                encoder.Frames.Add(BitmapFrame.Create(_renderTargetBitmap));
                encoder.Save(stream);
                // Moves the stream back to the start, because the encoder leaves its position at
                // the end and BitmapImage reads from the current position.
                stream.Position = 0;

                var bitmapImage = new System.Windows.Media.Imaging.BitmapImage();

                bitmapImage.BeginInit();
                // OnLoad reads the whole stream during EndInit, which is why the stream can be
                // closed and disposed right after.
                bitmapImage.CacheOption = BitmapCacheOption.OnLoad;
                bitmapImage.StreamSource = stream;
                bitmapImage.EndInit();
                stream.Close();


                ImageBrush Aktive_Beschriftung_ = new ImageBrush(bitmapImage);
                Aktive_Beschriftung_.Stretch = Stretch.Uniform;
                Aktive_Beschriftung.Background = Aktive_Beschriftung_;
            }
            #endregion
        }

        /// <summary>
        /// Draws the five given positions for a photo of width x height pixels; the parameters
        /// carry the names of the fields the editor passes. MainWindow passes the positions from
        /// CutImages.
        /// </summary>
        public DrawingVisual Beschriftung_Zeichnen(int width, int height, BeschriftungsBild Links_Oben, BeschriftungsBild Rechts_Oben, BeschriftungsBild Links_Unten, BeschriftungsBild Rechts_Unten, BeschriftungsBild Mitte)
        {
            // Draws all five slots onto one transparent visual sized to the photo. Each slot is
            // drawn either as its image or as its text on a HintergrundFarbe rectangle, placed at
            // its corner or at the centre.
            DrawingVisual visual = new DrawingVisual();

            using (DrawingContext dc = visual.RenderOpen())
            {
                // Base opacity level. Each corner block pushes its own opacity and pops it again,
                // so the next block starts from this level.
                dc.PushOpacity(1);

                // Margin from the edges as roughly two percent of the width, with integer
                // division: width 1920 gives 19 * 2 = 38, and any width below 100 gives 0.
                int x = width / 100 * 2;

                #region Schriftzug links oben
                // A slot with an image draws only the image and skips its text. The image size
                // comes from the slot's GetImageSize for this photo width.
                if (Links_Oben.BildSource != null)
                {
                    int W = Links_Oben.GetImageSize(width).Width;
                    int H = Links_Oben.GetImageSize(width).Height;

                    dc.PushOpacity(Links_Oben.OpacityBild);
                    dc.DrawImage(Links_Oben.BildSource, new Rect(x, x, W, H));
                }
                else
                {
                    #region Schriftzug links oben

                    // Text labels are laid out by Cut_Image.GetText using the photo width, the
                    // slot's TextScale, typeface and colour. The background rectangle exactly
                    // covers the text.
                    FormattedText ft_links_oben = Cut_Image.GetText(Links_Oben.Text, System.Windows.FlowDirection.LeftToRight, width, Links_Oben.TextScale, Links_Oben.SchriftArt, Links_Oben.Farbe);

                    dc.PushOpacity(Links_Oben.OpacityBild);
                    dc.DrawRectangle(Cut_Image.HintergrundFarbe, null, new Rect(x, x, ft_links_oben.Width, ft_links_oben.Height));
                    dc.DrawText(ft_links_oben, new System.Windows.Point(x, x));
                    #endregion
                }

                // Removes this slot's opacity before the next slot is drawn.
                dc.Pop();
                #endregion
                #region Schriftzug rechts oben
                if (Rechts_Oben.BildSource != null)
                {
                    int W = Rechts_Oben.GetImageSize(width).Width;
                    int H = Rechts_Oben.GetImageSize(width).Height;

                    dc.PushOpacity(Rechts_Oben.OpacityBild);
                    dc.DrawImage(Rechts_Oben.BildSource, new Rect(width - x - W, x, W, H));
                }
                else
                {

                    #region Schriftzug rechts oben

                    // Right-to-left flow with its origin at the right margin point (width - x)
                    // makes the text extend leftwards. The background rectangle starts at width -
                    // x - text width, so it covers the same span.
                    FormattedText ft_rechts_oben = Cut_Image.GetText(Rechts_Oben.Text, System.Windows.FlowDirection.RightToLeft, width, Rechts_Oben.TextScale, Rechts_Oben.SchriftArt, Rechts_Oben.Farbe);

                    dc.PushOpacity(Rechts_Oben.OpacityBild);
                    dc.DrawRectangle(Cut_Image.HintergrundFarbe, null, new Rect(width - x - ft_rechts_oben.Width, x, ft_rechts_oben.Width, ft_rechts_oben.Height));
                    dc.DrawText(ft_rechts_oben, new System.Windows.Point(width - x, x));
                    #endregion
                }

                dc.Pop();
                #endregion
                #region Schriftzug links unten
                if (Links_Unten.BildSource != null)
                {
                    int W = Links_Unten.GetImageSize(width).Width;
                    int H = Links_Unten.GetImageSize(width).Height;

                    dc.PushOpacity(Links_Unten.OpacityBild);

                    // Bottom placement: height 1080, margin 38 and image height 100 give a top
                    // edge at 1080 - 138 = 942.
                    dc.DrawImage(Links_Unten.BildSource, new Rect(x, height - (x + H), W, H));
                }

                else
                {
                    #region Schriftzug links unten

                    FormattedText ft_links_unten = Cut_Image.GetText(Links_Unten.Text, System.Windows.FlowDirection.LeftToRight, width, Links_Unten.TextScale, Links_Unten.SchriftArt, Links_Unten.Farbe);

                    dc.PushOpacity(Links_Unten.OpacityBild);
                    dc.DrawRectangle(Cut_Image.HintergrundFarbe, null, new Rect(x, height - (x + ft_links_unten.Height), ft_links_unten.Width, ft_links_unten.Height));
                    dc.DrawText(ft_links_unten, new System.Windows.Point(x, height - (x + ft_links_unten.Height)));
                    #endregion
                }

                dc.Pop();
                #endregion
                #region Schriftzug rechts unten

                if (Rechts_Unten.BildSource != null)
                {
                    int W = Rechts_Unten.GetImageSize(width).Width;
                    int H = Rechts_Unten.GetImageSize(width).Height;

                    dc.PushOpacity(Rechts_Unten.OpacityBild);

                    // Anchored to the bottom-right margin: the image's right edge is at width - x
                    // and its bottom edge at height - x.
                    dc.DrawImage(Rechts_Unten.BildSource, new Rect(width - x - W, height - x - H, W, H));
                }

                else
                {
                    FormattedText ft_rechts_unten = Cut_Image.GetText(Rechts_Unten.Text, System.Windows.FlowDirection.RightToLeft, width, Rechts_Unten.TextScale, Rechts_Unten.SchriftArt, Rechts_Unten.Farbe);

                    dc.PushOpacity(Rechts_Unten.OpacityBild);
                    dc.DrawRectangle(Cut_Image.HintergrundFarbe, null, new Rect(width - x - ft_rechts_unten.Width, height - x - ft_rechts_unten.Height, ft_rechts_unten.Width, ft_rechts_unten.Height));
                    dc.DrawText(ft_rechts_unten, new System.Windows.Point(width - x, height - x - ft_rechts_unten.Height));
                }
                dc.Pop();
                #endregion


                #region Wasserzeichen
                // The centre slot is either tiled across the whole photo or drawn once in the
                // middle. Its opacity push stays active until the context closes.
                if (Mitte.BildSource != null)
                {
                    int W = Mitte.GetImageSize(width).Width;
                    int H = Mitte.GetImageSize(width).Height;
                    dc.PushOpacity(Mitte.OpacityBild);

                    if (Mitte.Show_BeschriftungsGRID == true)
                    {
                        // Grid spacing is a quarter of the width and height. For 1000 x 600 the
                        // steps are 250 and 600 / 4 = 150. Both loops include the far edge, which
                        // gives 5 x 5 = 25 copies.
                        int distance_x = width / 4;
                        int distance_y = height / (width / distance_x);

                        // Each tile is a quarter of the slot's image size, centred on its grid
                        // point.
                        int offset_x = W / 4;
                        int offset_y = H / 4;

                        for (int _x = 0; _x <= width; _x = _x + distance_x)
                        {
                            for (int _y = 0; _y <= height; _y = _y + distance_y)
                            {

                                dc.DrawImage(Mitte.BildSource,
                                     new Rect(_x - offset_x / 2,
                                               _y - offset_y / 2,
                                              offset_x,
                                               offset_y));
                            }
                        }
                    }
                    else
                    {
                        // Centred single image. Integer division can shift it by up to one pixel.
                        dc.DrawImage(Mitte.BildSource, new Rect(width / 2 - W / 2, height / 2 - H / 2, W, H));
                    }
                }
                else
                {
                    #region Wasserzeichen

                    FormattedText ft_Wasserzeichen = Cut_Image.GetText(Mitte.Text, System.Windows.FlowDirection.LeftToRight, width, Mitte.TextScale, Mitte.SchriftArt, Mitte.Farbe);

                    dc.PushOpacity(Mitte.OpacityBild);
                    if (Mitte.Show_BeschriftungsGRID == true)
                    {

                        int distance_x = width / 4;
                        int distance_y = height / (width / distance_x);

                        // These offsets only shift where each copy is placed and where it rotates.
                        // The text itself is drawn at full size.
                        int offset_x = (int)ft_Wasserzeichen.Width / 5;
                        int offset_y = (int)ft_Wasserzeichen.Height / 5;

                        for (int _x = 0; _x <= width; _x = _x + distance_x)
                        {
                            for (int _y = 0; _y <= height; _y = _y + distance_y)
                            {
                                // Rotates each copy 45 degrees around a point near its grid
                                // position. The matching Pop keeps the rotations from stacking.
                                dc.PushTransform(new RotateTransform(45, _x + offset_x / 2, _y - offset_y / 2));
                                dc.DrawText(ft_Wasserzeichen,
                                    new Point(_x - offset_x / 2,
                                              _y - offset_y / 2));
                                dc.Pop();
                            }
                        }
                    }
                    else
                    {
                        // Centred single text on a background rectangle of the same size.
                        dc.DrawRectangle(Cut_Image.HintergrundFarbe, null, new Rect((width / 2) - (ft_Wasserzeichen.Width / 2), (height / 2) - (ft_Wasserzeichen.Height / 2), ft_Wasserzeichen.Width, ft_Wasserzeichen.Height));
                        dc.DrawText(ft_Wasserzeichen, new System.Windows.Point((width / 2) - (ft_Wasserzeichen.Width / 2), (height / 2) - (ft_Wasserzeichen.Height / 2)));
                    }
                    #endregion
                }

                #endregion


                dc.Close();
            }
            return visual;
        }


        /// <summary>
        /// Toggles tiling for the centre slot and sets transparency to 15 with the grid or 20
        /// without. The flag changes before the slider does, because the slider's handler rebuilds
        /// the slot and copies the flag from Mitte.
        /// </summary>
        public void BTN_Besch_Grid_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Mitte.Show_BeschriftungsGRID = !Mitte.Show_BeschriftungsGRID;

            if (Mitte.Show_BeschriftungsGRID == true)
            {
                BTN_Besch_Grid.Background = Einstellungen.Aktive_Brush;
                Slider_Transparenz.Value = 15;
            }
            else
            {
                BTN_Besch_Grid.Background = Einstellungen.Normal_Brush;
                Slider_Transparenz.Value = 20;
            }

            UpdateImage();
        }






        /// <summary>
        /// Clears the editor's image and text and selects the centre, which stores that empty state
        /// into the Mitte slot. If a photo is active, clearing the text also triggers a render that
        /// stores the cleared values under the current position. It does not first save the
        /// previous position's edits.
        /// </summary>
        public void EASY_Watermark_Zurücksetzen()
        {
            IMG_Preview.Source = null;
            Bild = null;
            txt_Beschriften.Text = String.Empty;
            Text = String.Empty;

            SetTextposition(Position.Mitte);

            UpdateImage();
        }

        /// <summary>
        /// Calls Cut_Image.Bild_Beschriften_Setzen with false, then shows the active photo in
        /// MainWindow's preview with Show_Beschriftung on.
        /// </summary>
        private void Aktive_Beschriftung_MouseDown(object sender, MouseButtonEventArgs e)
        {
            MainWindow mainWindow = Application.Current.MainWindow as MainWindow;
            Cut_Image.Bild_Beschriften_Setzen(false);

            mainWindow.Show_Beschriftung = true;
            mainWindow.SinglePreview(AktiveImage_Url, true);
        }

        /// <summary>
        /// Resets only the slot of the selected position and loads it back into the editor, so the
        /// controls show the reset values.
        /// </summary>
        private void BTN_REMOVE_BESCHRIFTUNG_MouseDown(object sender, MouseButtonEventArgs e)
        {
            switch (Text_Position)
            {
                case Position.LinksOben:
                    Links_Oben.Zurücksetzen();
                    Uebernehmen(Links_Oben);
                    break;

                case Position.RechtsOben:
                    Rechts_Oben.Zurücksetzen();
                    Uebernehmen(Rechts_Oben);
                    break;

                case Position.LinksUnten:
                    Links_Unten.Zurücksetzen();
                    Uebernehmen(Links_Unten);
                    break;

                case Position.RechtsUnten:
                    Rechts_Unten.Zurücksetzen();
                    Uebernehmen(Rechts_Unten);
                    break;

                case Position.Mitte:
                    Mitte.Zurücksetzen();
                    Uebernehmen(Mitte);
                    break;

                default:
                    break;
            }
            UpdateImage();
        }
        private void BTN_REMOVE_BESCH_ALL_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Remove_Beschriftung_ALL();
        }

        /// <summary>
        /// Resets each slot and loads each one in turn, ending with the Mitte slot in the editor.
        /// "---" in the profile label marks that no profile file is active.
        /// </summary>
        public void Remove_Beschriftung_ALL()
        {
            Links_Oben.Zurücksetzen();
            Uebernehmen(Links_Oben);
            Rechts_Oben.Zurücksetzen();
            Uebernehmen(Rechts_Oben);
            Links_Unten.Zurücksetzen();
            Uebernehmen(Links_Unten);
            Rechts_Unten.Zurücksetzen();
            Uebernehmen(Rechts_Unten);
            Mitte.Zurücksetzen();
            Uebernehmen(Mitte);

            UpdateImage();

            lbl_Profil.Content = "---";
        }

        /// <summary>
        /// Saves all five slots as a .rsz profile, then records the path in the profile label and
        /// in Einstellungen.AktiveProfilePath.
        /// </summary>
        private void btn_SAVE_MouseDown(object sender, MouseButtonEventArgs e)
        {
            string url_for_serialize = String.Empty;
            SaveFileDialog save = new SaveFileDialog();
            save.Filter = "rEASYze files (*.rsz)|*.rsz";
            // The profile label holds either the last saved or loaded path or "---". Only an
            // existing file is used to open the dialog at its folder and name.
            if (File.Exists(lbl_Profil.Content.ToString()) == true)
            {
                save.InitialDirectory = System.IO.Path.GetDirectoryName(lbl_Profil.Content.ToString());
                save.FileName = System.IO.Path.GetFileName(lbl_Profil.Content.ToString());

            }

            // ShowDialog returns a nullable bool, and its string form is "False" when the user
            // cancels.
            if (save.ShowDialog().ToString() == "False")
            {
                return;
            }

            if (save.FileName == string.Empty)
            {
                return;
            }
            // Adds ".rsz" only when the chosen name has no extension: "wm" becomes "wm.rsz", and a
            // name with another extension keeps it.
            if (System.IO.Path.HasExtension(save.FileName) == false)
            {
                url_for_serialize = save.FileName + ".rsz";
            }
            else
            {
                url_for_serialize = save.FileName;
            }

            // Each slot is wrapped in a BeschriftungsBild_Save before the whole set is serialized.
            Beschriftung_Save beschriftung_Save = new Beschriftung_Save();
            beschriftung_Save.Links_Oben = new BeschriftungsBild_Save(this.Links_Oben);
            beschriftung_Save.Rechts_Oben = new BeschriftungsBild_Save(this.Rechts_Oben);
            beschriftung_Save.Links_Unten = new BeschriftungsBild_Save(this.Links_Unten);
            beschriftung_Save.Rechts_Unten = new BeschriftungsBild_Save(this.Rechts_Unten);
            beschriftung_Save.Mitte = new BeschriftungsBild_Save(this.Mitte);

            beschriftung_Save.Serialize(url_for_serialize);

            lbl_Profil.Content = url_for_serialize;

            Einstellungen.AktiveProfilePath = url_for_serialize;
        }
        /// <summary>
        /// Asks for a .rsz profile and hands the chosen path to Load. Cancelling or an empty name
        /// changes nothing.
        /// </summary>
        private void btn_LOAD_MouseDown(object sender, MouseButtonEventArgs e)
        {
            string url_for_deserialize = String.Empty;

            OpenFileDialog open = new OpenFileDialog();
            open.Filter = "rEASYze files (*.rsz)|*.rsz";
            open.Multiselect = false;

            if (open.ShowDialog().ToString() == "False")
            {
                return;
            }

            if (open.FileName == string.Empty)
            {
                return;
            }
            url_for_deserialize = open.FileName;
            Load(url_for_deserialize);
        }




        /// <summary>
        /// Loads a saved profile into the existing slot objects. A missing file returns silently
        /// and leaves everything, including the profile label, unchanged.
        /// </summary>
        public void Load(string path)
        {
            if (File.Exists(path) == false)
            {
                return;
            }

            Beschriftung_Save beschriftung_Save = new Beschriftung_Save();
            Beschriftung_Save save = beschriftung_Save.Deserialize(path);
            // Each slot copies its data in through its own Load method, so these slot objects stay
            // the same instances.
            this.Links_Oben.Load(save.Links_Oben);
            this.Rechts_Oben.Load(save.Rechts_Oben);
            this.Links_Unten.Load(save.Links_Unten);
            this.Rechts_Unten.Load(save.Rechts_Unten);
            this.Mitte.Load(save.Mitte);

            // Shows the centre slot in the editor after loading.
            Uebernehmen(Mitte);
            // Renders only while the control is visible. A hidden control keeps the loaded slots
            // without drawing them.
            if (this.Visibility == Visibility.Visible)
            {
                UpdateImage();
            }

            lbl_Profil.Content = path.ToString();


            Einstellungen.AktiveProfilePath = path.ToString();


            beschriftung_Save = null;
            save = null;
        }

        /// <summary>
        /// Collapses the watermark preset panel to zero height when the pointer leaves it.
        /// </summary>
        private void Watermark_Stackpanel_MouseLeave(object sender, MouseEventArgs e)
        {
            Watermark_Stackpanel.Height = 0;
        }

        /// <summary>
        /// Each click on the image area opens the preset panel to a height of 40 or closes it to 0.
        /// </summary>
        private void Image_Grid_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (Watermark_Stackpanel.Height == 0)
            {
                Watermark_Stackpanel.Height = 40;
            }
            else
            {
                Watermark_Stackpanel.Height = 0;
            }
        }
    }
}
