/*
 * A WPF tile that shows one CollageBild as an ImageBrush filling Rect_image and lets the user
 * load, rotate or clear its picture. Tiles swap list positions by drag and drop: OnMouseMove packs
 * AktiveImage into a DataObject, and OnDrop on the target tile reads it back, exchanges the two
 * PositionInList values and raises Finish_Drop for the owner. Clicking the image toggles the
 * Preview_Grid overlay through Aktivate, and Print hides it. AktiveImage is null until SetImage or
 * Zurücksetzen runs, and several handlers return early while it is null. Every new brush copies
 * StretchMode so a chosen stretch survives image changes.
 */
namespace ImageResizer
{
    using Microsoft.Win32;

    using System;
    using System.ComponentModel;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Media;
    using System.Windows.Media.Effects;
    using System.Windows.Media.Imaging;
    using System.Windows.Input;
    using System.IO;
    using System.Windows.Controls.Primitives;

    /// <summary>
    /// Interaktionslogik für Collage_Image.xaml
    /// </summary>
    public partial class Collage_Image : UserControl
    {
        /// <summary>
        /// The picture this tile shows; SetImage and Zurücksetzen replace the object, while
        /// SetNewImage, DeleteImage and rotating change it in place, so its PositionInList is kept.
        /// </summary>
        public CollageBild AktiveImage { get; private set; }

        /// <summary>
        /// Rebuilt on every image change, which is why Set_StretchMode must update both this brush
        /// and StretchMode.
        /// </summary>
        private ImageBrush AktiveBrush;

        #region Images

        /// <summary>
        /// Applied to every new brush; until Set_StretchMode is called it holds the enum default,
        /// Stretch.None.
        /// </summary>
        private Stretch StretchMode;
        #endregion

        #region Shape Änderung

        /// <summary>
        /// Built once in the constructor and attached to or removed from Rect_image by Set_Shadow.
        /// </summary>
        private DropShadowEffect Shadow_Effect;

        /// <summary>
        /// Whether the preview overlay is meant to be shown; flipped by clicks on the image.
        /// </summary>
        private bool IsAktivated { get; set; }

        #endregion

        #region Dropping  And Maping
        /// <summary>
        /// Raised after a swap in OnDrop, and also for drops without FileDrop data; not raised when
        /// the payload is not a CollageBild or this tile has no image.
        /// </summary>
        public event EventHandler Finish_Drop;
        protected virtual void OnFinish_Drop(EventArgs e)
        {
            // Copying the delegate to a local keeps the null check and the call on the same
            // subscriber list.
            EventHandler handler = Finish_Drop;
            if (handler != null) handler(this, e);
        }

        #endregion

        /////////////////////////////////////////////////////////////////////
        /////////Creater//Konstruktor////////////////////////////////////////
        /////////////////////////////////////////////////////////////////////
        #region Create_Controls
        public Collage_Image()
        {
            // Must run first, since the lines below use Preview_Grid and the other XAML elements
            // it creates.
            InitializeComponent();
            // Events
            this.MouseMove += new MouseEventHandler(Collage_Image_MouseMove);
            this.MouseLeave += new MouseEventHandler(Collage_Image_MouseLeave);
            this.MouseDown += Collage_Image_MouseDown;

            Preview_Grid.Visibility = Visibility.Hidden;

            // Finische
            this.DragEnter += new DragEventHandler(Collage_Image_DragEnter);
            // Without AllowDrop WPF never routes drops to OnDrop.
            this.AllowDrop = true;
            IsAktivated = false;

            //Init DropShadowEffect
            Shadow_Effect = new DropShadowEffect();
            // Gray goes through its string form to get a Color; the shadow sits 10 units off at
            // half opacity.
            Shadow_Effect.Color = (Color)ColorConverter.ConvertFromString(Brushes.Gray.ToString());
            Shadow_Effect.ShadowDepth = 10;
            Shadow_Effect.Opacity = 0.5;

            // Smooths the downscaled bitmaps that SetNewImage decodes.
            this.VisualBitmapScalingMode = BitmapScalingMode.HighQuality;
        }

        void Collage_Image_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // The position is taken relative to Rect_image, in whose coordinates the hit test
            // runs, and the toggle happens only when it hits Rect_image.
            HitTestResult result = VisualTreeHelper.HitTest(Rect_image, e.GetPosition(Rect_image));
            if (result != null)
            {
                // Aktivate(false) leaves the overlay visible on an empty tile, so there the next
                // click flips the flag back to true and keeps it shown.
                IsAktivated = !IsAktivated;
                Aktivate(IsAktivated);
            }

        }

