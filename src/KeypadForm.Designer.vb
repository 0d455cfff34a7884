<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeypadForm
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
        Me.PromptLabel = New System.Windows.Forms.Label
        Me.EntryLabel = New System.Windows.Forms.Label
        Me.Key7Panel = New System.Windows.Forms.Panel
        Me.Key7 = New System.Windows.Forms.PictureBox
        Me.Key8Panel = New System.Windows.Forms.Panel
        Me.Key8 = New System.Windows.Forms.PictureBox
        Me.Key9Panel = New System.Windows.Forms.Panel
        Me.Key9 = New System.Windows.Forms.PictureBox
        Me.KeyClearPanel = New System.Windows.Forms.Panel
        Me.KeyClear = New System.Windows.Forms.PictureBox
        Me.Key4Panel = New System.Windows.Forms.Panel
        Me.Key4 = New System.Windows.Forms.PictureBox
        Me.Key5Panel = New System.Windows.Forms.Panel
        Me.Key5 = New System.Windows.Forms.PictureBox
        Me.Key6Panel = New System.Windows.Forms.Panel
        Me.Key6 = New System.Windows.Forms.PictureBox
        Me.KeyEscPanel = New System.Windows.Forms.Panel
        Me.KeyEsc = New System.Windows.Forms.PictureBox
        Me.Key1Panel = New System.Windows.Forms.Panel
        Me.Key1 = New System.Windows.Forms.PictureBox
        Me.Key2Panel = New System.Windows.Forms.Panel
        Me.Key2 = New System.Windows.Forms.PictureBox
        Me.Key3Panel = New System.Windows.Forms.Panel
        Me.Key3 = New System.Windows.Forms.PictureBox
        Me.KeyEnterPanel = New System.Windows.Forms.Panel
        Me.KeyEnter = New System.Windows.Forms.PictureBox
        Me.Key0Panel = New System.Windows.Forms.Panel
        Me.Key0 = New System.Windows.Forms.PictureBox
        Me.KeyDecPanel = New System.Windows.Forms.Panel
        Me.KeyDec = New System.Windows.Forms.PictureBox
        Me.TopPanel.SuspendLayout()
        Me.Key7Panel.SuspendLayout()
        Me.Key8Panel.SuspendLayout()
        Me.Key9Panel.SuspendLayout()
        Me.KeyClearPanel.SuspendLayout()
        Me.Key4Panel.SuspendLayout()
        Me.Key5Panel.SuspendLayout()
        Me.Key6Panel.SuspendLayout()
        Me.KeyEscPanel.SuspendLayout()
        Me.Key1Panel.SuspendLayout()
        Me.Key2Panel.SuspendLayout()
        Me.Key3Panel.SuspendLayout()
        Me.KeyEnterPanel.SuspendLayout()
        Me.Key0Panel.SuspendLayout()
        Me.KeyDecPanel.SuspendLayout()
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
        Me.FormLabel.Text = "Keypad"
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
        'PromptLabel
        '
        Me.PromptLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.PromptLabel.Location = New System.Drawing.Point(20, 70)
        Me.PromptLabel.Size = New System.Drawing.Size(760, 36)
        Me.PromptLabel.Text = "PromptLabel"
        Me.PromptLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.PromptLabel.Name = "PromptLabel"
        '
        'EntryLabel
        '
        Me.EntryLabel.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold)
        Me.EntryLabel.Location = New System.Drawing.Point(250, 110)
        Me.EntryLabel.Size = New System.Drawing.Size(300, 44)
        Me.EntryLabel.Text = "0"
        Me.EntryLabel.BackColor = System.Drawing.Color.White
        Me.EntryLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.EntryLabel.Name = "EntryLabel"
        '
        'Key7Panel
        '
        Me.Key7Panel.Controls.Add(Me.Key7)
        Me.Key7Panel.BackColor = System.Drawing.Color.Silver
        Me.Key7Panel.Location = New System.Drawing.Point(220, 162)
        Me.Key7Panel.Size = New System.Drawing.Size(86, 74)
        Me.Key7Panel.Name = "Key7Panel"
        '
        'Key7
        '
        Me.Key7.Location = New System.Drawing.Point(5, 5)
        Me.Key7.Size = New System.Drawing.Size(76, 64)
        Me.Key7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Key7.Name = "Key7"
        '
        'Key8Panel
        '
        Me.Key8Panel.Controls.Add(Me.Key8)
        Me.Key8Panel.BackColor = System.Drawing.Color.Silver
        Me.Key8Panel.Location = New System.Drawing.Point(312, 162)
        Me.Key8Panel.Size = New System.Drawing.Size(86, 74)
        Me.Key8Panel.Name = "Key8Panel"
        '
        'Key8
        '
        Me.Key8.Location = New System.Drawing.Point(5, 5)
        Me.Key8.Size = New System.Drawing.Size(76, 64)
        Me.Key8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Key8.Name = "Key8"
        '
        'Key9Panel
        '
        Me.Key9Panel.Controls.Add(Me.Key9)
        Me.Key9Panel.BackColor = System.Drawing.Color.Silver
        Me.Key9Panel.Location = New System.Drawing.Point(404, 162)
        Me.Key9Panel.Size = New System.Drawing.Size(86, 74)
        Me.Key9Panel.Name = "Key9Panel"
        '
        'Key9
        '
        Me.Key9.Location = New System.Drawing.Point(5, 5)
        Me.Key9.Size = New System.Drawing.Size(76, 64)
        Me.Key9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Key9.Name = "Key9"
        '
        'KeyClearPanel
        '
        Me.KeyClearPanel.Controls.Add(Me.KeyClear)
        Me.KeyClearPanel.BackColor = System.Drawing.Color.Silver
        Me.KeyClearPanel.Location = New System.Drawing.Point(496, 162)
        Me.KeyClearPanel.Size = New System.Drawing.Size(86, 74)
        Me.KeyClearPanel.Name = "KeyClearPanel"
        '
        'KeyClear
        '
        Me.KeyClear.Location = New System.Drawing.Point(5, 5)
        Me.KeyClear.Size = New System.Drawing.Size(76, 64)
        Me.KeyClear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.KeyClear.Name = "KeyClear"
        '
        'Key4Panel
        '
        Me.Key4Panel.Controls.Add(Me.Key4)
        Me.Key4Panel.BackColor = System.Drawing.Color.Silver
        Me.Key4Panel.Location = New System.Drawing.Point(220, 240)
        Me.Key4Panel.Size = New System.Drawing.Size(86, 74)
        Me.Key4Panel.Name = "Key4Panel"
        '
        'Key4
        '
        Me.Key4.Location = New System.Drawing.Point(5, 5)
        Me.Key4.Size = New System.Drawing.Size(76, 64)
        Me.Key4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Key4.Name = "Key4"
        '
        'Key5Panel
        '
        Me.Key5Panel.Controls.Add(Me.Key5)
        Me.Key5Panel.BackColor = System.Drawing.Color.Silver
        Me.Key5Panel.Location = New System.Drawing.Point(312, 240)
        Me.Key5Panel.Size = New System.Drawing.Size(86, 74)
        Me.Key5Panel.Name = "Key5Panel"
        '
        'Key5
        '
        Me.Key5.Location = New System.Drawing.Point(5, 5)
        Me.Key5.Size = New System.Drawing.Size(76, 64)
        Me.Key5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Key5.Name = "Key5"
        '
        'Key6Panel
        '
        Me.Key6Panel.Controls.Add(Me.Key6)
        Me.Key6Panel.BackColor = System.Drawing.Color.Silver
        Me.Key6Panel.Location = New System.Drawing.Point(404, 240)
        Me.Key6Panel.Size = New System.Drawing.Size(86, 74)
        Me.Key6Panel.Name = "Key6Panel"
        '
        'Key6
        '
        Me.Key6.Location = New System.Drawing.Point(5, 5)
        Me.Key6.Size = New System.Drawing.Size(76, 64)
        Me.Key6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Key6.Name = "Key6"
        '
        'KeyEscPanel
        '
        Me.KeyEscPanel.Controls.Add(Me.KeyEsc)
        Me.KeyEscPanel.BackColor = System.Drawing.Color.Silver
        Me.KeyEscPanel.Location = New System.Drawing.Point(496, 240)
        Me.KeyEscPanel.Size = New System.Drawing.Size(86, 74)
        Me.KeyEscPanel.Name = "KeyEscPanel"
        '
        'KeyEsc
        '
        Me.KeyEsc.Location = New System.Drawing.Point(5, 5)
        Me.KeyEsc.Size = New System.Drawing.Size(76, 64)
        Me.KeyEsc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.KeyEsc.Name = "KeyEsc"
        '
        'Key1Panel
        '
        Me.Key1Panel.Controls.Add(Me.Key1)
        Me.Key1Panel.BackColor = System.Drawing.Color.Silver
        Me.Key1Panel.Location = New System.Drawing.Point(220, 318)
        Me.Key1Panel.Size = New System.Drawing.Size(86, 74)
        Me.Key1Panel.Name = "Key1Panel"
        '
        'Key1
        '
        Me.Key1.Location = New System.Drawing.Point(5, 5)
        Me.Key1.Size = New System.Drawing.Size(76, 64)
        Me.Key1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Key1.Name = "Key1"
        '
        'Key2Panel
        '
        Me.Key2Panel.Controls.Add(Me.Key2)
        Me.Key2Panel.BackColor = System.Drawing.Color.Silver
        Me.Key2Panel.Location = New System.Drawing.Point(312, 318)
        Me.Key2Panel.Size = New System.Drawing.Size(86, 74)
        Me.Key2Panel.Name = "Key2Panel"
        '
        'Key2
        '
        Me.Key2.Location = New System.Drawing.Point(5, 5)
        Me.Key2.Size = New System.Drawing.Size(76, 64)
        Me.Key2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Key2.Name = "Key2"
        '
        'Key3Panel
        '
        Me.Key3Panel.Controls.Add(Me.Key3)
        Me.Key3Panel.BackColor = System.Drawing.Color.Silver
        Me.Key3Panel.Location = New System.Drawing.Point(404, 318)
        Me.Key3Panel.Size = New System.Drawing.Size(86, 74)
        Me.Key3Panel.Name = "Key3Panel"
        '
        'Key3
        '
        Me.Key3.Location = New System.Drawing.Point(5, 5)
        Me.Key3.Size = New System.Drawing.Size(76, 64)
        Me.Key3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Key3.Name = "Key3"
        '
        'KeyEnterPanel
        '
        Me.KeyEnterPanel.Controls.Add(Me.KeyEnter)
        Me.KeyEnterPanel.BackColor = System.Drawing.Color.Silver
        Me.KeyEnterPanel.Location = New System.Drawing.Point(496, 318)
        Me.KeyEnterPanel.Size = New System.Drawing.Size(86, 74)
        Me.KeyEnterPanel.Name = "KeyEnterPanel"
        '
        'KeyEnter
        '
        Me.KeyEnter.Location = New System.Drawing.Point(5, 5)
        Me.KeyEnter.Size = New System.Drawing.Size(76, 64)
        Me.KeyEnter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.KeyEnter.Name = "KeyEnter"
        '
        'Key0Panel
        '
        Me.Key0Panel.Controls.Add(Me.Key0)
        Me.Key0Panel.BackColor = System.Drawing.Color.Silver
        Me.Key0Panel.Location = New System.Drawing.Point(220, 396)
        Me.Key0Panel.Size = New System.Drawing.Size(86, 74)
        Me.Key0Panel.Name = "Key0Panel"
        '
        'Key0
        '
        Me.Key0.Location = New System.Drawing.Point(5, 5)
        Me.Key0.Size = New System.Drawing.Size(76, 64)
        Me.Key0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Key0.Name = "Key0"
        '
        'KeyDecPanel
        '
        Me.KeyDecPanel.Controls.Add(Me.KeyDec)
        Me.KeyDecPanel.BackColor = System.Drawing.Color.Silver
        Me.KeyDecPanel.Location = New System.Drawing.Point(312, 396)
        Me.KeyDecPanel.Size = New System.Drawing.Size(86, 74)
        Me.KeyDecPanel.Name = "KeyDecPanel"
        '
        'KeyDec
        '
        Me.KeyDec.Location = New System.Drawing.Point(5, 5)
        Me.KeyDec.Size = New System.Drawing.Size(76, 64)
        Me.KeyDec.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.KeyDec.Name = "KeyDec"
        '
        'KeypadForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.Controls.Add(Me.KeyDecPanel)
        Me.Controls.Add(Me.Key0Panel)
        Me.Controls.Add(Me.KeyEnterPanel)
        Me.Controls.Add(Me.Key3Panel)
        Me.Controls.Add(Me.Key2Panel)
        Me.Controls.Add(Me.Key1Panel)
        Me.Controls.Add(Me.KeyEscPanel)
        Me.Controls.Add(Me.Key6Panel)
        Me.Controls.Add(Me.Key5Panel)
        Me.Controls.Add(Me.Key4Panel)
        Me.Controls.Add(Me.KeyClearPanel)
        Me.Controls.Add(Me.Key9Panel)
        Me.Controls.Add(Me.Key8Panel)
        Me.Controls.Add(Me.Key7Panel)
        Me.Controls.Add(Me.EntryLabel)
        Me.Controls.Add(Me.PromptLabel)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.TopPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "KeypadForm"
        Me.Text = "Keypad"
        Me.TopPanel.ResumeLayout(False)
        Me.Key7Panel.ResumeLayout(False)
        Me.Key8Panel.ResumeLayout(False)
        Me.Key9Panel.ResumeLayout(False)
        Me.KeyClearPanel.ResumeLayout(False)
        Me.Key4Panel.ResumeLayout(False)
        Me.Key5Panel.ResumeLayout(False)
        Me.Key6Panel.ResumeLayout(False)
        Me.KeyEscPanel.ResumeLayout(False)
        Me.Key1Panel.ResumeLayout(False)
        Me.Key2Panel.ResumeLayout(False)
        Me.Key3Panel.ResumeLayout(False)
        Me.KeyEnterPanel.ResumeLayout(False)
        Me.Key0Panel.ResumeLayout(False)
        Me.KeyDecPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents PromptLabel As System.Windows.Forms.Label
    Friend WithEvents EntryLabel As System.Windows.Forms.Label
    Friend WithEvents Key7Panel As System.Windows.Forms.Panel
    Friend WithEvents Key7 As System.Windows.Forms.PictureBox
    Friend WithEvents Key8Panel As System.Windows.Forms.Panel
    Friend WithEvents Key8 As System.Windows.Forms.PictureBox
    Friend WithEvents Key9Panel As System.Windows.Forms.Panel
    Friend WithEvents Key9 As System.Windows.Forms.PictureBox
    Friend WithEvents KeyClearPanel As System.Windows.Forms.Panel
    Friend WithEvents KeyClear As System.Windows.Forms.PictureBox
    Friend WithEvents Key4Panel As System.Windows.Forms.Panel
    Friend WithEvents Key4 As System.Windows.Forms.PictureBox
    Friend WithEvents Key5Panel As System.Windows.Forms.Panel
    Friend WithEvents Key5 As System.Windows.Forms.PictureBox
    Friend WithEvents Key6Panel As System.Windows.Forms.Panel
    Friend WithEvents Key6 As System.Windows.Forms.PictureBox
    Friend WithEvents KeyEscPanel As System.Windows.Forms.Panel
    Friend WithEvents KeyEsc As System.Windows.Forms.PictureBox
    Friend WithEvents Key1Panel As System.Windows.Forms.Panel
    Friend WithEvents Key1 As System.Windows.Forms.PictureBox
    Friend WithEvents Key2Panel As System.Windows.Forms.Panel
    Friend WithEvents Key2 As System.Windows.Forms.PictureBox
    Friend WithEvents Key3Panel As System.Windows.Forms.Panel
    Friend WithEvents Key3 As System.Windows.Forms.PictureBox
    Friend WithEvents KeyEnterPanel As System.Windows.Forms.Panel
    Friend WithEvents KeyEnter As System.Windows.Forms.PictureBox
    Friend WithEvents Key0Panel As System.Windows.Forms.Panel
    Friend WithEvents Key0 As System.Windows.Forms.PictureBox
    Friend WithEvents KeyDecPanel As System.Windows.Forms.Panel
    Friend WithEvents KeyDec As System.Windows.Forms.PictureBox
End Class
