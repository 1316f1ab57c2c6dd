/*
 * A clickable label tile: ButtonText shows its text in lbl_Name, and Aktivate switches the bg_grid
 * background between the shared Einstellungen.Aktive_Brush and plain white. Hovering dims the grid
 * until the pointer leaves. Each setter stores the value in its backing field and updates the
 * visuals at once, so a property can be set before the control is shown and the display already
 * matches.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace ImageResizer
{
    /// <summary>
    /// Interaction logic for DesignButton.xaml
    /// </summary>
    public partial class DesignButton : UserControl
    {
        private string _buttonText;

        public string ButtonText
        {
            get { return _buttonText; }
            set
            {
                _buttonText = value;
                lbl_Name.Content = _buttonText;
            }
        }
        private bool _aktivate;

        public bool Aktivate
        {
            get { return _aktivate; }
            set
            {
                _aktivate = value;

                if(_aktivate)
                {
                    bg_grid.Background = Einstellungen.Aktive_Brush;
                }
                else
                {
                    bg_grid.Background = System.Windows.Media.Brushes.White;
                }
            }
        }
        public DesignButton()
        {
            InitializeComponent();

            bg_grid.MouseMove += new MouseEventHandler(bg_grid_MouseMove);
            bg_grid.MouseLeave += new MouseEventHandler(bg_grid_MouseLeave);

            this.Cursor = Cursors.Hand;
        }

        void bg_grid_MouseLeave(object sender, MouseEventArgs e)
        {
            bg_grid.Opacity = 1;
            bg_grid.InvalidateVisual();
        }

        void bg_grid_MouseMove(object sender, MouseEventArgs e)
        {
            // MouseMove fires repeatedly while the pointer is over the grid, so this sets the same
            // 0.3 opacity each time; MouseLeave puts it back to 1.
            bg_grid.Opacity = 0.3;
            bg_grid.InvalidateVisual();
        }

    }
}
