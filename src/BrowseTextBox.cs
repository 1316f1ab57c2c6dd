/*
 * A user control that pairs a docked text box with a Browse button that opens a folder picker. The
 * chosen folder goes into the text box, and the control's Text property reads and writes that box.
 */
using System;
using System.Windows.Forms;

namespace ImageResizer
{
    /// <summary>
    /// A text box with a Browse button that picks a folder; Text is the inner box's text.
    /// </summary>
    public class BrowseTextBox : UserControl
    {
        private readonly TextBox m_textBox = new TextBox();
        private readonly Button m_browseButton = new Button();

        public BrowseTextBox()
        {
            m_textBox.Dock = DockStyle.Fill;
            m_browseButton.Dock = DockStyle.Right;
            m_browseButton.Text = "Browse";
            m_browseButton.Click += new EventHandler(browseButton_Click);
            Controls.Add(m_textBox);
            Controls.Add(m_browseButton);
        }

        public override string Text
        {
            get { return m_textBox.Text; }
            set { m_textBox.Text = value; }
        }

        private void browseButton_Click(object sender, EventArgs e)
        {
            using (FolderBrowserDialog dialog = new FolderBrowserDialog())
            {
                // Starting the dialog at the current text opens it at the folder already typed; on
                // Cancel the text stays unchanged.
                dialog.SelectedPath = m_textBox.Text;
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    m_textBox.Text = dialog.SelectedPath;
                }
            }
        }
    }
}
