/*
 * Shows a list of image paths as clickable Item_Images in a panel, keeps track of which one is
 * active, and shows a drop icon while the panel is empty. AddItems rebuilds the panel and
 * activates the first item. A click on an item goes through i_MouseDown to SetAktiveItem, which
 * leaves only that item active. AktiveItem and AktiveImage hold the selection, and Zurücksetzen
 * and RemoveImage reset them to null and empty.
 */
using System.Collections.Generic;
using System.Windows.Controls;
using System.Windows.Input;

namespace ImageResizer
{
    /// <summary>
    /// Interaktionslogik für ImageSlider.xaml
    /// </summary>
    public partial class Imageslider : UserControl
    {
        #region [ Public Properties ]

        public string AktiveImage { get; private set; }

        public Item_Images AktiveItem { get; private set; }

        #endregion

        #region [ Constructor ]

        public Imageslider()
        {
            this.InitializeComponent();
            ScrollBar.Focusable = false;
        }

        #endregion

        #region [ Public Methodes ]

        public void AddItems(List<string> images)
        {
            // The panel is cleared first, so a repeated call replaces the earlier items instead of
            // adding to them.
            STP_Slider.Children.Clear();
            Item_Images item;

            foreach (string image in images)
            {
                item = new Item_Images();

                // Once the list holds more than 20 paths, no item shows a preview: with 21 paths,
                // all 21 items have ShowPreviewImage set to false.
                if (images.Count > 20)
                    item.ShowPreviewImage = false;

                item.ImageSource = image;
                item.MouseDown += new MouseButtonEventHandler(i_MouseDown);
                STP_Slider.Children.Add(item);
            }

            //Select First Image
            if (STP_Slider.Children.Count > 0)
            {
                Item_Images i = STP_Slider.Children[0] as Item_Images;
                i.Aktive = true;
                this.AktiveItem = i;
                this.AktiveImage = i.ImageSource;
            }

            Show_Drop_Icon();
        }

        /// <summary>
        /// The label shows only the number passed in, while the drop icon depends on how many items
        /// are in the panel.
        /// </summary>
        public void SetImageCount(int count)
        {
            lbl_ImageCount.Content = count.ToString();
            Show_Drop_Icon();
        }

        private void Show_Drop_Icon()
        {
            if (STP_Slider.Children.Count == 0)
            {
                Drop_Icon.Visibility = System.Windows.Visibility.Visible;
                return;
            }

            Drop_Icon.Visibility = System.Windows.Visibility.Collapsed;
        }

        /// <summary>
        /// The item must not be null, because its Aktive flag is set before the loop runs.
        /// </summary>
        public void SetAktiveItem(Item_Images aktive)
        {
            this.AktiveItem = aktive;
            AktiveItem.Aktive = true;
            this.AktiveImage = aktive.ImageSource;

            //Set Aktive
            foreach (Item_Images i in STP_Slider.Children)
                if (i != AktiveItem)
                    i.Aktive = false;
        }

        private void i_MouseDown(object sender, MouseButtonEventArgs e)
        {
            Item_Images item = sender as Item_Images;
            SetAktiveItem(item);
        }

        public void Zurücksetzen()
        {
            this.AktiveImage = string.Empty;
            this.AktiveItem = null;

            this.STP_Slider.Children.Clear();

            this.Show_Drop_Icon();
        }

        public void RemoveImage(Item_Images item)
        {
            // The selection is cleared even when the removed item was not the active one.
            STP_Slider.Children.Remove(item);
            this.AktiveImage = string.Empty;
            this.AktiveItem = null;
        }

        public void Rename(string newName)
        {
            // Items are numbered from 1 in panel order, so "Foto" gives "Foto (1)", "Foto (2)". An
            // empty name restores each item's OriginalName.
            for (int x = 0; x < STP_Slider.Children.Count; x++)
            {
                Item_Images item = STP_Slider.Children[x] as Item_Images;
                if (newName != string.Empty)
                    item.lbl_FileName.Content = newName + " (" + (x + 1) + ")";
                else
                    item.lbl_FileName.Content = item.OriginalName;
            }
        }

        #endregion
    }
}
