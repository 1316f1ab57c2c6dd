/*
 * A collapsible choice list. SetItems adds rows to STP_Items, a click on the control toggles the
 * list open and closed, and choosing a row shows its text in the header label and records it in
 * AktiveText. Standart is the text that Zurücksetzen restores, and each SetItems or SetAktiveItem
 * call overwrites it, so after adding rows the last one added is both shown and the default.
 * Changed reports whether the chosen row is anything other than the last row in the list.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ImageResizer
{
    /// <summary>
    /// Interaction logic for DropDownMenu.xaml
    /// </summary>
    public partial class DropDownMenu : UserControl
    {
        public bool DroppedDown { get; private set; }

        public string AktiveText { get; private set; }
        public bool Changed { get; private set; }
        private string Standart;

        public DropDownMenu()
        {
            InitializeComponent();
            this.MouseDown += new MouseButtonEventHandler(DropDownMenu_MouseDown);
            this.MouseLeave += new MouseEventHandler(DropDownMenu_MouseLeave);
            this.MouseMove += new MouseEventHandler(DropDownMenu_MouseMove);
            DroppedDown = false;
            STP_Items.Height = 0;
            Changed = false;
            // Standart is still null here, so the header starts empty until SetItems runs.
            Zurücksetzen();
        }

        void DropDownMenu_MouseMove(object sender, MouseEventArgs e)
        {
            lbl_StartText.Opacity = .5;
        }

        void DropDownMenu_MouseLeave(object sender, MouseEventArgs e)
        {
            DroppedDown = false;
            DropInOut(DroppedDown);
            lbl_StartText.Opacity = 1;
        }

        void DropDownMenu_MouseDown(object sender, MouseButtonEventArgs e)
        {
            DroppedDown = !DroppedDown;
            DropInOut(DroppedDown);
        }

        public void SetItems(DropDownItem item)
        {
            STP_Items.Children.Add(item);
            lbl_StartText.Content = item.Beschreibung;
            lbl_StartText.HorizontalAlignment = item.Orientation;
            item.MouseDown += new MouseButtonEventHandler(item_MouseDown);
            AktiveText = item.Beschreibung;
            Standart = item.Beschreibung;
        }

        public void SetAktiveItem(int index)
        {
            for (int z = 0; z < STP_Items.Children.Count; z++)
            {
                if(index == z)
                {
                    DropDownItem item = STP_Items.Children[z] as DropDownItem;

                    lbl_StartText.Content = item.Beschreibung;
                    lbl_StartText.HorizontalAlignment = item.Orientation;
                    AktiveText = item.Beschreibung;
                    Standart = item.Beschreibung;
                }
            }
        }

        /// <summary>
        /// MouseDown bubbles and is not marked handled here, so the menu's own MouseDown handler
        /// runs next and toggles the open list closed.
        /// </summary>
        void item_MouseDown(object sender, MouseButtonEventArgs e)
        {
            DropDownItem dItem = sender as DropDownItem;
            lbl_StartText.Content = dItem.Beschreibung;
            AktiveText = dItem.Beschreibung;
            
            // The last row counts as the unchanged choice. With rows A, B and C, picking C gives
            // Changed false and the normal colour; picking A or B gives true and the highlight.
            if(STP_Items.Children.IndexOf(dItem) < STP_Items.Children.Count -1)
            {
                lbl_StartText.Foreground = Einstellungen.Aktive_Brush;
                Changed = true;
            }
            else
            {
                lbl_StartText.Foreground = Einstellungen.Normal_Brush;
                Changed = false;
            }
        }

        public void Zurücksetzen()
        {
            lbl_StartText.Content = Standart;
            lbl_StartText.Foreground = Einstellungen.Normal_Brush;
            AktiveText = Standart;
        }

        private void DropInOut(bool drop)
        {
            if(drop)
            {
                // Each row takes 25 units: three rows give a list 75 high and a control 100 high,
                // the extra 25 being the header row.
                STP_Items.Height = STP_Items.Children.Count * 25;
                this.Height = STP_Items.Height + 25;
            }
            else
            {
                STP_Items.Height = 0;
                this.Height = 25;
            }
        }
    }
}
