using System.Drawing;

/// <summary>
/// Loads the window icon: a blank placeholder.
/// </summary>
public static class IconLoader {
    public static Icon GetIcon() {
        using (Bitmap bitmap = new Bitmap(16, 16)) {
            return Icon.FromHandle(bitmap.GetHicon());
        }
    }
}
