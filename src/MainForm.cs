/*
 * Builds the main window: a menu bar with three drop-down menus, a tool bar, a status strip and
 * two nested split containers. The upper container puts a group box, holding two radio buttons and
 * two drop-down-only combo boxes, beside a zooming picture box under a label. The lower panel
 * holds a five-column grid. After the layout, the constructor fills both combo boxes with preset
 * captions and sets the title. DefaultTitle and LimitMessage are public statics that other windows
 * read.
 */
using System.ComponentModel;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;

public sealed partial class MainForm: Form {
    delegate void ImageUpdateHandler(Image processingSample);

    IContainer components;
    ToolStrip toolStrip;
    StatusStrip statusStrip;
    MenuStrip menuStrip;
    ToolStripButton toolStripButton1;
    ToolStripButton toolStripButton2;
    ToolStripSeparator toolStripSeparator1;
    ToolStripMenuItem toolStripMenuItem1;
    ToolStripMenuItem toolStripMenuItem2;
    ToolStripMenuItem toolStripMenuItem3;
    ToolStripSeparator toolStripSeparator2;
    ToolStripMenuItem toolStripMenuItem4;
    ToolStripMenuItem toolStripMenuItem5;
    ToolStripMenuItem toolStripMenuItem6;
    ToolStripMenuItem toolStripMenuItem7;
    SplitContainer splitContainer1;
    SplitContainer splitContainer2;
    GroupBox groupBox;
    RadioButton radioButton1;
    RadioButton radioButton2;
    Label label1;
    ComboBox comboBox1;
    ComboBox comboBox2;
    Label label2;
    Label label3;
    DataGridView dataGridView;
    PictureBox pictureBox;
    OpenFileDialog openFileDialog;
    FolderBrowserDialog folderBrowserDialog1;
    FolderBrowserDialog folderBrowserDialog2;
    ToolStripButton toolStripButton3;
    System.Windows.Forms.Timer timer;
    ToolStripStatusLabel toolStripStatusLabel;
    Label label4;
    ToolStripMenuItem toolStripMenuItem8;
    ToolStripMenuItem toolStripMenuItem9;
    ToolStripSeparator toolStripSeparator3;
    ToolStripMenuItem toolStripMenuItem10;
    ToolStripMenuItem toolStripMenuItem11;
    ToolStripMenuItem toolStripMenuItem12;
    ToolStripMenuItem toolStripMenuItem13;
    ToolStripSeparator toolStripSeparator4;
    ToolStripMenuItem toolStripMenuItem14;
    DataGridViewTextBoxColumn column1;
    DataGridViewTextBoxColumn column2;
    DataGridViewTextBoxColumn column3;
    DataGridViewTextBoxColumn column4;
    DataGridViewTextBoxColumn column5;
    ToolStripButton toolStripButton4;
    ToolStripButton toolStripButton5;
    ToolStripSeparator toolStripSeparator5;

    bool flag1;
    bool flag2;
    bool flag3;
    string currentPath;
    Image processingSample;

    /// <summary>
    /// Captions that InitializeAdditionalComponents adds to comboBox2.
    /// </summary>
    readonly string[] jpegPresetCaptions = {StringDecoder.Decode(-282968789), StringDecoder.Decode(-282968778), StringDecoder.Decode(-282968830), StringDecoder.Decode(-282968823), StringDecoder.Decode(-282968812), StringDecoder.Decode(-282968733), StringDecoder.Decode(-282968721), StringDecoder.Decode(-282968710), StringDecoder.Decode(-282968767), StringDecoder.Decode(-282968755)};
    readonly int[] jpegPresetQualityValues = {50, 55, 60, 65, 70, 75, 80, 90, 95};
    /// <summary>
    /// Entries that InitializeAdditionalComponents adds to comboBox1.
    /// </summary>
    readonly string[] standardResolutionPreset = {StringDecoder.Decode(-282968744),
												  StringDecoder.Decode(-282968918),
												  StringDecoder.Decode(-282968908),
												  StringDecoder.Decode(-282968953)};
    
    public MainForm() {
        InitializeComponent();
		
        // Runs after InitializeComponent because it fills combo boxes that only exist once that
        // call has created them.
        InitializeAdditionalComponents();
    }
	
