''' <summary>
''' Keeps per-pen history records, each with a count, two amounts and a completion time, in
''' Database.PenDailyHistoryTable, and saves them in a text file as five lines each. Add only
''' appends to the table, so the file changes only when WriteTable runs; ReadTable rebuilds the
''' table from the file. ReadRecord finds a record by pen key plus an offset. ReadTable and
''' WriteTable close their stream in a Finally block, even when a conversion or a write throws.
''' </summary>
Public Class PenDailyHistory

#Region "Declarations"

    Public PenKey As Integer
    Public Count As Integer
    Public AmountAF As Integer
    Public AmountDM As Integer
    Public CompletionTime As DateTime

#End Region

#Region "Constructors/Destructors"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Changes memory only; WriteTable must be called to save.
    ''' </summary>
    Public Sub Add(ByVal PenDailyHistoryRecord As PenDailyHistory)
        SyncLock (Database.PenDailyHistoryTable.SyncRoot)
            Database.PenDailyHistoryTable.Add(PenDailyHistoryRecord)
        End SyncLock
    End Sub

    ''' <summary>
    ''' For each record of this pen at position r, in table order, checks whether position r + Index
    ''' also holds this pen's record, and returns the first such one. E.g. with [P, P, Q, P] for pen
    ''' P and Index 2: r=0 reaches Q and fails, then r=1 reaches the last P and wins. An Index of 0
    ''' gives the pen's first record whenever the pen has one.
    ''' </summary>
    Public Function ReadRecord(ByVal PenKey As Integer, ByVal Index As Integer) As PenDailyHistory
        SyncLock (Database.PenDailyHistoryTable.SyncRoot)
            Dim RecordIndex As Integer
            Dim RecordFound As Boolean
            Dim PenDailyHistoryRecord As New PenDailyHistory
            Do While RecordIndex < Database.PenDailyHistoryTable.Count And RecordFound = False
                PenDailyHistoryRecord = CType(Database.PenDailyHistoryTable.Item(RecordIndex), PenDailyHistory)
                If PenDailyHistoryRecord.PenKey = PenKey Then

                    ' The target position must lie inside the table and belong to the same pen
                    ' before it counts as a hit.
                    If RecordIndex + Index < Database.PenDailyHistoryTable.Count Then
                        PenDailyHistoryRecord = CType(Database.PenDailyHistoryTable.Item(Index + RecordIndex), PenDailyHistory)
                        If PenDailyHistoryRecord.PenKey = PenKey Then
                            RecordFound = True
                        End If
                    End If
                End If
                RecordIndex = RecordIndex + 1
            Loop

            ' With no match, a blank record (amounts and Count 0, CompletionTime the minimum
            ' DateTime) is returned and the table is left alone.
            If RecordFound = False Then
                PenDailyHistoryRecord = New PenDailyHistory
            End If

            Return PenDailyHistoryRecord
        End SyncLock
    End Function

    ''' <summary>
    ''' Reads five lines per record in WriteTable's order, and a missing file keeps the current
    ''' table. A failing conversion stops the load with the records read so far, and Finally still
    ''' closes the reader.
    ''' </summary>
    Public Shared Sub ReadTable()
        SyncLock (Database.PenDailyHistoryTable.SyncRoot)
            If System.IO.File.Exists(Database.DatabasePath & "\" & Database.PenDailyHistoryTableFileName) = True Then
                Dim TextReader As New System.IO.StreamReader(Database.DatabasePath & "\" & Database.PenDailyHistoryTableFileName)
                Database.PenDailyHistoryTable.Clear()
                Dim PenDailyHistoryRecord As New PenDailyHistory 'PenDailyHistorys PenDailyHistory 
                Try
                    Do While TextReader.Peek <> -1
                        PenDailyHistoryRecord.PenKey = CType(TextReader.ReadLine, Integer) 'PenDailyHistorys PenDailyHistory
                        PenDailyHistoryRecord.Count = CType(TextReader.ReadLine, Integer)
                        PenDailyHistoryRecord.AmountAF = CType(TextReader.ReadLine, Integer)
                        PenDailyHistoryRecord.AmountDM = CType(TextReader.ReadLine, Integer)
                        PenDailyHistoryRecord.CompletionTime = CType(TextReader.ReadLine, Date)
                        Database.PenDailyHistoryTable.Add(PenDailyHistoryRecord)
                        ' A new object is made for each record, because the table holds
                        ' references.
                        PenDailyHistoryRecord = New PenDailyHistory 'PenDailyHistory
                    Loop
                Finally
                    TextReader.Close()
                End Try
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Rewrites the whole file in table order and takes no lock. Finally closes the writer even if
    ''' a write throws.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim Index As Integer
        Dim PenDailyHistoryRecord As New PenDailyHistory 'PenDailyHistory
        Dim TextWriter As New System.IO.StreamWriter(Database.DatabasePath & "\" & Database.PenDailyHistoryTableFileName)

        Try
            Do While Index <= Database.PenDailyHistoryTable.Count - 1
                PenDailyHistoryRecord = CType(Database.PenDailyHistoryTable.Item(Index), PenDailyHistory) 'PenDailyHistory
                TextWriter.WriteLine(PenDailyHistoryRecord.PenKey.ToString) 'PenDailyHistory
                TextWriter.WriteLine(PenDailyHistoryRecord.Count.ToString) 'PenDailyHistory
                TextWriter.WriteLine(PenDailyHistoryRecord.AmountAF.ToString) 'PenDailyHistory
                TextWriter.WriteLine(PenDailyHistoryRecord.AmountDM.ToString) 'PenDailyHistory
                TextWriter.WriteLine(PenDailyHistoryRecord.CompletionTime.ToString) 'PenDailyHistory
                Index = Index + 1
            Loop
        Finally
            TextWriter.Close()
        End Try

    End Sub
#End Region

End Class
