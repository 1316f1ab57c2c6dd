/*
 * Checks that the -folder and -debug flags make Main open the mirror and debug windows; each hook
 * is registered before its RunMain and closes the window so Main returns.
 */
using Xunit;

namespace ImageResizer.Tests
{
    public class ProgramTests : ImageResizerTestBase
    {
        [Fact]
        public void FolderAndDebugFlagsOpenHandMirrorAndDebugWindows()
        {
            UiThread.Run(() =>
            {
                bool mirror = false, debug = false;
                WhenOpen<HandMirrorForm>(f => { mirror = true; f.Close(); });
                RunMain("-folder");
                WhenOpen<DebugForm>(f => { debug = true; f.Close(); });
                RunMain("-debug");

                Assert.True(mirror);
                Assert.True(debug);
            });
        }
    }
}
