/*
 * Shows a list of bitmaps one at a time in STK, with a "position / total" label and navigation by
 * the arrow controls or the Left and Right keys. The constructor stores the list, shows the first
 * image and attaches the hover, key and close handlers. Move_Left and Move_Right keep the index
 * between 0 and maxCount, then refresh the image and the label through Counter. Closing the window
 * drops the list, so later moves return early.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für PreviewWindow.xaml
    /// </summary>
    public partial class PreviewWindow : Window
    {
        List<BitmapImage> images;
        /// <summary>
        /// Highest valid index, Count - 1; for example, 3 images give 2.
        /// </summary>
        int maxCount;
        int Zähler;

        /// <summary>
        /// Keeps the caller's list itself and shows the first picture, since Zähler starts at 0.
        /// </summary>
        public PreviewWindow(List <BitmapImage> bilder)
        {
            InitializeComponent();

            images = bilder;

            if (images.Count == 0)
            {
                // With an empty list the window returns before any handlers are attached and
                // before Owner is set, so it shows no image and no counter.
                return;
            }
            maxCount = images.Count - 1;

            STK.Source = images[Zähler];


            btn_Left.MouseMove += (o, a) => { btn_Left.Opacity = 0.5; };
            btn_Left.MouseLeave += (o, a) => { btn_Left.Opacity = 1; };

            btn_Right.MouseMove += (o, a) => { btn_Right.Opacity = 0.5; };
            btn_Right.MouseLeave += (o, a) => { btn_Right.Opacity = 1; };

            Counter(Zähler);

            // Centers the preview over the application's main window.
            Owner = Application.Current.MainWindow;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;

            Closed += PreviewWindow_Closed;

            PreviewKeyDown += PreviewWindow_PreviewKeyDown;
        }

        private void PreviewWindow_Closed(object sender, EventArgs e)
        {
            // Releases the caller's list; the null check in the Move methods then stops
            // navigation.
            images = null;
        }

        /// <summary>
        /// Leaves images null, so both Move methods return without doing anything.
        /// </summary>
        public PreviewWindow()
        {
            InitializeComponent();
        }

        private void PreviewWindow_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Left)
            {
                Move_Left();
            }
            if (e.Key == Key.Right)
            {
                Move_Right();
            }
        }

        private void btn_Left_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Move_Left();
        }

        private void btn_Right_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Move_Right();
        }

        private void Move_Left()
        {
            if (images == null || images.Count == 0)
            {
                return;
            }

            // At the first image the index stays 0 and the same image is shown again, so there is
            // no wrap-around.
            if (Zähler > 0)
            {
                Zähler--;
            }                

            STK.Source = images[Zähler];
            Counter(Zähler);
        }
        private void Move_Right()
        {
            if (images == null || images.Count == 0)
            {
                return;
            }

            // The index is clamped at maxCount; with 3 images, a right move at index 2 stays at 2.
            if (Zähler < maxCount)
            {
                Zähler++;
            }

            STK.Source = images[Zähler];
            Counter(Zähler);
        }
        private void Counter(int zahl)
        {
            // Shows a one-based position, so index 0 of 3 images reads "1 / 3".
            lbl_ImgCounter.Content = (zahl+1) + " / " + images.Count;
        }
    }
}
