''' <summary>
''' Keeps recipe alternate links in Database.RecipeAlternateTable and saves them to a text file with
''' three lines per record. Each row pairs a PrimaryKey recipe with an AlternateKey recipe under its
''' own Key. ReadTable fills the list from the file. Changes are made under the list's SyncRoot, and
''' WriteTable then rewrites the whole file. RecordKeyFromRecipeKeys finds a link's Key from the two
''' recipe keys it joins.
''' </summary>
Public Class RecipeAlternate
	Public Key As Integer
	Public PrimaryKey As Integer
	Public AlternateKey As Integer

    ''' <summary>
    ''' Returns the first position whose Key matches, or -1 when none does. Callers take the lock
    ''' before calling it.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim I As Integer

        Index = -1
        I = 0
		While I < Database.RecipeAlternateTable.Count
			If CType(Database.RecipeAlternateTable(I), RecipeAlternate).Key = Key Then
				Index = I
				Exit Function
			End If
			I = I + 1
		End While
    End Function

	Public Function Exists(ByVal Key As Integer) As Boolean
		Dim I As Integer
		Dim RecipeAlternateRecord As RecipeAlternate

		Exists = False
		SyncLock Database.RecipeAlternateTable.SyncRoot
			While I < Database.RecipeAlternateTable.Count
				RecipeAlternateRecord = CType(Database.RecipeAlternateTable(I), RecipeAlternate)
				If RecipeAlternateRecord.Key = Key Then
					Exists = True
					Exit Function
				End If
				I = I + 1
			End While
		End SyncLock
	End Function

    Public Sub CommModifyRecord(ByVal RecipeAlternateRecord As RecipeAlternate)
		Dim Ndx As Integer

		SyncLock Database.RecipeAlternateTable.SyncRoot
			' The Key must be present. The row at that position is replaced by the caller's
			' record, and the file is rewritten.
			Ndx = Index(RecipeAlternateRecord.Key)
			Database.RecipeAlternateTable(Ndx) = RecipeAlternateRecord
			WriteTable()
		End SyncLock
    End Sub

	Public Sub ScaleModifyRecord(ByVal RecipeAlternateRecord As RecipeAlternate)
		Dim Ndx As Integer

		SyncLock Database.RecipeAlternateTable.SyncRoot
			' Takes the same steps as CommModifyRecord.
			Ndx = Index(RecipeAlternateRecord.Key)
			Database.RecipeAlternateTable(Ndx) = RecipeAlternateRecord
			WriteTable()
		End SyncLock
	End Sub

	Public Sub Add(ByVal RecipeAlternateRecord As RecipeAlternate, ByVal Commit As Boolean)

		SyncLock Database.RecipeAlternateTable.SyncRoot
			Database.RecipeAlternateTable.Add(RecipeAlternateRecord)
			' The file is rewritten on every call, whatever Commit holds.
			WriteTable()
		End SyncLock
	End Sub

    Public Function RecordKeyFromRecipeKeys(ByVal PrimeKey As Integer, ByVal AltKey As Integer) As Integer
        Dim I As Integer
        Dim RecipeAlternateRecord As RecipeAlternate

        ' The scan runs to the end, so when several rows join the same pair, the last row's Key is
        ' returned. When no row matches, the result is the Integer default of 0.
        While I < Database.RecipeAlternateTable.Count
            RecipeAlternateRecord = CType(Database.RecipeAlternateTable(I), RecipeAlternate)
            If RecipeAlternateRecord.PrimaryKey = PrimeKey AndAlso RecipeAlternateRecord.AlternateKey = AltKey Then
                RecordKeyFromRecipeKeys = RecipeAlternateRecord.Key
            End If
            I = I + 1
        End While
    End Function

    Public Function ReadRecordByKey(ByVal Key As Integer) As RecipeAlternate

		SyncLock Database.RecipeAlternateTable.SyncRoot
			ReadRecordByKey = CType(Database.RecipeAlternateTable(Index(Key)), RecipeAlternate)
		End SyncLock
    End Function

    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As RecipeAlternate
		SyncLock Database.RecipeAlternateTable.SyncRoot
			ReadRecordByIndex = New RecipeAlternate
			' At or past the end, a blank record with all keys 0 is returned.
			If Index < Database.RecipeAlternateTable.Count Then
				ReadRecordByIndex = CType(Database.RecipeAlternateTable(Index), RecipeAlternate)
			End If
		End SyncLock
    End Function

    Public Shared Sub ReadTable()
		Dim tr As IO.StreamReader
		Dim RecipeAlternateRecord As New RecipeAlternate

		SyncLock Database.RecipeAlternateTable.SyncRoot
			If IO.File.Exists(Database.DatabasePath & "\" & Database.RecipeAlternateTableFileName) = True Then
				tr = New IO.StreamReader(Database.DatabasePath & "\" & Database.RecipeAlternateTableFileName)
                Database.RecipeAlternateTable.Clear()
				' Peek is checked once per record, and the fields are read in the same order
				' WriteTable writes them.
				Do While tr.Peek <> -1
					RecipeAlternateRecord.Key = CType(tr.ReadLine(), Integer)
                    RecipeAlternateRecord.PrimaryKey = CType(tr.ReadLine(), Integer)
                    RecipeAlternateRecord.AlternateKey = CType(tr.ReadLine(), Integer)
                    Database.RecipeAlternateTable.Add(RecipeAlternateRecord)
					' A new object for each row keeps the stored rows distinct, since the list
					' holds the reference just added.
					RecipeAlternateRecord = New RecipeAlternate
				Loop
				tr.Close()
			End If
		End SyncLock

    End Sub

    Public Shared Sub WriteTable()
        Dim Index As Integer
        Dim RecipeAlternateRecord As New RecipeAlternate

        ' Overwrites the file with the current list, three lines per row.
        Dim tw As New IO.StreamWriter(Database.DatabasePath & "\" & Database.RecipeAlternateTableFileName)
        For Index = 0 To Database.RecipeAlternateTable.Count - 1
            RecipeAlternateRecord = CType(Database.RecipeAlternateTable(Index), RecipeAlternate)
            tw.WriteLine(RecipeAlternateRecord.Key.ToString())
            tw.WriteLine(RecipeAlternateRecord.PrimaryKey.ToString())
            tw.WriteLine(RecipeAlternateRecord.AlternateKey.ToString())
        Next
        tw.Close()

    End Sub

End Class
