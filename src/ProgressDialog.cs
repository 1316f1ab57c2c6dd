using System.ComponentModel;
using System.Windows.Forms;

public sealed partial class ProgressDialog: Form {
    private IContainer components;
    private Button button1;
    private Button button2;
    private Label label1;
    private ProgressBar progressBar;
    private Label label2;
    private Label label3;
    private Label label4;
    private Button button3;
    /// <summary>
    /// Owning main form. It is kept so the dialog can reach the main form's state.
    /// </summary>
    private MainForm scalingForm;
    private ProgressInfo programSetting;
    
    /// <summary>
    /// The owning form is stored before InitializeComponent runs, so setup code can already use it.
    /// </summary>
    public ProgressDialog(MainForm scalingForm) {
        this.scalingForm = scalingForm;
       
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
