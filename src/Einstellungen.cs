/*
 * Shared static values: the two brushes the controls use for highlighted and normal states, plus a
 * settable profile path.
 */
using System.Windows.Media;
using System.Windows.Controls;

namespace ImageResizer
{
    public static class Einstellungen
    {
        public static string AktiveProfilePath;

        public static Brush Aktive_Brush = new SolidColorBrush((Color)ColorConverter.ConvertFromString(@"#FF1CC1FF"));
        public static Brush Normal_Brush = new SolidColorBrush((Color)ColorConverter.ConvertFromString(@"#FFFFFFFF"));

    }
}
