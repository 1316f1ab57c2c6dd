/*
 * Tests the batch resize job. Each test makes solid-colour PNGs in a fresh temporary folder, runs
 * BatchProgressForm on the UI thread and checks the written files by size and pixel colour.
 * MessageBoxCloser answers the message boxes the job raises, and its Count tells how many
 * appeared. RetryPolicy.ProcessedCount tells how many images were handled.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ImageResizer.Tests;
using Xunit;

namespace GlobalForms.Tests
{
    /// <summary>
    /// Tests in one xUnit collection do not run in parallel, so the shared static counter and open
    /// message boxes of one test cannot disturb another.
    /// </summary>
    [Collection("GlobalForms")]
    public sealed class BatchProgressFormTests : IDisposable
    {
        /// <summary>
        /// xUnit creates a new instance for each test, so every test gets its own folder.
        /// </summary>
        readonly string dir = Path.Combine(Path.GetTempPath(), "batch-" + Guid.NewGuid().ToString("N"));
        readonly string outDir;
        readonly string messageCaption = StringDecoder.Decode(-282971391);

        public BatchProgressFormTests()
        {
            Directory.CreateDirectory(dir);
            outDir = Path.Combine(dir, "out");
            // ProcessedCount is static and shared by all tests, so it is set back to 0 here or
            // counts from earlier tests would carry over.
            RetryPolicy.ProcessedCount = 0;
        }

        public void Dispose()
        {
            // The recursive delete also removes the output folder the job created.
            Directory.Delete(dir, true);
        }

        string Image(string name, Color color)
        {
            string path = Path.Combine(dir, name);
            // An 80x60 image has a 4:3 ratio, so a 40x30 target keeps its shape.
            using (var bitmap = new Bitmap(80, 60))
            {
                using (Graphics graphics = Graphics.FromImage(bitmap))
                {
                    graphics.Clear(color);
                }
                bitmap.Save(path, ImageFormat.Png);
            }
            return path;
        }

        // Where the job writes: the folder, the hidden separator, the name, the hidden extension.
        string Output(string name)
        {
            return outDir + StringDecoder.Decode(-282972354) + name + StringDecoder.Decode(-282968789);
        }

        static Color ColorOf(string path)
        {
            using (var bitmap = new Bitmap(path))
            {
                // The image is one colour, so any inner pixel shows it; disposing the bitmap
                // releases the file, which GDI+ keeps locked while a Bitmap made from it is open.
                return bitmap.GetPixel(2, 2);
            }
        }

        BatchProgressForm Run(BatchOptions options, params string[] files)
        {
            var form = new BatchProgressForm(new List<string>(files), outDir, options);
            form.Run();
            return form;
        }

        [Fact]
        public void RunResizesEachImageUnderPrefixAndName()
        {
            UiThread.Run(() =>
            {
                // Both sides are halved, from 80x60 to 40x30, and each output name is the prefix
                // followed by the source name without its extension.
                Run(new BatchOptions { fileNamePrefix = "small_", width = 40, height = 30 }, Image("red.png", Color.Red), Image("blue.png", Color.Blue));

                using (var red = new Bitmap(Output("small_red")))
                {
                    Assert.Equal(new Size(40, 30), red.Size);
                    Assert.True(red.GetPixel(20, 15).R > 200);
                }
                Assert.True(ColorOf(Output("small_blue")).B > 200);
                // Both images count as handled.
                Assert.Equal(2, RetryPolicy.ProcessedCount);
            });
        }

        [Fact]
        public void CounterStartsAtStartValueInItsFormatAndSkipsUnreadableImages()
        {
            UiThread.Run(() =>
            {
                string bad = Path.Combine(dir, "bad.png");
                File.WriteAllText(bad, "not an image");
                // Naming type 1 names the outputs by prefix and a counter padded to the
                // precision's three digits, starting at 7.
                var options = new BatchOptions { outputNamingType = 1, fileNamePrefix = "p", numberingStartValue = 7, precision = "000", width = 8, height = 8 };

                using (var closer = new MessageBoxCloser(messageCaption, DialogResult.OK))
                {
                    BatchProgressForm form = Run(options, Image("a.png", Color.Red), bad, Image("b.png", Color.Blue));
                    // Only the unreadable file raises a message, and the batch goes on after it.
                    Assert.Equal(1, closer.Count);
                    // The last file shows as 3 of 3, its place in the list.
                    Assert.Equal(100, form.Controls.OfType<ProgressBar>().Single().Value);
                }

                // a.png gets 7 and b.png gets 8; the unreadable file uses up no number, so no p009
                // is written.
                Assert.True(ColorOf(Output("p007")).R > 200);
                Assert.True(ColorOf(Output("p008")).B > 200);
                Assert.False(File.Exists(Output("p009")));
            });
        }

        [Fact]
        public void FailedWriteIsShownAndEndsTheBatch()
        {
            UiThread.Run(() =>
            {
                using (var closer = new MessageBoxCloser(messageCaption, DialogResult.OK))
                {
                    // The output folder's parent does not exist, so the first write fails.
                    new BatchProgressForm(new List<string> { Image("a.png", Color.Red), Image("b.png", Color.Blue) }, Path.Combine(dir, "missing", "out"), new BatchOptions { width = 8, height = 8 }).Run();
                    Assert.Equal(1, closer.Count);
                }

                // The failed write stops the batch, so the test expects only one image counted and
                // b.png never handled.
                Assert.Equal(1, RetryPolicy.ProcessedCount);
            });
        }

        [Fact]
        public void OverwriteQuestionYesOverwritesNoSkipsAndCancelEndsTheBatch()
        {
            UiThread.Run(() =>
            {
                var options = new BatchOptions { width = 8, height = 8 };
                // The first run writes red x, y and z without a question, because none of them
                // exists yet.
                Run(options, Image("x.png", Color.Red), Image("y.png", Color.Red), Image("z.png", Color.Red));
                RetryPolicy.ProcessedCount = 0;

                // The answers are given in order: Yes for x, No for y, Cancel for z.
                using (var closer = new MessageBoxCloser(StringDecoder.Decode(-282971584), DialogResult.Yes, DialogResult.No, DialogResult.Cancel))
                {
                    Run(options, Image("x.png", Color.Blue), Image("y.png", Color.Blue), Image("z.png", Color.Blue), Image("w.png", Color.Blue));
                    // w has no earlier output, but Cancel ends the batch before w is reached, so
                    // only three questions appear.
                    Assert.Equal(3, closer.Count);
                }

                // Trace of the answers: x is overwritten with blue, y and z keep the red of the
                // first run, and w is never written.
                Assert.True(ColorOf(Output("x")).B > 200);
                Assert.True(ColorOf(Output("y")).R > 200);
                Assert.True(ColorOf(Output("z")).R > 200);
                Assert.False(File.Exists(Output("w")));
            });
        }

        [Fact]
        public void UnregisteredCopyStopsAfterFiveImagesWithTheLimitMessage()
        {
            UiThread.Run(() =>
            {
                var files = new List<string>();
                // Seven images, two more than the five an unregistered copy is expected to handle.
                for (int i = 0; i < 7; i++)
                {
                    files.Add(Image("g" + i + ".png", Color.Green));
                }

                using (var closer = new MessageBoxCloser(messageCaption, DialogResult.OK))
                {
                    Run(new BatchOptions { width = 8, height = 8 }, files.ToArray());
                    // A single limit message appears, after which the batch stops.
                    Assert.Equal(1, closer.Count);
                }

                // g0 to g4 are written, five images; g5 and g6 are not.
                Assert.True(File.Exists(Output("g4")));
                Assert.False(File.Exists(Output("g5")));
                Assert.Equal(5, RetryPolicy.ProcessedCount);
            });
        }
    }
}
