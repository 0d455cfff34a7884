''' <summary>
''' Holds pen records in the shared Database.PenTable and saves them as a text file of thirteen
''' lines per record through ReadTable and WriteTable. The instance methods work only on the shared
''' table, so any Pen object can serve to call them. The public methods that touch the table lock
''' PenTable.SyncRoot, and the private Index helper relies on that lock. Changes arriving through
''' the Comm methods settle conflicts on Count and Enabled by their change timestamps, while
''' ScaleModifyRecord replaces a record outright. Add and ScaleModifyRecord write the file only when
''' Commit is True, so several changes can be batched before one write.
''' </summary>
Public Class Pen

#Region "Declarations"

    Public Key As Integer
    Public Name As String
    Public Number As Integer
    ''' <summary>
    ''' When two counts differ, LastCountChange decides which one is kept.
    ''' </summary>
    Public Count As Integer
    Public LocationKey As Integer 'Will need to be 0 if kenneling or disabled
    Public CompanyKey As Integer 'Will need to be 0 if kenneling or disabled
    Public Enabled As Boolean 'Enabled is used to determine if Animals should be charged a feeding.
    Public PathOrder As Integer 'Used to determine the next feeding location.
    Public FeedCompleteLbsAF As Integer 'Total LB feed that has been fed on AF Scale that has been to the animals.
    ''' <summary>
    ''' The timestamp that CommModifyPenCount and CommModifyRecord compare to decide whether an
    ''' incoming Count replaces the stored one.
    ''' </summary>
    Public LastCountChange As DateTime
    ''' <summary>
    ''' CommModifyEnabled and CommModifyRecord compare this to decide which Enabled value wins.
    ''' </summary>
    Public LastEnabledChange As DateTime 'Last time the defined override count of this pen was changed.
    Public TargetDMI As Single
    Public FeedingsPerDay As Integer
    ''' <summary>
    ''' Not saved: ReadTable sets it to False and WriteTable skips it, so it lasts only in memory.
    ''' </summary>
    Public Selected As Boolean
    ''' <summary>
    ''' The table file neither reads nor writes this field, so it holds only what is set in memory.
    ''' </summary>
    Public BatchFeedAmount As Integer

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns the first table position with this Key, or -1 if there is none; callers hold
    ''' PenTable.SyncRoot while calling it.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer

        Dim TableIndex As Integer
        Do While TableIndex < Database.PenTable.Count
            Dim PenRecord As Pen = CType(Database.PenTable.Item(TableIndex), Pen)
            If PenRecord.Key = Key Then
                Return TableIndex
            End If
            TableIndex = TableIndex + 1
        Loop

        Return -1

    End Function

    Public Function Exists(ByVal Key As Integer) As Boolean
        Dim TableIndex As Integer
        SyncLock Database.PenTable.SyncRoot
            Do While TableIndex < Database.PenTable.Count
                Dim PenRecord As Pen = CType(Database.PenTable.Item(TableIndex), Pen)
                If PenRecord.Key = Key Then
                    Return True
                End If
                TableIndex = TableIndex + 1
            Loop
            Return False
        End SyncLock
    End Function
    ''' <summary>
    ''' The caller's own object goes into the table (NewPenRecord is replaced by it), so later
    ''' changes to PenRecord show in the table. Duplicate keys are not checked, and lookups then
    ''' find only the first one.
    ''' </summary>
    Public Sub Add(ByVal PenRecord As Pen, ByVal Commit As Boolean)
        SyncLock Database.PenTable.SyncRoot
            Dim NewPenRecord As New Pen
            NewPenRecord = PenRecord
            Database.PenTable.Add(NewPenRecord)
            If Commit = True Then
                WriteTable()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Replaces the stored record with no timestamp check, unlike CommModifyRecord; the key must
    ''' already be in the table.
    ''' </summary>
    Public Sub ScaleModifyRecord(ByVal PenRecord As Pen, ByVal Commit As Boolean)
        SyncLock Database.PenTable.SyncRoot
            Database.PenTable.Item(Index(PenRecord.Key)) = PenRecord
            If Commit = True Then
                WriteTable()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Acts only when the counts differ, and the stored count is replaced only by a strictly newer
    ''' LastCountChange. E.g. stored 50 at 08:00 with incoming 52 at 09:00 gives 52 at 09:00, while
    ''' incoming 52 at 07:00 keeps 50.
    ''' </summary>
    Public Sub CommModifyPenCount(ByVal PenRecord As Pen)
        Dim TableIndex As Integer
        SyncLock (Database.PenTable.SyncRoot)
            TableIndex = Index(PenRecord.Key)
            Dim TempPenRecord As Pen = CType(Database.PenTable.Item(TableIndex), Pen)
            If PenRecord.Count <> TempPenRecord.Count Then
                If PenRecord.LastCountChange > TempPenRecord.LastCountChange Then
                    TempPenRecord.LastCountChange = PenRecord.LastCountChange
                    TempPenRecord.Count = PenRecord.Count
                End If
                ' Reached whenever the counts differ, even if the incoming count was older and
                ' nothing changed, so the file is rewritten and CommPenMaxLoadProcess runs for
                ' this pen either way.
                Database.PenTable.Item(TableIndex) = TempPenRecord
                WriteTable()
                DBAdjustments.CommPenMaxLoadProcess(TempPenRecord.Key)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Follows the same rule as CommModifyPenCount, but for Enabled and LastEnabledChange and with
    ''' no follow-up call. Equal Enabled values leave both the table and the file untouched.
    ''' </summary>
    Public Sub CommModifyEnabled(ByVal PenRecord As Pen)
        Dim TableIndex As Integer
        SyncLock (Database.PenTable.SyncRoot)
            TableIndex = Index(PenRecord.Key)
            Dim TempPenRecord As Pen = CType(Database.PenTable.Item(TableIndex), Pen)
            If PenRecord.Enabled <> TempPenRecord.Enabled Then
                If PenRecord.LastEnabledChange > TempPenRecord.LastEnabledChange Then
                    TempPenRecord.LastEnabledChange = PenRecord.LastEnabledChange
                    TempPenRecord.Enabled = PenRecord.Enabled
                End If
                Database.PenTable.Item(TableIndex) = TempPenRecord
                WriteTable()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' The incoming record replaces the stored one, but Enabled and Count keep their stored values
    ''' wherever the stored timestamp is strictly newer; on equal timestamps the incoming value
    ''' stays. E.g. stored Count 40 at 10:00 against incoming 45 at 09:00 stores 40 at 10:00,
    ''' together with the incoming record's other fields.
    ''' </summary>
    Public Sub CommModifyRecord(ByVal PenRecord As Pen)
        Dim TableIndex As Integer
        SyncLock (Database.PenTable.SyncRoot)
            TableIndex = Index(PenRecord.Key)
            Dim TempPenRecord As Pen = CType(Database.PenTable.Item(TableIndex), Pen)
            If PenRecord.Enabled <> TempPenRecord.Enabled Then
                If TempPenRecord.LastEnabledChange > PenRecord.LastEnabledChange Then
                    ' This writes into the caller's object, which is then stored, so the caller
                    ' also sees the merged values.
                    PenRecord.LastEnabledChange = TempPenRecord.LastEnabledChange
                    PenRecord.Enabled = TempPenRecord.Enabled
                End If
            End If
            If PenRecord.Count <> TempPenRecord.Count Then
                If TempPenRecord.LastCountChange > PenRecord.LastCountChange Then
                    PenRecord.LastCountChange = TempPenRecord.LastCountChange
                    PenRecord.Count = TempPenRecord.Count
                End If
            End If
            Database.PenTable.Item(TableIndex) = PenRecord
            WriteTable()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the Key of the first pen with this LocationKey, or 0 if none matches; a LocationKey
    ''' of 0 matches pens whose LocationKey is 0.
    ''' </summary>
    Public Function ReadPenKeyByLocationKey(ByVal LocationKey As Integer) As Integer
        Dim Index As Integer
        Dim PenKey As Integer
        SyncLock (Database.PenTable.SyncRoot)
            Do While Index < Database.PenTable.Count And PenKey = 0
                Dim PenRecord As New Pen
                PenRecord = CType(Database.PenTable.Item(Index), Pen)
                If PenRecord.LocationKey = LocationKey Then
                    PenKey = PenRecord.Key
                End If
                Index = Index + 1
            Loop
            Return PenKey
        End SyncLock
    End Function

    ''' <summary>
    ''' The key must be in the table. The stored object itself is returned, so changing it changes
    ''' the table.
    ''' </summary>
    Public Function ReadRecordByKey(ByVal Key As Integer) As Pen
        SyncLock (Database.PenTable.SyncRoot)
            Dim PenRecord As Pen
            PenRecord = CType(Database.PenTable.Item(Index(Key)), Pen)
            Return PenRecord
        End SyncLock
    End Function

    Public Function ReadPenCountByKey(ByVal Key As Integer) As Integer
        SyncLock (Database.PenTable.SyncRoot)
            Dim PenRecord As Pen = CType(Database.PenTable.Item(Index(Key)), Pen)
            Return PenRecord.Count
        End SyncLock
    End Function

    ''' <summary>
    ''' An Index at or past Count returns a new blank Pen instead of reading the table.
    ''' </summary>
    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As Pen
        SyncLock (Database.PenTable.SyncRoot)
            Dim TableRecord As New Pen
            If Index < Database.PenTable.Count Then TableRecord = CType(Database.PenTable.Item(Index), Pen)
            Return TableRecord
        End SyncLock
    End Function

    ''' <summary>
    ''' Changes memory only and never calls WriteTable, which does not save Selected anyway.
    ''' </summary>
    Public Shared Sub ClearSelectedFlags()
        SyncLock (Database.PenTable.SyncRoot)
            Dim Index As Integer
            Do While Index < Database.PenTable.Count
                Dim PenRecord As New Pen
                PenRecord = CType(Database.PenTable.Item(Index), Pen)
                PenRecord.Selected = False
                Database.PenTable.Item(Index) = PenRecord
                Index = Index + 1

            Loop
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads fields in WriteTable's order, thirteen lines per record; a missing file leaves the
    ''' table untouched. There is no Try block, so a line that fails to convert stops the load,
    ''' leaving only the earlier records in the table.
    ''' </summary>
    Public Shared Sub ReadTable()
        SyncLock (Database.PenTable.SyncRoot)
            If System.IO.File.Exists(Database.DatabasePath & "\" & Database.PenTableFileName) = True Then
                Dim TextReader As New System.IO.StreamReader(Database.DatabasePath & "\" & Database.PenTableFileName)
                Database.PenTable.Clear()
                Dim PenRecord As New Pen() 'Pens
                Do While TextReader.Peek <> -1
                    PenRecord.Key = CType(TextReader.ReadLine, Integer) 'Pens
                    PenRecord.Name = TextReader.ReadLine
                    PenRecord.Number = CType(TextReader.ReadLine, Integer)
                    PenRecord.Count = CType(TextReader.ReadLine, Integer)
                    PenRecord.LocationKey = CType(TextReader.ReadLine, Integer)
                    PenRecord.CompanyKey = CType(TextReader.ReadLine, Integer)
                    ' Enabled is stored as the text from Boolean.ToString and converted back here.
                    ' Dates and TargetDMI use the current culture's format on both sides.
                    PenRecord.Enabled = CType(TextReader.ReadLine, Boolean)
                    PenRecord.PathOrder = CType(TextReader.ReadLine, Integer)
                    PenRecord.FeedCompleteLbsAF = CType(TextReader.ReadLine, Integer)
                    PenRecord.LastCountChange = CType(TextReader.ReadLine, Date)
                    PenRecord.LastEnabledChange = CType(TextReader.ReadLine, Date)
                    PenRecord.TargetDMI = CType(TextReader.ReadLine, Single)
                    PenRecord.FeedingsPerDay = CType(TextReader.ReadLine, Integer)
                    ' Selected is not in the file, so every loaded pen starts unselected.
                    PenRecord.Selected = False

                    Database.PenTable.Add(PenRecord)
                    ' A new object is made for each record, because the table keeps references.
                    PenRecord = New Pen() 'Pens
                Loop
                TextReader.Close()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Overwrites the whole file and takes no lock; the callers in this class hold
    ''' PenTable.SyncRoot when they call it. The field order must match ReadTable line for line.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim Index As Integer

        Dim PenRecord As New Pen 'Pens
        Dim TextWriter As New System.IO.StreamWriter(Database.DatabasePath & "\" & Database.PenTableFileName)

        Do While Index <= Database.PenTable.Count - 1
            PenRecord = CType(Database.PenTable.Item(Index), Pen) 'Pens
            TextWriter.WriteLine(PenRecord.Key.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.Name) 'Pens
            TextWriter.WriteLine(PenRecord.Number.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.Count.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.LocationKey.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.CompanyKey.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.Enabled.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.PathOrder.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.FeedCompleteLbsAF.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.LastCountChange.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.LastEnabledChange.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.TargetDMI.ToString) 'Pens
            TextWriter.WriteLine(PenRecord.FeedingsPerDay.ToString) 'Pens
            Index = Index + 1
        Loop
        TextWriter.Close()

    End Sub
#End Region
End Class
