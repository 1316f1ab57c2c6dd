/*
 * Builds a fixed-size About dialog. A read-only text box shows the product name and version from
 * AppInfo, a link opens a web page through the system's default handler, and one OK button serves
 * as both accept and cancel button, so Enter and Escape each close it with DialogResult.OK.
 */
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

public sealed partial class AboutForm: Form {
    private IContainer components;
    private TextBox textBox;
    private LinkLabel linkLabel;
    private Button button;

    public AboutForm() {
        InitializeComponent();
        // Runs after InitializeComponent because it writes into textBox, which exists only once
        // that call has created it.
        InitializeAdditionalComponents();
    }

    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent() {
        textBox = new TextBox();
        linkLabel = new LinkLabel();
        button = new Button();
        SuspendLayout();

        textBox.Location = new Point(12, 12);
        textBox.Multiline = true;
        textBox.Name = "textBox";
        textBox.ReadOnly = true;
        textBox.Size = new Size(300, 60);
        textBox.TabIndex = 0;

        linkLabel.AutoSize = true;
        linkLabel.Location = new Point(12, 84);
        linkLabel.Name = "linkLabel";
        linkLabel.TabIndex = 1;
        linkLabel.TabStop = true;
        linkLabel.Text = "Visit the Useful Stuffs blog";
        linkLabel.LinkClicked += new LinkLabelLinkClickedEventHandler(linkLabel_LinkClicked);

        button.DialogResult = DialogResult.OK;
        button.Location = new Point(237, 79);
        button.Name = "button";
        button.Size = new Size(75, 23);
        button.TabIndex = 2;
        button.Text = "OK";
        button.UseVisualStyleBackColor = true;

        AcceptButton = button;
        AutoScaleDimensions = new SizeF(6f, 13f);
        AutoScaleMode = AutoScaleMode.Font;
        CancelButton = button;
        ClientSize = new Size(324, 114);
        Controls.Add(textBox);
        Controls.Add(linkLabel);
        Controls.Add(button);
        FormBorderStyle = FormBorderStyle.FixedDialog;
        MaximizeBox = false;
        MinimizeBox = false;
        Name = "AboutForm";
        ShowInTaskbar = false;
        StartPosition = FormStartPosition.CenterParent;
        ResumeLayout(false);
        PerformLayout();
    }

    /// <summary>
    /// Title and text come from the program's version data.
    /// </summary>
    private void InitializeAdditionalComponents() {
        Text = AppInfo.GetTitle();
        textBox.Text = AppInfo.GetTitle();
    }

    private void linkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e) {
        Process.Start("http://useful-stuffs-blog.example/");
    }
}
