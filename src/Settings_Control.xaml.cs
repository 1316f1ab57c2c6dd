using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für Settings_Control.xaml
    /// </summary>
    public partial class Settings_Control : UserControl
    {
        /// <summary>
        /// Factor from 0 to 2; 1.0 leaves the image unchanged.
        /// </summary>
        private double Wert;

        public Settings_Control()
        {
            InitializeComponent();

            Rect_Wert.Fill = Einstellungen.Aktive_Brush;
            Zurücksetzen();
        }

        public double Get_Value()
        {
            return Wert;
        }

        public void Zurücksetzen()
        {
            Set_Value(1.0);
        }

        /// <summary>
        /// A click sets the value from the click position: left 0, middle 1, right 2. This runs
        /// before the MouseDown handlers, so ColorSetting_Grid already reads the new value.
        /// </summary>
        protected override void OnMouseDown(MouseButtonEventArgs e)
        {
            Set_Value(2 * e.GetPosition(this).X / ActualWidth);
            base.OnMouseDown(e);
        }

        private void Set_Value(double wert)
        {
            Wert = wert;
            Spalte_Wert.Width = new GridLength(Wert, GridUnitType.Star);
            Spalte_Rest.Width = new GridLength(2 - Wert, GridUnitType.Star);
            lbl_Wert.Content = Wert.ToString("0.00");
        }
    }
}
