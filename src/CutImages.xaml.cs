/*
 * A WPF control that shows one image fitted into a 485 x 310 preview box, marks percentage margins
 * to cut from each side, and keeps watermark settings for five positions that are edited in an
 * embedded Beschriften_Grid. The four margin textboxes and the drag grid MOVE_Resize_Grid feed
 * each other: a drag writes percentages into the textboxes, and their TextChanged handlers move
 * the cut rectangle, the shaded borders and the drag grid. Preview, clipboard and save requests go
 * through the application's MainWindow. Most actions first check AktivePreviewImage and return
 * early when it is empty or null. Watermark edits run Bild_Beschriften, then the editor, then its
 * OK button, then Bild_Beschriften_Setzen, which copies the editor's settings back here.
 */
using ImageResizer;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;


namespace ImageResizer
{
    /// <summary>
    /// Interaction logic for CutImages.xaml
    /// </summary>
    public partial class CutImages : UserControl
    {
        /// <summary>
        /// formated Text for Watermark
        /// </summary>
        public FormattedText Formatierung;

        /// <summary>
        /// required Values for saved Watermark
        /// </summary>
        public BeschriftungsBild Links_Oben;
        /// <summary>
        /// With Links_Oben, these hold the watermark settings for the four corners and the centre.
        /// BeschriftungZurücksetzen replaces them with fresh objects, and Bild_Beschriften_Setzen
        /// replaces them with the editor's objects.
        /// </summary>
        public BeschriftungsBild Rechts_Oben;
        public BeschriftungsBild Links_Unten;
        public BeschriftungsBild Rechts_Unten;
        public BeschriftungsBild Mitte;

        /// <summary>
        /// Transparent Background for Watermark
        /// </summary>
        public System.Windows.Media.Brush HintergrundFarbe;

        #region required Values for Cut Method

        /// <summary>
        /// Cut amounts in percent of the preview grid, not in pixels, taken from the four
        /// textboxes. Each TextChanged handler rejects a value when it and the opposite side add up
        /// to more than 100.
        /// </summary>
        public int Unten { get; private set; }
        public int Oben { get; private set; }        
        public int Links { get; private set; }
        public int Rechts { get; private set; }

        #endregion

        #region required Values for Watermark
        /// <summary>
        /// Size of the watermark area. The constructor seeds 350 x 210, and UpdateBeschriftung
        /// replaces it with the rendered size of Beschriftungs_Grid.
        /// </summary>
        public int Beschr_Width { get; private set; }
        public int Beschr_Height { get; private set; }
        /// <summary>
        /// Set only by GetText, as breite / scale in integer division.
        /// </summary>
        public int TextSize { get; private set; }
        /// <summary>
        /// The position whose label was clicked last. It is set just before Bild_Beschriften opens
        /// the editor.
        /// </summary>
        public Position Text_Position { get; private set; }

        /// <summary>
        /// Has the same five names as BeschriftungsBild.Position but is a separate type. The label
        /// handlers use this enum, while the stored settings objects use the other one.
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
        /// Toggled by BTN_CUT_MouseDown and cleared by Cut_Zurücksetzen. While it is true, the
        /// textboxes are disabled and dragging does not change the margins.
        /// </summary>
        public bool Cutt { get; private set; }

        /// <summary>
        /// Set to true by BTN_CLIPBOARD_MouseDown before ConvertToImage. This control never sets it
        /// back to false.
        /// </summary>
        public bool ClipBoard { get; set; }

        /// <summary>
        /// Path of the image on show. It is null until the first image is set, and Zurücksetzen and
        /// RemoveImage set it to an empty string. Most handlers test for both.
        /// </summary>
        public string AktivePreviewImage { get; private set; }

        /// <summary>
        /// Refers to MainWindow's preview bitmap. ShowPreview takes it only in non-window mode
        /// while this control is visible.
        /// </summary>
        public BitmapImage AktiveImage { get; private set; }

        /// <summary>
        /// Whether a watermark is switched on for each position. Only Bild_Beschriften_Setzen sets
        /// them, from the editor, and BeschriftungZurücksetzen clears them. ShowBeschriftung
        /// combines them.
        /// </summary>
        private bool Beschriftung_LinksOben;
        private bool Beschriftung_RechtsOben;
        private bool Beschriftung_LinksUnten;
        private bool Beschriftung_RechtsUnten;
        private bool Beschriftung_Mitte;
        #endregion

        #region OwnEvent
        public event EventHandler MyEvent;

        protected virtual void ShowPreviewImage(EventArgs e)
        {            
            // Copies the delegate to a local first, so the null check and the call see the same
            // subscriber list even if a handler unsubscribes in between.
            EventHandler handler = MyEvent;
            if (handler != null)
            {
                handler(this, e);
            }
        }        
        #endregion

