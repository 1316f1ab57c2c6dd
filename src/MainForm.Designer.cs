namespace ImageResizer {
	partial class MainForm {
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing) {
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() {
			this.components = new System.ComponentModel.Container();
			this.imageContainer = new System.Windows.Forms.FlowLayoutPanel();
			this.imageLoaderTask = new System.ComponentModel.BackgroundWorker();
			this.conversionWorker = new System.ComponentModel.BackgroundWorker();
			this.optionsPanel = new System.Windows.Forms.Panel();
			this.overwriteCheckbox = new System.Windows.Forms.CheckBox();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.browseLocationButton = new System.Windows.Forms.Button();
			this.customLocationTextBox = new System.Windows.Forms.TextBox();
			this.customLocationRadio = new System.Windows.Forms.RadioButton();
			this.overwriteOriginalRadio = new System.Windows.Forms.RadioButton();
			this.addPostfixRadio = new System.Windows.Forms.RadioButton();
			this.filesInResizedRadio = new System.Windows.Forms.RadioButton();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.customSizeTextBox = new System.Windows.Forms.TextBox();
			this.customRadio = new System.Windows.Forms.RadioButton();
			this.resizeTo320Radio = new System.Windows.Forms.RadioButton();
			this.resizeTo640Radio = new System.Windows.Forms.RadioButton();
			this.resizeTo800Radio = new System.Windows.Forms.RadioButton();
			this.resizeTo1024Radio = new System.Windows.Forms.RadioButton();
			this.folderBrowserDialog = new System.Windows.Forms.FolderBrowserDialog();
			this.sizeExtender = new ImageResizer.SizeExtender(this.components);
			this.panel1 = new System.Windows.Forms.Panel();
			this.spaceLink = new System.Windows.Forms.LinkLabel();
			this.imageOptionsButton = new System.Windows.Forms.Button();
			this.setDefaultsButton = new System.Windows.Forms.Button();
			this.conversionProgress = new System.Windows.Forms.ProgressBar();
			this.cancelButton = new System.Windows.Forms.Button();
			this.aboutButton = new System.Windows.Forms.Button();
			this.resizeButton = new System.Windows.Forms.Button();
			this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.optionsPanel.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.groupBox2.SuspendLayout();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// imageContainer
			// 
			this.imageContainer.AutoScroll = true;
			this.imageContainer.Dock = System.Windows.Forms.DockStyle.Left;
			this.imageContainer.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
			this.imageContainer.Location = new System.Drawing.Point( 0, 0 );
			this.imageContainer.Name = "imageContainer";
			this.imageContainer.Size = new System.Drawing.Size( 110, 378 );
			this.sizeExtender.SetSuppliedSize( this.imageContainer, 0 );
			this.imageContainer.TabIndex = 0;
			this.imageContainer.WrapContents = false;
			// 
			// imageLoaderTask
			// 
			this.imageLoaderTask.WorkerReportsProgress = true;
			this.imageLoaderTask.WorkerSupportsCancellation = true;
			this.imageLoaderTask.DoWork += new System.ComponentModel.DoWorkEventHandler( this.imageLoaderTask_DoWork );
			this.imageLoaderTask.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler( this.imageLoaderTask_ProgressChanged );
			// 
			// conversionWorker
			// 
			this.conversionWorker.WorkerReportsProgress = true;
			this.conversionWorker.DoWork += new System.ComponentModel.DoWorkEventHandler( this.conversionWorker_DoWork );
			this.conversionWorker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler( this.conversionWorker_RunWorkerCompleted );
			this.conversionWorker.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler( this.conversionWorker_ProgressChanged );
			// 
			// optionsPanel
			// 
			this.optionsPanel.Controls.Add( this.overwriteCheckbox );
			this.optionsPanel.Controls.Add( this.groupBox1 );
			this.optionsPanel.Controls.Add( this.groupBox2 );
			this.optionsPanel.Location = new System.Drawing.Point( 116, 0 );
			this.optionsPanel.Name = "optionsPanel";
			this.optionsPanel.Size = new System.Drawing.Size( 468, 283 );
			this.sizeExtender.SetSuppliedSize( this.optionsPanel, 0 );
			this.optionsPanel.TabIndex = 1;
			// 
			// overwriteCheckbox
			// 
			this.overwriteCheckbox.AutoSize = true;
			this.overwriteCheckbox.Location = new System.Drawing.Point( 6, 243 );
			this.overwriteCheckbox.Name = "overwriteCheckbox";
			this.overwriteCheckbox.Size = new System.Drawing.Size( 349, 17 );
			this.sizeExtender.SetSuppliedSize( this.overwriteCheckbox, 0 );
			this.overwriteCheckbox.TabIndex = 2;
			this.overwriteCheckbox.Text = "&Overwrite files (if this is not set, existing files will never be overwritten)";
			this.overwriteCheckbox.UseVisualStyleBackColor = true;
			this.overwriteCheckbox.CheckedChanged += new System.EventHandler( this.overwriteCheckbox_CheckedChanged );
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add( this.browseLocationButton );
			this.groupBox1.Controls.Add( this.customLocationTextBox );
			this.groupBox1.Controls.Add( this.customLocationRadio );
			this.groupBox1.Controls.Add( this.overwriteOriginalRadio );
			this.groupBox1.Controls.Add( this.addPostfixRadio );
			this.groupBox1.Controls.Add( this.filesInResizedRadio );
			this.groupBox1.Location = new System.Drawing.Point( 3, 3 );
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size( 462, 115 );
			this.sizeExtender.SetSuppliedSize( this.groupBox1, 0 );
			this.groupBox1.TabIndex = 0;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Target Options";
			// 
			// browseLocationButton
			// 
			this.browseLocationButton.Location = new System.Drawing.Point( 381, 85 );
			this.browseLocationButton.Name = "browseLocationButton";
			this.browseLocationButton.Size = new System.Drawing.Size( 75, 23 );
			this.sizeExtender.SetSuppliedSize( this.browseLocationButton, 0 );
			this.browseLocationButton.TabIndex = 5;
			this.browseLocationButton.Text = "Browse";
			this.browseLocationButton.UseVisualStyleBackColor = true;
			this.browseLocationButton.Click += new System.EventHandler( this.browseLocationButton_Click );
			// 
			// customLocationTextBox
			// 
			this.customLocationTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
			this.customLocationTextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories;
			this.customLocationTextBox.Enabled = false;
			this.customLocationTextBox.Location = new System.Drawing.Point( 66, 87 );
			this.customLocationTextBox.Name = "customLocationTextBox";
			this.customLocationTextBox.Size = new System.Drawing.Size( 309, 20 );
			this.sizeExtender.SetSuppliedSize( this.customLocationTextBox, 0 );
			this.customLocationTextBox.TabIndex = 4;
			// 
			// customLocationRadio
			// 
			this.customLocationRadio.AutoSize = true;
			this.customLocationRadio.Location = new System.Drawing.Point( 6, 88 );
			this.customLocationRadio.Name = "customLocationRadio";
			this.customLocationRadio.Size = new System.Drawing.Size( 54, 17 );
			this.sizeExtender.SetSuppliedSize( this.customLocationRadio, 0 );
			this.customLocationRadio.TabIndex = 3;
			this.customLocationRadio.TabStop = true;
			this.customLocationRadio.Text = "O&ther:";
			this.customLocationRadio.UseVisualStyleBackColor = true;
			this.customLocationRadio.CheckedChanged += new System.EventHandler( this.customLocationRadio_CheckedChanged );
			// 
			// overwriteOriginalRadio
			// 
			this.overwriteOriginalRadio.AutoSize = true;
			this.overwriteOriginalRadio.Location = new System.Drawing.Point( 6, 65 );
			this.overwriteOriginalRadio.Name = "overwriteOriginalRadio";
			this.overwriteOriginalRadio.Size = new System.Drawing.Size( 112, 17 );
			this.sizeExtender.SetSuppliedSize( this.overwriteOriginalRadio, 0 );
			this.overwriteOriginalRadio.TabIndex = 2;
			this.overwriteOriginalRadio.Text = "Overwrite the files.";
			this.overwriteOriginalRadio.UseVisualStyleBackColor = true;
			this.overwriteOriginalRadio.CheckedChanged += new System.EventHandler( this.SimpleRadio_CheckedChanged );
			// 
			// addPostfixRadio
			// 
			this.addPostfixRadio.AutoSize = true;
			this.addPostfixRadio.Location = new System.Drawing.Point( 6, 42 );
			this.addPostfixRadio.Name = "addPostfixRadio";
			this.addPostfixRadio.Size = new System.Drawing.Size( 305, 17 );
			this.sizeExtender.SetSuppliedSize( this.addPostfixRadio, 0 );
			this.addPostfixRadio.TabIndex = 1;
			this.addPostfixRadio.Text = "Add to the &name of the file (for example img_666_Large.jpg)";
			this.addPostfixRadio.UseVisualStyleBackColor = true;
			this.addPostfixRadio.CheckedChanged += new System.EventHandler( this.SimpleRadio_CheckedChanged );
			// 
			// filesInResizedRadio
			// 
			this.filesInResizedRadio.AutoSize = true;
			this.filesInResizedRadio.Checked = true;
			this.filesInResizedRadio.Location = new System.Drawing.Point( 6, 19 );
			this.filesInResizedRadio.Name = "filesInResizedRadio";
			this.filesInResizedRadio.Size = new System.Drawing.Size( 204, 17 );
			this.sizeExtender.SetSuppliedSize( this.filesInResizedRadio, 0 );
			this.filesInResizedRadio.TabIndex = 0;
			this.filesInResizedRadio.TabStop = true;
			this.filesInResizedRadio.Text = "Place files in a folder called \"&Resized\"";
			this.filesInResizedRadio.UseVisualStyleBackColor = true;
			this.filesInResizedRadio.CheckedChanged += new System.EventHandler( this.SimpleRadio_CheckedChanged );
			// 
			// groupBox2
			// 
			this.groupBox2.Controls.Add( this.customSizeTextBox );
			this.groupBox2.Controls.Add( this.customRadio );
			this.groupBox2.Controls.Add( this.resizeTo320Radio );
			this.groupBox2.Controls.Add( this.resizeTo640Radio );
			this.groupBox2.Controls.Add( this.resizeTo800Radio );
			this.groupBox2.Controls.Add( this.resizeTo1024Radio );
			this.groupBox2.Location = new System.Drawing.Point( 3, 124 );
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size( 462, 113 );
			this.sizeExtender.SetSuppliedSize( this.groupBox2, 0 );
			this.groupBox2.TabIndex = 1;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "Size Options";
			// 
			// customSizeTextBox
			// 
			this.customSizeTextBox.Enabled = false;
			this.customSizeTextBox.Location = new System.Drawing.Point( 242, 15 );
			this.customSizeTextBox.Name = "customSizeTextBox";
			this.customSizeTextBox.Size = new System.Drawing.Size( 100, 20 );
			this.sizeExtender.SetSuppliedSize( this.customSizeTextBox, 0 );
			this.customSizeTextBox.TabIndex = 5;
			this.customSizeTextBox.KeyPress += new System.Windows.Forms.KeyPressEventHandler( this.NumericTextBox_KeyPress );
			// 
			// customRadio
			// 
			this.customRadio.AutoSize = true;
			this.customRadio.Location = new System.Drawing.Point( 173, 16 );
			this.customRadio.Name = "customRadio";
			this.customRadio.Size = new System.Drawing.Size( 63, 17 );
			this.sizeExtender.SetSuppliedSize( this.customRadio, 0 );
			this.customRadio.TabIndex = 4;
			this.customRadio.TabStop = true;
			this.customRadio.Text = "&Custom:";
			this.customRadio.UseVisualStyleBackColor = true;
			this.customRadio.CheckedChanged += new System.EventHandler( this.CustomSize_CheckedChanged );
			// 
			// resizeTo320Radio
			// 
			this.resizeTo320Radio.AutoSize = true;
			this.resizeTo320Radio.Location = new System.Drawing.Point( 3, 85 );
			this.resizeTo320Radio.Name = "resizeTo320Radio";
			this.resizeTo320Radio.Size = new System.Drawing.Size( 111, 17 );
			this.sizeExtender.SetSuppliedSize( this.resizeTo320Radio, 320 );
			this.resizeTo320Radio.TabIndex = 3;
			this.resizeTo320Radio.Tag = "QVga";
			this.resizeTo320Radio.Text = "QVGA (&320 pixels)";
			this.resizeTo320Radio.UseVisualStyleBackColor = true;
			this.resizeTo320Radio.CheckedChanged += new System.EventHandler( this.OptionsSizeChanged );
			// 
			// resizeTo640Radio
			// 
			this.resizeTo640Radio.AutoSize = true;
			this.resizeTo640Radio.Location = new System.Drawing.Point( 3, 62 );
			this.resizeTo640Radio.Name = "resizeTo640Radio";
			this.resizeTo640Radio.Size = new System.Drawing.Size( 103, 17 );
			this.sizeExtender.SetSuppliedSize( this.resizeTo640Radio, 640 );
			this.resizeTo640Radio.TabIndex = 2;
			this.resizeTo640Radio.Tag = "Vga";
			this.resizeTo640Radio.Text = "VGA (&640 pixels)";
			this.resizeTo640Radio.UseVisualStyleBackColor = true;
			this.resizeTo640Radio.CheckedChanged += new System.EventHandler( this.OptionsSizeChanged );
			// 
			// resizeTo800Radio
			// 
			this.resizeTo800Radio.AutoSize = true;
			this.resizeTo800Radio.Location = new System.Drawing.Point( 3, 39 );
			this.resizeTo800Radio.Name = "resizeTo800Radio";
			this.resizeTo800Radio.Size = new System.Drawing.Size( 106, 17 );
			this.sizeExtender.SetSuppliedSize( this.resizeTo800Radio, 800 );
			this.resizeTo800Radio.TabIndex = 1;
			this.resizeTo800Radio.Tag = "Small";
			this.resizeTo800Radio.Text = "Small (&800 pixels)";
			this.resizeTo800Radio.UseVisualStyleBackColor = true;
			this.resizeTo800Radio.CheckedChanged += new System.EventHandler( this.OptionsSizeChanged );
			// 
			// resizeTo1024Radio
			// 
			this.resizeTo1024Radio.AutoSize = true;
			this.resizeTo1024Radio.Location = new System.Drawing.Point( 3, 16 );
			this.resizeTo1024Radio.Name = "resizeTo1024Radio";
			this.resizeTo1024Radio.Size = new System.Drawing.Size( 124, 17 );
			this.sizeExtender.SetSuppliedSize( this.resizeTo1024Radio, 1024 );
			this.resizeTo1024Radio.TabIndex = 0;
			this.resizeTo1024Radio.Tag = "Medium";
			this.resizeTo1024Radio.Text = "Medium (&1024 pixels)";
			this.resizeTo1024Radio.UseVisualStyleBackColor = true;
			this.resizeTo1024Radio.CheckedChanged += new System.EventHandler( this.OptionsSizeChanged );
			// 
			// panel1
			// 
			this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.panel1.Controls.Add( this.spaceLink );
			this.panel1.Controls.Add( this.imageOptionsButton );
			this.panel1.Controls.Add( this.setDefaultsButton );
			this.panel1.Controls.Add( this.conversionProgress );
			this.panel1.Controls.Add( this.cancelButton );
			this.panel1.Controls.Add( this.aboutButton );
			this.panel1.Controls.Add( this.resizeButton );
			this.panel1.Location = new System.Drawing.Point( 115, 285 );
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size( 469, 86 );
			this.sizeExtender.SetSuppliedSize( this.panel1, 0 );
			this.panel1.TabIndex = 2;
			// 
			// spaceLink
			// 
			this.spaceLink.AutoSize = true;
			this.spaceLink.Location = new System.Drawing.Point( 339, 66 );
			this.spaceLink.Name = "spaceLink";
			this.spaceLink.Size = new System.Drawing.Size( 130, 13 );
			this.sizeExtender.SetSuppliedSize( this.spaceLink, 0 );
			this.spaceLink.TabIndex = 6;
			this.spaceLink.TabStop = true;
			this.spaceLink.Text = "Visit the Useful Stuffs blog";
			this.spaceLink.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler( this.spaceLink_LinkClicked );
			// 
			// imageOptionsButton
			// 
			this.imageOptionsButton.Location = new System.Drawing.Point( 163, 7 );
			this.imageOptionsButton.Name = "imageOptionsButton";
			this.imageOptionsButton.Size = new System.Drawing.Size( 85, 23 );
			this.sizeExtender.SetSuppliedSize( this.imageOptionsButton, 0 );
			this.imageOptionsButton.TabIndex = 2;
			this.imageOptionsButton.Text = "&Image Options";
			this.toolTip1.SetToolTip( this.imageOptionsButton, "Specify image format settings, such as quality for JPGs" );
			this.imageOptionsButton.UseVisualStyleBackColor = true;
			this.imageOptionsButton.Click += new System.EventHandler( this.imageOptionsButton_Click );
			// 
			// setDefaultsButton
			// 
			this.setDefaultsButton.Location = new System.Drawing.Point( 82, 7 );
			this.setDefaultsButton.Name = "setDefaultsButton";
			this.setDefaultsButton.Size = new System.Drawing.Size( 75, 23 );
			this.sizeExtender.SetSuppliedSize( this.setDefaultsButton, 0 );
			this.setDefaultsButton.TabIndex = 1;
			this.setDefaultsButton.Text = "Set &Defaults";
			this.setDefaultsButton.UseVisualStyleBackColor = true;
			this.setDefaultsButton.Click += new System.EventHandler( this.setDefaultsButton_Click );
			// 
			// conversionProgress
			// 
			this.conversionProgress.Location = new System.Drawing.Point( 1, 40 );
			this.conversionProgress.Name = "conversionProgress";
			this.conversionProgress.Size = new System.Drawing.Size( 306, 23 );
			this.sizeExtender.SetSuppliedSize( this.conversionProgress, 0 );
			this.conversionProgress.TabIndex = 3;
			// 
			// cancelButton
			// 
			this.cancelButton.Location = new System.Drawing.Point( 394, 40 );
			this.cancelButton.Name = "cancelButton";
			this.cancelButton.Size = new System.Drawing.Size( 75, 23 );
			this.sizeExtender.SetSuppliedSize( this.cancelButton, 0 );
			this.cancelButton.TabIndex = 5;
			this.cancelButton.Text = "Cancel";
			this.cancelButton.UseVisualStyleBackColor = true;
			this.cancelButton.Click += new System.EventHandler( this.cancelButton_Click );
			// 
			// aboutButton
			// 
			this.aboutButton.Location = new System.Drawing.Point( 0, 7 );
			this.aboutButton.Name = "aboutButton";
			this.aboutButton.Size = new System.Drawing.Size( 75, 23 );
			this.sizeExtender.SetSuppliedSize( this.aboutButton, 0 );
			this.aboutButton.TabIndex = 0;
			this.aboutButton.Text = "&About";
			this.aboutButton.UseVisualStyleBackColor = true;
			this.aboutButton.Click += new System.EventHandler( this.aboutButton_Click );
			// 
			// resizeButton
			// 
			this.resizeButton.Location = new System.Drawing.Point( 313, 40 );
			this.resizeButton.Name = "resizeButton";
			this.resizeButton.Size = new System.Drawing.Size( 75, 23 );
			this.sizeExtender.SetSuppliedSize( this.resizeButton, 0 );
			this.resizeButton.TabIndex = 4;
			this.resizeButton.Text = "&Resize";
			this.resizeButton.UseVisualStyleBackColor = true;
			this.resizeButton.Click += new System.EventHandler( this.resizeButton_Click );
			// 
			// MainForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF( 6F, 13F );
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size( 594, 378 );
			this.Controls.Add( this.panel1 );
			this.Controls.Add( this.optionsPanel );
			this.Controls.Add( this.imageContainer );
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "MainForm";
			this.sizeExtender.SetSuppliedSize( this, 0 );
			this.Text = "Fennonix Image Resizer";
			this.Load += new System.EventHandler( this.MainForm_Load );
			this.optionsPanel.ResumeLayout( false );
			this.optionsPanel.PerformLayout();
			this.groupBox1.ResumeLayout( false );
			this.groupBox1.PerformLayout();
			this.groupBox2.ResumeLayout( false );
			this.groupBox2.PerformLayout();
			this.panel1.ResumeLayout( false );
			this.panel1.PerformLayout();
			this.ResumeLayout( false );

		}

		#endregion

		private System.Windows.Forms.FlowLayoutPanel imageContainer;
		private System.ComponentModel.BackgroundWorker imageLoaderTask;
		private System.ComponentModel.BackgroundWorker conversionWorker;
		private System.Windows.Forms.Panel optionsPanel;
		private System.Windows.Forms.RadioButton filesInResizedRadio;
		private System.Windows.Forms.RadioButton addPostfixRadio;
		private System.Windows.Forms.RadioButton overwriteOriginalRadio;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.RadioButton resizeTo1024Radio;
		private System.Windows.Forms.RadioButton resizeTo800Radio;
		private System.Windows.Forms.RadioButton resizeTo640Radio;
		private System.Windows.Forms.RadioButton resizeTo320Radio;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.TextBox customSizeTextBox;
		private System.Windows.Forms.RadioButton customRadio;
		private SizeExtender sizeExtender;
		private System.Windows.Forms.Button browseLocationButton;
		private System.Windows.Forms.TextBox customLocationTextBox;
		private System.Windows.Forms.RadioButton customLocationRadio;
		private System.Windows.Forms.FolderBrowserDialog folderBrowserDialog;
		private System.Windows.Forms.CheckBox overwriteCheckbox;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.LinkLabel spaceLink;
		private System.Windows.Forms.Button imageOptionsButton;
		private System.Windows.Forms.Button setDefaultsButton;
		private System.Windows.Forms.ProgressBar conversionProgress;
		private System.Windows.Forms.Button cancelButton;
		private System.Windows.Forms.Button aboutButton;
		private System.Windows.Forms.Button resizeButton;
		private System.Windows.Forms.ToolTip toolTip1;
    }
}
