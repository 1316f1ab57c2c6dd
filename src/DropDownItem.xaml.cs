/*
 * One row of a DropDownMenu: Beschreibung sets the label text and Orientation sets its horizontal
 * content alignment. The menu copies both to its own header when the row is added or chosen. The
 * label text turns Aktive_Brush while the pointer is over it and goes back to Normal_Brush when
 * the pointer leaves.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ImageResizer
{
    /// <summary>
    /// Interaction logic for DropDownItem.xaml
    /// </summary>
    public partial class DropDownItem : UserControl
    {

        private string beschreibung;

        public string Beschreibung
        {
            get { return beschreibung; }
            set 
            { 
                beschreibung = value;
                lbl_Text.Content = beschreibung;
            }
        }
        private HorizontalAlignment orientation;

        public HorizontalAlignment Orientation
        {
            get { return orientation; }
            set 
            { 
                orientation = value;
                lbl_Text.HorizontalContentAlignment = orientation;
            }
        }

        public DropDownItem()
        {
            InitializeComponent();
            lbl_Text.MouseMove += new MouseEventHandler(DropDownItem_MouseMove);
            lbl_Text.MouseLeave += new MouseEventHandler(DropDownItem_MouseLeave);
            // Set here as well as on leave, so the row starts in the normal colour before any
            // hover.
            lbl_Text.Foreground = Einstellungen.Normal_Brush;
        }

        void DropDownItem_MouseLeave(object sender, MouseEventArgs e)
        {
            lbl_Text.Foreground = Einstellungen.Normal_Brush;
        }

        void DropDownItem_MouseMove(object sender, MouseEventArgs e)
        {
            lbl_Text.Foreground = Einstellungen.Aktive_Brush;
        }
    }
}
