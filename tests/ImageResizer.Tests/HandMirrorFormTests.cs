/*
 * Drives the folder-mirroring window end to end. Process fills in the source and target paths,
 * picks the 320 preset, clicks Process and pumps messages until the status label reads Done. The
 * tests then check which files reached the target tree and that the button is usable again.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using Xunit;

namespace ImageResizer.Tests
{
    public class HandMirrorFormTests : ImageResizerTestBase
    {
        /// <summary>Fills in source and target, clicks Process and waits for Done.</summary>
        HandMirrorForm Process(string source)
        {
            HandMirrorForm form = new HandMirrorForm();
            form.Show();
            Get<BrowseTextBox>(form, "sourceTextBox").Text = Path.Combine(Dir, source);
            Get<BrowseTextBox>(form, "targetTextBox").Text = Path.Combine(Dir, "out");
            Check(form, "resizeTo320Radio");
            Get<Button>(form, "processButton").PerformClick();
            // The conversion finishes while the loop keeps pumping events; PumpUntil fails the
            // test after 20 seconds.
            PumpUntil(() => Get<Label>(form, "convertLabel").Text == "Done.");
            return form;
        }

        [Fact]
        public void MirrorsTheSubfolderJpegsIntoTheTarget()
        {
            UiThread.Run(() =>
            {
                Directory.CreateDirectory(Path.Combine(Dir, "src/A/B"));
                MakeImage("src/A/x.jpg", 400, 300, ImageFormat.Jpeg);
                MakeImage("src/A/B/y.jpg", 300, 400, ImageFormat.Jpeg);
                MakeImage("src/top.jpg", 400, 300, ImageFormat.Jpeg);

                // Only the JPEGs inside subfolders are expected in out; top.jpg sits directly in
                // src and must not be copied.
                using (HandMirrorForm form = Process("src/"))
                {
                    Assert.Equal(new Size(320, 240), SizeOf("out/A/x.jpg", ImageFormat.Jpeg));
                    // y.jpg is portrait, 300 by 400, so 320 bounds the long side and gives 240 by
                    // 320.
                    Assert.Equal(new Size(240, 320), SizeOf("out/A/B/y.jpg", ImageFormat.Jpeg));
                    Assert.False(File.Exists(Path.Combine(Dir, "out/top.jpg")));
                }
            });
        }

        [Fact]
        public void TreeWithoutFilesEndsDoneWithControlsEnabled()
        {
            UiThread.Run(() =>
            {
                Directory.CreateDirectory(Path.Combine(Dir, "empty/A"));

                using (HandMirrorForm form = Process("empty"))
                {
                    // Even with no files to convert, the button is enabled again once the label
                    // reads Done.
                    Assert.True(Get<Button>(form, "processButton").Enabled);
                }
            });
        }
    }
}
