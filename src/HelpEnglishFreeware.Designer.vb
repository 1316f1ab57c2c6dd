Namespace ImageResizer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HelpEnglishFreeware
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HelpEnglishFreeware))
        Me.ButOK = New System.Windows.Forms.Button
        Me.HelpTitle = New System.Windows.Forms.Label
        Me.labText1 = New System.Windows.Forms.Label
        Me.labText2 = New System.Windows.Forms.Label
        Me.labText3b = New System.Windows.Forms.Label
        Me.labSTitle2 = New System.Windows.Forms.Label
        Me.labSTitle3 = New System.Windows.Forms.Label
        Me.PictureZenveDexFreewareEng = New System.Windows.Forms.PictureBox
        Me.labSTitle5 = New System.Windows.Forms.Label
        Me.labText5 = New System.Windows.Forms.Label
        Me.labSTitle6 = New System.Windows.Forms.Label
        Me.labText6 = New System.Windows.Forms.Label
        Me.LinkWebSite = New System.Windows.Forms.LinkLabel
        Me.labText3 = New System.Windows.Forms.Label
        Me.labSTitle4 = New System.Windows.Forms.Label
        Me.labText4 = New System.Windows.Forms.Label
        Me.LinkSysReq = New System.Windows.Forms.LinkLabel
        Me.LinkMoreInfo = New System.Windows.Forms.LinkLabel
        Me.LinkAbout = New System.Windows.Forms.LinkLabel
        CType(Me.PictureZenveDexFreewareEng, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButOK
        '
        Me.ButOK.Location = New System.Drawing.Point(617, 536)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(111, 28)
        Me.ButOK.TabIndex = 17
        Me.ButOK.Text = "Close"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'HelpTitle
        '
        Me.HelpTitle.AutoSize = True
        Me.HelpTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpTitle.Location = New System.Drawing.Point(3, 9)
        Me.HelpTitle.Name = "HelpTitle"
        Me.HelpTitle.Size = New System.Drawing.Size(246, 19)
        Me.HelpTitle.TabIndex = 18
        Me.HelpTitle.Text = "ZenveDex Image Resizer - Help"
        '
        'labText1
        '
        Me.labText1.Location = New System.Drawing.Point(4, 39)
        Me.labText1.Name = "labText1"
        Me.labText1.Size = New System.Drawing.Size(724, 32)
        Me.labText1.TabIndex = 19
        Me.labText1.Text = "ZenveDex Image Resizer can be used to resize images, for example photos, to a ne" & _
            "w size that is adapted for use on web pages, newsletters and in applications."
        '
        'labText2
        '
        Me.labText2.Location = New System.Drawing.Point(4, 99)
        Me.labText2.Name = "labText2"
        Me.labText2.Size = New System.Drawing.Size(724, 46)
        Me.labText2.TabIndex = 20
        Me.labText2.Text = resources.GetString("labText2.Text")
        '
        'labText3b
        '
        Me.labText3b.Location = New System.Drawing.Point(4, 206)
        Me.labText3b.Name = "labText3b"
        Me.labText3b.Size = New System.Drawing.Size(724, 46)
        Me.labText3b.TabIndex = 21
        Me.labText3b.Text = resources.GetString("labText3b.Text")
        '
        'labSTitle2
        '
        Me.labSTitle2.AutoSize = True
        Me.labSTitle2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSTitle2.Location = New System.Drawing.Point(4, 84)
        Me.labSTitle2.Name = "labSTitle2"
        Me.labSTitle2.Size = New System.Drawing.Size(70, 15)
        Me.labSTitle2.TabIndex = 22
        Me.labSTitle2.Text = "How to use"
        '
        'labSTitle3
        '
        Me.labSTitle3.AutoSize = True
        Me.labSTitle3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSTitle3.Location = New System.Drawing.Point(4, 157)
        Me.labSTitle3.Name = "labSTitle3"
        Me.labSTitle3.Size = New System.Drawing.Size(131, 15)
        Me.labSTitle3.TabIndex = 23
        Me.labSTitle3.Text = "Additional information"
        '
        'PictureZenveDexFreewareEng
        '
        Me.PictureZenveDexFreewareEng.Image = CType(resources.GetObject("PictureZenveDexFreewareEng.Image"), System.Drawing.Image)
        Me.PictureZenveDexFreewareEng.Location = New System.Drawing.Point(12, 504)
        Me.PictureZenveDexFreewareEng.Name = "PictureZenveDexFreewareEng"
        Me.PictureZenveDexFreewareEng.Size = New System.Drawing.Size(156, 60)
        Me.PictureZenveDexFreewareEng.TabIndex = 29
        Me.PictureZenveDexFreewareEng.TabStop = False
        '
        'labSTitle5
        '
        Me.labSTitle5.AutoSize = True
        Me.labSTitle5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSTitle5.Location = New System.Drawing.Point(4, 313)
        Me.labSTitle5.Name = "labSTitle5"
        Me.labSTitle5.Size = New System.Drawing.Size(262, 15)
        Me.labSTitle5.TabIndex = 31
        Me.labSTitle5.Text = "This is a freeware (from ZenveDex Software)"
        '
        'labText5
        '
        Me.labText5.Location = New System.Drawing.Point(4, 328)
        Me.labText5.Name = "labText5"
        Me.labText5.Size = New System.Drawing.Size(724, 46)
        Me.labText5.TabIndex = 30
        Me.labText5.Text = resources.GetString("labText5.Text")
        '
        'labSTitle6
        '
        Me.labSTitle6.AutoSize = True
        Me.labSTitle6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSTitle6.Location = New System.Drawing.Point(4, 386)
        Me.labSTitle6.Name = "labSTitle6"
        Me.labSTitle6.Size = New System.Drawing.Size(222, 15)
        Me.labSTitle6.TabIndex = 33
        Me.labSTitle6.Text = "Information about ZenveDex Software"
        '
        'labText6
        '
        Me.labText6.Location = New System.Drawing.Point(4, 401)
        Me.labText6.Name = "labText6"
        Me.labText6.Size = New System.Drawing.Size(724, 21)
        Me.labText6.TabIndex = 32
        Me.labText6.Text = "If you want to have more information about ZenveDex Software, or our other produc" & _
            "ts, you can visit our web site:"
        '
        'LinkWebSite
        '
        Me.LinkWebSite.AutoSize = True
        Me.LinkWebSite.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkWebSite.Location = New System.Drawing.Point(4, 422)
        Me.LinkWebSite.Name = "LinkWebSite"
        Me.LinkWebSite.Size = New System.Drawing.Size(126, 16)
        Me.LinkWebSite.TabIndex = 34
        Me.LinkWebSite.TabStop = True
        Me.LinkWebSite.Text = "www.zenvedex.net"
        '
        'labText3
        '
        Me.labText3.Location = New System.Drawing.Point(4, 172)
        Me.labText3.Name = "labText3"
        Me.labText3.Size = New System.Drawing.Size(724, 35)
        Me.labText3.TabIndex = 35
        Me.labText3.Text = resources.GetString("labText3.Text")
        '
        'labSTitle4
        '
        Me.labSTitle4.AutoSize = True
        Me.labSTitle4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSTitle4.Location = New System.Drawing.Point(4, 264)
        Me.labSTitle4.Name = "labSTitle4"
        Me.labSTitle4.Size = New System.Drawing.Size(152, 15)
        Me.labSTitle4.TabIndex = 37
        Me.labSTitle4.Text = "Supported image formats"
        '
        'labText4
        '
        Me.labText4.Location = New System.Drawing.Point(4, 279)
        Me.labText4.Name = "labText4"
        Me.labText4.Size = New System.Drawing.Size(724, 21)
        Me.labText4.TabIndex = 36
        Me.labText4.Text = "The following image types are supported by the program: JPEG, BMP, TIFF and PNG."
        '
        'LinkSysReq
        '
        Me.LinkSysReq.AutoSize = True
        Me.LinkSysReq.Location = New System.Drawing.Point(429, 550)
        Me.LinkSysReq.Name = "LinkSysReq"
        Me.LinkSysReq.Size = New System.Drawing.Size(109, 13)
        Me.LinkSysReq.TabIndex = 38
        Me.LinkSysReq.TabStop = True
        Me.LinkSysReq.Text = "System Requirements"
        '
        'LinkMoreInfo
        '
        Me.LinkMoreInfo.AutoSize = True
        Me.LinkMoreInfo.Location = New System.Drawing.Point(337, 550)
        Me.LinkMoreInfo.Name = "LinkMoreInfo"
        Me.LinkMoreInfo.Size = New System.Drawing.Size(86, 13)
        Me.LinkMoreInfo.TabIndex = 39
        Me.LinkMoreInfo.TabStop = True
        Me.LinkMoreInfo.Text = "More Information"
        '
        'LinkAbout
        '
        Me.LinkAbout.AutoSize = True
        Me.LinkAbout.Location = New System.Drawing.Point(544, 550)
        Me.LinkAbout.Name = "LinkAbout"
        Me.LinkAbout.Size = New System.Drawing.Size(35, 13)
        Me.LinkAbout.TabIndex = 40
        Me.LinkAbout.TabStop = True
        Me.LinkAbout.Text = "About"
        '
        'HelpEnglishFreeware
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(740, 576)
        Me.Controls.Add(Me.LinkAbout)
        Me.Controls.Add(Me.LinkMoreInfo)
        Me.Controls.Add(Me.LinkSysReq)
        Me.Controls.Add(Me.labSTitle4)
        Me.Controls.Add(Me.labText4)
        Me.Controls.Add(Me.labText3)
        Me.Controls.Add(Me.LinkWebSite)
        Me.Controls.Add(Me.labSTitle6)
        Me.Controls.Add(Me.labText6)
        Me.Controls.Add(Me.labSTitle5)
        Me.Controls.Add(Me.labText5)
        Me.Controls.Add(Me.PictureZenveDexFreewareEng)
        Me.Controls.Add(Me.labSTitle3)
        Me.Controls.Add(Me.labSTitle2)
        Me.Controls.Add(Me.labText3b)
        Me.Controls.Add(Me.labText2)
        Me.Controls.Add(Me.labText1)
        Me.Controls.Add(Me.HelpTitle)
        Me.Controls.Add(Me.ButOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HelpEnglishFreeware"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Help"
        CType(Me.PictureZenveDexFreewareEng, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents HelpTitle As System.Windows.Forms.Label
    Friend WithEvents labText1 As System.Windows.Forms.Label
    Friend WithEvents labText2 As System.Windows.Forms.Label
    Friend WithEvents labText3b As System.Windows.Forms.Label
    Friend WithEvents labSTitle2 As System.Windows.Forms.Label
    Friend WithEvents labSTitle3 As System.Windows.Forms.Label
    Friend WithEvents PictureZenveDexFreewareEng As System.Windows.Forms.PictureBox
    Friend WithEvents labSTitle5 As System.Windows.Forms.Label
    Friend WithEvents labText5 As System.Windows.Forms.Label
    Friend WithEvents labSTitle6 As System.Windows.Forms.Label
    Friend WithEvents labText6 As System.Windows.Forms.Label
    Friend WithEvents LinkWebSite As System.Windows.Forms.LinkLabel
    Friend WithEvents labText3 As System.Windows.Forms.Label
    Friend WithEvents labSTitle4 As System.Windows.Forms.Label
    Friend WithEvents labText4 As System.Windows.Forms.Label
    Friend WithEvents LinkSysReq As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkMoreInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkAbout As System.Windows.Forms.LinkLabel
End Class
End Namespace
