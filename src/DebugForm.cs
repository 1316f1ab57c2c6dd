/*
 * An empty window that only builds itself from its designer-generated layout.
 */
using System.Windows.Forms;

namespace ImageResizer
{
    public partial class DebugForm : Form
    {
        public DebugForm()
        {
            InitializeComponent();
        }
    }
}
