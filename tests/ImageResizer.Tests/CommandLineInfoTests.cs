/*
 * Checks how CommandLineInfo reads options and file names.
 */
using Xunit;

namespace ImageResizer.Tests
{
    public class CommandLineInfoTests
    {
        [Fact]
        public void OptionsMatchByPrefixAndTheRestAreFileNames()
        {
            // Options match by prefix, with - or / and in any case, so -clipboardX still sets
            // CopyToClipboard; -unknown becomes neither a flag nor a file name, so only a.jpg is
            // kept.
            CommandLineInfo info = ImageResizerTestBase.Args("-folder", "/DEBUG", "-clipboardX", "-autoresize", "-unknown", "a.jpg");

            Assert.True(info.DirectoryResize);
            Assert.True(info.Debug);
            Assert.True(info.CopyToClipboard);
            Assert.True(info.AutoResize);
            Assert.Null(info.Size);
            Assert.Equal(new[] { "a.jpg" }, info.FileNames);
        }

        [Theory]
        [InlineData("-size:300", 300)]
        [InlineData("/SIZE:big", 1024)]
        public void SizeTakesTheNumberOr1024(string arg, int size)
        {
            Assert.Equal(size, ImageResizerTestBase.Args(arg).Size);
        }
    }
}
