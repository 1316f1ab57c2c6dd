using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace ImageResizer
{
    /// <summary>
    /// Klickbare Schaltfläche als Grid. Der Hintergrund wechselt zwischen Einstellungen.Normal_Brush
    /// und Einstellungen.Aktive_Brush; ohne gesetzten Hintergrund nimmt er Klicks über einen
    /// transparenten an. Ohne Größenangabe ist sie mindestens 30 x 30 groß.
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
