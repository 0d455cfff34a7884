''' <summary>
''' Drives one tile screen that serves as either the mix menu or the adjustments menu, chosen by the
''' integer passed to ShowMenu. ShowMenu stores that type, sets the captions and tile images, and
''' greys or disables tiles based on the logged-in user's permissions, the script-disable flag and
''' the alias equipment type. Pressing a tile runs through three handlers: MouseDown highlights its
''' panel and shows a caption, Click hands an Action to FormActions.ProcessAction, and MouseUp
''' restores the panel colour and the InfoText saved by ShowMenu. The handlers re-read MenuType and
''' the same permissions, so ShowMenu must run before any tile is used. A timer runs only while the
''' form is active and updates the clock label and the USB drive icon.
''' </summary>
Public Class MenuForm
    ''' <summary>
    ''' These are the values callers pass to ShowMenu. The code only ever compares against MixMenu,
    ''' so AdjustmentMenu is never tested directly and any other value selects the adjustments
    ''' layout.
    ''' </summary>
    Public Const MixMenu As Integer = 1
    Public Const AdjustmentMenu As Integer = 2
    ''' <summary>
    ''' Every handler reads this to choose between the two layouts. It holds 0 until ShowMenu first
    ''' runs, and the handlers treat that the same as the adjustments menu.
    ''' </summary>
    Private MenuType As Integer          'set by creator of Menu Form
    ''' <summary>
    ''' ShowMenu builds this idle hint text, and MouseUp puts it back into InfoLabel after MouseDown
    ''' or Click has replaced it.
    ''' </summary>
    Private InfoText As String
    ''' <summary>
    ''' Supplies the captions; each GetTerm call pairs a term number with an English string.
    ''' </summary>
    Private MyLanguageRecord As New Language
    ''' <summary>
    ''' Holds the last drive status the timer acted on, so the icon is reassigned only when the
    ''' status changes. Activated resets it to Undefined.
    ''' </summary>
    Private MyThumbDriveStatus As SystemRecord.ThumbDriveStatus

    Private Sub MenuForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Load sets only the parts that do not depend on the menu type; tile images and captions
        ' are left to ShowMenu.
        VersionLabel.Text = DBUtilities.FWVersion

        PictureBox1.Image = My.Resources.Home
    End Sub

    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                            Handles PictureBox1.MouseDown, PictureBox2.MouseDown, PictureBox11.MouseDown, PictureBox12.MouseDown, PictureBox13.MouseDown, PictureBox14.MouseDown, PictureBox21.MouseDown, _
                            PictureBox22.MouseDown, PictureBox23.MouseDown, PictureBox24.MouseDown, _
                            PictureBox31.MouseDown, PictureBox32.MouseDown

        ' Each branch paints the tile's surrounding panel Navy as a pressed highlight and shows
        ' that tile's caption for the current menu type. Panel and label are refreshed at once so
        ' they repaint before the following Click handler runs its action on the UI thread.
        If sender.Equals(PictureBox1) Then
            Picture1Panel.BackColor = Color.Navy
            Picture1Panel.Refresh()
            InfoLabel.Text = MyLanguageRecord.GetTerm(3, "Home")
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox2) Then
            Picture2Panel.BackColor = Color.Navy
            Picture2Panel.Refresh()
            ' PictureBox2 switches menus, so its caption names the other menu: on the mix menu it
            ' names the adjustments menu, and on the adjustments menu it names the mix menu.
            If MenuType = MixMenu Then
                InfoLabel.Text = MyLanguageRecord.GetTerm(36, "Adjustments Menu")
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(35, "Mix Menu")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox11) Then
            Panel11.BackColor = Color.Navy
            Panel11.Refresh()
            If MenuType = MixMenu Then
                InfoLabel.Text = MyLanguageRecord.GetTerm(49, "Automatic Load")
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(50, "Enable/Disable Pens")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox12) Then
            Panel12.BackColor = Color.Navy
            Panel12.Refresh()
            If MenuType = MixMenu Then
                InfoLabel.Text = MyLanguageRecord.GetTerm(51, "Manual Load")
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(52, "Adjust Pen Counts")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox13) Then
            Panel13.BackColor = Color.Navy
            Panel13.Refresh()
            If MenuType = MixMenu Then
                InfoLabel.Text = MyLanguageRecord.GetTerm(53, "Loads by Pen")
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(54, "Adjust Period Feed Amount")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox14) Then
            Panel14.BackColor = Color.Navy
            Panel14.Refresh()
            If MenuType = MixMenu Then
                ' This caption joins two looked-up terms with " / " instead of using a single
                ' term.
                InfoLabel.Text = MyLanguageRecord.GetTerm(167, "Amount Due") & " / " & MyLanguageRecord.GetTerm(135, "Pens")
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(56, "Adjust Daily Feed Amount")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox21) Then
            Panel21.BackColor = Color.Navy
            Panel21.Refresh()
            If MenuType = MixMenu Then
                InfoLabel.Text = MyLanguageRecord.GetTerm(57, "Batch Premix Load")
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(58, "Recipe Ingredient Swap")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox22) Then
            Panel22.BackColor = Color.Navy
            Panel22.Refresh()
            If MenuType = MixMenu Then
                ' The caption follows DBUtilities.FeedForemanActive in the same way ShowMenu picks
                ' the tile image and Click picks the action, so all three must change together.
                If DBUtilities.FeedForemanActive Then
                    InfoLabel.Text = MyLanguageRecord.GetTerm(165, "Batch by Pen List")
                Else
                    InfoLabel.Text = MyLanguageRecord.GetTerm(59, "Batch by Recipe")
                End If
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(60, "Swap Ingredient for All Recipes")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox23) Then
            Panel23.BackColor = Color.Navy
            Panel23.Refresh()
            If MenuType = MixMenu Then
                If DBUtilities.FeedForemanActive Then
                    InfoLabel.Text = MyLanguageRecord.GetTerm(166, "Recipe or Ingredient Batch")
                Else
                    InfoLabel.Text = MyLanguageRecord.GetTerm(61, "Ingredient Batch Load")
                End If
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(62, "Change Recipe Ingredient Order")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox24) Then
            Panel24.BackColor = Color.Navy
            Panel24.Refresh()
            If MenuType = MixMenu Then
                InfoLabel.Text = MyLanguageRecord.GetTerm(63, "Auto Sizing Batch Load")
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(64, "Alternate Recipes")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox31) Then
            Panel31.BackColor = Color.Navy
            Panel31.Refresh()
            ' There is no MenuType test here because tile 31 is hidden and disabled on the
            ' adjustments menu, so this caption can only appear on the mix menu.
            InfoLabel.Text = MyLanguageRecord.GetTerm(65, "Cleanup by Pen")
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox32) Then
            Panel32.BackColor = Color.Navy
            Panel32.Refresh()
            If MenuType = MixMenu Then
                InfoLabel.Text = MyLanguageRecord.GetTerm(67, "Cleanup by Pen List")
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(66, "Adjust Dry Matter%")
            End If
            InfoLabel.Refresh()
        End If
    End Sub

    Private Sub PictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                            Handles PictureBox1.MouseUp, PictureBox2.MouseUp, PictureBox11.MouseUp, PictureBox12.MouseUp, PictureBox13.MouseUp, PictureBox14.MouseUp, PictureBox21.MouseUp, _
                            PictureBox22.MouseUp, PictureBox23.MouseUp, PictureBox24.MouseUp, _
                            PictureBox31.MouseUp, PictureBox32.MouseUp
        ' In Windows Forms, Click is raised before MouseUp. This handler therefore runs after the
        ' Click action returns and replaces the "Processing" text with the saved hint.
        InfoLabel.Text = InfoText
        InfoLabel.Refresh()
        If sender.Equals(PictureBox1) Then
            ' Restore colours differ by group: Silver for the two navigation panels and Gray for
            ' the ten function panels. A new tile needs its colour here and its Navy highlight in
            ' MouseDown.
            Picture1Panel.BackColor = Color.Silver
            Picture1Panel.Refresh()
        ElseIf sender.Equals(PictureBox2) Then
            Picture2Panel.BackColor = Color.Silver
            Picture2Panel.Refresh()
        ElseIf sender.Equals(PictureBox11) Then
            Panel11.BackColor = Color.Gray
            Panel11.Refresh()
        ElseIf sender.Equals(PictureBox12) Then
            Panel12.BackColor = Color.Gray
            Panel12.Refresh()
        ElseIf sender.Equals(PictureBox13) Then
            Panel13.BackColor = Color.Gray
            Panel13.Refresh()
        ElseIf sender.Equals(PictureBox14) Then
            Panel14.BackColor = Color.Gray
            Panel14.Refresh()
        ElseIf sender.Equals(PictureBox21) Then
            Panel21.BackColor = Color.Gray
            Panel21.Refresh()
        ElseIf sender.Equals(PictureBox22) Then
            Panel22.BackColor = Color.Gray
            Panel22.Refresh()
        ElseIf sender.Equals(PictureBox23) Then
            Panel23.BackColor = Color.Gray
            Panel23.Refresh()
        ElseIf sender.Equals(PictureBox24) Then
            Panel24.BackColor = Color.Gray
            Panel24.Refresh()
        ElseIf sender.Equals(PictureBox31) Then
            Panel31.BackColor = Color.Gray
            Panel31.Refresh()
        ElseIf sender.Equals(PictureBox32) Then
            Panel32.BackColor = Color.Gray
            Panel32.Refresh()
        End If
    End Sub

    Private Sub PictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                            Handles PictureBox1.Click, PictureBox2.Click, PictureBox11.Click, PictureBox12.Click, PictureBox13.Click, PictureBox14.Click, PictureBox21.Click, _
                            PictureBox22.Click, PictureBox23.Click, PictureBox24.Click, _
                            PictureBox31.Click, PictureBox32.Click
        ' Shows a wait message and pumps pending messages with DoEvents, so the message is painted
        ' before ProcessAction runs on the UI thread.
        InfoLabel.Text = MyLanguageRecord.GetTerm(217, "Processing... Stand By")
        InfoLabel.Refresh()
        Application.DoEvents()
        ' Each branch re-checks the permission or setting ShowMenu used to grey the tile, because
        ' several greyed tiles stay enabled and still raise Click. An unpermitted click shows the
        ' wait message and nothing else until MouseUp restores the hint.
        If sender.Equals(PictureBox1) Then
            FormActions.ProcessAction(Action.ShowHomePage)
        ElseIf sender.Equals(PictureBox2) Then
            If MenuType = MixMenu Then
                FormActions.ProcessAction(Action.ShowAdjustmentMenu)
            Else
                FormActions.ProcessAction(Action.ShowMixMenu)
            End If
        ElseIf sender.Equals(PictureBox11) Then
            If MenuType = MixMenu Then
                ' With scripting disabled, the scripted-load tiles 11 to 14 are greyed but tiles
                ' 11, 12 and 14 stay enabled, so this test is what makes them do nothing.
                If SystemRecord.ReadScriptDisable = False Then
                    ' On equipment type DELIVERY, tiles 11 and 12 shift. Tile 11 opens the stationary
                    ' request selector and tile 12 opens the automatic script selector that tile
                    ' 11 opens otherwise.
                    If SystemRecord.ReadAliasEquipmentType = Database.DELIVERY Then
                        ' Tile 24 opens the same selector with Comm.BatchLoadRequest set to True,
                        ' so this flag is the only difference between the two ways into it.
                        Comm.BatchLoadRequest = False
                        FormActions.ProcessAction(Action.ShowStationaryRequestSelector)
                    Else
                        FormActions.ProcessAction(Action.AutoScriptPeriodSelector)
                    End If
                End If
            Else
                ' On the adjustments menu each tile is guarded by one LoggedInUser permission, the
                ' same one ShowMenu checks when choosing its image.
                If Database.LoggedInUser.PenOnOffAdjust Then FormActions.ProcessAction(Action.ShowPenOnOffSelector)
            End If
        ElseIf sender.Equals(PictureBox12) Then
            If MenuType = MixMenu Then
                If SystemRecord.ReadScriptDisable = False Then
                    If SystemRecord.ReadAliasEquipmentType = Database.DELIVERY Then
                        FormActions.ProcessAction(Action.AutoScriptPeriodSelector)
                    Else
                        FormActions.ProcessAction(Action.ManualScriptPeriodSelector)
                    End If
                End If
            Else
                If Database.LoggedInUser.PenCountAdjust Then FormActions.ProcessAction(Action.ShowPenCountSelector)
            End If
        ElseIf sender.Equals(PictureBox13) Then
            If MenuType = MixMenu Then
                If SystemRecord.ReadScriptDisable = False Then
                    ' Tiles 13 and 14 do nothing on equipment type DELIVERY. This matches ShowMenu
                    ' greying them for that type.
                    If Database.SystemTable.AliasEquipmentType <> Database.DELIVERY Then
                        FormActions.ProcessAction(Action.ScriptByPenPeriodSelector)
                    End If
                End If
            Else
                If Database.LoggedInUser.PenPeriodAdjust Then FormActions.ProcessAction(Action.ShowPeriodAdjustPeriodSelector)
            End If
        ElseIf sender.Equals(PictureBox14) Then
            If MenuType = MixMenu Then
                If SystemRecord.ReadScriptDisable = False Then
                    If Database.SystemTable.AliasEquipmentType <> Database.DELIVERY Then
                        FormActions.ProcessAction(Action.BalanceDuePeriodSelector)
                    End If
                End If
            Else
                If Database.LoggedInUser.PenDailyAdjust Then FormActions.ProcessAction(Action.ShowDailyAdjustFeedingSelector)
            End If
        ElseIf sender.Equals(PictureBox21) Then
            If MenuType = MixMenu Then
                If Database.LoggedInUser.AllowBatch Then FormActions.ProcessAction(Action.ShowBatchPremixSelector)
            Else
                If Database.LoggedInUser.RecipeIngredientAdjust Then FormActions.ProcessAction(Action.ShowSingleRecipeAdjustSelector)
            End If
        ElseIf sender.Equals(PictureBox22) Then
            If MenuType = MixMenu Then
                If Database.LoggedInUser.AllowBatch Then
                    ' When FeedForemanActive is set, tile 22 opens the pen-list recipe selector
                    ' and tile 23 takes over the recipe selector that tile 22 opens otherwise. In
                    ' that case the ingredient selector cannot be reached from this menu.
                    If DBUtilities.FeedForemanActive Then
                        FormActions.ProcessAction(Action.ShowBatchByPenListRecipeSelector)
                    Else
                        FormActions.ProcessAction(Action.ShowBatchRecipeSelector)
                    End If
                End If
            Else
                If Database.LoggedInUser.RecipeIngredientAdjust Then FormActions.ProcessAction(Action.SwapIngredientForAllRecipeSelector)
            End If
        ElseIf sender.Equals(PictureBox23) Then
            If MenuType = MixMenu Then
                If Database.LoggedInUser.AllowBatch Then
                    If DBUtilities.FeedForemanActive Then
                        FormActions.ProcessAction(Action.ShowBatchRecipeSelector)
                    Else
                        FormActions.ProcessAction(Action.ShowBatchIngredientSelector)
                    End If
                End If
            Else
                If Database.LoggedInUser.RecipeOrderAdjust Then FormActions.ProcessAction(Action.ShowIngredientOrderRecipeSelector)
            End If
        ElseIf sender.Equals(PictureBox24) Then
            If MenuType = MixMenu Then
                If Database.LoggedInUser.AllowBatch Then
                    ' On type DELIVERY this tile shows the AutoLoad image. It opens the stationary
                    ' request selector with the batch flag set instead of the auto-size selector.
                    If Database.SystemTable.AliasEquipmentType <> Database.DELIVERY Then
                        FormActions.ProcessAction(Action.ShowBatchAutoSizeIngredientSelector)
                    Else
                        Comm.BatchLoadRequest = True
                        FormActions.ProcessAction(Action.ShowStationaryRequestSelector)
                    End If
                End If
            Else
                If Database.LoggedInUser.RecipeAlternateAdjust Then
                    ' Needs both the permission and at least one row in RecipeAlternateTable.
                    ' These are the same two tests ShowMenu uses to choose between the Alternate
                    ' and N_Alternate images.
                    If Database.RecipeAlternateTable.Count > 0 Then FormActions.ProcessAction(Action.ShowAlternateRecipeSelector)
                End If
            End If
        ElseIf sender.Equals(PictureBox31) Then
            ' This branch is not split by MenuType; it is reachable only on the mix menu because
            ' ShowMenu hides and disables tile 31 on the adjustments menu. Either cleanup
            ' permission is enough.
            If (Database.LoggedInUser.AllowCleanup Or Database.LoggedInUser.AllowCleanupFiller) Then FormActions.ProcessAction(Action.ShowCleanupPenIngredientSelector)
        ElseIf sender.Equals(PictureBox32) Then
            If MenuType = MixMenu Then
                If (Database.LoggedInUser.AllowCleanup Or Database.LoggedInUser.AllowCleanupFiller) Then FormActions.ProcessAction(Action.ShowCleanupPenListIngredientSelector)
            Else
                If Database.LoggedInUser.InventoryAdjustDM Then FormActions.ProcessAction(Action.ShowDryMatterAdjustSelector)
            End If
        End If
    End Sub

    Private Sub ShowThumbDriveIcon()
        ' DriveBusy shows the stop image and DriveSafe the go image. Every other status, including
        ' Undefined, hides the icon.
        If SystemRecord.ReadThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy Then
            USBbox.Visible = True
            USBbox.Image = My.Resources.USB_Stop
        ElseIf SystemRecord.ReadThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveSafe Then
            USBbox.Visible = True
            USBbox.Image = My.Resources.USB_Go
        Else
            USBbox.Visible = False
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer runs only while the form is active, because Activated and Deactivate switch it
        ' on and off.
        DateTimeLabel.Text = SystemRecord.SystemDateTime(Now)
        ' Compares against the last status acted on, so the image is reassigned only on a change.
        ' If the drive status itself reads Undefined right after activation, nothing is redrawn
        ' and the icon keeps its earlier state.
        If MyThumbDriveStatus <> SystemRecord.ReadThumbDriveStatus Then
            MyThumbDriveStatus = SystemRecord.ReadThumbDriveStatus
            ShowThumbDriveIcon()
        End If
    End Sub

    Private Sub MenuForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                                    Handles MyBase.KeyDown
        ' F1 and F2 first hand StatusForm the action for the menu type now shown, then open the
        ' user status or equipment status screen.
        If e.KeyValue = Keys.F1 Then
            If MenuType = MixMenu Then
                StatusForm.SetFormAction(Action.ShowMixMenu)
            Else
                StatusForm.SetFormAction(Action.ShowAdjustmentMenu)
            End If
            FormActions.ProcessAction(Action.ShowUserStatus)    'user status
        ElseIf e.KeyValue = Keys.F2 Then
            If MenuType = MixMenu Then
                StatusForm.SetFormAction(Action.ShowMixMenu)
            Else
                StatusForm.SetFormAction(Action.ShowAdjustmentMenu)
            End If
            FormActions.ProcessAction(Action.ShowEquipmentStatus)    'equipment status
        End If
    End Sub

    Private Sub MenuForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                    Handles MyBase.Activated
        ' Resetting the stored status makes the first tick after activation re-evaluate the icon,
        ' since the drive status may have changed while another form was in front.
        Timer1.Enabled = True
        MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.Undefined
    End Sub

    Private Sub MenuForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                    Handles MyBase.Deactivate
        ' Stops clock and drive polling while another form is active.
        Timer1.Enabled = False
    End Sub

    Public Sub ShowMenu(ByVal Type As Integer)
        ' The type is stored first because every step below and every later handler branches on
        ' it.
        MenuType = Type
        ' Each showing starts with every tile shown and enabled; the branches below grey and
        ' disable what this menu and user do not use.
        For Each Tile As PictureBox In New PictureBox() {PictureBox11, PictureBox12, PictureBox13, PictureBox14, PictureBox21, PictureBox22, PictureBox23, PictureBox24, PictureBox31, PictureBox32}
            Tile.Enabled = True
        Next
        ' The adjustments branch hides tile 31, so it is shown again here. Without this, switching
        ' back to the mix menu would leave the cleanup-by-pen tile missing.
        Panel31.Show()
        PictureBox31.Show()
        ' Saved in InfoText so MouseUp can restore it after each press.
        InfoText = "F1= " & MyLanguageRecord.GetTerm(4, "User Status") & " · F2= " & MyLanguageRecord.GetTerm(5, "Equipment Status")
        InfoLabel.Text = InfoText
        If MenuType = MixMenu Then
            FormLabel.Text = MyLanguageRecord.GetTerm(35, "Mix Menu")
            PanelLabel1.Text = MyLanguageRecord.GetTerm(43, "Scripted Load")
            PanelLabel2.Text = MyLanguageRecord.GetTerm(44, "Batch Load")
            PanelLabel3.Text = MyLanguageRecord.GetTerm(45, "Cleanup")
            ' With scripting disabled, all four scripted-load tiles get N_ images; Click ignores
            ' them through the same ReadScriptDisable test.
            If SystemRecord.ReadScriptDisable = False Then
                PictureBox11.Image = My.Resources.AutoLoad
                PictureBox12.Image = My.Resources.Manual
                If Database.SystemTable.AliasEquipmentType = Database.DELIVERY Then
                    PictureBox13.Image = My.Resources.N_ByPen
                    ' Only tile 13 is disabled here; tile 14 is greyed but still takes clicks,
                    ' which the click handler then ignores for type DELIVERY.
                    PictureBox13.Enabled = False
                    PictureBox14.Image = My.Resources.N_BalanceDue
                Else
                    PictureBox13.Image = My.Resources.ByPen
                    PictureBox14.Image = My.Resources.BalanceDue
                End If
            Else
                PictureBox11.Image = My.Resources.N_Auto
                PictureBox12.Image = My.Resources.N_Manual
                PictureBox13.Image = My.Resources.N_ByPen
                PictureBox14.Image = My.Resources.N_BalanceDue
            End If
            ' Without AllowBatch the batch tiles are greyed and disabled, so they raise no mouse
            ' events and MouseDown shows no caption for them.
            If Database.LoggedInUser.AllowBatch Then
                PictureBox21.Image = My.Resources.Premix
                ' This FeedForemanActive choice must agree with the MouseDown captions and the
                ' Click actions for tiles 22 and 23.
                If DBUtilities.FeedForemanActive() Then
                    PictureBox22.Image = My.Resources.BatchPenList
                    PictureBox23.Image = My.Resources.BatchRecIng
                Else
                    PictureBox22.Image = My.Resources.BatchRec
                    PictureBox23.Image = My.Resources.BatchIng
                End If
                ' On type DELIVERY tile 24 shows the AutoLoad image, because Click sends it to the
                ' stationary request selector instead of the auto-size selector.
                If SystemRecord.ReadAliasEquipmentType = Database.DELIVERY Then
                    PictureBox24.Image = My.Resources.AutoLoad
                Else
                    PictureBox24.Image = My.Resources.AdjustAuto
                End If
            Else
                PictureBox21.Image = My.Resources.N_Premix
                PictureBox22.Image = My.Resources.N_BatchRec
                PictureBox23.Image = My.Resources.N_BatchIng
                PictureBox24.Image = My.Resources.N_AdjustAuto
                PictureBox21.Enabled = False
                PictureBox22.Enabled = False
                PictureBox23.Enabled = False
                PictureBox24.Enabled = False
            End If
            ' Either cleanup permission lights both cleanup tiles; with neither, both tiles are
            ' greyed and disabled.
            If Database.LoggedInUser.AllowCleanup Or Database.LoggedInUser.AllowCleanupFiller Then
                PictureBox31.Image = My.Resources.CleanPen
                PictureBox32.Image = My.Resources.CleanList
            Else
                PictureBox31.Image = My.Resources.N_CleanPen
                PictureBox32.Image = My.Resources.N_CleanList
                PictureBox31.Enabled = False
                PictureBox32.Enabled = False
            End If
            ' Tile 2 shows the image of the menu it switches to.
            PictureBox2.Image = My.Resources.Adjust
        Else
            FormLabel.Text = MyLanguageRecord.GetTerm(36, "Adjustments Menu")
            PanelLabel1.Text = MyLanguageRecord.GetTerm(46, "Pen Adjustment")
            PanelLabel2.Text = MyLanguageRecord.GetTerm(47, "Recipe Adjustment")
            PanelLabel3.Text = MyLanguageRecord.GetTerm(48, "Ingredient")
            ' Unlike the mix branch, nothing here disables a tile except 31. A greyed tile
            ' therefore still gets the highlight and caption on press, and Click's permission
            ' checks keep it from acting.
            If Database.LoggedInUser.PenOnOffAdjust Then
                PictureBox11.Image = My.Resources.OnOff
            Else
                PictureBox11.Image = My.Resources.N_OnOff
            End If
            If Database.LoggedInUser.PenCountAdjust Then
                PictureBox12.Image = My.Resources.Count
            Else
                PictureBox12.Image = My.Resources.N_Count
            End If
            If Database.LoggedInUser.PenPeriodAdjust Then
                PictureBox13.Image = My.Resources.AdjustPeriod
            Else
                PictureBox13.Image = My.Resources.N_AdjustPeriod
            End If
            If Database.LoggedInUser.PenDailyAdjust Then
                PictureBox14.Image = My.Resources.AdjustDay
            Else
                PictureBox14.Image = My.Resources.N_AdjustDay
            End If
            If Database.LoggedInUser.RecipeIngredientAdjust Then
                PictureBox21.Image = My.Resources.RecipeOne
                PictureBox22.Image = My.Resources.RecipeAll
            Else
                PictureBox21.Image = My.Resources.N_RecipeOne
                PictureBox22.Image = My.Resources.N_RecipeAll
            End If
            If Database.LoggedInUser.RecipeOrderAdjust Then
                PictureBox23.Image = My.Resources.IngOrder
            Else
                PictureBox23.Image = My.Resources.N_IngOrder
            End If
            If Database.LoggedInUser.RecipeAlternateAdjust Then
                ' The Alternate image is lit only when the user has the permission and at least
                ' one alternate recipe row exists. If either is missing, the tile shows
                ' N_Alternate.
                If Database.RecipeAlternateTable.Count > 0 Then
                    PictureBox24.Image = My.Resources.Alternate
                Else
                    PictureBox24.Image = My.Resources.N_Alternate
                End If
            Else
                PictureBox24.Image = My.Resources.N_Alternate
            End If
            If Database.LoggedInUser.InventoryAdjustDM Then
                PictureBox32.Image = My.Resources.DM
            Else
                PictureBox32.Image = My.Resources.N_DM
            End If
            ' Tile 31 has no function on the adjustments menu, so it is hidden and disabled. The
            ' click handler relies on this, because its tile 31 branch does not test MenuType.
            Panel31.Hide()
            PictureBox31.Hide()
            PictureBox31.Enabled = False
            PictureBox2.Image = My.Resources.Mix
        End If
        ' Refresh repaints the new images and texts; Show and BringToFront then put the form on
        ' top of the others.
        Refresh()
        Show()
        BringToFront()
    End Sub
End Class
