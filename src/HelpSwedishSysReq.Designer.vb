Namespace ImageResizer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HelpSwedishSysReq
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
        Me.ButOK = New System.Windows.Forms.Button
        Me.HelpTitle = New System.Windows.Forms.Label
        Me.labText1 = New System.Windows.Forms.Label
        Me.labRow1 = New System.Windows.Forms.Label
        Me.labRow2 = New System.Windows.Forms.Label
        Me.labRow3 = New System.Windows.Forms.Label
        Me.labRow4 = New System.Windows.Forms.Label
        Me.labRow5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ButOK
        '
        Me.ButOK.Location = New System.Drawing.Point(428, 237)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(111, 28)
        Me.ButOK.TabIndex = 17
        Me.ButOK.Text = "Stäng"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'HelpTitle
        '
        Me.HelpTitle.AutoSize = True
        Me.HelpTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpTitle.Location = New System.Drawing.Point(3, 9)
        Me.HelpTitle.Name = "HelpTitle"
        Me.HelpTitle.Size = New System.Drawing.Size(301, 19)
        Me.HelpTitle.TabIndex = 18
        Me.HelpTitle.Text = "ZenveDex Image Resizer - Systemkrav"
        '
        'labText1
        '
        Me.labText1.Location = New System.Drawing.Point(4, 39)
        Me.labText1.Name = "labText1"
        Me.labText1.Size = New System.Drawing.Size(535, 32)
        Me.labText1.TabIndex = 19
        Me.labText1.Text = "Systemkraven för ZenveDex Image Resizer är följande:"
        '
        'labRow1
        '
        Me.labRow1.AutoSize = True
        Me.labRow1.Location = New System.Drawing.Point(4, 71)
        Me.labRow1.Name = "labRow1"
        Me.labRow1.Size = New System.Drawing.Size(491, 13)
        Me.labRow1.TabIndex = 32
        Me.labRow1.Text = "- Operativsystem: Windows XP, Windows Vista, Windows 7 och Windows Server 2003/20" & _
            "08/2008 R2"
        '
        'labRow2
        '
        Me.labRow2.AutoSize = True
        Me.labRow2.Location = New System.Drawing.Point(4, 92)
        Me.labRow2.Name = "labRow2"
        Me.labRow2.Size = New System.Drawing.Size(283, 13)
        Me.labRow2.TabIndex = 33
        Me.labRow2.Text = "- Tilläggskrav: Microsoft .NET Framework 2.0 (eller senare)"
        '
        'labRow3
        '
        Me.labRow3.AutoSize = True
        Me.labRow3.Location = New System.Drawing.Point(4, 113)
        Me.labRow3.Name = "labRow3"
        Me.labRow3.Size = New System.Drawing.Size(250, 13)
        Me.labRow3.TabIndex = 34
        Me.labRow3.Text = "- Skärmupplösning: 1280 x 768 bildpunkter eller mer"
        '
        'labRow4
        '
        Me.labRow4.AutoSize = True
        Me.labRow4.Location = New System.Drawing.Point(4, 134)
        Me.labRow4.Name = "labRow4"
        Me.labRow4.Size = New System.Drawing.Size(85, 13)
        Me.labRow4.TabIndex = 35
        Me.labRow4.Text = "- Minne: 512 MB"
        '
        'labRow5
        '
        Me.labRow5.AutoSize = True
        Me.labRow5.Location = New System.Drawing.Point(4, 155)
        Me.labRow5.Name = "labRow5"
        Me.labRow5.Size = New System.Drawing.Size(237, 13)
        Me.labRow5.TabIndex = 36
        Me.labRow5.Text = "- Hårddisk / flashdisk: 100 KB ledigt diskutrymme"
        '
        'HelpSwedishSysReq
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(551, 277)
        Me.Controls.Add(Me.labRow5)
        Me.Controls.Add(Me.labRow4)
        Me.Controls.Add(Me.labRow3)
        Me.Controls.Add(Me.labRow2)
        Me.Controls.Add(Me.labRow1)
        Me.Controls.Add(Me.labText1)
        Me.Controls.Add(Me.HelpTitle)
        Me.Controls.Add(Me.ButOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HelpSwedishSysReq"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Hjälp"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents HelpTitle As System.Windows.Forms.Label
    Friend WithEvents labText1 As System.Windows.Forms.Label
    Friend WithEvents labRow1 As System.Windows.Forms.Label
    Friend WithEvents labRow2 As System.Windows.Forms.Label
    Friend WithEvents labRow3 As System.Windows.Forms.Label
    Friend WithEvents labRow4 As System.Windows.Forms.Label
    Friend WithEvents labRow5 As System.Windows.Forms.Label
End Class
End Namespace
