using System;
using System.Linq;
using System.Windows.Forms;

namespace ImageResizer
{
    public partial class Settings : Form
    {
        public Settings()
        {
            InitializeComponent();
            txtIgnoreImageSize.Text = ImageResizer.Properties.Settings.Default.intIgnoreImgBytes.ToString();
            chkRemoveAllImages.Checked = ImageResizer.Properties.Settings.Default.boolRemoveDone;
            chkUseSuffix.Checked = ImageResizer.Properties.Settings.Default.boolSuffix;
            chkSubfolders.Checked = ImageResizer.Properties.Settings.Default.boolSubfolders;
            // The checkbox follows the saved value: any value other than 0 means size filtering is
            // on. Setting Checked here raises CheckedChanged, which enables the text box.
            if (txtIgnoreImageSize.Text != "0")
            {
                chkIgnoreImageSize.Checked = true;
            }
            else
            {
                chkIgnoreImageSize.Checked = false;
            }
        }

        private void chkIgnoreImageSize_CheckedChanged(object sender, EventArgs e)
        {
            if (chkIgnoreImageSize.Checked)
            {
                txtIgnoreImageSize.Enabled = true;
            }
            else
            {
                txtIgnoreImageSize.Enabled = false;
            }
        }

        private void txtIgnoreImageSize_TextChanged(object sender, EventArgs e)
        {
            System.Text.RegularExpressions.Regex objRgxPattern = new System.Text.RegularExpressions.Regex(@"[^\d]");

            // Taken before any rewrite, minus one, to stand on the character just typed. Stripping
            // it moves the caret back to where it stood; Math.Max keeps a caret at the very start
            // from going to -1.
            int intPosCaret = txtIgnoreImageSize.SelectionStart - 1;
            if (objRgxPattern.IsMatch(txtIgnoreImageSize.Text))
            {
                // Setting Text raises TextChanged again, but the stripped text no longer matches,
                // so the handler stops after one pass.
                txtIgnoreImageSize.Text = objRgxPattern.Replace(txtIgnoreImageSize.Text, "");
                txtIgnoreImageSize.Select(Math.Max(intPosCaret, 0), 0);
                MessageBox.Show("You may only use positive numbers.", "Incorrect Format", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        private void txtIgnoreImageSize_Leave(object sender, EventArgs e)
        {
            // An emptied box is put back to 0 on leaving, so it never stays blank.
            if (txtIgnoreImageSize.Text == "")
            {
                txtIgnoreImageSize.Text = "0";
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (chkIgnoreImageSize.Checked)
            {
                int intIgnoreImgBytes;
                // A digit string too long for an int fails to parse and leaves the value at 0,
                // which turns the filter off.
                int.TryParse(txtIgnoreImageSize.Text, out intIgnoreImgBytes);
                Properties.Settings.Default.intIgnoreImgBytes = intIgnoreImgBytes;
            }
            else
            {
                // With the box unchecked, 0 is stored whatever the text holds, so the filter reads
                // as off next time.
                Properties.Settings.Default.intIgnoreImgBytes = 0;
            }
            Properties.Settings.Default.boolRemoveDone = chkRemoveAllImages.Checked;
            Properties.Settings.Default.boolSuffix = chkUseSuffix.Checked;
            Properties.Settings.Default.boolSubfolders = chkSubfolders.Checked;
            // Only OK saves; closing the dialog any other way discards the changes.
            Properties.Settings.Default.Save();
            this.Close();
        }
    }
}

public enum SuperDialogResult : int
{
    Abort, // A cancelation occurred before the process was completed
    Cancel, // The dialog ended by the user clicking the CANCEL button
    Ignore, // The dialog ended by the user clicking the IGNORE button
    No, // The dialog ended by the user clicking the NO button
    None, // The dialog ended without the user clicking a button (using the keyboard or clicking the close button, etc.)
    NoToAll, // The dialog ended by the user clicking the NO-TO-ALL button
    OK, // The dialog ended by the user clicking the OK button
    Retry, // The dialog ended by the user clicking the RETRY button
    Yes, // The dialog ended by the user clicking the YES button
    YesToAll // The dialog ended by the user clicking the YES-TO-ALL button
}
