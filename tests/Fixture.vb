Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts the device in a known state and works its screens as an operator would: a fresh data
''' folder, the sample database arriving on the thumb drive, weights on the scale stand-in, and
''' touches on the screens' tiles, with modal dialogs answered while they wait.
''' </summary>
Module Fixture

    Public ReadOnly WeightFile As String = Path.GetFullPath("scale-weight.txt")

    ''' <summary>
    ''' Closes every screen and stops its timers, which no container disposes and which would
    ''' run on into the next test (the Start menu's daily reset among them), empties the data,
    ''' history and error folders and the tables, and takes the drive out.
    ''' </summary>
    Sub FreshDevice()
        For Each Instance As FieldInfo In Forms.GetType.GetFields.Where(Function(Field) GetType(Form).IsAssignableFrom(Field.FieldType))
            Dim Screen As Form = CType(Instance.GetValue(Forms), Form)
            If Screen Is Nothing Then Continue For
            For Each Clock As FieldInfo In Screen.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(Field) Field.FieldType Is GetType(System.Windows.Forms.Timer))
                CType(Clock.GetValue(Screen), IDisposable).Dispose()
            Next
            Screen.Dispose()
            Instance.SetValue(Forms, Nothing)
        Next
        Environment.SetEnvironmentVariable("M3060_WEIGHT_FILE", WeightFile)
        WriteWeight(0)
        Database.SystemRunning = False
        For Each Folder As String In New String() {DatabasePath, HistoryPath, XmlErrorPath, DropHistoryPath, ThumbDrivePath}
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Next
        LoadDatabase()
        ClearDatabase(True)
        LoggedInUser = New Employee
        LoggedInCompany = New Company
        ExceptionList.Clear()
        ActiveLoad = New ActiveLoadRecord
    End Sub

    ''' <summary>
    ''' The sample database arrives on the thumb drive and the drive's monitor imports it.
    ''' </summary>
    Sub ImportSampleDatabase()
        FreshDevice()
        Directory.CreateDirectory(ThumbDrivePath)
        File.Copy(Path.Combine("data", "FeedForemanData.xml"), ThumbDrivePath & "\FeedForemanData.xml")
        RunMonitor(AddressOf FeedForemanData.ThumbDriveMonitor, Function() Not File.Exists(ThumbDrivePath & "\FeedForemanData.xml"))
        Directory.Delete(ThumbDrivePath, True)
        ' The drive is out, as the drive watch shows it a second later, so a busy status left by
        ' the import's last pass does not hold off the daily reset.
        SystemRecord.ModifyThumbDriveStatus(SystemRecord.ThumbDriveStatus.NoDrive)
    End Sub

    ''' <summary>
    ''' Runs a background monitor of the program until the condition holds, then stops it.
    ''' </summary>
    Sub RunMonitor(ByVal Monitor As ThreadStart, ByVal Done As Func(Of Boolean))
        Database.SystemRunning = True
        Dim Worker As New Thread(Monitor)
        Worker.Start()
        Dim Deadline As Date = Now.AddSeconds(20)
        Do Until Done() OrElse Now > Deadline
            Thread.Sleep(100)
        Loop
        Database.SystemRunning = False
        Comm.CommThreadSignalEvent.Set()
        Worker.Join(5000)
        Assert.True(Done(), "the monitor did not finish its work")
    End Sub

    ''' <summary>
    ''' Lets the screens run (timers, scale readings) until the condition holds.
    ''' </summary>
    Function PumpUntil(ByVal Done As Func(Of Boolean)) As Boolean
        Dim Deadline As Date = Now.AddSeconds(10)
        Do Until Done() OrElse Now > Deadline
            System.Windows.Forms.Application.DoEvents()
            Thread.Sleep(50)
        Loop
        Return Done()
    End Function

    ''' <summary>
    ''' One tick of a screen's timer.
    ''' </summary>
    Sub Tick(ByVal Clock As System.Windows.Forms.Timer)
        GetType(System.Windows.Forms.Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Clock, New Object() {EventArgs.Empty})
    End Sub

    Sub LogIn(ByVal EmployeeKey As Integer)
        LoggedInUser = LoggedInUser.ReadRecordByKey(EmployeeKey)
        LoggedInCompany = Company.ReadRecordByIndex(0)
    End Sub

    ''' <summary>
    ''' Writes the scale's gross weight, sharing the file with the stand-in's reads.
    ''' </summary>
    Sub WriteWeight(ByVal Gross As Integer)
        Using Writer As New StreamWriter(New FileStream(WeightFile, FileMode.Create, FileAccess.Write, FileShare.ReadWrite))
            Writer.Write(Gross)
        End Using
    End Sub

    ''' <summary>
    ''' Puts a gross weight on the scale and waits for the readings to carry it.
    ''' </summary>
    Sub SetWeight(ByVal Gross As Integer)
        WriteWeight(Gross)
        Thread.Sleep(300)
        Dim Deadline As Date = Now.AddSeconds(3)
        Do Until ActiveLoad.CurrentGrossWeight = Gross OrElse Now > Deadline
            Thread.Sleep(50)
        Loop
    End Sub

    Function HistoryFiles(ByVal RecordType As String) As String()
        Dim Names() As String = Directory.GetFiles(HistoryPath, "*_" & RecordType & ".xml")
        Array.Sort(Names)
        Return Names
    End Function

    Function ReadHistory(Of T)(ByVal FileName As String) As T
        Return CType(XmlDeserializeObjectFromFile(GetType(T), FileName), T)
    End Function

    ''' <summary>
    ''' A touch on a tile or row: mouse down, mouse up and click, as the screens handle them.
    ''' </summary>
    Sub Press(ByVal Target As Control)
        Dim Args As New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)
        Raise(Target, "OnMouseDown", Args)
        Raise(Target, "OnMouseUp", Args)
        Raise(Target, "OnClick", EventArgs.Empty)
    End Sub

    Private Sub Raise(ByVal Target As Control, ByVal Handler As String, ByVal Args As EventArgs)
        GetType(Control).GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {Args})
    End Sub

    ''' <summary>
    ''' Runs an action that opens modal screens; each step runs once a modal screen waits.
    ''' </summary>
    Sub WithDialogs(ByVal Work As System.Action, ByVal ParamArray Steps() As System.Action)
        Dim Pending As New Queue(Of System.Action)(Steps)
        Dim Ticker As New System.Windows.Forms.Timer With {.Interval = 30}
        AddHandler Ticker.Tick, Sub()
                                    If Pending.Count > 0 AndAlso (Forms.KeypadForm.Visible OrElse Forms.DialogForm.Visible OrElse Forms.HistoryForm.Visible) Then
                                        Ticker.Stop()
                                        Pending.Dequeue()()
                                        Ticker.Start()
                                    End If
                                End Sub
        Ticker.Start()
        Try
            Work()
        Finally
            Ticker.Stop()
        End Try
        Assert.Equal(0, Pending.Count)
    End Sub

    ''' <summary>
    ''' A step that types on the keypad: digits, "." and "E" for enter, "X" for escape.
    ''' </summary>
    Function Keys(ByVal Typed As String) As System.Action
        Return Sub()
                   For Each Key As Char In Typed
                       Select Case Key
                           Case "E"c : Press(Forms.KeypadForm.KeyEnter)
                           Case "X"c : Press(Forms.KeypadForm.KeyEsc)
                           Case "."c : Press(Forms.KeypadForm.KeyDec)
                           Case Else : Press(CType(Forms.KeypadForm.Controls.Find("Key" & Key, True)(0), Control))
                       End Select
                   Next
               End Sub
    End Function

    ''' <summary>
    ''' A step that answers the dialog on screen: Yes or OK when True, No when False.
    ''' </summary>
    Function Answer(ByVal Yes As Boolean) As System.Action
        Return Sub()
                   If Forms.DialogForm.YesButton.Visible Then
                       If Yes Then Forms.DialogForm.YesButton.PerformClick() Else Forms.DialogForm.NoButton.PerformClick()
                   Else
                       Forms.DialogForm.OKButton.PerformClick()
                   End If
               End Sub
    End Function

    ''' <summary>
    ''' Runs an action as a touch on the row of the four- or eight-row list that holds the key.
    ''' </summary>
    Sub Choose4(ByVal Key As Integer, ByVal Then_ As SmartDeviceProject1.Action)
        SmartDeviceProject1.Selector4Form.ListIndex = SmartDeviceProject1.Selector4Form.KeyList.IndexOf(Key)
        Assert.True(SmartDeviceProject1.Selector4Form.ListIndex >= 0, "key not listed")
        ProcessAction(Then_)
    End Sub

    Sub Choose8(ByVal Key As Integer, ByVal Then_ As SmartDeviceProject1.Action)
        SmartDeviceProject1.Selector8Form.ListIndex = SmartDeviceProject1.Selector8Form.KeyList.IndexOf(Key)
        Assert.True(SmartDeviceProject1.Selector8Form.ListIndex >= 0, "key not listed")
        ProcessAction(Then_)
    End Sub

    ''' <summary>
    ''' Hands a packet from the office to the program's packet processor, as RfComm does once a
    ''' frame has passed its checksum: type 4 adds, type 8 modifies.
    ''' </summary>
    Sub Receive(ByVal PacketType As Byte, ByVal ID As Byte, ByVal ParamArray Fields() As Object)
        Dim Bytes() As Byte = Frame(PacketType, ID, Fields)
        Array.Copy(Bytes, 0, Comm.RxBuffer, 1, Bytes.Length)
        Comm.RxTNX = PacketType
        Comm.RxID = ID
        Comm.RxIndex = 5
        If PacketType = 4 Then PacketProcessor.ProcessPacketAdd() Else PacketProcessor.ProcessPacketModify()
    End Sub

    ''' <summary>
    ''' A framed packet: type, ID, total length (high, low), the fields and the checksum. Integers
    ''' go as 4 bytes, UShorts as 2, Bytes and Booleans as 1, Singles and Strings as text ended by a
    ''' NUL, and Char arrays (times, HHMM) as their digits alone.
    ''' </summary>
    Function Frame(ByVal PacketType As Byte, ByVal ID As Byte, ByVal ParamArray Fields() As Object) As Byte()
        Dim Bytes As New List(Of Byte) From {PacketType, ID, 0, 0}
        For Each Field As Object In Fields
            If TypeOf Field Is Integer Then
                Bytes.AddRange(BitConverter.GetBytes(CInt(Field)).Reverse())
            ElseIf TypeOf Field Is UShort Then
                Bytes.AddRange(BitConverter.GetBytes(CUShort(Field)).Reverse())
            ElseIf TypeOf Field Is Byte OrElse TypeOf Field Is Boolean Then
                Bytes.Add(CByte(If(TypeOf Field Is Boolean, If(CBool(Field), 1, 0), Field)))
            ElseIf TypeOf Field Is Char() Then
                Bytes.AddRange(Text.Encoding.ASCII.GetBytes(CType(Field, Char())))
            Else
                Bytes.AddRange(Text.Encoding.ASCII.GetBytes(String.Format(Globalization.CultureInfo.InvariantCulture, "{0}", Field)))
                Bytes.Add(0)
            End If
        Next
        Dim Length As Integer = Bytes.Count + 1
        Bytes(2) = CByte(Length \ 256)
        Bytes(3) = CByte(Length Mod 256)
        Bytes.Add(CByte(Bytes.Sum(Function(B) CInt(B)) Mod 256))
        Return Bytes.ToArray
    End Function

    ''' <summary>
    ''' The scripted side of the sample database, as the office sends it over the radio: scripting
    ''' on, the morning period 05:00-11:00 and one feeding of Finisher (71% dry matter) for each pen
    ''' at 07:30 on the truck, 20 lb a head.
    ''' </summary>
    Sub ReceiveScripts()
        Receive(8, 22, 0, False, False, False, 0, False, Database.US_DATE, "lb", False, False, 0)
        Receive(4, 3, 1, "Morning", 1, "0500".ToCharArray, "1100".ToCharArray)
        Receive(4, 15, 1, 1, 1, 1, 14.2!, 20.0!, 0, "0730".ToCharArray, 5, False, 0.0!, 0)
        Receive(4, 15, 2, 1, 2, 1, 14.2!, 20.0!, 0, "0730".ToCharArray, 5, False, 0.0!, 0)
        SetAliasEquipmentKey(5)
        SetAliasEquipmentType(Database.MOBILE)
    End Sub

End Module
