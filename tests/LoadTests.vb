Imports Act = SmartDeviceProject1.Action

''' <summary>
''' Loads started on the start page, weighed in on the load screen ingredient by
''' ingredient and dropped, with their history files and feed credits.
''' </summary>
Public Class LoadTests

    Public Sub New()
        ' Each test runs on the sample data as mobile equipment 5, with the scale starting at 1000
        ' gross. Loaded and dropped amounts below are differences from that reading.
        ImportSampleDatabase()
        LogIn(1)
        SetAliasEquipmentKey(5)
        SetAliasEquipmentType(Database.MOBILE)
        SetWeight(1000)
    End Sub

    ''' <summary>
    ''' Puts the gross on the scale, waits for the readings, then advances the load screen. The
    ''' given answers are queued for any dialogs it opens.
    ''' </summary>
    Private Shared Sub Advance(ByVal Gross As Integer, ByVal ParamArray Answers() As System.Action)
        SetWeight(Gross)
        WithDialogs(Sub() Forms.LoadForm.AdvanceLoad(), Answers)
    End Sub

    <Fact>
    Public Sub ABatchRecipeLoadIsWeighedInAndDroppedIntoAPen()
        ProcessAction(Act.ShowBatchRecipeSelector)
        Choose8(2, Act.ShowBatchRecipeStartPage)
        ' Recipe key 2 targets 8000 lb.
        Assert.Equal("8000", Forms.MixStartForm.Label2.Text)
        ProcessAction(Act.StartBatchRecipeLoad)
        Assert.Equal("Hay", Forms.LoadForm.ItemLabel.Text)
        Advance(5000)
        Assert.Equal("Silage", Forms.LoadForm.ItemLabel.Text)
        ' Hay is 5000 − 1000 = 4000 and silage is 9010 − 5000 = 4010, for 8010 loaded against
        ' 8000.
        Advance(9010)
        ' Selector row key 20 is Pen 101. Its drop record carries pen key 1.
        Choose8(20, Act.SetPenDropLocation)
        Assert.Equal("Pen 101", Forms.LoadForm.ItemLabel.Text)
        ' Back to 1000 gross drops the whole 9010 − 1000 = 8010 as drop 1. That ends the load,
        ' removes the CurrentLoad.xml backup and returns to NoMixing.
        Advance(1000)
        Dim Load As LoadHistoryTNX = ReadHistory(Of LoadHistoryTNX)(HistoryFiles("LoadHistoryTNX").Single)
        Assert.Equal({8000, 8010, 2}, {Load.TargetAmountAF, Load.ActualAmountAF, Load.RecipeKey})
        Assert.True(Load.BatchLoad)
        Assert.Equal({4000, 4010}, HistoryFiles("LoadIngredientHistoryTNX").Select(Function(Name) ReadHistory(Of LoadIngredientHistoryTNX)(Name).ActualAmountAF))
        Dim Drop As DropHistoryTNX = ReadHistory(Of DropHistoryTNX)(HistoryFiles("DropHistoryTNX").Single)
        Assert.Equal({1, 8010, 1}, {Drop.PenKey, Drop.ActualAmountAF, Drop.DropSequenceNumber})
        Assert.Equal(Load.LoadKey, Drop.LoadKey)
        Assert.False(File.Exists(DatabasePath & "\CurrentLoad.xml"))
        Assert.Equal(MixOperationType.NoMixing, ActiveLoad.MixOperation)
    End Sub

    <Fact>
    Public Sub AnIngredientIsNotAdvancedOutsideItsToleranceWithoutTheRight()
        ' Employee 2 is used here because, without the right, an ingredient outside tolerance is
        ' not advanced.
        LogIn(2)
        ProcessAction(Act.ShowBatchRecipeSelector)
        Choose8(2, Act.ShowBatchRecipeStartPage)
        ProcessAction(Act.StartBatchRecipeLoad)
        ' 3000 loaded against the 4000 target keeps the load at ingredient 0. At 4990 the 3990
        ' loaded is accepted and the load moves on.
        Advance(4000)
        Assert.Equal(0, ActiveLoad.IngredientIndex)
        Advance(4990)
        Assert.Equal(1, ActiveLoad.IngredientIndex)
        Assert.Equal(3990, LoadIngredientList(0).LoadedAmount)
    End Sub

    <Fact>
    Public Sub AnAutomaticScriptedLoadDropsEachPenItsShareAndCreditsTheFeedings()
        ReceiveScripts()
        ProcessAction(Act.AutoScriptPeriodSelector)
        ' 3600 is the two pens' 20 lb a head: 2000 for pen 1 and 1600 for pen 2. The ingredients
        ' split it as 1800, 720 and 1080.
        Assert.Equal("3600", Forms.MixStartForm.Label2.Text)
        ProcessAction(Act.StartAutoScriptLoad)
        Assert.Equal({1800, 720, 1080}, LoadIngredientList.Select(Function(Ingredient) Ingredient.TargetAmount))
        Advance(2800)
        Advance(3520)
        ' Loaded amounts are 1800, 720 and 1260, for 3780 in the box against 3600 scheduled.
        Advance(4780)
        Assert.Equal(MixOperationType.Dropping, ActiveLoad.MixOperation)
        ' CalcDropTargets scales each drop by 3780 / 3600 = 1.05, giving 2000 → 2100 and 1600 →
        ' 1680.
        Assert.Equal({2100, 1680}, LoadDropList.Select(Function(Drop) Drop.TargetAmount))
        Advance(2680)
        ' The last drop, 2680 − 1000 = 1680, ends the period. Answer(True) closes its dialog,
        ' leaving "All Loads Complete" on screen.
        Advance(1000, Answer(True))
        Dim Drops = HistoryFiles("DropHistoryTNX").Select(Function(Name) ReadHistory(Of DropHistoryTNX)(Name)).ToArray
        Assert.Equal({1, 2}, Drops.Select(Function(Drop) Drop.FeedingKey))
        Assert.Equal({2100, 1680}, Drops.Select(Function(Drop) Drop.ActualAmountAF))
        Dim Credit As New FeedDropped
        ' Script key 1's feeding is credited with one drop.
        Assert.Equal(1, Credit.ReadRecordByScriptKey(1).DropCount)
        Assert.Equal("All Loads Complete", Forms.DialogForm.Label2.Text)
    End Sub

    <Fact>
    Public Sub APenCleanupPostsItsPickUpAndItsDrop()
        ProcessAction(Act.ShowCleanupPenIngredientSelector)
        Choose8(2, Act.SetCleanupPenIngredient)
        Choose8(20, Act.StartPenCleanup)
        ' The parent cleanup record is written as soon as the cleanup starts, before anything is
        ' weighed.
        Assert.Single(HistoryFiles("CleanupParentHistoryTNX"))
        ' 1300 − 1000 = 300 picked up at pen key 1, with its head count of 100.
        Advance(1300, Answer(False))
        Dim PickUp As CleanupLoadHistoryTNX = ReadHistory(Of CleanupLoadHistoryTNX)(HistoryFiles("CleanupLoadHistoryTNX").Single)
        Assert.Equal({300, 1, 100}, {PickUp.ActualAmountAF, PickUp.PenKey, PickUp.PenCount})
        Choose8(14, Act.SetCleanupDropLocation)
        ' Dropping back to 1000 posts the same 300 to pen key 14.
        Advance(1000)
        Dim Drop As CleanupDropHistoryTNX = ReadHistory(Of CleanupDropHistoryTNX)(HistoryFiles("CleanupDropHistoryTNX").Single)
        Assert.Equal({300, 14}, {Drop.ActualAmountAF, Drop.PenKey})
    End Sub

    <Fact>
    Public Sub ABatchByPenListWithNoPenEndsAsAfterItsLastDrop()
        ProcessAction(Act.ShowBatchByPenListRecipeSelector)
        Choose8(2, Act.ShowBatchByPenListPenSelector)
        ' The start page is shown straight after the pen selector, with no pen chosen.
        ProcessAction(Act.ShowBatchByPenListStartPage)
        ProcessAction(Act.StartBatchByPenListLoad)
        ' Each pass advances at an unchanged gross of 1000, loading nothing, until the load leaves
        ' ingredient loading.
        Do While ActiveLoad.MixOperation = MixOperationType.LoadingIngredient
            Advance(1000)
        Loop
        ' One more advance ends the load with no pen to drop into, and the 8-row selector is shown
        ' again.
        Advance(1000)
        Assert.Equal(MixOperationType.NoMixing, ActiveLoad.MixOperation)
        Assert.True(Forms.Selector8Form.Visible)
    End Sub

    ''' <summary>
    ''' An auto-size batch of Starter sized from its hay, loaded now or already in the box.
    ''' </summary>
    Private Shared Sub StartAutoSizedStarterOnHay(ByVal LoadHayNow As Boolean)
        ' Opening the ingredient selector asks whether the hay is loaded now. Yes or No is
        ' answered from LoadHayNow. Row key 2 picks the ingredient and then the Starter recipe.
        WithDialogs(Sub() ProcessAction(Act.ShowBatchAutoSizeIngredientSelector), Answer(LoadHayNow))
        Choose8(2, Act.ShowBatchAutoSizeRecipeSelector)
        Choose8(2, Act.ShowBatchAutoSizeStartPage)
        ProcessAction(Act.StartBatchAutoSizeLoad)
    End Sub

    <Fact>
    Public Sub AnAutoSizedBatchPostsOneLoadAndEachIngredientOnce()
        StartAutoSizedStarterOnHay(True)
        ' 2000 of hay sizes the batch at 4000. Silage brings the gross to 5000 for 2000 more, and
        ' the load's dry matter comes to 0.625.
        Advance(3000)
        Assert.Equal("Silage", Forms.LoadForm.ItemLabel.Text)
        Advance(5000)
        Dim Load As LoadHistoryTNX = ReadHistory(Of LoadHistoryTNX)(HistoryFiles("LoadHistoryTNX").Single)
        Assert.Equal({4000, 0.625}, {Load.ActualAmountAF, Math.Round(Load.ActualPctDM, 3)})
        Assert.Equal({2000, 2000}, HistoryFiles("LoadIngredientHistoryTNX").Select(Function(Name) ReadHistory(Of LoadIngredientHistoryTNX)(Name).ActualAmountAF))
    End Sub

    <Fact>
    Public Sub AnAutoSizedBatchOfAnIngredientAlreadyLoadedIsSizedLoadedAndDropped()
        ' A stale Deleted flag on ActiveLoad must not reach the new load's history, which the
        ' DeletedLoad assertion checks.
        ActiveLoad.Deleted = True
        StartAutoSizedStarterOnHay(False)
        Advance(2000)
        Choose8(20, Act.SetPenDropLocation)
        ' With the hay already in the box, the load closes at 2000, equal to its target. Dropping
        ' to 0 gross posts 2000.
        Advance(0)
        Dim Load As LoadHistoryTNX = ReadHistory(Of LoadHistoryTNX)(HistoryFiles("LoadHistoryTNX").Single)
        Assert.Equal({2000, 0}, {Load.ActualAmountAF, Load.TargetAmountAF - 2000})
        Assert.False(Load.DeletedLoad)
        Assert.Equal(2000, ReadHistory(Of DropHistoryTNX)(HistoryFiles("DropHistoryTNX").Single).ActualAmountAF)
    End Sub

    <Fact>
    Public Sub AnAutoSizedBatchWithNothingLoadedLeavesNoLoadBehind()
        StartAutoSizedStarterOnHay(True)
        ' Nothing is loaded at 1000 gross, so sizing fails. The error is acknowledged and no
        ' CurrentLoad.xml is left.
        Advance(1000, Answer(True))
        Assert.Equal("Batch Target Amount Error", Forms.DialogForm.Label2.Text)
        Assert.False(File.Exists(DatabasePath & "\CurrentLoad.xml"))
    End Sub

    <Fact>
    Public Sub EachPenOfACleanupListPostsWhatWasPickedUpThere()
        ProcessAction(Act.ShowCleanupPenListIngredientSelector)
        Choose8(2, Act.SetCleanupPenListIngredient)
        Choose8(20, Act.AddCleanupPenListLocation)
        ProcessAction(Act.ShowCleanupPenListSelector)
        Choose8(21, Act.AddCleanupPenListLocation)
        ProcessAction(Act.StartPenListCleanup)
        ' 300 is picked up at the first pen, and Yes goes on to the next pen. 200 more is picked
        ' up there, and No stops.
        Advance(1300, Answer(True))
        Advance(1500, Answer(False))
        Assert.Equal({300, 200}, HistoryFiles("CleanupLoadHistoryTNX").Select(Function(Name) ReadHistory(Of CleanupLoadHistoryTNX)(Name).ActualAmountAF))
    End Sub

    ''' <summary>
    ''' The office's scripts, then hay picked up at pen 101 (the scale at Gross) and offered to the
    ''' scripted recipes as cleanup feed.
    ''' </summary>
    Private Shared Sub PickUpHayAtPen101ForACleanupRecipe(ByVal Gross As Integer)
        ReceiveScripts()
        ProcessAction(Act.ShowCleanupPenIngredientSelector)
        Choose8(2, Act.SetCleanupPenIngredient)
        Choose8(20, Act.StartPenCleanup)
        SetWeight(Gross)
        ' Pressing the clean-recipe picture offers the picked-up hay to the scripted recipes.
        Press(Forms.LoadForm.CleanRecipePicture)
    End Sub

    <Fact>
    Public Sub CleanupFeedReusedInAScriptedRecipePostsItsPickUpAndCountsInTheDropsCredit()
        PickUpHayAtPen101ForACleanupRecipe(1300)
        ' Starts the scripted cleanup recipe on the first key listed.
        Choose4(SmartDeviceProject1.Selector4Form.KeyList(0), Act.StartScriptedCleanupRecipe)
        Dim PickUp As CleanupLoadHistoryTNX = ReadHistory(Of CleanupLoadHistoryTNX)(HistoryFiles("CleanupLoadHistoryTNX").Single)
        Assert.Equal({300, 1}, {PickUp.ActualAmountAF, PickUp.PenKey})
        Advance(2050)
        Advance(2500)
        ' Drops exactly drop 0's target by lowering the gross from 2500 by that amount.
        Advance(2500 - LoadDropList(0).TargetAmount)
        Assert.Equal({833, 592}, {LoadDropList(0).TargetAmount, CInt(New FeedDropped().ReadRecordByScriptKey(1).AmountDroppedLbsDM)})
    End Sub

    <Fact>
    Public Sub CleanupFillerOverTheCompanysDryMatterCapAsksToTakeOutTheAsFedExcess()
        LoggedInUser.AllowCleanupFiller = True
        PickUpHayAtPen101ForACleanupRecipe(5000)
        ' The three queued answers lead through the dialogs to one that asks to take out 1600 of
        ' the loaded ingredient.
        WithDialogs(Sub() Choose4(SmartDeviceProject1.Selector4Form.KeyList(0), Act.StartScriptedCleanupRecipe), Answer(True), Answer(False), Answer(True))
        Assert.Equal("Reduce Loaded Ingredient by 1600", Forms.DialogForm.Label2.Text.Trim)
    End Sub

    <Fact>
    Public Sub CleanupRecipeOverTheBoxsCapacityAsksToTakeOutTheIngredientsShareOfTheExcess()
        PickUpHayAtPen101ForACleanupRecipe(3000)
        ' With 2000 picked up, the dialogs end by asking to take out 400.
        WithDialogs(Sub() Choose4(SmartDeviceProject1.Selector4Form.KeyList(0), Act.StartScriptedCleanupRecipe), Answer(False), Answer(True))
        Assert.Equal("Reduce Loaded Ingredient by 400", Forms.DialogForm.Label2.Text.Trim)
    End Sub

    <Fact>
    Public Sub APremixLoadedAtTheMixerCarriesThePremixsDryMatterToItsBin()
        ' Runs as stationary equipment 6, where the premix is loaded.
        SetAliasEquipmentKey(6)
        SetAliasEquipmentType(Database.STATIONARY)
        ProcessAction(Act.ShowBatchPremixSelector)
        ProcessAction(Act.StartBatchPremixLoad)
        Advance(9000)
        Advance(1000)
        ' The finished premix writes a dry matter change of 0.7 for its ingredient.
        Assert.Equal(0.7!, ReadHistory(Of DryMatterChangeTNX)(HistoryFiles("DryMatterChangeTNX").Single).NewDMPercent)
    End Sub

    ''' <summary>
    ''' Drops the load screen and resets the selector and ActiveLoad, as after a power loss. The
    ''' home page then has only the CurrentLoad.xml backup to take the load up again.
    ''' </summary>
    Private Shared Sub Restart()
        Forms.LoadForm = Nothing
        Forms.Selector8Form.Hide()
        SmartDeviceProject1.Selector8Form.KeyList.Clear()
        ActiveLoad = New ActiveLoadRecord
        ProcessAction(Act.ShowHomePage)
    End Sub

    <Fact>
    Public Sub ALoadIsTakenUpAgainAfterARestartAtEachIngredientDropAndDropSelector()
        ProcessAction(Act.ShowBatchRecipeSelector)
        Choose8(2, Act.ShowBatchRecipeStartPage)
        ProcessAction(Act.StartBatchRecipeLoad)
        Restart()
        ' After each restart, the ingredient and its index show where the load stood.
        Assert.Equal({"Hay", "1 / 2"}, {Forms.LoadForm.ItemLabel.Text, Forms.LoadForm.IndexLabel.Text})
        Advance(5000)
        Restart()
        Assert.Equal({"Silage", "2 / 2"}, {Forms.LoadForm.ItemLabel.Text, Forms.LoadForm.IndexLabel.Text})
        Advance(9010)
        Restart()
        Choose8(20, Act.SetPenDropLocation)
        ' A restart after choosing the pen must still show that pen as the drop.
        Restart()
        Assert.Equal("Pen 101", Forms.LoadForm.ItemLabel.Text)
        ' A partial drop of 9010 − 5000 = 4010 leaves 4000 in the box. The restart then shows the
        ' location selector for the next drop.
        Advance(5000)
        Restart()
        Assert.True(Forms.Selector8Form.Visible)
        Choose8(21, Act.SetPenDropLocation)
        Advance(1000)
        ' The drops, 4010 to Pen 101 and then 4000 to key 21, add up to the 8010 loaded.
        Assert.Equal({4010, 4000}, HistoryFiles("DropHistoryTNX").Select(Function(Name) ReadHistory(Of DropHistoryTNX)(Name).ActualAmountAF))
        Assert.False(File.Exists(DatabasePath & "\CurrentLoad.xml"))
    End Sub

    ''' <summary>
    ''' Starts again from the backup taken at the over-capacity question, with the gross weight given.
    ''' </summary>
    Private Shared Sub RestartAtTheSizingQuestion(ByVal Gross As Integer)
        Dim Backup As String = DatabasePath & "\CurrentLoad.xml"
        StartAutoSizedStarterOnHay(True)
        ' 5000 of hay brings up the sizing question. The step copies the backup before answering
        ' No, then Yes answers the next dialog.
        Advance(6000, Sub()
                          File.Copy(Backup, Backup & ".lost")
                          Answer(False)()
                      End Sub, Answer(True))
        ' Putting the copy back restores the backup as it stood at the question, before the
        ' answers changed it.
        File.Move(Backup & ".lost", Backup)
        SetWeight(Gross)
        ' The restart finds that backup and asks the sizing question again. Answer(True) accepts
        ' it.
        WithDialogs(AddressOf Restart, Answer(True))
    End Sub

    <Fact>
    Public Sub AnAutoSizedBatchRestartedAtItsSizingQuestionAsksItAgain()
        ' The gross is unchanged at 6000, so the hay is still in the box and the load goes on to
        ' silage.
        RestartAtTheSizingQuestion(6000)
        Assert.Equal("Silage", Forms.LoadForm.ItemLabel.Text)
        Advance(11000)
        Choose8(20, Act.SetPenDropLocation)
        Advance(1000)
        Assert.Equal(0.625, ReadHistory(Of DropHistoryTNX)(HistoryFiles("DropHistoryTNX").Single).ActualPctDM, 3)
    End Sub

    <Fact>
    Public Sub AnAutoSizedBatchRestartedWithItsBoxEmptiedIsNotSizedFromTheBackup()
        ' At 0 gross the box is empty, so the backup's sizing is refused. The menu shows and the
        ' backup is removed.
        RestartAtTheSizingQuestion(0)
        Assert.Equal("Batch Target Amount Error", Forms.DialogForm.Label2.Text)
        Assert.True(Forms.MenuForm.Visible)
        Assert.False(File.Exists(DatabasePath & "\CurrentLoad.xml"))
    End Sub

    <Fact>
    Public Sub ADeliveryAliasFindsTheMixersFeedingOfThePeriod()
        ReceiveScripts()
        ' Feeding 3 carries 6 where the scripts' feedings carry 5. With the delivery alias loading
        ' from stationary 6, only feeding 3 is found.
        Receive(4, 15, 3, 1, 1, 1, 14.2!, 20.0!, 0, "0730".ToCharArray, 6, False, 0.0!, 0)
        SetAliasEquipmentType(Database.DELIVERY)
        ActiveLoad.PeriodKey = 1
        ActiveLoad.LoadFromStationaryKey = 6
        Call New LoadScripter().BuildScriptedLoadList()
        Assert.Equal(3, LoadScripter.ScriptedLoadList.Single.ScriptKey)
    End Sub

    <Fact>
    Public Sub ADeliveredDropIsCreditedItsRecipesDryMatterAndIsNoLongerOffered()
        ReceiveScripts()
        Receive(4, 15, 3, 1, 1, 1, 14.2!, 20.0!, 0, "0730".ToCharArray, 6, False, 0.0!, 0)
        SetAliasEquipmentType(Database.DELIVERY)
        ActiveLoad.PeriodKey = 1
        ProcessAction(Act.ShowDeliveryMixerSelector)
        Choose8(0, Act.DeliveryPenListTogglePenDrop)
        ProcessAction(Act.StartManualDeliveryLoad)
        Advance(3000)
        Advance(1000, Answer(True))
        ' 3000 − 1000 = 2000 as fed is dropped and credited at Finisher's 0.71, giving 1420 lb of
        ' dry matter.
        Assert.Equal(1420, New FeedDropped().ReadRecordByScriptKey(3).AmountDroppedLbsDM, 0)
        Assert.Equal("All Loads Complete", Forms.DialogForm.Label2.Text)
    End Sub

    <Fact>
    Public Sub TwoPensDroppedShortAreOfferedTheirBalanceAsOneLoad()
        ReceiveScripts()
        Dim Credit As New FeedDropped
        ' The scripts schedule 2000 and 1600. After credits of 1500 and 1300, 500 and 300 remain,
        ' offered as a single load of 800.
        Credit.CreditScriptingDrop(1, 1500, 1, Now, 0.71!)
        Credit.CreditScriptingDrop(2, 1300, 1, Now, 0.71!)
        ActiveLoad.PeriodKey = 1
        Call New LoadScripter().BuildScriptedLoadList()
        Assert.Equal(800, LoadScripter.ScriptedLoadList.Single.LoadAmountAF)
    End Sub

    <Fact>
    Public Sub DropTargetsShareTheBoxAmongTheDropsStillOwed()
        LoadDropList.Clear()
        LoadDropList.Add(New MixDrop With {.ScheduledAmount = 600, .TargetAmount = 600})
        LoadDropList.Add(New MixDrop With {.ScheduledAmount = 400, .TargetAmount = 400})
        LoadDropList.Add(New MixDrop With {.ScheduledAmount = 500, .TargetAmount = 500, .Completed = True})
        LoadDropList.Add(New MixDrop With {.ScheduledAmount = 30, .TargetAmount = 30, .CompletionAmount = 50})
        ' Only open drops share the 800 in proportion to their schedule: 800 × 600 / 1000 = 480
        ' and 800 × 400 / 1000 = 320. The completed drop keeps 500, and the drop that has a
        ' completion amount keeps 30.
        CalcDropTargets(800)
        Assert.Equal({480, 320, 500, 30}, LoadDropList.Select(Function(Drop) Drop.TargetAmount))
    End Sub

End Class
