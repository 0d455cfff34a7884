<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MixStartForm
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
        Me.Caption1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Caption2 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Caption3 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Caption4 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.BackPanel = New System.Windows.Forms.Panel
        Me.BackPicture = New System.Windows.Forms.PictureBox
        Me.StartPanel = New System.Windows.Forms.Panel
        Me.StartPicture = New System.Windows.Forms.PictureBox
        Me.ExtraPanel = New System.Windows.Forms.Panel
        Me.ExtraPicture = New System.Windows.Forms.PictureBox
        Me.IngredientPreviewPanel = New System.Windows.Forms.Panel
        Me.IngredientPreviewPicture = New System.Windows.Forms.PictureBox
        Me.DropPreviewPanel = New System.Windows.Forms.Panel
        Me.DropPreviewPicture = New System.Windows.Forms.PictureBox
        Me.USBbox = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TopPanel.SuspendLayout()
        Me.BackPanel.SuspendLayout()
        Me.StartPanel.SuspendLayout()
        Me.ExtraPanel.SuspendLayout()
        Me.IngredientPreviewPanel.SuspendLayout()
        Me.DropPreviewPanel.SuspendLayout()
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
        Me.FormLabel.Text = "Start Load"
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
        'Caption1
        '
        Me.Caption1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Caption1.Location = New System.Drawing.Point(30, 80)
        Me.Caption1.Size = New System.Drawing.Size(200, 40)
        Me.Caption1.Text = ""
        Me.Caption1.ForeColor = System.Drawing.Color.Navy
        Me.Caption1.Name = "Caption1"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(240, 80)
        Me.Label1.Size = New System.Drawing.Size(530, 40)
        Me.Label1.Text = ""
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'Caption2
        '
        Me.Caption2.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Caption2.Location = New System.Drawing.Point(30, 140)
        Me.Caption2.Size = New System.Drawing.Size(200, 40)
        Me.Caption2.Text = ""
        Me.Caption2.ForeColor = System.Drawing.Color.Navy
        Me.Caption2.Name = "Caption2"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(240, 140)
        Me.Label2.Size = New System.Drawing.Size(530, 40)
        Me.Label2.Text = ""
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Name = "Label2"
        '
        'Caption3
        '
        Me.Caption3.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Caption3.Location = New System.Drawing.Point(30, 200)
        Me.Caption3.Size = New System.Drawing.Size(200, 40)
        Me.Caption3.Text = ""
        Me.Caption3.ForeColor = System.Drawing.Color.Navy
        Me.Caption3.Name = "Caption3"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(240, 200)
        Me.Label3.Size = New System.Drawing.Size(530, 40)
        Me.Label3.Text = ""
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Name = "Label3"
        '
        'Caption4
        '
        Me.Caption4.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Caption4.Location = New System.Drawing.Point(30, 260)
        Me.Caption4.Size = New System.Drawing.Size(200, 40)
        Me.Caption4.Text = ""
        Me.Caption4.ForeColor = System.Drawing.Color.Navy
        Me.Caption4.Name = "Caption4"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(240, 260)
        Me.Label4.Size = New System.Drawing.Size(530, 40)
        Me.Label4.Text = ""
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Name = "Label4"
        '
        'BackPanel
        '
        Me.BackPanel.Controls.Add(Me.BackPicture)
        Me.BackPanel.BackColor = System.Drawing.Color.Silver
        Me.BackPanel.Location = New System.Drawing.Point(40, 340)
        Me.BackPanel.Size = New System.Drawing.Size(110, 110)
        Me.BackPanel.Name = "BackPanel"
        '
        'BackPicture
        '
        Me.BackPicture.Location = New System.Drawing.Point(5, 5)
        Me.BackPicture.Size = New System.Drawing.Size(100, 100)
        Me.BackPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BackPicture.Name = "BackPicture"
        '
        'StartPanel
        '
        Me.StartPanel.Controls.Add(Me.StartPicture)
        Me.StartPanel.BackColor = System.Drawing.Color.Silver
        Me.StartPanel.Location = New System.Drawing.Point(190, 340)
        Me.StartPanel.Size = New System.Drawing.Size(110, 110)
        Me.StartPanel.Name = "StartPanel"
        '
        'StartPicture
        '
        Me.StartPicture.Location = New System.Drawing.Point(5, 5)
        Me.StartPicture.Size = New System.Drawing.Size(100, 100)
        Me.StartPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.StartPicture.Name = "StartPicture"
        '
        'ExtraPanel
        '
        Me.ExtraPanel.Controls.Add(Me.ExtraPicture)
        Me.ExtraPanel.BackColor = System.Drawing.Color.Silver
        Me.ExtraPanel.Location = New System.Drawing.Point(340, 340)
        Me.ExtraPanel.Size = New System.Drawing.Size(110, 110)
        Me.ExtraPanel.Name = "ExtraPanel"
        '
        'ExtraPicture
        '
        Me.ExtraPicture.Location = New System.Drawing.Point(5, 5)
        Me.ExtraPicture.Size = New System.Drawing.Size(100, 100)
        Me.ExtraPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ExtraPicture.Name = "ExtraPicture"
        '
        'IngredientPreviewPanel
        '
        Me.IngredientPreviewPanel.Controls.Add(Me.IngredientPreviewPicture)
        Me.IngredientPreviewPanel.BackColor = System.Drawing.Color.Silver
        Me.IngredientPreviewPanel.Location = New System.Drawing.Point(490, 340)
        Me.IngredientPreviewPanel.Size = New System.Drawing.Size(110, 110)
        Me.IngredientPreviewPanel.Name = "IngredientPreviewPanel"
        '
        'IngredientPreviewPicture
        '
        Me.IngredientPreviewPicture.Location = New System.Drawing.Point(5, 5)
        Me.IngredientPreviewPicture.Size = New System.Drawing.Size(100, 100)
        Me.IngredientPreviewPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IngredientPreviewPicture.Name = "IngredientPreviewPicture"
        '
        'DropPreviewPanel
        '
        Me.DropPreviewPanel.Controls.Add(Me.DropPreviewPicture)
        Me.DropPreviewPanel.BackColor = System.Drawing.Color.Silver
        Me.DropPreviewPanel.Location = New System.Drawing.Point(640, 340)
        Me.DropPreviewPanel.Size = New System.Drawing.Size(110, 110)
        Me.DropPreviewPanel.Name = "DropPreviewPanel"
        '
        'DropPreviewPicture
        '
        Me.DropPreviewPicture.Location = New System.Drawing.Point(5, 5)
        Me.DropPreviewPicture.Size = New System.Drawing.Size(100, 100)
        Me.DropPreviewPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.DropPreviewPicture.Name = "DropPreviewPicture"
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
        'MixStartForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.Controls.Add(Me.USBbox)
        Me.Controls.Add(Me.DropPreviewPanel)
        Me.Controls.Add(Me.IngredientPreviewPanel)
        Me.Controls.Add(Me.ExtraPanel)
        Me.Controls.Add(Me.StartPanel)
        Me.Controls.Add(Me.BackPanel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Caption4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Caption3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Caption2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Caption1)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.TopPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "MixStartForm"
        Me.Text = "Start Load"
        Me.TopPanel.ResumeLayout(False)
        Me.BackPanel.ResumeLayout(False)
        Me.StartPanel.ResumeLayout(False)
        Me.ExtraPanel.ResumeLayout(False)
        Me.IngredientPreviewPanel.ResumeLayout(False)
        Me.DropPreviewPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents Caption1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Caption2 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Caption3 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Caption4 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BackPanel As System.Windows.Forms.Panel
    Friend WithEvents BackPicture As System.Windows.Forms.PictureBox
    Friend WithEvents StartPanel As System.Windows.Forms.Panel
    Friend WithEvents StartPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ExtraPanel As System.Windows.Forms.Panel
    Friend WithEvents ExtraPicture As System.Windows.Forms.PictureBox
    Friend WithEvents IngredientPreviewPanel As System.Windows.Forms.Panel
    Friend WithEvents IngredientPreviewPicture As System.Windows.Forms.PictureBox
    Friend WithEvents DropPreviewPanel As System.Windows.Forms.Panel
    Friend WithEvents DropPreviewPicture As System.Windows.Forms.PictureBox
    Friend WithEvents USBbox As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