        /// <summary>
        /// Pixel size of the file on disk, read in SetPreviewImage. It differs from the preview
        /// grid's size, which is scaled to fit 485 x 310.
        /// </summary>
        public Size OriginalImageSize {get; private set; }
        private System.Windows.Size NewImageSize { get; set; }

        public Size Textlength = new Size(0, 0);

        /// <summary>
        /// The watermark editor. It shares BG_Content with the cut area, and the two are swapped by
        /// visibility in Bild_Beschriften and Bild_Beschriften_Setzen.
        /// </summary>
        public Beschriften_Grid BeschrWindow = new Beschriften_Grid();

        public CutImages()
        {
            // Must run first, because the named XAML elements used below are null until it has
            // run.
            InitializeComponent();
            Beschr_Width = 350;
            Beschr_Height = 210;

            //Whatermark Option Highlight MouseOver Image            

            UpdateBeschriftung();

            #region Beschriftungs Items MouseOvererEvents
            // Hover highlight: each position label goes to full opacity under the mouse and to 0.6
            // when the mouse leaves.
            lbl_LinksOben.MouseMove += (o, a) => { lbl_LinksOben.Opacity = 1; };
            lbl_LinksOben.MouseLeave += (o, a) => { lbl_LinksOben.Opacity = 0.6; };

            lbl_RechtsOben.MouseMove += (o, a) => { lbl_RechtsOben.Opacity = 1; };
            lbl_RechtsOben.MouseLeave += (o, a) => { lbl_RechtsOben.Opacity = 0.6; };

            lbl_LinksUnten.MouseMove += (o, a) => { lbl_LinksUnten.Opacity = 1; };
            lbl_LinksUnten.MouseLeave += (o, a) => { lbl_LinksUnten.Opacity = 0.6; };

            lbl_RechtsUnten.MouseMove += (o, a) => { lbl_RechtsUnten.Opacity = 1; };
            lbl_RechtsUnten.MouseLeave += (o, a) => { lbl_RechtsUnten.Opacity = 0.6; };

            lbl_Mitte.MouseMove += (o, a) => { lbl_Mitte.Opacity = 1; };
            lbl_Mitte.MouseLeave += (o, a) => { lbl_Mitte.Opacity = 0.6; };
            #endregion

            //Preview Window - Whatermark
            BeschriftungZurücksetzen();

            this.SnapsToDevicePixels = true;

            #region Beschriftung PreviewWindow Configure
            // The editor is added hidden. GetCutImageGrid hands it a reference to this control,
            // and its OK button is routed to btn_OKEY_MouseDown, which stores the edited settings
            // and hides it again.
            BG_Content.Children.Add(BeschrWindow);
            BeschrWindow.Visibility = Visibility.Hidden;
            BeschrWindow.GetCutImageGrid(this);
            BeschrWindow.btn_OKEY.MouseDown += btn_OKEY_MouseDown;
            #endregion
        }

        /// <summary>
        /// Font size comes from integer division. For example, breite 1200 and scale 50 give 24,
        /// and breite 30 and scale 50 give 0. A scale of 0 throws DivideByZeroException. The result
        /// is also stored in Formatierung and TextSize, and the text is shaped with the current
        /// culture.
        /// </summary>
        public FormattedText GetText(string text, FlowDirection dir, int breite, int scale, Typeface schriftart, Brush farbe)
        {
            TextSize = breite / scale;
            Formatierung = new FormattedText(
                text,
                System.Globalization.CultureInfo.CurrentCulture,
                dir,
                schriftart,
                TextSize,
                farbe);

            return Formatierung;
        }
        #region METODEN

        #region Textbox Changes

