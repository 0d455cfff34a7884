''' <summary>
''' Keeps location records in the shared LocationTable and saves them as a four-lines-per-record
''' text file; each record has a name, an owning company and a pen flag. Add can defer saving, and
''' Commit then writes the table under the lock, so several additions can share one file rewrite.
''' Ingredient.CompanyKey reads a location's CompanyKey through ReadRecordByKey.
''' </summary>
Public Class Location
    Public Key As Integer
    Public Name As String
    Public CompanyKey As Integer
    Public IsPen As Boolean
    ''' <summary>
    ''' Returns the first position with a matching Key, or -1. It takes no lock, so callers hold
    ''' LocationTable.SyncRoot.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim X As Integer = 0
        Dim R As Location
        Do While X < LocationTable.Count
            R = LocationTable.Item(X)
            If R.Key = Key Then Return X
            X += 1
        Loop
        Return -1
    End Function
    ''' <summary>
    ''' Check this before calling ReadRecordByKey or ModifyRecord, which expect the key to be
    ''' present.
    ''' </summary>
    Public Function Exists(ByVal Key As Integer) As Boolean
        SyncLock LocationTable.SyncRoot
            Dim X As Integer = 0
            Dim L As Location
            Do While X < LocationTable.Count
                L = LocationTable.Item(X)
                If L.Key = Key Then
                    Return True
                End If
                X += 1
            Loop
            Return False
        End SyncLock
    End Function
    Public Sub ModifyRecord(ByVal LocationRecord As Location)
        SyncLock LocationTable.SyncRoot
            Dim i As Integer = Index(LocationRecord.Key)
            LocationTable.Item(i) = LocationRecord
            WriteTable()
        End SyncLock

    End Sub
    ''' <summary>
    ''' Persists in-memory changes, such as records added with Commit False.
    ''' </summary>
    Public Sub Commit()
        SyncLock LocationTable.SyncRoot
            WriteTable()
        End SyncLock

    End Sub
    ''' <summary>
    ''' No duplicate-key check is made. Index and ReadRecordByKey return only the first of any
    ''' duplicates.
    ''' </summary>
    Public Sub Add(ByVal LocationRecord As Location, ByVal Commit As Boolean)
        SyncLock LocationTable.SyncRoot
            LocationTable.Add(LocationRecord)
            If Commit Then
                WriteTable()
            End If
        End SyncLock

    End Sub
    ''' <summary>
    ''' Returns the first record with the Key. Ingredient.CompanyKey calls this while holding
    ''' IngredientTable's lock.
    ''' </summary>
    Public Function ReadRecordByKey(ByVal Key As Integer) As Location
        SyncLock LocationTable.SyncRoot
            Dim C As Location
            C = LocationTable.Item(Me.Index(Key))
            Return C
        End SyncLock

    End Function
    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As Location
        'Reads the Table entry with the specified Index
        'If the Index is outside the Range of available table entries, returns an empty Record
        SyncLock LocationTable.SyncRoot
            Dim R As New Location
            If Index < LocationTable.Count Then
                R = LocationTable.Item(Index)
            End If
            Return R
        End SyncLock

    End Function
    Public Shared Sub ReadTable()
        SyncLock LocationTable.SyncRoot
            'Reads entire table into memory from mass storage
            If IO.File.Exists(Database.DatabasePath & "\" & Database.LocationTableFileName) Then
                Dim S As New IO.StreamReader(Database.DatabasePath & "\" & Database.LocationTableFileName)
                ' If a conversion fails, the records read so far stay in the table, and Finally
                ' still closes the reader.
                LocationTable.Clear()
                Dim A As New Location
                Try
                    While S.Peek <> -1
                        A.Key = S.ReadLine
                        A.Name = S.ReadLine
                        A.CompanyKey = S.ReadLine
                        ' Stored as the Boolean's ToString text and converted back implicitly.
                        A.IsPen = S.ReadLine
                        LocationTable.Add(A)
                        A = New Location
                    End While
                Finally
                    S.Close()
                End Try
            End If
        End SyncLock

    End Sub
    ''' <summary>
    ''' Overwrites the whole file. A Name containing a line break would shift every later field.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim A As New Location
        Dim S As New IO.StreamWriter(Database.DatabasePath & "\" & Database.LocationTableFileName)

        Dim X As Integer
        For X = 0 To LocationTable.Count - 1
            A = LocationTable.Item(X)
            S.WriteLine(A.Key.ToString)
            S.WriteLine(A.Name)
            S.WriteLine(A.CompanyKey.ToString)
            S.WriteLine(A.IsPen.ToString)
        Next
        S.Close()
    End Sub
End Class
