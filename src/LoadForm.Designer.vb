<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadForm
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
        Me.WeightDisplayControl1 = New M3060.Controls.WeightDisplayControl
        Me.LoadNameLabel = New System.Windows.Forms.Label
        Me.ItemLabel = New System.Windows.Forms.Label
        Me.LocationLabel = New System.Windows.Forms.Label
        Me.IndexLabel = New System.Windows.Forms.Label
        Me.TargetCaption = New System.Windows.Forms.Label
        Me.TargetLabel = New System.Windows.Forms.Label
        Me.ToleranceCaption = New System.Windows.Forms.Label
        Me.ToleranceLabel = New System.Windows.Forms.Label
        Me.MixTimeCaption = New System.Windows.Forms.Label
        Me.MixTimeLabel = New System.Windows.Forms.Label
        Me.AdvancePanel = New System.Windows.Forms.Panel
        Me.AdvancePicture = New System.Windows.Forms.PictureBox
        Me.SelectDropPanel = New System.Windows.Forms.Panel
        Me.SelectDropPicture = New System.Windows.Forms.PictureBox
        Me.CleanRecipePanel = New System.Windows.Forms.Panel
        Me.CleanRecipePicture = New System.Windows.Forms.PictureBox
        Me.AbortPanel = New System.Windows.Forms.Panel
        Me.AbortPicture = New System.Windows.Forms.PictureBox
        Me.USBbox = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.TopPanel.SuspendLayout()
        Me.AdvancePanel.SuspendLayout()
        Me.SelectDropPanel.SuspendLayout()
        Me.CleanRecipePanel.SuspendLayout()
        Me.AbortPanel.SuspendLayout()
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
        Me.FormLabel.Text = "Load"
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
        'WeightDisplayControl1
        '
        Me.WeightDisplayControl1.Location = New System.Drawing.Point(20, 64)
        Me.WeightDisplayControl1.Size = New System.Drawing.Size(500, 150)
        Me.WeightDisplayControl1.Name = "WeightDisplayControl1"
        '
        'LoadNameLabel
        '
        Me.LoadNameLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LoadNameLabel.Location = New System.Drawing.Point(530, 64)
        Me.LoadNameLabel.Size = New System.Drawing.Size(250, 30)
        Me.LoadNameLabel.Text = ""
        Me.LoadNameLabel.Name = "LoadNameLabel"
        '
        'ItemLabel
        '
        Me.ItemLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.ItemLabel.Location = New System.Drawing.Point(530, 100)
        Me.ItemLabel.Size = New System.Drawing.Size(250, 34)
        Me.ItemLabel.Text = ""
        Me.ItemLabel.ForeColor = System.Drawing.Color.Navy
        Me.ItemLabel.Name = "ItemLabel"
        '
        'LocationLabel
        '
        Me.LocationLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.LocationLabel.Location = New System.Drawing.Point(530, 138)
        Me.LocationLabel.Size = New System.Drawing.Size(250, 30)
        Me.LocationLabel.Text = ""
        Me.LocationLabel.Name = "LocationLabel"
        '
        'IndexLabel
        '
        Me.IndexLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.IndexLabel.Location = New System.Drawing.Point(530, 172)
        Me.IndexLabel.Size = New System.Drawing.Size(250, 30)
        Me.IndexLabel.Text = ""
        Me.IndexLabel.Name = "IndexLabel"
        '
        'TargetCaption
        '
        Me.TargetCaption.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.TargetCaption.Location = New System.Drawing.Point(20, 222)
        Me.TargetCaption.Size = New System.Drawing.Size(200, 32)
        Me.TargetCaption.Text = ""
        Me.TargetCaption.ForeColor = System.Drawing.Color.Navy
        Me.TargetCaption.Name = "TargetCaption"
        '
        'TargetLabel
        '
        Me.TargetLabel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Regular)
        Me.TargetLabel.Location = New System.Drawing.Point(220, 222)
        Me.TargetLabel.Size = New System.Drawing.Size(300, 32)
        Me.TargetLabel.Text = ""
        Me.TargetLabel.BackColor = System.Drawing.Color.White
        Me.TargetLabel.Name = "TargetLabel"
        '
        'ToleranceCaption
        '
        Me.ToleranceCaption.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ToleranceCaption.Location = New System.Drawing.Point(20, 258)
        Me.ToleranceCaption.Size = New System.Drawing.Size(200, 32)
        Me.ToleranceCaption.Text = ""
        Me.ToleranceCaption.ForeColor = System.Drawing.Color.Navy
        Me.ToleranceCaption.Name = "ToleranceCaption"
        '
        'ToleranceLabel
        '
        Me.ToleranceLabel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Regular)
        Me.ToleranceLabel.Location = New System.Drawing.Point(220, 258)
        Me.ToleranceLabel.Size = New System.Drawing.Size(300, 32)
        Me.ToleranceLabel.Text = ""
        Me.ToleranceLabel.BackColor = System.Drawing.Color.White
        Me.ToleranceLabel.Name = "ToleranceLabel"
        '
        'MixTimeCaption
        '
        Me.MixTimeCaption.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.MixTimeCaption.Location = New System.Drawing.Point(20, 294)
        Me.MixTimeCaption.Size = New System.Drawing.Size(200, 32)
        Me.MixTimeCaption.Text = ""
        Me.MixTimeCaption.ForeColor = System.Drawing.Color.Navy
        Me.MixTimeCaption.Name = "MixTimeCaption"
        '
        'MixTimeLabel
        '
        Me.MixTimeLabel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Regular)
        Me.MixTimeLabel.Location = New System.Drawing.Point(220, 294)
        Me.MixTimeLabel.Size = New System.Drawing.Size(300, 32)
        Me.MixTimeLabel.Text = ""
        Me.MixTimeLabel.BackColor = System.Drawing.Color.White
        Me.MixTimeLabel.Name = "MixTimeLabel"
        '
        'AdvancePanel
        '
        Me.AdvancePanel.Controls.Add(Me.AdvancePicture)
        Me.AdvancePanel.BackColor = System.Drawing.Color.Silver
        Me.AdvancePanel.Location = New System.Drawing.Point(40, 340)
        Me.AdvancePanel.Size = New System.Drawing.Size(110, 110)
        Me.AdvancePanel.Name = "AdvancePanel"
        '
        'AdvancePicture
        '
        Me.AdvancePicture.Location = New System.Drawing.Point(5, 5)
        Me.AdvancePicture.Size = New System.Drawing.Size(100, 100)
        Me.AdvancePicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.AdvancePicture.Name = "AdvancePicture"
        '
        'SelectDropPanel
        '
        Me.SelectDropPanel.Controls.Add(Me.SelectDropPicture)
        Me.SelectDropPanel.BackColor = System.Drawing.Color.Silver
        Me.SelectDropPanel.Location = New System.Drawing.Point(190, 340)
        Me.SelectDropPanel.Size = New System.Drawing.Size(110, 110)
        Me.SelectDropPanel.Name = "SelectDropPanel"
        '
        'SelectDropPicture
        '
        Me.SelectDropPicture.Location = New System.Drawing.Point(5, 5)
        Me.SelectDropPicture.Size = New System.Drawing.Size(100, 100)
        Me.SelectDropPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SelectDropPicture.Name = "SelectDropPicture"
        '
        'CleanRecipePanel
        '
        Me.CleanRecipePanel.Controls.Add(Me.CleanRecipePicture)
        Me.CleanRecipePanel.BackColor = System.Drawing.Color.Silver
        Me.CleanRecipePanel.Location = New System.Drawing.Point(340, 340)
        Me.CleanRecipePanel.Size = New System.Drawing.Size(110, 110)
        Me.CleanRecipePanel.Name = "CleanRecipePanel"
        '
        'CleanRecipePicture
        '
        Me.CleanRecipePicture.Location = New System.Drawing.Point(5, 5)
        Me.CleanRecipePicture.Size = New System.Drawing.Size(100, 100)
        Me.CleanRecipePicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CleanRecipePicture.Name = "CleanRecipePicture"
        '
        'AbortPanel
        '
        Me.AbortPanel.Controls.Add(Me.AbortPicture)
        Me.AbortPanel.BackColor = System.Drawing.Color.Silver
        Me.AbortPanel.Location = New System.Drawing.Point(490, 340)
        Me.AbortPanel.Size = New System.Drawing.Size(110, 110)
        Me.AbortPanel.Name = "AbortPanel"
        '
        'AbortPicture
        '
        Me.AbortPicture.Location = New System.Drawing.Point(5, 5)
        Me.AbortPicture.Size = New System.Drawing.Size(100, 100)
        Me.AbortPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.AbortPicture.Name = "AbortPicture"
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
        'Timer2
        '
        Me.Timer2.Interval = 250
        '
        'LoadForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.Controls.Add(Me.USBbox)
        Me.Controls.Add(Me.AbortPanel)
        Me.Controls.Add(Me.CleanRecipePanel)
        Me.Controls.Add(Me.SelectDropPanel)
        Me.Controls.Add(Me.AdvancePanel)
        Me.Controls.Add(Me.MixTimeLabel)
        Me.Controls.Add(Me.MixTimeCaption)
        Me.Controls.Add(Me.ToleranceLabel)
        Me.Controls.Add(Me.ToleranceCaption)
        Me.Controls.Add(Me.TargetLabel)
        Me.Controls.Add(Me.TargetCaption)
        Me.Controls.Add(Me.IndexLabel)
        Me.Controls.Add(Me.LocationLabel)
        Me.Controls.Add(Me.ItemLabel)
        Me.Controls.Add(Me.LoadNameLabel)
        Me.Controls.Add(Me.WeightDisplayControl1)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.TopPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "LoadForm"
        Me.Text = "Load"
        Me.TopPanel.ResumeLayout(False)
        Me.AdvancePanel.ResumeLayout(False)
        Me.SelectDropPanel.ResumeLayout(False)
        Me.CleanRecipePanel.ResumeLayout(False)
        Me.AbortPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents WeightDisplayControl1 As M3060.Controls.WeightDisplayControl
    Friend WithEvents LoadNameLabel As System.Windows.Forms.Label
    Friend WithEvents ItemLabel As System.Windows.Forms.Label
    Friend WithEvents LocationLabel As System.Windows.Forms.Label
    Friend WithEvents IndexLabel As System.Windows.Forms.Label
    Friend WithEvents TargetCaption As System.Windows.Forms.Label
    Friend WithEvents TargetLabel As System.Windows.Forms.Label
    Friend WithEvents ToleranceCaption As System.Windows.Forms.Label
    Friend WithEvents ToleranceLabel As System.Windows.Forms.Label
    Friend WithEvents MixTimeCaption As System.Windows.Forms.Label
    Friend WithEvents MixTimeLabel As System.Windows.Forms.Label
    Friend WithEvents AdvancePanel As System.Windows.Forms.Panel
    Friend WithEvents AdvancePicture As System.Windows.Forms.PictureBox
    Friend WithEvents SelectDropPanel As System.Windows.Forms.Panel
    Friend WithEvents SelectDropPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CleanRecipePanel As System.Windows.Forms.Panel
    Friend WithEvents CleanRecipePicture As System.Windows.Forms.PictureBox
    Friend WithEvents AbortPanel As System.Windows.Forms.Panel
    Friend WithEvents AbortPicture As System.Windows.Forms.PictureBox
    Friend WithEvents USBbox As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
End Class