        private void txt_Unten_TextChanged(object sender, TextChangedEventArgs e)
        {
            #region Convert & Apply Down Cut Pixels
            try
            {
                // Convert.ToInt16 throws on text that is not a number, including the empty string,
                // so typing letters or deleting every digit ends in the catch block. The sum check
                // keeps top plus bottom at 100 percent or less.
                if (Convert.ToInt16(txt_Unten.Text) + Oben > 100)
                {
                    // Clear raises TextChanged again with an empty string. That throws, and the
                    // catch writes "0", which passes the check. So an over-limit entry ends with
                    // Unten at 0.
                    txt_Unten.Clear();
                    RezizeRectangle.Margin = new System.Windows.Thickness(RezizeRectangle.Margin.Left, RezizeRectangle.Margin.Top, RezizeRectangle.Margin.Right, 0);
                }
                else
                {
                    Unten = Convert.ToInt16(txt_Unten.Text);
                    // Turns the percentage into pixels. For example, a grid 310 high with Unten 20
                    // gives 310 / 100 * 20 = 62 pixels of bottom margin. The value keeps its
                    // fraction here, unlike in UpdateCutSize.
                    double untenmarg = Grid_BG.ActualHeight / 100 * Unten;
                    RezizeRectangle.Margin = new System.Windows.Thickness(RezizeRectangle.Margin.Left, RezizeRectangle.Margin.Top, RezizeRectangle.Margin.Right, untenmarg);
                    Unten_BG.Height = untenmarg;

                    // During a drag the value already comes from MOVE_Resize_Grid (see
                    // MOVE_Resize_Grid_MouseMove), so the drag grid is only updated when the user
                    // types.
                    if (!MOVE_Resize_Grid.is_Move)
                    {
                        MOVE_Resize_Grid.Set_Bottom((int)untenmarg);
                    }

                    UpdateBeschriftung();
                }
            }
            catch (Exception)
            {
                // Each assignment re-enters this handler. Setting "0" then applies a zero margin,
                // and SelectAll makes the next typed digit replace it.
                txt_Unten.Clear();
                txt_Unten.Text = "0";
                txt_Unten.SelectAll();
            } 
            #endregion                  
        }

        private void txt_Oben_TextChanged(object sender, TextChangedEventArgs e)
        {
            #region Convert & Apply Up Cut Pixels
            try
            {
                // Same steps as txt_Unten_TextChanged, but for the top edge, checked against Unten
                // and scaled by the grid height.
                if (Convert.ToInt16(txt_Oben.Text) + Unten > 100)
                {
                    txt_Oben.Clear();
                    RezizeRectangle.Margin = new System.Windows.Thickness(RezizeRectangle.Margin.Left, 0, RezizeRectangle.Margin.Right, RezizeRectangle.Margin.Bottom);
                }
                else
                {
                    Oben = Convert.ToInt16(txt_Oben.Text);
                    double obenMargin = Grid_BG.ActualHeight / 100 * Oben;
                    RezizeRectangle.Margin = new System.Windows.Thickness(RezizeRectangle.Margin.Left, obenMargin, RezizeRectangle.Margin.Right, RezizeRectangle.Margin.Bottom);
                    Oben_BG.Height = obenMargin;

                    if (!MOVE_Resize_Grid.is_Move)
                    {
                        MOVE_Resize_Grid.Set_Top((int)obenMargin);
                    }

                    UpdateBeschriftung();
                }
            }
            catch (Exception)
            {
                txt_Oben.Clear();
                txt_Oben.Text = "0";
                txt_Oben.SelectAll();
            }
                #endregion            
        }

        private void txt_Links_TextChanged(object sender, TextChangedEventArgs e)
        {
            #region Convert & Apply Left Cut Pixels
            try
            {
                // Same steps as txt_Unten_TextChanged, but for the left edge, checked against
                // Rechts and scaled by the grid width.
                if (Convert.ToInt16(txt_Links.Text) + Rechts > 100)
                {
                    txt_Links.Clear();
                    RezizeRectangle.Margin = new System.Windows.Thickness(0, RezizeRectangle.Margin.Top, RezizeRectangle.Margin.Right, RezizeRectangle.Margin.Bottom);
                }
                else
                {
                    Links = Convert.ToInt16(txt_Links.Text);
                    double linksMargin = Grid_BG.ActualWidth / 100 * Links;
                    RezizeRectangle.Margin = new System.Windows.Thickness(linksMargin, RezizeRectangle.Margin.Top, RezizeRectangle.Margin.Right, RezizeRectangle.Margin.Bottom);
                    Links_BG.Width = linksMargin;

                    if (!MOVE_Resize_Grid.is_Move)
                    {
                        MOVE_Resize_Grid.Set_Left((int)linksMargin);
                    }

                    UpdateBeschriftung();
                }
            }
            catch (Exception)
            {
                txt_Links.Clear();
                txt_Links.Text = "0";
                txt_Links.SelectAll();
            }
            #endregion            
        }

        private void txt_Rechts_TextChanged(object sender, TextChangedEventArgs e)
        {
            #region Convert & Apply Right Cut Pixels
            try
            {
                // Same steps as txt_Unten_TextChanged, but for the right edge, checked against
                // Links and scaled by the grid width.
                if (Convert.ToInt16(txt_Rechts.Text) + Links > 100)
                {
                    txt_Rechts.Clear();
                    RezizeRectangle.Margin = new System.Windows.Thickness(RezizeRectangle.Margin.Left, RezizeRectangle.Margin.Top, 0, RezizeRectangle.Margin.Bottom);
                }
                else
                {
                    Rechts = Convert.ToInt16(txt_Rechts.Text);
                    double rechtsMargin = Grid_BG.ActualWidth / 100 * Rechts;
                    RezizeRectangle.Margin = new System.Windows.Thickness(RezizeRectangle.Margin.Left, RezizeRectangle.Margin.Top, rechtsMargin, RezizeRectangle.Margin.Bottom);
                    Rechts_BG.Width = rechtsMargin;

                    if (!MOVE_Resize_Grid.is_Move)
                    {
                        MOVE_Resize_Grid.Set_Right((int)rechtsMargin);
                    }

                    UpdateBeschriftung();
                }
            }
            catch (Exception)
            {
                txt_Rechts.Clear();
                txt_Rechts.Text = "0";
                txt_Rechts.SelectAll();
            }
        #endregion
        }

