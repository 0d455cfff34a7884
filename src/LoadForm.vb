''' <summary>
''' The weighing screen of every load and drop. Its scale stores each reading in ActiveLoad, which
''' ActiveOperation reads even before the form is first shown; the timers draw. The tares are
''' snapshots of the gross weight.
''' </summary>
Public Class LoadForm
    Dim MyScale As New M3060.Weighing.ScaleDevice
    Dim FirstReading As New Threading.ManualResetEvent(False)
    Dim ScaleMotion As Boolean
    Dim LastShown As Integer = Integer.MinValue
    Dim MyLanguage As New Language
    Dim MyThumbDriveStatus As SystemRecord.ThumbDriveStatus

    ''' <summary>
    ''' The first reading is awaited, so a tare taken at once does not snapshot an empty scale.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler MyScale.UpdateEvent, AddressOf ScaleUpdate
        FirstReading.WaitOne(2000)
    End Sub

    Private Sub ScaleUpdate(ByVal sender As Object, ByVal e As M3060.Weighing.ScaleDevice.UpdateEventArgs)
        ActiveLoad.CurrentGrossWeight = CInt(Math.Round(e.RequestData.HighResolutionGross))
        ActiveLoad.ScaleObjectGross = ActiveLoad.CurrentGrossWeight
        ScaleMotion = e.RequestData.Motion
        FirstReading.Set()
    End Sub

    ''' <summary>
    ''' The load tare also clears the drop state of the new load.
    ''' </summary>
    Public Sub PerformLoadTare()
        ActiveLoad.LoadTareWeight = ActiveLoad.CurrentGrossWeight
        ClearDropState()
    End Sub

    Public Sub ClearDropState()
        ActiveLoad.UnloadTareWeight = 0
        ActiveLoad.DropTareWeight = 0
        ActiveLoad.DropSequenceNumber = 0
        ActiveLoad.DropToEquipmentKey = 0
        ActiveLoad.Deleted = False
    End Sub

    Public Sub PerformIngredientTare()
        ActiveLoad.IngredientTareWeight = ActiveLoad.CurrentGrossWeight
    End Sub

    ''' <summary>
    ''' The unload tare is also the first drop's tare.
    ''' </summary>
    Public Sub PerformUnloadTare()
        ActiveLoad.UnloadTareWeight = ActiveLoad.CurrentGrossWeight
        ActiveLoad.DropTareWeight = ActiveLoad.CurrentGrossWeight
    End Sub

    Public Sub PerformDropTare()
        ActiveLoad.DropTareWeight = ActiveLoad.CurrentGrossWeight
    End Sub

    ''' <summary>
    ''' Makes the next timer tick redraw the weight even when its rounded value is unchanged.
    ''' </summary>
    Public Sub ForceRoundingReset()
        LastShown = Integer.MinValue
    End Sub

    Public Sub LoadBackupDelete()
        IO.File.Delete(Database.DatabasePath & "\CurrentLoad.xml")
    End Sub

    ''' <summary>
    ''' The ingredient at IngredientIndex starts loading now, or goes on as restored.
    ''' </summary>
    Public Sub SetLoadFormIngredient()
        If ActiveLoad.IngredientIndex >= LoadIngredientList.Count Then Exit Sub
        Dim Ingredient As MixIngredient = LoadIngredientList(ActiveLoad.IngredientIndex)
        If Ingredient.StartTime = Nothing Then Ingredient.StartTime = Now
        ItemLabel.Text = Ingredient.Name
        LocationLabel.Text = Ingredient.LocationName
        IndexLabel.Text = (ActiveLoad.IngredientIndex + 1) & " / " & LoadIngredientList.Count
        TargetCaption.Text = MyLanguage.GetTerm(134, "Size")
        TargetLabel.Text = Ingredient.TargetAmount & " " & ReadUnitText()
        ToleranceLabel.Text = Ingredient.ToleranceAmount & " " & ReadUnitText()
        MixTimeLabel.Text = Ingredient.MixMinutes.ToString
        ForceRoundingReset()
    End Sub

    ''' <summary>
    ''' The drop at DropIndex starts now, or goes on as restored.
    ''' </summary>
    Public Sub SetCurrentDropLocation()
        If ActiveLoad.DropIndex >= LoadDropList.Count Then Exit Sub
        Dim Drop As MixDrop = LoadDropList(ActiveLoad.DropIndex)
        If Drop.StartTime = Nothing Then Drop.StartTime = Now
        ItemLabel.Text = Drop.LocationName
        LocationLabel.Text = ""
        IndexLabel.Text = (ActiveLoad.DropIndex + 1) & " / " & ActiveLoad.DropCount
        TargetCaption.Text = MyLanguage.GetTerm(167, "Amount")
        TargetLabel.Text = Drop.TargetAmount & " " & ReadUnitText()
        ToleranceLabel.Text = ""
        MixTimeLabel.Text = ""
        ForceRoundingReset()
    End Sub

    ''' <summary>
    ''' "" keeps the title. The load is backed up at each step shown, so a restart takes it up
    ''' again there.
    ''' </summary>
    Public Sub ShowLoadForm(ByVal Title As String)
        If Title <> "" Then FormLabel.Text = Title
        LoadNameLabel.Text = ActiveLoad.LoadName
        BackupActiveLoad()
        Show()
        BringToFront()
    End Sub

    ''' <summary>
    ''' The weight the operator works to: what is still to load or drop on a weigh-down, what is
    ''' loaded or dropped so far on a weigh-up.
    ''' </summary>
    Private Function OperationWeight() As Integer
        Dim Gross As Integer = ActiveLoad.CurrentGrossWeight
        Select Case ActiveLoad.WeightDisplayOperation
            Case WeightDisplayOperationType.LoadWeighDown
                If ActiveLoad.IngredientIndex < LoadIngredientList.Count Then Return LoadIngredientList(ActiveLoad.IngredientIndex).TargetAmount - (Gross - ActiveLoad.IngredientTareWeight)
            Case WeightDisplayOperationType.DropWeighDown
                If ActiveLoad.DropIndex < LoadDropList.Count Then Return LoadDropList(ActiveLoad.DropIndex).TargetAmount - (ActiveLoad.DropTareWeight - Gross)
            Case WeightDisplayOperationType.DropWeighUp
                Return ActiveLoad.DropTareWeight - Gross
        End Select
        Return Gross - ActiveLoad.IngredientTareWeight
    End Function

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim Shown As Integer = OperationWeight()
        If BaseEquipment.RoundingLBS > 0 Then Shown = CInt(Math.Round(Shown / BaseEquipment.RoundingLBS) * BaseEquipment.RoundingLBS)
        If Shown <> LastShown Then
            LastShown = Shown
            WeightDisplayControl1.WeightString = Shown.ToString
        End If
        WeightDisplayControl1.Motion = ScaleMotion
        WeightDisplayControl1.UOM = ReadUnitText()
        WeightDisplayControl1.GTN = If(ActiveLoad.MixOperation = MixOperationType.MixingIngredient, "Mixing", "Net")
        SelectDropPanel.Visible = ActiveLoad.MixOperation = MixOperationType.Dropping AndAlso ActiveLoad.DropToEquipmentKey = 0 AndAlso _
            ActiveLoad.DroppingOperation <> DroppingOperationType.CleanupDrop AndAlso ActiveLoad.DroppingOperation <> DroppingOperationType.BatchByPenListDrop
        CleanRecipePanel.Visible = ActiveLoad.MixOperation = MixOperationType.LoadingIngredient AndAlso _
            (ActiveLoad.LoadingOperation = LoadingOperationType.CleanupByPenLoad OrElse ActiveLoad.LoadingOperation = LoadingOperationType.CleanupByListLoad)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        DateTimeLabel.Text = SystemRecord.SystemDateTime(Now)
        Database.LogOutTimer = Database.LogOutResetTime
        If MyThumbDriveStatus <> SystemRecord.ReadThumbDriveStatus Then
            MyThumbDriveStatus = SystemRecord.ReadThumbDriveStatus
            USBbox.Visible = MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy Or MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveSafe
            USBbox.Image = If(MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy, My.Resources.USB_Stop, My.Resources.USB_Go)
        End If
        If ActiveLoad.MixOperation = MixOperationType.MixingIngredient Then
            ActiveLoad.MixingTimer -= 1
            MixTimeLabel.Text = ActiveLoad.MixingTimer.ToString
            If ActiveLoad.MixingTimer <= 0 Then EndMix()
        End If
    End Sub

    ''' <summary>
    ''' Advances the ingredient, the mix timer or the drop in progress.
    ''' </summary>
    Public Sub AdvanceLoad()
        Select Case ActiveLoad.MixOperation
            Case MixOperationType.LoadingIngredient
                CompleteIngredient()
            Case MixOperationType.MixingIngredient
                If LoggedInUser.MixerAdvance Then EndMix() Else Beep()
            Case MixOperationType.Dropping
                If ActiveLoad.DropIndex < LoadDropList.Count Then CompleteDrop() Else FinishLoad()
        End Select
    End Sub

    ''' <summary>
    ''' An ingredient is done once within its tolerance, or earlier when the user may advance
    ''' ingredients or the ingredient allows it; an open-ended pick-up is done when advanced.
    ''' </summary>
    Private Sub CompleteIngredient()
        Dim Ingredient As MixIngredient = LoadIngredientList(ActiveLoad.IngredientIndex)
        Dim Loaded As Integer = ActiveLoad.CurrentGrossWeight - ActiveLoad.IngredientTareWeight
        If Not (LoggedInUser.IngredientAdvance OrElse Ingredient.AllowAdvance OrElse Math.Abs(Ingredient.TargetAmount - Loaded) <= Ingredient.ToleranceAmount _
                OrElse ActiveLoad.WeightDisplayOperation = WeightDisplayOperationType.LoadWeighUp) Then
            Beep()
            Exit Sub
        End If
        Ingredient.LoadedAmount = Loaded
        Ingredient.EndTime = Now
        If Ingredient.MixMinutes > 0 Then
            ActiveLoad.MixingTimer = CInt(Ingredient.MixMinutes * 60)
            ActiveLoad.MixOperation = MixOperationType.MixingIngredient
            BackupActiveLoad()
        Else
            NextIngredient()
        End If
    End Sub

    Private Sub EndMix()
        Dim Ingredient As MixIngredient = LoadIngredientList(ActiveLoad.IngredientIndex)
        Ingredient.ActualMixSeconds = CInt(Ingredient.MixMinutes * 60) - Math.Max(ActiveLoad.MixingTimer, 0)
        ActiveLoad.MixOperation = MixOperationType.LoadingIngredient
        NextIngredient()
    End Sub

    Private Sub NextIngredient()
        ActiveLoad.IngredientIndex += 1
        If ActiveLoad.IngredientIndex < LoadIngredientList.Count Then
            PerformIngredientTare()
            SetLoadFormIngredient()
            BackupActiveLoad()
        Else
            CompleteLoad()
        End If
    End Sub

    ''' <summary>
    ''' Posts the load's history (a cleanup, what was picked up at this pen; an auto-size batch's
    ''' first ingredient, its ingredient record alone), then starts its drops as its dropping
    ''' operation says.
    ''' </summary>
    Private Sub CompleteLoad()
        Dim FinalLoadWeight As Integer = ActiveLoad.CurrentGrossWeight - ActiveLoad.LoadTareWeight
        ActiveLoad.EndTime = Now
        CalcLoadKey()
        If ActiveLoad.LoadingOperation = LoadingOperationType.CleanupByPenLoad OrElse ActiveLoad.LoadingOperation = LoadingOperationType.CleanupByListLoad Then
            PostCleanupLoadHistory(ActiveLoad.CurrentGrossWeight - ActiveLoad.IngredientTareWeight)
        Else
            If ActiveLoad.LoadingOperation <> LoadingOperationType.AutoSizeFirstIngredientLoad Then PostLoadHistory(FinalLoadWeight)
            PostIngredientHistory()
        End If
        ActiveLoad.MixOperation = MixOperationType.DropSelection
        BackupActiveLoad()
        If ActiveLoad.LoadingOperation = LoadingOperationType.AutoSizeFirstIngredientLoad Then
            InitializeBatchAutoSizeRecipeLoad()
            Exit Sub
        End If
        Select Case ActiveLoad.DroppingOperation
            Case DroppingOperationType.ScriptedPenDrop, DroppingOperationType.BatchByPenListDrop
                CalcDropTargets(FinalLoadWeight)
                InitializeScriptingDropOperations()
            Case DroppingOperationType.BatchPremixDrop, DroppingOperationType.BatchRecipeDrop, DroppingOperationType.BatchIngredientDrop
                FormActions.ProcessAction(DropSelector())
            Case DroppingOperationType.CleanupDrop
                If DialogForm.ShowModalChoice(MyLanguage.GetTerm(168, "Add Another Pen")) Then
                    If ActiveLoad.LoadingOperation = LoadingOperationType.CleanupByListLoad Then
                        FormActions.ProcessAction(Action.StartNextPenListCleanup)
                    Else
                        FormActions.ProcessAction(Action.ShowNextCleanupPenSelector)
                    End If
                Else
                    FormActions.ProcessAction(Action.ShowCleanupDropSelector)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A weigh-down drop is done near its target, or earlier when the user may advance drops; a
    ''' weigh-up drop is done when advanced.
    ''' </summary>
    Private Sub CompleteDrop()
        Dim Drop As MixDrop = LoadDropList(ActiveLoad.DropIndex)
        Dim Dropped As Integer = ActiveLoad.DropTareWeight - ActiveLoad.CurrentGrossWeight
        Dim Credit As New FeedDropped
        If Not (LoggedInUser.DropAdvance OrElse Dropped >= Drop.TargetAmount - BaseEquipment.LoadWeightDoneTolerance _
                OrElse ActiveLoad.WeightDisplayOperation = WeightDisplayOperationType.DropWeighUp) Then
            Beep()
            Exit Sub
        End If
        Drop.CurrentDropAmount = Dropped
        Drop.DroppedAmount += Dropped
        Drop.EndTime = Now
        Drop.Completed = True
        ActiveLoad.DropSequenceNumber += 1
        If ActiveLoad.DroppingOperation = DroppingOperationType.CleanupDrop Then
            PostCleanupDropHistory()
        Else
            PostDropHistory()
        End If
        If ActiveLoad.DropToEquipmentKey <> 0 Then
            PostStationaryDropCredits()
        ElseIf ActiveLoad.DroppingOperation = DroppingOperationType.ScriptedPenDrop AndAlso Val(Drop.ScriptKey) <> 0 Then
            Credit.CreditScriptingDrop(CInt(Val(Drop.ScriptKey)), If(ReadClosedLoopFeeding(), Dropped, Drop.TargetAmount), LoggedInCompany.Key, Drop.StartTime, ActiveLoad.ActualPctDM)
        ElseIf ActiveLoad.DroppingOperation = DroppingOperationType.BatchByPenListDrop Then
            Credit.CreditBatchByPenDrop(Drop.PenKey, Dropped * ActiveLoad.ActualPctDM)
        End If
        NextDrop()
    End Sub

    ''' <summary>
    ''' Batch and cleanup loads go back to their drop selector while feed is left in the box.
    ''' Scripted drops share what is left among the drops still owed.
    ''' </summary>
    Private Sub NextDrop()
        Dim BoxWeight As Integer = ActiveLoad.CurrentGrossWeight - ActiveLoad.LoadTareWeight
        Dim Selector As Action = Action.NoAction
        If ActiveLoad.DropToEquipmentKey = 0 AndAlso BoxWeight > BaseEquipment.MinimumScaleDetect Then Selector = DropSelector()
        If Selector <> Action.NoAction Then
            ActiveLoad.MixOperation = MixOperationType.DropSelection
            BackupActiveLoad()
            FormActions.ProcessAction(Selector)
            Exit Sub
        End If
        ActiveLoad.DropIndex += 1
        If ActiveLoad.DropIndex < ActiveLoad.DropCount Then
            PerformDropTare()
            CalcDropTargets(BoxWeight)
            SetCurrentDropLocation()
            BackupActiveLoad()
        Else
            FinishLoad()
        End If
    End Sub

    ''' <summary>
    ''' The drop selector of a batch or cleanup load; other loads have none.
    ''' </summary>
    Public Function DropSelector() As Action
        Select Case ActiveLoad.DroppingOperation
            Case DroppingOperationType.BatchPremixDrop
                Return Action.ShowBatchPremixDropSelector
            Case DroppingOperationType.BatchRecipeDrop, DroppingOperationType.BatchIngredientDrop
                Return Action.ShowBatchPenDropSelector
            Case DroppingOperationType.CleanupDrop
                Return Action.ShowCleanupDropSelector
        End Select
        Return Action.NoAction
    End Function

    ''' <summary>
    ''' The cleanup feed picked up so far goes into a scripted recipe: its pick-up is posted as a
    ''' completed one.
    ''' </summary>
    Public Sub PostCleanupPickUp()
        LoadIngredientList(0).EndTime = Now
        ActiveLoad.EndTime = Now
        CalcLoadKey()
        PostCleanupLoadHistory(ActiveLoad.CurrentGrossWeight - ActiveLoad.IngredientTareWeight)
    End Sub

    Private Sub FinishLoad()
        LoadBackupDelete()
        ResetActiveLoad()
        Comm.LedComm.ClearDisplay()
        Hide()
        FormActions.ProcessAction(If(ActiveLoad.ExitAction = Action.NoAction, Action.ShowMixMenu, ActiveLoad.ExitAction))
    End Sub

    ''' <summary>
    ''' An aborted load is marked Deleted; a load still loading posts its history as deleted.
    ''' </summary>
    Private Sub AbortLoad()
        If Not DialogForm.ShowModalChoice("Abort Load?") Then Exit Sub
        ActiveLoad.Deleted = True
        If ActiveLoad.MixOperation = MixOperationType.LoadingIngredient OrElse ActiveLoad.MixOperation = MixOperationType.MixingIngredient Then
            ActiveLoad.EndTime = Now
            CalcLoadKey()
            If ActiveLoad.LoadingOperation <> LoadingOperationType.CleanupByPenLoad AndAlso ActiveLoad.LoadingOperation <> LoadingOperationType.CleanupByListLoad Then
                PostLoadHistory(ActiveLoad.CurrentGrossWeight - ActiveLoad.LoadTareWeight)
            End If
        End If
        FinishLoad()
    End Sub

    Private Sub LoadForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        VersionLabel.Text = DBUtilities.FWVersion
        InfoLabel.Text = ""
        ToleranceCaption.Text = "+/-"
        MixTimeCaption.Text = "Mix"
        AdvancePicture.Image = My.Resources.IngAdv
        SelectDropPicture.Image = My.Resources.SelectDrop
        CleanRecipePicture.Image = My.Resources.CleanRecipe
        AbortPicture.Image = My.Resources._exit
    End Sub

    Private Sub Picture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        AdvancePicture.MouseDown, SelectDropPicture.MouseDown, CleanRecipePicture.MouseDown, AbortPicture.MouseDown
        sender.Parent.BackColor = Color.Navy
        sender.Parent.Refresh()
    End Sub

    Private Sub Picture_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        AdvancePicture.MouseUp, SelectDropPicture.MouseUp, CleanRecipePicture.MouseUp, AbortPicture.MouseUp
        sender.Parent.BackColor = Color.Silver
        sender.Parent.Refresh()
    End Sub

    Private Sub Picture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        AdvancePicture.Click, SelectDropPicture.Click, CleanRecipePicture.Click, AbortPicture.Click
        If sender.Equals(AdvancePicture) Then
            AdvanceLoad()
        ElseIf sender.Equals(SelectDropPicture) Then
            FormActions.ProcessAction(Action.ShowStationaryTruckDropSelector)
        ElseIf sender.Equals(CleanRecipePicture) Then
            ActiveLoad.MixOperation = MixOperationType.LoadingRecipeSelection
            FormActions.ProcessAction(Action.ShowCleanupPeriodSelector)
        Else
            AbortLoad()
        End If
    End Sub

    Private Sub LoadForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Timer1.Enabled = True
        Timer2.Enabled = True
        MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.Undefined
    End Sub

    Private Sub LoadForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Timer1.Enabled = False
    End Sub

End Class
