/*
 * Builds a fixed dialog of three group boxes with numeric inputs, radio buttons, text boxes and a
 * folder browse button. OK and Cancel buttons below close it with matching dialog results, and
 * Enter and Escape trigger them. The title comes from MainForm.DefaultTitle.
 */
using System.ComponentModel;
using System.Drawing;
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
    /// The nine characters that Windows does not allow in file names.
    /// </summary>
    readonly char[] invalidFileNameChars = { '\\', '/', ':', '*', '?', '"', '<', '>', '|' };
    string jpegQualityText;
    /// <summary>
    /// Static, so one value is shared by every SettingsForm instance.
    /// </summary>
    static string selectText;
    BatchOptions settingsCache;
	
    public SettingsForm() {
        InitializeComponent();

        InitializeAdditionalComponents();
    }

    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    void InitializeComponent() {
        groupBox1 = new GroupBox();
        groupBox2 = new GroupBox();
        groupBox3 = new GroupBox();
        label1 = new Label();
        label2 = new Label();
        label3 = new Label();
        label4 = new Label();
        label5 = new Label();
        label6 = new Label();
        label7 = new Label();
        label8 = new Label();
        label9 = new Label();
        numericUpDown1 = new NumericUpDown();
        numericUpDown2 = new NumericUpDown();
        numericUpDown3 = new NumericUpDown();
        numericUpDown4 = new NumericUpDown();
        numericUpDown5 = new NumericUpDown();
        radioButton1 = new RadioButton();
        radioButton2 = new RadioButton();
        radioButton3 = new RadioButton();
        radioButton4 = new RadioButton();
        textBox1 = new TextBox();
        textBox2 = new TextBox();
        button1 = new Button();
        button2 = new Button();
        button3 = new Button();
        folderBrowserDialog = new FolderBrowserDialog();
        groupBox1.SuspendLayout();
        groupBox2.SuspendLayout();
        groupBox3.SuspendLayout();
        SuspendLayout();

        label1.AutoSize = true;
        label1.Location = new Point(6, 21);
        label1.Name = "label1";
        label1.Text = "label1";

        numericUpDown1.Location = new Point(90, 19);
        numericUpDown1.Name = "numericUpDown1";
        numericUpDown1.Size = new Size(70, 20);

        label2.AutoSize = true;
        label2.Location = new Point(166, 21);
        label2.Name = "label2";
        label2.Text = "label2";

        numericUpDown2.Location = new Point(250, 19);
        numericUpDown2.Name = "numericUpDown2";
        numericUpDown2.Size = new Size(70, 20);

        radioButton1.AutoSize = true;
        radioButton1.Location = new Point(9, 45);
        radioButton1.Name = "radioButton1";
        radioButton1.Text = "radioButton1";

        radioButton2.AutoSize = true;
        radioButton2.Location = new Point(166, 45);
        radioButton2.Name = "radioButton2";
        radioButton2.Text = "radioButton2";

        label3.AutoSize = true;
        label3.Location = new Point(6, 75);
        label3.Name = "label3";
        label3.Text = "label3";

        numericUpDown3.Location = new Point(90, 73);
        numericUpDown3.Name = "numericUpDown3";
        numericUpDown3.Size = new Size(70, 20);

        label4.AutoSize = true;
        label4.Location = new Point(166, 75);
        label4.Name = "label4";
        label4.Text = "label4";

        label5.AutoSize = true;
        label5.Location = new Point(250, 75);
        label5.Name = "label5";
        label5.Text = "label5";

        groupBox1.Controls.AddRange(new Control[] {label1, numericUpDown1, label2, numericUpDown2, radioButton1, radioButton2, label3, numericUpDown3, label4, label5});
        groupBox1.Location = new Point(12, 12);
        groupBox1.Name = "groupBox1";
        groupBox1.Size = new Size(360, 100);
        groupBox1.Text = "groupBox1";

        radioButton3.AutoSize = true;
        radioButton3.Location = new Point(9, 19);
        radioButton3.Name = "radioButton3";
        radioButton3.Text = "radioButton3";

        radioButton4.AutoSize = true;
        radioButton4.Location = new Point(166, 19);
        radioButton4.Name = "radioButton4";
        radioButton4.Text = "radioButton4";

        label6.AutoSize = true;
        label6.Location = new Point(6, 47);
        label6.Name = "label6";
        label6.Text = "label6";

        textBox1.Location = new Point(90, 44);
        textBox1.Name = "textBox1";
        textBox1.Size = new Size(70, 20);

        label9.AutoSize = true;
        label9.Location = new Point(166, 47);
        label9.Name = "label9";
        label9.Text = "label9";

        label7.AutoSize = true;
        label7.Location = new Point(6, 75);
        label7.Name = "label7";
        label7.Text = "label7";

        numericUpDown4.Location = new Point(90, 73);
        numericUpDown4.Name = "numericUpDown4";
        numericUpDown4.Size = new Size(70, 20);

        label8.AutoSize = true;
        label8.Location = new Point(166, 75);
        label8.Name = "label8";
        label8.Text = "label8";

        numericUpDown5.Location = new Point(250, 73);
        numericUpDown5.Name = "numericUpDown5";
        numericUpDown5.Size = new Size(70, 20);

        groupBox2.Controls.AddRange(new Control[] {radioButton3, radioButton4, label6, textBox1, label9, label7, numericUpDown4, label8, numericUpDown5});
        groupBox2.Location = new Point(12, 118);
        groupBox2.Name = "groupBox2";
        groupBox2.Size = new Size(360, 100);
        groupBox2.Text = "groupBox2";

        textBox2.Location = new Point(9, 19);
        textBox2.Name = "textBox2";
        textBox2.Size = new Size(264, 20);

        button1.Location = new Point(279, 17);
        button1.Name = "button1";
        button1.Size = new Size(75, 23);
        button1.Text = "button1";

        groupBox3.Controls.AddRange(new Control[] {textBox2, button1});
        groupBox3.Location = new Point(12, 224);
        groupBox3.Name = "groupBox3";
        groupBox3.Size = new Size(360, 50);
        groupBox3.Text = "groupBox3";

        button2.Location = new Point(216, 284);
        button2.Name = "button2";
        button2.Size = new Size(75, 23);
        button2.Text = "button2";
        button2.DialogResult = DialogResult.OK;

        button3.Location = new Point(297, 284);
        button3.Name = "button3";
        button3.Size = new Size(75, 23);
        button3.Text = "button3";
        button3.DialogResult = DialogResult.Cancel;

        AcceptButton = button2;
        AutoScaleDimensions = new SizeF(6f, 13f);
        AutoScaleMode = AutoScaleMode.Font;
        CancelButton = button3;
        ClientSize = new Size(384, 319);
        Controls.Add(groupBox1);
        Controls.Add(groupBox2);
        Controls.Add(groupBox3);
        Controls.Add(button2);
        Controls.Add(button3);
        FormBorderStyle = FormBorderStyle.FixedDialog;
        MaximizeBox = false;
        MinimizeBox = false;
        Name = "SettingsForm";
        StartPosition = FormStartPosition.CenterParent;
        groupBox1.ResumeLayout(false);
        groupBox1.PerformLayout();
        groupBox2.ResumeLayout(false);
        groupBox2.PerformLayout();
        groupBox3.ResumeLayout(false);
        groupBox3.PerformLayout();
        ResumeLayout(false);
    }

    /// <summary>
    /// Called after InitializeComponent, so the title set here is not overwritten by the designer
    /// layout.
    /// </summary>
    void InitializeAdditionalComponents() {
        Text = MainForm.DefaultTitle;
    }
}
