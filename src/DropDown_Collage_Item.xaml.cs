/*
 * A hover-aware tile whose shape comes from an image. Background_Image is set as BG_Grid's
 * OpacityMask, so the image's alpha decides where the grid's own background shows; the picture's
 * colours are not drawn. Beschreibung only stores text, and nothing here displays it. Hovering
 * lowers the grid's opacity to 0.8 until the pointer leaves.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace ImageResizer
{
    /// <summary>
    /// Interaction logic for DropDown_Collage_Item.xaml
    /// </summary>
    public partial class DropDown_Collage_Item : UserControl
    {
        public string Beschreibung { get; set; }

        private ImageBrush _background_Image;

        public ImageBrush Background_Image
        {
            get { return _background_Image; }
            set 
            { 
                _background_Image = value;
                BG_Grid.OpacityMask = _background_Image;
            }
        }

        public DropDown_Collage_Item()
        {
            InitializeComponent();
            this.MouseMove += new MouseEventHandler(DropDown_Collage_Item_MouseMove);
            this.MouseLeave += new MouseEventHandler(DropDown_Collage_Item_MouseLeave);
        }

        void DropDown_Collage_Item_MouseLeave(object sender, MouseEventArgs e)
        {
            BG_Grid.Opacity = 1;
        }

        void DropDown_Collage_Item_MouseMove(object sender, MouseEventArgs e)
        {
            BG_Grid.Opacity = 0.8;
        }
    }
}
