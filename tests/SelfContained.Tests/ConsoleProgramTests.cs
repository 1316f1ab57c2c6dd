/*
 * Runs the console build as a child process under mono from a fresh temp folder and checks the
 * files it writes. Run copies the exe and its config into that folder, quotes each argument, sets
 * MONO_IOMAP and returns the captured standard output after the process exits. The arguments take
 * the order input, output, info file, thWidth, quality and action, followed for PRINT by the print
 * width and height. Dispose deletes the folder.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using Xunit;

namespace SelfContained.Tests
{
    /// <summary>
    /// Runs the console program (src/ImageResizer.cs) as a process, as its user would.
    /// </summary>
    public class ConsoleProgramTests : IDisposable
    {
        /// <summary>
        /// A GUID-named folder for each test instance, so runs do not share files.
        /// </summary>
        readonly string dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName;

        public void Dispose()
        {
            Directory.Delete(dir, true);
        }

        // Runs a copy of the exe and its config from the test folder, so that ERROR_RESIZER.txt lands there.
        string Run(params string[] args)
        {
            // The console binary's folder is found by swapping the tests path in this assembly's
            // base directory for the src output path, so both builds must sit in parallel trees.
            string bin = AppDomain.CurrentDomain.BaseDirectory.Replace(Path.Combine("tests", "SelfContained.Tests", "bin"), Path.Combine("src", "bin", "ImageResizerConsole"));
            foreach (string file in new[] { "ImageResizerConsole.exe", "ImageResizerConsole.exe.config" })
                File.Copy(Path.Combine(bin, file), Path.Combine(dir, file), true);
            // Each argument is wrapped in double quotes so that paths with spaces stay one
            // argument.
            var start = new ProcessStartInfo("mono", string.Join(" ", new[] { Path.Combine(dir, "ImageResizerConsole.exe") }.Concat(args).Select(a => "\"" + a + "\"")))
            {
                UseShellExecute = false,
                RedirectStandardOutput = true
            };
            // MONO_IOMAP=all makes Mono ignore case and separator differences in paths.
            start.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process process = Process.Start(start))
            {
                // Output is read to the end before WaitForExit, so a full pipe cannot stall the
                // child process.
                string output = process.StandardOutput.ReadToEnd();
                process.WaitForExit();
                return output;
            }
        }

        string Image(string name, int width, int height)
        {
            string path = Path.Combine(dir, name);
            using (var bitmap = new Bitmap(width, height))
                bitmap.Save(path, name.EndsWith(".tif") ? ImageFormat.Tiff : ImageFormat.Png);
            return path;
        }

        static Size SizeOf(string path)
        {
            using (var bitmap = new Bitmap(path))
                return bitmap.Size;
        }

        [Fact]
        public void Info_AppendsWidthHeightAndDpiOfTheInputEachRun()
        {
            // The second run uses INFO in capitals, so the action must match without regard to
            // case; each run appends one line of width, height and horizontal dpi, giving the same
            // line twice.
            string input = Image("in.png", 120, 80), text = Path.Combine(dir, "info.txt");
            Run(input, Path.Combine(dir, "out.png"), text, "600", "100", "info");
            Run(input, Path.Combine(dir, "out.png"), text, "600", "100", "INFO");
            string line;
            using (var image = System.Drawing.Image.FromFile(input))
                line = "120,80," + image.HorizontalResolution;
            Assert.Equal(new[] { line, line }, File.ReadAllLines(text));
        }

        /// <summary>
        /// Example: 1200 by 800 at 300 scales by 300/1200 = 0.25 to 300 by 200. With 100 by 1000 at
        /// 50, the height bound is 250, and scaling by 0.25 gives 25 by 250.
        /// </summary>
        [Theory]
        [InlineData(1200, 800, "300", 300, 200)] // wider than thWidth: the width is the limit
        [InlineData(100, 1000, "50", 25, 250)]   // over five times taller than wide: the height bound, 5 x thWidth, is the limit
        [InlineData(40, 30, "600", 40, 30)]      // narrower than thWidth: kept as it is
        public void Preview_WritesACopyWithinThWidthInTheInputsFormat(int width, int height, string thWidth, int expectedWidth, int expectedHeight)
        {
            string output = Path.Combine(dir, "preview.out");
            // The output name has no image extension, yet the file must be PNG like the input, so
            // the format follows the input.
            Run(Image("in.png", width, height), output, Path.Combine(dir, "info.txt"), thWidth, "100", "PREVIEW");
            using (var bitmap = new Bitmap(output))
            {
                Assert.Equal(new Size(expectedWidth, expectedHeight), bitmap.Size);
                Assert.Equal(ImageFormat.Png, bitmap.RawFormat);
            }
        }

        /// <summary>
        /// Example: 1276 by 500 within 638 by 750 scales by 0.5 to 638 by 250. 200 by 1500 within
        /// 500 by 300 scales by 300/1500 = 0.2 to 40 by 300.
        /// </summary>
        [Theory]
        [InlineData(1276, 500, 0, 0, 638, 250)]       // two arguments: the config's 638 x 750; the width is the limit
        [InlineData(200, 1500, 500, 300, 40, 300)]    // only the height is over its bound: the height is the limit
        [InlineData(100, 100, 500, 300, 100, 100)]    // within both bounds: kept as it is
        public void Print_WritesACopyFittedWithinPrintWidthAndHeight(int width, int height, int printWidth, int printHeight, int expectedWidth, int expectedHeight)
        {
            string input = Image("in.png", width, height), output = Path.Combine(dir, "print.png");
            // A printWidth of 0 marks the case run with only the input and output.
            if (printWidth == 0)
                Run(input, output);
            else
                Run(input, output, Path.Combine(dir, "info.txt"), "600", "100", "PRINT", printWidth.ToString(), printHeight.ToString());
            Assert.Equal(new Size(expectedWidth, expectedHeight), SizeOf(output));
        }

        [Theory]
        [InlineData("PREVIEW")]
        [InlineData("PRINT")]
        public void PreviewAndPrint_WriteAJpegEncodedOnceAtTheChosenQuality(string action)
        {
            string input = Path.Combine(dir, "in.jpg"), output = Path.Combine(dir, "out.jpg");
            using (var bitmap = new Bitmap(40, 30))
                bitmap.Save(input, ImageFormat.Jpeg);
            // The expected bytes come from the same 40 by 30 JPEG drawn into a new bitmap and
            // encoded once at quality 100 with the system JPEG encoder, so byte equality shows the
            // program does the same.
            var expected = new MemoryStream();
            var quality = new EncoderParameters(1);
            quality.Param[0] = new EncoderParameter(Encoder.Quality, 100L);
            using (var image = System.Drawing.Image.FromFile(input))
            using (var copy = new Bitmap(image, 40, 30))
                copy.Save(expected, ImageCodecInfo.GetImageEncoders().First(c => c.MimeType == "image/jpeg"), quality);
            Run(input, output, Path.Combine(dir, "info.txt"), "600", "100", action);
            Assert.Equal(expected.ToArray(), File.ReadAllBytes(output));
        }

        /// <summary>
        /// Each case must print the usage text, append the exception message to ERROR_RESIZER.txt
        /// in the working folder and write no output file.
        /// </summary>
        [Theory]
        [InlineData("in.png", null, "Index was outside the bounds of the array.")] // no output path given
        [InlineData("in.tif", "100", "MIME_TIF")]                                   // a format the program does not write
        [InlineData("in.png", "high", "Input string was not in a correct format.")] // a non-numeric quality
        public void BadInput_PrintsUsageAndAppendsTheMessageToTheErrorLog(string name, string quality, string message)
        {
            // The output extension follows the input's, so the TIFF case names out.tif.
            string input = Image(name, 10, 10), output = Path.Combine(dir, "out" + Path.GetExtension(name));
            // A null quality means a run with the input alone.
            string printed = quality == null ? Run(input) : Run(input, output, Path.Combine(dir, "info.txt"), "600", quality, "PREVIEW");
            Assert.Contains("usage: ImageResizer [Parameters]", printed);
            Assert.Contains(message, File.ReadAllText(Path.Combine(dir, "ERROR_RESIZER.txt")));
            Assert.False(File.Exists(output));
        }
    }
}
