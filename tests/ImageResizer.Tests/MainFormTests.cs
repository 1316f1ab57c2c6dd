/*
 * Exercises the main window through its private controls, reached by reflection through Get and
 * Check. Resize shows a MainForm built from parsed arguments and, on Shown, applies the options
 * and clicks Resize. Application.Run returns only when the conversion closes the window, so the
 * assertions after it see finished files. Dialogs that open from a click are handled by WhenOpen
 * or MessageBoxCloser set up before the click, because the click blocks until they close.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using System.Windows.Forms;
using GlobalForms.Tests;
using Microsoft.Win32;
using Xunit;

namespace ImageResizer.Tests
{
    public class MainFormTests : ImageResizerTestBase
    {
        /// <summary>Sets the options, clicks Resize and runs the window until the conversion closes it.</summary>
        void Resize(CommandLineInfo info, Action<MainForm> setOptions)
        {
            MainForm form = new MainForm(info);
            // The click happens inside the loop that Application.Run starts; if the conversion
            // never closes the form, Run never returns.
            form.Shown += (s, e) =>
            {
                setOptions(form);
                Get<Button>(form, "resizeButton").PerformClick();
            };
            Application.Run(form);
        }

        [Fact]
        public void ResizeWithPostfixWritesEachFormatAndCloses()
        {
            UiThread.Run(() =>
            {
                // Three formats go through one run, and each output keeps its source format, which
                // SizeOf checks by the format GUID.
                Resize(Args(MakeImage("a.jpg", 400, 300, ImageFormat.Jpeg), MakeImage("b.png", 300, 400, ImageFormat.Png),
                    MakeImage("c.gif", 200, 100, ImageFormat.Gif)), f =>
                {
                    Check(f, "addPostfixRadio");
                    Check(f, "resizeTo320Radio");
                });

                // The 320 preset adds the _QVga postfix: 400 by 300 fits to 320 by 240, and the
                // portrait b.png gives 240 by 320.
                Assert.Equal(new Size(320, 240), SizeOf("a_QVga.jpg", ImageFormat.Jpeg));
                Assert.Equal(new Size(240, 320), SizeOf("b_QVga.png", ImageFormat.Png));
                // The 200 by 100 GIF is already within 320, so it is written at its own size.
                Assert.Equal(new Size(200, 100), SizeOf("c_QVga.gif", ImageFormat.Gif));
            });
        }

        [Fact]
        public void TargetsPlaceFilesInResizedFolderOtherFolderOrOverTheSourceOnceConfirmed()
        {
            UiThread.Run(() =>
            {
                string file = MakeImage("a.jpg", 400, 300, ImageFormat.Jpeg);
                // Only the target changes here, and the assertions later expect Resized/a.jpg at
                // the source's 400 by 300.
                Resize(Args(file), f => Check(f, "filesInResizedRadio"));
                Resize(Args(file), f =>
                {
                    Check(f, "customLocationRadio");
                    Get<TextBox>(f, "customLocationTextBox").Text = Path.Combine(Dir, "out");
                    Check(f, "resizeTo640Radio");
                });
                // Overwrite without "Overwrite files" asks first; the list closer keeps a skipped file from hanging the test.
                using (MessageBoxCloser ask = new MessageBoxCloser("Reeze!", DialogResult.Yes))
                using (new MessageBoxCloser("ImageResizer", DialogResult.OK))
                {
                    // The third run writes over a.jpg itself.
                    Resize(Args(file), f =>
                    {
                        Check(f, "overwriteOriginalRadio");
                        Check(f, "resizeTo320Radio");
                    });
                    // A count of 1 shows the overwrite question appeared exactly once.
                    Assert.Equal(1, ask.Count);
                }

                // The 640 preset leaves 400 by 300 unchanged in out, while the overwrite run
                // replaced a.jpg with its 320 by 240 result.
                Assert.Equal(new Size(400, 300), SizeOf("Resized/a.jpg", ImageFormat.Jpeg));
                Assert.Equal(new Size(400, 300), SizeOf("out/a.jpg", ImageFormat.Jpeg));
                Assert.Equal(new Size(320, 240), SizeOf("a.jpg", ImageFormat.Jpeg));
            });
        }

        [Fact]
        public void ExistingTargetsAreSkippedAndFailedFilesListed()
        {
            UiThread.Run(() =>
            {
                string file = MakeImage("a.jpg", 400, 300, ImageFormat.Jpeg);
                // A 50 by 50 file already at the target makes a.jpg a skip; its size staying 50 by
                // 50 shows nothing was written over it.
                Directory.CreateDirectory(Path.Combine(Dir, "Resized"));
                MakeImage("Resized/a.jpg", 50, 50, ImageFormat.Jpeg);
                // Text under a .jpg name cannot load, so it must not produce an output.
                File.WriteAllText(Path.Combine(Dir, "bad.jpg"), "not an image");
                using (MessageBoxCloser closer = new MessageBoxCloser("ImageResizer", DialogResult.OK))
                {
                    Resize(Args(file, "bad.jpg"), f => Check(f, "filesInResizedRadio"));
                    // Two message boxes with this caption are answered during the run.
                    Assert.Equal(2, closer.Count);
                }

                Assert.Equal(new Size(50, 50), SizeOf("Resized/a.jpg", ImageFormat.Jpeg));
                Assert.False(File.Exists(Path.Combine(Dir, "Resized", "bad.jpg")));
            });
        }

        [Fact]
        public void SetDefaultsSavesConfigAndAutoResizeUsesIt()
        {
            UiThread.Run(() =>
            {
                string file = MakeImage("a.jpg", 400, 300, ImageFormat.Jpeg);
                using (MainForm form = new MainForm(Args(file)))
                {
                    form.Show();
                    Check(form, "addPostfixRadio");
                    Check(form, "customRadio");
                    Get<TextBox>(form, "customSizeTextBox").Text = "200";
                    Get<Button>(form, "setDefaultsButton").PerformClick();
                }
                // The custom size is stored as the CustomSize registry value, which the base class
                // restores on Dispose.
                Assert.Equal(200, Registry.GetValue(@"HKEY_CURRENT_USER\SOFTWARE\Fennonix\Resizer", "CustomSize", null));

                // Dropping the cached Config makes the -autoresize run read what Set defaults
                // saved, not state left in memory.
                ResetConfig();
                RunMain("-autoresize", file);

                // 400 by 300 at 200 gives 200 by 150, and the postfix is the size itself.
                Assert.Equal(new Size(200, 150), SizeOf("a_200.jpg", ImageFormat.Jpeg));
            });
        }

        [Fact]
        public void ImageOptionsDialogSetsTheJpegQuality()
        {
            UiThread.Run(() =>
            {
                using (MainForm form = new MainForm(Args()))
                {
                    form.Show();
                    // Registered before the click, because PerformClick opens the dialog modally
                    // and returns only after the handler clicks OK.
                    WhenOpen<ImageOptionsDialog>(d =>
                    {
                        Get<NumericUpDown>(d, "qualityUpDown").Value = 20;
                        Get<Button>(d, "okButton").PerformClick();
                    });
                    Get<Button>(form, "imageOptionsButton").PerformClick();
                }

                // Read after the window is disposed, so the quality of 20 must have reached
                // Config.
                Assert.Equal(20, Config.Current.JpgOptions.Quality);
            });
        }

        [Fact]
        public void SizeArgumentSelectsPresetOrCustomSize()
        {
            UiThread.Run(() =>
            {
                // An @ argument names a file of further arguments, one per line, written here in
                // UTF-16.
                File.WriteAllText(Path.Combine(Dir, "args.txt"), "-size:1200\r\na.jpg\r\n", Encoding.Unicode);
                // Held open for reading elsewhere: the argument file is only read.
                using (File.OpenRead(Path.Combine(Dir, "args.txt")))
                using (MainForm custom = new MainForm(Args("@args.txt")))
                using (MainForm preset = new MainForm(Args("-size:640")))
                {
                    custom.Show();
                    preset.Show();

                    // 1200 matches no preset, so the custom radio is chosen and its text box gets
                    // the number; -size:640 checks the preset radio instead.
                    Assert.True(Get<RadioButton>(custom, "customRadio").Checked);
                    Assert.Equal("1200", Get<TextBox>(custom, "customSizeTextBox").Text);
                    // The size line is taken as an option, which leaves a.jpg as the only file
                    // name.
                    Assert.Equal(new[] { "a.jpg" }, Get<CommandLineInfo>(custom, "m_commandLine").FileNames);
                    Assert.True(Get<RadioButton>(preset, "resizeTo640Radio").Checked);
                }
            });
        }

        [Fact]
        public void AboutOpensTheAboutBox()
        {
            UiThread.Run(() =>
            {
                string title = null;
                using (MainForm form = new MainForm(Args()))
                {
                    form.Show();
                    // The about box opens modally from the click; the handler records its title
                    // and closes it so that PerformClick returns.
                    WhenOpen<AboutForm>(a =>
                    {
                        title = a.Text;
                        Get<Button>(a, "button").PerformClick();
                    });
                    Get<Button>(form, "aboutButton").PerformClick();
                }

                Assert.Equal(AppInfo.GetTitle(), title);
            });
        }
    }
}
