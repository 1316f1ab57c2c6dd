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
        /// Faktor von 0 bis 2; 1.0 lässt das Bild unverändert.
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
        /// Ein Klick setzt den Wert nach der Klickposition, links 0, Mitte 1, rechts 2. Das läuft
        /// vor den MouseDown-Handlern, so dass ColorSetting_Grid schon den neuen Wert liest.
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
