/*
 * Info dialog that centres itself over the application's main window and opens a fixed web address
 * from each of its two hyperlinks.
 */
using System;
using System.Diagnostics;
using System.Windows;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für Info_Window.xaml
    /// </summary>
    public partial class INFO_Window : Window
    {
        #region [ Constructor ]

        public INFO_Window()
        {
            this.InitializeComponent();

            this.Owner = Application.Current.MainWindow;
            this.WindowStartupLocation = WindowStartupLocation.CenterOwner;
        }

        #endregion

        /// <summary>
        /// Any exception thrown while starting the process is caught and ignored, so a failed
        /// launch leaves the dialog open and unchanged.
        /// </summary>
        private void Hyperlink_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                ProcessStartInfo sInfo = new ProcessStartInfo("http://www.sample-vendor.example/");
                Process.Start(sInfo);
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Works like Hyperlink_Click, but with a different fixed address.
        /// </summary>
        private void Hyperlink_FB_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                ProcessStartInfo sInfo = new ProcessStartInfo("https://www.facebook.com/samplevendor");
                Process.Start(sInfo);
            }
            catch (Exception) { }
        }
    }
}
