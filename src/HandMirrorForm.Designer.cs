namespace ImageResizer
{
    partial class HandMirrorForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private SizeExtender sizeExtender1;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.sizeExtender1 = new ImageResizer.SizeExtender(this.components);
            this.controlsPanel = new System.Windows.Forms.Panel();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.customSizeTextBox = new System.Windows.Forms.TextBox();
            this.customRadio = new System.Windows.Forms.RadioButton();
            this.resizeTo320Radio = new System.Windows.Forms.RadioButton();
            this.resizeTo640Radio = new System.Windows.Forms.RadioButton();
            this.resizeTo800Radio = new System.Windows.Forms.RadioButton();
            this.resizeTo1024Radio = new System.Windows.Forms.RadioButton();
            this.label2 = new System.Windows.Forms.Label();
            this.targetTextBox = new ImageResizer.BrowseTextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.sourceTextBox = new ImageResizer.BrowseTextBox();
            this.scanProgress = new System.Windows.Forms.ProgressBar();
            this.scanLabel = new System.Windows.Forms.Label();
            this.processProgress = new System.Windows.Forms.ProgressBar();
            this.convertLabel = new System.Windows.Forms.Label();
            this.processButton = new System.Windows.Forms.Button();
            this.closeButton = new System.Windows.Forms.Button();
            this.directoryScanWorker = new System.ComponentModel.BackgroundWorker();
            this.fileScanWorker = new System.ComponentModel.BackgroundWorker();
            this.imageProcessor = new ImageResizer.ImageProcessor(this.components);
            this.controlsPanel.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // controlsPanel
            // 
            this.controlsPanel.Controls.Add(this.groupBox1);
            this.controlsPanel.Controls.Add(this.label2);
            this.controlsPanel.Controls.Add(this.targetTextBox);
            this.controlsPanel.Controls.Add(this.label1);
            this.controlsPanel.Controls.Add(this.sourceTextBox);
            this.controlsPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.controlsPanel.Location = new System.Drawing.Point(0, 0);
            this.controlsPanel.Name = "controlsPanel";
            this.controlsPanel.Size = new System.Drawing.Size(681, 195);
            this.sizeExtender1.SetSuppliedSize(this.controlsPanel, 0);
            this.controlsPanel.TabIndex = 0;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.customSizeTextBox);
            this.groupBox1.Controls.Add(this.customRadio);
            this.groupBox1.Controls.Add(this.resizeTo320Radio);
            this.groupBox1.Controls.Add(this.resizeTo640Radio);
            this.groupBox1.Controls.Add(this.resizeTo800Radio);
            this.groupBox1.Controls.Add(this.resizeTo1024Radio);
            this.groupBox1.Location = new System.Drawing.Point(13, 67);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(358, 117);
            this.sizeExtender1.SetSuppliedSize(this.groupBox1, 0);
            this.groupBox1.TabIndex = 4;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Size";
            // 
            // customSizeTextBox
            // 
            this.customSizeTextBox.Enabled = false;
            this.customSizeTextBox.Location = new System.Drawing.Point(245, 18);
            this.customSizeTextBox.Name = "customSizeTextBox";
            this.customSizeTextBox.Size = new System.Drawing.Size(100, 20);
            this.sizeExtender1.SetSuppliedSize(this.customSizeTextBox, 0);
            this.customSizeTextBox.TabIndex = 5;
            // 
            // customRadio
            // 
            this.customRadio.AutoSize = true;
            this.customRadio.Location = new System.Drawing.Point(176, 19);
            this.customRadio.Name = "customRadio";
            this.customRadio.Size = new System.Drawing.Size(63, 17);
            this.sizeExtender1.SetSuppliedSize(this.customRadio, 0);
            this.customRadio.TabIndex = 4;
            this.customRadio.Text = "&Custom:";
            this.customRadio.UseVisualStyleBackColor = true;
            this.customRadio.CheckedChanged += new System.EventHandler(this.customRadio_CheckedChanged);
            // 
            // resizeTo320Radio
            // 
            this.resizeTo320Radio.AutoSize = true;
            this.resizeTo320Radio.Location = new System.Drawing.Point(6, 88);
            this.resizeTo320Radio.Name = "resizeTo320Radio";
            this.resizeTo320Radio.Size = new System.Drawing.Size(111, 17);
            this.sizeExtender1.SetSuppliedSize(this.resizeTo320Radio, 320);
            this.resizeTo320Radio.TabIndex = 3;
            this.resizeTo320Radio.Tag = "QVga";
            this.resizeTo320Radio.Text = "QVGA (&320 pixels)";
            this.resizeTo320Radio.UseVisualStyleBackColor = true;
            // 
            // resizeTo640Radio
            // 
            this.resizeTo640Radio.AutoSize = true;
            this.resizeTo640Radio.Location = new System.Drawing.Point(6, 65);
            this.resizeTo640Radio.Name = "resizeTo640Radio";
            this.resizeTo640Radio.Size = new System.Drawing.Size(103, 17);
            this.sizeExtender1.SetSuppliedSize(this.resizeTo640Radio, 640);
            this.resizeTo640Radio.TabIndex = 2;
            this.resizeTo640Radio.Tag = "Vga";
            this.resizeTo640Radio.Text = "VGA (&640 pixels)";
            this.resizeTo640Radio.UseVisualStyleBackColor = true;
            // 
            // resizeTo800Radio
            // 
            this.resizeTo800Radio.AutoSize = true;
            this.resizeTo800Radio.Location = new System.Drawing.Point(6, 42);
            this.resizeTo800Radio.Name = "resizeTo800Radio";
            this.resizeTo800Radio.Size = new System.Drawing.Size(106, 17);
            this.sizeExtender1.SetSuppliedSize(this.resizeTo800Radio, 800);
            this.resizeTo800Radio.TabIndex = 1;
            this.resizeTo800Radio.Tag = "Small";
            this.resizeTo800Radio.Text = "Small (&800 pixels)";
            this.resizeTo800Radio.UseVisualStyleBackColor = true;
            // 
            // resizeTo1024Radio
            // 
            this.resizeTo1024Radio.AutoSize = true;
            this.resizeTo1024Radio.Checked = true;
            this.resizeTo1024Radio.Location = new System.Drawing.Point(6, 19);
            this.resizeTo1024Radio.Name = "resizeTo1024Radio";
            this.resizeTo1024Radio.Size = new System.Drawing.Size(124, 17);
            this.sizeExtender1.SetSuppliedSize(this.resizeTo1024Radio, 1024);
            this.resizeTo1024Radio.TabIndex = 0;
            this.resizeTo1024Radio.TabStop = true;
            this.resizeTo1024Radio.Tag = "Medium";
            this.resizeTo1024Radio.Text = "Medium (&1024 pixels)";
            this.resizeTo1024Radio.UseVisualStyleBackColor = true;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(14, 40);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(41, 13);
            this.sizeExtender1.SetSuppliedSize(this.label2, 0);
            this.label2.TabIndex = 2;
            this.label2.Text = "Target:";
            // 
            // targetTextBox
            // 
            this.targetTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.targetTextBox.Location = new System.Drawing.Point(60, 37);
            this.targetTextBox.Name = "targetTextBox";
            this.targetTextBox.Size = new System.Drawing.Size(609, 24);
            this.sizeExtender1.SetSuppliedSize(this.targetTextBox, 0);
            this.targetTextBox.TabIndex = 3;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(10, 11);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(44, 13);
            this.sizeExtender1.SetSuppliedSize(this.label1, 0);
            this.label1.TabIndex = 0;
            this.label1.Text = "Source:";
            // 
            // sourceTextBox
            // 
            this.sourceTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.sourceTextBox.Location = new System.Drawing.Point(60, 7);
            this.sourceTextBox.Name = "sourceTextBox";
            this.sourceTextBox.Size = new System.Drawing.Size(609, 24);
            this.sizeExtender1.SetSuppliedSize(this.sourceTextBox, 0);
            this.sourceTextBox.TabIndex = 1;
            // 
            // scanProgress
            // 
            this.scanProgress.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.scanProgress.Location = new System.Drawing.Point(12, 214);
            this.scanProgress.Name = "scanProgress";
            this.scanProgress.Size = new System.Drawing.Size(657, 23);
            this.sizeExtender1.SetSuppliedSize(this.scanProgress, 0);
            this.scanProgress.TabIndex = 2;
            // 
            // scanLabel
            // 
            this.scanLabel.AutoSize = true;
            this.scanLabel.Location = new System.Drawing.Point(12, 198);
            this.scanLabel.Name = "scanLabel";
            this.scanLabel.Size = new System.Drawing.Size(61, 13);
            this.sizeExtender1.SetSuppliedSize(this.scanLabel, 0);
            this.scanLabel.TabIndex = 1;
            this.scanLabel.Text = "Scanning...";
            // 
            // processProgress
            // 
            this.processProgress.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.processProgress.Location = new System.Drawing.Point(12, 261);
            this.processProgress.Name = "processProgress";
            this.processProgress.Size = new System.Drawing.Size(658, 23);
            this.sizeExtender1.SetSuppliedSize(this.processProgress, 0);
            this.processProgress.TabIndex = 4;
            // 
            // convertLabel
            // 
            this.convertLabel.AutoSize = true;
            this.convertLabel.Location = new System.Drawing.Point(12, 245);
            this.convertLabel.Name = "convertLabel";
            this.convertLabel.Size = new System.Drawing.Size(67, 13);
            this.sizeExtender1.SetSuppliedSize(this.convertLabel, 0);
            this.convertLabel.TabIndex = 3;
            this.convertLabel.Text = "Converting...";
            // 
            // processButton
            // 
            this.processButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.processButton.Location = new System.Drawing.Point(508, 301);
            this.processButton.Name = "processButton";
            this.processButton.Size = new System.Drawing.Size(75, 23);
            this.sizeExtender1.SetSuppliedSize(this.processButton, 0);
            this.processButton.TabIndex = 5;
            this.processButton.Text = "Process";
            this.processButton.UseVisualStyleBackColor = true;
            this.processButton.Click += new System.EventHandler(this.processButton_Click);
            // 
            // closeButton
            // 
            this.closeButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.closeButton.Location = new System.Drawing.Point(589, 301);
            this.closeButton.Name = "closeButton";
            this.closeButton.Size = new System.Drawing.Size(80, 24);
            this.sizeExtender1.SetSuppliedSize(this.closeButton, 0);
            this.closeButton.TabIndex = 6;
            this.closeButton.Text = "&Close";
            this.closeButton.UseVisualStyleBackColor = true;
            this.closeButton.Click += new System.EventHandler(this.closeButton_Click);
            // 
            // directoryScanWorker
            // 
            this.directoryScanWorker.WorkerReportsProgress = true;
            this.directoryScanWorker.WorkerSupportsCancellation = true;
            this.directoryScanWorker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.directoryScanWorker_DoWork);
            this.directoryScanWorker.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.directoryScanWorker_ProgressChanged);
            this.directoryScanWorker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.directoryScanWorker_RunWorkerCompleted);
            // 
            // fileScanWorker
            // 
            this.fileScanWorker.WorkerReportsProgress = true;
            this.fileScanWorker.WorkerSupportsCancellation = true;
            this.fileScanWorker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.fileScanWorker_DoWork);
            this.fileScanWorker.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.fileScanWorker_ProgressChanged);
            this.fileScanWorker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.fileScanWorker_RunWorkerCompleted);
            // 
            // imageProcessor
            // 
            this.imageProcessor.ImageProcessed += new System.EventHandler<ImageResizer.ImageProcessorEventArgs>(this.imageProcessor_ImageProcessed);
            // 
            // HandMirrorForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(681, 338);
            this.Controls.Add(this.closeButton);
            this.Controls.Add(this.processButton);
            this.Controls.Add(this.convertLabel);
            this.Controls.Add(this.processProgress);
            this.Controls.Add(this.scanLabel);
            this.Controls.Add(this.scanProgress);
            this.Controls.Add(this.controlsPanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "HandMirrorForm";
            this.sizeExtender1.SetSuppliedSize(this, 0);
            this.Text = "Hand Mirror";
            this.controlsPanel.ResumeLayout(false);
            this.controlsPanel.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Panel controlsPanel;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.TextBox customSizeTextBox;
        private System.Windows.Forms.RadioButton customRadio;
        private System.Windows.Forms.RadioButton resizeTo320Radio;
        private System.Windows.Forms.RadioButton resizeTo640Radio;
        private System.Windows.Forms.RadioButton resizeTo800Radio;
        private System.Windows.Forms.RadioButton resizeTo1024Radio;
        private System.Windows.Forms.Label label2;
        private BrowseTextBox targetTextBox;
        private System.Windows.Forms.Label label1;
        private ImageResizer.BrowseTextBox sourceTextBox;
        private System.Windows.Forms.ProgressBar scanProgress;
        private System.Windows.Forms.Label scanLabel;
        private System.Windows.Forms.ProgressBar processProgress;
        private System.Windows.Forms.Label convertLabel;
        private System.Windows.Forms.Button processButton;
        private System.ComponentModel.BackgroundWorker directoryScanWorker;
        private System.ComponentModel.BackgroundWorker fileScanWorker;
        private ImageResizer.ImageProcessor imageProcessor;
        private System.Windows.Forms.Button closeButton;
    }
}
