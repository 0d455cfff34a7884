Imports System.Threading
Imports Act = SmartDeviceProject1.Action

''' <summary>
''' Over the radio's serial line, the office (or the other vehicle) talks on ./RADIO while
''' the program's radio thread runs on ./COM1.
''' </summary>
Public Class RadioTests
    Implements IDisposable

    ''' <summary>
    ''' The office's end of the line, read by one background thread for the whole class.
    ''' </summary>
    Private Shared Office, Incoming As FileStream
    ''' <summary>
    ''' Bytes the program sends, queued by the reader thread and taken by ReadBytes with a timeout.
    ''' </summary>
    Private Shared ReadOnly Arrived As New Concurrent.BlockingCollection(Of Byte)
    ''' <summary>
    ''' The program's radio thread for this test, stopped in Dispose.
    ''' </summary>
    Private Radio As Thread

    Public Sub New()
        ImportSampleDatabase()
        ' The two shared streams and their reader thread are created once for the whole class. The
        ' reader runs as a background thread so it does not hold the process open after the tests.
        If Office Is Nothing Then
            ' A buffer size of 1 lets each write reach the line and each read return without
            ' waiting to fill a buffer.
            Office = New FileStream("RADIO", FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
            Incoming = New FileStream("RADIO", FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
            Dim Reader As New Thread(Sub()
                                         Do
                                             Arrived.Add(CByte(Incoming.ReadByte()))
                                         Loop
                                     End Sub)
            Reader.IsBackground = True
            Reader.Start()
        End If
        ' Drains any bytes left by an earlier test, so ReadFrame starts at a frame boundary.
        Dim Stale As Byte
        Do While Arrived.TryTake(Stale)
        Loop
        LogIn(1)
    End Sub

    ''' <summary>
    ''' The radio thread and its data-waiting watch, as Sub Main starts them: nothing else wakes
    ''' the radio thread when the office writes.
    ''' </summary>
    Private Sub StartRadio()
        ' Cleared first so that only a signal from RfDataMonitor or Dispose wakes the radio
        ' thread.
        Comm.CommThreadSignalEvent.Reset()
        Database.SystemRunning = True
        Radio = New Thread(AddressOf RfComm.RxMonitor)
        Radio.Start()
        Call New Thread(AddressOf Comm.RfDataMonitor).Start()
        ' The radio thread opens the port itself. The short sleep gives it time to start waiting
        ' before the test sends anything.
        Assert.True(PumpUntil(Function() Comm.RfPort.IsOpen))
        Thread.Sleep(300)
    End Sub

    ''' <summary>
    ''' Stops the radio thread; a stray byte ends its wait for a frame, the signal its wait for
    ''' bytes.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Database.SystemRunning = False
        If Radio IsNot Nothing Then
            ' Join returns False while the thread still runs. Each round sends a byte and sets the
            ' signal, so whichever wait it is in ends.
            Do Until Radio.Join(300)
                Send(New Byte() {0})
                Comm.CommThreadSignalEvent.Set()
            Loop
        End If
        ' Closed so the next test's radio thread can open the port again.
        Comm.RfPort.Close()
    End Sub

    Private Sub Send(ByVal Bytes() As Byte)
        Office.Write(Bytes, 0, Bytes.Length)
        Office.Flush()
        ' The pause gives the program's threads time to take the bytes before the test goes on.
        Thread.Sleep(100)
    End Sub

    Private Function ReadBytes(ByVal Count As Integer) As Byte()
        Dim Bytes(Count - 1) As Byte
        For Index As Integer = 0 To Count - 1
            ' Each byte has up to ten seconds to arrive before the test fails.
            Assert.True(Arrived.TryTake(Bytes(Index), 10000), "nothing came over the line")
        Next
        Return Bytes
    End Function

    ''' <summary>
    ''' Reads one frame from the program and checks its checksum.
    ''' </summary>
    Private Function ReadFrame() As Byte()
        Dim Head() As Byte = ReadBytes(4)
        ' Bytes 2 and 3 hold the whole frame's length, high byte first, including the 4 header
        ' bytes. A header of 1, 19, 0, 5 gives 256*0+5-4 = 1 more byte to read.
        Dim Frame() As Byte = Head.Concat(ReadBytes(Head(2) * 256 + Head(3) - 4)).ToArray
        ' The last byte is the low byte of the sum of all the others. For 1, 19, 0, 5 the sum is
        ' 25, so the checksum byte must be 25.
        Assert.Equal(Frame.Take(Frame.Length - 1).Sum(Function(B) CInt(B)) Mod 256, CInt(Frame.Last))
        Return Frame
    End Function

    ''' <summary>
    ''' The 4-byte number at a frame's offset, most significant byte first.
    ''' </summary>
    Private Shared Function LongAt(ByVal Frame() As Byte, ByVal Offset As Integer) As Integer
        ' For bytes 0, 0, 1, 2 this gives 1*256 + 2 = 258.
        Return Frame(Offset) * 16777216 + Frame(Offset + 1) * 65536 + Frame(Offset + 2) * 256 + Frame(Offset + 3)
    End Function

    <Fact>
    Public Sub TablesAndChangesFromTheOfficeAreAcknowledgedAndApplied()
        StartRadio()
        ' A type-4 frame carrying a pen record. The reply starts with 1 and then the same second
        ' byte, 19, which is the acknowledgement the next assertion checks.
        Send(Frame(4, 19, 3, "Pen 103", 103, 50, 21, True, 3, 10, 1, CUShort(2), 20.0!))
        Assert.True(PumpUntil(Function() PenTable.Count = 3))
        Assert.Equal({1, 19}, ReadFrame().Take(2).Select(Function(B) CInt(B)))
        ' A type-8 frame setting the count of pen 1 to 90.
        Send(Frame(8, 59, 1, CUShort(90), "301231235959".ToCharArray))
        Assert.Equal({1, 59}, ReadFrame().Take(2).Select(Function(B) CInt(B)))
        Assert.True(PumpUntil(Function() Pen.ReadRecordByIndex(0).Count = 90))
        ' A frame of a type the program does not know is dropped whole, though its checksum holds.
        Send(Frame(3, 59, 1, CUShort(95), "311231235959".ToCharArray))
        ' The valid frame after the dropped one is acknowledged and applied, so dropping it left
        ' the byte stream aligned.
        Send(Frame(8, 59, 2, CUShort(70), "311231235959".ToCharArray))
        Assert.Equal({1, 59}, ReadFrame().Take(2).Select(Function(B) CInt(B)))
        Assert.True(PumpUntil(Function() Pen.ReadRecordByIndex(1).Count = 70))
        Assert.Equal(90, Pen.ReadRecordByIndex(0).Count)
    End Sub

    <Fact>
    Public Sub ARadioPortThatDoesNotOpenIsReportedOnceAndTriedAgain()
        ' Renaming the device makes the radio thread's open fail until it is put back.
        File.Move("COM1", "COM1.off")
        Database.SystemRunning = True
        Radio = New Thread(AddressOf RfComm.RxMonitor)
        Radio.Start()
        Thread.Sleep(1500)
        File.Move("COM1.off", "COM1")
        Assert.True(PumpUntil(Function() Comm.RfPort.IsOpen))
        ' Though the open failed for about 1.5 seconds and was retried, only one error was
        ' recorded.
        Assert.Equal(1, ExceptionList.Count)
    End Sub

    <Fact>
    Public Sub AnOfficeChangeOlderThanTheStoredOneIsRefusedAfterARestart()
        Receive(8, 65, 2, 0.8!, "301201060000".ToCharArray)
        Receive(8, 19, 1, "Pen 101", 101, 90, 20, True, 1, 10, 1, CUShort(2), 20.0!, "301201060000".ToCharArray)
        ' Reloads the stored tables as a restart would, keeping the change times received above.
        LoadDatabase()
        ' This pair carries an earlier time than the stored pair, so both are refused after the
        ' reload: the values stay 0.8 and 90.
        Receive(8, 65, 2, 0.75!, "301115060000".ToCharArray)
        Receive(8, 59, 1, CUShort(95), "301115060000".ToCharArray)
        Assert.Equal(0.8!, New Ingredient().ReadRecordByKey(2).PctDM)
        Assert.Equal(90, Pen.ReadRecordByIndex(0).Count)
    End Sub

    <Fact>
    Public Sub TimesAndLargeNumbersFromTheOfficeAreReadWhole()
        Dim Culture As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
        ' The culture is switched only around the receive and restored in Finally, so later tests
        ' keep the original culture. The assertion shows the time is read field by field, whatever
        ' the culture.
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Receive(8, 59, 1, CUShort(95), "261225103000".ToCharArray)
        Finally
            Thread.CurrentThread.CurrentCulture = Culture
        End Try
        Assert.Equal(New Date(2026, 12, 25, 10, 30, 0), Pen.ReadRecordByIndex(0).LastCountChange)
        ' Read as unsigned, -1294967296 is 3000000000, because 3000000000 - 4294967296 =
        ' -1294967296.
        Receive(8, 22, 0, False, False, False, 0, False, Database.US_DATE, "lb", False, False, -1294967296)
        ' Writing and rereading the table shows the serial number is stored as a Long, not cut
        ' back to an Integer.
        SystemRecord.WriteTable()
        SystemRecord.ReadTable()
        Assert.Equal(3000000000L, Database.SystemTable.MicroBatcherModemSN)
    End Sub

    <Fact>
    Public Sub ATruckIsCreditedTheDropsOfOtherTrucksButNotThoseOfTheMixer()
        ReceiveScripts()
        ' Times go into frames as yyMMddHHmmss characters.
        Dim Time() As Char = Now.ToString("yyMMddHHmmss").ToCharArray
        For Each EquipmentType As Integer In {Database.STATIONARY, Database.MOBILE}
            ' The same drop is reported once from STATIONARY and once from MOBILE equipment; only
            ' one of the two reports is counted for script 1.
            Receive(4, 25, 1, 1, 6, 6, 0, 0, 0, 0, 0, CUShort(0), Time, Time, 1000, 1000, 1000, 0.71!, False, 0, 0, 0, 0, 0, CUShort(1), EquipmentType)
        Next
        Assert.Equal(1, New FeedDropped().ReadRecordByScriptKey(1).DropCount)
    End Sub

    ''' <summary>
    ''' A history file waiting for the office: pen Key's count changed to 100 + Key.
    ''' </summary>
    Private Shared Sub WritePenCountChange(ByVal Key As Integer)
        TNXHistory.WritePenCountChangeTNX(New PenCountChangeTNX With {.PenKey = Key, .NewPenCount = 100 + Key, .TNXDate = "261215060000"})
    End Sub

    <Fact>
    Public Sub HistoryGoesOutOldestFirstAndIsDeletedOnceAcknowledged()
        For Key As Integer = 1 To 30
            WritePenCountChange(Key)
        Next
        StartRadio()
        ' Frame type 16 asks for history. The reply is the oldest file: pen key 1 at offset 4 and
        ' its count, 101, in bytes 8 and 9.
        Send(Frame(16, 0))
        Dim Sent() As Byte = ReadFrame()
        Assert.Equal({8, 59}, Sent.Take(2).Select(Function(B) CInt(B)))
        Assert.Equal({1, 101}, {LongAt(Sent, 4), Sent(8) * 256 + Sent(9)})
        ' Acknowledging with type 1 and code 59 deletes that file, leaving 29 of the 30.
        Send(Frame(1, 59))
        Assert.True(PumpUntil(Function() Directory.GetFiles(HistoryPath, "*.xml").Length = 29))
        Send(Frame(16, 0))
        ' The next request sends pen key 2, so key 1 is not sent again.
        Assert.Equal(2, LongAt(ReadFrame(), 4))
    End Sub

    <Fact>
    Public Sub HistoryTheThumbDriveTookIsNotAskedForAgain()
        For Key As Integer = 1 To 2
            WritePenCountChange(Key)
        Next
        StartRadio()
        Send(Frame(16, 0))
        Assert.Equal(1, LongAt(ReadFrame(), 4))
        ' Creating the directory lets ThumbDriveMonitor move every history file out of
        ' HistoryPath.
        Directory.CreateDirectory(ThumbDrivePath)
        Call New Thread(AddressOf FeedForemanData.ThumbDriveMonitor).Start()
        Assert.True(PumpUntil(Function() Directory.GetFiles(HistoryPath, "*.xml").Length = 0))
        Directory.Delete(ThumbDrivePath, True)
        WritePenCountChange(3)
        ' Keys 1 and 2 left with the thumb drive, so the next request sends key 3, though key 1
        ' was sent but never acknowledged.
        Send(Frame(16, 0))
        Assert.Equal(3, LongAt(ReadFrame(), 4))
    End Sub

    <Fact>
    Public Sub ATruckDropsIntoTheDeliveryVehicleThatAsksForItsLoad()
        Receive(4, 13, 7, "Delivery 7", Database.DELIVERY, 1, 1000, 8000, 500, 0, 0.0!, 0, 0.0!, 50, 0, 0, 0.0!, 0, 0, False, 20, 7, 0.0!, False, 777)
        ReceiveScripts()
        SetWeight(1000)
        ProcessAction(Act.AutoScriptPeriodSelector)
        ProcessAction(Act.StartAutoScriptLoad)
        ' From a tare of 1000, the grosses add 1800, 720 and 1080, which is 3600 in all; that
        ' total is the one checked in the handoff.
        For Each Gross As Integer In {2800, 3520, 4600}
            SetWeight(Gross)
            Forms.LoadForm.AdvanceLoad()
        Next
        ProcessAction(Act.ShowStationaryTruckDropSelector)
        ' Showing the truck-drop selector is what allows a load request over the radio.
        Assert.True(Comm.AllowLoadRequest)
        StartRadio()
        ' &H55 is "U"; the second byte is the delivery vehicle's key, 7.
        Send(Frame(&H55, 7))
        Dim Handoff() As Byte = ReadFrame()
        Assert.Equal({255, 31, 1, 1, 2}, {Handoff(0), Handoff(1), LongAt(Handoff, 4), LongAt(Handoff, 8), Handoff(22)})
        Assert.Equal({1, 2}, {LongAt(Handoff, 23), LongAt(Handoff, 36)})
        ' The amounts at offsets 31 and 44 add up to the 3600 loaded above.
        Assert.Equal(3600, LongAt(Handoff, 31) + LongAt(Handoff, 44))
        ' The flag is cleared once the handoff is sent, so a second request would not be answered.
        Assert.False(Comm.AllowLoadRequest)
        ' A five-byte "V" frame for equipment 7: its checksum, &H62, is &H56 + 7 + 0 + 5 = 98.
        Send(New Byte() {&H56, 7, 0, 5, &H62})
        Assert.True(PumpUntil(Function() Forms.LoadForm.Visible AndAlso Forms.LoadForm.ItemLabel.Text = "Delivery 7"))
        ' Bringing the weight back to the tare completes the drop into the delivery vehicle.
        SetWeight(1000)
        Forms.LoadForm.AdvanceLoad()
        Dim Credits = HistoryFiles("DropHistoryTNX").Select(Function(Name) ReadHistory(Of DropHistoryTNX)(Name)).ToArray
        ' Three drop records, all credited to equipment 7, one for each of pens 0, 1 and 2.
        Assert.Equal({7, 7, 7}, Credits.Select(Function(Drop) Drop.DropToEquipmentKey))
        Assert.Equal({0, 1, 2}, Credits.Select(Function(Drop) Drop.PenKey))
    End Sub

    <Fact>
    Public Sub TheDeliveryVehicleCallsTheStationaryAndTakesOverItsLoad()
        ReceiveScripts()
        ' Acting as the delivery vehicle is what makes a stationary request dial out.
        SetAliasEquipmentType(Database.DELIVERY)
        StartRadio()
        Dim Dialled As String = "", Request() As Byte = {}
        ' Plays the stationary end: it reads the 7-byte dial command, answers CONNECT, reads the
        ' 5-byte request and sends back a handoff frame whose target is 1500.
        Dim Stationary As New Thread(Sub()
                                         Dialled = Text.Encoding.ASCII.GetString(ReadBytes(7))
                                         Send(Text.Encoding.ASCII.GetBytes(vbCrLf & vbCrLf & "CONNECT"))
                                         Request = ReadBytes(5)
                                         Send(Frame(&HFF, 31, 1, 1, 0, 9, CUShort(730), CByte(1), 1, 1, 1500, CByte(1)))
                                     End Sub)
        Stationary.Start()
        Comm.BatchLoadRequest = False
        Dim Mixer As New Equipment
        Mixer = Mixer.ReadRecordByKey(6)
        ProcessAction(Act.ShowStationaryRequestSelector)
        Choose8(6, Act.StartStationaryRequest)
        ' The handoff has to complete within one second.
        Assert.True(Stationary.Join(1000))
        Assert.Equal("ATD4321", Dialled)
        Assert.Equal({Asc("U"), 6}, {CInt(Request(0)), CInt(Request(1))})
        ' After taking the load, the program answers with a single "V" byte.
        Assert.Equal(Asc("V"), CInt(ReadBytes(1)(0)))
        Assert.True(Forms.LoadForm.Visible)
        Assert.Equal(6, ActiveLoad.LoadFromStationaryKey)
        ' The drop targets come from the handoff frame, so they add up to its 1500.
        Assert.Equal(1500, LoadDropList.Sum(Function(Drop) Drop.TargetAmount))
    End Sub

End Class
