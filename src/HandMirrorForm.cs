/*
 * Mirrors a source folder tree into a target folder by queueing every .jpg found in its subfolders
 * for resizing, using two BackgroundWorkers and an ImageProcessor as a pipeline. Process starts
 * the directory worker, which walks the tree recursively and reports each folder's subfolders; the
 * UI thread collects them in m_directories and hands batches to the file worker whenever it is
 * idle. The file worker maps each image to a matching path under the target and queues it with the
 * chosen size. The run ends when both scans are finished and every queued image is processed,
 * checked by FinishIfDone from whichever side ends last; InitState resets the counters before each
 * run.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using ImageResizer.Resources;
using System.Threading;

namespace ImageResizer
{
    public partial class HandMirrorForm : BaseForm
    {
        private string m_source;
        private int m_totalDirectories = 0;
        /// <summary>
        /// Subfolders scanned for files so far; compared with m_totalDirectories to detect the end
        /// of the file scan and to compute scanProgress.
        /// </summary>
        private int m_directoriesProcessed;
        private bool m_doneScanningDirectories = false;
        /// <summary>
        /// Images queued so far; incremented on the file worker's thread and compared with
        /// m_processedFiles to decide when conversion is finished.
        /// </summary>
        private int m_totalFiles;
        private string m_target;
        /// <summary>
        /// Size given to every queued item, from a preset radio button or the custom box (0 to
        /// 65535).
        /// </summary>
        private int m_size;
        private int m_processedFiles;
        /// <summary>
        /// Set on the UI thread once every found subfolder has been scanned; until then conversion
        /// progress is not shown and FinishIfDone does nothing.
        /// </summary>
        private bool m_doneScanningFiles;

        public HandMirrorForm()
        {
            InitializeComponent();
            InitState();
        }

        /// <summary>
        /// Resets counters and flags before each run so that a second run does not start from the
        /// first run's totals.
        /// </summary>
        private void InitState()
        {
            m_totalDirectories = 0;
            m_directoriesProcessed = 0;
            m_doneScanningDirectories = false;
            m_totalFiles = 0;
            m_processedFiles = 0;
            m_doneScanningFiles = false;
        }

        /// <summary>
        /// Subfolders reported by the directory scan but not yet given to the file worker; touched
        /// only in handlers the BackgroundWorkers raise on the UI thread.
        /// </summary>
        private List<string> m_directories = new List<string>();

        /// <summary>
        /// Checks that the source exists and creates the target if missing, stopping with a message
        /// on either failure, before starting the pipeline.
        /// </summary>
        private void processButton_Click(object sender, EventArgs e)
        {
            InitState();
            if (!Directory.Exists(sourceTextBox.Text))
            {
                ShowMessageBox(Strings.TheSourceDirectoryDoesNotExistPleaseSelectOneThatDoes, MessageBoxIcon.Hand, MessageBoxButtons.OK);
                return;
            }

            if (!Directory.Exists(targetTextBox.Text))
            {
                try
                {
                    Directory.CreateDirectory(targetTextBox.Text);
                }
                catch
                {
                    ShowMessageBox("Could not create the target directory.", MessageBoxIcon.Hand, MessageBoxButtons.OK);
                    return;
                }
            }

            Process();
        }

        private void Process()
        {
            // One trailing separator (\ or /) is removed so that m_source.Length + 1 later skips
            // exactly the separator. For example, "C:\Photos\" becomes "C:\Photos" (9 characters).
            m_source = SanitizePath(sourceTextBox.Text);
            m_target = SanitizePath(targetTextBox.Text);
            // The first checked preset wins; the custom box is read only when no preset is checked
            // and must parse as a ushort, so "-5" or "70000" is rejected while "0" is accepted.
            if (resizeTo1024Radio.Checked)
            {
                m_size = 1024;
            }
            else if (resizeTo320Radio.Checked)
            {
                m_size = 320;
            }
            else if (resizeTo640Radio.Checked)
            {
                m_size = 640;
            }
            else if (resizeTo800Radio.Checked)
            {
                m_size = 800;
            }
            else
            {
                ushort result;
                if (!ushort.TryParse(customSizeTextBox.Text, out result))
                {
                    ShowMessageBox(Strings.TheSizeMustBeNumericAndNotTooCrazy, MessageBoxIcon.Hand, MessageBoxButtons.OK);
                    return;
                }
                m_size = result;
            }

            convertLabel.Text = @"Calculating progress...";
            directoryScanWorker.RunWorkerAsync();
            // Controls stay disabled until FinishIfDone re-enables them; both path boxes and the
            // size group sit inside controlsPanel, so disabling it covers them all.
            EnableControls(false);
        }

        private void EnableControls(bool enable)
        {
            controlsPanel.Enabled = enable;
            processButton.Enabled = enable;
        }

        /// <summary>
        /// Trims whitespace and drops at most one trailing slash or backslash, so a path ending in
        /// two separators keeps one.
        /// </summary>
        private string SanitizePath(string path)
        {
            path = path.Trim();
            if (path.EndsWith("\\") || path.EndsWith("/"))
            {
                path = path.Substring(0, path.Length - 1);
            }
            return path;
        }

        private void directoryScanWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            ProcessDirectory(m_source);
        }

        /// <summary>
        /// Runs on the directory worker's thread, reporting the subfolders of each folder before
        /// recursing into them depth first, so folders reach the UI as soon as they are found.
        /// </summary>
        private void ProcessDirectory(string source)
        {
            System.Diagnostics.Trace.WriteLine(string.Format("Processing Directory {0}", source));
            string[] directories;
            try
            {
                directories = Directory.GetDirectories(source);
            }
            catch (Exception e)
            {
                // An unreadable folder is reported and skipped; the scan goes on with the others.
                directoryScanWorker.ReportProgress(0, e);
                return;
            }
            // ReportProgress carries the array to directoryScanWorker_ProgressChanged on the UI
            // thread; the percentage is not used for this report.
            directoryScanWorker.ReportProgress(0, directories);
            foreach (string dir in directories)
            {
                ProcessDirectory(dir);
            }
        }

        /// <summary>
        /// Queues a batch of folders and starts the file worker at once if it is idle; otherwise
        /// fileScanWorker_RunWorkerCompleted picks up the queue later.
        /// </summary>
        private void AddDirectories(string[] dirs)
        {
            m_directories.AddRange(dirs);
            m_totalDirectories += dirs.Length;
            if (!fileScanWorker.IsBusy)
            {
                ScanForFiles();
            }
        }

        private void ScanForFiles()
        {
            // The current list goes to the worker and a fresh one replaces it, so the UI thread
            // can keep adding folders without touching the list the worker is reading.
            List<string> dirs = m_directories;
            m_directories = new List<string>();
            fileScanWorker.RunWorkerAsync(dirs);
        }

        /// <summary>
        /// Handles both kinds of report from ProcessDirectory: a folder array is queued and
        /// counted, an exception is shown in a message box.
        /// </summary>
        private void directoryScanWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            string[] dirs = e.UserState as string[];
            if (dirs != null)
            {
                AddDirectories(dirs);
                scanLabel.Text = string.Format(Strings.Found0DirectoriesStillScanning, m_totalDirectories);
            }
            else if (e.UserState is Exception)
            {
                ShowMessageBox(((Exception)e.UserState).Message, MessageBoxIcon.Hand, MessageBoxButtons.OK);
            }
        }

        private void directoryScanWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            ReportDirectoryFileProgress();
            m_doneScanningDirectories = true;
            // The last file batch may have ended before this; finish its check now.
            if (!fileScanWorker.IsBusy) fileScanWorker_RunWorkerCompleted(sender, e);
        }

        private void ReportDirectoryFileProgress()
        {
            if (!m_doneScanningFiles)
            {
                scanLabel.Text = string.Format(Strings.DirectoryScanCompleteFound0DirectoriesNowScanningFiles, m_totalDirectories, m_totalFiles);
            }
        }

        /// <summary>
        /// Runs on the file worker's thread over one batch, queuing each .jpg directly inside every
        /// folder together with its mirrored target path.
        /// </summary>
        private void fileScanWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            List<string> dirs = (List<string>)e.Argument;
            foreach (string dir in dirs)
            {
                System.Diagnostics.Trace.WriteLine(string.Format("Processing files directory: {0}", dir));
                string[] files;
                try
                {
                    files = Directory.GetFiles(dir, "*.jpg");
                }
                catch (Exception)
                {
                    // The directory scan has already reported this unreadable folder; it counts as
                    // scanned with no files.
                    files = new string[0];
                }
                foreach (string file in files)
                {
                    string filename = Path.GetFileName(file);
                    string dirname = Path.GetDirectoryName(file);
                    // With m_source "C:\Photos" and m_target "D:\Out", "C:\Photos\2020\a.jpg"
                    // gives dirname "2020" after skipping 10 characters, then the target
                    // "D:\Out\2020\a.jpg".
                    dirname = dirname.Substring(m_source.Length + 1);
                    dirname = Path.Combine(m_target, dirname);
                    filename = Path.Combine(dirname, filename);
                    ImageItemInfo item = new ImageItemInfo();
                    item.Source = file;
                    item.Target = filename;
                    item.Size = m_size;
                    m_totalFiles++;
                    imageProcessor.AddItem(item);
                }

                m_directoriesProcessed++;
                int progress = 0;
                // Percentages are sent only after the directory scan ends, when the total is
                // final, and only every tenth folder; for example 30 of 120 folders reports 25.
                if (m_doneScanningDirectories && (m_directoriesProcessed % 10 == 0))
                {
                    progress = (m_directoriesProcessed * 100) / m_totalDirectories;
                    fileScanWorker.ReportProgress(progress);
                }
            }
        }

        /// <summary>
        /// A zero percentage is skipped, for example 10 of 2000 folders, leaving the bar where it
        /// was.
        /// </summary>
        private void fileScanWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (e.ProgressPercentage != 0)
            {
                scanProgress.Value = e.ProgressPercentage;
            }
        }

        /// <summary>
        /// Runs on the UI thread after each batch and from directoryScanWorker_RunWorkerCompleted;
        /// it starts any pending batch first, so the equality check below fails while folders
        /// remain unscanned.
        /// </summary>
        private void fileScanWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (m_directories.Count > 0)
            {
                ScanForFiles();
            }

            if (m_doneScanningDirectories)
            {
                if (m_totalDirectories > 0)
                {
                    scanProgress.Value = (m_directoriesProcessed * 100) / m_totalDirectories;
                }

                // With no subfolders both counts are 0, so the file scan is finished as soon as
                // the directory scan completes.
                if (m_directoriesProcessed == m_totalDirectories)
                {
                    m_doneScanningFiles = true;
                    scanLabel.Text = string.Format(Strings.FileScanCompleteFound0Files, m_totalFiles);
                    FinishIfDone();
                }
            }
        }

        /// <summary>
        /// Counts each finished image atomically and makes all control updates through Invoke
        /// rather than touching the controls directly.
        /// </summary>
        private void imageProcessor_ImageProcessed(object sender, ImageProcessorEventArgs e)
        {
            int newCount = Interlocked.Increment(ref m_processedFiles);
            // Progress is shown only once the file total is final, and then every tenth image; 50
            // of 200 images sets the bar to 25.
            if (m_doneScanningFiles && (newCount % 10 == 0))
            {
                this.Invoke(new MethodInvoker(() =>
                {
                    processProgress.Value = (newCount * 100) / m_totalFiles;
                    convertLabel.Text = string.Format(Strings.Converted0FilesSoFar, newCount);
                }));

            }

            // Together with the call from the file-scan completion, this makes the run end whether
            // conversion or scanning finishes last.
            if (newCount == m_totalFiles)
            {
                this.Invoke(new MethodInvoker(FinishIfDone));
            }
        }

        /// <summary>
        /// Runs on the UI thread; done only once file scanning has ended and every found file is processed.
        /// </summary>
        private void FinishIfDone()
        {
            if (m_doneScanningFiles && m_processedFiles == m_totalFiles)
            {
                processProgress.Value = 0;
                scanProgress.Value = 0;
                convertLabel.Text = Strings.Done;
                this.EnableControls(true);
            }
        }

        private void closeButton_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Keeps the custom size box usable only while its radio button is checked.
        /// </summary>
        private void customRadio_CheckedChanged(object sender, EventArgs e)
        {
            this.customSizeTextBox.Enabled = customRadio.Checked;
        }
    }
}
