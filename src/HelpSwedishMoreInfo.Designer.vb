Namespace ImageResizer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HelpSwedishMoreInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HelpSwedishMoreInfo))
        Me.ButOK = New System.Windows.Forms.Button
        Me.HelpTitle = New System.Windows.Forms.Label
        Me.labInfo = New System.Windows.Forms.Label
        Me.labText1 = New System.Windows.Forms.Label
        Me.labCtrl1 = New System.Windows.Forms.Label
        Me.labCtrl2 = New System.Windows.Forms.Label
        Me.labCtrl4 = New System.Windows.Forms.Label
        Me.labText4 = New System.Windows.Forms.Label
        Me.labCtrl5 = New System.Windows.Forms.Label
        Me.labText5 = New System.Windows.Forms.Label
        Me.labText2 = New System.Windows.Forms.Label
        Me.labCtrl3 = New System.Windows.Forms.Label
        Me.labText3 = New System.Windows.Forms.Label
        Me.labCtrl6 = New System.Windows.Forms.Label
        Me.labText6 = New System.Windows.Forms.Label
        Me.labCtrl7 = New System.Windows.Forms.Label
        Me.labText7 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ButOK
        '
        Me.ButOK.Location = New System.Drawing.Point(523, 453)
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
        Me.HelpTitle.Size = New System.Drawing.Size(330, 19)
        Me.HelpTitle.TabIndex = 18
        Me.HelpTitle.Text = "ZenveDex Image Resizer - Mer Information"
        '
        'labInfo
        '
        Me.labInfo.Location = New System.Drawing.Point(4, 39)
        Me.labInfo.Name = "labInfo"
        Me.labInfo.Size = New System.Drawing.Size(632, 32)
        Me.labInfo.TabIndex = 19
        Me.labInfo.Text = "Nedan beskrivs de knappar, inmatningsrutor och andra kontroller som finns i progra" & _
            "mfönstret:"
        '
        'labText1
        '
        Me.labText1.Location = New System.Drawing.Point(4, 88)
        Me.labText1.Name = "labText1"
        Me.labText1.Size = New System.Drawing.Size(632, 30)
        Me.labText1.TabIndex = 20
        Me.labText1.Text = "Tryck denna knapp för att öppna en bild som finns på hårddisken (eller på annat l" & _
            "agringsmedium). Du kan öppna en bild som har sparats med något av följande bildf" & _
            "ormat: JPEG, BMP, TIFF och PNG."
        '
        'labCtrl1
        '
        Me.labCtrl1.AutoSize = True
        Me.labCtrl1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labCtrl1.Location = New System.Drawing.Point(4, 73)
        Me.labCtrl1.Name = "labCtrl1"
        Me.labCtrl1.Size = New System.Drawing.Size(67, 15)
        Me.labCtrl1.TabIndex = 22
        Me.labCtrl1.Text = "Öppna bild"
        '
        'labCtrl2
        '
        Me.labCtrl2.AutoSize = True
        Me.labCtrl2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labCtrl2.Location = New System.Drawing.Point(4, 133)
        Me.labCtrl2.Name = "labCtrl2"
        Me.labCtrl2.Size = New System.Drawing.Size(64, 15)
        Me.labCtrl2.TabIndex = 23
        Me.labCtrl2.Text = "Spara bild"
        '
        'labCtrl4
        '
        Me.labCtrl4.AutoSize = True
        Me.labCtrl4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labCtrl4.Location = New System.Drawing.Point(4, 223)
        Me.labCtrl4.Name = "labCtrl4"
        Me.labCtrl4.Size = New System.Drawing.Size(64, 15)
        Me.labCtrl4.TabIndex = 31
        Me.labCtrl4.Text = "Ny storlek"
        '
        'labText4
        '
        Me.labText4.Location = New System.Drawing.Point(4, 238)
        Me.labText4.Name = "labText4"
        Me.labText4.Size = New System.Drawing.Size(632, 32)
        Me.labText4.TabIndex = 30
        Me.labText4.Text = resources.GetString("labText4.Text")
        '
        'labCtrl5
        '
        Me.labCtrl5.AutoSize = True
        Me.labCtrl5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labCtrl5.Location = New System.Drawing.Point(4, 281)
        Me.labCtrl5.Name = "labCtrl5"
        Me.labCtrl5.Size = New System.Drawing.Size(127, 15)
        Me.labCtrl5.TabIndex = 33
        Me.labCtrl5.Text = "Ändra storlek visuellt"
        '
        'labText5
        '
        Me.labText5.Location = New System.Drawing.Point(4, 296)
        Me.labText5.Name = "labText5"
        Me.labText5.Size = New System.Drawing.Size(632, 33)
        Me.labText5.TabIndex = 32
        Me.labText5.Text = "Istället för att skriva in en ny storlek så kan du dra i detta reglage för att ge" & _
            " bilden en ny storlek. När du släpper reglaget ritas bilden upp automatiskt med " & _
            "den nya storleken."
        '
        'labText2
        '
        Me.labText2.Location = New System.Drawing.Point(4, 148)
        Me.labText2.Name = "labText2"
        Me.labText2.Size = New System.Drawing.Size(632, 19)
        Me.labText2.TabIndex = 35
        Me.labText2.Text = "Tryck denna knapp för att spara en storleksändrad bild till din hårddisk (eller a" & _
            "nnat lagringsmedium)"
        '
        'labCtrl3
        '
        Me.labCtrl3.AutoSize = True
        Me.labCtrl3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labCtrl3.Location = New System.Drawing.Point(4, 178)
        Me.labCtrl3.Name = "labCtrl3"
        Me.labCtrl3.Size = New System.Drawing.Size(42, 15)
        Me.labCtrl3.TabIndex = 37
        Me.labCtrl3.Text = "Metod"
        '
        'labText3
        '
        Me.labText3.Location = New System.Drawing.Point(4, 193)
        Me.labText3.Name = "labText3"
        Me.labText3.Size = New System.Drawing.Size(632, 21)
        Me.labText3.TabIndex = 36
        Me.labText3.Text = "Via denna kombinationsruta kan du välja hur du ska ange nya mått för bilden. Du k" & _
            "an ange nya mått i bildpunkter eller i procent."
        '
        'labCtrl6
        '
        Me.labCtrl6.AutoSize = True
        Me.labCtrl6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labCtrl6.Location = New System.Drawing.Point(4, 339)
        Me.labCtrl6.Name = "labCtrl6"
        Me.labCtrl6.Size = New System.Drawing.Size(139, 15)
        Me.labCtrl6.TabIndex = 39
        Me.labCtrl6.Text = "Knapparna '<<' och '>>'"
        '
        'labText6
        '
        Me.labText6.Location = New System.Drawing.Point(4, 354)
        Me.labText6.Name = "labText6"
        Me.labText6.Size = New System.Drawing.Size(632, 33)
        Me.labText6.TabIndex = 38
        Me.labText6.Text = resources.GetString("labText6.Text")
        '
        'labCtrl7
        '
        Me.labCtrl7.AutoSize = True
        Me.labCtrl7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labCtrl7.Location = New System.Drawing.Point(4, 397)
        Me.labCtrl7.Name = "labCtrl7"
        Me.labCtrl7.Size = New System.Drawing.Size(293, 15)
        Me.labCtrl7.TabIndex = 41
        Me.labCtrl7.Text = "Dubbelklicka på en bild för att se den i eget fönster"
        '
        'labText7
        '
        Me.labText7.Location = New System.Drawing.Point(4, 412)
        Me.labText7.Name = "labText7"
        Me.labText7.Size = New System.Drawing.Size(632, 33)
        Me.labText7.TabIndex = 40
        Me.labText7.Text = "Om du dubbelklickar på en bild öppnas den i ett eget fönster. Där kan du se hela b" & _
            "ilden, om den inte ryms i det vanliga bildfönstret."
        '
        'HelpSwedishMoreInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(646, 493)
        Me.Controls.Add(Me.labCtrl7)
        Me.Controls.Add(Me.labText7)
        Me.Controls.Add(Me.labCtrl6)
        Me.Controls.Add(Me.labText6)
        Me.Controls.Add(Me.labCtrl3)
        Me.Controls.Add(Me.labText3)
        Me.Controls.Add(Me.labText2)
        Me.Controls.Add(Me.labCtrl5)
        Me.Controls.Add(Me.labText5)
        Me.Controls.Add(Me.labCtrl4)
        Me.Controls.Add(Me.labText4)
        Me.Controls.Add(Me.labCtrl2)
        Me.Controls.Add(Me.labCtrl1)
        Me.Controls.Add(Me.labText1)
        Me.Controls.Add(Me.labInfo)
        Me.Controls.Add(Me.HelpTitle)
        Me.Controls.Add(Me.ButOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HelpSwedishMoreInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Hjälp"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents HelpTitle As System.Windows.Forms.Label
    Friend WithEvents labInfo As System.Windows.Forms.Label
    Friend WithEvents labText1 As System.Windows.Forms.Label
    Friend WithEvents labCtrl1 As System.Windows.Forms.Label
    Friend WithEvents labCtrl2 As System.Windows.Forms.Label
    Friend WithEvents labCtrl4 As System.Windows.Forms.Label
    Friend WithEvents labText4 As System.Windows.Forms.Label
    Friend WithEvents labCtrl5 As System.Windows.Forms.Label
    Friend WithEvents labText5 As System.Windows.Forms.Label
    Friend WithEvents labText2 As System.Windows.Forms.Label
    Friend WithEvents labCtrl3 As System.Windows.Forms.Label
    Friend WithEvents labText3 As System.Windows.Forms.Label
    Friend WithEvents labCtrl6 As System.Windows.Forms.Label
    Friend WithEvents labText6 As System.Windows.Forms.Label
    Friend WithEvents labCtrl7 As System.Windows.Forms.Label
    Friend WithEvents labText7 As System.Windows.Forms.Label
End Class
End Namespace
