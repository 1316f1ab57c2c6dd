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

    readonly string[] jpegPresetCaptions = {StringDecoder.Decode(-282968789), StringDecoder.Decode(-282968778), StringDecoder.Decode(-282968830), StringDecoder.Decode(-282968823), StringDecoder.Decode(-282968812), StringDecoder.Decode(-282968733), StringDecoder.Decode(-282968721), StringDecoder.Decode(-282968710), StringDecoder.Decode(-282968767), StringDecoder.Decode(-282968755)};
    /// <summary>
    /// Quality values for the JPEG presets, ordered from lowest to highest.
    /// </summary>
    readonly int[] jpegPresetQualityValues = {50, 55, 60, 65, 70, 75, 80, 90, 95};
    /// <summary>
    /// Caption texts for the standard resolution presets offered to the user.
    /// </summary>
    readonly string[] standardResolutionPreset = {StringDecoder.Decode(-282968744),
												  StringDecoder.Decode(-282968918),
												  StringDecoder.Decode(-282968908),
												  StringDecoder.Decode(-282968953)};
    
    public MainForm() {
        InitializeComponent();
		
        InitializeAdditionalComponents();
    }
	
    /// <summary>
    /// Size requested for the preview sample. Reads and writes are meant to go through lockObject,
    /// because the loader thread and the UI thread both touch it.
    /// </summary>
    Size loadProcessingSampleDesiredSize = Size.Empty;
    /// <summary>
    /// Background thread that loads the preview sample, so the UI stays responsive during a slow
    /// image decode.
    /// </summary>
    Thread loadProcessingSampleThread;
    
    /// <summary>
    /// Guards state shared between the UI thread and loadProcessingSampleThread.
    /// </summary>
    object lockObject = new object();

	/// <summary>
	/// Window title shared by the other forms.
	/// </summary>
	public static string DefaultTitle = StringDecoder.Decode(-282970174);
	/// <summary>
	/// Text shown when an unregistered copy reaches its image limit. BatchProgressForm reads it.
	/// </summary>
	public static string LimitMessage = StringDecoder.Decode(-282970371);

    /// <summary>
    /// Disposes the designer container only on an explicit dispose. On the finalizer path, managed
    /// components are left alone.
    /// </summary>
    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }
}
