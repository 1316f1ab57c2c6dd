using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace ImageResizer
{
    /// <summary>
    /// A clickable button as a Grid: its transparent background takes clicks where no content
    /// lies, it shows the hand cursor, and it is at least 30 x 30 when no size is set.
    /// </summary>
    public class ButtonGrid : Grid
    {
        public ButtonGrid()
        {
            Background = Brushes.Transparent;
            MinWidth = 30;
            MinHeight = 30;
            Cursor = Cursors.Hand;
        }
    }
}