        #endregion

        #region Methoden Cut Method

        public void Zurücksetzen()
        {
            // Returns the whole cut view to its empty state: a gray 485 x 310 box, cut mode off,
            // the editor hidden and the cut area shown. The watermark settings are left as they
            // are.
            Grid_BG.Width = 485;
            Grid_BG.Height = 310;
            Grid_BG.Background = System.Windows.Media.Brushes.Gray;
            Cut_Zurücksetzen();
            BeschrWindow.Visibility = Visibility.Hidden;
            BG_CutImage.Visibility = Visibility.Visible;
            AktivePreviewImage = string.Empty;
            txt_Links.Text = "0";
            txt_Rechts.Text = "0";
            txt_Oben.Text = "0";
            txt_Unten.Text = "0";
            Grid_BG.ToolTip = null;
        }

        public void RemoveImage()
        {
            // Unlike Zurücksetzen, this clears only the image and leaves the cut percentages, cut
            // mode and watermark settings alone. The editor is told to drop its image too.
            Grid_BG.Width = 485;
            Grid_BG.Height = 310;
            Grid_BG.Background = System.Windows.Media.Brushes.Gray;
            AktivePreviewImage = string.Empty;
            Grid_BG.ToolTip = null;
            BeschrWindow.RemoveImage();
        }

        public void BeschriftungZurücksetzen()
        {
            // Resets the editor first, then gives each position a fresh settings object tagged
            // with its position.
            BeschrWindow.Zurücksetzen();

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

            // An ARGB colour string: black at alpha 0x19 (25 of 255). Freeze makes the brush
            // immutable, which WPF needs before it can be shared across threads.
            HintergrundFarbe = new SolidColorBrush((Color)System.Windows.Media.ColorConverter.ConvertFromString("#19000000"));
            HintergrundFarbe.Freeze();

            lbl_LinksOben.Background = System.Windows.Media.Brushes.DarkGray;
            lbl_RechtsOben.Background = System.Windows.Media.Brushes.DarkGray;
            lbl_LinksUnten.Background = System.Windows.Media.Brushes.DarkGray;
            lbl_RechtsUnten.Background = System.Windows.Media.Brushes.DarkGray;
            lbl_Mitte.Fill = System.Windows.Media.Brushes.DarkGray;

            lbl_LinksOben.Tag = null;
            lbl_RechtsOben.Tag = null;
            lbl_LinksUnten.Tag = null;
            lbl_RechtsUnten.Tag = null;
            lbl_Mitte.Tag = null;

            // With all five flags false, ShowBeschriftung returns false until the editor's OK
            // button stores new settings.
            Beschriftung_LinksOben = false;
            Beschriftung_RechtsOben = false;
            Beschriftung_LinksUnten = false;
            Beschriftung_RechtsUnten = false;
            Beschriftung_Mitte = false;
        }

        #endregion

        #region Bild Anzeige
        public void SetImage(string path)
        {            
            // Any failure to read or decode is swallowed; the previous background and path stay.
            try
            {
                // Fits into the full 485 x 310 box, not the size an earlier image left the grid at.
                double widthSize = 485;
                double heightSize = 310;

                // Opened only to read the pixel size. GDI+ holds the file open until the bitmap is
                // disposed, which is done as soon as the size is read.
                System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(path);

                #region Bild zuschnitt
                double widthDiff = bitmap.Width / widthSize;
                double heightDiff = bitmap.Height / heightSize;

                // Scales by whichever side overflows the box more. For a 1920 x 1080 image,
                // widthDiff is 3.96 and heightDiff is 3.48, so scale = 485 / 1920, giving about
                // 485 x 272.8. Smaller images are scaled up: 100 x 50 gives scale 4.85 and 485 x
                // 242.5.
                double scale = widthDiff > heightDiff ? widthSize / bitmap.Width : heightSize / bitmap.Height;

                widthSize = bitmap.Width * scale;
                heightSize = bitmap.Height * scale;
                bitmap.Dispose();

                var image = new BitmapImage();
                image.BeginInit();
                image.CacheOption = BitmapCacheOption.Default;
                image.UriSource = new Uri(path, UriKind.RelativeOrAbsolute);

                // Decodes at the display size instead of full resolution. The casts truncate, so
                // 272.8 becomes 272, while the grid keeps the fractional height.
                image.DecodePixelWidth = (int)widthSize;
                image.DecodePixelHeight = (int)heightSize;

                image.EndInit();

                var brush = new ImageBrush(image);
                brush.Stretch = Stretch.Uniform;
                Grid_BG.Width = widthSize;
                Grid_BG.Height = heightSize;
                Grid_BG.Background = brush;
                // Set only once the image has loaded, so a failed file does not become active.
                AktivePreviewImage = path;

                image = null;
                bitmap = null;
                #endregion
            }
            catch (Exception)
            {
            }
        }

