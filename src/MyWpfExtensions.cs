/*
 * Lets Windows Forms APIs that expect an IWin32Window owner use a WPF visual, by wrapping the
 * window handle behind it.
 */
using System.Windows;
using System.Windows.Interop;
using System.Windows.Media;

namespace ImageResizer
{
    public static class MyWpfExtensions
    {
        public static System.Windows.Forms.IWin32Window GetIWin32Window(this Visual visual)
        {
            // The visual must already be in a shown window so that an HwndSource exists; otherwise
            // reading source.Handle throws.
            var source = PresentationSource.FromVisual(visual) as HwndSource;
            System.Windows.Forms.IWin32Window win = new OldWindow(source.Handle);
            return win;
        }

        private class OldWindow : System.Windows.Forms.IWin32Window
        {
            private readonly System.IntPtr _handle;
            public OldWindow(System.IntPtr handle) { _handle = handle; }

            #region IWin32Window Members

            System.IntPtr System.Windows.Forms.IWin32Window.Handle
            {
                get { return _handle; }
            }

            #endregion
        }
    }
}
