/*
 * Builds a fixed-size dialog with four labels stacked over a progress bar and three buttons in a
 * row. It keeps the MainForm passed to its constructor and takes DefaultTitle as its window title.
 */
using System.ComponentModel;
using System.Drawing;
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
    private MainForm scalingForm;
    private ProgressInfo programSetting;
    
    /// <summary>
    /// The MainForm reference is stored before any controls are built.
    /// </summary>
    public ProgressDialog(MainForm scalingForm) {
        this.scalingForm = scalingForm;
       
        InitializeComponent();
        InitializeAdditionalComponents();
    }

    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent() {
        button1 = new Button();
        button2 = new Button();
        button3 = new Button();
        label1 = new Label();
        label2 = new Label();
        label3 = new Label();
        label4 = new Label();
        progressBar = new ProgressBar();
        SuspendLayout();

        label1.AutoSize = true;
        label1.Location = new Point(9, 9);
        label1.Name = "label1";
        label1.Text = "label1";

        label2.AutoSize = true;
        label2.Location = new Point(9, 29);
        label2.Name = "label2";
        label2.Text = "label2";

        label3.AutoSize = true;
        label3.Location = new Point(9, 49);
        label3.Name = "label3";
        label3.Text = "label3";

        label4.AutoSize = true;
        label4.Location = new Point(9, 69);
        label4.Name = "label4";
        label4.Text = "label4";

        progressBar.Location = new Point(12, 92);
        progressBar.Name = "progressBar";
        progressBar.Size = new Size(459, 19);

        button1.Location = new Point(234, 120);
        button1.Name = "button1";
        button1.Size = new Size(75, 23);
        button1.Text = "button1";

        button2.Location = new Point(315, 120);
        button2.Name = "button2";
        button2.Size = new Size(75, 23);
        button2.Text = "button2";

        button3.Location = new Point(396, 120);
        button3.Name = "button3";
        button3.Size = new Size(75, 23);
        button3.Text = "button3";

        AutoScaleDimensions = new SizeF(6f, 13f);
        AutoScaleMode = AutoScaleMode.Font;
        ClientSize = new Size(483, 155);
        Controls.Add(label1);
        Controls.Add(label2);
        Controls.Add(label3);
        Controls.Add(label4);
        Controls.Add(progressBar);
        Controls.Add(button1);
        Controls.Add(button2);
        Controls.Add(button3);
        FormBorderStyle = FormBorderStyle.FixedSingle;
        MaximizeBox = false;
        MinimizeBox = false;
        Name = "ProgressDialog";
        StartPosition = FormStartPosition.CenterParent;
        ResumeLayout(false);
        PerformLayout();
    }

    private void InitializeAdditionalComponents() {
        Text = MainForm.DefaultTitle;
    }
}
