/*
 * Writes and reads the five caption positions as one XML file using XmlSerializer; each position
 * is a BeschriftungsBild_Save, so only its public read-write properties are stored.
 */
using System.IO;
using System.Xml.Serialization;

namespace ImageResizer
{
    /// <summary>
    /// A .rsz profile: the captions of all five positions as XML.
    /// </summary>
    public class Beschriftung_Save
    {
        public BeschriftungsBild_Save Links_Oben { get; set; }
        public BeschriftungsBild_Save Rechts_Oben { get; set; }
        public BeschriftungsBild_Save Links_Unten { get; set; }
        public BeschriftungsBild_Save Rechts_Unten { get; set; }
        public BeschriftungsBild_Save Mitte { get; set; }

        public void Serialize(string path)
        {
            using (FileStream stream = File.Create(path))
            {
                new XmlSerializer(typeof(Beschriftung_Save)).Serialize(stream, this);
            }
        }

        /// <summary>
        /// Returns a new object read from the file and leaves this instance unchanged; a position
        /// missing from the XML comes back null.
        /// </summary>
        public Beschriftung_Save Deserialize(string path)
        {
            using (FileStream stream = File.OpenRead(path))
            {
                return (Beschriftung_Save)new XmlSerializer(typeof(Beschriftung_Save)).Deserialize(stream);
            }
        }
    }
}
