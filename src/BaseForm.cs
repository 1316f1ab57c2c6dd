/*
 * Gives derived forms message-box helpers owned by the form; the shorter overload fills in the
 * caption from the resource strings.
 */
using System.Windows.Forms;
using ImageResizer.Resources;

namespace ImageResizer
{
    public class BaseForm : Form
    {

        public DialogResult ShowMessageBox(string text,string caption, MessageBoxIcon icon, 
            MessageBoxButtons buttons)
        {
            // MessageBox.Show expects buttons before icon.
            return MessageBox.Show(this, text, caption, buttons, icon);
        }

        public DialogResult ShowMessageBox(string text, MessageBoxIcon icon,
            MessageBoxButtons buttons)
        {
            return ShowMessageBox(text, Strings.FennonixImageResizerCaption, icon, buttons);
        }

    }
}