        /// <summary>
        /// Shows the overlay with a 1-unit outline when the tile is empty and none when it has an
        /// image; hiding only happens for a tile with an image, so an empty tile keeps its overlay.
        /// </summary>
        public void Aktivate(bool aktivate)
        {
            if(AktiveImage==null)
                return;

            if (aktivate)
            {
                Preview_Grid.Visibility = Visibility.Visible;
                IsAktivated = true;

                if (AktiveImage.ImageUrl == string.Empty)
                {
                    Preview_Rect.StrokeThickness = 1;
                }
                else
                {
                    Preview_Rect.StrokeThickness = 0;
                }
            }
            else
            {
                if (AktiveImage.ImageUrl != string.Empty)
                {
                    Preview_Grid.Visibility = Visibility.Hidden;
                    IsAktivated = false;
                }
            }
        }

        /// <summary>
        /// Unlike Aktivate(false), hides the overlay whether or not an image is loaded.
        /// </summary>
        public void Print()
        {
            Preview_Grid.Visibility = Visibility.Hidden;
            IsAktivated = false;
        }


        #endregion
        /////////////////////////////////////////////////////////////////////
        #region Mapping
        private void Collage_Image_DragEnter(object sender, DragEventArgs e)
        {
            // Only FileDrop data gets the Move effect; anything else keeps the effects WPF set.
            if (e.Data.GetDataPresent(DataFormats.FileDrop, false) == true)
            {
                e.Effects = DragDropEffects.Move;
            }
        }

        /// <summary>
        /// wenn elemente gemappt werden
        /// </summary>
        /// <param name="e"></param>
        protected override void OnDrop(DragEventArgs e)
        {
            base.OnDrop(e);

            try
            {
                if (e.Data.GetDataPresent(DataFormats.FileDrop))
                {

                    // The FileDrop slot carries the CollageBild set in OnMouseMove, not a file
                    // list; for a real file drop the cast gives null and the drop ends here.
                    CollageBild Drag_source = e.Data.GetData(DataFormats.FileDrop) as CollageBild;
                    if (Drag_source == null || AktiveImage == null)
                        return;

                    //get the position in the list
                    int targetPosition = AktiveImage.PositionInList;
                    int sourcePosition = Drag_source.PositionInList;

                    // Only the two PositionInList values are swapped here; the tiles keep their
                    // images until Finish_Drop subscribers act on the new positions.
                    AktiveImage.PositionInList = sourcePosition;
                    Drag_source.PositionInList = targetPosition;

                    Drag_source = null;

                    // Only reports the outcome to the drag source; the swap above is the same with
                    // or without Ctrl.
                    if (e.KeyStates.HasFlag(DragDropKeyStates.ControlKey))
                    {
                        e.Effects = DragDropEffects.Copy;
                    }
                    else
                    {
                        e.Effects = DragDropEffects.Move;
                    }
                    
                }
                e.Handled = true;

                OnFinish_Drop(e);
            }
            catch (Exception ee)
            {
                // Any exception during the drop is shown to the user instead of propagating.
                MessageBox.Show(ee.Message);
            }
        }

        /// <summary>
        /// A drag starts on any move with the left button held; DoDragDrop blocks until the drop
        /// ends.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);

