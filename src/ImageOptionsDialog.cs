using System.Windows.Forms;

namespace ImageResizer
{
    /// <summary>
    /// Edits the JPEG quality; Apply writes it back into the options it was given.
    /// </summary>
    public partial class ImageOptionsDialog : Form
    {
        private JpgOptions m_options;

        internal ImageOptionsDialog(JpgOptions options)
        {
            InitializeComponent();
            m_options = options;
            qualityUpDown.Value = options.Quality ?? 85;
        }

        internal void Apply()
        {
            m_options.Quality = (int)qualityUpDown.Value;
        }
    }
}
