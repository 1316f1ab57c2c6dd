/*
 * Shows a grid of selectable collage items and mirrors the clicked one into a separate AktiveItem,
 * so callers read the current choice from that copy. The first item added seeds AktiveItem and is
 * highlighted; each later click copies its image and description over and recolours every item by
 * whether its description matches. EinAusblenden toggles the control between visible and hidden.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
namespace ImageResizer.Collagen
{
    /// <summary>
    /// Interaction logic for Auswahl_Collage.xaml
    /// </summary>
    public partial class Auswahl_Collage : UserControl
    {
        public DropDown_Collage_Item AktiveItem;
        bool Einblenden;
        public Auswahl_Collage()
        {
            
            InitializeComponent();
            
            // Builds a fixed grid of 10 rows by 7 columns for Add_Item to place items into.
            for (int i = 0; i < 10; i++)
            {
                BG_Grid.RowDefinitions.Add(new RowDefinition());
            }
            for (int i = 0; i < 7; i++)
            {
                BG_Grid.ColumnDefinitions.Add(new ColumnDefinition());
            }
        }

        public void Add_Item(DropDown_Collage_Item item, int column, int row)
        {
            // Only the first item added seeds AktiveItem, which is a new instance holding copied
            // values rather than the item itself, so it is never a child of BG_Grid.
            if (AktiveItem == null)
            {
                AktiveItem = new DropDown_Collage_Item();
                AktiveItem.Background_Image = item.Background_Image;
                AktiveItem.Beschreibung = item.Beschreibung;
                item.BG_Grid.Background = Einstellungen.Aktive_Brush;
            }
            BG_Grid.Children.Add(item);

            Grid.SetRow(item, row);
            Grid.SetColumn(item, column);

            item.MouseDown += item_MouseDown;

        }

        void item_MouseDown(object sender, MouseButtonEventArgs e)
        {
            DropDown_Collage_Item item = sender as DropDown_Collage_Item;

            AktiveItem.Background_Image = item.Background_Image;
            AktiveItem.Beschreibung = item.Beschreibung;
            // Matching is by Beschreibung, so items sharing a description are all highlighted
            // together.
            foreach (DropDown_Collage_Item items in BG_Grid.Children)
            {
                if (items.Beschreibung != AktiveItem.Beschreibung)
                {
                    items.BG_Grid.Background = Einstellungen.Normal_Brush;
                }
                else
                {
                    items.BG_Grid.Background = Einstellungen.Aktive_Brush;
                }

            }
        }

        public void EinAusblenden()
        {
            // Einblenden starts false, so the first call shows the control and the next one hides
            // it again.
            Einblenden = !Einblenden;
            if (Einblenden)
            {
                Visibility = Visibility.Visible;
                Einblenden = true;
            }
            else
            {
                Visibility = Visibility.Hidden;
                Einblenden = false;
            }
        }
    }
}