        public void SetPreviewImage(BitmapImage previewImage, string path)
        {
            try
            {
                #region Bild Ausschnitt für Anzeige errechnen
                // Like SetImage, always fits into the fixed 485 x 310 box.
                double widthSize = 485;
                double heightSize = 310;

                // BitmapSource Width and Height are in device-independent units, so the fit uses
                // those. The fit then follows the same steps as SetImage.
                double widthDiff = previewImage.Width / widthSize;
                double heightDiff = previewImage.Height / heightSize;

                double scale = widthDiff > heightDiff ? widthSize / previewImage.Width : heightSize / previewImage.Height;

                widthSize = previewImage.Width * scale;
                heightSize = previewImage.Height * scale;
                #endregion

                // Opens the source file separately to record its true pixel size, which the
                // preview bitmap does not supply. The file handle is released by Dispose right
                // after.
                System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(path);
                OriginalImageSize = new Size(bitmap.Width, bitmap.Height);
                bitmap.Dispose();
                bitmap = null;

                var brush = new ImageBrush(previewImage);
                brush.Stretch = Stretch.Uniform;
                Grid_BG.Width = widthSize;
                Grid_BG.Height = heightSize;
                // Forces a layout pass, so Grid_BG.ActualWidth and ActualHeight already show the
                // new size for anything that reads them next, such as UpdateCutSize.
                Grid_BG.UpdateLayout();
                Grid_BG.Background = brush;

                previewImage = null;                
            }
            catch (Exception)
            {
            }
        }
        #endregion

        #region Beschriftung

        public void UpdateBeschriftung()
        {
            // Insets the watermark area 10 pixels inside the cut rectangle on every side.
            // RenderSize shows the last layout pass, so the width and height read here lag behind
            // the new margin until layout runs again.
            Beschriftungs_Grid.Margin = new Thickness(RezizeRectangle.Margin.Left + 10, RezizeRectangle.Margin.Top + 10, RezizeRectangle.Margin.Right + 10, RezizeRectangle.Margin.Bottom + 10);
            Beschr_Width = (int)Beschriftungs_Grid.RenderSize.Width;
            Beschr_Height = (int)Beschriftungs_Grid.RenderSize.Height;
        }

        public void ShowPreview(string aktiveImage, bool window)
        {
            // Nothing happens without a path. Otherwise the path becomes the active image even if
            // SinglePreview then shows something else.
            if (aktiveImage == string.Empty || aktiveImage == null) return;
            AktivePreviewImage = aktiveImage;

            MainWindow mainWindow = System.Windows.Application.Current.MainWindow as MainWindow;
            mainWindow.SinglePreview(aktiveImage, window);

            // With window true, only SinglePreview acts. With window false, this control's own
            // preview is refreshed if it is visible, and the editor gets the path if it is
            // visible.
            if (!window)
            {
                if (this.Visibility == Visibility.Visible)
                {
                    // Called after SinglePreview, whose mainWindow.AktivePreviewImage it reads.
                    SetPreviewImage(mainWindow.AktivePreviewImage, AktivePreviewImage);
                    AktiveImage = mainWindow.AktivePreviewImage;
                }

                if (BeschrWindow.Visibility == Visibility.Visible)
                {
                    BeschrWindow.Set_AktiveImage(AktivePreviewImage);
                }
            }
        }

        #region Click Events

        // Cutmethod & Watermark Button Events
        #region Watermark Click Events

        public void lbl_LinksOben_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // Each of the five label handlers records the clicked position, then opens the editor
            // for it through Bild_Beschriften.
            Text_Position = Position.LinksOben;
            Bild_Beschriften(Text_Position);
        }

