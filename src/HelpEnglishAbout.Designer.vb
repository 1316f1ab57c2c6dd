Namespace ImageResizer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HelpEnglishAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HelpEnglishAbout))
        Me.ButOK = New System.Windows.Forms.Button
        Me.HelpTitle = New System.Windows.Forms.Label
        Me.labRow1 = New System.Windows.Forms.Label
        Me.labRow2 = New System.Windows.Forms.Label
        Me.labRow3 = New System.Windows.Forms.Label
        Me.LinkWebSite = New System.Windows.Forms.LinkLabel
        Me.PictureBoxIcon = New System.Windows.Forms.PictureBox
        CType(Me.PictureBoxIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButOK
        '
        Me.ButOK.Location = New System.Drawing.Point(101, 170)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(133, 28)
        Me.ButOK.TabIndex = 17
        Me.ButOK.Text = "Close"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'HelpTitle
        '
        Me.HelpTitle.AutoSize = True
        Me.HelpTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpTitle.Location = New System.Drawing.Point(86, 12)
        Me.HelpTitle.Name = "HelpTitle"
        Me.HelpTitle.Size = New System.Drawing.Size(198, 19)
        Me.HelpTitle.TabIndex = 18
        Me.HelpTitle.Text = "ZenveDex Image Resizer"
        '
        'labRow1
        '
        Me.labRow1.AutoSize = True
        Me.labRow1.Location = New System.Drawing.Point(87, 41)
        Me.labRow1.Name = "labRow1"
        Me.labRow1.Size = New System.Drawing.Size(60, 13)
        Me.labRow1.TabIndex = 32
        Me.labRow1.Text = "Version 1.0"
        '
        'labRow2
        '
        Me.labRow2.AutoSize = True
        Me.labRow2.Location = New System.Drawing.Point(4, 98)
        Me.labRow2.Name = "labRow2"
        Me.labRow2.Size = New System.Drawing.Size(176, 13)
        Me.labRow2.TabIndex = 33
        Me.labRow2.Text = "Copyright (C) by ZenveDex Software"
        '
        'labRow3
        '
        Me.labRow3.AutoSize = True
        Me.labRow3.Location = New System.Drawing.Point(4, 126)
        Me.labRow3.Name = "labRow3"
        Me.labRow3.Size = New System.Drawing.Size(52, 13)
        Me.labRow3.TabIndex = 34
        Me.labRow3.Text = "Web site:"
        '
        'LinkWebSite
        '
        Me.LinkWebSite.AutoSize = True
        Me.LinkWebSite.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkWebSite.Location = New System.Drawing.Point(62, 124)
        Me.LinkWebSite.Name = "LinkWebSite"
        Me.LinkWebSite.Size = New System.Drawing.Size(113, 16)
        Me.LinkWebSite.TabIndex = 35
        Me.LinkWebSite.TabStop = True
        Me.LinkWebSite.Text = "www.zenvedex.net"
        '
        'PictureBoxIcon
        '
        Me.PictureBoxIcon.Image = CType(resources.GetObject("PictureBoxIcon.Image"), System.Drawing.Image)
        Me.PictureBoxIcon.Location = New System.Drawing.Point(12, 12)
        Me.PictureBoxIcon.Name = "PictureBoxIcon"
        Me.PictureBoxIcon.Size = New System.Drawing.Size(60, 60)
        Me.PictureBoxIcon.TabIndex = 36
        Me.PictureBoxIcon.TabStop = False
        '
        'HelpEnglishAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(335, 216)
        Me.Controls.Add(Me.PictureBoxIcon)
        Me.Controls.Add(Me.LinkWebSite)
        Me.Controls.Add(Me.labRow3)
        Me.Controls.Add(Me.labRow2)
        Me.Controls.Add(Me.labRow1)
        Me.Controls.Add(Me.HelpTitle)
        Me.Controls.Add(Me.ButOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HelpEnglishAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        CType(Me.PictureBoxIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents HelpTitle As System.Windows.Forms.Label
    Friend WithEvents labRow1 As System.Windows.Forms.Label
    Friend WithEvents labRow2 As System.Windows.Forms.Label
    Friend WithEvents labRow3 As System.Windows.Forms.Label
    Friend WithEvents LinkWebSite As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBoxIcon As System.Windows.Forms.PictureBox
End Class
End Namespace
