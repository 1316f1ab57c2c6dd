using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für RoundButton.xaml
    /// </summary>
    public partial class RoundButton : UserControl
    {
        
        public Brush HintergrundFarbe { get; set; }

        private Point centerPoint;
        private double radiusX;
        private double radiusY;
        private double scale;

        #region Eigenschaften und Attribute

        private int _imageCount;

        public int ImageCount
        {
            get { return _imageCount; }
            set { _imageCount = value; }
        }

        private Brush _hintergrundBild;

        public Brush HintergrundBild
        {
            get { return _hintergrundBild; }
            set 
            { 
                _hintergrundBild = value;
                this.Background_Image.OpacityMask = _hintergrundBild;
            }
        }

        private int _buttonWidth;

        public int Button_Width
        {
            get { return _buttonWidth; }
            set 
            { 
                _buttonWidth = value;
                // Integer division happens before scaling, so a width of 101 gives 50 * 0.85 =
                // 42.5 as the resting radius.
                radiusX = (_buttonWidth / 2) * scale;
                // Each size setter recomputes the center from both sizes, so the center is only
                // right once both Button_Width and Button_Height are set.
                centerPoint = new Point(this.Button_Width / 2, this.Button_Height / 2);
            }
        }

        private int _buttonHeight;

        public int Button_Height
        {
            get { return _buttonHeight; }
            set 
            { 
                _buttonHeight = value;
                radiusY = (_buttonHeight / 2) * scale;
                        centerPoint = new Point(this.Button_Width / 2, this.Button_Height / 2);

            }
        }
        #endregion

        public RoundButton()
        {
            InitializeComponent();
            // The size setters read scale, so sizes assigned before this line get a radius of
            // zero.
            scale = 0.85;
            HintergrundFarbe = Brushes.White;
            ImageCount = 50;
            this.MouseMove += new System.Windows.Input.MouseEventHandler(RoundButton_MouseMove);
            this.MouseLeave += new System.Windows.Input.MouseEventHandler(RoundButton_MouseLeave);
        }

        /// <summary>
        /// This shrinks the current radius, so it returns to the resting size only after a
        /// MouseMove has restored the full half-size.
        /// </summary>
        private void RoundButton_MouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            radiusX *= scale;
            radiusY *= scale;
            this.InvalidateVisual();
        }

        /// <summary>
        /// The hover state uses the full half-size with no scaling, reset on every move.
        /// </summary>
        private void RoundButton_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            
            radiusX = this.Button_Width / 2;
            radiusY = this.Button_Height / 2;
            this.InvalidateVisual();
        }

        protected override void OnRender(DrawingContext drawingContext)
        {
            // The ellipse is redrawn from the current radii after each InvalidateVisual.
            drawingContext.DrawEllipse(HintergrundFarbe , new Pen(Brushes.Gray, 0.5), centerPoint, radiusX, radiusY);
        }
    }
}
