/*
 * Runs a Windows Forms tool that batch-resizes the image files of one folder into another. The
 * user picks an input folder, which fills a checked list with image names and, if no output folder
 * is set yet, defaults it to a "Resized" subfolder; a radio group picks one of four sizing rules.
 * The Resize button disables the UI and starts a background thread that walks the checked items
 * and writes each resized copy. That thread raises the form's own events, whose handlers re-post
 * themselves onto the UI thread to show the current file and thumbnail, advance the progress bar
 * and finally re-enable the controls. The mode string and the directory fields are shared between
 * the UI handlers and the worker.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using System.IO;
using System.Text.RegularExpressions;
using System.Threading;

namespace ImageResizer
{
	public class ImageResizerForm : System.Windows.Forms.Form
	{
		private MainMenu mainMenu;
		private MenuItem FileMenu;
		private MenuItem FileSetInputDir;
		private MenuItem FileSetOutputDir;
		private MenuItem FileMenuSeparator1;
		private MenuItem FileExit;
		private MenuItem EditMenu;
		private MenuItem EditSelectAll;
		private MenuItem EditSelectNone;
		private CheckedListBox InputFilesListBox;
		private ProgressBar ResizeProgressBar;
		private GroupBox ResizeSettingsGroupBox;
		private RadioButton ResizeMaxDimension;
		private NumericUpDown MaximumDimensionEntry;
		private RadioButton ResizeDimensionPercentage;
		private NumericUpDown DimensionPercentageEntry;
		private RadioButton ResizeAreaPercentage;
		private NumericUpDown AreaPercentageEntry;
		private RadioButton ResizeExactSize;
		private Label WidthLabel;
		private NumericUpDown ExactWidthEntry;
		private Label HeightLabel;
		private NumericUpDown ExactHeightEntry;
		private CheckBox OverwriteCheckBox;
		private Label InputDirectoryLabel;
		private Label OutputDirectoryLabel;
		private Label CurrentFilenameLabel;
		private PictureBox CurrentPictureBox;
		private Button ResizeButton;
		private FolderBrowserDialog folderBrowserDialog;
		private ToolTip ResizeToolTips;
		private IContainer components;
		#region Private members
		/// <summary>
		/// Folder the listed names are read from; empty until the user picks one, and LoadFiles
		/// does nothing while it stays empty.
		/// </summary>
		private string InputDir;
		/// <summary>
		/// Folder resized copies are written to; ResizeButton_Click creates it if it does not
		/// exist.
		/// </summary>
		private string OutputDir;
		/// <summary>
		/// Name of the sizing rule that ResizeFile switches on; the radio handlers set it, and the
		/// initial value matches the radio button the designer marks as checked.
		/// </summary>
		private string ResizeMode = "DimensionPercentage";
		private MenuItem EditShowUnprocessedFiles;
		private MenuItem EditShowAllFiles;
		#endregion

		#region Public Events and Event Handler delegates
		/// <summary>
		/// This event will be raised when the current filename changes
		/// from the perspective of the processing thread.
		/// </summary>
		public event ResizeFilenameHandler OnFilenameChangeEvent;

		/// <summary>
		/// Event class for ResizeFilenameHandler
		/// </summary>
		public class ResizeFilenameArgs : System.EventArgs
		{
			/// <summary>
			/// Bare file name without its folder; OnFilename joins it with InputDir to load the
			/// thumbnail.
			/// </summary>
			public string filename;

			public ResizeFilenameArgs(string s)
			{
				filename = s;
			}
		}
		
		/// <summary>
		/// This is the delegate class for the OnFilenameChangeEvent event
		/// </summary>
		public delegate void ResizeFilenameHandler (object worker, ResizeFilenameArgs e);

		/// <summary>
		/// This event will be raised after each input file has been processed by the resize
		/// thread.
		/// </summary>
		public event ResizeProgressHandler OnProgressEvent;

		/// <summary>
		/// This is the delegate class for the OnProgressEvent event.
		/// </summary>
		public delegate void ResizeProgressHandler (object worker, System.EventArgs e);

		/// <summary>
		/// This event will be raised when the resizing process in the resize thread completes.
		/// </summary>
		public event ResizeDoneHandler OnResizeDoneEvent;
		
		/// <summary>
		/// This is the delegate class for the OnResizeDone event.
		/// </summary>
		public delegate void ResizeDoneHandler (object worker, System.EventArgs e);
		#endregion

		#region Constructor and dispose
		public ImageResizerForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			// Both start empty rather than null, because the menu handlers and LoadFiles test
			// their Length.
			InputDir = OutputDir = "";
			// The form subscribes to its own events, so the worker thread's raises end up in these
			// handlers, which marshal to the UI thread.
			OnFilenameChangeEvent += new ResizeFilenameHandler (OnFilename);
			OnProgressEvent += new ResizeProgressHandler(OnProgress);
			OnResizeDoneEvent += new ResizeDoneHandler (OnResizeDone);
			//
			//Setup tool tips
			ResizeToolTips.SetToolTip(InputFilesListBox, "Use File->Set Input Directory to set the list of files to work with.\nYou can then select or unselect files to work with.");
			ResizeToolTips.SetToolTip(ResizeMaxDimension, "Resize images so that their longest dimension is this many pixels.\nThe resized images will have the same proportions as the originals.");
			ResizeToolTips.SetToolTip(ResizeDimensionPercentage, "Resize length and width of images to this percentage of their original length and width.\nThe resized images will have the same proportions as the originals.");
			ResizeToolTips.SetToolTip(ResizeAreaPercentage, "Resize the image to this percentage of its original area.\nThe resized images will have the same proportions as the originals.");
			ResizeToolTips.SetToolTip(ResizeExactSize, "Resize images to this specific width and height.\nThe resized images may not have the same proportions as the originals.");
			ResizeToolTips.SetToolTip(OverwriteCheckBox, "Use this option to control whether to overwrite an existing file with an output file,\nif a file with the same name and location as the output file already exists.");
			ResizeToolTips.SetToolTip(InputDirectoryLabel, "Displays the directory where the files you are working with are stored.");
			ResizeToolTips.SetToolTip(OutputDirectoryLabel, "Displays the directory where resized image files will be placed.\nThe default is to make a directory called \"Resized\" in the input directory.");
			ResizeToolTips.SetToolTip(CurrentFilenameLabel, "Displays the name of the current image file being processed");
			ResizeToolTips.SetToolTip(CurrentPictureBox, "This area shows the current image being processed.");
			ResizeToolTips.SetToolTip(ResizeButton, "Click this button to begin the resizing operation after selecting the files you wantto resize and selecting your resize settings.\n");
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only managed components are released here, and only on an explicit Dispose, not from
			// the finalizer.
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion
		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ImageResizerForm));
			this.mainMenu = new System.Windows.Forms.MainMenu();
			this.FileMenu = new System.Windows.Forms.MenuItem();
			this.FileSetInputDir = new System.Windows.Forms.MenuItem();
			this.FileSetOutputDir = new System.Windows.Forms.MenuItem();
			this.FileMenuSeparator1 = new System.Windows.Forms.MenuItem();
			this.FileExit = new System.Windows.Forms.MenuItem();
			this.EditMenu = new System.Windows.Forms.MenuItem();
			this.EditSelectAll = new System.Windows.Forms.MenuItem();
			this.EditSelectNone = new System.Windows.Forms.MenuItem();
			this.InputFilesListBox = new System.Windows.Forms.CheckedListBox();
			this.ResizeProgressBar = new System.Windows.Forms.ProgressBar();
			this.ResizeSettingsGroupBox = new System.Windows.Forms.GroupBox();
			this.CurrentPictureBox = new System.Windows.Forms.PictureBox();
			this.OverwriteCheckBox = new System.Windows.Forms.CheckBox();
			this.OutputDirectoryLabel = new System.Windows.Forms.Label();
			this.InputDirectoryLabel = new System.Windows.Forms.Label();
			this.ResizeButton = new System.Windows.Forms.Button();
			this.ExactHeightEntry = new System.Windows.Forms.NumericUpDown();
			this.HeightLabel = new System.Windows.Forms.Label();
			this.WidthLabel = new System.Windows.Forms.Label();
			this.ExactWidthEntry = new System.Windows.Forms.NumericUpDown();
			this.AreaPercentageEntry = new System.Windows.Forms.NumericUpDown();
			this.DimensionPercentageEntry = new System.Windows.Forms.NumericUpDown();
			this.MaximumDimensionEntry = new System.Windows.Forms.NumericUpDown();
			this.ResizeExactSize = new System.Windows.Forms.RadioButton();
			this.ResizeAreaPercentage = new System.Windows.Forms.RadioButton();
			this.ResizeDimensionPercentage = new System.Windows.Forms.RadioButton();
			this.ResizeMaxDimension = new System.Windows.Forms.RadioButton();
			this.CurrentFilenameLabel = new System.Windows.Forms.Label();
			this.folderBrowserDialog = new System.Windows.Forms.FolderBrowserDialog();
			this.ResizeToolTips = new System.Windows.Forms.ToolTip(this.components);
			this.EditShowUnprocessedFiles = new System.Windows.Forms.MenuItem();
			this.EditShowAllFiles = new System.Windows.Forms.MenuItem();
			this.ResizeSettingsGroupBox.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ExactHeightEntry)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ExactWidthEntry)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.AreaPercentageEntry)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.DimensionPercentageEntry)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.MaximumDimensionEntry)).BeginInit();
			this.SuspendLayout();
			// 
			// mainMenu
			// 
			this.mainMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					 this.FileMenu,
																					 this.EditMenu});
			// 
			// FileMenu
			// 
			this.FileMenu.Index = 0;
			this.FileMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					 this.FileSetInputDir,
																					 this.FileSetOutputDir,
																					 this.FileMenuSeparator1,
																					 this.FileExit});
			this.FileMenu.Text = "&File";
			// 
			// FileSetInputDir
			// 
			this.FileSetInputDir.Index = 0;
			this.FileSetInputDir.Text = "Set &Input Directory...";
			this.FileSetInputDir.Click += new System.EventHandler(this.FileSetInputDir_Click);
			// 
			// FileSetOutputDir
			// 
			this.FileSetOutputDir.Index = 1;
			this.FileSetOutputDir.Text = "Set &Output Directory...";
			this.FileSetOutputDir.Click += new System.EventHandler(this.FileSetOutputDir_Click);
			// 
			// FileMenuSeparator1
			// 
			this.FileMenuSeparator1.Index = 2;
			this.FileMenuSeparator1.Text = "-";
			// 
			// FileExit
			// 
			this.FileExit.Index = 3;
			this.FileExit.Text = "E&xit";
			this.FileExit.Click += new System.EventHandler(this.FileExit_Click);
			// 
			// EditMenu
			// 
			this.EditMenu.Index = 1;
			this.EditMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					 this.EditSelectAll,
																					 this.EditSelectNone,
																					 this.EditShowUnprocessedFiles,
																					 this.EditShowAllFiles});
			this.EditMenu.Text = "&Edit";
			// 
			// EditSelectAll
			// 
			this.EditSelectAll.Index = 0;
			this.EditSelectAll.Text = "Select A&ll";
			this.EditSelectAll.Click += new System.EventHandler(this.EditSelectAll_Click);
			// 
			// EditSelectNone
			// 
			this.EditSelectNone.Index = 1;
			this.EditSelectNone.Text = "Select &None";
			this.EditSelectNone.Click += new System.EventHandler(this.EditSelectNone_Click);
			// 
			// InputFilesListBox
			// 
			this.InputFilesListBox.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.InputFilesListBox.CheckOnClick = true;
			this.InputFilesListBox.IntegralHeight = false;
			this.InputFilesListBox.Location = new System.Drawing.Point(0, 0);
			this.InputFilesListBox.MultiColumn = true;
			this.InputFilesListBox.Name = "InputFilesListBox";
			this.InputFilesListBox.Size = new System.Drawing.Size(704, 680);
			this.InputFilesListBox.Sorted = true;
			this.InputFilesListBox.TabIndex = 0;
			this.InputFilesListBox.UseTabStops = false;
			//
			// ResizeProgressBar
			// 
			this.ResizeProgressBar.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.ResizeProgressBar.Location = new System.Drawing.Point(0, 680);
			this.ResizeProgressBar.Name = "ResizeProgressBar";
			this.ResizeProgressBar.Size = new System.Drawing.Size(704, 21);
			this.ResizeProgressBar.TabIndex = 1;
			// 
			// ResizeSettingsGroupBox
			// 
			this.ResizeSettingsGroupBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.ResizeSettingsGroupBox.Controls.AddRange(new System.Windows.Forms.Control[] {
																								 this.CurrentPictureBox,
																								 this.OverwriteCheckBox,
																								 this.OutputDirectoryLabel,
																								 this.InputDirectoryLabel,
																								 this.ResizeButton,
																								 this.ExactHeightEntry,
																								 this.HeightLabel,
																								 this.WidthLabel,
																								 this.ExactWidthEntry,
																								 this.AreaPercentageEntry,
																								 this.DimensionPercentageEntry,
																								 this.MaximumDimensionEntry,
																								 this.ResizeExactSize,
																								 this.ResizeAreaPercentage,
																								 this.ResizeDimensionPercentage,
																								 this.ResizeMaxDimension,
																								 this.CurrentFilenameLabel});
			this.ResizeSettingsGroupBox.Location = new System.Drawing.Point(704, 0);
			this.ResizeSettingsGroupBox.Name = "ResizeSettingsGroupBox";
			this.ResizeSettingsGroupBox.Size = new System.Drawing.Size(264, 702);
			this.ResizeSettingsGroupBox.TabIndex = 2;
			this.ResizeSettingsGroupBox.TabStop = false;
			this.ResizeSettingsGroupBox.Text = "Resize Settings";
			// 
			// CurrentPictureBox
			// 
			this.CurrentPictureBox.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.CurrentPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.CurrentPictureBox.Location = new System.Drawing.Point(8, 392);
			this.CurrentPictureBox.Name = "CurrentPictureBox";
			this.CurrentPictureBox.Size = new System.Drawing.Size(248, 272);
			this.CurrentPictureBox.TabIndex = 15;
			this.CurrentPictureBox.TabStop = false;
			// 
			// OverwriteCheckBox
			// 
			this.OverwriteCheckBox.Location = new System.Drawing.Point(8, 240);
			this.OverwriteCheckBox.Name = "OverwriteCheckBox";
			this.OverwriteCheckBox.Size = new System.Drawing.Size(248, 24);
			this.OverwriteCheckBox.TabIndex = 14;
			this.OverwriteCheckBox.Text = "Overwrite if output file already exists?";
			// 
			// OutputDirectoryLabel
			// 
			this.OutputDirectoryLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.OutputDirectoryLabel.Location = new System.Drawing.Point(8, 312);
			this.OutputDirectoryLabel.Name = "OutputDirectoryLabel";
			this.OutputDirectoryLabel.Size = new System.Drawing.Size(248, 32);
			this.OutputDirectoryLabel.TabIndex = 13;
			this.OutputDirectoryLabel.Text = "Output Directory: <none>";
			// 
			// InputDirectoryLabel
			// 
			this.InputDirectoryLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.InputDirectoryLabel.Location = new System.Drawing.Point(8, 272);
			this.InputDirectoryLabel.Name = "InputDirectoryLabel";
			this.InputDirectoryLabel.Size = new System.Drawing.Size(248, 32);
			this.InputDirectoryLabel.TabIndex = 12;
			this.InputDirectoryLabel.Text = "Input Directory: <none>";
			// 
			// ResizeButton
			// 
			this.ResizeButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.ResizeButton.Enabled = false;
			this.ResizeButton.Location = new System.Drawing.Point(128, 670);
			this.ResizeButton.Name = "ResizeButton";
			this.ResizeButton.Size = new System.Drawing.Size(128, 23);
			this.ResizeButton.TabIndex = 11;
			this.ResizeButton.Text = "Resize Selected Files";
			this.ResizeButton.Click += new System.EventHandler(this.ResizeButton_Click);
			// 
			// ExactHeightEntry
			// 
			this.ExactHeightEntry.Enabled = false;
			this.ExactHeightEntry.Location = new System.Drawing.Point(184, 208);
			this.ExactHeightEntry.Maximum = new System.Decimal(new int[] {
																			 100000,
																			 0,
																			 0,
																			 0});
			this.ExactHeightEntry.Name = "ExactHeightEntry";
			this.ExactHeightEntry.Size = new System.Drawing.Size(72, 20);
			this.ExactHeightEntry.TabIndex = 10;
			this.ExactHeightEntry.Value = new System.Decimal(new int[] {
																		   480,
																		   0,
																		   0,
																		   0});
			// 
			// HeightLabel
			// 
			this.HeightLabel.Location = new System.Drawing.Point(144, 208);
			this.HeightLabel.Name = "HeightLabel";
			this.HeightLabel.Size = new System.Drawing.Size(40, 20);
			this.HeightLabel.TabIndex = 9;
			this.HeightLabel.Text = "Height:";
			this.HeightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// WidthLabel
			// 
			this.WidthLabel.Location = new System.Drawing.Point(24, 208);
			this.WidthLabel.Name = "WidthLabel";
			this.WidthLabel.Size = new System.Drawing.Size(40, 20);
			this.WidthLabel.TabIndex = 8;
			this.WidthLabel.Text = "Width:";
			this.WidthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// ExactWidthEntry
			// 
			this.ExactWidthEntry.Enabled = false;
			this.ExactWidthEntry.Location = new System.Drawing.Point(64, 208);
			this.ExactWidthEntry.Maximum = new System.Decimal(new int[] {
																			100000,
																			0,
																			0,
																			0});
			this.ExactWidthEntry.Name = "ExactWidthEntry";
			this.ExactWidthEntry.Size = new System.Drawing.Size(72, 20);
			this.ExactWidthEntry.TabIndex = 7;
			this.ExactWidthEntry.Value = new System.Decimal(new int[] {
																		  640,
																		  0,
																		  0,
																		  0});
			// 
			// AreaPercentageEntry
			// 
			this.AreaPercentageEntry.Enabled = false;
			this.AreaPercentageEntry.Location = new System.Drawing.Point(24, 152);
			this.AreaPercentageEntry.Maximum = new System.Decimal(new int[] {
																				200,
																				0,
																				0,
																				0});
			this.AreaPercentageEntry.Minimum = new System.Decimal(new int[] {
																				1,
																				0,
																				0,
																				0});
			this.AreaPercentageEntry.Name = "AreaPercentageEntry";
			this.AreaPercentageEntry.Size = new System.Drawing.Size(72, 20);
			this.AreaPercentageEntry.TabIndex = 6;
			this.AreaPercentageEntry.Value = new System.Decimal(new int[] {
																			  10,
																			  0,
																			  0,
																			  0});
			// 
			// DimensionPercentageEntry
			// 
			this.DimensionPercentageEntry.Location = new System.Drawing.Point(24, 96);
			this.DimensionPercentageEntry.Maximum = new System.Decimal(new int[] {
																					 200,
																					 0,
																					 0,
																					 0});
			this.DimensionPercentageEntry.Minimum = new System.Decimal(new int[] {
																					 1,
																					 0,
																					 0,
																					 0});
			this.DimensionPercentageEntry.Name = "DimensionPercentageEntry";
			this.DimensionPercentageEntry.Size = new System.Drawing.Size(72, 20);
			this.DimensionPercentageEntry.TabIndex = 5;
			this.DimensionPercentageEntry.Value = new System.Decimal(new int[] {
																				   10,
																				   0,
																				   0,
																				   0});
			// 
			// MaximumDimensionEntry
			// 
			this.MaximumDimensionEntry.Enabled = false;
			this.MaximumDimensionEntry.Location = new System.Drawing.Point(24, 40);
			this.MaximumDimensionEntry.Maximum = new System.Decimal(new int[] {
																				  16384,
																				  0,
																				  0,
																				  0});
			this.MaximumDimensionEntry.Minimum = new System.Decimal(new int[] {
																				  1,
																				  0,
																				  0,
																				  0});
			this.MaximumDimensionEntry.Name = "MaximumDimensionEntry";
			this.MaximumDimensionEntry.Size = new System.Drawing.Size(72, 20);
			this.MaximumDimensionEntry.TabIndex = 4;
			this.MaximumDimensionEntry.Value = new System.Decimal(new int[] {
																				320,
																				0,
																				0,
																				0});
			// 
			// ResizeExactSize
			// 
			this.ResizeExactSize.Location = new System.Drawing.Point(8, 184);
			this.ResizeExactSize.Name = "ResizeExactSize";
			this.ResizeExactSize.Size = new System.Drawing.Size(248, 24);
			this.ResizeExactSize.TabIndex = 3;
			this.ResizeExactSize.Text = "Resize to Exact Size:";
			this.ResizeExactSize.CheckedChanged += new System.EventHandler(this.ResizeExactSize_CheckedChanged);
			// 
			// ResizeAreaPercentage
			// 
			this.ResizeAreaPercentage.Location = new System.Drawing.Point(8, 128);
			this.ResizeAreaPercentage.Name = "ResizeAreaPercentage";
			this.ResizeAreaPercentage.Size = new System.Drawing.Size(248, 24);
			this.ResizeAreaPercentage.TabIndex = 2;
			this.ResizeAreaPercentage.Text = "Scale Area by Percentage:";
			this.ResizeAreaPercentage.CheckedChanged += new System.EventHandler(this.ResizeAreaPercentage_CheckedChanged);
			// 
			// ResizeDimensionPercentage
			// 
			this.ResizeDimensionPercentage.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.ResizeDimensionPercentage.Checked = true;
			this.ResizeDimensionPercentage.Location = new System.Drawing.Point(8, 72);
			this.ResizeDimensionPercentage.Name = "ResizeDimensionPercentage";
			this.ResizeDimensionPercentage.Size = new System.Drawing.Size(248, 24);
			this.ResizeDimensionPercentage.TabIndex = 1;
			this.ResizeDimensionPercentage.TabStop = true;
			this.ResizeDimensionPercentage.Text = "Scale Dimensions by Percentage:";
			this.ResizeDimensionPercentage.CheckedChanged += new System.EventHandler(this.ResizeDimensionPercentage_CheckedChanged);
			// 
			// ResizeMaxDimension
			// 
			this.ResizeMaxDimension.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.ResizeMaxDimension.Location = new System.Drawing.Point(8, 16);
			this.ResizeMaxDimension.Name = "ResizeMaxDimension";
			this.ResizeMaxDimension.Size = new System.Drawing.Size(248, 24);
			this.ResizeMaxDimension.TabIndex = 0;
			this.ResizeMaxDimension.Text = "Scale so Maximum Dimension is:";
			this.ResizeMaxDimension.CheckedChanged += new System.EventHandler(this.ResizeMaxDimension_CheckedChanged);
			// 
			// CurrentFilenameLabel
			// 
			this.CurrentFilenameLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.CurrentFilenameLabel.Location = new System.Drawing.Point(8, 352);
			this.CurrentFilenameLabel.Name = "CurrentFilenameLabel";
			this.CurrentFilenameLabel.Size = new System.Drawing.Size(248, 32);
			this.CurrentFilenameLabel.TabIndex = 3;
			this.CurrentFilenameLabel.Text = "Current File: <none>";
			// 
			// ResizeToolTips
			// 
			this.ResizeToolTips.AutoPopDelay = 10000;
			this.ResizeToolTips.InitialDelay = 500;
			this.ResizeToolTips.ReshowDelay = 100;
			this.ResizeToolTips.ShowAlways = true;
			// 
			// EditShowUnprocessedFiles
			// 
			this.EditShowUnprocessedFiles.Index = 2;
			this.EditShowUnprocessedFiles.Text = "Show &Unprocessed Files Only";
			this.EditShowUnprocessedFiles.Click += new System.EventHandler(this.EditShowUnprocessedFiles_Click);
			// 
			// EditShowAllFiles
			// 
			this.EditShowAllFiles.Index = 3;
			this.EditShowAllFiles.Text = "Show All &Files";
			this.EditShowAllFiles.Click += new System.EventHandler(this.EditShowAllFiles_Click);
			// 
			// ImageResizerForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(968, 702);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.ResizeSettingsGroupBox,
																		  this.ResizeProgressBar,
																		  this.InputFilesListBox});
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Menu = this.mainMenu;
			this.Name = "ImageResizerForm";
			this.Text = "Image Resizer";
			this.ResizeSettingsGroupBox.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ExactHeightEntry)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ExactWidthEntry)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.AreaPercentageEntry)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.DimensionPercentageEntry)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.MaximumDimensionEntry)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
		#region Main
		/// <summary>
		/// Windows Forms and the shell folder dialog need a single-threaded apartment on the UI
		/// thread.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new ImageResizerForm());
		}
		#endregion
		#region Menu Handlers
		private void FileSetInputDir_Click(object sender, System.EventArgs e)
		{
			if (folderBrowserDialog.ShowDialog() == DialogResult.OK)
			{
				InputDir = folderBrowserDialog.SelectedPath;
				// The output folder gets a default only the first time, so an output folder chosen
				// earlier survives a change of input folder.
				if (OutputDir.Length == 0)
				{
					OutputDir = Path.Combine(InputDir, "Resized");
				}
				String idLabel = "Input Directory: " + InputDir, odLabel = "Output Directory: " + OutputDir;
				
				// A Graphics is created only to measure text and is disposed right after both
				// labels are shortened.
				Graphics G = InputDirectoryLabel.CreateGraphics();
				Font F = InputFilesListBox.Font;
				
				idLabel = CleanupDirName(idLabel, G, F, InputDirectoryLabel.Size);
				odLabel = CleanupDirName(odLabel, G, F, OutputDirectoryLabel.Size);
				G.Dispose();
				InputDirectoryLabel.Text = idLabel;
				OutputDirectoryLabel.Text = odLabel;
				// Passing false lists every image, even those already present in the output
				// folder.
				LoadFiles(false);
				// The Resize button stays disabled until an input folder yields at least one
				// image.
				if (InputFilesListBox.Items.Count > 0)
					ResizeButton.Enabled = true;
			}
		}

		/// <summary>
		/// Cleans up a directory name for showing in the GUI.  Replaces certain directories with meaningful
		/// abbreviations, and ensures it fits in the field it's being displayed in
		/// </summary>
		/// <param name="name">Name of the directory to be cleaned-up</param>
		/// <returns>The cleaned-up directory name</returns>
		private string CleanupDirName (String name, Graphics G, Font F, System.Drawing.SizeF size)
		{
			// get the height of the current name.  If it doesn't fit, we perform abbreviations until it does fit
			Regex regex = new Regex(@"\\(Documents and Settings|Desktop|My Documents)\\", RegexOptions.IgnoreCase|RegexOptions.Compiled);
			// The text is measured wrapped to the label width; while it is taller than the label
			// and still holds one of the listed folder segments, the first such segment becomes
			// "\...\". For example "C:\Documents and Settings\x\Desktop\a" becomes
			// "C:\...\x\Desktop\a", then "C:\...\x\...\a" if still too tall. When no segment is
			// left, the name is returned as is, even if it does not fit.
			while (G.MeasureString(name, F, (int)size.Width).Height > size.Height && regex.IsMatch(name))
				name = regex.Replace(name, @"\...\", 1);
			return name;
		}

		/// <summary>
		/// Refills the list with the image files of InputDir, checks them all, and sizes the
		/// columns to the widest name. With suppressExisting true, a file whose name already exists
		/// in OutputDir is left out, which is how "unprocessed" is decided.
		/// </summary>
		private void LoadFiles (bool suppressExisting)
		{
			if (InputDir.Length == 0)
				return;

			// Only the extension at the very end counts, in any letter case; the listed extensions
			// also keep GetFormatFromFilename from reaching its fallback for listed files.
			Regex filenameFilter = new Regex(@"\.(bmp|emf|exif|gif|ico|jpg|jpeg|png|tiff|wmf)$", RegexOptions.IgnoreCase|RegexOptions.Compiled);
			DirectoryInfo input = new DirectoryInfo(InputDir);

			// clear the box before reloading it
			if (InputFilesListBox.Items.Count > 0)
				InputFilesListBox.Items.Clear();

			Graphics G = InputFilesListBox.CreateGraphics();
			Font F = InputFilesListBox.Font;
			int thisWidth = 0, maxWidth = 0;

			FileInfo [] files = input.GetFiles();
			foreach (FileInfo fi in files)
			{
				if (filenameFilter.IsMatch(fi.Name))
				{
					FileInfo check = new FileInfo (Path.Combine(OutputDir, fi.Name));
					// This existence check uses the current OutputDir, so changing the output
					// folder changes which files count as processed.
					if (suppressExisting && check.Exists) continue;

					InputFilesListBox.Items.Add(fi.Name);
					thisWidth = TextRenderer.MeasureText(G, fi.Name, F).Width;
					if (thisWidth > maxWidth)
						maxWidth = thisWidth;
				}
			}

			// Columns hold each item's check box and the longest name, so multi-column layout does
			// not clip names.
			InputFilesListBox.ColumnWidth = maxWidth + CheckBoxRenderer.GetGlyphSize(G, CheckBoxState.UncheckedNormal).Width;
			G.Dispose();
			// Every newly loaded file starts checked.
			EditSelectHelper(true);
		}
		
		private void FileSetOutputDir_Click(object sender, System.EventArgs e)
		{
			if (folderBrowserDialog.ShowDialog() == DialogResult.OK)
			{
				OutputDir = folderBrowserDialog.SelectedPath;
				// Unlike the input label, this text is not shortened to fit.
				OutputDirectoryLabel.Text = "Output Directory: " + OutputDir;
			}
		}

		private void FileExit_Click(object sender, System.EventArgs e)
		{
			Application.Exit();
		}

		private void EditSelectAll_Click(object sender, System.EventArgs e)
		{
			EditSelectHelper(true);
		}

		private void EditSelectNone_Click(object sender, System.EventArgs e)
		{
			EditSelectHelper(false);
		}
		private void EditShowUnprocessedFiles_Click(object sender, System.EventArgs e)
		{
			InputFilesListBox.Items.Clear();
			LoadFiles(true);
			EditSelectHelper(true);
		}

		private void EditShowAllFiles_Click(object sender, System.EventArgs e)
		{
			InputFilesListBox.Items.Clear();
			LoadFiles(false);
			EditSelectHelper(true);
		}
		/// <summary>
		/// Checks or unchecks every item currently in the list; the resize run only processes
		/// checked items.
		/// </summary>
		private void EditSelectHelper (bool NewState)
		{
			for (int i = 0; i < InputFilesListBox.Items.Count; i++)
				InputFilesListBox.SetItemCheckState(i, (NewState ? CheckState.Checked : CheckState.Unchecked));
		}
		#endregion
		#region Radio Button Handlers
		/// <summary>
		/// Each radio handler enables only the entry box for its own rule and disables the rest,
		/// then stores the mode name that ResizeFile switches on.
		/// </summary>
		private void ResizeMaxDimension_CheckedChanged(object sender, System.EventArgs e)
		{
			MaximumDimensionEntry.Enabled = true;
			DimensionPercentageEntry.Enabled = false;
			AreaPercentageEntry.Enabled = false;
			ExactWidthEntry.Enabled = ExactHeightEntry.Enabled = false;
			ResizeMode = "MaxDimension";
		}

		private void ResizeDimensionPercentage_CheckedChanged(object sender, System.EventArgs e)
		{
			MaximumDimensionEntry.Enabled = false;
			DimensionPercentageEntry.Enabled = true;
			AreaPercentageEntry.Enabled = false;
			ExactWidthEntry.Enabled = ExactHeightEntry.Enabled = false;
			ResizeMode = "DimensionPercentage";
		}

		private void ResizeAreaPercentage_CheckedChanged(object sender, System.EventArgs e)
		{
			MaximumDimensionEntry.Enabled = false;
			DimensionPercentageEntry.Enabled = false;
			AreaPercentageEntry.Enabled = true;
			ExactWidthEntry.Enabled = ExactHeightEntry.Enabled = false;
			ResizeMode = "AreaPercentage";
		}

		private void ResizeExactSize_CheckedChanged(object sender, System.EventArgs e)
		{
			MaximumDimensionEntry.Enabled = false;
			DimensionPercentageEntry.Enabled = false;
			AreaPercentageEntry.Enabled = false;
			ExactWidthEntry.Enabled = ExactHeightEntry.Enabled = true;
			ResizeMode = "ExactSize";
		}
		#endregion
		#region Resizing Logic
		private void ResizeButton_Click(object sender, System.EventArgs e)
		{
			// step 1: make sure the output directory exists.  If not, make it
			DirectoryInfo di = new DirectoryInfo(OutputDir);
			// Creating the folder first means the save in ResizeFile does not fail for every file
			// on a missing directory.
			if (!di.Exists)
			{
				try
				{
					di.Create();
				}
				catch (Exception ex)
				{
					MessageBox.Show ("Error: could not create the output directory\n" + ex.Message, "Resize Error");
					return;
				}
			}
			
			// step 2: set up the system to work
			ResizeProgressBar.Minimum = 0;
			// One step per checked file, matching the single Increment each file triggers in
			// OnProgress.
			ResizeProgressBar.Maximum = InputFilesListBox.CheckedIndices.Count;
			ResizeProgressBar.Value = 0;
			// The list, settings and menus are disabled because the worker reads the checked
			// items, the mode and the entry values while it runs; OnResizeDone turns them back on.
			InputFilesListBox.Enabled = false;
			ResizeSettingsGroupBox.Enabled = false;
			FileSetInputDir.Enabled = false;
			FileSetOutputDir.Enabled = false;
			EditSelectAll.Enabled = false;
			EditSelectNone.Enabled = false;
			EditShowUnprocessedFiles.Enabled = false;
			EditShowAllFiles.Enabled = false;

			// step 3: Create worker thread
			try
			{
				Thread worker = new Thread (new ThreadStart (DoResize));
				worker.Name = "ResizeWorkerThread";
				// A background thread does not keep the process alive, so closing the window ends
				// a run in progress.
				worker.IsBackground = true;
				worker.Priority = ThreadPriority.Lowest;
				worker.Start();
			}
			catch
			{
				MessageBox.Show ("Error: could not start resizing process thread", "Resize Error");
				// Called directly so the controls disabled above are re-enabled even though no
				// worker will ever raise the done event.
				OnResizeDone(this, new EventArgs());
			}
		}

		/// <summary>
		/// This is the main resizing process loop that iterates through the selected files and does the resizing
		/// </summary>
		private void DoResize ()
		{
			// the main resizing loop.  We traverse the list of indices of the selected files in inputFileList and then
			// process it for resize
			bool allSucceeded = true;
			// Runs on the worker thread and reads the list's checked indices on each pass.
			for (int i = 0; i < InputFilesListBox.CheckedIndices.Count; i++)
			{
				string simpleFilename = InputFilesListBox.Items[InputFilesListBox.CheckedIndices[i]].ToString();
				string inputFilename = Path.Combine(InputDir, simpleFilename);
				string outputFilename = Path.Combine(OutputDir, simpleFilename);

				// The name is announced before the file is resized, so the label and thumbnail
				// show the file being worked on.
				if (OnFilenameChangeEvent != null)
					OnFilenameChangeEvent(this, new ResizeFilenameArgs(simpleFilename));

				// The non-short-circuit &= still calls ResizeFile for every file after a failure,
				// and one false turns the whole result false.
				allSucceeded &= ResizeFile(inputFilename, outputFilename);
				
				if (OnProgressEvent != null)
					OnProgressEvent (this, new EventArgs());
			}

			// A skipped existing file counts as success, so only load, resize or save errors reach
			// this warning.
			if (!allSucceeded)
				MessageBox.Show (
					"There were some errors during processing.  Some files may not have been created properly",
					"Warning: Resize Errors");

			// Raised even after errors, so the UI is always unlocked when the loop ends.
			if (OnResizeDoneEvent != null)
				OnResizeDoneEvent (this, new EventArgs());
		}

		/// <summary>
		/// This method is called whenever the current filename in the resize process changes.
		/// We show it in our GUI and loads the file thumbnail into our CurrentPictureBox
		/// </summary>
		/// <param name="worker">Object raising event</param>
		/// <param name="e">Arguments, an instance of ResizeFilenameArgs</param>
		private void OnFilename (object worker, ResizeFilenameArgs e)
		{
			// If we're being invoked from another thread (e.g. the resize worker thread's loop),
			// tell the UI thread to invoke us, because we have to update the UI
			if (CurrentFilenameLabel.InvokeRequired)
			{
				// BeginInvoke posts the call to the UI thread and returns at once, so the worker
				// does not wait for the thumbnail to be drawn.
				ResizeFilenameHandler nextRoundFunc = new ResizeFilenameHandler (OnFilename);
				BeginInvoke (nextRoundFunc, new object[]{worker, e});
				return;
			}


			CurrentFilenameLabel.Text = "Current File:\n    " + e.filename;
			// The thumbnail is loaded from the input file, separately from the bitmap ResizeFile
			// opens.
			Bitmap thumb = new Bitmap (Path.Combine(InputDir, e.filename));
			
			// The smaller of the two ratios fits the whole image inside the box without
			// distortion; a 1600x1200 image in the 248x272 box gets min(0.155, 0.227) = 0.155 and
			// is drawn at 248x186.
			double scale = Math.Min((double) CurrentPictureBox.Width / thumb.Width, 
									(double) CurrentPictureBox.Height / thumb.Height);

			Graphics G = CurrentPictureBox.CreateGraphics();
			SolidBrush B = new SolidBrush (CurrentPictureBox.BackColor);
			// The box is filled with its background first, so a wider or taller previous thumbnail
			// leaves no leftover edges.
			G.FillRectangle(B, 0, 0, CurrentPictureBox.Width, CurrentPictureBox.Height);

			G.DrawImage (thumb, 0, 0, (int)(thumb.Width * scale), (int)(thumb.Height * scale));
			B.Dispose();
			G.Dispose();
			thumb.Dispose();



		}

		/// <summary>
		/// This is a required event handler for the ResizeProgressHandler delegate, since we want to
		/// raise an event to the GUI after each file is processed.  We increment the progress bar and tell
		/// the garbage collector to do a collection (to be tidy when resizing very large numbers of images)
		/// </summary>
		/// <param name="worker">The object raising the event</param>
		/// <param name="e">The arguments for the event (there are none)</param>
		private void OnProgress (object worker, System.EventArgs e)
		{
			if (ResizeProgressBar.InvokeRequired)
			{
				ResizeProgressHandler nextRoundFunc = new ResizeProgressHandler(OnProgress);
				BeginInvoke (nextRoundFunc, new object[]{worker, e});
				return;
			}

			// Each processed file adds one step, up to the maximum set to the checked count when
			// the run started.
			ResizeProgressBar.Increment(1);
			GC.Collect();
		}

		/// <summary>
		/// This method defines what happens when we're done resizing.  We just update our GUI so
		/// it's ready for more commands
		/// </summary>
		/// <param name="worker">Object raising event</param>
		/// <param name="e">Event Args (there are none)</param>
		private void OnResizeDone (object worker, System.EventArgs e)
		{
			if (ResizeProgressBar.InvokeRequired)
			{
				ResizeDoneHandler nextRoundFunc = new ResizeDoneHandler(OnResizeDone);
				BeginInvoke (nextRoundFunc, new object[]{worker, e});
				return;
			}

			// The bar is reset so the next run starts from empty.
			ResizeProgressBar.Value = 0;
			InputFilesListBox.Enabled = true;
			ResizeSettingsGroupBox.Enabled = true;
			FileSetInputDir.Enabled = true;
			FileSetOutputDir.Enabled = true;
			EditSelectAll.Enabled = true;
			EditSelectNone.Enabled = true;
			EditShowUnprocessedFiles.Enabled = true;
			EditShowAllFiles.Enabled = true;
		}

		/// <summary>
		/// Resizes the input file to the output path according to the specifications in the GUI
		/// </summary>
		/// <param name="InputPath">The input file path</param>
		/// <param name="OutputPath">The output file path</param>
		/// <returns>True if the file was resized successfully or skipped, false otherwise</returns>
		private bool ResizeFile(string InputPath, string OutputPath)
		{
			// check to see if it exists and, if so, if we're overwriting
			if (File.Exists(OutputPath) && !OverwriteCheckBox.Checked)
				return true;

			try
			{
				Bitmap InputBitmap = new Bitmap(InputPath);
				int NewX, NewY;
				switch (ResizeMode)
				{
					case "DimensionPercentage":
						// The percentage is applied to each side separately, so 10% of 1600x1200
						// gives 160x120 and the area shrinks to 1%.
						NewX = (int) (InputBitmap.Width * (double) DimensionPercentageEntry.Value/100);
						NewY = (int) (InputBitmap.Height * (double) DimensionPercentageEntry.Value/100);
						break;
					case "AreaPercentage":
						// The square root of the area fraction is applied to each side, so 25% of
						// 1600x1200 gives 0.5 per side, which is 800x600, a quarter of the area.
						NewX = (int) (InputBitmap.Width * Math.Sqrt((double) AreaPercentageEntry.Value/100));
						NewY = (int) (InputBitmap.Height * Math.Sqrt((double) AreaPercentageEntry.Value/100));
						break;
					case "ExactSize":
						// The exact width and height are used as given, so proportions can change.
						NewX = (int) ExactWidthEntry.Value;
						NewY = (int) ExactHeightEntry.Value;
						break;
					case "MaxDimension":
					default:
						// The same ratio is applied to both sides, so proportions are kept. A
						// target of 320 on 1600x1200 gives 0.2, which is 320x240. A target larger
						// than the longest side enlarges the image. Each side is multiplied before it
						// is divided, so the longest side equals the target exactly.
						int Longest = InputBitmap.Width > InputBitmap.Height ? InputBitmap.Width : InputBitmap.Height;
						NewX = (int) (InputBitmap.Width * MaximumDimensionEntry.Value / Longest);
						NewY = (int) (InputBitmap.Height * MaximumDimensionEntry.Value / Longest);
						break;
				}

				// Truncation can give 0 for tiny results, such as 1% of a 50-pixel side, and a
				// zero-sized Bitmap cannot be created, so each side is kept at least 1.
				NewX = Math.Max(NewX, 1);
				NewY = Math.Max(NewY, 1);

				// The using blocks release the input bitmap, the new bitmap and its Graphics even
				// when the save throws.
				using (InputBitmap)
				using (Bitmap OutputBitmap = new Bitmap (NewX, NewY))
				using (Graphics outputG = Graphics.FromImage (OutputBitmap))
				{
					// Bicubic interpolation sets how pixels are sampled while DrawImage scales the
					// source into the new size.
					outputG.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bicubic;
					outputG.DrawImage (InputBitmap, 0, 0, NewX, NewY);
					// The output format follows the output file's extension, not the format the
					// input was read in.
					OutputBitmap.Save(OutputPath, GetFormatFromFilename(OutputPath));
				}

				return true;
			}
			catch
			{
				// Any failure while loading, resizing or saving becomes false, which DoResize
				// folds into its final warning.
				return false;
			}
		}

		private ImageFormat GetFormatFromFilename (string filename)
		{
			// Only the text after the last dot is used, so "c:\in\photo.final.JPG" yields "JPG"
			// before lowercasing; a name with no dot yields the whole string.
			string extension = filename.Split(new char[] {'.'})[filename.Split(new char[]{'.'}).GetUpperBound(0)];
			extension = extension.ToLower();

			switch (extension)
			{
				case "bmp": return ImageFormat.Bmp;
				case "emf": return ImageFormat.Emf;
				case "exif": return ImageFormat.Exif;
				case "gif": return ImageFormat.Gif;
				case "ico": return ImageFormat.Icon;
				case "jpg": case "jpeg": return ImageFormat.Jpeg;
				case "png": return ImageFormat.Png;
				case "tiff": return ImageFormat.Tiff;
				case "wmf": return ImageFormat.Wmf;
				// An unmatched extension is still saved, as PNG under the original name, after an
				// information box.
				default: 
					MessageBox.Show("Unknown image format: " + extension + "\nSaving in PNG format", "Unknown Format", MessageBoxButtons.OK, MessageBoxIcon.Information);
					return ImageFormat.Png;
			}
		}
		#endregion		
	}
}
