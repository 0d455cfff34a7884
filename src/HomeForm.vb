''' <summary>
''' Home page showing the logged-in user, the company, four tiles and two function keys, each of
''' which hands its choice to FormActions.ProcessAction. ShowHomeForm first looks for a load backup
''' file; if one exists it restores the load and sends the operator back into it, and the home page
''' itself is not shown. Timer1 runs only while the form is active, refreshing the clock and the USB
''' icon; Activated clears the cached drive status so the first tick redraws the icon.
''' </summary>
Public Class HomeForm
    Private MyLanguageRecord As New Language
    ''' <summary>
    ''' This is the last drive status drawn; each tick compares against it, so the USB icon is
    ''' redrawn only when the status changes.
    ''' </summary>
    Private MyThumbDriveStatus As SystemRecord.ThumbDriveStatus

    ''' <summary>
    ''' The logged-in user's and company's names and the tile terms in the user's language. The
    ''' alias tile is greyed when there is no other equipment to act as.
    ''' </summary>
    Public Sub SetHomeFormUserContent()
        VersionLabel.Text = DBUtilities.FWVersion
        FormLabel.Text = MyLanguageRecord.GetTerm(3, "Home")
        InfoLabel.Text = "F1= " & MyLanguageRecord.GetTerm(4, "User Status") & " · F2= " & MyLanguageRecord.GetTerm(5, "Equipment Status")
        UserLabel.Text = LoggedInUser.FirstName & " " & LoggedInUser.LastName
        CompanyLabel.Text = LoggedInCompany.Name
        PanelLabel1.Text = MyLanguageRecord.GetTerm(35, "Mix Menu")
        PanelLabel2.Text = MyLanguageRecord.GetTerm(36, "Adjustments Menu")
        PanelLabel3.Text = MyLanguageRecord.GetTerm(38, "Change Equipment Alias")
        PanelLabel4.Text = MyLanguageRecord.GetTerm(6, "Escape")
        PictureBox1.Image = My.Resources.Mix
        PictureBox2.Image = My.Resources.Adjust
        PictureBox4.Image = My.Resources._exit
        ' Enabled is set first because the next line picks the tile image from it.
        PictureBox3.Enabled = EquipmentTable.Count > 1
        PictureBox3.Image = If(PictureBox3.Enabled, My.Resources.TruckAlias, My.Resources.N_Alias)
    End Sub

    ''' <summary>
    ''' A load left in progress by a restart is taken up again, at its ingredient, drop, drop
    ''' selector or auto-size sizing step, before the home page shows.
    ''' </summary>
    Public Sub ShowHomeForm()
        ' A backup file is taken to mean an interrupted load. Every branch below exits before
        ' Show, so the home page stays hidden.
        If IO.File.Exists(Database.DatabasePath & "\CurrentLoad.xml") Then
            RestoreActiveLoad()
            ' This auto-size case is tested before the generic drop-selector test below. An
            ' auto-size load that had reached drop selection returns to sizing instead of going to
            ' a selector.
            If ActiveLoad.MixOperation = MixOperationType.DropSelection AndAlso ActiveLoad.LoadingOperation = LoadingOperationType.AutoSizeFirstIngredientLoad Then
                LoadForm.CreateControl() ' its first reading replaces the weight saved in the backup
                ActiveOperation.InitializeBatchAutoSizeRecipeLoad()
                Exit Sub
            End If
            ' DropSelector only reads ActiveLoad.DroppingOperation, so both calls return the same
            ' action. Loads without a selector fall through to the load page.
            If ActiveLoad.MixOperation = MixOperationType.DropSelection AndAlso LoadForm.DropSelector() <> Action.NoAction Then
                FormActions.ProcessAction(LoadForm.DropSelector())
                Exit Sub
            End If
            ' Every other restored state resumes on the load page. A DropSelection load with no
            ' selector takes the ingredient branch, where SetLoadFormIngredient does nothing once
            ' IngredientIndex is past the end of the list.
            If ActiveLoad.MixOperation = MixOperationType.Dropping Then LoadForm.SetCurrentDropLocation() Else LoadForm.SetLoadFormIngredient()
            LoadForm.ShowLoadForm(ActiveLoad.LoadName)
            Exit Sub
        End If
        Refresh()
        Show()
        BringToFront()
    End Sub

    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        PictureBox1.MouseDown, PictureBox2.MouseDown, PictureBox3.MouseDown, PictureBox4.MouseDown
        ' The sender is typed Object, so Parent is reached late-bound. Each picture sits in a
        ' panel whose colour shows the press until MouseUp sets it back to silver.
        sender.Parent.BackColor = Color.Navy
        sender.Parent.Refresh()
    End Sub

    Private Sub PictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        PictureBox1.MouseUp, PictureBox2.MouseUp, PictureBox3.MouseUp, PictureBox4.MouseUp
        sender.Parent.BackColor = Color.Silver
        sender.Parent.Refresh()
    End Sub

    Private Sub PictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        PictureBox1.Click, PictureBox2.Click, PictureBox3.Click, PictureBox4.Click
        ' A disabled PictureBox3 raises no Click, so the alias selector can only be reached when
        ' there is more than one equipment record.
        If sender.Equals(PictureBox1) Then
            FormActions.ProcessAction(Action.ShowMixMenu)
        ElseIf sender.Equals(PictureBox2) Then
            FormActions.ProcessAction(Action.ShowAdjustmentMenu)
        ElseIf sender.Equals(PictureBox3) Then
            FormActions.ProcessAction(Action.ShowAliasConfigSelector)
        Else
            FormActions.ProcessAction(Action.ShowStartMenu)
        End If
    End Sub

    Private Sub HomeForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyValue = Keys.F1 Then
            ' The status page is told where to return before it is shown.
            StatusForm.SetFormAction(Action.ShowHomePage)
            FormActions.ProcessAction(Action.ShowUserStatus)
        ElseIf e.KeyValue = Keys.F2 Then
            StatusForm.SetFormAction(Action.ShowHomePage)
            FormActions.ProcessAction(Action.ShowEquipmentStatus)
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        DateTimeLabel.Text = SystemRecord.SystemDateTime(Now)
        If MyThumbDriveStatus <> SystemRecord.ReadThumbDriveStatus Then
            MyThumbDriveStatus = SystemRecord.ReadThumbDriveStatus
            ' The icon is visible only for busy or safe; any other status hides it.
            USBbox.Visible = MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy Or MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveSafe
            USBbox.Image = If(MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy, My.Resources.USB_Stop, My.Resources.USB_Go)
        End If
    End Sub

    Private Sub HomeForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Timer1.Enabled = True
        ' Setting Undefined makes the first tick redraw the icon, unless the drive status read is
        ' itself Undefined.
        MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.Undefined
    End Sub

    Private Sub HomeForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Timer1.Enabled = False
    End Sub

End Class