            //Left Click (Drag)
            if (e.LeftButton == MouseButtonState.Pressed)
            {
                if (AktiveImage == null)
                    return;

                
                //Set the Data that needs to be dragged and dropped
                var data = new DataObject();
                // Stored under the FileDrop key so OnDrop on another tile can read it with the
                // same format.
                data.SetData(DataFormats.FileDrop, AktiveImage);

                //Start Drag Drop and drop Copy or just move it
                DragDrop.DoDragDrop(this, data, DragDropEffects.Copy | DragDropEffects.Move);
                
            }
        }

        private void Collage_Image_MouseLeave(object sender, MouseEventArgs e)
        {

        }

        private void Collage_Image_MouseMove(object sender, MouseEventArgs e)
        {
        }

        #endregion

        /////////////////////////////////////////////////////////////////////
        /////////// bilder und einstellung////////////////////////////////////////
        /////////////////////////////////////////////////////////////////////
        #region image
        private void BTN_BROWSE_MouseDown(object sender, MouseButtonEventArgs e)
        {
            //Open Winodw 

            OpenFileDialog dlg = new OpenFileDialog();
            //Nur für Bilder 
            dlg.Filter = "Image Files(*.JPG;*.PNG;*.TIF;*.GIF;*.BMP)|*.JPG;*.PNG;*.TIF;*.GIF;*.BMP";
            //Show
            dlg.ShowDialog();
            //set
            if (dlg.FileName != string.Empty)
            {
                 // A cancelled dialog leaves FileName empty, so nothing is loaded.
                 SetNewImage(dlg.FileName);
            }
        }

        
        /// <summary>
        /// Resets the tile, then adopts the given CollageBild; if building the brush throws, the
        /// error is swallowed and the tile stays reset.
        /// </summary>
        public void SetImage(CollageBild image)
        {
            if (image == null)
                return;

            Zurücksetzen();
            
            //Bilder set
            try
            {
                   AktiveBrush = new ImageBrush(image.Image);
                   AktiveBrush.Stretch = StretchMode;

                    AktiveImage = image;
                    lbl_Beschriftung.Content = Path.GetFileName(AktiveImage.ImageUrl);

                    Rect_image.Fill = AktiveBrush;
                
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Loads a file into the current AktiveImage, decoded down to fit 640x480 using the factor
        /// of the longer side.
        /// </summary>
        private void SetNewImage(string path)
        {
            if (path == string.Empty)
                return;
          
            try
            {
                #region Berechne Größe

                // This GDI+ bitmap is only read for its pixel size and is disposed as soon as that
                // is read.
                System.Drawing.Bitmap tmp = new System.Drawing.Bitmap(path);

                // Example: 1600x900 gives w=0.4 and h about 0.53; width is larger, so faktor 0.4
                // yields 640x360. A 1000x2000 portrait uses h=0.24, giving 240x480.
                double w = tmp.Width > 640 ? 640.0 / tmp.Width : 1;
                double h = tmp.Height > 480 ? 480.0 / tmp.Height : 1;
                double faktor = tmp.Width > tmp.Height ? w : h;

                double breite =tmp.Width * faktor;
                double höhe =tmp.Height * faktor;
                tmp.Dispose();
                #endregion

                BitmapImage bitmap = new BitmapImage();
                bitmap.BeginInit();
                bitmap.UriSource = new System.Uri(path, UriKind.RelativeOrAbsolute);
                // Both decode sizes are set, so the bitmap is decoded at exactly the computed
                // size.
                bitmap.DecodePixelWidth =(int)breite;
                bitmap.DecodePixelHeight = (int)höhe;
                bitmap.EndInit();
                // The existing CollageBild is updated, not replaced, so its list position is
                // preserved.
                AktiveImage.Image = bitmap;
                AktiveImage.ImageUrl = path;

                AktiveBrush = new ImageBrush(bitmap);
                AktiveBrush.Stretch = StretchMode;

                Rect_image.Fill = AktiveBrush;

                lbl_Beschriftung.Content = Path.GetFileName(AktiveImage.ImageUrl);

                bitmap = null;
                tmp = null;
            }
            catch (Exception ee)
            {
                MessageBox.Show(ee.Message);
            }
        }

        /// <summary>
        /// Gives the tile a fresh CollageBild and an empty brush; the previous object is no longer
        /// referenced by the tile.
        /// </summary>
        public void Zurücksetzen()
        {
            AktiveImage = new CollageBild();
            AktiveBrush = new ImageBrush();

            Rect_image.Fill = AktiveBrush;
        }

        /// <summary>
        /// Set radius up to the control
        /// </summary>
        /// <param name="radius"></param>
        public void Set_Radius(int radius)
        {
            Rect_image.RadiusX = radius;
            Rect_image.RadiusY = radius;
        }

        public void Set_Margin(int margin)
        {
            // The image, overlay and label get the same margin so they stay aligned.
            Rect_image.Margin = new Thickness(margin);
            Preview_Grid.Margin = new Thickness(margin);

            lbl_Beschriftung.Margin = new Thickness(margin);

        }

        /// <summary>
        /// wie soll das Bild gezeichnet werden (bzw. gestreckt)
        /// </summary>
        /// <param name="mode"></param>
        public void Set_StretchMode(Stretch mode)
        {
            // Updates the visible brush now and remembers the mode for brushes created later.
            AktiveBrush.Stretch = mode;
            this.StretchMode = mode;

        }

        public void Set_Beschriftung(bool beschriftung)
        {
            // The label is shown only when captions are enabled and an image file is set.
            if (beschriftung)
            {
                if (AktiveImage.ImageUrl != string.Empty)
                {
                    lbl_Beschriftung.Visibility = Visibility.Visible;

                }
                else
                {
                    lbl_Beschriftung.Visibility = Visibility.Hidden;
                }
            }
            else
            {
                lbl_Beschriftung.Visibility = Visibility.Hidden;
            }

        }

        public void Set_Shadow(bool shadow)
        {
            if (shadow)
            {
                Rect_image.Effect = Shadow_Effect;
            }
            else
            {
                Rect_image.Effect = null;
               
            } 
            // Requests a redraw so the effect change appears.
            Rect_image.InvalidateVisual();
        }


        #endregion
        /////////////////////////////////////////////////////////////////////
        // bilder EINSTELLUNG
        #region Einstellung
        /// <summary>
        /// creat a null image
        /// </summary>
        /// <returns></returns>
        public BitmapImage Null_Image()
        {
            // Builds a transparent 50x50 placeholder by drawing, rendering at 96 dpi, encoding to
            // PNG in memory and decoding that into a BitmapImage.
            DrawingVisual drawingVisual = new DrawingVisual();
            using (DrawingContext context = drawingVisual.RenderOpen())
            {
                context.DrawRectangle(Brushes.Transparent, null,
                    new System.Windows.Rect(0.0, 0.0, 50.0, 50.0));
            }

            //erstellt eine Rendertarget Image ----> ein neues Bild
            RenderTargetBitmap targetBitmap = new RenderTargetBitmap(50, 50,
                96, 96, PixelFormats.Default);
            //Rendere das Bild zu den erstellten DrawWisual
            targetBitmap.Render(drawingVisual);

            //Create a Image from the RenderTarget
            //kriwellöddel wie auch immer das einem Bitmapimage zu wnadeln
            PngBitmapEncoder pngInput = new PngBitmapEncoder();
            pngInput.Frames.Add(BitmapFrame.Create(targetBitmap));
            MemoryStream memoryStream = new MemoryStream();
            pngInput.Save(memoryStream);
            // Rewinds the stream after Save, otherwise decoding would start at its end.
            memoryStream.Position = 0;

            BitmapImage bitmap = new BitmapImage();
            bitmap.BeginInit();
            // OnLoad decodes during EndInit, which lets the stream be closed just after.
            bitmap.CacheOption = BitmapCacheOption.OnLoad;
            bitmap.StreamSource = memoryStream;
            bitmap.EndInit();
            memoryStream.Close();

            return bitmap;
        }

        private void BTN_Delete_MouseDown(object sender, MouseButtonEventArgs e)
        {
            DeleteImage();
        }
        /// <summary>
        /// Empties the tile in place: a transparent placeholder, an empty ImageUrl so Aktivate and
        /// Set_Beschriftung treat it as empty, and a hidden caption.
        /// </summary>
        public void DeleteImage()
        {
           
            AktiveImage.Image = Null_Image();
            AktiveImage.ImageUrl = string.Empty;
            AktiveBrush = new ImageBrush(AktiveImage.Image);
            AktiveBrush.Stretch = StretchMode;
            Rect_image.Fill = AktiveBrush;
            lbl_Beschriftung.Content = string.Empty;

            Set_Beschriftung(false);
        }

        private void BTN_ROTATE_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (AktiveImage == null)
                return;

            // An empty tile has nothing to rotate.
            if (AktiveImage.ImageUrl == string.Empty)
                return;

            // Resets the flag so the next click on the image counts as activating.
            IsAktivated = false;
            // Re-encodes the in-memory image and decodes it turned 90 degrees, so each click adds
            // a quarter turn; ImageUrl still names the unrotated file.
            MemoryStream stream = new MemoryStream(AktiveImage.ImageToByte(AktiveImage.Image));

            BitmapImage bi = new BitmapImage();
            bi.BeginInit();
            // OnLoad is required because the stream is closed right after the brush is built.
            bi.CacheOption = BitmapCacheOption.OnLoad;
            bi.Rotation = Rotation.Rotate90;
            bi.StreamSource = stream;
            bi.EndInit();

            AktiveImage.Image = bi;
            AktiveBrush = new ImageBrush(AktiveImage.Image);
            AktiveBrush.Stretch = StretchMode;
            Rect_image.Fill = AktiveBrush;

            stream.Close();
            bi = null;
        }

        #endregion
        /////////////////////////////////////////////////////////////////////
    }
}   
