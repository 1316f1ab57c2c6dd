/*
 * Draws a gray-outlined ellipse, filled with HintergrundFarbe, in the center of the control. The
 * ellipse grows to full size while the mouse is over it and shrinks when the mouse leaves. The
 * Button_Width and Button_Height setters compute the center and the resting radii, which are
 * scaled by 0.85. MouseMove and MouseLeave change the radii and call InvalidateVisual so OnRender
 * draws again.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Input;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für RoundButton.xaml
    /// </summary>
    public partial class RoundButton : UserControl
    {
        Point centerPoint;                      // Zentrum
        double radiusX, radiusY, scale;         // Auß.radius, scale = Skalierungsfaktor

        int _imageCount;
        Brush _hintergrundBild;
        int _buttonWidth;
        int _buttonHeight;

        public Brush HintergrundFarbe { get; set; }
        
        
        public int ImageCount
        {
            get
            {
                return _imageCount;
            }
            set
            {
                _imageCount = value;
            }
        }

        public Brush HintergrundBild
        {
            get
            {
                return _hintergrundBild;
            }
            set
            {
                _hintergrundBild = value;
                // The brush becomes the opacity mask of Background_Image, not a fill.
                Background_Image.OpacityMask = _hintergrundBild;
            }
        }

        public int Button_Width
        {
            get
            {
                return _buttonWidth;
            }
            set
            {
                _buttonWidth = value;
                // Halves with integer division before scaling, so width 101 gives 50 * 0.85 =
                // 42.5.
                radiusX = (_buttonWidth / 2) * scale;
                // The center uses both dimensions, so until the other one is set its coordinate is
                // 0.
                centerPoint = new Point(Button_Width / 2, Button_Height / 2);
            }
        }

        public int Button_Height
        {
            get
            {
                return _buttonHeight;
            }
            set
            {
                _buttonHeight = value;
                radiusY = (_buttonHeight / 2) * scale;
                centerPoint = new Point(Button_Width / 2, Button_Height / 2);
            }
        }


        public RoundButton()
        {
            InitializeComponent();
            
            // The size setters multiply by scale, which is 0 until this line.
            scale = 0.85;

            HintergrundFarbe = Brushes.White;
            ImageCount = 50;

            MouseMove += RoundButton_MouseMove;
            MouseLeave += RoundButton_MouseLeave;
        }

        private void RoundButton_MouseLeave(object sender, MouseEventArgs e)
        {
            // Starting from the full radius set on hover, 50 becomes 42.5, the same as the resting
            // size.
            radiusX *= scale;
            radiusY *= scale;
            InvalidateVisual();
        }

        private void RoundButton_MouseMove(object sender, MouseEventArgs e)
        {
            radiusX = Button_Width / 2;
            radiusY = Button_Height / 2;
            InvalidateVisual();
        }
        protected override void OnRender(DrawingContext drawingContext)
        {
            drawingContext.DrawEllipse(HintergrundFarbe, new Pen(Brushes.Gray, 0.5*1), centerPoint, radiusX, radiusY);
        }
    }
}
