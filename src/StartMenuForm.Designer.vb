<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartMenuForm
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
        Me.components = New System.ComponentModel.Container()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.FormLabel = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.FWTopPanel = New System.Windows.Forms.PictureBox()
        Me.DateTimeLabel = New System.Windows.Forms.Label()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.Timer2 = New System.Windows.Forms.Timer()
        Me.Timer3 = New System.Windows.Forms.Timer()
        Me.pnlExitShow = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pictExitShow = New System.Windows.Forms.PictureBox()
        Me.pnlExitMenu = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlConsole = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.pictConsole = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlExit = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.pictExit = New System.Windows.Forms.PictureBox()
        Me.USBbox = New System.Windows.Forms.PictureBox()
        Me.TopPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlExitShow.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlExitMenu.SuspendLayout()
        Me.pnlConsole.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopPanel
        '
        Me.TopPanel.BackColor = System.Drawing.Color.White
        Me.TopPanel.Controls.Add(Me.FormLabel)
        Me.TopPanel.Controls.Add(Me.VersionLabel)
        Me.TopPanel.Controls.Add(Me.FWTopPanel)
        Me.TopPanel.Controls.Add(Me.DateTimeLabel)
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(800, 60)
        Me.TopPanel.TabIndex = 5
        '
        'FormLabel
        '
        Me.FormLabel.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold)
        Me.FormLabel.Location = New System.Drawing.Point(226, 11)
        Me.FormLabel.Name = "FormLabel"
        Me.FormLabel.Size = New System.Drawing.Size(346, 37)
        Me.FormLabel.TabIndex = 0
        Me.FormLabel.Text = "FormLabel"
        Me.FormLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'VersionLabel
        '
        Me.VersionLabel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.VersionLabel.Location = New System.Drawing.Point(118, 17)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(91, 24)
        Me.VersionLabel.TabIndex = 1
        Me.VersionLabel.Text = "vX.X.XX"
        '
        'FWTopPanel
        '
        Me.FWTopPanel.Location = New System.Drawing.Point(8, 3)
        Me.FWTopPanel.Name = "FWTopPanel"
        Me.FWTopPanel.Size = New System.Drawing.Size(110, 55)
        Me.FWTopPanel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.FWTopPanel.TabIndex = 2
        Me.FWTopPanel.TabStop = False
        '
        'DateTimeLabel
        '
        Me.DateTimeLabel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.DateTimeLabel.Location = New System.Drawing.Point(566, 18)
        Me.DateTimeLabel.Name = "DateTimeLabel"
        Me.DateTimeLabel.Size = New System.Drawing.Size(224, 26)
        Me.DateTimeLabel.TabIndex = 3
        Me.DateTimeLabel.Text = "DateTime"
        Me.DateTimeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'InfoLabel
        '
        Me.InfoLabel.BackColor = System.Drawing.Color.Navy
        Me.InfoLabel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.InfoLabel.ForeColor = System.Drawing.Color.White
        Me.InfoLabel.Location = New System.Drawing.Point(0, 60)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(800, 30)
        Me.InfoLabel.TabIndex = 4
        Me.InfoLabel.Text = "InfoLabel"
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(100, 159)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(267, 160)
        Me.Panel1.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(257, 150)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Controls.Add(Me.PictureBox2)
        Me.Panel2.Location = New System.Drawing.Point(430, 159)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(267, 160)
        Me.Panel2.TabIndex = 2
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(257, 150)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 1000
        '
        'Timer3
        '
        Me.Timer3.Enabled = True
        Me.Timer3.Interval = 60000
        '
        'pnlExitShow
        '
        Me.pnlExitShow.BackColor = System.Drawing.Color.Silver
        Me.pnlExitShow.Controls.Add(Me.Panel3)
        Me.pnlExitShow.Location = New System.Drawing.Point(332, 339)
        Me.pnlExitShow.Name = "pnlExitShow"
        Me.pnlExitShow.Size = New System.Drawing.Size(125, 125)
        Me.pnlExitShow.TabIndex = 6
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Silver
        Me.Panel3.Controls.Add(Me.pictExitShow)
        Me.Panel3.Location = New System.Drawing.Point(5, 5)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(115, 115)
        Me.Panel3.TabIndex = 7
        '
        'pictExitShow
        '
        Me.pictExitShow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pictExitShow.Image = Global.SmartDeviceProject1.My.Resources.Resources._exit
        Me.pictExitShow.Location = New System.Drawing.Point(0, 0)
        Me.pictExitShow.Name = "pictExitShow"
        Me.pictExitShow.Size = New System.Drawing.Size(115, 115)
        Me.pictExitShow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictExitShow.TabIndex = 0
        Me.pictExitShow.TabStop = False
        '
        'pnlExitMenu
        '
        Me.pnlExitMenu.Controls.Add(Me.Label3)
        Me.pnlExitMenu.Controls.Add(Me.pnlConsole)
        Me.pnlExitMenu.Controls.Add(Me.Label2)
        Me.pnlExitMenu.Controls.Add(Me.Label1)
        Me.pnlExitMenu.Controls.Add(Me.pnlExit)
        Me.pnlExitMenu.Location = New System.Drawing.Point(136, 127)
        Me.pnlExitMenu.Name = "pnlExitMenu"
        Me.pnlExitMenu.Size = New System.Drawing.Size(523, 289)
        Me.pnlExitMenu.TabIndex = 7
        Me.pnlExitMenu.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(275, 228)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(207, 26)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Admin Console"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlConsole
        '
        Me.pnlConsole.BackColor = System.Drawing.Color.Silver
        Me.pnlConsole.Controls.Add(Me.Panel8)
        Me.pnlConsole.Location = New System.Drawing.Point(313, 86)
        Me.pnlConsole.Name = "pnlConsole"
        Me.pnlConsole.Size = New System.Drawing.Size(125, 125)
        Me.pnlConsole.TabIndex = 10
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Silver
        Me.Panel8.Controls.Add(Me.pictConsole)
        Me.Panel8.Location = New System.Drawing.Point(5, 5)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(115, 115)
        Me.Panel8.TabIndex = 7
        '
        'pictConsole
        '
        Me.pictConsole.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pictConsole.Image = Global.SmartDeviceProject1.My.Resources.Resources.NumericKeyPad
        Me.pictConsole.Location = New System.Drawing.Point(0, 0)
        Me.pictConsole.Name = "pictConsole"
        Me.pictConsole.Size = New System.Drawing.Size(115, 115)
        Me.pictConsole.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictConsole.TabIndex = 0
        Me.pictConsole.TabStop = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(62, 228)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(192, 26)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Shut Down"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 22.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(25, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(474, 37)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Exit Application Menu"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlExit
        '
        Me.pnlExit.BackColor = System.Drawing.Color.Silver
        Me.pnlExit.Controls.Add(Me.Panel6)
        Me.pnlExit.Location = New System.Drawing.Point(92, 86)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(125, 125)
        Me.pnlExit.TabIndex = 7
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Silver
        Me.Panel6.Controls.Add(Me.pictExit)
        Me.Panel6.Location = New System.Drawing.Point(5, 5)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(115, 115)
        Me.Panel6.TabIndex = 7
        '
        'pictExit
        '
        Me.pictExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pictExit.Image = Global.SmartDeviceProject1.My.Resources.Resources._exit
        Me.pictExit.Location = New System.Drawing.Point(0, 0)
        Me.pictExit.Name = "pictExit"
        Me.pictExit.Size = New System.Drawing.Size(115, 115)
        Me.pictExit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictExit.TabIndex = 0
        Me.pictExit.TabStop = False
        '
        'USBbox
        '
        Me.USBbox.BackColor = System.Drawing.Color.Navy
        Me.USBbox.Location = New System.Drawing.Point(680, 60)
        Me.USBbox.Name = "USBbox"
        Me.USBbox.Size = New System.Drawing.Size(120, 30)
        Me.USBbox.TabIndex = 1
        Me.USBbox.TabStop = False
        Me.USBbox.Visible = False
        '
        'StartMenuForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlExitMenu)
        Me.Controls.Add(Me.pnlExitShow)
        Me.Controls.Add(Me.USBbox)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.TopPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "StartMenuForm"
        Me.Text = "StartMenu"
        Me.TopPanel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnlExitShow.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnlExitMenu.ResumeLayout(False)
        Me.pnlConsole.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.pnlExit.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents FWTopPanel As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents USBbox As System.Windows.Forms.PictureBox
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents pnlExitShow As System.Windows.Forms.Panel
    Friend WithEvents pictExitShow As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents pnlExitMenu As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents pictExit As System.Windows.Forms.PictureBox
    Friend WithEvents pnlConsole As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents pictConsole As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
