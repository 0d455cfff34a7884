<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HomeForm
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
        Me.UserLabel = New System.Windows.Forms.Label
        Me.CompanyLabel = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PanelLabel1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PanelLabel2 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PanelLabel3 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PanelLabel4 = New System.Windows.Forms.Label
        Me.USBbox = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TopPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopPanel
        '
        Me.TopPanel.Controls.Add(Me.VersionLabel)
        Me.TopPanel.Controls.Add(Me.DateTimeLabel)
        Me.TopPanel.Controls.Add(Me.FormLabel)
        Me.TopPanel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TopPanel.BackColor = System.Drawing.Color.White
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Size = New System.Drawing.Size(800, 30)
        Me.TopPanel.Name = "TopPanel"
        '
        'VersionLabel
        '
        Me.VersionLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.VersionLabel.Location = New System.Drawing.Point(3, 5)
        Me.VersionLabel.Size = New System.Drawing.Size(182, 25)
        Me.VersionLabel.Text = "FWTouch vX.X.XX"
        Me.VersionLabel.Name = "VersionLabel"
        '
        'DateTimeLabel
        '
        Me.DateTimeLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.DateTimeLabel.Location = New System.Drawing.Point(568, 6)
        Me.DateTimeLabel.Size = New System.Drawing.Size(225, 25)
        Me.DateTimeLabel.Text = "DateTime"
        Me.DateTimeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.DateTimeLabel.Name = "DateTimeLabel"
        '
        'FormLabel
        '
        Me.FormLabel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.FormLabel.Location = New System.Drawing.Point(238, 2)
        Me.FormLabel.Size = New System.Drawing.Size(323, 27)
        Me.FormLabel.Text = "Home"
        Me.FormLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.FormLabel.Name = "FormLabel"
        '
        'InfoLabel
        '
        Me.InfoLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.InfoLabel.BackColor = System.Drawing.Color.Navy
        Me.InfoLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.InfoLabel.ForeColor = System.Drawing.Color.White
        Me.InfoLabel.Location = New System.Drawing.Point(0, 30)
        Me.InfoLabel.Size = New System.Drawing.Size(800, 30)
        Me.InfoLabel.Text = "InfoLabel"
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.InfoLabel.Name = "InfoLabel"
        '
        'UserLabel
        '
        Me.UserLabel.Font = New System.Drawing.Font("Arial", 22.0!, System.Drawing.FontStyle.Bold)
        Me.UserLabel.Location = New System.Drawing.Point(40, 80)
        Me.UserLabel.Size = New System.Drawing.Size(720, 40)
        Me.UserLabel.Text = ""
        Me.UserLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.UserLabel.Name = "UserLabel"
        '
        'CompanyLabel
        '
        Me.CompanyLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular)
        Me.CompanyLabel.Location = New System.Drawing.Point(40, 125)
        Me.CompanyLabel.Size = New System.Drawing.Size(720, 36)
        Me.CompanyLabel.Text = ""
        Me.CompanyLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CompanyLabel.Name = "CompanyLabel"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Location = New System.Drawing.Point(70, 200)
        Me.Panel1.Size = New System.Drawing.Size(130, 130)
        Me.Panel1.Name = "Panel1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox1.Size = New System.Drawing.Size(120, 120)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.Name = "PictureBox1"
        '
        'PanelLabel1
        '
        Me.PanelLabel1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PanelLabel1.Location = New System.Drawing.Point(55, 335)
        Me.PanelLabel1.Size = New System.Drawing.Size(160, 48)
        Me.PanelLabel1.Text = ""
        Me.PanelLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.PanelLabel1.Name = "PanelLabel1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PictureBox2)
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Location = New System.Drawing.Point(240, 200)
        Me.Panel2.Size = New System.Drawing.Size(130, 130)
        Me.Panel2.Name = "Panel2"
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox2.Size = New System.Drawing.Size(120, 120)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.Name = "PictureBox2"
        '
        'PanelLabel2
        '
        Me.PanelLabel2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PanelLabel2.Location = New System.Drawing.Point(225, 335)
        Me.PanelLabel2.Size = New System.Drawing.Size(160, 48)
        Me.PanelLabel2.Text = ""
        Me.PanelLabel2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.PanelLabel2.Name = "PanelLabel2"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PictureBox3)
        Me.Panel3.BackColor = System.Drawing.Color.Silver
        Me.Panel3.Location = New System.Drawing.Point(410, 200)
        Me.Panel3.Size = New System.Drawing.Size(130, 130)
        Me.Panel3.Name = "Panel3"
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox3.Size = New System.Drawing.Size(120, 120)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.Name = "PictureBox3"
        '
        'PanelLabel3
        '
        Me.PanelLabel3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PanelLabel3.Location = New System.Drawing.Point(395, 335)
        Me.PanelLabel3.Size = New System.Drawing.Size(160, 48)
        Me.PanelLabel3.Text = ""
        Me.PanelLabel3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.PanelLabel3.Name = "PanelLabel3"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PictureBox4)
        Me.Panel4.BackColor = System.Drawing.Color.Silver
        Me.Panel4.Location = New System.Drawing.Point(580, 200)
        Me.Panel4.Size = New System.Drawing.Size(130, 130)
        Me.Panel4.Name = "Panel4"
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox4.Size = New System.Drawing.Size(120, 120)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.Name = "PictureBox4"
        '
        'PanelLabel4
        '
        Me.PanelLabel4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PanelLabel4.Location = New System.Drawing.Point(565, 335)
        Me.PanelLabel4.Size = New System.Drawing.Size(160, 48)
        Me.PanelLabel4.Text = ""
        Me.PanelLabel4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.PanelLabel4.Name = "PanelLabel4"
        '
        'USBbox
        '
        Me.USBbox.BackColor = System.Drawing.Color.Navy
        Me.USBbox.Location = New System.Drawing.Point(752, 432)
        Me.USBbox.Size = New System.Drawing.Size(40, 40)
        Me.USBbox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.USBbox.Visible = False
        Me.USBbox.Name = "USBbox"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'HomeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.Controls.Add(Me.USBbox)
        Me.Controls.Add(Me.PanelLabel4)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.PanelLabel3)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.PanelLabel2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PanelLabel1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CompanyLabel)
        Me.Controls.Add(Me.UserLabel)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.TopPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "HomeForm"
        Me.Text = "Home"
        Me.TopPanel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents UserLabel As System.Windows.Forms.Label
    Friend WithEvents CompanyLabel As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelLabel1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelLabel2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelLabel3 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelLabel4 As System.Windows.Forms.Label
    Friend WithEvents USBbox As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