    Size loadProcessingSampleDesiredSize = Size.Empty;
    Thread loadProcessingSampleThread;
    
    object lockObject = new object();

	/// <summary>
	/// ProgressDialog and SettingsForm use DefaultTitle as their window title. BatchProgressForm
	/// shows LimitMessage when an unregistered copy reaches its image limit.
	/// </summary>
	public static string DefaultTitle = StringDecoder.Decode(-282970174);
	public static string LimitMessage = StringDecoder.Decode(-282970371);

    /// <summary>
    /// components owns the timer created in InitializeComponent, so disposing it frees the timer
    /// with the form.
    /// </summary>
    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    /// <summary>
    /// Every SuspendLayout and BeginInit here is paired with a ResumeLayout or EndInit at the end.
    /// The order of Controls.Add matters for docking: controls added later are docked first, so the
    /// menu strip takes the top edge, the tool strip sits under it, the status strip takes the
    /// bottom and the fill container gets the rest.
    /// </summary>
    void InitializeComponent() {
        components = new Container();
        toolStrip = new ToolStrip();
        statusStrip = new StatusStrip();
        menuStrip = new MenuStrip();
        toolStripButton1 = new ToolStripButton();
        toolStripButton2 = new ToolStripButton();
        toolStripSeparator1 = new ToolStripSeparator();
        toolStripMenuItem1 = new ToolStripMenuItem();
        toolStripMenuItem2 = new ToolStripMenuItem();
        toolStripMenuItem3 = new ToolStripMenuItem();
        toolStripSeparator2 = new ToolStripSeparator();
        toolStripMenuItem4 = new ToolStripMenuItem();
        toolStripMenuItem5 = new ToolStripMenuItem();
        toolStripMenuItem6 = new ToolStripMenuItem();
        toolStripMenuItem7 = new ToolStripMenuItem();
        splitContainer1 = new SplitContainer();
        splitContainer2 = new SplitContainer();
        groupBox = new GroupBox();
        radioButton1 = new RadioButton();
        radioButton2 = new RadioButton();
        label1 = new Label();
        comboBox1 = new ComboBox();
        comboBox2 = new ComboBox();
        label2 = new Label();
        label3 = new Label();
        dataGridView = new DataGridView();
        pictureBox = new PictureBox();
        openFileDialog = new OpenFileDialog();
        folderBrowserDialog1 = new FolderBrowserDialog();
        folderBrowserDialog2 = new FolderBrowserDialog();
        toolStripButton3 = new ToolStripButton();
        timer = new System.Windows.Forms.Timer(components);
        toolStripStatusLabel = new ToolStripStatusLabel();
        label4 = new Label();
        toolStripMenuItem8 = new ToolStripMenuItem();
        toolStripMenuItem9 = new ToolStripMenuItem();
        toolStripSeparator3 = new ToolStripSeparator();
        toolStripMenuItem10 = new ToolStripMenuItem();
        toolStripMenuItem11 = new ToolStripMenuItem();
        toolStripMenuItem12 = new ToolStripMenuItem();
        toolStripMenuItem13 = new ToolStripMenuItem();
        toolStripSeparator4 = new ToolStripSeparator();
        toolStripMenuItem14 = new ToolStripMenuItem();
        column1 = new DataGridViewTextBoxColumn();
        column2 = new DataGridViewTextBoxColumn();
        column3 = new DataGridViewTextBoxColumn();
        column4 = new DataGridViewTextBoxColumn();
        column5 = new DataGridViewTextBoxColumn();
        toolStripButton4 = new ToolStripButton();
        toolStripButton5 = new ToolStripButton();
        toolStripSeparator5 = new ToolStripSeparator();
        menuStrip.SuspendLayout();
        toolStrip.SuspendLayout();
        statusStrip.SuspendLayout();
        splitContainer1.Panel1.SuspendLayout();
        splitContainer1.Panel2.SuspendLayout();
        splitContainer1.SuspendLayout();
        splitContainer2.Panel1.SuspendLayout();
        splitContainer2.Panel2.SuspendLayout();
        splitContainer2.SuspendLayout();
        groupBox.SuspendLayout();
        ((ISupportInitialize)dataGridView).BeginInit();
        ((ISupportInitialize)pictureBox).BeginInit();
        SuspendLayout();

        menuStrip.Items.AddRange(new ToolStripItem[] {toolStripMenuItem1, toolStripMenuItem5, toolStripMenuItem11});
        menuStrip.Name = "menuStrip";
        toolStripMenuItem1.DropDownItems.AddRange(new ToolStripItem[] {toolStripMenuItem2, toolStripMenuItem3, toolStripSeparator2, toolStripMenuItem4});
        toolStripMenuItem5.DropDownItems.AddRange(new ToolStripItem[] {toolStripMenuItem6, toolStripMenuItem7, toolStripMenuItem8, toolStripMenuItem9, toolStripSeparator3, toolStripMenuItem10});
        toolStripMenuItem11.DropDownItems.AddRange(new ToolStripItem[] {toolStripMenuItem12, toolStripMenuItem13, toolStripSeparator4, toolStripMenuItem14});
        toolStripButton1.Name = "toolStripButton1";
        toolStripButton1.Text = "toolStripButton1";
        toolStripButton2.Name = "toolStripButton2";
        toolStripButton2.Text = "toolStripButton2";
        toolStripMenuItem1.Name = "toolStripMenuItem1";
        toolStripMenuItem1.Text = "toolStripMenuItem1";
        toolStripMenuItem2.Name = "toolStripMenuItem2";
        toolStripMenuItem2.Text = "toolStripMenuItem2";
        toolStripMenuItem3.Name = "toolStripMenuItem3";
        toolStripMenuItem3.Text = "toolStripMenuItem3";
        toolStripMenuItem4.Name = "toolStripMenuItem4";
        toolStripMenuItem4.Text = "toolStripMenuItem4";
        toolStripMenuItem5.Name = "toolStripMenuItem5";
        toolStripMenuItem5.Text = "toolStripMenuItem5";
        toolStripMenuItem6.Name = "toolStripMenuItem6";
        toolStripMenuItem6.Text = "toolStripMenuItem6";
        toolStripMenuItem7.Name = "toolStripMenuItem7";
        toolStripMenuItem7.Text = "toolStripMenuItem7";
        toolStripButton3.Name = "toolStripButton3";
        toolStripButton3.Text = "toolStripButton3";
        toolStripMenuItem8.Name = "toolStripMenuItem8";
        toolStripMenuItem8.Text = "toolStripMenuItem8";
        toolStripMenuItem9.Name = "toolStripMenuItem9";
        toolStripMenuItem9.Text = "toolStripMenuItem9";
        toolStripMenuItem10.Name = "toolStripMenuItem10";
        toolStripMenuItem10.Text = "toolStripMenuItem10";
        toolStripMenuItem11.Name = "toolStripMenuItem11";
        toolStripMenuItem11.Text = "toolStripMenuItem11";
        toolStripMenuItem12.Name = "toolStripMenuItem12";
        toolStripMenuItem12.Text = "toolStripMenuItem12";
        toolStripMenuItem13.Name = "toolStripMenuItem13";
        toolStripMenuItem13.Text = "toolStripMenuItem13";
        toolStripMenuItem14.Name = "toolStripMenuItem14";
        toolStripMenuItem14.Text = "toolStripMenuItem14";
        toolStripButton4.Name = "toolStripButton4";
        toolStripButton4.Text = "toolStripButton4";
        toolStripButton5.Name = "toolStripButton5";
        toolStripButton5.Text = "toolStripButton5";

        toolStrip.Items.AddRange(new ToolStripItem[] {toolStripButton1, toolStripButton2, toolStripSeparator1, toolStripButton3, toolStripSeparator5, toolStripButton4, toolStripButton5});
        toolStrip.Name = "toolStrip";

        statusStrip.Items.AddRange(new ToolStripItem[] {toolStripStatusLabel});
        statusStrip.Name = "statusStrip";
        toolStripStatusLabel.Name = "toolStripStatusLabel";

        splitContainer1.Dock = DockStyle.Fill;
        splitContainer1.Name = "splitContainer1";
        splitContainer1.Orientation = Orientation.Horizontal;
        splitContainer1.Panel1.Controls.Add(splitContainer2);
        splitContainer1.Panel2.Controls.Add(dataGridView);

        splitContainer2.Dock = DockStyle.Fill;
        splitContainer2.Name = "splitContainer2";
        splitContainer2.Panel1.Controls.Add(groupBox);
        splitContainer2.Panel2.Controls.Add(pictureBox);
        splitContainer2.Panel2.Controls.Add(label4);

        groupBox.Controls.AddRange(new Control[] {radioButton1, radioButton2, label1, comboBox1, label2, comboBox2, label3});
        groupBox.Dock = DockStyle.Fill;
        groupBox.Name = "groupBox";
        groupBox.Text = "groupBox";

        radioButton1.AutoSize = true;
        radioButton1.Location = new Point(9, 19);
        radioButton1.Name = "radioButton1";
        radioButton1.Text = "radioButton1";

        radioButton2.AutoSize = true;
        radioButton2.Location = new Point(160, 19);
        radioButton2.Name = "radioButton2";
        radioButton2.Text = "radioButton2";

        label1.AutoSize = true;
        label1.Location = new Point(6, 51);
        label1.Name = "label1";
        label1.Text = "label1";

        comboBox1.DropDownStyle = ComboBoxStyle.DropDownList;
        comboBox1.Location = new Point(90, 48);
        comboBox1.Name = "comboBox1";
        comboBox1.Size = new Size(200, 21);

        label2.AutoSize = true;
        label2.Location = new Point(6, 81);
        label2.Name = "label2";
        label2.Text = "label2";

        comboBox2.DropDownStyle = ComboBoxStyle.DropDownList;
        comboBox2.Location = new Point(90, 78);
        comboBox2.Name = "comboBox2";
        comboBox2.Size = new Size(200, 21);

        label3.AutoSize = true;
        label3.Location = new Point(6, 111);
        label3.Name = "label3";
        label3.Text = "label3";

        label4.Dock = DockStyle.Top;
        label4.Name = "label4";
        label4.Text = "label4";

        pictureBox.Dock = DockStyle.Fill;
        pictureBox.Name = "pictureBox";
        pictureBox.SizeMode = PictureBoxSizeMode.Zoom;

        dataGridView.Columns.AddRange(new DataGridViewColumn[] {column1, column2, column3, column4, column5});
        dataGridView.Dock = DockStyle.Fill;
        dataGridView.Name = "dataGridView";
        column1.HeaderText = "column1";
        column1.Name = "column1";
        column2.HeaderText = "column2";
        column2.Name = "column2";
        column3.HeaderText = "column3";
        column3.Name = "column3";
        column4.HeaderText = "column4";
        column4.Name = "column4";
        column5.HeaderText = "column5";
        column5.Name = "column5";

        AutoScaleDimensions = new SizeF(6f, 13f);
        AutoScaleMode = AutoScaleMode.Font;
        ClientSize = new Size(784, 561);
        Controls.Add(splitContainer1);
        Controls.Add(statusStrip);
        Controls.Add(toolStrip);
        Controls.Add(menuStrip);
        MainMenuStrip = menuStrip;
        Name = "MainForm";
        StartPosition = FormStartPosition.CenterScreen;
        menuStrip.ResumeLayout(false);
        menuStrip.PerformLayout();
        toolStrip.ResumeLayout(false);
        toolStrip.PerformLayout();
        statusStrip.ResumeLayout(false);
        statusStrip.PerformLayout();
        splitContainer1.Panel1.ResumeLayout(false);
        splitContainer1.Panel2.ResumeLayout(false);
        splitContainer1.ResumeLayout(false);
        splitContainer2.Panel1.ResumeLayout(false);
        splitContainer2.Panel2.ResumeLayout(false);
        splitContainer2.ResumeLayout(false);
        groupBox.ResumeLayout(false);
        groupBox.PerformLayout();
        ((ISupportInitialize)dataGridView).EndInit();
        ((ISupportInitialize)pictureBox).EndInit();
        ResumeLayout(false);
        PerformLayout();
    }

    /// <summary>
    /// The presets fill the combo boxes; DefaultTitle is the window title.
    /// </summary>
    void InitializeAdditionalComponents() {
        Text = DefaultTitle;
        comboBox1.Items.AddRange(standardResolutionPreset);
        comboBox2.Items.AddRange(jpegPresetCaptions);
    }
}
