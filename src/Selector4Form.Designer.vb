<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Selector4Form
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
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.DateTimeLabel = New System.Windows.Forms.Label()
        Me.FormLabel = New System.Windows.Forms.Label()
        Me.ColumnPanel = New System.Windows.Forms.Panel()
        Me.ColumnLabel5 = New System.Windows.Forms.Label()
        Me.ColumnLabel4 = New System.Windows.Forms.Label()
        Me.ColumnLabel3 = New System.Windows.Forms.Label()
        Me.ColumnLabel1 = New System.Windows.Forms.Label()
        Me.ColumnLabel2 = New System.Windows.Forms.Label()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.LeftArrowPanel = New System.Windows.Forms.Panel()
        Me.LeftArrowPictureBox = New System.Windows.Forms.PictureBox()
        Me.RightArrowPanel = New System.Windows.Forms.Panel()
        Me.RightArrowPictureBox = New System.Windows.Forms.PictureBox()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.PicturePanel3 = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PicturePanel2 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PicturePanel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PicturePanel4 = New System.Windows.Forms.Panel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PicturePanel5 = New System.Windows.Forms.Panel()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.USBbox = New System.Windows.Forms.PictureBox()
        Me.TopPanel.SuspendLayout()
        Me.ColumnPanel.SuspendLayout()
        Me.LeftArrowPanel.SuspendLayout()
        Me.RightArrowPanel.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.PicturePanel3.SuspendLayout()
        Me.PicturePanel2.SuspendLayout()
        Me.PicturePanel1.SuspendLayout()
        Me.PicturePanel4.SuspendLayout()
        Me.PicturePanel5.SuspendLayout()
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
        '
        'VersionLabel
        '
        Me.VersionLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.VersionLabel.Location = New System.Drawing.Point(3, 5)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(193, 25)
        Me.VersionLabel.Text = "FWTouch vX.X.XX"
        '
        'DateTimeLabel
        '
        Me.DateTimeLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.DateTimeLabel.Location = New System.Drawing.Point(582, 6)
        Me.DateTimeLabel.Name = "DateTimeLabel"
        Me.DateTimeLabel.Size = New System.Drawing.Size(211, 25)
        Me.DateTimeLabel.Text = "DateTime"
        Me.DateTimeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FormLabel
        '
        Me.FormLabel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.FormLabel.Location = New System.Drawing.Point(202, 2)
        Me.FormLabel.Name = "FormLabel"
        Me.FormLabel.Size = New System.Drawing.Size(400, 27)
        Me.FormLabel.Text = "FormLabel"
        Me.FormLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ColumnPanel
        '
        Me.ColumnPanel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ColumnPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.ColumnPanel.Controls.Add(Me.ColumnLabel5)
        Me.ColumnPanel.Controls.Add(Me.ColumnLabel4)
        Me.ColumnPanel.Controls.Add(Me.ColumnLabel3)
        Me.ColumnPanel.Controls.Add(Me.ColumnLabel1)
        Me.ColumnPanel.Controls.Add(Me.ColumnLabel2)
        Me.ColumnPanel.Location = New System.Drawing.Point(0, 61)
        Me.ColumnPanel.Name = "ColumnPanel"
        Me.ColumnPanel.Size = New System.Drawing.Size(800, 30)
        '
        'ColumnLabel5
        '
        Me.ColumnLabel5.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.ColumnLabel5.Location = New System.Drawing.Point(597, 1)
        Me.ColumnLabel5.Name = "ColumnLabel5"
        Me.ColumnLabel5.Size = New System.Drawing.Size(196, 26)
        Me.ColumnLabel5.Text = "Col5"
        '
        'ColumnLabel4
        '
        Me.ColumnLabel4.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.ColumnLabel4.Location = New System.Drawing.Point(494, 1)
        Me.ColumnLabel4.Name = "ColumnLabel4"
        Me.ColumnLabel4.Size = New System.Drawing.Size(79, 26)
        Me.ColumnLabel4.Text = "Col4"
        '
        'ColumnLabel3
        '
        Me.ColumnLabel3.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.ColumnLabel3.Location = New System.Drawing.Point(292, 1)
        Me.ColumnLabel3.Name = "ColumnLabel3"
        Me.ColumnLabel3.Size = New System.Drawing.Size(196, 26)
        Me.ColumnLabel3.Text = "Col3"
        '
        'ColumnLabel1
        '
        Me.ColumnLabel1.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.ColumnLabel1.Location = New System.Drawing.Point(5, 1)
        Me.ColumnLabel1.Name = "ColumnLabel1"
        Me.ColumnLabel1.Size = New System.Drawing.Size(196, 26)
        Me.ColumnLabel1.Text = "Col1"
        '
        'ColumnLabel2
        '
        Me.ColumnLabel2.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.ColumnLabel2.Location = New System.Drawing.Point(207, 1)
        Me.ColumnLabel2.Name = "ColumnLabel2"
        Me.ColumnLabel2.Size = New System.Drawing.Size(79, 26)
        Me.ColumnLabel2.Text = "Col2"
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.Color.Black
        Me.Panel15.Location = New System.Drawing.Point(0, 343)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(800, 3)
        '
        'LeftArrowPanel
        '
        Me.LeftArrowPanel.Controls.Add(Me.LeftArrowPictureBox)
        Me.LeftArrowPanel.Location = New System.Drawing.Point(630, 355)
        Me.LeftArrowPanel.Name = "LeftArrowPanel"
        Me.LeftArrowPanel.Size = New System.Drawing.Size(70, 115)
        '
        'LeftArrowPictureBox
        '
        Me.LeftArrowPictureBox.Location = New System.Drawing.Point(5, 5)
        Me.LeftArrowPictureBox.Name = "LeftArrowPictureBox"
        Me.LeftArrowPictureBox.Size = New System.Drawing.Size(60, 105)
        Me.LeftArrowPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'RightArrowPanel
        '
        Me.RightArrowPanel.Controls.Add(Me.RightArrowPictureBox)
        Me.RightArrowPanel.Location = New System.Drawing.Point(720, 355)
        Me.RightArrowPanel.Name = "RightArrowPanel"
        Me.RightArrowPanel.Size = New System.Drawing.Size(70, 115)
        '
        'RightArrowPictureBox
        '
        Me.RightArrowPictureBox.Location = New System.Drawing.Point(5, 5)
        Me.RightArrowPictureBox.Name = "RightArrowPictureBox"
        Me.RightArrowPictureBox.Size = New System.Drawing.Size(60, 105)
        Me.RightArrowPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'InfoLabel
        '
        Me.InfoLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.InfoLabel.BackColor = System.Drawing.Color.Navy
        Me.InfoLabel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.InfoLabel.ForeColor = System.Drawing.Color.White
        Me.InfoLabel.Location = New System.Drawing.Point(0, 31)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(800, 30)
        Me.InfoLabel.Text = "InfoLabel"
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.White
        Me.Panel10.Controls.Add(Me.Label20)
        Me.Panel10.Controls.Add(Me.Label50)
        Me.Panel10.Controls.Add(Me.Label40)
        Me.Panel10.Controls.Add(Me.Label30)
        Me.Panel10.Controls.Add(Me.Label10)
        Me.Panel10.Location = New System.Drawing.Point(0, 97)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(800, 60)
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.Location = New System.Drawing.Point(205, 15)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(80, 33)
        Me.Label20.Text = "Label20"
        '
        'Label50
        '
        Me.Label50.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label50.Location = New System.Drawing.Point(597, 13)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(196, 35)
        Me.Label50.Text = "Label50"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label40.Location = New System.Drawing.Point(494, 13)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(97, 33)
        Me.Label40.Text = "Label40"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label30.Location = New System.Drawing.Point(292, 13)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(196, 35)
        Me.Label30.Text = "Label30"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(3, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(196, 35)
        Me.Label10.Text = "Label10"
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Panel11.Controls.Add(Me.Label21)
        Me.Panel11.Controls.Add(Me.Label51)
        Me.Panel11.Controls.Add(Me.Label41)
        Me.Panel11.Controls.Add(Me.Label31)
        Me.Panel11.Controls.Add(Me.Label11)
        Me.Panel11.Location = New System.Drawing.Point(0, 157)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(800, 60)
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.Location = New System.Drawing.Point(205, 13)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 33)
        Me.Label21.Text = "Label21"
        '
        'Label51
        '
        Me.Label51.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label51.Location = New System.Drawing.Point(597, 13)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(196, 35)
        Me.Label51.Text = "Label51"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label41.Location = New System.Drawing.Point(494, 13)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(97, 33)
        Me.Label41.Text = "Label41"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label31.Location = New System.Drawing.Point(292, 13)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(196, 35)
        Me.Label31.Text = "Label31"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(5, 13)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(196, 35)
        Me.Label11.Text = "Label11"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.Location = New System.Drawing.Point(5, 13)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(196, 35)
        Me.Label13.Text = "Label13"
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Panel13.Controls.Add(Me.Label23)
        Me.Panel13.Controls.Add(Me.Label53)
        Me.Panel13.Controls.Add(Me.Label43)
        Me.Panel13.Controls.Add(Me.Label33)
        Me.Panel13.Controls.Add(Me.Label13)
        Me.Panel13.Location = New System.Drawing.Point(0, 277)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(800, 60)
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label23.Location = New System.Drawing.Point(205, 13)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 33)
        Me.Label23.Text = "Label23"
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label53.Location = New System.Drawing.Point(597, 13)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(196, 35)
        Me.Label53.Text = "Label53"
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label43.Location = New System.Drawing.Point(494, 13)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(97, 33)
        Me.Label43.Text = "Label43"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label33.Location = New System.Drawing.Point(292, 13)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(196, 35)
        Me.Label33.Text = "Label33"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(5, 13)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(196, 35)
        Me.Label12.Text = "Label12"
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.White
        Me.Panel12.Controls.Add(Me.Label22)
        Me.Panel12.Controls.Add(Me.Label52)
        Me.Panel12.Controls.Add(Me.Label42)
        Me.Panel12.Controls.Add(Me.Label32)
        Me.Panel12.Controls.Add(Me.Label12)
        Me.Panel12.Location = New System.Drawing.Point(0, 217)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(800, 60)
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label22.Location = New System.Drawing.Point(205, 13)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 33)
        Me.Label22.Text = "Label22"
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label52.Location = New System.Drawing.Point(597, 13)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(196, 35)
        Me.Label52.Text = "Label52"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label42.Location = New System.Drawing.Point(494, 13)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(97, 33)
        Me.Label42.Text = "Label42"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label32.Location = New System.Drawing.Point(292, 13)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(196, 35)
        Me.Label32.Text = "Label32"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.Black
        Me.Panel14.Location = New System.Drawing.Point(0, 92)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(800, 3)
        '
        'PicturePanel3
        '
        Me.PicturePanel3.Controls.Add(Me.PictureBox3)
        Me.PicturePanel3.Location = New System.Drawing.Point(247, 355)
        Me.PicturePanel3.Name = "PicturePanel3"
        Me.PicturePanel3.Size = New System.Drawing.Size(115, 115)
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicturePanel2
        '
        Me.PicturePanel2.Controls.Add(Me.PictureBox2)
        Me.PicturePanel2.Location = New System.Drawing.Point(126, 355)
        Me.PicturePanel2.Name = "PicturePanel2"
        Me.PicturePanel2.Size = New System.Drawing.Size(115, 115)
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicturePanel1
        '
        Me.PicturePanel1.Controls.Add(Me.PictureBox1)
        Me.PicturePanel1.Location = New System.Drawing.Point(5, 355)
        Me.PicturePanel1.Name = "PicturePanel1"
        Me.PicturePanel1.Size = New System.Drawing.Size(115, 115)
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicturePanel4
        '
        Me.PicturePanel4.Controls.Add(Me.PictureBox4)
        Me.PicturePanel4.Location = New System.Drawing.Point(368, 355)
        Me.PicturePanel4.Name = "PicturePanel4"
        Me.PicturePanel4.Size = New System.Drawing.Size(115, 115)
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicturePanel5
        '
        Me.PicturePanel5.Controls.Add(Me.PictureBox5)
        Me.PicturePanel5.Location = New System.Drawing.Point(489, 355)
        Me.PicturePanel5.Name = "PicturePanel5"
        Me.PicturePanel5.Size = New System.Drawing.Size(115, 115)
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'USBbox
        '
        Me.USBbox.BackColor = System.Drawing.Color.Navy
        Me.USBbox.Location = New System.Drawing.Point(680, 31)
        Me.USBbox.Name = "USBbox"
        Me.USBbox.Size = New System.Drawing.Size(120, 30)
        Me.USBbox.Visible = False
        '
        'Selector4Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.USBbox)
        Me.Controls.Add(Me.PicturePanel5)
        Me.Controls.Add(Me.PicturePanel4)
        Me.Controls.Add(Me.PicturePanel3)
        Me.Controls.Add(Me.PicturePanel2)
        Me.Controls.Add(Me.PicturePanel1)
        Me.Controls.Add(Me.Panel14)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.ColumnPanel)
        Me.Controls.Add(Me.Panel15)
        Me.Controls.Add(Me.LeftArrowPanel)
        Me.Controls.Add(Me.RightArrowPanel)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel11)
        Me.Controls.Add(Me.Panel13)
        Me.Controls.Add(Me.Panel12)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Selector4Form"
        Me.Text = "Selector4"
        Me.TopPanel.ResumeLayout(False)
        Me.ColumnPanel.ResumeLayout(False)
        Me.LeftArrowPanel.ResumeLayout(False)
        Me.RightArrowPanel.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.PicturePanel3.ResumeLayout(False)
        Me.PicturePanel2.ResumeLayout(False)
        Me.PicturePanel1.ResumeLayout(False)
        Me.PicturePanel4.ResumeLayout(False)
        Me.PicturePanel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents ColumnPanel As System.Windows.Forms.Panel
    Friend WithEvents ColumnLabel1 As System.Windows.Forms.Label
    Friend WithEvents ColumnLabel2 As System.Windows.Forms.Label
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents LeftArrowPanel As System.Windows.Forms.Panel
    Friend WithEvents LeftArrowPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents RightArrowPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents RightArrowPanel As System.Windows.Forms.Panel
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents ColumnLabel3 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents ColumnLabel5 As System.Windows.Forms.Label
    Friend WithEvents ColumnLabel4 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents PicturePanel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PicturePanel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicturePanel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PicturePanel4 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PicturePanel5 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents USBbox As System.Windows.Forms.PictureBox
End Class
