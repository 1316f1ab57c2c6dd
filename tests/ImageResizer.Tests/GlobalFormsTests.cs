/*
 * Opens the main, settings and progress windows together and checks the main title and that named
 * controls exist with the expected item counts. Controls.Find with true also searches nested
 * containers, and indexing [0] throws if a name is missing.
 */
using System.Windows.Forms;
using ImageResizer.Tests;
using Xunit;

namespace GlobalForms.Tests
{
    /// <summary>
    /// Shares the GlobalForms collection with SettingsDialogTests, so xUnit runs the two classes
    /// one after another, not in parallel.
    /// </summary>
    [Collection("GlobalForms")]
    public sealed class GlobalFormsTests
    {
        [Fact]
        public void MainSettingsAndProgressFormsOpenWithTheirControls()
        {
            UiThread.Run(() =>
            {
                using (var main = new global::MainForm())
                using (var settings = new SettingsForm())
                using (var progress = new ProgressDialog(main))
                {
                    main.Show();
                    settings.Show();
                    progress.Show();

                    Assert.Equal(global::MainForm.DefaultTitle, main.Text);
                    Assert.Equal(4, ((ComboBox)main.Controls.Find("comboBox1", true)[0]).Items.Count);
                    Assert.Equal(10, ((ComboBox)main.Controls.Find("comboBox2", true)[0]).Items.Count);
                    Assert.True(settings.Controls.Find("numericUpDown5", true)[0].Visible);
                    Assert.True(progress.Controls.Find("progressBar", true)[0].Visible);
                }
            });
        }
    }
}
