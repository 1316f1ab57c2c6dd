/*
 * Pages a list of CollageBild entries through a fixed set of Collage_Image slots, one page at a
 * time. AktiveImages is the shared list, kept sorted by PositionInList, and AktiveSite picks the
 * page; UpdateCollage_Index refills every slot from them, padding the list with empty placeholders
 * and dropping a page whose slots are all empty. Coll_Images must be assigned before AddImages,
 * which stores the list, wires the slot events and does the first refill. Slot events, paging,
 * clearing and the caption switch all end in a refill; the remaining methods forward styling to
 * every slot or report counts.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using System.Windows.Media;
using System.Windows;

namespace ImageResizer
{
    public class CollagenFunk
    {
        public List<Collage_Image> Coll_Images { get; set; }
        public List<CollageBild> AktiveImages { get; set; }

        public int AktiveSite { get; set; }
        bool Beschriften { get; set; }

        public void AddImages(List<CollageBild> images)
        {
            AktiveImages = images;
            UpdateCollage_Index();
            AktiveSite = 0;
            foreach (var item in Coll_Images)
            {
                item.BTN_BROWSE.MouseDown += BTN_BROWSE_MouseDown;
                item.BTN_Delete.MouseDown += BTN_Delete_MouseDown;
                item.Finish_Drop += img_Finish_Drop;
                item.MouseDown += img_MouseDown;
            }
            Get_PreviewCollageImage();
            Activate_Zurücksetzen();

        }

        void BTN_Delete_MouseDown(object sender, MouseButtonEventArgs e)
        {
            UpdateCollage_Index();
        }

        void img_MouseDown(object sender, MouseButtonEventArgs e)
        {

            Collage_Image image = sender as Collage_Image;
            if (image.AktiveImage == null)
            {
                return;
            }
            // Stops at the first slot without an image; every earlier slot whose entry differs
            // from the clicked one is deactivated.
            foreach (Collage_Image item in Coll_Images)
            {
                if (item.AktiveImage == null)
                {
                    break;
                }
                if (item.AktiveImage.PositionInList != image.AktiveImage.PositionInList)
                {
                    item.Aktivate(false);
                }

            }

        }

        void img_Finish_Drop(object sender, EventArgs e)
        {
            UpdateCollage_Index();
            Activate_Zurücksetzen();
        }
        void BTN_BROWSE_MouseDown(object sender, MouseButtonEventArgs e)
        {
            UpdateCollage_Index();
        }

        public void UpdateCollage_Index()
        {
            // Sorting first means slot i on page p always shows the entry at index p times the
            // slot count plus i in PositionInList order.
            AktiveImages = AktiveImages.OrderBy(a => a.PositionInList).ToList();
            Zurücksetzen();
            for (int i = 0; i < Coll_Images.Count; i++)
            {
                // With 6 slots on page 1, slots 0 to 5 read entries 6 to 11.
                Int32 Index = i + SitePosition(AktiveSite);
                if (Index < AktiveImages.Count)
                {
                    Coll_Images[i].SetImage(AktiveImages[Index]);
                }
                else
                {
                    // Past the end of the list a placeholder with an empty URL is created and
                    // appended, so after this loop the list covers the whole current page.
                    Coll_Images[i].SetImage(new CollageBild()
                    {
                        Image = Coll_Images[i].Null_Image(),
                        PositionInList = Index,
                        ImageUrl = string.Empty
                    });
                    AktiveImages.Add(Coll_Images[i].AktiveImage);
                }

                Coll_Images[i].Set_Beschriftung(Beschriften);

                // An empty URL marks a placeholder; those slots are activated, filled ones
                // deactivated.
                if (Coll_Images[i].AktiveImage.ImageUrl == string.Empty)
                {
                    Coll_Images[i].Aktivate(true);
                }
                else
                {
                    Coll_Images[i].Aktivate(false);
                }

            }
            // With a single page there is nothing to drop, so an empty first page is kept.
            if (Get_SiteCount() == 0)
            {
                return;
            }
            bool Delete_Last_Site = true;
            foreach (Collage_Image item in Coll_Images)
            {
                if (item.AktiveImage.ImageUrl != string.Empty)
                {
                    Delete_Last_Site = false;
                }
            }
            // Every slot on this page holds a placeholder: they are removed, the page moves
            // forward from page 0 and back otherwise, and the refill recurses until a page holds
            // an image or only one page is left.
            if (Delete_Last_Site)
            {

                foreach (Collage_Image item in Coll_Images)
                {
                    AktiveImages.Remove(item.AktiveImage);
                }
                AktiveSite = AktiveSite <= 0 ? AktiveSite += 1 : AktiveSite -= 1;
                UpdateCollage_Index();
            }

        }

        public void Set_Radius(int radius)
        {
            foreach (Collage_Image item in Coll_Images)
            {
                item.Set_Radius(radius);
            }
        }

        public void Set_Margin(int margin)
        {
            foreach (Collage_Image item in Coll_Images)
            {
                item.Set_Margin(margin);
            }
        }

        public void Set_StretchMode(Stretch mode)
        {
            foreach (Collage_Image item in Coll_Images)
            {
                item.Set_StretchMode(mode);
            }
        }

        public void Set_Beschriftung(bool beschriftung)
        {
            Beschriften = beschriftung;
            UpdateCollage_Index();
        }

        public void Zurücksetzen()
        {
            for (int i = 0; i < Coll_Images.Count; i++)
            {
                Coll_Images[i].Zurücksetzen();
            }
        }

        /// <summary>
        /// After the list is cleared, the refill fills every slot with a new placeholder.
        /// </summary>
        public void Bilder_Löschen()
        {
            for (int i = 0; i < Coll_Images.Count; i++)
            {
                Coll_Images[i].DeleteImage();
            }
            AktiveImages.Clear();
            UpdateCollage_Index();
        }

        public void Activate_Zurücksetzen()
        {
            for (int i = 0; i < Coll_Images.Count; i++)
            {
                Coll_Images[i].Aktivate(false);

            }
        }

        public void Print()
        {
            for (int i = 0; i < Coll_Images.Count; i++)
            {
                Coll_Images[i].Print();
            }
        }

        public void Move_right()
        {
            // Get_SiteCount is the last zero-based page index, so paging right stops on the last
            // page.
            if (AktiveSite < Get_SiteCount())
            {
                AktiveSite += 1;
                UpdateCollage_Index();
            }
        }
        public void Move_left()
        {
            if (AktiveSite > 0)
            {
                AktiveSite -= 1;
                UpdateCollage_Index();
            }

        }

        /// <summary>
        /// Returns the zero-based index of the last page. The division is on integers, so f is
        /// already truncated and an exact multiple then subtracts one. With 6 slots, 12 entries
        /// give 2 and then 1, 13 entries give 2, 5 entries give 0, and an empty list gives -1.
        /// </summary>
        public int Get_SiteCount()
        {
            double f = AktiveImages.Count / Coll_Images.Count;
            f = (int)Math.Ceiling(f);
            if (f * Coll_Images.Count == AktiveImages.Count)
            {
                f--;
            }
            return (int)Math.Ceiling(f);
        }
        public int SitePosition(int site)
        {
            return site * Coll_Images.Count;
        }

        /// <summary>
        /// Counts only entries with a URL, so placeholders are left out, and shows both page
        /// numbers one-based: 7 images on the only page read "7 - images | Site: 1 / 1".
        /// </summary>
        public string GetBeschriftung()
        {
            int Anzahl = 0;
            for (int i = 0; i < AktiveImages.Count; i++)
            {
                if (AktiveImages[i].ImageUrl != string.Empty)
                {
                    Anzahl++;
                }
            }
            return Anzahl + " - images | Site: " + (AktiveSite + 1) + " / " + (Get_SiteCount() + 1);
        }

        /// <summary>
        /// Draws each slot's rectangle at its Margin offset, inset 20 units on every side, onto a
        /// 680 by 480 canvas, then passes it through PNG to decode a 42 by 32 thumbnail returned as
        /// an unstretched brush. A slot 200 wide at left margin 10 gives a rectangle starting at x
        /// = 30 that is 160 wide.
        /// </summary>
        public ImageBrush Get_PreviewCollageImage()
        {
            DrawingVisual drawingVisual = new DrawingVisual();
            int Ränder = 20;
            using (var drawingContext = drawingVisual.RenderOpen())
            {
                for (int i = 0; i < Coll_Images.Count; i++)
                {
                    double r_Links, r_Oben, r_Breite, r_Höhe;

                    r_Links = Coll_Images[i].Margin.Left + Ränder;
                    r_Oben = Coll_Images[i].Margin.Top + Ränder;
                    r_Breite = Coll_Images[i].Width - Ränder * 2;
                    r_Höhe = Coll_Images[i].Height - Ränder * 2;

                    drawingContext.DrawRectangle(Einstellungen.Normal_Brush, null, new Rect(r_Links, r_Oben, r_Breite, r_Höhe));
                }
            }
            RenderTargetBitmap gIRender = new RenderTargetBitmap(680, 480, 96, 96, PixelFormats.Default);
            gIRender.Render(drawingVisual);

            PngBitmapEncoder e = new PngBitmapEncoder();
            e.Frames.Add(BitmapFrame.Create(gIRender));

            MemoryStream stream = new MemoryStream();
            e.Save(stream);
            // Saving leaves the stream at its end; the decoder reads from the current position.
            stream.Position = 0;

            BitmapImage gIm = new BitmapImage();
            gIm.BeginInit();
            gIm.CacheOption = BitmapCacheOption.OnLoad;
            gIm.StreamSource = stream;
            gIm.DecodePixelWidth = 42;
            gIm.DecodePixelHeight = 32;
            gIm.EndInit();
            stream.Close();

            return new ImageBrush(gIm) { Stretch = Stretch.None };
        }
    }
}
