Imports Act = SmartDeviceProject1.Action

''' <summary>
''' The Adjustments menu, each change written to its table and its history file.
''' </summary>
Public Class AdjustmentTests

    ''' <summary>
    ''' Each test starts from the sample database imported off the thumb drive, with employee 1
    ''' logged in. The import begins by emptying the history folder, so every .Single lookup below
    ''' sees only the files that this one test wrote.
    ''' </summary>
    Public Sub New()
        ImportSampleDatabase()
        LogIn(1)
    End Sub

    <Fact>
    Public Sub PenOnOffDisablesThePenAndWritesItsHistory()
        ProcessAction(Act.ShowPenOnOffSelector)
        ' Row key 1 is pen key 1, which sits at table index 0. That pen starts enabled, so one
        ' toggle turns it off and writes one activation record with Active False.
        Choose4(1, Act.PenOnOffToggle)
        Assert.False(Pen.ReadRecordByIndex(0).Enabled)
        Dim Change As PenActivationChangeTNX = ReadHistory(Of PenActivationChangeTNX)(HistoryFiles("PenActivationChangeTNX").Single)
        Assert.Equal(1, Change.PenKey)
        Assert.False(Change.Active)
        ' Reading the pen table file itself shows the change was saved to disk, not only held in
        ' memory.
        Assert.Contains("False", File.ReadAllText(DatabasePath & "\" & PenTableFileName))
    End Sub

    <Fact>
    Public Sub PenCountEntryChangesTheCountAndWritesItsHistory()
        ProcessAction(Act.ShowPenCountSelector)
        ' WithDialogs queues the typed keys until the keypad shows. "75E" presses 7, 5 and Enter,
        ' and the call fails if the keypad never opened to use the step.
        WithDialogs(Sub() Choose4(2, Act.PenCountEntry), Keys("75E"))
        Assert.Equal(75, Pen.ReadRecordByIndex(1).Count)
        Assert.Equal(75, ReadHistory(Of PenCountChangeTNX)(HistoryFiles("PenCountChangeTNX").Single).NewPenCount)
    End Sub

    <Fact>
    Public Sub PenCountHistoryPageShowsTheLastEntriesFromTheOffice()
        ' Two add packets from the office for pen key 2, carrying 82 and then 81, each with a
        ' twelve-digit timestamp.
        Receive(4, 4, 2, 82, "261201060000".ToCharArray)
        Receive(4, 4, 2, 81, "261202060000".ToCharArray)
        ProcessAction(Act.ShowPenCountSelector)
        ' The queued press on the first row ends the modal history page, so the selector call can
        ' return.
        WithDialogs(Sub() Choose4(1, Act.ShowPenCountHistoryPage), Sub() Press(Forms.HistoryForm.Row1Col1))
        ' Pen key 1 got none of the office entries, so its first row reads 0.
        Assert.Equal("0", Forms.HistoryForm.Row1Col1.Text)
        WithDialogs(Sub() Choose4(2, Act.ShowPenCountHistoryPage), Sub() Press(Forms.HistoryForm.Row1Col1))
        Assert.Equal("Pen 102", Forms.HistoryForm.SubjectLabel.Text)
        ' Pen key 2 lists both office entries ahead of a 0 row, in the order 82, 81, 0.
        Assert.Equal({"82", "81", "0"}, {Forms.HistoryForm.Row1Col1.Text, Forms.HistoryForm.Row2Col1.Text, Forms.HistoryForm.Row3Col1.Text})
    End Sub

    <Fact>
    Public Sub AnEscapedEntryChangesNothing()
        ProcessAction(Act.ShowPenCountSelector)
        ' "X" presses Escape after the digits. Pen key 2 keeps the sample count of 80, and no
        ' history file is written.
        WithDialogs(Sub() Choose4(2, Act.PenCountEntry), Keys("75X"))
        Assert.Equal(80, Pen.ReadRecordByIndex(1).Count)
        Assert.Empty(HistoryFiles("PenCountChangeTNX"))
    End Sub

    <Fact>
    Public Sub DryMatterEntryIsStoredAsAFractionAndRefusedOutsideOneToHundred()
        ProcessAction(Act.ShowDryMatterAdjustSelector)
        ' The keypad takes a percent, and the table and history store it as a fraction: 88.5
        ' becomes 0.885.
        WithDialogs(Sub() Choose4(1, Act.DryMatterEntry), Keys("88.5E"))
        Assert.Equal(0.885!, Ingredient.ReadRecordByIndex(0).PctDM)
        Assert.Equal(0.885!, ReadHistory(Of DryMatterChangeTNX)(HistoryFiles("DryMatterChangeTNX").Single).NewDMPercent)
        ' 120 is out of range. The program shows "Invalid Entry", Answer(True) presses OK because
        ' that dialog has no Yes button, and the earlier 0.885 stays.
        WithDialogs(Sub() Choose4(1, Act.DryMatterEntry), Keys("120E"), Answer(True))
        Assert.Equal("Invalid Entry", Forms.DialogForm.Label2.Text)
        Assert.Equal(0.885!, Ingredient.ReadRecordByIndex(0).PctDM)
    End Sub

    <Fact>
    Public Sub SwapInOneRecipeReplacesTheIngredientThere()
        ProcessAction(Act.ShowSingleRecipeAdjustSelector)
        ' Recipe 1, then its ingredient key 2, then replacement ingredient key 5. The history
        ' record carries all three keys.
        Choose8(1, Act.ShowSingleRecipeIngredientSelector)
        Choose8(2, Act.ShowSingleRecipeIngredientSwapSelector)
        Choose4(5, Act.SwapSingleRecipeIngredient)
        Dim Swap As IngredientChangeTNX = ReadHistory(Of IngredientChangeTNX)(HistoryFiles("IngredientChangeTNX").Single)
        Assert.Equal({1, 2, 5}, {Swap.RecipeKey, Swap.OldIngredientKey, Swap.NewIngredientKey})
        Dim Line As New RecipeIngredient
        Assert.Equal(5, Line.ReadRecordByKey(2).IngredientKey)
        Assert.Equal(2, Line.ReadRecordByKey(4).IngredientKey)
    End Sub

    <Fact>
    Public Sub SwapInAllRecipesReplacesTheIngredientEverywhere()
        ProcessAction(Act.SwapIngredientForAllRecipeSelector)
        Choose8(2, Act.ShowAllRecipeIngredientSwapSelector)
        Choose4(5, Act.SwapAllRecipeIngredients)
        Dim Swap As AllIngredientChangeTNX = ReadHistory(Of AllIngredientChangeTNX)(HistoryFiles("AllIngredientChangeTNX").Single)
        Assert.Equal({2, 5}, {Swap.OldIngredientKey, Swap.NewIngredientKey})
        Dim Line As New RecipeIngredient
        Assert.Equal(5, Line.ReadRecordByKey(2).IngredientKey)
        Assert.Equal(5, Line.ReadRecordByKey(4).IngredientKey)
    End Sub

    <Fact>
    Public Sub MixOrderEntryMovesTheIngredient()
        ProcessAction(Act.ShowIngredientOrderRecipeSelector)
        Choose8(1, Act.ShowRecipeIngredientOrderSelector)
        ' Recipe 1's ingredient key 3 is moved from mix order 3 to 1. The history keeps both the
        ' old and the new order.
        WithDialogs(Sub() Choose4(3, Act.IngredientOrderEntry), Keys("1E"))
        Dim Line As New RecipeIngredient
        Assert.Equal(1.0!, Line.ReadRecordByKey(3).MixOrder)
        Dim Change As IngredientOrderChangeTNX = ReadHistory(Of IngredientOrderChangeTNX)(HistoryFiles("IngredientOrderChangeTNX").Single)
        Assert.Equal({1, 3, 3, 1}, {Change.RecipeKey, Change.IngredientKey, Change.OldMixOrder, Change.NewMixOrder})
    End Sub

    <Fact>
    Public Sub AlternateRecipeIsAssigned()
        ' An add packet from the office. It lets recipe key 2 be listed in the alternate selector
        ' for recipe 1, since Choose4 asserts the key is listed.
        Receive(4, 9, 1, 1, 2)
        ProcessAction(Act.ShowAlternateRecipeSelector)
        Choose8(1, Act.ShowAlternateRecipeSwapSelector)
        Choose4(2, Act.SwapAlternateRecipe)
        Dim Change As RecipeAlternateChangeTNX = ReadHistory(Of RecipeAlternateChangeTNX)(HistoryFiles("RecipeAlternateChangeTNX").Single)
        Assert.Equal({1, 2}, {Change.RecipeKey, Change.NewAlternateKey})
    End Sub

    <Fact>
    Public Sub TheOfficeClearingTheAlternateFeedsTheBaseRecipeAgain()
        ReceiveScripts()
        Receive(4, 9, 1, 1, 2)
        ' Two modify packets for recipe 1 arrive in timestamp order, the first setting alternate 2
        ' and the second setting 0. The later one wins.
        Receive(8, 64, 1, 2, "271201060000".ToCharArray)
        Receive(8, 64, 1, 0, "271202060000".ToCharArray)
        Assert.Equal(0, New Recipe().ReadRecordByKey(1).AlternateKey)
        ' With no alternate, the first feeding goes back to the 20 lb a head that the scripts gave
        ' it, compared to three decimals.
        Assert.Equal(20.0!, FeedScript.ReadRecordByIndex(0).AFHD, 3)
    End Sub

    <Fact>
    Public Sub PeriodAmountEntryChangesTheFeedingAndItsHistoryPage()
        ReceiveScripts()
        ProcessAction(Act.ShowPeriodAdjustPeriodSelector)
        ' Row key 1 of the period selector is the first scripted feeding, so its as-fed amount per
        ' head becomes 25.
        WithDialogs(Sub() Choose4(1, Act.PeriodAmountEntry), Keys("25E"))
        Dim Feeding As FeedScript = FeedScript.ReadRecordByIndex(0)
        Assert.Equal(25.0!, Feeding.AFHD)
        Assert.Equal(25.0!, ReadHistory(Of PenFeedingAdjustmentTNX)(HistoryFiles("PenFeedingAdjustmentTNX").Single).NewFeedingAmount)
        ' The same row opens that feeding's history page, headed with its pen, Pen 101.
        WithDialogs(Sub() Choose4(1, Act.ShowPenPeriodHistoryPage), Sub() Press(Forms.HistoryForm.Row1Col1))
        Assert.Equal("Pen 101", Forms.HistoryForm.SubjectLabel.Text)
    End Sub

    <Fact>
    Public Sub DailyAmountEntryScalesEveryFeedingOfThePen()
        ReceiveScripts()
        ProcessAction(Act.ShowDailyAdjustFeedingSelector)
        ' Row key 2 is the second pen, which has a single scripted feeding. The whole daily 30 a
        ' head lands on it, at table index 1.
        WithDialogs(Sub() Choose4(2, Act.DailyAmountEntry), Keys("30E"))
        Assert.Equal(30.0!, FeedScript.ReadRecordByIndex(1).AFHD)
        Assert.Equal(30.0!, ReadHistory(Of PenDailyAdjustmentTNX)(HistoryFiles("PenDailyAdjustmentTNX").Single).NewDailyAmount)
    End Sub

    ''' <summary>
    ''' Pen 101's morning feeding and a later one capped at 500 lb for the pen.
    ''' </summary>
    <Fact>
    Public Sub ACappedFeedingGetsNoMoreThanThePensDailyAmountLeaves()
        ReceiveScripts()
        ' Adds a second feeding for the first pen at 09:30 with 500 in the cap field, on top of
        ' the scripts' morning feeding.
        Receive(4, 15, 3, 1, 1, 1, 14.2!, 20.0!, 0, "0930".ToCharArray, 5, False, 500.0!, 0)
        ProcessAction(Act.ShowDailyAdjustFeedingSelector)
        WithDialogs(Sub() Choose4(1, Act.DailyAmountEntry), Keys("30E"))
        ' The morning feeding takes the full 30 a head, which leaves the capped later feeding
        ' nothing, so it gets 0.
        Assert.Equal({30.0!, 0.0!}, {FeedScript.ReadRecordByIndex(0).AFHD, FeedScript.ReadRecordByIndex(2).AFHD})
        ' A later modify packet from the office must not undo the split: both amounts stay at 30
        ' and 0.
        Receive(8, 59, 1, CUShort(90), "301231235959".ToCharArray)
        Assert.Equal({30.0!, 0.0!}, {FeedScript.ReadRecordByIndex(0).AFHD, FeedScript.ReadRecordByIndex(2).AFHD})
        ' Entering 0 for the day zeroes the dry matter per head of both of the pen's feedings.
        WithDialogs(Sub() Choose4(1, Act.DailyAmountEntry), Keys("0E"))
        Assert.Equal({0.0!, 0.0!}, {FeedScript.ReadRecordByIndex(0).DMHD, FeedScript.ReadRecordByIndex(2).DMHD})
    End Sub

    <Fact>
    Public Sub DailyAmountTruckRecordsCarryEachFeedingsFraction()
        ReceiveScripts()
        ' Adds a feeding for the first pen on another recipe, so the daily entry spreads across
        ' two feedings with different dry matter.
        Receive(4, 15, 3, 1, 1, 2, 12.5!, 20.0!, 0, "0930".ToCharArray, 5, False, 0.0!, 0)
        ProcessAction(Act.ShowDailyAdjustFeedingSelector)
        WithDialogs(Sub() Choose4(1, Act.DailyAmountEntry), Keys("60E"))
        ' One truck adjustment record is written per feeding. Ordered by feeding key, they carry
        ' 0.71 for the Finisher feeding and 0.625 for the added one.
        Assert.Equal({0.71!, 0.625!}, HistoryFiles("TruckFeedingAdjustmentTNX").Select(Function(Name) ReadHistory(Of TruckFeedingAdjustmentTNX)(Name)).OrderBy(Function(Change) Change.FeedingKey).Select(Function(Change) Change.AdjustmentPctDM))
    End Sub

    <Fact>
    Public Sub PeriodAmountConvertsWithTheActiveAlternateRecipe()
        ReceiveScripts()
        Receive(4, 9, 1, 1, 2)
        ProcessAction(Act.ShowAlternateRecipeSelector)
        Choose8(1, Act.ShowAlternateRecipeSwapSelector)
        ' Recipe 2 becomes the alternate of recipe 1, the recipe of the first scripted feeding.
        Choose4(2, Act.SwapAlternateRecipe)
        ProcessAction(Act.ShowPeriodAdjustPeriodSelector)
        WithDialogs(Sub() Choose4(1, Act.PeriodAmountEntry), Keys("24E"))
        ' The as-fed entry converts with the alternate's fraction, not the base recipe's: 24 ×
        ' 0.625 = 15, where Finisher would give 17.04.
        Assert.Equal(15.0!, FeedScript.ReadRecordByIndex(0).DMHD)
    End Sub

End Class
