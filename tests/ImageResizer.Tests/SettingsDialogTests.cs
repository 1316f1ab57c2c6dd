/*
 * Tests the ImageResizer.Settings dialog against the Properties.Settings store it loads from and
 * saves to. Each test writes values into Settings.Default, opens the dialog, checks that the
 * controls mirror them, changes controls and clicks OK, then reloads the store to see what was
 * saved. Dispose deletes any user.config written during the test and reloads the store, so values
 * set here do not leak into later tests.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ImageResizer.Tests;
using Xunit;

namespace GlobalForms.Tests
{
    [Collection("GlobalForms")]
    public sealed class SettingsDialogTests : IDisposable
    {
        /// <summary>
        /// One shared instance; assignments in a test change it in memory until Reload.
        /// </summary>
        static readonly ImageResizer.Properties.Settings Saved = ImageResizer.Properties.Settings.Default;

        /// <summary>
        /// Only config files written at or after this moment count as this test's own.
        /// </summary>
        readonly DateTime start = DateTime.UtcNow;

        // Removes the user settings file that OK wrote, and the folders left empty.
        public void Dispose()
        {
            string root = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            foreach (string file in Directory.GetFiles(root, "user.config", SearchOption.AllDirectories))
            {
                if (File.GetLastWriteTimeUtc(file) >= start && File.ReadAllText(file).Contains("ImageResizer.Properties.Settings"))
                {
                    File.Delete(file);
                    // Walks upward deleting each emptied folder and stops at the first folder with
                    // other entries or at the local application data root.
                    for (string folder = Path.GetDirectoryName(file); folder != root && !Directory.EnumerateFileSystemEntries(folder).Any(); folder = Path.GetDirectoryName(folder))
                    {
                        Directory.Delete(folder);
                    }
                }
            }
            Saved.Reload();
        }

        static T Find<T>(Form form, string name) where T : Control
        {
            return (T)form.Controls.Find(name, true)[0];
        }

        [Fact]
        public void DialogShowsSavedSettingsStripsNonDigitsRestoresZeroAndOkSaves()
        {
            UiThread.Run(() =>
            {
                // A non-zero value of 250 must show as a checked box with 250 in the text box.
                Saved.intIgnoreImgBytes = 250;
                Saved.boolRemoveDone = true;
                Saved.boolSuffix = false;
                Saved.boolSubfolders = true;
                using (var dialog = new ImageResizer.Settings())
                {
                    dialog.Show();
                    var box = Find<TextBox>(dialog, "txtIgnoreImageSize");
                    var check = Find<CheckBox>(dialog, "chkIgnoreImageSize");
                    Assert.Equal("250", box.Text);
                    Assert.True(check.Checked);
                    Assert.True(Find<CheckBox>(dialog, "chkRemoveAllImages").Checked);
                    Assert.False(Find<CheckBox>(dialog, "chkUseSuffix").Checked);
                    Assert.True(Find<CheckBox>(dialog, "chkSubfolders").Checked);
                    // The checkbox turns the text box off and on.
                    check.Checked = false;
                    Assert.False(box.Enabled);
                    check.Checked = true;
                    Assert.True(box.Enabled);

                    using (var closer = new MessageBoxCloser("Incorrect Format", DialogResult.OK))
                    {
                        // 1x2 raises the format warning once and leaves 12, with the non-digit
                        // removed.
                        box.Text = "1x2";
                        Assert.Equal(1, closer.Count);
                    }
                    Assert.Equal("12", box.Text);

                    // An empty box becomes 0 when focus leaves it, so the Focus calls are what
                    // trigger the change.
                    box.Focus();
                    box.Text = "";
                    check.Focus();
                    Assert.Equal("0", box.Text);

                    box.Text = "300";
                    Find<CheckBox>(dialog, "chkUseSuffix").Checked = true;
                    // OK hides the dialog and saves; Reload reads the stored values, so 300 and
                    // the suffix flag must have been persisted.
                    Find<Button>(dialog, "btnOK").PerformClick();
                    Assert.False(dialog.Visible);
                }
                Saved.Reload();
                Assert.Equal(300, Saved.intIgnoreImgBytes);
                Assert.True(Saved.boolSuffix);
            });
        }

        [Fact]
        public void UncheckedBoxSavesZeroAndZeroOpensUnchecked()
        {
            UiThread.Run(() =>
            {
                Saved.intIgnoreImgBytes = 500;
                using (var dialog = new ImageResizer.Settings())
                {
                    dialog.Show();
                    // Unchecking saves 0 in place of the 500 already in the store.
                    Find<CheckBox>(dialog, "chkIgnoreImageSize").Checked = false;
                    Find<Button>(dialog, "btnOK").PerformClick();
                }
                Assert.Equal(0, Saved.intIgnoreImgBytes);

                // This dialog is never shown, so its state comes from construction alone: 0 opens
                // unchecked and disabled.
                using (var dialog = new ImageResizer.Settings())
                {
                    Assert.False(Find<CheckBox>(dialog, "chkIgnoreImageSize").Checked);
                    Assert.False(Find<TextBox>(dialog, "txtIgnoreImageSize").Enabled);
                }
            });
        }
    }
}
