using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für MoveSizeControl.xaml: the draggable crop frame. The distances to the
    /// edges are pixels; a drag moves the edge nearest the click, or the whole frame when the click
    /// is inside and far from every edge.
    /// </summary>
    public partial class MoveSizeControl : UserControl
    {
        private enum Kante
        {
            Links,
            Rechts,
            Oben,
            Unten,
            Mitte
        }

        /// <summary>
        /// True while the frame is dragged with the mouse button down.
        /// </summary>
        public bool is_Move { get; private set; }

        private int Links;
        private int Rechts;
        private int Oben;
        private int Unten;

        private Kante Aktive_Kante;
        private Point Letzter_Punkt;

        public MoveSizeControl()
        {
            InitializeComponent();
        }

        public void Set_Left(int links)
        {
            Links = links;
            Rahmen_Setzen();
        }

        public void Set_Right(int rechts)
        {
            Rechts = rechts;
            Rahmen_Setzen();
        }

        public void Set_Top(int oben)
        {
            Oben = oben;
            Rahmen_Setzen();
        }

        public void Set_Bottom(int unten)
        {
            Unten = unten;
            Rahmen_Setzen();
        }

        public int Get_Left()
        {
            return Links;
        }

        public int Get_Right()
        {
            return Rechts;
        }

        public int Get_Top()
        {
            return Oben;
        }

        public int Get_Bottom()
        {
            return Unten;
        }

        private void Rahmen_Setzen()
        {
            Rahmen.Margin = new Thickness(Links, Oben, Rechts, Unten);
        }

        protected override void OnMouseDown(MouseButtonEventArgs e)
        {
            Letzter_Punkt = e.GetPosition(this);

            // Distance of the click to each edge of the frame; the nearest one is dragged.
            double links = Math.Abs(Letzter_Punkt.X - Links);
            double rechts = Math.Abs(ActualWidth - Rechts - Letzter_Punkt.X);
            double oben = Math.Abs(Letzter_Punkt.Y - Oben);
            double unten = Math.Abs(ActualHeight - Unten - Letzter_Punkt.Y);
            double nächste = Math.Min(Math.Min(links, rechts), Math.Min(oben, unten));

            if (nächste == links) Aktive_Kante = Kante.Links;
            else if (nächste == rechts) Aktive_Kante = Kante.Rechts;
            else if (nächste == oben) Aktive_Kante = Kante.Oben;
            else Aktive_Kante = Kante.Unten;

            // More than 20 pixels inside every edge moves the whole frame.
            bool innen = Letzter_Punkt.X > Links && Letzter_Punkt.X < ActualWidth - Rechts
                && Letzter_Punkt.Y > Oben && Letzter_Punkt.Y < ActualHeight - Unten;
            if (nächste > 20 && innen)
            {
                Aktive_Kante = Kante.Mitte;
            }

            is_Move = true;
            CaptureMouse();
            base.OnMouseDown(e);
        }

        /// <summary>
        /// Runs before the MouseMove handlers, so CutImages reads the new distances.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (is_Move)
            {
                Point punkt = e.GetPosition(this);
                int breite = (int)ActualWidth;
                int höhe = (int)ActualHeight;

                // The opposite side limits each edge, so the frame never gets a negative width.
                switch (Aktive_Kante)
                {
                    case Kante.Links:
                        Links = Begrenzen((int)punkt.X, breite - Rechts);
                        break;
                    case Kante.Rechts:
                        Rechts = Begrenzen(breite - (int)punkt.X, breite - Links);
                        break;
                    case Kante.Oben:
                        Oben = Begrenzen((int)punkt.Y, höhe - Unten);
                        break;
                    case Kante.Unten:
                        Unten = Begrenzen(höhe - (int)punkt.Y, höhe - Oben);
                        break;
                    case Kante.Mitte:
                        int x = Begrenzen((int)(punkt.X - Letzter_Punkt.X) + Links, Links + Rechts) - Links;
                        int y = Begrenzen((int)(punkt.Y - Letzter_Punkt.Y) + Oben, Oben + Unten) - Oben;
                        Links += x;
                        Rechts -= x;
                        Oben += y;
                        Unten -= y;
                        break;
                }
                Letzter_Punkt = punkt;
                Rahmen_Setzen();
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseButtonEventArgs e)
        {
            is_Move = false;
            ReleaseMouseCapture();
            base.OnMouseUp(e);
        }

        private static int Begrenzen(int wert, int maximum)
        {
            return Math.Max(0, Math.Min(wert, maximum));
        }
    }
}
