/*
 * Shows an original size and a new size in pixels in two labels. When the sizes differ, the new
 * size is highlighted with Einstellungen.Aktive_Brush. The constructor saves the label's starting
 * color so the equal-size case and Zurücksetzen can restore it.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für ShowNewSize.xaml
    /// </summary>
    public partial class ShowNewSize : UserControl
    {
        Brush OrigBrush;

        public ShowNewSize()
        {
            InitializeComponent();

            OrigBrush = lbl_Original_Size.Foreground;
        }

        public void SetSize(Size originalSize, Size newSize)
        {
            lbl_Original_Size.Content = originalSize.Width + " x " + originalSize.Height + " px ";
            lbl_New_Size.Content = newSize.Width + " x " + newSize.Height + " px ";

            // Size equality compares width and height exactly, so 800 x 600 against 800 x 600
            // keeps the saved color.
            if (originalSize != newSize)
            {
                lbl_New_Size.Foreground = Einstellungen.Aktive_Brush;
            }
            else
            {
                lbl_New_Size.Foreground = OrigBrush;                
            }
        }
        public void Zurücksetzen()
        {
            lbl_Original_Size.Content = " - - -";
            lbl_New_Size.Content = " - - -";
            lbl_New_Size.Foreground = OrigBrush;
        }
    }
}
