<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectForm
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
        Me.StationaryLabel = New System.Windows.Forms.Label
        Me.ProgressLabel = New System.Windows.Forms.Label
        Me.USBbox = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TopPanel.SuspendLayout()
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
        Me.FormLabel.Text = "Load Data Request"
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
        'StationaryLabel
        '
        Me.StationaryLabel.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold)
        Me.StationaryLabel.Location = New System.Drawing.Point(40, 100)
        Me.StationaryLabel.Size = New System.Drawing.Size(720, 44)
        Me.StationaryLabel.Text = ""
        Me.StationaryLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.StationaryLabel.Name = "StationaryLabel"
        '
        'ProgressLabel
        '
        Me.ProgressLabel.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular)
        Me.ProgressLabel.Location = New System.Drawing.Point(40, 170)
        Me.ProgressLabel.Size = New System.Drawing.Size(720, 120)
        Me.ProgressLabel.Text = ""
        Me.ProgressLabel.BackColor = System.Drawing.Color.White
        Me.ProgressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ProgressLabel.Name = "ProgressLabel"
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
        'ConnectForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.Controls.Add(Me.USBbox)
        Me.Controls.Add(Me.ProgressLabel)
        Me.Controls.Add(Me.StationaryLabel)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.TopPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ConnectForm"
        Me.Text = "Connect"
        Me.TopPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents StationaryLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressLabel As System.Windows.Forms.Label
    Friend WithEvents USBbox As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
