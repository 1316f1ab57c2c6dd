/*
 * Holds a colour-adjustment panel whose six controls (brightness, contrast, saturation, red,
 * green, blue) feed their values into GetFilter and redraw a filtered preview. A base image is
 * fetched from the main window by SetOriginalImage. SetPreview then chains the filters over it and
 * paints the result as the preview's background brush. Each mouse press on a control stores that
 * control's value and re-renders, so GetFilter is the shared state between the controls and the
 * preview. Zurücksetzen returns everything to neutral, and Changed reports whether any control has
 * moved off 1.0.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Media.Effects;
using System.Drawing;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für ColorSetting_Grid.xaml
    /// </summary>
    public partial class ColorSetting_Grid : UserControl
    {
        /// <summary>
        /// Holds the intermediate filter result only while SetPreview runs; it is cleared at the
        /// end so only the brush keeps the rendered image.
        /// </summary>
        private BitmapImage aktiveImage;
        /// <summary>
        /// Unfiltered base image; every preview starts from it, and while it is null SetPreview
        /// does nothing.
        /// </summary>
        private BitmapImage OriginalImage;

        public bool IsSettingsAktive { get; set; }

        //--Contructor--------------------------------------------------------------------------------//
        public ColorSetting_Grid()
        {
            InitializeComponent();

            IsSettingsAktive = false;

            Control_Brightness.MouseDown += new MouseButtonEventHandler(Control_Brightness_MouseDown);
            Control_Contrast.MouseDown += new MouseButtonEventHandler(Control_Contrast_MouseDown);
            Control_Saturation.MouseDown += new MouseButtonEventHandler(Control_Saturation_MouseDown);

            Control_Red.MouseDown += new MouseButtonEventHandler(Control_Red_MouseDown);
            Control_Green.MouseDown += new MouseButtonEventHandler(Control_Green_MouseDown);
            Control_Blue.MouseDown += new MouseButtonEventHandler(Control_Blue_MouseDown);
        }

        /// <summary>
        /// Each handler copies its control's value into GetFilter before redrawing, so the preview
        /// always reflects all six current settings.
        /// </summary>
        private void Control_Blue_MouseDown(object sender, MouseButtonEventArgs e)
        {
            GetFilter.Blue_Value = (float)Control_Blue.Get_Value();
            SetPreview();
        }
        private void Control_Green_MouseDown(object sender, MouseButtonEventArgs e)
        {
            GetFilter.Green_Value = (float)Control_Green.Get_Value();
            SetPreview();
        }
        private void Control_Red_MouseDown(object sender, MouseButtonEventArgs e)
        {
            GetFilter.Red_Value = (float)Control_Red.Get_Value();
            SetPreview();
        }

        private void Control_Saturation_MouseDown(object sender, MouseButtonEventArgs e)
        {
            GetFilter.Saturation_Value = (float)Control_Saturation.Get_Value();
            SetPreview();
        }
        private void Control_Contrast_MouseDown(object sender, MouseButtonEventArgs e)
        {
            GetFilter.Contrast_Value = (float)Control_Contrast.Get_Value();
            SetPreview();
        }
        private void Control_Brightness_MouseDown(object sender, MouseButtonEventArgs e)
        {
            GetFilter.Brightness_Value = (float)Control_Brightness.Get_Value();
            SetPreview();
        }

        //------------------------------------------------------------------------------------------------------//
        public void SetPreview()
        {
            if (OriginalImage == null)
                return;

            // Filters run in a fixed order (brightness, contrast, saturation, colour), each taking
            // the previous stage's output and size; a stage is skipped when its value is 1.0. For
            // example, with brightness 1.2 and all else 1.0, only one GetFilterImage call happens.
            aktiveImage = OriginalImage;
            if (GetFilter.Brightness_Value != 1.0f) aktiveImage = GetFilter.GetFilterImage(GetFilter.Brightness(), (int)aktiveImage.Width, (int)aktiveImage.Height, aktiveImage);
            if (GetFilter.Contrast_Value != 1.0f) aktiveImage = GetFilter.GetFilterImage(GetFilter.Contrast(), (int)aktiveImage.Width, (int)aktiveImage.Height, aktiveImage);
            if (GetFilter.Saturation_Value != 1.0f) aktiveImage = GetFilter.GetFilterImage(GetFilter.Saturation(), (int)aktiveImage.Width, (int)aktiveImage.Height, aktiveImage);
            // The three colour channels share one filter pass, run if any one of them differs from
            // 1.0.
            if (GetFilter.Red_Value != 1.0f || GetFilter.Green_Value != 1.0f || GetFilter.Blue_Value != 1.0f) aktiveImage = GetFilter.GetFilterImage(GetFilter.Color(), (int)aktiveImage.Width, (int)aktiveImage.Height, aktiveImage);

            ImageBrush brush = new ImageBrush(aktiveImage);
            brush.Stretch = Stretch.Uniform;
            IMG_Preview.Background = brush;
            brush = null;

            aktiveImage = null;
        }
        public void SetOriginalImage(string source)
        {
            // Requires the application's main window to be a MainWindow. Show_Filters is off only
            // during SinglePreview and is set back to true afterwards.
            MainWindow win = System.Windows.Application.Current.MainWindow as MainWindow;
            win.Show_Filters = false;
            win.SinglePreview(source,false);
            win.Show_Filters = true;
            
            // Whatever SinglePreview left in AktivePreviewImage becomes the base for later
            // previews.
            OriginalImage = win.AktivePreviewImage;

            aktiveImage = OriginalImage;
            SetPreview();
        }

        private void btn_Zurücksetzen_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Zurücksetzen();
        }
        public void Zurücksetzen()
        {
            // Filter values and controls are reset before SetPreview, so the redraw shows the base
            // image with every stage skipped.
            GetFilter.Zurücksetzen();

            Control_Brightness.Zurücksetzen();
            Control_Contrast.Zurücksetzen();
            Control_Saturation.Zurücksetzen();

            Control_Red.Zurücksetzen();
            Control_Green.Zurücksetzen();
            Control_Blue.Zurücksetzen();

            SetPreview();

            GC.Collect();
        }

        /// <summary>
        /// After this, previews stay blank until SetOriginalImage supplies a new base.
        /// </summary>
        public void RemoveImage()
        {
            IMG_Preview.Background = null;

            OriginalImage = null;
            aktiveImage = null;
        }

        public bool Changed()
        {
            // Compares the controls' values, not the GetFilter values. For example, saturation at
            // 0.8 returns true even when the others are 1.0.
            if (Control_Brightness.Get_Value() != 1.0f
                || Control_Contrast.Get_Value() != 1.0f
                || Control_Saturation.Get_Value() != 1.0f
                || Control_Red.Get_Value() != 1.0f
                || Control_Green.Get_Value() != 1.0f
                || Control_Blue.Get_Value() != 1.0f
                )
                return true;

            return false;
        }

        private void btn_OKEY_MouseDown(object sender, MouseButtonEventArgs e)
        {

        }

    }
}
