<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScaleOnlyForm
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
        Me.WeightDisplayControl1 = New M3060.Controls.WeightDisplayControl()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.DateTimeLabel = New System.Windows.Forms.Label()
        Me.FormLabel = New System.Windows.Forms.Label()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.USBbox = New System.Windows.Forms.PictureBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TopPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'WeightDisplayControl1
        '
        Me.WeightDisplayControl1.Location = New System.Drawing.Point(27, 75)
        Me.WeightDisplayControl1.Name = "WeightDisplayControl1"
        Me.WeightDisplayControl1.Size = New System.Drawing.Size(744, 171)
        Me.WeightDisplayControl1.TabIndex = 0
        '
        'VersionLabel
        '
        Me.VersionLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.VersionLabel.Location = New System.Drawing.Point(3, 6)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(169, 25)
        Me.VersionLabel.Text = "BriteBex vX.X"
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
        Me.FormLabel.Location = New System.Drawing.Point(238, 2)
        Me.FormLabel.Name = "FormLabel"
        Me.FormLabel.Size = New System.Drawing.Size(323, 27)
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
        Me.InfoLabel.Text = "InfoLabel"
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Snow
        Me.Button1.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular)
        Me.Button1.Location = New System.Drawing.Point(27, 324)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(139, 133)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Tare"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Gold
        Me.Button2.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular)
        Me.Button2.Location = New System.Drawing.Point(482, 324)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(139, 133)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Zero"
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Snow
        Me.Button3.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular)
        Me.Button3.Location = New System.Drawing.Point(179, 324)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(139, 133)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "G/N"
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Navy
        Me.Button4.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular)
        Me.Button4.ForeColor = System.Drawing.Color.White
        Me.Button4.Location = New System.Drawing.Point(632, 324)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(139, 133)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "Menu"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(27, 275)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(744, 28)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(30, 249)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 26)
        Me.Label1.Text = "0%"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(363, 249)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 26)
        Me.Label2.Text = "50%"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(691, 249)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 26)
        Me.Label3.Text = "100%"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'USBbox
        '
        Me.USBbox.BackColor = System.Drawing.Color.Navy
        Me.USBbox.Location = New System.Drawing.Point(680, 31)
        Me.USBbox.Name = "USBbox"
        Me.USBbox.Size = New System.Drawing.Size(120, 30)
        Me.USBbox.Visible = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.Snow
        Me.Button5.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular)
        Me.Button5.Location = New System.Drawing.Point(331, 324)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(139, 133)
        Me.Button5.TabIndex = 11
        Me.Button5.Text = "Hold"
        '
        'ScaleOnlyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.USBbox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.WeightDisplayControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimizeBox = False
        Me.Name = "ScaleOnlyForm"
        Me.Text = "ScaleOnly"
        Me.TopPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WeightDisplayControl1 As M3060.Controls.WeightDisplayControl
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents USBbox As System.Windows.Forms.PictureBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
End Class
