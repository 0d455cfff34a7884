Imports Act = SmartDeviceProject1.Action

''' <summary>
''' The admin keypad, the idle logout, scale-only mode, the status screens,
''' messages from the office, the equipment alias and the daily reset.
''' </summary>
Public Class MenusTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from a freshly imported
    ''' sample database.
    ''' </summary>
    Public Sub New()
        ImportSampleDatabase()
    End Sub

    ''' <summary>
    ''' Pressing the console icon opens the admin keypad. WithDialogs types the code and E, then
    ''' runs the extra answers in order, each on the next dialog that appears.
    ''' </summary>
    Private Shared Sub AdminCode(ByVal Code As String, ByVal ParamArray Answers() As System.Action)
        WithDialogs(Sub() Press(Forms.StartMenuForm.pictConsole), {Keys(Code & "E")}.Concat(Answers).ToArray)
    End Sub

    ''' <summary>
    ''' Adds one row to FeedDroppedTable. The reset tests then check whether that row is cleared.
    ''' </summary>
    Private Shared Sub CreditPen1()
        Dim Credit As New FeedDropped
        Credit.CreditScriptingDrop(1, 500, 1, Now, 0.6!)
    End Sub

    <Fact>
    Public Sub AdminCode911ResetsTheDatabase()
        ' Answer(True) confirms the reset prompt; without it the reset would not go ahead and the
        ' assertions would fail.
        AdminCode("...911", Answer(True))
        Assert.Equal(0, EmployeeTable.Count)
        ' The employee file is removed from disk, not just emptied in memory.
        Assert.False(File.Exists(DatabasePath & "\" & EmployeeTableFileName))
        Assert.Equal("Database Reset Successful", Forms.DialogForm.Label2.Text)
    End Sub

    <Fact>
    Public Sub AdminCode0ResetsTheScriptTotals()
        CreditPen1()
        Assert.Equal(1, FeedDroppedTable.Count)
        AdminCode("...0", Answer(True))
        Assert.Equal(0, FeedDroppedTable.Count)
        ' Only the script totals go; the three sample employees remain.
        Assert.Equal(3, EmployeeTable.Count)
    End Sub

    <Fact>
    Public Sub AdminCode789ListsTheUsersWithAdminRights()
        AdminCode("789")
        ' All three sample users have admin rights, so all three keys are listed.
        Assert.Equal({1, 2, 3}, SmartDeviceProject1.Selector8Form.KeyList)
    End Sub

    <Fact>
    Public Sub IdleLogoutReturnsToTheStartMenu()
        LogIn(2)
        ProcessAction(Act.ShowHomePage)
        Forms.StartMenuForm.Hide()
        ' Each Timer2 tick counts LogOutTimer down. Starting at 2, the first tick leaves the Start
        ' menu hidden and the second brings it back.
        LogOutTimer = 2
        Tick(Forms.StartMenuForm.Timer2)
        Assert.False(Forms.StartMenuForm.Visible)
        Tick(Forms.StartMenuForm.Timer2)
        Assert.True(Forms.StartMenuForm.Visible)
    End Sub

    <Fact>
    Public Sub ScaleOnlyModeShowsTheGrossAndTaresToNet()
        SetWeight(1250)
        Forms.ScaleOnlyForm.Show()
        ' PumpUntil keeps the message loop running until the display catches up, because the
        ' weight reaches it on the scale's own timing.
        Assert.True(PumpUntil(Function() Forms.ScaleOnlyForm.WeightDisplayControl1.WeightString = "1250"))
        Assert.Equal("Gross", Forms.ScaleOnlyForm.WeightDisplayControl1.GTN)
        ' Button1 tares: the gross of 1250 becomes a net of 0 and the label switches to Net.
        Forms.ScaleOnlyForm.Button1.PerformClick()
        Assert.True(PumpUntil(Function() Forms.ScaleOnlyForm.WeightDisplayControl1.WeightString = "0"))
        Assert.Equal("Net", Forms.ScaleOnlyForm.WeightDisplayControl1.GTN)
        ' Button3 shows the stored tare, which is the 1250 taken by Button1.
        Forms.ScaleOnlyForm.Button3.PerformClick()
        Assert.True(PumpUntil(Function() Forms.ScaleOnlyForm.WeightDisplayControl1.GTN = "Tare"))
        Assert.True(PumpUntil(Function() Forms.ScaleOnlyForm.WeightDisplayControl1.WeightString = "1250"))
        Forms.ScaleOnlyForm.Button4.PerformClick()
    End Sub

    <Fact>
    Public Sub StatusScreensShowTheUserAndTheEquipment()
        LogIn(2)
        ProcessAction(Act.ShowUserStatus)
        Assert.Contains("Bob Driver", Forms.StatusForm.ValueLabel.Text)
        Assert.Contains("AF/Total", Forms.StatusForm.ValueLabel.Text)
        ProcessAction(Act.ShowEquipmentStatus)
        Assert.Contains("Truck 5", Forms.StatusForm.ValueLabel.Text)
        ' Sets the action that PictureBox1 runs, so pressing it returns to the Home page.
        Forms.StatusForm.SetFormAction(Act.ShowHomePage)
        Press(Forms.StatusForm.PictureBox1)
        Assert.True(Forms.HomeForm.Visible)
    End Sub

    <Fact>
    Public Sub AMessageFromTheOfficePopsUpAndItsReadingIsWritten()
        ' A message with key 7, addressed to equipment 5 and employee 2, arrives before anyone is
        ' logged in.
        Receive(8, 112, 7, 5, 2, "261215060000".ToCharArray, "Feed pen 101 first")
        LogIn(2)
        ' Calling SystemDateTime with the user logged in shows the waiting message; Answer(True)
        ' dismisses it.
        WithDialogs(Sub() SystemDateTime(Now), Answer(True))
        Assert.Equal("Feed pen 101 first", Forms.DialogForm.ListBox1.Text)
        ' Single also checks that exactly one read-history file was written.
        Dim Reading As MessageReadHistoryTNX = ReadHistory(Of MessageReadHistoryTNX)(HistoryFiles("MessageReadHistoryTNX").Single)
        Assert.Equal({7, 5, 2}, {Reading.MessageKey, Reading.EquipmentKey, Reading.EmployeeKey})
        ' Once read, the message leaves the table.
        Assert.Equal(0, MessageTable.Count)
    End Sub

    <Fact>
    Public Sub AnErrorQueuedWhileTheDialogIsShownWaitsForItToClose()
        LogIn(2)
        Dim Thrown As Exception = Nothing
        ' The second action runs while the first dialog is still open.
        WithDialogs(Sub() Forms.DialogForm.ShowModalFWMessage("FW Exception", "Open"),
                    Sub()
                        ExceptionList.Add("Queued")
                        ' Record.Exception catches anything thrown. A null result means no second
                        ' dialog was forced over the open one.
                        Thrown = Record.Exception(Sub() SystemDateTime(Now))
                    End Sub, Answer(True))
        Assert.Null(Thrown)
        ' The queued error is still waiting after the first dialog closes.
        Assert.Equal(1, ExceptionList.Count)
        ' With no dialog open, the next SystemDateTime shows the queued error and empties the
        ' list.
        WithDialogs(Sub() SystemDateTime(Now), Answer(True))
        Assert.Equal("Queued", Forms.DialogForm.ListBox1.Text)
        Assert.Equal(0, ExceptionList.Count)
    End Sub

    <Fact>
    Public Sub TheAliasIsChosenFromTheHomePage()
        LogIn(1)
        ProcessAction(Act.ShowHomePage)
        ' PictureBox3 opens the equipment list. Choosing key 5 sets the alias type to MOBILE along
        ' with the key.
        Press(Forms.HomeForm.PictureBox3)
        Choose8(5, Act.ProcessAliasIDChoice)
        Assert.Equal({5, Database.MOBILE}, {ReadAliasEquipmentKey(), ReadAliasEquipmentType()})
        Press(Forms.HomeForm.PictureBox3)
        Choose8(6, Act.ProcessAliasIDChoice)
        Assert.Equal({6, Database.STATIONARY}, {ReadAliasEquipmentKey(), ReadAliasEquipmentType()})
        ' As the next assertion shows, choosing the DELIVERY type puts the alias key back at 5,
        ' not the 6 chosen last.
        ProcessAction(Act.ShowAliasTypeSelector)
        Choose8(Database.DELIVERY, Act.ProcessAliasTypeChoice)
        Assert.Equal({5, Database.DELIVERY}, {ReadAliasEquipmentKey(), ReadAliasEquipmentType()})
        ' Rereading the system table from disk shows that the type was written, not only held in
        ' memory.
        SystemRecord.ReadTable()
        Assert.Equal(Database.DELIVERY, ReadAliasEquipmentType())
    End Sub

    <Fact>
    Public Sub TheDailyResetClearsEachCompanysTotalsOnceADay()
        ' Two companies, keys 1 and 2, each get their own daily reset.
        Receive(8, 0, 1, "North Yard", CUShort(1440), "0000".ToCharArray, 0.6!)
        Receive(4, 0, 2, "South Yard", CUShort(1440), "0000".ToCharArray, 0.6!)
        LogIn(1)
        CreditPen1()
        Dim Reset As New DailyReset
        ' The first run clears the drop and writes one DailyResetTable row per company, giving 2.
        Reset.ProcessDailyReset()
        Assert.Equal(0, FeedDroppedTable.Count)
        Assert.Equal(2, DailyResetTable.Count)
        CreditPen1()
        ' A second run on the same day resets nothing, so the new drop stays.
        Reset.ProcessDailyReset()
        Assert.Equal(1, FeedDroppedTable.Count)
    End Sub

End Class
