Imports Act = SmartDeviceProject1.Action

''' <summary>
''' The slips mended in the first commit's code (the history list's order is in RadioTests and the
''' daily reset's in MenusTests).
''' </summary>
Public Class SlipTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from freshly imported sample
    ''' tables with employee 1 logged in.
    ''' </summary>
    Public Sub New()
        ImportSampleDatabase()
        LogIn(1)
    End Sub

    <Fact>
    Public Sub TheLoadBackupAndItsClearingUseTheDataFolder()
        ' The backup is written as CurrentLoad.xml under DatabasePath, and clearing the
        ' dropped-feed table deletes that same file.
        BackupActiveLoad()
        Assert.True(File.Exists(DatabasePath & "\CurrentLoad.xml"))
        ClearFeedDroppedTable()
        Assert.False(File.Exists(DatabasePath & "\CurrentLoad.xml"))
    End Sub

    <Fact>
    Public Sub TheThumbDriveReceivesTheHistory()
        TNXHistory.WritePenCountChangeTNX(New PenCountChangeTNX With {.PenKey = 1})
        ' Creating the drive folder lets the monitor act. The wait ends once FWHistory holds
        ' exactly one file, and HistoryPath must then be empty, so the history file is moved to
        ' the drive rather than copied.
        Directory.CreateDirectory(ThumbDrivePath)
        RunMonitor(AddressOf FeedForemanData.ThumbDriveMonitor, Function() Directory.Exists(ThumbDrivePath & "\FWHistory") AndAlso Directory.GetFiles(ThumbDrivePath & "\FWHistory").Length = 1)
        Assert.Empty(Directory.GetFiles(HistoryPath))
    End Sub

    <Fact>
    Public Sub PenOnOffListsEachPenOnce()
        Receive(4, 19, 3, "Pen 103", 103, 50, 21, True, 3, 10, 0, CUShort(2), 20.0!)
        ProcessAction(Act.ShowPenOnOffSelector)
        ' The keys are sorted before the comparison, so only which pens appear and that none
        ' repeats are checked, not their order.
        Assert.Equal({1, 2, 3}, SmartDeviceProject1.Selector4Form.KeyList.OrderBy(Function(Key) Key))
    End Sub

    <Fact>
    Public Sub ASingleCleanupDropLocationIsTakenAsTheCleanupDrop()
        ' These records set up a single cleanup drop location, "South Corn Bin". Asking for the
        ' cleanup drop selector should then skip the choice and put the load straight into
        ' dropping at it.
        Receive(4, 0, 2, "South Yard", CUShort(1440), "0500".ToCharArray, 0.6!)
        Receive(4, 2, 30, 2, "South Corn Bin", False)
        Receive(4, 18, 6, "Corn", 0.85!, 30, 1, 20, True, True, "0")
        LoggedInCompany = Company.ReadRecordByIndex(1)
        ActiveLoad.IngredientKey = 1
        ProcessAction(Act.ShowCleanupDropSelector)
        Assert.Equal("Cleanup", Forms.LoadForm.FormLabel.Text)
        Assert.Equal("South Corn Bin", Forms.LoadForm.ItemLabel.Text)
        Assert.Equal(MixOperationType.Dropping, ActiveLoad.MixOperation)
    End Sub

    <Fact>
    Public Sub AScriptTimeKeepsItsHour()
        ' The target time arrives as the four characters "0750", and the assertion expects 7:50.
        ' The leading digits must be read as the hour.
        Receive(4, 15, 9, 1, 1, 1, 17.0!, 20.0!, 0, "0750".ToCharArray, 5, False, 0.0!, 0)
        Assert.Equal(New TimeSpan(7, 50, 0), FeedScript.ReadRecordByIndex(0).TargetTime.TimeOfDay)
    End Sub

    <Fact>
    Public Sub EachMenuShowingSetsItsTilesAfresh()
        ' Employee 2 leaves PictureBox31 disabled on the mix menu. Showing that menu again after
        ' employee 1 logs in must enable the tiles, so no tile state carries over from the earlier
        ' showing.
        LogIn(2)
        Forms.MenuForm.ShowMenu(MenuForm.AdjustmentMenu)
        Forms.MenuForm.ShowMenu(MenuForm.MixMenu)
        Assert.True(Forms.MenuForm.Panel31.Visible)
        Assert.False(Forms.MenuForm.PictureBox31.Enabled)
        LogIn(1)
        Forms.MenuForm.ShowMenu(MenuForm.MixMenu)
        Assert.True(Forms.MenuForm.PictureBox31.Enabled)
        Assert.True(Forms.MenuForm.PictureBox32.Enabled)
    End Sub

End Class
