Imports System.IO
Imports System.Reflection

''' <summary>
''' Writes each history record as one XML file in the history folder, and packs a history file, a
''' load request or a micro batcher request into Comm.TxBuffer for the radio link.
''' </summary>
Public Class TNXHistory

    Private Shared _lockObject As New Object
    Private Shared LastTicks As Long

    ''' <summary>
    ''' Packet type, ID and field layout of each record type, as the receiving PacketParser reads
    ''' it. L long, W word, B byte or flag, D decimal text, S text, T 12-digit time, Q 8-byte key.
    ''' Types not listed send every field in declaration order.
    ''' </summary>
    Private Shared ReadOnly Layouts As New Dictionary(Of String, String()) From {
        {"DryMatterChangeTNX", {"8", "65", "IngredientKey:L NewDMPercent:D TNXDate:T"}},
        {"PenCountChangeTNX", {"8", "59", "PenKey:L NewPenCount:W TNXDate:T"}},
        {"PenActivationChangeTNX", {"8", "62", "PenKey:L Active:B TNXDate:T"}},
        {"IngredientChangeTNX", {"8", "63", "Key:L RecipeKey:L OldIngredientKey:L NewIngredientKey:L TNXDate:T"}},
        {"IngredientOrderChangeTNX", {"8", "157", "RecipeKey:L IngredientKey:L OldMixOrder:B NewMixOrder:B TNXDate:T"}},
        {"AllIngredientChangeTNX", {"8", "158", "OldIngredientKey:L NewIngredientKey:L TNXDate:T"}},
        {"RecipeAlternateChangeTNX", {"8", "64", "RecipeKey:L NewAlternateKey:L TNXDate:T"}},
        {"MessageReadHistoryTNX", {"8", "167", "MessageKey:L EquipmentKey:L EmployeeKey:L ReadTime:T"}},
        {"PenFeedingAdjustmentTNX", {"8", "60", "FeedingKey:L AdjustmentPctDM:D PenCount:W NewFeedingAmount:D AdjustmentMethod:B TNXDate:T"}},
        {"TruckFeedingAdjustmentTNX", {"8", "66", "FeedingKey:L AdjustmentPctDM:D PenCount:W NewFeedingAmount:D AdjustmentMethod:B TNXDate:T"}},
        {"DropHistoryTNX", {"4", "25", "FeedingKey:L CompanyKey:L TargetEquipmentKey:L ActualEquipmentKey:L EmployeeKey:L PeriodKey:L RecipeKey:L PenKey:L IngredientKey:L PenCount:W " &
                                       "StartTime:T EndTime:T TargetAmountAF:L AdjustedAmountAF:L ActualAmountAF:L ActualPctDM:D BatchLoad:B LoadKey:Q DropToEquipmentKey:L DropKey:Q DropSequenceNumber:W ActualEquipmentType:L"}},
        {"LoadHistoryTNX", {"4", "23", ""}},
        {"LoadIngredientHistoryTNX", {"4", "24", ""}},
        {"CleanupParentHistoryTNX", {"4", "26", ""}},
        {"CleanupLoadHistoryTNX", {"4", "27", ""}},
        {"CleanupDropHistoryTNX", {"4", "28", ""}},
        {"PenDailyAdjustmentTNX", {"4", "61", ""}}}

    ''' <summary>
    ''' The 12-digit form in which the link carries times, e.g. 261215143005.
    ''' </summary>
    Public Shared Function TNXTimestampToString(ByVal TimeStamp As Date) As String
        Return TimeStamp.ToString("yyMMddHHmmss", Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Sub WriteLoadHistoryTNX(ByVal Record As LoadHistoryTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteLoadIngredientHistoryTNX(ByVal Record As LoadIngredientHistoryTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteDropHistoryTNX(ByVal Record As DropHistoryTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteCleanupParentHistoryTNX(ByVal Record As CleanupParentHistoryTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteCleanupLoadHistoryTNX(ByVal Record As CleanupLoadHistoryTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteCleanupDropHistoryTNX(ByVal Record As CleanupDropHistoryTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteDryMatterChangeTNX(ByVal Record As DryMatterChangeTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WritePenActivationChangeTNX(ByVal Record As PenActivationChangeTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WritePenCountChangeTNX(ByVal Record As PenCountChangeTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WritePenFeedingAdjustmentTNX(ByVal Record As PenFeedingAdjustmentTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WritePenDailyAdjustmentTNX(ByVal Record As PenDailyAdjustmentTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteTruckFeedingAdjustmentTNX(ByVal Record As TruckFeedingAdjustmentTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteIngredientChangeTNX(ByVal Record As IngredientChangeTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteAllIngredientChangeTNX(ByVal Record As AllIngredientChangeTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteIngredientOrderChangeTNX(ByVal Record As IngredientOrderChangeTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteRecipeAlternateChangeTNX(ByVal Record As RecipeAlternateChangeTNX)
        WriteTNX(Record)
    End Sub

    Public Shared Sub WriteMessageReadHistoryTNX(ByVal Record As MessageReadHistoryTNX)
        WriteTNX(Record)
    End Sub

    ''' <summary>
    ''' Serializes the record now, since callers reuse it. The name is the time to the tenth of a
    ''' microsecond, one tick later than the last when the clock has not moved, so names sort in
    ''' the order written and never repeat. The file gets its .xml name only once complete.
    ''' </summary>
    Private Shared Sub WriteTNX(ByVal Record As Object)
        Dim FileName As String
        SyncLock _lockObject
            LastTicks = Math.Max(Now.Ticks, LastTicks + 1)
            FileName = Path.Combine(Database.HistoryPath, New Date(LastTicks).ToString("yyyyMMddHHmmssfffffff") & "_" & Record.GetType.Name)
        End SyncLock
        ActiveOperation.XmlSerializeObjectToFile(Record, Record.GetType, FileName & ".tmp")
        File.Move(FileName & ".tmp", FileName & ".xml")
    End Sub

    ''' <summary>
    ''' Reads the named file of the history folder back and packs it as its record type's packet.
    ''' </summary>
    Public Shared Sub PackTxBufferFromTNX(ByVal TnxFileName As String)
        Dim FileSpec As String = Path.Combine(Database.HistoryPath, TnxFileName)
        Dim RecordType As Type
        Using Reader As Xml.XmlReader = Xml.XmlReader.Create(FileSpec)
            Reader.MoveToContent()
            RecordType = GetType(TNXHistory).Assembly.GetType(GetType(TNXHistory).Namespace & "." & Reader.LocalName, True)
        End Using
        Dim Record As Object = ActiveOperation.XmlDeserializeObjectFromFile(RecordType, FileSpec)
        Dim Layout() As String = Layouts(RecordType.Name)
        Dim Fields As New List(Of String)(Layout(2).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
        If Fields.Count = 0 Then
            For Each Field As FieldInfo In RecordType.GetFields()
                Fields.Add(Field.Name & ":" & DefaultCode(Field))
            Next
        End If
        StartPacket(CByte(Layout(0)), CByte(Layout(1)))
        For Each Field As String In Fields
            Dim Parts() As String = Field.Split(":"c)
            PackField(Parts(1), RecordType.GetField(Parts(0)).GetValue(Record))
        Next
        EndPacket()
    End Sub

    Private Shared Function DefaultCode(ByVal Field As FieldInfo) As String
        If Field.FieldType Is GetType(Single) Then Return "D"
        If Field.FieldType Is GetType(Boolean) Then Return "B"
        If Field.FieldType Is GetType(ULong) Then Return "Q"
        If Field.FieldType Is GetType(String) Then Return If(Field.Name.EndsWith("Time") OrElse Field.Name.EndsWith("Date"), "T", "S")
        Return "L"
    End Function

    ''' <summary>
    ''' The handoff a truck sends back to the delivery vehicle that asked for its load, as
    ''' PacketParser.ParseLoadDataRequestPacket reads it. A scripted load (ID 31) carries its
    ''' period, recipe, load key, start time and the pen drops chosen for the delivery vehicle. A
    ''' batch load (ID 30) carries period 0, the recipe or ingredient, the amount in place of the
    ''' key, and the dropping operation in place of the start time.
    ''' </summary>
    Public Shared Sub PackLoadRequestTNX()
        Dim Drops As New List(Of MixDrop)
        With Database.ActiveLoad
            If .Batch Then
                StartPacket(&HFF, 30)
                PackField("L", 0)
                PackField("L", If(.DroppingOperation = DroppingOperationType.BatchIngredientDrop, .IngredientKey, .RecipeKey))
                PackField("Q", CULng(Math.Max(.CurrentGrossWeight - .DropTareWeight, 0)))
                PackField("W", CInt(.DroppingOperation))
            Else
                StartPacket(&HFF, 31)
                PackField("L", .PeriodKey)
                PackField("L", .RecipeKey)
                PackField("Q", .LoadKey)
                PackField("W", .TargetTime)
                For Each Drop As MixDrop In Database.LoadDropList
                    If Drop.DropToTruck Then Drops.Add(Drop)
                Next
                PackField("B", Drops.Count)
                For Each Drop As MixDrop In Drops
                    PackField("L", Drop.PenKey)
                    PackField("L", Val(Drop.ScriptKey))
                    PackField("L", Drop.TruckDropAmount)
                    PackField("B", Drop.DropNumber)
                Next
            End If
        End With
        EndPacket()
    End Sub

    ''' <summary>
    ''' A request to the micro batcher: the given type, the base equipment's number and the
    ''' ration name of the load.
    ''' </summary>
    Public Shared Sub PackMicroBatcherTNX(ByVal PacketType As Byte)
        StartPacket(PacketType, CByte(Database.BaseEquipment.Number And 255))
        PackField("S", Database.ActiveLoad.MicroRationName)
        EndPacket()
    End Sub

    Private Shared Sub StartPacket(ByVal PacketType As Byte, ByVal ID As Byte)
        Comm.TxBuffer(1) = PacketType
        Comm.TxBuffer(2) = ID
        Comm.TxIndex = 5
    End Sub

    ''' <summary>
    ''' Leaves the last slot for RfComm.AppendTxChecksum and writes the total length into bytes 3
    ''' and 4.
    ''' </summary>
    Private Shared Sub EndPacket()
        Comm.TxPacketLength = Comm.TxIndex
        Comm.TxBuffer(3) = CByte(Comm.TxPacketLength \ 256)
        Comm.TxBuffer(4) = CByte(Comm.TxPacketLength Mod 256)
    End Sub

    Private Shared Sub PackField(ByVal Code As String, ByVal Value As Object)
        Dim Number As ULong
        Select Case Code
            Case "L", "W", "B", "Q"
                ' Negative numbers go out in two's complement within the field's width.
                If TypeOf Value Is Boolean Then
                    Number = If(CBool(Value), 1UL, 0UL)
                ElseIf TypeOf Value Is ULong Then
                    Number = CULng(Value)
                Else
                    Number = CULng(CLng(Value) And Long.MaxValue)
                End If
                Dim Width As Integer = If(Code = "L", 4, If(Code = "W", 2, If(Code = "B", 1, 8)))
                For I As Integer = Width - 1 To 0 Step -1
                    Comm.TxBuffer(Comm.TxIndex + I) = CByte(Number And 255UL)
                    Number >>= 8
                Next
                Comm.TxIndex += Width
            Case "T"
                PackText(CStr(Value), False)
            Case "D"
                PackText(CSng(Value).ToString(Globalization.CultureInfo.InvariantCulture), True)
            Case "S"
                PackText(CStr(Value), True)
        End Select
    End Sub

    Private Shared Sub PackText(ByVal Text As String, ByVal Terminated As Boolean)
        For Each Character As Char In If(Text, "")
            Comm.TxBuffer(Comm.TxIndex) = CByte(AscW(Character) And 255)
            Comm.TxIndex += 1
        Next
        If Terminated Then
            Comm.TxBuffer(Comm.TxIndex) = 0
            Comm.TxIndex += 1
        End If
    End Sub

End Class
