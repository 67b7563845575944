<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.llblEmail = New System.Windows.Forms.LinkLabel()
        Me.llblURL = New System.Windows.Forms.LinkLabel()
        Me.lblAddy = New System.Windows.Forms.Label()
        Me.lblName2 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.llblTutorials = New System.Windows.Forms.LinkLabel()
        Me.lblTutorials = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.llblSupEmail = New System.Windows.Forms.LinkLabel()
        Me.lblSupport = New System.Windows.Forms.Label()
        Me.lblName3 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.lblSettingsDir = New System.Windows.Forms.Label()
        Me.lblDataDir = New System.Windows.Forms.Label()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.lblCurDir = New System.Windows.Forms.Label()
        Me.cmdInfo = New System.Windows.Forms.Button()
        Me.lblName4 = New System.Windows.Forms.Label()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(-4, 32)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(545, 346)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.PictureBox9)
        Me.TabPage1.Controls.Add(Me.PictureBox3)
        Me.TabPage1.Controls.Add(Me.lblCopyright)
        Me.TabPage1.Controls.Add(Me.lblVersion)
        Me.TabPage1.Controls.Add(Me.lblName)
        Me.TabPage1.Controls.Add(Me.lblDesc)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(537, 320)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'PictureBox9
        '
        Me.PictureBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox9.Image = Global.SPI_Interface.My.Resources.Resources.icon_128x128
        Me.PictureBox9.Location = New System.Drawing.Point(380, 70)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox9.TabIndex = 18
        Me.PictureBox9.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(270, 262)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(192, 28)
        Me.PictureBox3.TabIndex = 17
        Me.PictureBox3.TabStop = False
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.Location = New System.Drawing.Point(10, 164)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(97, 13)
        Me.lblCopyright.TabIndex = 7
        Me.lblCopyright.Text = "2022 Calraro VELLENO"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(10, 137)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(101, 13)
        Me.lblVersion.TabIndex = 6
        Me.lblVersion.Text = "Version:  0.0.0.0"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(198, 262)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(65, 15)
        Me.lblName.TabIndex = 5
        Me.lblName.Text = "xxDrive x"
        Me.lblName.Visible = False
        '
        'lblDesc
        '
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(9, 70)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(351, 56)
        Me.lblDesc.TabIndex = 4
        Me.lblDesc.Text = "xxxx Configuration Utility"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.PictureBox5)
        Me.TabPage2.Controls.Add(Me.lblEmail)
        Me.TabPage2.Controls.Add(Me.llblEmail)
        Me.TabPage2.Controls.Add(Me.llblURL)
        Me.TabPage2.Controls.Add(Me.lblAddy)
        Me.TabPage2.Controls.Add(Me.lblName2)
        Me.TabPage2.Controls.Add(Me.PictureBox4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(537, 320)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Contact"
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(336, 286)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(192, 28)
        Me.PictureBox5.TabIndex = 18
        Me.PictureBox5.TabStop = False
        Me.PictureBox5.Visible = False
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(90, 247)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(35, 13)
        Me.lblEmail.TabIndex = 17
        Me.lblEmail.Text = "Email:"
        '
        'llblEmail
        '
        Me.llblEmail.AutoSize = True
        Me.llblEmail.Location = New System.Drawing.Point(135, 247)
        Me.llblEmail.Name = "llblEmail"
        Me.llblEmail.Size = New System.Drawing.Size(99, 13)
        Me.llblEmail.TabIndex = 16
        Me.llblEmail.TabStop = True
        Me.llblEmail.Text = "info@motion-vendor.example"
        '
        'llblURL
        '
        Me.llblURL.AutoSize = True
        Me.llblURL.Location = New System.Drawing.Point(90, 212)
        Me.llblURL.Name = "llblURL"
        Me.llblURL.Size = New System.Drawing.Size(125, 13)
        Me.llblURL.TabIndex = 15
        Me.llblURL.TabStop = True
        Me.llblURL.Text = "https://www.motion-vendor.example/"
        '
        'lblAddy
        '
        Me.lblAddy.AutoSize = True
        Me.lblAddy.Location = New System.Drawing.Point(90, 134)
        Me.lblAddy.Name = "lblAddy"
        Me.lblAddy.Size = New System.Drawing.Size(144, 78)
        Me.lblAddy.TabIndex = 14
        Me.lblAddy.Text = "100 Sample Road" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sampletown, ST 00000 USA" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tel:  " & _
            "(555) 010-0100" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Fax: (555) 010-0101" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblName2
        '
        Me.lblName2.AutoSize = True
        Me.lblName2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName2.Location = New System.Drawing.Point(248, 299)
        Me.lblName2.Name = "lblName2"
        Me.lblName2.Size = New System.Drawing.Size(37, 15)
        Me.lblName2.TabIndex = 11
        Me.lblName2.Text = "HMT"
        Me.lblName2.Visible = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = Global.SPI_Interface.My.Resources.Resources.calraro_logo_rgb_small
        Me.PictureBox4.Location = New System.Drawing.Point(93, 17)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(358, 105)
        Me.PictureBox4.TabIndex = 10
        Me.PictureBox4.TabStop = False
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.llblTutorials)
        Me.TabPage3.Controls.Add(Me.lblTutorials)
        Me.TabPage3.Controls.Add(Me.PictureBox2)
        Me.TabPage3.Controls.Add(Me.llblSupEmail)
        Me.TabPage3.Controls.Add(Me.lblSupport)
        Me.TabPage3.Controls.Add(Me.lblName3)
        Me.TabPage3.Controls.Add(Me.PictureBox6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(537, 320)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Support"
        '
        'llblTutorials
        '
        Me.llblTutorials.AutoSize = True
        Me.llblTutorials.Location = New System.Drawing.Point(96, 195)
        Me.llblTutorials.Name = "llblTutorials"
        Me.llblTutorials.Size = New System.Drawing.Size(125, 13)
        Me.llblTutorials.TabIndex = 20
        Me.llblTutorials.TabStop = True
        Me.llblTutorials.Text = "https://www.motion-vendor.example/"
        '
        'lblTutorials
        '
        Me.lblTutorials.AutoSize = True
        Me.lblTutorials.Location = New System.Drawing.Point(93, 182)
        Me.lblTutorials.Name = "lblTutorials"
        Me.lblTutorials.Size = New System.Drawing.Size(10, 13)
        Me.lblTutorials.TabIndex = 19
        Me.lblTutorials.Text = " "
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(319, 262)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(192, 28)
        Me.PictureBox2.TabIndex = 16
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'llblSupEmail
        '
        Me.llblSupEmail.AutoSize = True
        Me.llblSupEmail.Location = New System.Drawing.Point(217, 147)
        Me.llblSupEmail.Name = "llblSupEmail"
        Me.llblSupEmail.Size = New System.Drawing.Size(109, 13)
        Me.llblSupEmail.TabIndex = 15
        Me.llblSupEmail.TabStop = True
        Me.llblSupEmail.Text = "support@motion-vendor.example"
        '
        'lblSupport
        '
        Me.lblSupport.AutoSize = True
        Me.lblSupport.Location = New System.Drawing.Point(93, 134)
        Me.lblSupport.Name = "lblSupport"
        Me.lblSupport.Size = New System.Drawing.Size(263, 26)
        Me.lblSupport.TabIndex = 14
        Me.lblSupport.Text = " For technical support, please contact Calraro VELLENO at" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 555-010-0100 or Email:"
        '
        'lblName3
        '
        Me.lblName3.AutoSize = True
        Me.lblName3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName3.Location = New System.Drawing.Point(217, 275)
        Me.lblName3.Name = "lblName3"
        Me.lblName3.Size = New System.Drawing.Size(37, 15)
        Me.lblName3.TabIndex = 11
        Me.lblName3.Text = "HMT"
        Me.lblName3.Visible = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = Global.SPI_Interface.My.Resources.Resources.calraro_logo_rgb_small
        Me.PictureBox6.Location = New System.Drawing.Point(93, 17)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(358, 105)
        Me.PictureBox6.TabIndex = 10
        Me.PictureBox6.TabStop = False
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.Controls.Add(Me.lblSettingsDir)
        Me.TabPage4.Controls.Add(Me.lblDataDir)
        Me.TabPage4.Controls.Add(Me.PictureBox7)
        Me.TabPage4.Controls.Add(Me.lblCurDir)
        Me.TabPage4.Controls.Add(Me.cmdInfo)
        Me.TabPage4.Controls.Add(Me.lblName4)
        Me.TabPage4.Controls.Add(Me.PictureBox8)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(537, 320)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "System Info"
        '
        'lblSettingsDir
        '
        Me.lblSettingsDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettingsDir.Location = New System.Drawing.Point(93, 230)
        Me.lblSettingsDir.Name = "lblSettingsDir"
        Me.lblSettingsDir.Size = New System.Drawing.Size(379, 40)
        Me.lblSettingsDir.TabIndex = 22
        Me.lblSettingsDir.Text = "Current LTM File: "
        '
        'lblDataDir
        '
        Me.lblDataDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataDir.Location = New System.Drawing.Point(93, 276)
        Me.lblDataDir.Name = "lblDataDir"
        Me.lblDataDir.Size = New System.Drawing.Size(379, 40)
        Me.lblDataDir.TabIndex = 21
        Me.lblDataDir.Text = "Data Location: "
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(291, 143)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(192, 28)
        Me.PictureBox7.TabIndex = 20
        Me.PictureBox7.TabStop = False
        Me.PictureBox7.Visible = False
        '
        'lblCurDir
        '
        Me.lblCurDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurDir.Location = New System.Drawing.Point(93, 184)
        Me.lblCurDir.Name = "lblCurDir"
        Me.lblCurDir.Size = New System.Drawing.Size(379, 40)
        Me.lblCurDir.TabIndex = 19
        Me.lblCurDir.Text = "Application Location: "
        '
        'cmdInfo
        '
        Me.cmdInfo.Location = New System.Drawing.Point(93, 139)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.Size = New System.Drawing.Size(125, 24)
        Me.cmdInfo.TabIndex = 18
        Me.cmdInfo.Text = "Click for System Info"
        Me.cmdInfo.UseVisualStyleBackColor = True
        '
        'lblName4
        '
        Me.lblName4.AutoSize = True
        Me.lblName4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName4.Location = New System.Drawing.Point(248, 143)
        Me.lblName4.Name = "lblName4"
        Me.lblName4.Size = New System.Drawing.Size(37, 15)
        Me.lblName4.TabIndex = 15
        Me.lblName4.Text = "HMT"
        Me.lblName4.Visible = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = Global.SPI_Interface.My.Resources.Resources.calraro_logo_rgb_small
        Me.PictureBox8.Location = New System.Drawing.Point(93, 17)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(358, 105)
        Me.PictureBox8.TabIndex = 14
        Me.PictureBox8.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(423, 394)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(88, 20)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(-4, 425)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(548, 40)
        Me.Panel1.TabIndex = 5
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(405, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(140, 42)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'frmAbout
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(540, 464)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About ................."
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblAddy As System.Windows.Forms.Label
    Friend WithEvents lblName2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents llblEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents llblURL As System.Windows.Forms.LinkLabel
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents llblSupEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSupport As System.Windows.Forms.Label
    Friend WithEvents lblName3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdInfo As System.Windows.Forms.Button
    Friend WithEvents lblName4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents lblCurDir As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents llblTutorials As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTutorials As System.Windows.Forms.Label
    Friend WithEvents lblDataDir As System.Windows.Forms.Label
    Friend WithEvents lblSettingsDir As System.Windows.Forms.Label
End Class
