using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace ImageResizer.Tests
{
    /// <summary>
    /// Each test works in its own temp folder, which is also the current directory (on Unix a path
    /// starting with "/" reads as an option) and the config folder; the registry value is restored.
    /// </summary>
    public abstract class ImageResizerTestBase : IDisposable
    {
        const string Key = @"HKEY_CURRENT_USER\SOFTWARE\Fennonix\Resizer";
        protected readonly string Dir = Path.Combine(Path.GetTempPath(), "irtest" + Guid.NewGuid().ToString("N"));
        readonly string m_oldDir = Environment.CurrentDirectory;
        readonly string m_oldConfigHome = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
        readonly object m_oldSize = Registry.GetValue(Key, "CustomSize", null);

        protected ImageResizerTestBase()
        {
            Directory.CreateDirectory(Dir);
            Environment.CurrentDirectory = Dir;
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Dir);
            ResetConfig();
            // Keeps Main from starting the update check.
            Config.Current.LastUpdateCheck = DateTime.UtcNow;
        }

        public void Dispose()
        {
            Environment.CurrentDirectory = m_oldDir;
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome);
            ResetConfig();
            if (m_oldSize == null) Registry.CurrentUser.DeleteSubKeyTree(@"SOFTWARE\Fennonix", false);
            else Registry.SetValue(Key, "CustomSize", m_oldSize);
            Directory.Delete(Dir, true);
        }

        /// <summary>Drops the cached Config so the next use loads the file again.</summary>
        protected static void ResetConfig()
        {
            typeof(Config).GetField("m_current", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
        }

        internal static CommandLineInfo Args(params string[] args)
        {
            CommandLineInfo info = new CommandLineInfo();
            info.ProcessArgs(args);
            return info;
        }

        protected static void RunMain(params string[] args)
        {
            typeof(Config).Assembly.EntryPoint.Invoke(null, new object[] { args });
        }

        protected static T Get<T>(object o, string field)
        {
            return (T)o.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        protected static void Check(object form, string radio)
        {
            Get<RadioButton>(form, radio).Checked = true;
        }

        /// <summary>Writes a gradient image of the given size and format into the test folder.</summary>
        protected string MakeImage(string name, int width, int height, ImageFormat format)
        {
            using (Bitmap b = new Bitmap(width, height))
            using (Graphics g = Graphics.FromImage(b))
            {
                g.FillRectangle(new LinearGradientBrush(new Rectangle(0, 0, width, height), Color.Red, Color.Blue, 45f), 0, 0, width, height);
                b.Save(Path.Combine(Dir, name), format);
            }
            return name;
        }

        /// <summary>Size of an image file, after checking its format.</summary>
        protected Size SizeOf(string name, ImageFormat format)
        {
            using (Image i = Image.FromFile(Path.Combine(Dir, name)))
            {
                Assert.Equal(format.Guid, i.RawFormat.Guid);
                return i.Size;
            }
        }

        protected static void PumpUntil(Func<bool> done)
        {
            DateTime end = DateTime.Now.AddSeconds(20);
            while (!done() && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
            Assert.True(done());
        }

        /// <summary>Runs action once a form of type T is open, from the (modal) message loop.</summary>
        protected static void WhenOpen<T>(Action<T> action) where T : Form
        {
            EventHandler idle = null;
            idle = (s, e) =>
            {
                T form = Application.OpenForms.OfType<T>().FirstOrDefault();
                if (form == null || !form.Visible) return;
                Application.Idle -= idle;
                action(form);
            };
            Application.Idle += idle;
        }
    }
}
