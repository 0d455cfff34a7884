''' <summary>
''' Keeps period records in the shared Database.PeriodTable list and saves them to a text file under
''' Database.DatabasePath, with one field per line and five lines per record. ReadTable replaces the
''' list with the file's contents. Add and ModifyRecord change the list while holding its SyncRoot
''' lock, then rewrite the whole file through WriteTable. Lookups scan the list from the start and
''' match on Key, so with duplicate keys the first matching row is the one used.
''' </summary>
Public Class Period
    Public Key As Integer
    Public Name As String
    Public CompanyKey As Integer
    Public StartHHMM As Integer
    Public EndHHMM As Integer

    ''' <summary>
    ''' Returns the position of the first row whose Key matches, or -1 when none does. It takes no
    ''' lock itself, so the callers in this class hold the table's SyncRoot while calling it.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim I As Integer

        Index = -1
        I = 0
        While I < Database.PeriodTable.Count
            If CType(Database.PeriodTable(I), Period).Key = Key Then
                Index = I
                Exit Function
            End If
            I = I + 1
        End While
    End Function

	Public Function Exists(ByVal Key As Integer) As Boolean
		Dim I As Integer
		Dim PeriodRecord As Period

		Exists = False
		SyncLock Database.PeriodTable.SyncRoot
			While I < Database.PeriodTable.Count
				PeriodRecord = CType(Database.PeriodTable(I), Period)
				If PeriodRecord.Key = Key Then
					Exists = True
					Exit Function
				End If
				I = I + 1
			End While
		End SyncLock
	End Function

    Public Sub ModifyRecord(ByVal PeriodRecord As Period)
        Dim Ndx As Integer

        SyncLock Database.PeriodTable.SyncRoot
            ' The key must already be in the table, because the position found here is used
            ' directly to replace the stored row with the caller's record.
            Ndx = Index(PeriodRecord.Key)
            Database.PeriodTable(Ndx) = PeriodRecord
            Period.WriteTable()
        End SyncLock
    End Sub

    Public Sub Add(ByVal PeriodRecord As Period, ByVal Commit As Boolean)

        SyncLock Database.PeriodTable.SyncRoot
            ' With Commit False, the row exists only in memory until a later WriteTable call. No
            ' check is made for a duplicate Key.
            Database.PeriodTable.Add(PeriodRecord)
            If Commit Then
                WriteTable()
            End If
        End SyncLock
    End Sub

    Public Function ReadRecordByKey(ByVal Key As Integer) As Period

        SyncLock Database.PeriodTable.SyncRoot
            ReadRecordByKey = CType(Database.PeriodTable(Index(Key)), Period)
        End SyncLock
    End Function

    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As Period
        SyncLock Database.PeriodTable.SyncRoot
            ' An index at or past the end gives a new blank Period. For example, with three rows,
            ' index 3 returns a record with Key 0 and no Name.
            ReadRecordByIndex = New Period
            If Index < Database.PeriodTable.Count Then
                ReadRecordByIndex = CType(Database.PeriodTable(Index), Period)
            End If
        End SyncLock
    End Function

    Public Shared Sub ReadTable()
        Dim tr As IO.StreamReader
        Dim PeriodRecord As New Period

        SyncLock Database.PeriodTable.SyncRoot
            ' When the file is missing, the list is left as it was rather than cleared.
            If IO.File.Exists(Database.DatabasePath & "\" & Database.PeriodTableFileName) = True Then
                tr = New IO.StreamReader(Database.DatabasePath & "\" & Database.PeriodTableFileName)
                Database.PeriodTable.Clear()
                Try
                    ' Peek is checked only before each record, so every record must supply all
                    ' five lines in the order WriteTable writes them.
                    Do While tr.Peek <> -1
                        PeriodRecord.Key = CType(tr.ReadLine(), Integer)
                        PeriodRecord.Name = tr.ReadLine()
                        PeriodRecord.CompanyKey = CType(tr.ReadLine(), Integer)
                        PeriodRecord.StartHHMM = CType(tr.ReadLine(), Integer)
                        PeriodRecord.EndHHMM = CType(tr.ReadLine(), Integer)
                        Database.PeriodTable.Add(PeriodRecord)
                        ' A fresh object is needed for each row because Add keeps this reference.
                        ' Reusing one object would make every row the same record.
                        PeriodRecord = New Period
                    Loop
                Finally
                    tr.Close()
                End Try
            End If
        End SyncLock

    End Sub

    Public Shared Sub WriteTable()
        Dim Index As Integer
        Dim PeriodRecord As New Period

        ' This StreamWriter constructor overwrites the file, so the whole list is written out each
        ' time. The callers in this class, not this method, take the lock around it.
        Dim tw As New IO.StreamWriter(Database.DatabasePath & "\" & Database.PeriodTableFileName)
        Try
            For Index = 0 To Database.PeriodTable.Count - 1
                PeriodRecord = CType(Database.PeriodTable(Index), Period)
                tw.WriteLine(PeriodRecord.Key.ToString())
                tw.WriteLine(PeriodRecord.Name)
                tw.WriteLine(PeriodRecord.CompanyKey.ToString())
                tw.WriteLine(PeriodRecord.StartHHMM.ToString())
                tw.WriteLine(PeriodRecord.EndHHMM.ToString())
            Next
        Finally
            tw.Close()
        End Try

    End Sub

End Class
