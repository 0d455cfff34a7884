''' <summary>
''' Keeps pen count history records in Database.PenCountHistoryTable and stores them in a text file
''' as three lines each: PenKey, Count and ModificationTime. Add changes only the table, so the file
''' shows new records only after WriteTable runs, and ReadTable replaces the table from the file.
''' Add, ReadRecord and ReadTable lock PenCountHistoryTable.SyncRoot, while WriteTable takes no
''' lock.
''' </summary>
Public Class PenCountHistory
#Region "Declarations"

    Public PenKey As Integer
    Public Count As Integer
    Public ModificationTime As DateTime

#End Region
#Region "Constructors/Destructors"
#End Region

#Region "Methods"

    ''' <summary>
    ''' Appends in memory only; no file write happens here.
    ''' </summary>
    Public Sub Add(ByVal PenCountHistoryrecord As PenCountHistory)
        SyncLock (Database.PenCountHistoryTable.SyncRoot)
            Database.PenCountHistoryTable.Add(PenCountHistoryrecord)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Looks for a position r holding this pen where position r + Index also holds this pen, trying
    ''' each r in table order, and returns that later record. E.g. with pens [A, B, A, A] and Index
    ''' 1 for A: r=0 points at B and fails, then r=2 points at the last A and wins. An Index of 0
    ''' returns the pen's first record.
    ''' </summary>
    Public Function ReadRecord(ByVal PenKey As Integer, ByVal Index As Integer) As PenCountHistory
        SyncLock (Database.PenCountHistoryTable.SyncRoot)
            Dim RecordIndex As Integer
            Dim RecordFound As Boolean
            Dim PenCountHistoryRecord As New PenCountHistory
            Do While RecordIndex < Database.PenCountHistoryTable.Count And RecordFound = False
                PenCountHistoryRecord = CType(Database.PenCountHistoryTable.Item(RecordIndex), PenCountHistory)
                If PenCountHistoryRecord.PenKey = PenKey Then

                    ' This bound keeps r + Index inside the table before the target record is
                    ' read.
                    If RecordIndex + Index < Database.PenCountHistoryTable.Count Then
                        PenCountHistoryRecord = CType(Database.PenCountHistoryTable.Item(Index + RecordIndex), PenCountHistory)
                        If PenCountHistoryRecord.PenKey = PenKey Then
                            RecordFound = True
                        End If
                    End If
                End If
                RecordIndex = RecordIndex + 1
            Loop

            ' With no match, a blank record (Count 0, ModificationTime the minimum DateTime) is
            ' returned and the table is left alone.
            If RecordFound = False Then
                PenCountHistoryRecord = New PenCountHistory
            End If

            Return PenCountHistoryRecord
        End SyncLock

    End Function

    ''' <summary>
    ''' A missing file leaves the table as it is. Otherwise the table is cleared and rebuilt at
    ''' three lines per record, with ModificationTime parsed in the current culture.
    ''' </summary>
    Public Shared Sub ReadTable()
        SyncLock (Database.PenCountHistoryTable.SyncRoot)
            If System.IO.File.Exists(Database.DatabasePath & "\" & Database.PenCountHistoryTableFileName) = True Then
                Dim TextReader As New System.IO.StreamReader(Database.DatabasePath & "\" & Database.PenCountHistoryTableFileName)
                Database.PenCountHistoryTable.Clear()
                Dim PenCountHistoryRecord As New PenCountHistory 'PenCountHistorys PenCountHistory 
                Do While TextReader.Peek <> -1
                    PenCountHistoryRecord.PenKey = CType(TextReader.ReadLine, Integer) 'PenCountHistorys PenCountHistory
                    PenCountHistoryRecord.Count = CType(TextReader.ReadLine, Integer)
                    PenCountHistoryRecord.ModificationTime = CType(TextReader.ReadLine, Date)
                    Database.PenCountHistoryTable.Add(PenCountHistoryRecord)
                    ' A new object is made for each record, so the stored entries stay distinct.
                    PenCountHistoryRecord = New PenCountHistory 'PenCountHistory
                Loop
                TextReader.Close()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Overwrites the whole file in table order without taking a lock, using ReadTable's three-line
    ''' layout.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim Index As Integer
        Dim PenCountHistoryRecord As New PenCountHistory 'PenCountHistory
        Dim TextWriter As New System.IO.StreamWriter(Database.DatabasePath & "\" & Database.PenCountHistoryTableFileName)

        Do While Index <= Database.PenCountHistoryTable.Count - 1
            PenCountHistoryRecord = CType(Database.PenCountHistoryTable.Item(Index), PenCountHistory) 'PenCountHistory
            TextWriter.WriteLine(PenCountHistoryRecord.PenKey.ToString) 'PenCountHistory
            TextWriter.WriteLine(PenCountHistoryRecord.Count.ToString) 'PenCountHistory
            TextWriter.WriteLine(PenCountHistoryRecord.ModificationTime.ToString) 'PenCountHistory
            Index = Index + 1
        Loop
        TextWriter.Close()

    End Sub
#End Region
End Class
