using System.ComponentModel;
using System.Windows.Forms;

public sealed partial class AboutForm: Form {
    private IContainer components;
    private TextBox textBox;
    private LinkLabel linkLabel;
    private Button button;

    /// <summary>
    /// Designer setup runs first. The additional setup depends on the controls it creates.
    /// </summary>
    public AboutForm() {
        InitializeComponent();
        InitializeAdditionalComponents();
    }

    /// <summary>
    /// Frees designer components only on an explicit dispose.
    /// </summary>
    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }
}
