namespace ImageResizer
{
    partial class Settings
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.txtIgnoreImageSize = new System.Windows.Forms.TextBox();
            this.lblBytes = new System.Windows.Forms.Label();
            this.chkIgnoreImageSize = new System.Windows.Forms.CheckBox();
            this.chkRemoveAllImages = new System.Windows.Forms.CheckBox();
            this.chkUseSuffix = new System.Windows.Forms.CheckBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.chkSubfolders = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // txtIgnoreImageSize
            // 
            this.txtIgnoreImageSize.Enabled = false;
            this.txtIgnoreImageSize.Location = new System.Drawing.Point(122, 10);
            this.txtIgnoreImageSize.Name = "txtIgnoreImageSize";
            this.txtIgnoreImageSize.Size = new System.Drawing.Size(100, 20);
            this.txtIgnoreImageSize.TabIndex = 1;
            this.txtIgnoreImageSize.Text = "0";
            this.txtIgnoreImageSize.TextChanged += new System.EventHandler(this.txtIgnoreImageSize_TextChanged);
            this.txtIgnoreImageSize.Leave += new System.EventHandler(this.txtIgnoreImageSize_Leave);
            // 
            // lblBytes
            // 
            this.lblBytes.AutoSize = true;
            this.lblBytes.Location = new System.Drawing.Point(228, 13);
            this.lblBytes.Name = "lblBytes";
            this.lblBytes.Size = new System.Drawing.Size(65, 13);
            this.lblBytes.TabIndex = 2;
            this.lblBytes.Text = "bytes or less";
            // 
            // chkIgnoreImageSize
            // 
            this.chkIgnoreImageSize.AutoSize = true;
            this.chkIgnoreImageSize.Location = new System.Drawing.Point(12, 12);
            this.chkIgnoreImageSize.Name = "chkIgnoreImageSize";
            this.chkIgnoreImageSize.Size = new System.Drawing.Size(104, 17);
            this.chkIgnoreImageSize.TabIndex = 0;
            this.chkIgnoreImageSize.Text = "Ignore images of";
            this.chkIgnoreImageSize.UseVisualStyleBackColor = true;
            this.chkIgnoreImageSize.CheckedChanged += new System.EventHandler(this.chkIgnoreImageSize_CheckedChanged);
            // 
            // chkRemoveAllImages
            // 
            this.chkRemoveAllImages.AutoSize = true;
            this.chkRemoveAllImages.Location = new System.Drawing.Point(12, 36);
            this.chkRemoveAllImages.Name = "chkRemoveAllImages";
            this.chkRemoveAllImages.Size = new System.Drawing.Size(164, 17);
            this.chkRemoveAllImages.TabIndex = 2;
            this.chkRemoveAllImages.Text = "Remove images after resizing";
            this.chkRemoveAllImages.UseVisualStyleBackColor = true;
            // 
            // chkUseSuffix
            // 
            this.chkUseSuffix.AutoSize = true;
            this.chkUseSuffix.Location = new System.Drawing.Point(12, 59);
            this.chkUseSuffix.Name = "chkUseSuffix";
            this.chkUseSuffix.Size = new System.Drawing.Size(109, 17);
            this.chkUseSuffix.TabIndex = 3;
            this.chkUseSuffix.Text = "Use suffix for affix";
            this.chkUseSuffix.UseVisualStyleBackColor = true;
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(120, 105);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 5;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // chkSubfolders
            // 
            this.chkSubfolders.AutoSize = true;
            this.chkSubfolders.Location = new System.Drawing.Point(12, 82);
            this.chkSubfolders.Name = "chkSubfolders";
            this.chkSubfolders.Size = new System.Drawing.Size(132, 17);
            this.chkSubfolders.TabIndex = 4;
            this.chkSubfolders.Text = "Add subfolders on add";
            this.chkSubfolders.UseVisualStyleBackColor = true;
            // 
            // Settings
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(315, 137);
            this.Controls.Add(this.chkSubfolders);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.chkUseSuffix);
            this.Controls.Add(this.chkRemoveAllImages);
            this.Controls.Add(this.chkIgnoreImageSize);
            this.Controls.Add(this.lblBytes);
            this.Controls.Add(this.txtIgnoreImageSize);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Settings";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Settings";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TextBox txtIgnoreImageSize;
        private System.Windows.Forms.Label lblBytes;
        private System.Windows.Forms.CheckBox chkIgnoreImageSize;
        private System.Windows.Forms.CheckBox chkRemoveAllImages;
        private System.Windows.Forms.CheckBox chkUseSuffix;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.CheckBox chkSubfolders;
    }
}
