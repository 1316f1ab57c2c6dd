/*
 * Checks that Config falls back to defaults when its file is missing or broken, and that a load
 * error is written to the log.
 */
using System.IO;
using Xunit;

namespace ImageResizer.Tests
{
    public class ConfigTests : ImageResizerTestBase
    {
        [Fact]
        public void MissingOrMalformedFileFallsBackToDefaultsAndLogs()
        {
            Assert.True(Config.Current.IsNew);

            File.WriteAllText(Config.ConfigFileName, "<Config><DefaultSize>abc");
            string log = Path.Combine(Path.GetTempPath(), "ImageResizerLog.DeleteMe.log");
            // The log's current length is kept so that only text written by this load is searched.
            long logged = File.Exists(log) ? new FileInfo(log).Length : 0;
            // The reload reads the cut-off XML, which fails to parse.
            ResetConfig();

            Assert.True(Config.Current.IsNew);
            Assert.Equal(0, Config.Current.DefaultSize);
            Assert.Contains("error while loading the configuration file", File.ReadAllText(log).Substring((int)logged));
        }
    }
}
