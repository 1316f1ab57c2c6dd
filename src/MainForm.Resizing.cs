/*
 * Shows scaled thumbnails of the command-line files on one background worker, then resizes every
 * file on a second worker and writes each result to a "Resized" subfolder, a name with a size
 * postfix, the original path or a chosen folder. The radio handlers, UpdateTarget and
 * UpdateSizeFromCustom fill the m_ fields that conversionWorker_DoWork reads, so
 * RunConversionAsync must call them before it starts the worker. Files that fail or are skipped
 * are gathered on the worker thread, listed when it completes, and then the form closes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Collections.Generic;

namespace ImageResizer {
	public partial class MainForm : BaseForm {
		/// <summary>
		/// Supplies the file list, an optional size and the AutoResize flag.
		/// </summary>
		CommandLineInfo m_commandLine;
		Target m_target;
		/// <summary>
		/// Set by OptionsSizeChanged when a preset radio is checked, or by UpdateSizeFromCustom
		/// when the custom radio is.
		/// </summary>
		int m_targetSize;
		string m_sizeName;
		string m_customLocation;
		/// <summary>
		/// These two lists are filled on the worker thread and only read in
		/// conversionWorker_RunWorkerCompleted.
		/// </summary>
		readonly List<string> m_ignoredFiles = new List<string>();
		readonly List<string> m_failedFiles = new List<string>();
		bool m_overwriteAllowed;
		JpgOptions m_jpgOptions = new JpgOptions();

		internal MainForm(CommandLineInfo info) {
			InitializeComponent();
			m_commandLine = info;
		}

		void imageLoaderTask_DoWork(object sender, DoWorkEventArgs e) {
			// Thumbnails are 30 pixels narrower than the container, and their height keeps the
			// aspect ratio: with a 110-pixel container, a 3000x2000 image becomes 80x53 because
			// integer division drops the fraction.
			int maxWidth = imageContainer.Width - 30;
			foreach (string fileName in m_commandLine.FileNames) {
				// Cancellation is checked before each file and again after loading, so CancelAsync
				// in RunConversionAsync stops the work quickly.
				if (imageLoaderTask.CancellationPending) return;
				if (File.Exists(fileName)) {
					try {
						//Load the image since the initialization of commandline
						using (Image src = Image.FromFile(fileName)) {
							Size targetSize = new Size();
							targetSize.Width = maxWidth;
							//Calculate the target height maintaining aspect ratio
							targetSize.Height = (src.Height * maxWidth) / src.Width;
							if (imageLoaderTask.CancellationPending) return;

							//Resize a temp image to the specified size
							Image img = new Bitmap(src, targetSize);
							//Raise the progress event to update the image
							imageLoaderTask.ReportProgress(0, img);
						}
					} catch {
					}
				}
			}
		}

		void imageLoaderTask_ProgressChanged(object sender, ProgressChangedEventArgs e) {
			// Runs on the UI thread. AutoSize makes the box match the thumbnail it receives.
			PictureBox pb = new PictureBox();
			pb.Image = (Image)e.UserState;
			pb.SizeMode = PictureBoxSizeMode.AutoSize;
			imageContainer.Controls.Add(pb);
		}

		private void MainForm_Load(object sender, EventArgs e) {
			bool popImageTask = true;

			// Checking 1024 first gives m_targetSize and m_sizeName a value through
			// OptionsSizeChanged even when the switch below checks nothing else, as in the 0 case.
			resizeTo1024Radio.Checked = true;

			//Set the target
			switch (Config.Current.DefaultTarget) {
				case Target.ResizedFolder:
					filesInResizedRadio.Checked = true;
					break;
				case Target.Postfix:
					addPostfixRadio.Checked = true;
					break;
			}

			//Set the size options
			int targetSize = m_commandLine.Size ?? Config.Current.DefaultSize;
			// A non-positive size from the command line falls back to the configured default.
			if (targetSize <= 0) targetSize = Config.Current.DefaultSize;

			switch (targetSize) {
				case 1024:
					resizeTo1024Radio.Checked = true;
					break;
				case 800:
					resizeTo800Radio.Checked = true;
					break;
				case 640:
					resizeTo640Radio.Checked = true;
					break;
				case 320:
					resizeTo320Radio.Checked = true;
					break;
				case 0:
					break;
				default:
					// Any size other than the four presets is shown as a custom value, for example
					// 1500 fills the text box with "1500".
					customRadio.Checked = true;
					customSizeTextBox.Text = targetSize.ToString();
					break;
			}

			//Set the image quality options
			m_jpgOptions = Config.Current.JpgOptions;

			//For automatic conversion, set the values and run the conversion
			if (m_commandLine.AutoResize) {
				//If image size or target is invalid, show the error and exit
				if (Config.Current.DefaultSize == 0 || Config.Current.DefaultTarget == Target.None) {
					// Automatic resizing needs both defaults saved; without them the form stays
					// open and loads the thumbnails.
					ShowMessageBox(Resources.Strings.Message_SetDefaults, Resources.Strings.MessageBoxCaption, MessageBoxIcon.Information, MessageBoxButtons.OK);
				} else {
					popImageTask = false;
					RunConversionAsync();
				}
			}

			//If just opened up, pop the task
			if (popImageTask) imageLoaderTask.RunWorkerAsync();
		}

		private void conversionWorker_DoWork(object sender, DoWorkEventArgs e) {
			for (int i = 0; i < m_commandLine.FileNames.Count; i++) {
				//Get the target file name and loction
				string sourceFileName = m_commandLine.FileNames[i];
				// For C:\pics\a.jpg at "Medium", Postfix gives C:\pics\a_Medium.jpg and
				// ResizedFolder gives C:\pics\Resized\a.jpg. Overwrite matches no case, so the
				// path stays the source path.
				string targetFileName = Path.GetFileNameWithoutExtension(sourceFileName);
				string ext = Path.GetExtension(sourceFileName);
				string dirName = Path.GetDirectoryName(Path.GetFullPath(sourceFileName));
				switch (m_target) {
					case Target.ResizedFolder:
						dirName = Path.Combine(dirName, "Resized");
						break;
					case Target.Postfix:
						targetFileName += "_" + m_sizeName;
						break;
					case Target.Custom:
						dirName = m_customLocation;
						break;
				}
				string targetPath = Path.Combine(dirName, targetFileName) + ext;

				//Try to resize and save the image
				if (m_overwriteAllowed || !File.Exists(targetPath)) {
					//Report the progress
					conversionWorker.ReportProgress(100 * (i + 1) / m_commandLine.FileNames.Count);

					//Resize the image
					try {
						using (Image src = Image.FromFile(sourceFileName))
						using (Image target = Utils.ResizeImage(src, m_targetSize)) {
							// Creates the Resized or custom folder when it does not exist yet.
							Directory.CreateDirectory(dirName);
							Utils.SaveClosestPossibleImage(targetPath, target, src, m_jpgOptions);
						}
					} catch {
						// A failure while loading, resizing or saving records the file, and the
						// loop goes on with the next one.
						m_failedFiles.Add(sourceFileName);
					}
				} else {
					m_ignoredFiles.Add(sourceFileName);
				}
			}
		}

		private void conversionWorker_ProgressChanged(object sender, ProgressChangedEventArgs e) {
			conversionProgress.Value = e.ProgressPercentage;
		}

		void resizeButton_Click(object sender, EventArgs e) {
			//If Overwrite is setlected without allow overwrite
			if (!overwriteCheckbox.Checked && overwriteOriginalRadio.Checked) {
				DialogResult r = System.Windows.Forms.MessageBox.Show(this, "You chose to overwrite the original files but did not check " +
						"'Allow overwriting' checkbox. Are you sure you want to overwrite files?", Resources.Strings.MessageBoxCaption,
						MessageBoxButtons.YesNo, MessageBoxIcon.Question);
				if (r == DialogResult.No) return;
				// The error was because the user confirmed to overwrite the existing files. Hence, we must allow the overwriting.
				overwriteCheckbox.Checked = true;
			}

			RunConversionAsync();
		}

		private void RunConversionAsync() {
			// The options are not enabled again, because completion closes the form.
			EnableOptions(false);
			//Update the target and target size
			UpdateTarget();
			UpdateSizeFromCustom();
			if (m_targetSize == 0) Close();
			//Cancel the load image task and run the resize
			imageLoaderTask.CancelAsync();
			// The checkbox is read again here, so its state at the start of the run is the one the
			// worker uses.
			m_overwriteAllowed = overwriteCheckbox.Checked;
			conversionWorker.RunWorkerAsync();
		}

		private void UpdateTarget() {
			if (filesInResizedRadio.Checked) m_target = Target.ResizedFolder;
			else if (addPostfixRadio.Checked) m_target = Target.Postfix;
			else if (overwriteOriginalRadio.Checked) m_target = Target.Overwrite;
			else if (customLocationRadio.Checked) {
				m_target = Target.Custom;
				m_customLocation = customLocationTextBox.Text;
			}
		}

		private void UpdateSizeFromCustom() {
			if (customRadio.Checked) {
				//If value is wrong, default to 1024
				if (!int.TryParse(customSizeTextBox.Text, out m_targetSize) ||
					m_targetSize == 0 || m_targetSize > 6000) {
					m_targetSize = 1024;
				}
				m_sizeName = m_targetSize.ToString();
			}
		}

		private void EnableOptions(bool enabled) {
			optionsPanel.Enabled = enabled;
			resizeButton.Enabled = enabled;
		}

		private void OptionsSizeChanged(object sender, EventArgs e) {
			Control c = (Control)sender;
			//If the control accepts the supplied size extender (then it'll be present)
			m_targetSize = sizeExtender.GetSuppliedSize(c);
			// The Tag set in the designer, such as "Medium" for 1024, becomes the postfix name.
			m_sizeName = (string)c.Tag;
		}

		private void CustomSize_CheckedChanged(object sender, EventArgs e) {
			customSizeTextBox.Enabled = customRadio.Checked;
		}

		private void NumericTextBox_KeyPress(object sender, KeyPressEventArgs e) {
			// Backspace is kept so typed digits can be erased.
			if (!char.IsDigit(e.KeyChar) && e.KeyChar != (char)Keys.Back)
				e.Handled = true;
		}

		/// <summary>
		/// Runs on the UI thread after every file is done. The failed list is shown first, then the
		/// skipped list.
		/// </summary>
		private void conversionWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
			//Report the failed files
			WarnOnList("The following files failed to resize:", m_failedFiles);
			WarnOnList("The following files were not resized because the target files exist:", m_ignoredFiles);
			Close();
		}

		private void WarnOnList(string title, List<string> itemList) {
			if (itemList.Count > 0) {
				string message = BuildList(title, itemList);
				System.Windows.Forms.MessageBox.Show(this, message, "ImageResizer", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		/// <summary>
		/// Puts the title on the first line and each file on a line of its own.
		/// </summary>
		private string BuildList(string title, List<string> list) {
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			sb.AppendLine(title);
			foreach (string f in list) sb.AppendLine(f);
			return sb.ToString();
		}

		private void browseLocationButton_Click(object sender, EventArgs e) {
			DialogResult r = folderBrowserDialog.ShowDialog(this);
			if (r != DialogResult.OK) return;
			customLocationTextBox.Text = folderBrowserDialog.SelectedPath;
		}

		private void customLocationRadio_CheckedChanged(object sender, EventArgs e) {
			customLocationTextBox.Enabled = customLocationRadio.Checked;
		}

		private void overwriteCheckbox_CheckedChanged(object sender, EventArgs e) {
			m_overwriteAllowed = overwriteCheckbox.Checked;
			UpdateSetDefaultsEnabled();
		}

		private void cancelButton_Click(object sender, EventArgs e) {
			Close();
		}

		private void aboutButton_Click(object sender, EventArgs e) {
			AboutForm f = new AboutForm();
			f.ShowDialog(this);
		}

		private void SimpleRadio_CheckedChanged(object sender, EventArgs e) {
			UpdateSetDefaultsEnabled();
		}

		private void UpdateSetDefaultsEnabled() {
			// Defaults can only be saved for the "Resized" folder or the postfix target with
			// overwriting off. These are the only two targets MainForm_Load restores.
			bool enabled = ((filesInResizedRadio.Checked || addPostfixRadio.Checked) && 
							(!overwriteCheckbox.Checked));
			setDefaultsButton.Enabled = enabled;
		}

		private void setDefaultsButton_Click(object sender, EventArgs e) {
			// The custom size and the target are read first, so the saved defaults match what is
			// on screen.
			UpdateSizeFromCustom();
			UpdateTarget();
			Config.Current.DefaultSize = m_targetSize;
			Config.Current.DefaultTarget = m_target;
			Config.Current.JpgOptions = m_jpgOptions;
			Config.Current.Save();
		}

		private void spaceLink_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e) {
			System.Diagnostics.Process.Start("http://useful-stuffs-blog.example/");
		}

		private void imageOptionsButton_Click(object sender, EventArgs e) {
			ImageOptionsDialog d = new ImageOptionsDialog(m_jpgOptions);
			// Settings change only when the user presses OK.
			if (d.ShowDialog(this) == DialogResult.OK) {
				d.Apply();
			}
		}
	}
}
