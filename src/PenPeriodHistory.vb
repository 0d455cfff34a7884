''' <summary>
''' Keeps history records keyed by ScriptKey, each with a count, two amounts and a completion time,
''' in Database.PenPeriodHistoryTable, and saves them to a text file at five lines per record. Add,
''' ReadRecord and ReadTable work under the table's SyncRoot lock; WriteTable takes none. New
''' records reach the file only when WriteTable runs. ReadTable replaces the table with the file's
''' contents, but only when the file exists.
''' </summary>
Public Class PenPeriodHistory

#Region "Declarations"

    ''' <summary>
    ''' ReadRecord groups on this key: records sharing a ScriptKey form one sequence in table order.
    ''' </summary>
    Public ScriptKey As Integer
    Public Count As Integer
    Public AmountAF As Integer
    Public AmountDM As Integer
    Public CompletionTime As DateTime

#End Region

#Region "Constructors/Destructors"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Appends to memory only; duplicate or out-of-order records are kept as given.
    ''' </summary>
    Public Sub Add(ByVal PenPeriodHistoryRecord As PenPeriodHistory)
        SyncLock (Database.PenPeriodHistoryTable.SyncRoot)
            Database.PenPeriodHistoryTable.Add(PenPeriodHistoryRecord)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the record Index positions after some record with this ScriptKey, provided that
    ''' target has the same ScriptKey, trying the candidates in table order. E.g. with keys [5, 5,
    ''' 5] and Index 1: r=0 reaches position 1, which is a 5, so the second record is returned. An
    ''' Index of 3 runs past the table from every start, so a blank record comes back.
    ''' </summary>
    Public Function ReadRecord(ByVal ScriptKey As Integer, ByVal Index As Integer) As PenPeriodHistory
        SyncLock (Database.PenPeriodHistoryTable.SyncRoot)
            Dim RecordIndex As Integer
            Dim RecordFound As Boolean
            Dim PenPeriodHistoryRecord As New PenPeriodHistory
            Do While RecordIndex < Database.PenPeriodHistoryTable.Count And RecordFound = False
                PenPeriodHistoryRecord = CType(Database.PenPeriodHistoryTable.Item(RecordIndex), PenPeriodHistory)
                If PenPeriodHistoryRecord.ScriptKey = ScriptKey Then

                    ' Skips any start whose target would fall past the end of the table.
                    If RecordIndex + Index < Database.PenPeriodHistoryTable.Count Then
                        PenPeriodHistoryRecord = CType(Database.PenPeriodHistoryTable.Item(Index + RecordIndex), PenPeriodHistory)
                        If PenPeriodHistoryRecord.ScriptKey = ScriptKey Then
                            RecordFound = True
                        End If
                    End If
                End If
                RecordIndex = RecordIndex + 1
            Loop

            ' Without a match, a blank record (zero amounts, Count 0 and CompletionTime the minimum
            ' DateTime) is returned and the table is left alone. A Count of 0 alone does not tell
            ' a miss from a stored record.
            If RecordFound = False Then
                PenPeriodHistoryRecord = New PenPeriodHistory
            End If

            Return PenPeriodHistoryRecord
        End SyncLock
    End Function

    ''' <summary>
    ''' Clears and reloads only when the file exists. Each record is five lines, with CompletionTime
    ''' parsed in the current culture, and Finally closes the reader even when a line fails to
    ''' convert.
    ''' </summary>
    Public Shared Sub ReadTable()
        SyncLock (Database.PenPeriodHistoryTable.SyncRoot)
            If System.IO.File.Exists(Database.DatabasePath & "\" & Database.PenPeriodHistoryTableFileName) = True Then
                Dim TextReader As New System.IO.StreamReader(Database.DatabasePath & "\" & Database.PenPeriodHistoryTableFileName)
                Database.PenPeriodHistoryTable.Clear()
                Dim PenPeriodHistoryRecord As New PenPeriodHistory 'PenPeriodHistorys PenPeriodHistory 
                Try
                    Do While TextReader.Peek <> -1
                        PenPeriodHistoryRecord.ScriptKey = CType(TextReader.ReadLine, Integer) 'PenPeriodHistorys PenPeriodHistory
                        PenPeriodHistoryRecord.Count = CType(TextReader.ReadLine, Integer)
                        PenPeriodHistoryRecord.AmountAF = CType(TextReader.ReadLine, Integer)
                        PenPeriodHistoryRecord.AmountDM = CType(TextReader.ReadLine, Integer)
                        PenPeriodHistoryRecord.CompletionTime = CType(TextReader.ReadLine, Date)
                        Database.PenPeriodHistoryTable.Add(PenPeriodHistoryRecord)
                        ' A new object is made for each record, so that entries do not share one
                        ' instance.
                        PenPeriodHistoryRecord = New PenPeriodHistory 'PenPeriodHistory
                    Loop
                Finally
                    TextReader.Close()
                End Try
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Writes every record in table order in the layout ReadTable reads, with no lock of its own.
    ''' The StreamWriter overwrites the file rather than appending to it.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim Index As Integer
        Dim PenPeriodHistoryRecord As New PenPeriodHistory 'PenPeriodHistory
        Dim TextWriter As New System.IO.StreamWriter(Database.DatabasePath & "\" & Database.PenPeriodHistoryTableFileName)

        Try
            Do While Index <= Database.PenPeriodHistoryTable.Count - 1
                PenPeriodHistoryRecord = CType(Database.PenPeriodHistoryTable.Item(Index), PenPeriodHistory) 'PenPeriodHistory
                TextWriter.WriteLine(PenPeriodHistoryRecord.ScriptKey.ToString) 'PenPeriodHistory
                TextWriter.WriteLine(PenPeriodHistoryRecord.Count.ToString) 'PenPeriodHistory
                TextWriter.WriteLine(PenPeriodHistoryRecord.AmountAF.ToString) 'PenPeriodHistory
                TextWriter.WriteLine(PenPeriodHistoryRecord.AmountDM.ToString) 'PenPeriodHistory
                TextWriter.WriteLine(PenPeriodHistoryRecord.CompletionTime.ToString) 'PenPeriodHistory
                Index = Index + 1
            Loop
        Finally
            TextWriter.Close()
        End Try

    End Sub
#End Region

End Class
