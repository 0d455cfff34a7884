<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HistoryForm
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
        Me.SubjectLabel = New System.Windows.Forms.Label
        Me.Column1Label = New System.Windows.Forms.Label
        Me.Column2Label = New System.Windows.Forms.Label
        Me.Column3Label = New System.Windows.Forms.Label
        Me.Row1Col1 = New System.Windows.Forms.Label
        Me.Row1Col2 = New System.Windows.Forms.Label
        Me.Row1Col3 = New System.Windows.Forms.Label
        Me.Row2Col1 = New System.Windows.Forms.Label
        Me.Row2Col2 = New System.Windows.Forms.Label
        Me.Row2Col3 = New System.Windows.Forms.Label
        Me.Row3Col1 = New System.Windows.Forms.Label
        Me.Row3Col2 = New System.Windows.Forms.Label
        Me.Row3Col3 = New System.Windows.Forms.Label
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
        Me.FormLabel.Text = "History"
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
        'SubjectLabel
        '
        Me.SubjectLabel.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Bold)
        Me.SubjectLabel.Location = New System.Drawing.Point(20, 80)
        Me.SubjectLabel.Size = New System.Drawing.Size(760, 36)
        Me.SubjectLabel.Text = ""
        Me.SubjectLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.SubjectLabel.Name = "SubjectLabel"
        '
        'Column1Label
        '
        Me.Column1Label.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Column1Label.Location = New System.Drawing.Point(60, 140)
        Me.Column1Label.Size = New System.Drawing.Size(220, 34)
        Me.Column1Label.Text = ""
        Me.Column1Label.ForeColor = System.Drawing.Color.Navy
        Me.Column1Label.Name = "Column1Label"
        '
        'Column2Label
        '
        Me.Column2Label.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Column2Label.Location = New System.Drawing.Point(300, 140)
        Me.Column2Label.Size = New System.Drawing.Size(220, 34)
        Me.Column2Label.Text = ""
        Me.Column2Label.ForeColor = System.Drawing.Color.Navy
        Me.Column2Label.Name = "Column2Label"
        '
        'Column3Label
        '
        Me.Column3Label.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Column3Label.Location = New System.Drawing.Point(540, 140)
        Me.Column3Label.Size = New System.Drawing.Size(220, 34)
        Me.Column3Label.Text = ""
        Me.Column3Label.ForeColor = System.Drawing.Color.Navy
        Me.Column3Label.Name = "Column3Label"
        '
        'Row1Col1
        '
        Me.Row1Col1.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular)
        Me.Row1Col1.Location = New System.Drawing.Point(60, 190)
        Me.Row1Col1.Size = New System.Drawing.Size(220, 40)
        Me.Row1Col1.Text = ""
        Me.Row1Col1.BackColor = System.Drawing.Color.White
        Me.Row1Col1.Name = "Row1Col1"
        '
        'Row1Col2
        '
        Me.Row1Col2.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular)
        Me.Row1Col2.Location = New System.Drawing.Point(300, 190)
        Me.Row1Col2.Size = New System.Drawing.Size(220, 40)
        Me.Row1Col2.Text = ""
        Me.Row1Col2.BackColor = System.Drawing.Color.White
        Me.Row1Col2.Name = "Row1Col2"
        '
        'Row1Col3
        '
        Me.Row1Col3.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular)
        Me.Row1Col3.Location = New System.Drawing.Point(540, 190)
        Me.Row1Col3.Size = New System.Drawing.Size(220, 40)
        Me.Row1Col3.Text = ""
        Me.Row1Col3.BackColor = System.Drawing.Color.White
        Me.Row1Col3.Name = "Row1Col3"
        '
        'Row2Col1
        '
        Me.Row2Col1.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular)
        Me.Row2Col1.Location = New System.Drawing.Point(60, 250)
        Me.Row2Col1.Size = New System.Drawing.Size(220, 40)
        Me.Row2Col1.Text = ""
        Me.Row2Col1.BackColor = System.Drawing.Color.White
        Me.Row2Col1.Name = "Row2Col1"
        '
        'Row2Col2
        '
        Me.Row2Col2.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular)
        Me.Row2Col2.Location = New System.Drawing.Point(300, 250)
        Me.Row2Col2.Size = New System.Drawing.Size(220, 40)
        Me.Row2Col2.Text = ""
        Me.Row2Col2.BackColor = System.Drawing.Color.White
        Me.Row2Col2.Name = "Row2Col2"
        '
        'Row2Col3
        '
        Me.Row2Col3.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular)
        Me.Row2Col3.Location = New System.Drawing.Point(540, 250)
        Me.Row2Col3.Size = New System.Drawing.Size(220, 40)
        Me.Row2Col3.Text = ""
        Me.Row2Col3.BackColor = System.Drawing.Color.White
        Me.Row2Col3.Name = "Row2Col3"
        '
        'Row3Col1
        '
        Me.Row3Col1.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular)
        Me.Row3Col1.Location = New System.Drawing.Point(60, 310)
        Me.Row3Col1.Size = New System.Drawing.Size(220, 40)
        Me.Row3Col1.Text = ""
        Me.Row3Col1.BackColor = System.Drawing.Color.White
        Me.Row3Col1.Name = "Row3Col1"
        '
        'Row3Col2
        '
        Me.Row3Col2.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular)
        Me.Row3Col2.Location = New System.Drawing.Point(300, 310)
        Me.Row3Col2.Size = New System.Drawing.Size(220, 40)
        Me.Row3Col2.Text = ""
        Me.Row3Col2.BackColor = System.Drawing.Color.White
        Me.Row3Col2.Name = "Row3Col2"
        '
        'Row3Col3
        '
        Me.Row3Col3.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular)
        Me.Row3Col3.Location = New System.Drawing.Point(540, 310)
        Me.Row3Col3.Size = New System.Drawing.Size(220, 40)
        Me.Row3Col3.Text = ""
        Me.Row3Col3.BackColor = System.Drawing.Color.White
        Me.Row3Col3.Name = "Row3Col3"
        '
        'HistoryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.Controls.Add(Me.Row3Col3)
        Me.Controls.Add(Me.Row3Col2)
        Me.Controls.Add(Me.Row3Col1)
        Me.Controls.Add(Me.Row2Col3)
        Me.Controls.Add(Me.Row2Col2)
        Me.Controls.Add(Me.Row2Col1)
        Me.Controls.Add(Me.Row1Col3)
        Me.Controls.Add(Me.Row1Col2)
        Me.Controls.Add(Me.Row1Col1)
        Me.Controls.Add(Me.Column3Label)
        Me.Controls.Add(Me.Column2Label)
        Me.Controls.Add(Me.Column1Label)
        Me.Controls.Add(Me.SubjectLabel)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.TopPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "HistoryForm"
        Me.Text = "History"
        Me.TopPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FormLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents Column1Label As System.Windows.Forms.Label
    Friend WithEvents Column2Label As System.Windows.Forms.Label
    Friend WithEvents Column3Label As System.Windows.Forms.Label
    Friend WithEvents Row1Col1 As System.Windows.Forms.Label
    Friend WithEvents Row1Col2 As System.Windows.Forms.Label
    Friend WithEvents Row1Col3 As System.Windows.Forms.Label
    Friend WithEvents Row2Col1 As System.Windows.Forms.Label
    Friend WithEvents Row2Col2 As System.Windows.Forms.Label
    Friend WithEvents Row2Col3 As System.Windows.Forms.Label
    Friend WithEvents Row3Col1 As System.Windows.Forms.Label
    Friend WithEvents Row3Col2 As System.Windows.Forms.Label
    Friend WithEvents Row3Col3 As System.Windows.Forms.Label
End Class
