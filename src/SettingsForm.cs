using System.ComponentModel;
using System.Windows.Forms;

public sealed partial class SettingsForm: Form {
    IContainer components;
    GroupBox groupBox1;
    Label label1;
    Label label2;
    Label label3;
    NumericUpDown numericUpDown1;
    NumericUpDown numericUpDown2;
    RadioButton radioButton1;
    RadioButton radioButton2;
    Label label4;
    Label label5;
    NumericUpDown numericUpDown3;
    GroupBox groupBox2;
    RadioButton radioButton3;
    RadioButton radioButton4;
    Label label6;
    Label label7;
    Label label8;
    NumericUpDown numericUpDown4;
    NumericUpDown numericUpDown5;
    TextBox textBox1;
    Label label9;
    GroupBox groupBox3;
    Button button1;
    TextBox textBox2;
    Button button2;
    Button button3;
    FolderBrowserDialog folderBrowserDialog;

    /// <summary>
    /// Characters that Windows rejects in file names. The prefix and naming inputs are checked
    /// against this list.
    /// </summary>
    readonly char[] invalidFileNameChars = { '\\', '/', ':', '*', '?', '"', '<', '>', '|' };
    string jpegQualityText;
    /// <summary>
    /// Static, so one value is shared by every SettingsForm instance.
    /// </summary>
    static string selectText;
    /// <summary>
    /// Working copy of the batch options. It is edited here while the dialog is open.
    /// </summary>
    BatchOptions settingsCache;
	
    public SettingsForm() {
        InitializeComponent();

        InitializeAdditionalComponents();
    }

    /// <summary>
    /// Frees designer-created components only when disposing explicitly.
    /// </summary>
    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }
}
