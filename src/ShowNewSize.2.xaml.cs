using System.Windows.Controls;

using System.Windows;
using System.Windows.Media;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für ShowNewSize.xaml
    /// </summary>
    public partial class ShowNewSize : UserControl
    {
     
        private Brush OrigBrush;
      

        public ShowNewSize()
        {
            InitializeComponent();
            // Captured after InitializeComponent, so this is the label's initial foreground, used
            // later to undo the highlight.
            OrigBrush = this.lbl_Original_Size.Foreground; 
        }

        public void SetSize(Size originalSize, Size newSize)
        {
            this.lbl_Original_Size.Content =  originalSize.Width.ToString() + " x " + originalSize.Height.ToString() + " px ";
            this.lbl_New_Size.Content = newSize.Width.ToString() + " x " + newSize.Height.ToString() + " px ";
           
            // Both width and height must match exactly; any difference highlights the new size.
            if(originalSize != newSize)
            {
                this.lbl_New_Size.Foreground = Einstellungen.Aktive_Brush;
            }
            else
            {
                this.lbl_New_Size.Foreground = OrigBrush;
            }
        }

        public void Zurücksetzen()
        {
            this.lbl_Original_Size.Content = " - - -";
            this.lbl_New_Size.Content = " - - -";

            // Resetting also clears any highlight left by SetSize.
            this.lbl_New_Size.Foreground = OrigBrush;
        }

       
        
    }
}
