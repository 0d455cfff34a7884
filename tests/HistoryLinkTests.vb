''' <summary>
''' The history files and the radio packets made from them (TNXHistory), read back as the
''' receiving side reads them.
''' </summary>
Public Class HistoryLinkTests

    Public Sub New()
        ' Starts from empty tables and folders only, with no sample import, so each test builds
        ' just the records it packs.
        FreshDevice()
    End Sub

    ''' <summary>
    ''' Copies the transmitted frame into the receive buffer. Type, ID and the two length bytes take
    ''' positions 1 to 4, which is why parsing starts at index 5.
    ''' </summary>
    Private Shared Sub ReadBack()
        Array.Copy(Comm.TxBuffer, Comm.RxBuffer, Comm.TxBuffer.Length)
        Comm.RxPacketLength = Comm.TxPacketLength
        Comm.RxIndex = 5
    End Sub

    <Fact>
    Public Sub RecordsWrittenInOneSecondGetDistinctNamesInWritingOrder()
        Dim Names As New List(Of String)
        ' Twenty records are written back to back, so many fall within one second. The names must
        ' still differ and sort into writing order, which the pen keys 1 to 20 show.
        For Count As Integer = 1 To 20
            TNXHistory.WritePenCountChangeTNX(New PenCountChangeTNX With {.PenKey = Count})
        Next
        Dim Written() As String = Directory.GetFiles(HistoryPath, "*.xml")
        Array.Sort(Written)
        Assert.Equal(Enumerable.Range(1, 20), Written.Select(Function(Name) ReadHistory(Of PenCountChangeTNX)(Name).PenKey))
        ' No .tmp file may be left behind once the writes finish.
        Assert.Empty(Directory.GetFiles(HistoryPath, "*.tmp"))
    End Sub

    <Fact>
    Public Sub TimestampsAreTwelveDigitsThatTheParserReads()
        ' The stamp is two digits each for year, month, day, hour, minute and second. The same
        ' twelve bytes placed at index 5 parse back to the original time.
        Dim Stamp As String = TNXHistory.TNXTimestampToString(#12/15/2026 2:30:05 PM#)
        Assert.Equal("261215143005", Stamp)
        Array.Copy(Text.Encoding.ASCII.GetBytes(Stamp), 0, Comm.RxBuffer, 5, 12)
        Comm.RxIndex = 5
        Assert.Equal(#12/15/2026 2:30:05 PM#, DataParser.ParseYMDHMSdata)
    End Sub

    <Fact>
    Public Sub AChangeRecordPacksAsTheParserOfItsPacketReadsIt()
        ' Key 70000 is above 65535, so the packet must carry the key in more than two bytes for it
        ' to come back whole.
        TNXHistory.WriteDryMatterChangeTNX(New DryMatterChangeTNX With {.IngredientKey = 70000, .NewDMPercent = 0.725!, .TNXDate = "261215143005"})
        TNXHistory.PackTxBufferFromTNX(Path.GetFileName(HistoryFiles("DryMatterChangeTNX").Single))
        ' The checksum is appended before the read-back so that RxChecksum can validate the frame
        ' as RfComm would.
        RfComm.AppendTxChecksum()
        ReadBack()
        Assert.Equal({8, 65}, {CInt(Comm.RxBuffer(1)), CInt(Comm.RxBuffer(2))})
        ' The length in bytes 3 and 4, high byte first, must equal the length packed for sending.
        Assert.Equal(Comm.TxPacketLength, Comm.RxBuffer(3) * 256 + Comm.RxBuffer(4))
        Assert.True(RfComm.RxChecksum())
        Dim Change As New Ingredient
        PacketParser.ParseIngredientDMChangePacket(Change)
        Assert.Equal(70000, Change.Key)
        Assert.Equal(0.725!, Change.PctDM)
        Assert.Equal(#12/15/2026 2:30:05 PM#, Change.LastChangeDM)
    End Sub

    <Fact>
    Public Sub ADropHistoryPacksAsTheDropPacketParserReadsIt()
        ' Every numeric field gets a distinct value, so a field read from the wrong position shows
        ' up in the assertions.
        TNXHistory.WriteDropHistoryTNX(New DropHistoryTNX With {.FeedingKey = 12, .CompanyKey = 1, .TargetEquipmentKey = 5, .ActualEquipmentKey = 6,
            .StartTime = "261215143005", .EndTime = "261215143505", .TargetAmountAF = 2000, .AdjustedAmountAF = 1900, .ActualAmountAF = 1850,
            .ActualPctDM = 0.6!, .DropToEquipmentKey = 7, .DropSequenceNumber = 3, .ActualEquipmentType = 22, .LoadKey = 52612151430UL})
        TNXHistory.PackTxBufferFromTNX(Path.GetFileName(HistoryFiles("DropHistoryTNX").Single))
        ReadBack()
        Assert.Equal({4, 25}, {CInt(Comm.RxBuffer(1)), CInt(Comm.RxBuffer(2))})
        Dim Drop As New DropHistoryTNX
        PacketParser.ParseDropHistoryPacket(Drop)
        Assert.Equal({12, 1, 5, 6, 2000, 1900, 1850, 7, 3, 22}, {Drop.FeedingKey, Drop.CompanyKey, Drop.TargetEquipmentKey, Drop.ActualEquipmentKey,
            Drop.TargetAmountAF, Drop.AdjustedAmountAF, Drop.ActualAmountAF, Drop.DropToEquipmentKey, Drop.DropSequenceNumber, Drop.ActualEquipmentType})
        Assert.Equal(0.6!, Drop.ActualPctDM)
        ' The start time is compared as a parsed date rather than as text.
        Assert.Equal(CDate("12/15/26 14:30:05"), CDate(Drop.StartTime))
    End Sub

    <Fact>
    Public Sub ALoadRequestPacksTheLoadAndTheDropsForTheDeliveryVehicle()
        ActiveLoad.PeriodKey = 3
        ActiveLoad.RecipeKey = 9
        ActiveLoad.LoadKey = 52612151430UL
        ActiveLoad.TargetTime = 730
        LoadDropList.Clear()
        ' The first entry names a location with no pen. Of the two pen drops, only the one marked
        ' for the truck is expected back.
        LoadDropList.Add(New MixDrop With {.LocationName = "Stationary"})
        LoadDropList.Add(New MixDrop With {.PenKey = 1, .ScriptKey = "11", .TruckDropAmount = 1200, .DropNumber = 1, .DropToTruck = True})
        LoadDropList.Add(New MixDrop With {.PenKey = 2, .ScriptKey = "12", .TruckDropAmount = 900, .DropNumber = 2, .DropToTruck = False})
        TNXHistory.PackLoadRequestTNX()
        ReadBack()
        Assert.Equal({255, 31}, {CInt(Comm.RxBuffer(1)), CInt(Comm.RxBuffer(2))})
        LoadScripter.ScriptedLoadList.Clear()
        LoadScripter.ScriptedDropList.Clear()
        PacketParser.ParseLoadDataRequestPacket()
        Dim Load As LoadScripter.ScheduledLoad = LoadScripter.ScriptedLoadList.Single
        Assert.Equal({3, 9, 730}, {Load.PeriodKey, Load.RecipeKey, Load.StartTime})
        ' The load key comes back as ActiveLoad's BatonKey.
        Assert.Equal(52612151430UL, ActiveLoad.BatonKey)
        Dim Drop As LoadScripter.ScheduledDrop = LoadScripter.ScriptedDropList.Single
        Assert.Equal({1, 11, 1200, 1}, {Drop.PenKey, Drop.ScriptKey, Drop.DropAmountAF, Drop.DropNumber})
        ' The parser ends exactly at the packet's length, consuming every byte that was packed.
        Assert.Equal(Comm.TxPacketLength, Comm.RxIndex)
    End Sub

    <Fact>
    Public Sub AnAdjustmentFromTheMenusLeavesOneHistoryFileHoldingIt()
        ImportSampleDatabase()
        LogIn(1)
        ' Calls the adjustment directly, not through the menus. The one history file carries the
        ' logged-in employee 1 and company 1.
        DBAdjustments.ScaleAdjustPenCount(1, 95)
        Dim Change As PenCountChangeTNX = ReadHistory(Of PenCountChangeTNX)(Directory.GetFiles(HistoryPath, "*.xml").Single)
        Assert.Equal({1, 95, 1, 1}, {Change.PenKey, Change.NewPenCount, Change.EmployeeKey, Change.CompanyKey})
    End Sub

End Class
