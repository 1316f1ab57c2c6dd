/*
 * Shows a small borderless, always-on-top notice near the bottom-right of the primary screen while
 * an image is loaded from the first command-line file name, optionally resized, and put on the
 * clipboard. Loading and resizing run on a background worker that reports status text, and the
 * clipboard copy happens in the completion handler on the UI thread. Once finished, a timer fades
 * the window and then closes it, but hovering over it pauses the fade and restores full opacity.
 * The fields m_done and m_inside link the mouse events with completion, so fading starts only
 * after the work ends and while the pointer is outside.
 */
namespace ImageResizer
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public class CopyToClipboardForm : Form
    {
        private IContainer components;
        private Label statusLabel;
        private Timer timer;
        private BackgroundWorker backgroundWorker;
        private Panel panel1;
        private CommandLineInfo m_commandLine;
        private bool m_done;
        private bool m_inside;
        private Image m_image;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.statusLabel = new Label();
            this.timer = new Timer(this.components);
            this.backgroundWorker = new BackgroundWorker();
            this.panel1 = new Panel();
            this.panel1.SuspendLayout();
            this.SuspendLayout();

            // statusLabel
            this.statusLabel.AutoSize = true;
            this.statusLabel.BackColor = SystemColors.Control;
            this.statusLabel.Location = new Point(27, 30);
            this.statusLabel.Name = "statusLabel";
            this.statusLabel.Size = new Size(173, 13);
            this.statusLabel.TabIndex = 0;
            this.statusLabel.Text = "Preparing to copy file to clipboard...";
            this.statusLabel.MouseLeave += new EventHandler(this.CopyToClipboardForm_MouseLeave);
            this.statusLabel.MouseEnter += new EventHandler(this.CopyToClipboardForm_MouseEnter);

            // timer
            this.timer.Interval = 50;
            this.timer.Tick += new EventHandler(this.timer_Tick);

            // backgroundWorker
            this.backgroundWorker.WorkerReportsProgress = true;
            this.backgroundWorker.DoWork += new DoWorkEventHandler(this.backgroundWorker_DoWork);
            this.backgroundWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.backgroundWorker_RunWorkerCompleted);
            this.backgroundWorker.ProgressChanged += new ProgressChangedEventHandler(this.backgroundWorker_ProgressChanged);

            // panel1
            this.panel1.BorderStyle = BorderStyle.FixedSingle;
            this.panel1.Controls.Add(this.statusLabel);
            this.panel1.Dock = DockStyle.Fill;
            this.panel1.Location = new Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(247, 82);
            this.panel1.TabIndex = 1;
            this.panel1.MouseLeave += new EventHandler(this.CopyToClipboardForm_MouseLeave);
            this.panel1.MouseEnter += new EventHandler(this.CopyToClipboardForm_MouseEnter);
            this.panel1.Paint += new PaintEventHandler(this.panel1_Paint);

            // CopyToClipboardForm
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = SystemColors.Control;
            this.ClientSize = new Size(247, 82);
            this.ControlBox = false;
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Name = "CopyToClipboardForm";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.Manual;
            this.Text = "Copying to clipboard...";
            this.TopMost = true;
            this.TransparencyKey = Color.White;
            this.MouseEnter += new EventHandler(this.CopyToClipboardForm_MouseEnter);
            this.MouseLeave += new EventHandler(this.CopyToClipboardForm_MouseLeave);
            this.Load += new EventHandler(this.CopyToClipboardForm_Load);

            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
        }

        internal CommandLineInfo CommandLine
        {
            get
            {
                return this.m_commandLine;
            }
        }

        internal CopyToClipboardForm(CommandLineInfo info)
        {
            this.InitializeComponent();
            // Places the form 100 pixels in from the right and bottom edges of the working area;
            // for example, with a right edge at 1920 and a width of 247, Left becomes 1573.
            this.Left = Screen.PrimaryScreen.WorkingArea.Right - this.Width - 100;
            this.Top = Screen.PrimaryScreen.WorkingArea.Bottom - this.Height - 100;
            m_commandLine = info;
        }

        void timer_Tick(object sender, EventArgs e)
        {
            // Each 50 ms tick lowers opacity by 0.02, so starting from 1.0 the form closes after
            // about 35 ticks, roughly 1.75 seconds.
            this.Opacity -= 0.02;
            if (this.Opacity <= 0.3)
            {
                this.Close();
            }
        }

        private void CopyToClipboardForm_Load(object sender, EventArgs e)
        {
            this.backgroundWorker.RunWorkerAsync();
        }

        private void backgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            this.backgroundWorker.ReportProgress(0, "Loading image...");
            Image original;
            try
            {
                original = Image.FromFile(this.CommandLine.FileNames[0]);
            }
            catch
            {
                this.backgroundWorker.ReportProgress(0, "Failed to load image.");
                // Returning here leaves m_image null, so the completion handler skips the copy and
                // this failure message stays on screen.
                return;
            }

            this.backgroundWorker.ReportProgress(0, "Resizing...");
            Image resized = original;
            // A null or zero size keeps the loaded image as it is; otherwise only the resized copy
            // is kept and the original is disposed.
            if (this.CommandLine.Size != null && this.CommandLine.Size != 0)
            {
                resized = Utils.ResizeImage(original, this.CommandLine.Size.Value);
                original.Dispose();
            }

            this.m_image = resized;
        }

        private void backgroundWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            string status = e.UserState as string;
            if (!string.IsNullOrEmpty(status))
            {
                this.statusLabel.Text = status;
            }
        }

        private void backgroundWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                // The clipboard needs an STA thread, so this runs here on the UI thread rather
                // than in DoWork. A failed load leaves no image and keeps its message.
                if (this.m_image != null)
                {
                    Clipboard.SetImage(this.m_image);
                    this.statusLabel.Text = "Done! Image is now in the clipboard.";
                }
            }
            catch
            {
                this.statusLabel.Text = "Could not access Clipboard.";
            }

            // If the pointer is over the form, fading waits until MouseLeave finds m_done set.
            if (!this.m_inside)
            {
                this.timer.Enabled = true;
            }
            this.m_done = true;
        }

        private void CopyToClipboardForm_MouseEnter(object sender, EventArgs e)
        {
            this.m_inside = true;
            this.timer.Enabled = false;
            this.Opacity = 1.0;
        }

        private void CopyToClipboardForm_MouseLeave(object sender, EventArgs e)
        {
            this.m_inside = false;
            if (this.m_done)
            {
                this.timer.Enabled = true;
            }
        }

        private void panel1_Paint(object sender, PaintEventArgs e)
        {
        }
    }
}
