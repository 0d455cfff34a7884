''' <summary>
''' Read-only status screen: ShowStatus builds matching lists of row names and values for either the
''' logged-in user or the equipment, joins each list into one multi-line label and shows the form.
''' Touching the exit picture or any of the three text labels dispatches FormAction, which is
''' ShowHomePage unless SetFormAction chose another, so SetFormAction should run before the form is
''' shown. While the form is active a timer keeps the clock and the thumb-drive icon current.
''' </summary>
Public Class StatusForm
    ''' <summary>
    ''' Defaults to the home page so the exit works even if SetFormAction is never called.
    ''' </summary>
    Private FormAction As Action = Action.ShowHomePage
    Private MyThumbDriveStatus As SystemRecord.ThumbDriveStatus

    ''' <summary>
    ''' The action the exit tile dispatches.
    ''' </summary>
    Public Sub SetFormAction(ByVal ExitAction As Action)
        FormAction = ExitAction
    End Sub

    ''' <summary>
    ''' Fills the two columns with the logged-in user's or the equipment's status and shows the
    ''' form.
    ''' </summary>
    Public Sub ShowStatus(ByVal Type As StatusType)
        Dim Language As New Language
        Dim Names As New List(Of String)
        Dim Values As New List(Of String)
        ' Any StatusType other than UserStatus falls through to the equipment branch.
        If Type = StatusType.UserStatus Then
            FormLabel.Text = Language.GetTerm(4, "User Status")
            With LoggedInUser
                ' Row names are fixed English text; only the title and the info line go through
                ' Language. Names and Values must keep the same length and order, 18 rows here,
                ' because row i of one label sits beside row i of the other.
                Names.AddRange(New String() {"Name", "Number", "Adjustment Method", "Pen On/Off", "Pen Count", "Period Amount", "Daily Amount", _
                    "Dry Matter", "Batch", "Recipe Ingredient", "Mix Order", "Recipe Alternate", "Ingredient Advance", "Mixer Advance", _
                    "Drop Advance", "Cleanup", "Cleanup Filler", "Company"})
                ' YorN turns each permission flag into its display text; the first row joins first
                ' and last name with a space.
                Values.AddRange(New String() {.FirstName & " " & .LastName, .Number.ToString, UserAdjustmentTerm(), YorN(.PenOnOffAdjust), _
                    YorN(.PenCountAdjust), YorN(.PenPeriodAdjust), YorN(.PenDailyAdjust), YorN(.InventoryAdjustDM), YorN(.AllowBatch), _
                    YorN(.RecipeIngredientAdjust), YorN(.RecipeOrderAdjust), YorN(.RecipeAlternateAdjust), YorN(.IngredientAdvance), _
                    YorN(.MixerAdvance), YorN(.DropAdvance), YorN(.AllowCleanup), YorN(.AllowCleanupFiller), LoggedInCompany.Name})
            End With
        Else
            FormLabel.Text = Language.GetTerm(5, "Equipment Status")
            Names.AddRange(New String() {"Base Equipment", "Base Type", "Alias Key", "Alias Type", "Program Version", "Database Version", _
                "Last Inbound Packet", "Database Import Active", "Thumb Drive"})
            ' Nine values to match the nine names; the thumb drive row shows the status enum's
            ' name through ToString.
            Values.AddRange(New String() {BaseEquipment.Name, EquipmentTypeTerm(ReadBaseEquipmentType()), ReadAliasEquipmentKey().ToString, _
                EquipmentTypeTerm(ReadAliasEquipmentType()), FWVersion(), DBVersion(), ReadLastInboundPacketTime().ToString, _
                YorN(ReadExportStatus()), ReadThumbDriveStatus().ToString})
        End If
        ' One row per line: a value that itself contained a line break would push every later row
        ' out of line with its name.
        NameLabel.Text = String.Join(vbCrLf, Names.ToArray)
        ValueLabel.Text = String.Join(vbCrLf, Values.ToArray)
        InfoLabel.Text = Language.GetTerm(117, "Touch to Exit")
        Show()
        BringToFront()
    End Sub

    Private Sub StatusForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        VersionLabel.Text = DBUtilities.FWVersion
        PictureBox1.Image = My.Resources._exit
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Picture1Panel.BackColor = Color.Navy
        Picture1Panel.Refresh()
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Picture1Panel.BackColor = Color.Silver
        Picture1Panel.Refresh()
    End Sub

    Private Sub Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, NameLabel.Click, ValueLabel.Click, InfoLabel.Click
        ' Touching the text labels as well as the exit picture leaves the form, so the whole
        ' screen acts as the exit.
        FormActions.ProcessAction(FormAction)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        DateTimeLabel.Text = SystemRecord.SystemDateTime(Now)
        ' The status is polled every tick, but the icon is touched only when it differs from the
        ' one last shown.
        If MyThumbDriveStatus <> SystemRecord.ReadThumbDriveStatus Then
            MyThumbDriveStatus = SystemRecord.ReadThumbDriveStatus
            USBbox.Visible = MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy Or MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveSafe
            USBbox.Image = If(MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy, My.Resources.USB_Stop, My.Resources.USB_Go)
        End If
    End Sub

    Private Sub StatusForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Timer1.Enabled = True
        ' Resetting to Undefined makes the first tick after activation redraw the icon, unless the
        ' drive also reads Undefined.
        MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.Undefined
    End Sub

    Private Sub StatusForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' The clock and icon stop updating while another form is in front.
        Timer1.Enabled = False
    End Sub

End Class
