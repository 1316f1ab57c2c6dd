/*
 * Tests ImageResizerForm by clicking its own menu items, button and dialog on a fresh temporary
 * folder holding two 200x100 images and a text file, then reading private controls by reflection
 * to check the results. Choose answers the modal folder dialog from a timer, Resize waits for the
 * background run to finish by pumping messages, and every test starts by setting the input folder,
 * since the list and output path depend on it.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using ImageResizer;
using Xunit;

namespace SelfContained.Tests
{
    /// <summary>
    /// Drives ImageResizerForm through its own menu items and button on a folder of two images and a text file.
    /// </summary>
    public class ImageResizerFormTests : IDisposable
    {
        /// <summary>
        /// Each test instance gets its own folder named by a new GUID, so runs never share output
        /// files.
        /// </summary>
        readonly string dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName;
        readonly ImageResizerForm form = new ImageResizerForm();

        public ImageResizerFormTests()
        {
            // Both images are 200x100, and the expected sizes in the theory are derived from that.
            using (var bitmap = new Bitmap(200, 100))
            {
                bitmap.Save(Path.Combine(dir, "a.png"), ImageFormat.Png);
                bitmap.Save(Path.Combine(dir, "b.jpg"), ImageFormat.Jpeg);
            }
            // A non-image file, used to check that only the two images are listed.
            File.WriteAllText(Path.Combine(dir, "notes.txt"), "");
            form.Show();
        }

        public void Dispose()
        {
            form.Dispose();
            // The recursive delete also removes the Resized and out folders the tests create.
            Directory.Delete(dir, true);
        }

        T Get<T>(string field)
        {
            // Fields are read by name through reflection; a misspelt name makes GetField return
            // null and the cast throws.
            return (T)typeof(ImageResizerForm).GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
        }

        // Clicks a File menu item that opens the folder dialog. Under Mono the dialog is a managed form:
        // the test sets the SelectedPath the handler reads back and presses the dialog's OK button.
        void Choose(string menuItem, string path)
        {
            Get<FolderBrowserDialog>("folderBrowserDialog").SelectedPath = path;
            using (var timer = new System.Windows.Forms.Timer { Interval = 50 })
            {
                timer.Tick += (s, e) =>
                {
                    // The dialog is taken to be the first open form other than the main one; until
                    // it appears the tick returns and waits 50 ms more.
                    Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != form);
                    if (dialog == null)
                        return;
                    // Stopping first keeps a later tick from pressing OK on some other form once
                    // this dialog closes.
                    timer.Stop();
                    ((Button)dialog.AcceptButton).PerformClick();
                };
                timer.Start();
                // PerformClick blocks while the dialog is modal, and the timer's ticks run inside
                // that dialog's message loop.
                Get<MenuItem>(menuItem).PerformClick();
            }
        }

        // Clicks "Resize Selected Files" and pumps messages until the worker's done event unlocks the settings.
        void Resize()
        {
            GroupBox settings = Get<GroupBox>("ResizeSettingsGroupBox");
            Get<Button>("ResizeButton").PerformClick();
            // The wait is capped at about 1000 x 10 ms, roughly ten seconds. It assumes the click
            // disables the settings group before returning; if the group were still enabled, the
            // loop would end at once.
            for (int i = 0; i < 1000 && !settings.Enabled; i++)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        static Size SizeOf(string path)
        {
            using (var bitmap = new Bitmap(path))
                return bitmap.Size;
        }

        [Fact]
        public void SetInputDirectory_ListsItsImagesChecked_OutputDefaultsToResized_SetOutputDirectoryChangesIt()
        {
            Choose("FileSetInputDir", dir);
            CheckedListBox list = Get<CheckedListBox>("InputFilesListBox");
            Assert.Equal(new[] { "a.png", "b.jpg" }, list.Items.Cast<string>());
            Assert.Equal(2, list.CheckedItems.Count);
            using (Graphics graphics = list.CreateGraphics())
                Assert.True(list.ColumnWidth > graphics.MeasureString("b.jpg", list.Font).Width + CheckBoxRenderer.GetGlyphSize(graphics, CheckBoxState.UncheckedNormal).Width);
            Assert.Equal("Output Directory: " + Path.Combine(dir, "Resized"), Get<Label>("OutputDirectoryLabel").Text);

            Choose("FileSetOutputDir", Path.Combine(dir, "out"));
            Assert.Equal("Output Directory: " + Path.Combine(dir, "out"), Get<Label>("OutputDirectoryLabel").Text);
        }

        [Fact]
        public void SelectNoneAndAll_ShowUnprocessedHidesFilesAlreadyInTheOutputFolder_ShowAllListsThemAgain()
        {
            Choose("FileSetInputDir", dir);
            CheckedListBox list = Get<CheckedListBox>("InputFilesListBox");
            Get<MenuItem>("EditSelectNone").PerformClick();
            Assert.Empty(list.CheckedItems);
            Get<MenuItem>("EditSelectAll").PerformClick();
            Assert.Equal(2, list.CheckedItems.Count);

            // Putting a copy of a.png in Resized marks it as already processed.
            File.Copy(Path.Combine(dir, "a.png"), Path.Combine(Directory.CreateDirectory(Path.Combine(dir, "Resized")).FullName, "a.png"));
            Get<MenuItem>("EditShowUnprocessedFiles").PerformClick();
            Assert.Equal(new[] { "b.jpg" }, list.Items.Cast<string>());
            Get<MenuItem>("EditShowAllFiles").PerformClick();
            Assert.Equal(2, list.Items.Count);
        }

        [Theory]
        [InlineData("ResizeMaxDimension", "MaximumDimensionEntry", 29, 29, 14)]          // the longest side becomes the entry
        [InlineData("ResizeDimensionPercentage", "DimensionPercentageEntry", 10, 20, 10)] // each side by the percentage
        [InlineData("ResizeAreaPercentage", "AreaPercentageEntry", 25, 100, 50)]         // each side by its square root
        [InlineData("ResizeExactSize", "ExactWidthEntry", 30, 30, 480)]                  // the entered width and height
        public void Resize_WritesTheCheckedFilesIntoTheOutputFolder_InEachMode(string mode, string entry, int value, int width, int height)
        {
            Choose("FileSetInputDir", dir);
            // Index 1 is b.jpg, so only a.png is resized.
            Get<CheckedListBox>("InputFilesListBox").SetItemChecked(1, false);
            Get<RadioButton>(mode).Checked = true;
            Get<NumericUpDown>(entry).Value = value;
            var names = new List<string>();
            int progress = 0;
            form.OnFilenameChangeEvent += (s, e) => names.Add(e.filename);
            form.OnProgressEvent += (s, e) => progress++;

            Resize();

            // From 200x100: max dimension 29 gives 29 by 100*29/200 = 14.5, which becomes 14; 10
            // percent gives 20x10; 25 percent of the area scales each side by 0.5, giving 100x50;
            // only the exact width is set, so the height of 480 comes from the height entry's
            // starting value.
            using (var bitmap = new Bitmap(Path.Combine(dir, "Resized", "a.png")))
            {
                Assert.Equal(new Size(width, height), bitmap.Size);
                Assert.Equal(ImageFormat.Png, bitmap.RawFormat);
            }
            Assert.False(File.Exists(Path.Combine(dir, "Resized", "b.jpg")));
            // One checked file means one filename event, one progress event and a progress bar
            // maximum of 1.
            Assert.Equal(new[] { "a.png" }, names);
            Assert.Equal(1, progress);
            Assert.Equal(1, Get<ProgressBar>("ResizeProgressBar").Maximum);
            Assert.Equal("Current File:\n    a.png", Get<Label>("CurrentFilenameLabel").Text);
        }

        [Fact]
        public void Resize_LocksShowUnprocessedAndShowAllFilesUntilItIsDone()
        {
            Choose("FileSetInputDir", dir);
            MenuItem unprocessed = Get<MenuItem>("EditShowUnprocessedFiles"), all = Get<MenuItem>("EditShowAllFiles");
            bool locked = true;
            // This runs while the worker is active, and &= keeps the flag false if any event finds
            // either item enabled.
            form.OnFilenameChangeEvent += (s, e) => locked &= !unprocessed.Enabled && !all.Enabled;
            Resize();
            Assert.True(locked);
            // Both items must be enabled again once the run finishes.
            Assert.True(unprocessed.Enabled && all.Enabled);
        }

        [Fact]
        public void Resize_SkipsAnExistingOutputFileUnlessOverwriteIsChecked()
        {
            Choose("FileSetInputDir", dir);
            string existing = Path.Combine(Directory.CreateDirectory(Path.Combine(dir, "Resized")).FullName, "a.png");
            using (var bitmap = new Bitmap(7, 7))
                bitmap.Save(existing, ImageFormat.Png);

            Resize();
            // Without overwrite, the 7x7 file is left as it was.
            Assert.Equal(new Size(7, 7), SizeOf(existing));

            Get<CheckBox>("OverwriteCheckBox").Checked = true;
            Resize();
            // With the form's default settings, the 200x100 image is written as 20x10.
            Assert.Equal(new Size(20, 10), SizeOf(existing));
        }
    }
}