        public void lbl_RechtsOben_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Text_Position = Position.RechtsOben;
            Bild_Beschriften(Text_Position);
        }

        public void lbl_LinksUnten_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Text_Position = Position.LinksUnten;
            Bild_Beschriften(Text_Position);
        }

        public void lbl_RechtsUnten_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Text_Position = Position.RechtsUnten;
            Bild_Beschriften(Text_Position);
        }

        public void lbl_Wasserzeichen_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Text_Position = Position.Mitte;
            Bild_Beschriften(Text_Position);
        }

        public Boolean ShowBeschriftung()
        {
            // True when at least one of the five positions has its watermark switched on, as last
            // stored by Bild_Beschriften_Setzen.
            if (!Beschriftung_LinksOben && !Beschriftung_RechtsOben && !Beschriftung_LinksUnten && !Beschriftung_RechtsUnten && !Beschriftung_Mitte)
            {
                return false;
            }
            else
            {
                return true;
            }
        }
        #endregion

        private void btn_Preview_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // Asks MainWindow for the preview in window mode, so this control's own preview grid
            // is not updated.
            if (AktivePreviewImage == string.Empty) return;
            ShowPreview(AktivePreviewImage, true);
        }

        private void BTN_CUT_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (AktivePreviewImage == string.Empty || AktivePreviewImage == null) return;
            // Each click flips cut mode. Zuschneiden then either applies it or undoes it.
            Cutt = !Cutt;
            Zuschneiden(Cutt);
        }

        private void Zuschneiden(bool cut)
        {
            if (AktivePreviewImage == string.Empty || AktivePreviewImage == null) return;
            // In cut mode the preview is refreshed first. Then the on-screen rectangle, shading
            // and drag grid are set to zero, and the textboxes are locked without changing them.
            // Links, Rechts, Oben and Unten therefore keep their percentages while the overlay
            // shows no margins.
            if (cut)
            {
                ShowPreview(AktivePreviewImage, false);
                RezizeRectangle.Margin = new System.Windows.Thickness(0,0,0,0);
                UpdateBeschriftung();
                Links_BG.Width = 0;
                Rechts_BG.Width = 0;
                Oben_BG.Height = 0;
                Unten_BG.Height = 0;

                MOVE_Resize_Grid.Set_Left(0);
                MOVE_Resize_Grid.Set_Right(0);
                MOVE_Resize_Grid.Set_Top(0);
                MOVE_Resize_Grid.Set_Bottom(0);
                

                txt_Links.IsEnabled = false;
                txt_Rechts.IsEnabled = false;
                txt_Oben.IsEnabled = false;
                txt_Unten.IsEnabled = false;

                txt_Links.Foreground = System.Windows.Media.Brushes.Gray;
                txt_Rechts.Foreground = System.Windows.Media.Brushes.Gray;
                txt_Oben.Foreground = System.Windows.Media.Brushes.Gray;
                txt_Unten.Foreground = System.Windows.Media.Brushes.Gray;

                BTN_CUT.Background = Einstellungen.Aktive_Brush;
            }
            else
            {
                // Cut_Zurücksetzen writes "0" into the textboxes. Their TextChanged handlers set
                // the four percentages to 0 before the preview is refreshed.
                Cut_Zurücksetzen();

                ShowPreview(AktivePreviewImage, false);
            }
        }

        private void Cut_Zurücksetzen()
        {
            // Clears cut mode directly, so Zurücksetzen can also leave cut mode without going
            // through BTN_CUT.
            Cutt = false;

            txt_Links.IsEnabled = true;
            txt_Rechts.IsEnabled = true;
            txt_Oben.IsEnabled = true;
            txt_Unten.IsEnabled = true;

            txt_Links.Foreground = System.Windows.Media.Brushes.White;
            txt_Rechts.Foreground = System.Windows.Media.Brushes.White;
            txt_Oben.Foreground = System.Windows.Media.Brushes.White;
            txt_Unten.Foreground = System.Windows.Media.Brushes.White;

            // Setting the text raises TextChanged only when the text actually changes. A box
            // already showing "0" is left alone, and its value is already 0.
            txt_Links.Text = "0";
            txt_Rechts.Text = "0";
            txt_Oben.Text = "0";
            txt_Unten.Text = "0";

            RezizeRectangle.Margin = new System.Windows.Thickness(0, 0, 0, 0);

            BTN_CUT.Background = Einstellungen.Normal_Brush;
        }

        public void Bild_Beschriften(Position pos)
        {
            // Shows the editor in place of the cut area. The stored settings for the clicked
            // position are loaded into it when present, and on every path it gets the active image
            // path.
            if (AktivePreviewImage == string.Empty || AktivePreviewImage == null) return;

            BeschrWindow.Visibility = Visibility.Visible;
            BG_CutImage.Visibility = Visibility.Hidden;            

            switch (pos)
            {
                case Position.LinksOben:
                    {
                        if (Links_Oben != null)
                        {
                            BeschrWindow.Uebernehmen(Links_Oben);
                        }

                        BeschrWindow.Set_AktiveImage(AktivePreviewImage);
                        break;
                    }
                case Position.RechtsOben:
                    {
                        if (Rechts_Oben != null)
                        {
                            BeschrWindow.Uebernehmen(Rechts_Oben);
                        }

                        BeschrWindow.Set_AktiveImage(AktivePreviewImage);
                        break;
                    }
                case Position.LinksUnten:
                    {
                        if (Links_Unten != null)
                        {
                            BeschrWindow.Uebernehmen(Links_Unten);
                        }

                        BeschrWindow.Set_AktiveImage(AktivePreviewImage);
                        break;
                    }
                case Position.RechtsUnten:
                    {
                        if (Rechts_Unten != null)
                        {
                            BeschrWindow.Uebernehmen(Rechts_Unten);
                        }

                        BeschrWindow.Set_AktiveImage(AktivePreviewImage);
                        break;
                    }
                case Position.Mitte:
                    {
                        if (Mitte != null)
                        {
                            BeschrWindow.Uebernehmen(Mitte);
                        }

                        BeschrWindow.Set_AktiveImage(AktivePreviewImage);
                        break;
                    }
            }
        }

        public void btn_OKEY_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // Stores the edited settings and, with back true, returns to the cut view.
            Bild_Beschriften_Setzen(true);
        }

        public void Bild_Beschriften_Setzen(bool back)
        {
            #region Links_Oben

            //Aktueller Werte in Main Klasse speichern
            Links_Oben = BeschrWindow.Links_Oben;
            // The editor's object is taken over for this position, and its ShowBeschriftung value
            // decides the label's highlight: Aktive_Brush when on, DarkGray when off.
            Beschriftung_LinksOben = BeschrWindow.Links_Oben.ShowBeschriftung;

            if (Beschriftung_LinksOben)
            {
                lbl_LinksOben.Background = Einstellungen.Aktive_Brush;
            }
            else
            {
                lbl_LinksOben.Background = System.Windows.Media.Brushes.DarkGray;
            }

            #endregion

            #region Rechts_Oben

            //Aktueller Werte in Main Klasse speichern
            Rechts_Oben = BeschrWindow.Rechts_Oben;
            Beschriftung_RechtsOben = BeschrWindow.Rechts_Oben.ShowBeschriftung;

            if (Beschriftung_RechtsOben)
            {
                lbl_RechtsOben.Background = Einstellungen.Aktive_Brush;
            }
            else
            {
                lbl_RechtsOben.Background = System.Windows.Media.Brushes.DarkGray;
            }

            #endregion

            #region Links_Unten

            //Aktueller Werte in Main Klasse speichern
            Links_Unten = BeschrWindow.Links_Unten;
            Beschriftung_LinksUnten = BeschrWindow.Links_Unten.ShowBeschriftung;

            if (Beschriftung_LinksUnten)
            {
                lbl_LinksUnten.Background = Einstellungen.Aktive_Brush;
            }
            else
            {
                lbl_LinksUnten.Background = System.Windows.Media.Brushes.DarkGray;
            }

            #endregion

            #region Rechts_Unten

            //Aktueller Werte in Main Klasse speichern
            Rechts_Unten = BeschrWindow.Rechts_Unten;
            Beschriftung_RechtsUnten = BeschrWindow.Rechts_Unten.ShowBeschriftung;

            if (Beschriftung_RechtsUnten)
            {
                lbl_RechtsUnten.Background = Einstellungen.Aktive_Brush;
            }
            else
            {
                lbl_RechtsUnten.Background = System.Windows.Media.Brushes.DarkGray;
            }

            #endregion

            #region Mitte

            //Aktueller Werte in Main Klasse speichern
            Mitte = BeschrWindow.Mitte;
            // The centre marker is coloured through Fill instead of Background. Otherwise it
            // follows the same steps as the four corners.
            Beschriftung_Mitte = BeschrWindow.Mitte.ShowBeschriftung;

            if (Beschriftung_Mitte)
            {
                lbl_Mitte.Fill = Einstellungen.Aktive_Brush;
            }
            else
            {
                lbl_Mitte.Fill = System.Windows.Media.Brushes.DarkGray;
            }

            #endregion

            // Refresh preview
            ShowPreview(AktivePreviewImage, false);

            // Hide Whatermark Options
            if (back)
            {
                BeschrWindow.Visibility = Visibility.Hidden;
                BG_CutImage.Visibility = Visibility.Visible;
            }

            MainWindow mainWindow = System.Windows.Application.Current.MainWindow as MainWindow;
            // Told after the new settings are stored, so it sees the updated flags through
            // ShowBeschriftung.
            mainWindow.Check_EASYWatermark();

            this.UpdateLayout();            
        }

        #endregion

        private void BTN_CLIPBOARD_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (AktivePreviewImage == string.Empty || AktivePreviewImage == null) return;
            // The flag is set before ConvertToImage, which receives a list holding only the active
            // path.
            ClipBoard = true;

            MainWindow mainWindow = System.Windows.Application.Current.MainWindow as MainWindow;

            List<string> imagePath = new List<string>();
            imagePath.Add(AktivePreviewImage);
            mainWindow.ConvertToImage(imagePath);
        }

        private void BTN_SINGLE_SAVE_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (AktivePreviewImage == string.Empty || AktivePreviewImage == null) return;

            // Without the clipboard flag, ConvertToImage saves the image into a chosen folder.
            MainWindow mainWindow = System.Windows.Application.Current.MainWindow as MainWindow;
            mainWindow.ConvertToImage(new List<string>() { AktivePreviewImage });
        }

        #region Rezise_Move Methoden

        private void MOVE_Resize_Grid_MouseMove(object sender, MouseEventArgs e)
        {
            #region bei fertiger bewegung
            // Once a drag has ended, the watermark area and the textboxes take mouse input again.
            // This runs even in cut mode, because it comes before the Cutt check.
            if (!MOVE_Resize_Grid.is_Move)
            {
                Beschriftungs_Grid.IsEnabled = true;
                Beschriftungs_Grid.IsHitTestVisible = true;

                txt_Links.IsHitTestVisible = true;
                txt_Rechts.IsHitTestVisible = true;
                txt_Oben.IsHitTestVisible = true;
                txt_Unten.IsHitTestVisible = true;

                return;
            } 
            #endregion

            if (Cutt) return;

            if (Mouse.LeftButton == MouseButtonState.Pressed)
            {
                // Hit testing on the watermark area and textboxes is turned off during a drag, so
                // they do not catch the mouse as it passes over them.
                Beschriftungs_Grid.IsEnabled = false;
                Beschriftungs_Grid.IsHitTestVisible = false;

                txt_Links.IsHitTestVisible = false;
                txt_Rechts.IsHitTestVisible = false;
                txt_Oben.IsHitTestVisible = false;
                txt_Unten.IsHitTestVisible = false;

                // Turns pixel offsets into whole percentages by truncation. For example, Get_Left
                // 97 on a grid 485 wide gives 20.0, so 20, and 100 gives 20.6, still 20.
                int setLeft = (int)((MOVE_Resize_Grid.Get_Left() / Grid_BG.ActualWidth) * 100);
                int setRight = (int)((MOVE_Resize_Grid.Get_Right() / Grid_BG.ActualWidth) * 100);
                int setTop = (int)((MOVE_Resize_Grid.Get_Top() / Grid_BG.ActualHeight) * 100);
                int setBottom = (int)((MOVE_Resize_Grid.Get_Bottom() / Grid_BG.ActualHeight) * 100);

                // Writing the text raises the TextChanged handlers. They move the rectangle and
                // shading but leave MOVE_Resize_Grid alone, because is_Move is true.
                txt_Links.Text = setLeft.ToString();
                txt_Rechts.Text = setRight.ToString();
                txt_Oben.Text = setTop.ToString();
                txt_Unten.Text = setBottom.ToString();
            }            
        }

        #endregion

        #endregion

        #endregion

        #region Image Size

        public void SetImageSize(Size newS)
        {
            // Only stored here.
            NewImageSize = newS;
        }
           
        public void UpdateCutSize()
        {
            // Recomputes pixel margins from the stored percentages after the grid has changed
            // size, for example after SetPreviewImage. The results are truncated to whole pixels:
            // a grid 485 wide with Links 15 gives 72.75, so 72.
            int linksMargin = (int)((Grid_BG.ActualWidth / 100) * Links);
            int rechtsMargin = (int)((Grid_BG.ActualWidth / 100) * Rechts);
            int obenMargin = (int)((Grid_BG.ActualHeight / 100) * Oben);
            int untenMargin = (int)((Grid_BG.ActualHeight/ 100) * Unten);
                       
            RezizeRectangle.Margin = new System.Windows.Thickness(linksMargin, obenMargin, rechtsMargin, untenMargin);
            Links_BG.Width = linksMargin;
            Rechts_BG.Width = rechtsMargin;
            Oben_BG.Height = obenMargin ;
            Unten_BG.Height = untenMargin;
            UpdateBeschriftung();

            // Forces layout, so the new margins and inset take effect at once. MOVE_Resize_Grid is
            // not updated here.
            this.UpdateLayout();
        }
        #endregion
    }    
}
