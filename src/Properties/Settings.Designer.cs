namespace ImageResizer.Properties
{
    /// <summary>
    /// The user settings of Properties/Settings.settings, saved per user.
    /// </summary>
    internal sealed partial class Settings : System.Configuration.ApplicationSettingsBase
    {
        private static Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [System.Configuration.UserScopedSetting]
        [System.Configuration.DefaultSettingValue("0")]
        public int intIgnoreImgBytes
        {
            get { return (int)this["intIgnoreImgBytes"]; }
            set { this["intIgnoreImgBytes"] = value; }
        }

        [System.Configuration.UserScopedSetting]
        [System.Configuration.DefaultSettingValue("False")]
        public bool boolRemoveDone
        {
            get { return (bool)this["boolRemoveDone"]; }
            set { this["boolRemoveDone"] = value; }
        }

        [System.Configuration.UserScopedSetting]
        [System.Configuration.DefaultSettingValue("False")]
        public bool boolSuffix
        {
            get { return (bool)this["boolSuffix"]; }
            set { this["boolSuffix"] = value; }
        }

        [System.Configuration.UserScopedSetting]
        [System.Configuration.DefaultSettingValue("False")]
        public bool boolSubfolders
        {
            get { return (bool)this["boolSubfolders"]; }
            set { this["boolSubfolders"] = value; }
        }
    }
}
