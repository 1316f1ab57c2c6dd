/*
 * Drives the program's entry point with clipboard arguments and checks the window it opens. Run
 * registers a WhenOpen hook before calling RunMain, because Main shows the window from its own
 * message loop and only an Idle handler can reach it while it is open.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using Xunit;

namespace ImageResizer.Tests
{
    public class CopyToClipboardFormTests : ImageResizerTestBase
    {
        /// <summary>Runs Main with the arguments and returns the clipboard window it showed.</summary>
        CopyToClipboardForm Run(params string[] args)
        {
            // Stays null if no clipboard window becomes visible; the assertions then fail on a
            // null form.
            CopyToClipboardForm form = null;
            WhenOpen<CopyToClipboardForm>(f => form = f);
            RunMain(args);
            return form;
        }

        [Fact]
        public void CopiesTheResizedImageAndFadesOut()
        {
            UiThread.Run(() =>
            {
                CopyToClipboardForm form = Run("-clipboard", "-size:100", MakeImage("a.jpg", 400, 300, ImageFormat.Jpeg));

                // Fitting 400 by 300 to a size of 100 keeps the 4:3 ratio: 100 by 75.
                Assert.Equal(new Size(100, 75), Get<Image>(form, "m_image").Size);
                Assert.Equal("Done! Image is now in the clipboard.", Get<Label>(form, "statusLabel").Text);
                Assert.True(Clipboard.ContainsImage());
            });
        }

        [Fact]
        public void FailedLoadKeepsItsMessage()
        {
            UiThread.Run(() =>
            {
                CopyToClipboardForm form = Run("-clipboard", "missing.jpg");

                Assert.Equal("Failed to load image.", Get<Label>(form, "statusLabel").Text);
            });
        }
    }
}
