/*
 * Shows a modal progress window while a background thread decodes each listed image and writes a
 * resized copy into the destination folder. Run creates the window handle, starts RunJob on a new
 * thread with a BatchJob holding the file list, destination and options, and then blocks in
 * ShowDialog. The worker records the current file through SetCurrentFile under lockObject. It uses
 * Invoke to run UpdateProgress, message boxes and closing on the UI thread. If the form closes
 * before the worker has set finished, FormClosing aborts the thread.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;

public sealed partial class BatchProgressForm: Form {
    private IContainer components;
    private Button cancelButton;
    private ProgressBar progressBar;
    private Label countLabel;
    private Label fileLabel;
    private Label statusLabel;
    /// <summary>
    /// The thread started by Run; FormClosing aborts it only while it is alive and finished is
    /// still false.
    /// </summary>
    private Thread work_thread;
    private BatchOptions jobState;
    private readonly List<string> filePathList;
    private bool finished;
    /// <summary>
    /// One-based position of the file being worked on, set before that file is decoded, so it also
    /// counts files that later fail or are skipped.
    /// </summary>
    private int completedFileCount;
    private int totalFileCount;
    private readonly string toPath;
    /// <summary>
    /// Guards completedFileCount and currentPath. They are written by the worker and read by
    /// UpdateProgress on the UI thread.
    /// </summary>
    private readonly object lockObject = new object();
    /// <summary>
    /// Holds the path of the file currently being processed.
    /// </summary>
    private string currentPath = string.Empty;
    
    /// <summary>
    /// Before the worker starts, the window shows 0 of the total and the first path; with an empty
    /// list currentPath stays empty and the bar stays at 0.
    /// </summary>
    internal BatchProgressForm(List<string> filePathList, string toPath, BatchOptions jobState) {
        InitializeComponent();

        this.filePathList = filePathList;
        this.toPath = toPath;
        this.jobState = jobState;
        
        completedFileCount = 0;
        totalFileCount = filePathList.Count;
        if (filePathList.Count > 0) {
            currentPath = filePathList[0];
        }
        
        UpdateProgress();
    }

    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent() {
        cancelButton = new Button();
        progressBar = new ProgressBar();
        countLabel = new Label();
        fileLabel = new Label();
        statusLabel = new Label();
        SuspendLayout();

        cancelButton.DialogResult = DialogResult.Cancel;
        cancelButton.Location = new Point(204, 86);
        cancelButton.Name = StringDecoder.Decode(-282973563);
        cancelButton.Size = new Size(75, 23);
        cancelButton.TabIndex = 0;
        cancelButton.Text = StringDecoder.Decode(-282972231);
        cancelButton.UseVisualStyleBackColor = true;
        cancelButton.Click += new EventHandler(cancelButton_Click);

        progressBar.Location = new Point(12, 61);
        progressBar.Name = StringDecoder.Decode(-282972278);
        progressBar.Size = new Size(459, 19);
        progressBar.TabIndex = 1;

        countLabel.AutoSize = true;
        countLabel.Location = new Point(9, 13);
        countLabel.Name = StringDecoder.Decode(-282972191);
        countLabel.Size = new Size(124, 13);
        countLabel.TabIndex = 2;
        countLabel.Text = StringDecoder.Decode(-282972191);

        fileLabel.AutoSize = true;
        fileLabel.Location = new Point(9, 45);
        fileLabel.Name = StringDecoder.Decode(-282972221);
        fileLabel.Size = new Size(67, 13);
        fileLabel.TabIndex = 3;
        fileLabel.Text = StringDecoder.Decode(-282972221);

        statusLabel.AutoSize = true;
        statusLabel.Location = new Point(9, 29);
        statusLabel.Name = StringDecoder.Decode(-282968562);
        statusLabel.Size = new Size(57, 13);
        statusLabel.TabIndex = 4;
        statusLabel.Text = StringDecoder.Decode(-282972204);

        AutoScaleDimensions = new SizeF(6f, 13f);
        AutoScaleMode = AutoScaleMode.Font;
        CancelButton = cancelButton;
        ClientSize = new Size(483, 112);
        Controls.Add(statusLabel);
        Controls.Add(fileLabel);
        Controls.Add(countLabel);
        Controls.Add(progressBar);
        Controls.Add(cancelButton);
        FormBorderStyle = FormBorderStyle.FixedSingle;
        MaximizeBox = false;
        MinimizeBox = false;
        Name = StringDecoder.Decode(-282972379);
        StartPosition = FormStartPosition.CenterParent;
        Text = StringDecoder.Decode(-282972379);
        Load += new EventHandler(BatchProgressForm_Load);
        FormClosing += new FormClosingEventHandler(BatchProgressForm_FormClosing);
        ResumeLayout(false);
        PerformLayout();
    }

    private void BatchProgressForm_Load(object sender, EventArgs e) {
        Icon = IconLoader.GetIcon();
        Text = AppInfo.GetTitle();
    }

    /// <summary>
    /// Builds the output name. Naming type 0 keeps the source file name without its extension; any
    /// other type uses numberingStartValue plus fileIndex, formatted by precision. Both get
    /// fileNamePrefix in front and the same decoded string after. With start value 10, the third
    /// successfully decoded file (fileIndex 2) is numbered 12.
    /// </summary>
    private string GetNewPathWithoutExtension(BatchOptions jobState, string originalPath, int fileIndex) {
        if (jobState.outputNamingType == 0) {
            string fileName = Path.GetFileNameWithoutExtension(originalPath);
            return jobState.fileNamePrefix + fileName + StringDecoder.Decode(-282968789);
        }
        
        int number = jobState.numberingStartValue + fileIndex;
        return jobState.fileNamePrefix + number.ToString(jobState.precision) + StringDecoder.Decode(-282968789);
    }    
    
    private void RunJob(object stateInfo) {
        System.Drawing.Image image = null;
        
        try {
            BatchJob request = (BatchJob)stateInfo;
            BatchOptions jobState = request.GetJobState();
            // fileIndex advances only for files that decoded, so it drives the numbering;
            // filePosition advances for every file and drives the progress count. An undecodable
            // file therefore moves the progress on but uses up no number.
            int fileIndex = 0;
            int filePosition = 0;
            
            foreach (string path in request.GetFileList()) {
                // Unregistered copies hit the limit message once five images have been counted.
                // ProcessedCount is static, so it keeps counting across batches. Both calls run on
                // the UI thread; closing aborts this worker.
                if (!RetryPolicy.IsRegistered() && RetryPolicy.ProcessedCount >= 5) {
                    this.Invoke(new MethodInvoker(() => MessageBox.Show(this, MainForm.LimitMessage, StringDecoder.Decode(-282971391), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)));
                    this.Invoke(new MethodInvoker(Close));
                }
                
                // Counted before decoding, so a file that fails to decode still counts toward the
                // limit.
                RetryPolicy.ProcessedCount++;
            
                // The position is stored plus one, so the first file shows as 1 of total.
                SetCurrentFile(filePosition++, path);
                this.Invoke(new MethodInvoker(UpdateProgress));
                
                // The stream is closed when the using block ends, right after decoding, so the
                // decoded image is copied into one that no longer reads from it.
                using (FileStream fs = new FileStream(path, FileMode.Open, FileAccess.Read)) {
                    try {
                        using (System.Drawing.Image decoded = System.Drawing.Image.FromStream(fs)) {
                            image = new Bitmap(decoded);
                        }
                    } catch (ArgumentException) {
                        // Image.FromStream throws ArgumentException for data it cannot read as an
                        // image; the message is shown and the loop moves on without writing or
                        // advancing fileIndex.
                        this.Invoke(new MethodInvoker(ShowInvalidImageTypeMessage));
                        continue;
                    }
                }
                
                string desPath = request.GetDesPath() + StringDecoder.Decode(-282972354) + GetNewPathWithoutExtension(jobState, path, fileIndex);
                bool overwrite = true;
                
                if (File.Exists(desPath)) {
                    // Yes keeps overwrite true. No skips writing this file but still advances
                    // fileIndex, so numbering does not shift. Cancel closes the form through
                    // CloseForm and ends the worker.
                    switch (MessageBox.Show(StringDecoder.Decode(-282972410) + desPath + StringDecoder.Decode(-282972397), StringDecoder.Decode(-282971584), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)) {
                        case DialogResult.No: 
                            overwrite = false; 
                            break;
                            
                        case DialogResult.Cancel:
                            this.Invoke(new MethodInvoker(CloseForm));
                            return;
                    }
                }
                
                if (overwrite) {
                    ImageWriter.CreateResizedImage(desPath, image, jobState);
                }
                
                ++fileIndex;
                image.Dispose();
            }
            
            this.Invoke(new MethodInvoker(CloseForm));
        } catch (ThreadAbortException) {
            // Caught ahead of the general handler so an abort requested by FormClosing is not
            // reported as an error message.
            throw;
        } catch (Exception exception) {
            // Any other error, such as a failed write, is shown and ends the batch by closing the
            // form. A failing Invoke, for example on an already closed form, is ignored.
            try {
                this.Invoke(new MethodInvoker(() => MessageBox.Show(this, exception.Message, StringDecoder.Decode(-282971391), MessageBoxButtons.OK, MessageBoxIcon.Hand)));
                this.Invoke(new MethodInvoker(CloseForm));
            } catch (Exception) {
            }
        } finally {
            // Frees the copy still held when the loop is left early by Cancel or an exception.
            if (image != null) {
                image.Dispose();
            }
        }
    }

    /// <summary>
    /// finished is set before Close so that FormClosing does not abort the worker, which is the
    /// thread waiting on this Invoke call.
    /// </summary>
    private void CloseForm() {
        finished = true;
        Close();
    }

    /// <summary>
    /// Repeatedly applies one of two decoded regex replacements to the path. It stops once the
    /// text, measured in fileLabel's font, fits within the form's outer width less 10 pixels, or
    /// once the patterns no longer match. A path that cannot be shortened further is returned even
    /// if it is still too wide.
    /// </summary>
    private string GetShortenedPath() {
        IDeviceContext graphics = fileLabel.CreateGraphics();
        string text = currentPath;
        int maxWidth = Size.Width - 10;
        while (TextRenderer.MeasureText(graphics, text, fileLabel.Font).Width > maxWidth
               && (Regex.IsMatch(text, StringDecoder.Decode(-282972443))
                   || Regex.IsMatch(text, StringDecoder.Decode(-282972422)) && !Regex.IsMatch(text, StringDecoder.Decode(-282972473)))) {
            if (Regex.IsMatch(text, StringDecoder.Decode(-282972345))) {
                text = Regex.Replace(text, StringDecoder.Decode(-282972321), StringDecoder.Decode(-282972483));
            } else {
                text = Regex.Replace(text, StringDecoder.Decode(-282972529), StringDecoder.Decode(-282972483));
            }
        }
        graphics.Dispose();
        return text;
    }

    /// <summary>
    /// Runs for every way of closing: the cancel button, the title bar, the limit path and
    /// CloseForm. An error from Abort is shown in a message box, and the close is not cancelled.
    /// </summary>
    private void BatchProgressForm_FormClosing(object sender, FormClosingEventArgs e) {
        try {
            if (!finished && work_thread != null && work_thread.IsAlive) {
                work_thread.Abort();
            }
        } catch (Exception exception) {
            MessageBox.Show(this, exception.ToString(), StringDecoder.Decode(-282971170), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }
    }

    /// <summary>
    /// RunJob calls this on the UI thread when a file cannot be decoded; the batch continues with
    /// the next file.
    /// </summary>
    private void ShowInvalidImageTypeMessage() {
        MessageBox.Show(StringDecoder.Decode(-282971346), StringDecoder.Decode(-282971391), MessageBoxButtons.OK, MessageBoxIcon.Hand);
    }
    
    /// <summary>
    /// The worker is started before ShowDialog, because ShowDialog blocks until the worker or the
    /// user closes the form. The handle is created first, so the worker's Invoke calls have a window.
    /// </summary>
    public void Run() {
        BatchJob request = new BatchJob(filePathList, toPath, jobState);
        CreateHandle();
        
        // The BatchJob is the thread's single parameter; RunJob casts it back.
        work_thread = new Thread(new ParameterizedThreadStart(RunJob));
        work_thread.Start(request);
        
        ShowDialog();
    }    

    /// <summary>
    /// Must run on the UI thread because it touches controls and calls CreateGraphics; RunJob
    /// reaches it only through Invoke. The bar shows whole percent by integer division, so 3 of 8
    /// gives 300 / 8 = 37, and the zero check keeps an empty batch from dividing by zero.
    /// </summary>
    private void UpdateProgress() {
        lock (lockObject) {
            string shortenedPath = GetShortenedPath();
            countLabel.Text = StringDecoder.Decode(-282972460) + completedFileCount + StringDecoder.Decode(-282972631) + totalFileCount;
            fileLabel.Text = shortenedPath;
            progressBar.Value = totalFileCount != 0 ? completedFileCount * 100 / totalFileCount : 0;
        }
    }
        
    /// <summary>
    /// Only the stored value is incremented by one.
    /// </summary>
    private void SetCurrentFile(int filePosition, string path) {
        lock (lockObject) {
            completedFileCount = filePosition + 1;
            currentPath = path;
        }
    }

    /// <summary>
    /// Close raises FormClosing, which aborts the worker unless it has finished; any exception from
    /// Close is ignored.
    /// </summary>
    private void cancelButton_Click(object sender, EventArgs e) {
        try {
            Close();
        } catch (Exception) {
        }
    }

    private sealed partial class BatchJob {
        private BatchOptions jobState;
        private List<string> fileList;
        private string desPath;

        /// <summary>
        /// Keeps references to the caller's list and options rather than copies.
        /// </summary>
        public BatchJob(List<string> fileList, string desPath, BatchOptions jobState) {
            this.fileList = fileList;
            this.desPath = desPath;
            this.jobState = jobState;
        }

        public BatchOptions GetJobState() {
            return jobState;
        }

        public List<string> GetFileList() {
            return fileList;
        }

        public string GetDesPath() {
            return desPath;
        }
    }
}
