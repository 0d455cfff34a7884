<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Selector8Form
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
        Me.ColumnLabel1 = New System.Windows.Forms.Label
        Me.Panel0 = New System.Windows.Forms.Panel
        Me.DataLabel0 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DataLabel1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.DataLabel2 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.DataLabel3 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.DataLabel4 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.DataLabel5 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.DataLabel6 = New System.Windows.Forms.Label
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.DataLabel7 = New System.Windows.Forms.Label
        Me.ColumnPanel = New System.Windows.Forms.Panel
        Me.ColumnLabel2 = New System.Windows.Forms.Label
        Me.LeftArrowPanel = New System.Windows.Forms.Panel
        Me.LeftArrowPictureBox = New System.Windows.Forms.PictureBox
        Me.RightArrowPanel = New System.Windows.Forms.Panel
        Me.RightArrowPictureBox = New System.Windows.Forms.PictureBox
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.PicturePanel4 = New System.Windows.Forms.Panel
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PicturePanel3 = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PicturePanel2 = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PicturePanel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PicturePanel5 = New System.Windows.Forms.Panel
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.USBbox = New System.Windows.Forms.PictureBox
        Me.TopPanel.SuspendLayout()
        Me.Panel0.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.ColumnPanel.SuspendLayout()
        Me.LeftArrowPanel.SuspendLayout()
        Me.RightArrowPanel.SuspendLayout()
        Me.PicturePanel4.SuspendLayout()
        Me.PicturePanel3.SuspendLayout()
        Me.PicturePanel2.SuspendLayout()
        Me.PicturePanel1.SuspendLayout()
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
        Me.TopPanel.TabIndex = 20
        '
        'VersionLabel
        '
        Me.VersionLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.VersionLabel.Location = New System.Drawing.Point(3, 5)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(194, 25)
        Me.VersionLabel.TabIndex = 0
        Me.VersionLabel.Text = "FWTouch vX.X.XX"
        '
        'DateTimeLabel
        '
        Me.DateTimeLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.DateTimeLabel.Location = New System.Drawing.Point(582, 6)
        Me.DateTimeLabel.Name = "DateTimeLabel"
        Me.DateTimeLabel.Size = New System.Drawing.Size(211, 25)
        Me.DateTimeLabel.TabIndex = 1
        Me.DateTimeLabel.Text = "DateTime"
        Me.DateTimeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FormLabel
        '
        Me.FormLabel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.FormLabel.Location = New System.Drawing.Point(203, 3)
        Me.FormLabel.Name = "FormLabel"
        Me.FormLabel.Size = New System.Drawing.Size(400, 27)
        Me.FormLabel.TabIndex = 2
        Me.FormLabel.Text = "FormLabel"
        Me.FormLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        Me.InfoLabel.TabIndex = 19
        Me.InfoLabel.Text = "InfoLabel"
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ColumnLabel1
        '
        Me.ColumnLabel1.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.ColumnLabel1.Location = New System.Drawing.Point(20, 1)
        Me.ColumnLabel1.Name = "ColumnLabel1"
        Me.ColumnLabel1.Size = New System.Drawing.Size(374, 26)
        Me.ColumnLabel1.TabIndex = 0
        Me.ColumnLabel1.Text = "Col1"
        '
        'Panel0
        '
        Me.Panel0.BackColor = System.Drawing.Color.White
        Me.Panel0.Controls.Add(Me.DataLabel0)
        Me.Panel0.Location = New System.Drawing.Point(5, 97)
        Me.Panel0.Name = "Panel0"
        Me.Panel0.Size = New System.Drawing.Size(395, 60)
        Me.Panel0.TabIndex = 18
        '
        'DataLabel0
        '
        Me.DataLabel0.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.DataLabel0.Location = New System.Drawing.Point(3, 15)
        Me.DataLabel0.Name = "DataLabel0"
        Me.DataLabel0.Size = New System.Drawing.Size(384, 35)
        Me.DataLabel0.TabIndex = 0
        Me.DataLabel0.Text = "Label0"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Panel1.Controls.Add(Me.DataLabel1)
        Me.Panel1.Location = New System.Drawing.Point(5, 157)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(395, 60)
        Me.Panel1.TabIndex = 17
        '
        'DataLabel1
        '
        Me.DataLabel1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.DataLabel1.Location = New System.Drawing.Point(5, 13)
        Me.DataLabel1.Name = "DataLabel1"
        Me.DataLabel1.Size = New System.Drawing.Size(384, 35)
        Me.DataLabel1.TabIndex = 0
        Me.DataLabel1.Text = "Label1"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.DataLabel2)
        Me.Panel2.Location = New System.Drawing.Point(5, 217)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(395, 60)
        Me.Panel2.TabIndex = 16
        '
        'DataLabel2
        '
        Me.DataLabel2.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.DataLabel2.Location = New System.Drawing.Point(5, 13)
        Me.DataLabel2.Name = "DataLabel2"
        Me.DataLabel2.Size = New System.Drawing.Size(384, 35)
        Me.DataLabel2.TabIndex = 0
        Me.DataLabel2.Text = "Label2"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Panel3.Controls.Add(Me.DataLabel3)
        Me.Panel3.Location = New System.Drawing.Point(5, 277)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(395, 60)
        Me.Panel3.TabIndex = 15
        '
        'DataLabel3
        '
        Me.DataLabel3.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.DataLabel3.Location = New System.Drawing.Point(5, 13)
        Me.DataLabel3.Name = "DataLabel3"
        Me.DataLabel3.Size = New System.Drawing.Size(384, 35)
        Me.DataLabel3.TabIndex = 0
        Me.DataLabel3.Text = "Label3"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Panel4.Controls.Add(Me.DataLabel4)
        Me.Panel4.Location = New System.Drawing.Point(405, 97)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(395, 60)
        Me.Panel4.TabIndex = 14
        '
        'DataLabel4
        '
        Me.DataLabel4.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.DataLabel4.Location = New System.Drawing.Point(5, 13)
        Me.DataLabel4.Name = "DataLabel4"
        Me.DataLabel4.Size = New System.Drawing.Size(384, 35)
        Me.DataLabel4.TabIndex = 0
        Me.DataLabel4.Text = "Label4"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.Controls.Add(Me.DataLabel5)
        Me.Panel5.Location = New System.Drawing.Point(405, 157)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(395, 60)
        Me.Panel5.TabIndex = 13
        '
        'DataLabel5
        '
        Me.DataLabel5.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.DataLabel5.Location = New System.Drawing.Point(5, 13)
        Me.DataLabel5.Name = "DataLabel5"
        Me.DataLabel5.Size = New System.Drawing.Size(384, 35)
        Me.DataLabel5.TabIndex = 0
        Me.DataLabel5.Text = "Label5"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Panel6.Controls.Add(Me.DataLabel6)
        Me.Panel6.Location = New System.Drawing.Point(405, 217)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(395, 60)
        Me.Panel6.TabIndex = 12
        '
        'DataLabel6
        '
        Me.DataLabel6.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.DataLabel6.Location = New System.Drawing.Point(5, 13)
        Me.DataLabel6.Name = "DataLabel6"
        Me.DataLabel6.Size = New System.Drawing.Size(384, 35)
        Me.DataLabel6.TabIndex = 0
        Me.DataLabel6.Text = "Label6"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.DataLabel7)
        Me.Panel7.Location = New System.Drawing.Point(405, 277)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(395, 60)
        Me.Panel7.TabIndex = 11
        '
        'DataLabel7
        '
        Me.DataLabel7.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.DataLabel7.Location = New System.Drawing.Point(5, 13)
        Me.DataLabel7.Name = "DataLabel7"
        Me.DataLabel7.Size = New System.Drawing.Size(384, 35)
        Me.DataLabel7.TabIndex = 0
        Me.DataLabel7.Text = "Label7"
        '
        'ColumnPanel
        '
        Me.ColumnPanel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ColumnPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.ColumnPanel.Controls.Add(Me.ColumnLabel1)
        Me.ColumnPanel.Controls.Add(Me.ColumnLabel2)
        Me.ColumnPanel.Location = New System.Drawing.Point(1, 61)
        Me.ColumnPanel.Name = "ColumnPanel"
        Me.ColumnPanel.Size = New System.Drawing.Size(800, 30)
        Me.ColumnPanel.TabIndex = 10
        '
        'ColumnLabel2
        '
        Me.ColumnLabel2.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.ColumnLabel2.Location = New System.Drawing.Point(415, 1)
        Me.ColumnLabel2.Name = "ColumnLabel2"
        Me.ColumnLabel2.Size = New System.Drawing.Size(373, 26)
        Me.ColumnLabel2.TabIndex = 1
        Me.ColumnLabel2.Text = "Col2"
        '
        'LeftArrowPanel
        '
        Me.LeftArrowPanel.Controls.Add(Me.LeftArrowPictureBox)
        Me.LeftArrowPanel.Location = New System.Drawing.Point(630, 355)
        Me.LeftArrowPanel.Name = "LeftArrowPanel"
        Me.LeftArrowPanel.Size = New System.Drawing.Size(70, 115)
        Me.LeftArrowPanel.TabIndex = 9
        '
        'LeftArrowPictureBox
        '
        Me.LeftArrowPictureBox.Location = New System.Drawing.Point(5, 5)
        Me.LeftArrowPictureBox.Name = "LeftArrowPictureBox"
        Me.LeftArrowPictureBox.Size = New System.Drawing.Size(60, 105)
        Me.LeftArrowPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LeftArrowPictureBox.TabIndex = 0
        Me.LeftArrowPictureBox.TabStop = False
        '
        'RightArrowPanel
        '
        Me.RightArrowPanel.Controls.Add(Me.RightArrowPictureBox)
        Me.RightArrowPanel.Location = New System.Drawing.Point(720, 355)
        Me.RightArrowPanel.Name = "RightArrowPanel"
        Me.RightArrowPanel.Size = New System.Drawing.Size(70, 115)
        Me.RightArrowPanel.TabIndex = 8
        '
        'RightArrowPictureBox
        '
        Me.RightArrowPictureBox.Location = New System.Drawing.Point(5, 5)
        Me.RightArrowPictureBox.Name = "RightArrowPictureBox"
        Me.RightArrowPictureBox.Size = New System.Drawing.Size(60, 105)
        Me.RightArrowPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.RightArrowPictureBox.TabIndex = 0
        Me.RightArrowPictureBox.TabStop = False
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.Black
        Me.Panel10.Location = New System.Drawing.Point(0, 343)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(800, 3)
        Me.Panel10.TabIndex = 7
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.Black
        Me.Panel11.Location = New System.Drawing.Point(0, 91)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(800, 3)
        Me.Panel11.TabIndex = 6
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'PicturePanel4
        '
        Me.PicturePanel4.Controls.Add(Me.PictureBox4)
        Me.PicturePanel4.Location = New System.Drawing.Point(368, 355)
        Me.PicturePanel4.Name = "PicturePanel4"
        Me.PicturePanel4.Size = New System.Drawing.Size(115, 115)
        Me.PicturePanel4.TabIndex = 2
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 0
        Me.PictureBox4.TabStop = False
        '
        'PicturePanel3
        '
        Me.PicturePanel3.Controls.Add(Me.PictureBox3)
        Me.PicturePanel3.Location = New System.Drawing.Point(247, 355)
        Me.PicturePanel3.Name = "PicturePanel3"
        Me.PicturePanel3.Size = New System.Drawing.Size(115, 115)
        Me.PicturePanel3.TabIndex = 3
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 0
        Me.PictureBox3.TabStop = False
        '
        'PicturePanel2
        '
        Me.PicturePanel2.Controls.Add(Me.PictureBox2)
        Me.PicturePanel2.Location = New System.Drawing.Point(126, 355)
        Me.PicturePanel2.Name = "PicturePanel2"
        Me.PicturePanel2.Size = New System.Drawing.Size(115, 115)
        Me.PicturePanel2.TabIndex = 4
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
        'PicturePanel1
        '
        Me.PicturePanel1.Controls.Add(Me.PictureBox1)
        Me.PicturePanel1.Location = New System.Drawing.Point(5, 355)
        Me.PicturePanel1.Name = "PicturePanel1"
        Me.PicturePanel1.Size = New System.Drawing.Size(115, 115)
        Me.PicturePanel1.TabIndex = 5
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
        'PicturePanel5
        '
        Me.PicturePanel5.Controls.Add(Me.PictureBox5)
        Me.PicturePanel5.Location = New System.Drawing.Point(489, 355)
        Me.PicturePanel5.Name = "PicturePanel5"
        Me.PicturePanel5.Size = New System.Drawing.Size(115, 115)
        Me.PicturePanel5.TabIndex = 1
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(105, 105)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 0
        Me.PictureBox5.TabStop = False
        '
        'USBbox
        '
        Me.USBbox.BackColor = System.Drawing.Color.Navy
        Me.USBbox.Location = New System.Drawing.Point(680, 31)
        Me.USBbox.Name = "USBbox"
        Me.USBbox.Size = New System.Drawing.Size(120, 30)
        Me.USBbox.TabIndex = 0
        Me.USBbox.TabStop = False
        Me.USBbox.Visible = False
        '
        'Selector8Form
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
        Me.Controls.Add(Me.Panel11)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.RightArrowPanel)
        Me.Controls.Add(Me.LeftArrowPanel)
        Me.Controls.Add(Me.ColumnPanel)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel0)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.TopPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Selector8Form"
        Me.Text = "Selector8"
        Me.TopPanel.ResumeLayout(False)
        Me.Panel0.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.ColumnPanel.ResumeLayout(False)
        Me.LeftArrowPanel.ResumeLayout(False)
        Me.RightArrowPanel.ResumeLayout(False)
        Me.PicturePanel4.ResumeLayout(False)
        Me.PicturePanel3.ResumeLayout(False)
        Me.PicturePanel2.ResumeLayout(False)
        Me.PicturePanel1.ResumeLayout(False)
        Me.PicturePanel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents ColumnLabel1 As System.Windows.Forms.Label
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents LeftArrowPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ColumnPanel As System.Windows.Forms.Panel
    Friend WithEvents RightArrowPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents DataLabel0 As System.Windows.Forms.Label
    Friend WithEvents DataLabel1 As System.Windows.Forms.Label
    Friend WithEvents DataLabel2 As System.Windows.Forms.Label
    Friend WithEvents DataLabel3 As System.Windows.Forms.Label
    Friend WithEvents DataLabel4 As System.Windows.Forms.Label
    Friend WithEvents DataLabel5 As System.Windows.Forms.Label
    Friend WithEvents DataLabel6 As System.Windows.Forms.Label
    Friend WithEvents DataLabel7 As System.Windows.Forms.Label
    Friend WithEvents LeftArrowPanel As System.Windows.Forms.Panel
    Friend WithEvents RightArrowPanel As System.Windows.Forms.Panel
    Friend WithEvents ColumnLabel2 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PicturePanel4 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PicturePanel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PicturePanel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicturePanel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PicturePanel5 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents USBbox As System.Windows.Forms.PictureBox
End Class
