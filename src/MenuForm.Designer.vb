<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MenuForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TopPanel = New System.Windows.Forms.Panel
        Me.VersionLabel = New System.Windows.Forms.Label
        Me.DateTimeLabel = New System.Windows.Forms.Label
        Me.FormLabel = New System.Windows.Forms.Label
        Me.InfoLabel = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.PanelLabel3 = New System.Windows.Forms.Label
        Me.Panel32 = New System.Windows.Forms.Panel
        Me.PictureBox32 = New System.Windows.Forms.PictureBox
        Me.Panel31 = New System.Windows.Forms.Panel
        Me.PictureBox31 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PanelLabel1 = New System.Windows.Forms.Label
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.PictureBox14 = New System.Windows.Forms.PictureBox
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.PictureBox13 = New System.Windows.Forms.PictureBox
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.PictureBox11 = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PanelLabel2 = New System.Windows.Forms.Label
        Me.Panel24 = New System.Windows.Forms.Panel
        Me.PictureBox24 = New System.Windows.Forms.PictureBox
        Me.Panel23 = New System.Windows.Forms.Panel
        Me.PictureBox23 = New System.Windows.Forms.PictureBox
        Me.Panel22 = New System.Windows.Forms.Panel
        Me.PictureBox22 = New System.Windows.Forms.PictureBox
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.PictureBox21 = New System.Windows.Forms.PictureBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Picture1Panel = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Picture2Panel = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.USBbox = New System.Windows.Forms.PictureBox
        Me.TopPanel.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel32.SuspendLayout()
        Me.Panel31.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel24.SuspendLayout()
        Me.Panel23.SuspendLayout()
        Me.Panel22.SuspendLayout()
        Me.Panel21.SuspendLayout()
        Me.Picture1Panel.SuspendLayout()
        Me.Picture2Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopPanel
        '
        Me.TopPanel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TopPanel.BackColor = System.Drawing.Color.White
        Me.TopPanel.Controls.Add(Me.VersionLabel)
        Me.TopPanel.Controls.Add(Me.DateTimeLabel)
        Me.TopPanel.Controls.Add(Me.FormLabel)
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(800, 30)
        Me.TopPanel.TabIndex = 8
        '
        'VersionLabel
        '
        Me.VersionLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.VersionLabel.Location = New System.Drawing.Point(3, 5)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(182, 25)
        Me.VersionLabel.TabIndex = 0
        Me.VersionLabel.Text = "FWTouch vX.X.XX"
        '
        'DateTimeLabel
        '
        Me.DateTimeLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.DateTimeLabel.Location = New System.Drawing.Point(568, 6)
        Me.DateTimeLabel.Name = "DateTimeLabel"
        Me.DateTimeLabel.Size = New System.Drawing.Size(225, 25)
        Me.DateTimeLabel.TabIndex = 1
        Me.DateTimeLabel.Text = "DateTime"
        Me.DateTimeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FormLabel
        '
        Me.FormLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.FormLabel.Location = New System.Drawing.Point(238, 2)
        Me.FormLabel.Name = "FormLabel"
        Me.FormLabel.Size = New System.Drawing.Size(324, 24)
        Me.FormLabel.TabIndex = 2
        Me.FormLabel.Text = "FormLabel"
        Me.FormLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'InfoLabel
        '
        Me.InfoLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.InfoLabel.BackColor = System.Drawing.Color.Navy
        Me.InfoLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.InfoLabel.ForeColor = System.Drawing.Color.White
        Me.InfoLabel.Location = New System.Drawing.Point(0, 30)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(800, 30)
        Me.InfoLabel.TabIndex = 7
        Me.InfoLabel.Text = "InfoLabel"
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Gray
        Me.Panel3.Controls.Add(Me.PanelLabel3)
        Me.Panel3.Controls.Add(Me.Panel32)
        Me.Panel3.Controls.Add(Me.Panel31)
        Me.Panel3.Location = New System.Drawing.Point(611, 62)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(185, 285)
        Me.Panel3.TabIndex = 6
        '
        'PanelLabel3
        '
        Me.PanelLabel3.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Regular)
        Me.PanelLabel3.ForeColor = System.Drawing.Color.White
        Me.PanelLabel3.Location = New System.Drawing.Point(0, 250)
        Me.PanelLabel3.Name = "PanelLabel3"
        Me.PanelLabel3.Size = New System.Drawing.Size(185, 42)
        Me.PanelLabel3.TabIndex = 0
        Me.PanelLabel3.Text = "PanelLabel3"
        Me.PanelLabel3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel32
        '
        Me.Panel32.Controls.Add(Me.PictureBox32)
        Me.Panel32.Location = New System.Drawing.Point(34, 135)
        Me.Panel32.Name = "Panel32"
        Me.Panel32.Size = New System.Drawing.Size(115, 115)
        Me.Panel32.TabIndex = 1
        '
        'PictureBox32
        '
        Me.PictureBox32.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox32.Name = "PictureBox32"
        Me.PictureBox32.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox32.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox32.TabIndex = 0
        Me.PictureBox32.TabStop = False
        '
        'Panel31
        '
        Me.Panel31.Controls.Add(Me.PictureBox31)
        Me.Panel31.Location = New System.Drawing.Point(34, 9)
        Me.Panel31.Name = "Panel31"
        Me.Panel31.Size = New System.Drawing.Size(115, 115)
        Me.Panel31.TabIndex = 2
        '
        'PictureBox31
        '
        Me.PictureBox31.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox31.Name = "PictureBox31"
        Me.PictureBox31.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox31.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox31.TabIndex = 0
        Me.PictureBox31.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gray
        Me.Panel1.Controls.Add(Me.PanelLabel1)
        Me.Panel1.Controls.Add(Me.Panel14)
        Me.Panel1.Controls.Add(Me.Panel13)
        Me.Panel1.Controls.Add(Me.Panel12)
        Me.Panel1.Controls.Add(Me.Panel11)
        Me.Panel1.Location = New System.Drawing.Point(3, 62)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(300, 285)
        Me.Panel1.TabIndex = 5
        '
        'PanelLabel1
        '
        Me.PanelLabel1.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Regular)
        Me.PanelLabel1.ForeColor = System.Drawing.Color.White
        Me.PanelLabel1.Location = New System.Drawing.Point(0, 250)
        Me.PanelLabel1.Name = "PanelLabel1"
        Me.PanelLabel1.Size = New System.Drawing.Size(300, 41)
        Me.PanelLabel1.TabIndex = 0
        Me.PanelLabel1.Text = "PanelLabel1"
        Me.PanelLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.PictureBox14)
        Me.Panel14.Location = New System.Drawing.Point(156, 135)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(115, 115)
        Me.Panel14.TabIndex = 1
        '
        'PictureBox14
        '
        Me.PictureBox14.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox14.TabIndex = 0
        Me.PictureBox14.TabStop = False
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.PictureBox13)
        Me.Panel13.Location = New System.Drawing.Point(31, 135)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(115, 115)
        Me.Panel13.TabIndex = 2
        '
        'PictureBox13
        '
        Me.PictureBox13.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox13.TabIndex = 0
        Me.PictureBox13.TabStop = False
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.PictureBox12)
        Me.Panel12.Location = New System.Drawing.Point(157, 9)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(115, 115)
        Me.Panel12.TabIndex = 3
        '
        'PictureBox12
        '
        Me.PictureBox12.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox12.TabIndex = 0
        Me.PictureBox12.TabStop = False
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.PictureBox11)
        Me.Panel11.Location = New System.Drawing.Point(31, 9)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(115, 115)
        Me.Panel11.TabIndex = 4
        '
        'PictureBox11
        '
        Me.PictureBox11.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox11.TabIndex = 0
        Me.PictureBox11.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Gray
        Me.Panel2.Controls.Add(Me.PanelLabel2)
        Me.Panel2.Controls.Add(Me.Panel24)
        Me.Panel2.Controls.Add(Me.Panel23)
        Me.Panel2.Controls.Add(Me.Panel22)
        Me.Panel2.Controls.Add(Me.Panel21)
        Me.Panel2.Location = New System.Drawing.Point(307, 62)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(300, 285)
        Me.Panel2.TabIndex = 4
        '
        'PanelLabel2
        '
        Me.PanelLabel2.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Regular)
        Me.PanelLabel2.ForeColor = System.Drawing.Color.White
        Me.PanelLabel2.Location = New System.Drawing.Point(0, 250)
        Me.PanelLabel2.Name = "PanelLabel2"
        Me.PanelLabel2.Size = New System.Drawing.Size(300, 41)
        Me.PanelLabel2.TabIndex = 0
        Me.PanelLabel2.Text = "PanelLabel2"
        Me.PanelLabel2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel24
        '
        Me.Panel24.Controls.Add(Me.PictureBox24)
        Me.Panel24.Location = New System.Drawing.Point(156, 135)
        Me.Panel24.Name = "Panel24"
        Me.Panel24.Size = New System.Drawing.Size(115, 115)
        Me.Panel24.TabIndex = 1
        '
        'PictureBox24
        '
        Me.PictureBox24.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox24.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox24.TabIndex = 0
        Me.PictureBox24.TabStop = False
        '
        'Panel23
        '
        Me.Panel23.Controls.Add(Me.PictureBox23)
        Me.Panel23.Location = New System.Drawing.Point(31, 135)
        Me.Panel23.Name = "Panel23"
        Me.Panel23.Size = New System.Drawing.Size(115, 115)
        Me.Panel23.TabIndex = 2
        '
        'PictureBox23
        '
        Me.PictureBox23.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox23.Name = "PictureBox23"
        Me.PictureBox23.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox23.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox23.TabIndex = 0
        Me.PictureBox23.TabStop = False
        '
        'Panel22
        '
        Me.Panel22.Controls.Add(Me.PictureBox22)
        Me.Panel22.Location = New System.Drawing.Point(157, 9)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Size = New System.Drawing.Size(115, 115)
        Me.Panel22.TabIndex = 3
        '
        'PictureBox22
        '
        Me.PictureBox22.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox22.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox22.TabIndex = 0
        Me.PictureBox22.TabStop = False
        '
        'Panel21
        '
        Me.Panel21.Controls.Add(Me.PictureBox21)
        Me.Panel21.Location = New System.Drawing.Point(31, 9)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(115, 115)
        Me.Panel21.TabIndex = 4
        '
        'PictureBox21
        '
        Me.PictureBox21.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox21.Name = "PictureBox21"
        Me.PictureBox21.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox21.TabIndex = 0
        Me.PictureBox21.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Black
        Me.Panel4.Location = New System.Drawing.Point(0, 350)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(800, 5)
        Me.Panel4.TabIndex = 3
        '
        'Picture1Panel
        '
        Me.Picture1Panel.Controls.Add(Me.PictureBox1)
        Me.Picture1Panel.Location = New System.Drawing.Point(34, 359)
        Me.Picture1Panel.Name = "Picture1Panel"
        Me.Picture1Panel.Size = New System.Drawing.Size(115, 115)
        Me.Picture1Panel.TabIndex = 2
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Picture2Panel
        '
        Me.Picture2Panel.Controls.Add(Me.PictureBox2)
        Me.Picture2Panel.Location = New System.Drawing.Point(160, 359)
        Me.Picture2Panel.Name = "Picture2Panel"
        Me.Picture2Panel.Size = New System.Drawing.Size(115, 115)
        Me.Picture2Panel.TabIndex = 1
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'USBbox
        '
        Me.USBbox.BackColor = System.Drawing.Color.Navy
        Me.USBbox.Location = New System.Drawing.Point(680, 30)
        Me.USBbox.Name = "USBbox"
        Me.USBbox.Size = New System.Drawing.Size(120, 30)
        Me.USBbox.TabIndex = 0
        Me.USBbox.TabStop = False
        Me.USBbox.Visible = False
        '
        'MenuForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.USBbox)
        Me.Controls.Add(Me.Picture2Panel)
        Me.Controls.Add(Me.Picture1Panel)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.TopPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MenuForm"
        Me.Text = "Menu"
        Me.TopPanel.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel32.ResumeLayout(False)
        Me.Panel31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel24.ResumeLayout(False)
        Me.Panel23.ResumeLayout(False)
        Me.Panel22.ResumeLayout(False)
        Me.Panel21.ResumeLayout(False)
        Me.Picture1Panel.ResumeLayout(False)
        Me.Picture2Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelLabel1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PanelLabel2 As System.Windows.Forms.Label
    Friend WithEvents Panel24 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox24 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel23 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox23 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel22 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox22 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox21 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelLabel3 As System.Windows.Forms.Label
    Friend WithEvents Panel32 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox32 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel31 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox31 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Picture1Panel As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Picture2Panel As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents USBbox As System.Windows.Forms.PictureBox
End Class
