/*
 * Keeps the application's user settings as a single shared instance that is loaded lazily from an
 * XML file in the roaming application-data folder. The first read of Current tries to deserialize
 * that file; if the file is missing or cannot be read, a default instance marked as new is used
 * instead. Save writes the instance back as XML and also stores DefaultSize in the current user's
 * registry as a custom size. Load and save failures are logged rather than thrown.
 */
namespace ImageResizer
{
    using System;
    using System.Xml.Serialization;
    using System.IO;
    using Microsoft.Win32;

    public enum Target
    {
        /// <summary>
        /// Is the None target.
        /// </summary>
        None,

        /// <summary>
        /// Is the ResizedFolder target.
        /// </summary>
        ResizedFolder,

        /// <summary>
        /// Is the Postfix target.
        /// </summary>
        Postfix,

        /// <summary>
        /// Is the Overwrite target.
        /// </summary>
        Overwrite,

        /// <summary>
        /// Is a Custom target.
        /// </summary>
        Custom
    }

    public class Config
    {
        /// <summary>
        /// Filled on the first read of Current and never cleared, so every later read returns the
        /// same object, including any changes made before Save.
        /// </summary>
        private static Config m_current;

        /// <summary>
        /// Defaults to true, so settings created without a file have update checks enabled.
        /// </summary>
        private bool m_checkForNewVersion = true;

        private int m_defaultSize;
        private Target m_defaultTarget;
        private JpgOptions m_jpgOptions = new JpgOptions();

        /// <summary>
        /// Gets or sets a value indicating whether CheckForNewVersion.
        /// </summary>
        /// <value>The CheckForNewVersion value.</value>
        public bool CheckForNewVersion
        {
            get { return this.m_checkForNewVersion; }
            set { this.m_checkForNewVersion = value; }
        }

        public DateTime LastUpdateCheck { get; set; }

        /// <summary>
        /// Set only by Current when no file could be loaded; IsNew is not public, so XmlSerializer
        /// does not write it to the file.
        /// </summary>
        private bool m_isNew;
        internal bool IsNew { get { return m_isNew; } }

        /// <summary>
        /// Gets or sets the DefaultTarget.
        /// </summary>
        /// <value>The DefaultTarget value.</value>
        public Target DefaultTarget
        {
            get { return this.m_defaultTarget; }
            set { this.m_defaultTarget = value; }
        }

        /// <summary>
        /// Gets or sets JpgOptions.
        /// </summary>
        /// <value>The JpgOptions value.</value>
        public JpgOptions JpgOptions
        {
            get { return this.m_jpgOptions; }
            set { this.m_jpgOptions = value; }
        }

        /// <summary>
        /// Gets or sets value indicating DefaultSize.
        /// </summary>
        /// <value>The DefaultSize value.</value>
        public int DefaultSize
        {
            get { return this.m_defaultSize; }
            set { this.m_defaultSize = value; }
        }

        internal static string ConfigDirectory
        {
            get
            {
                // The folder is created on every read if it is missing, so callers can open or
                // create the file inside it without checking first.
                string dir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
                dir = Path.Combine(dir, "Fennonix");
                if (!Directory.Exists(dir))
                {
                    Directory.CreateDirectory(dir);
                }

                return dir;
            }
        }

        internal static string ConfigFileName
        {
            get
            {
                string name = Path.Combine(ConfigDirectory, "Resizer.xml");
                return name;
            }
        }

        internal static Config Current
        {
            get
            {
                if (m_current == null)
                {
                    Config c = null;
                    if (File.Exists(ConfigFileName))
                    {
                        try
                        {
                            XmlSerializer serializer = CreateSerializer();
                            using (Stream stream = File.OpenRead(ConfigFileName))
                            {
                                c = (Config)serializer.Deserialize(stream);
                            }
                        }
                        catch (Exception ex)
                        {
                            Logger.Log("There was an error while loading the configuration file. The error was: {0}", ex);
                        }

                    }

                    // Covers both a missing file and a failed deserialization, so an unreadable
                    // file is replaced in memory by defaults and overwritten on the next Save.
                    if (c == null)
                    {
                        c = new Config();
                        c.m_isNew = true;
                    }

                    m_current = c;
                }

                return m_current;
            }
        }

        private static XmlSerializer CreateSerializer()
        {
            // JpgOptions is passed as an extra known type for the serializer.
            Type[] includeTypes = { typeof(JpgOptions) };
            XmlSerializer serializer = new XmlSerializer(typeof(Config), includeTypes);
            return serializer;
        }

        internal void Save()
        {
            try
            {
                XmlSerializer serializer = CreateSerializer();
                // File.Create truncates any existing file, so the XML always holds only the
                // current instance.
                using (Stream stream = File.Create(ConfigFileName))
                {
                    serializer.Serialize(stream, this);
                }

                // Save the custom size in the registry
                using (var key = Registry.CurrentUser.CreateSubKey(@"SOFTWARE\Fennonix\Resizer"))
                {
                    var keyValue = DefaultSize;
                    // The four preset sizes are stored as 0 and any other size as itself: a
                    // DefaultSize of 800 writes 0, and a DefaultSize of 1200 writes 1200.
                    switch (DefaultSize)
                    {
                        case 320:
                        case 640:
                        case 800:
                        case 1024:
                            keyValue = 0;
                            break;
                    }

                    key.SetValue("CustomSize", keyValue);
                }
            }
            catch (Exception ex)
            {
                Logger.Log("There was an error when saving the config file. The error was: {0}", ex);
            }
        }
    }
}
