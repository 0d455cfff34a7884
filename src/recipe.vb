''' <summary>
''' Holds recipe records in the shared Database.RecipeTable list and saves them to a text file with
''' seven lines per record. ReadTable reads the whole file into the list, and WriteTable rewrites
''' the whole file. Besides lookup by Key, it decides which recipe is in effect: a positive
''' AlternateKey redirects to another recipe, and LastAlternateChange stores a time linked to that
''' choice. CommModifyAlternate compares an incoming time with that stored time. CommModifyRecord
''' keeps the stored time when it replaces a row, while ScaleModifyRecord replaces the row exactly
''' as given.
''' </summary>
Public Class Recipe
    Public Key As Integer
    Public Name As String
    Public CompanyKey As Integer
    Public PremixMasterKey As Integer
    Public LastAlternateChange As Date
    Public DensityFactor As Single
    Public AlternateKey As Integer

    ''' <summary>
    ''' Returns the list position of the first row whose Key matches, or -1 when none does. Callers
    ''' hold the RecipeTable lock while calling it.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim I As Integer

        Index = -1
        I = 0
        While I < Database.RecipeTable.Count
            If CType(Database.RecipeTable(I), Recipe).Key = Key Then
                Index = I
                Exit Function
            End If
            I = I + 1
        End While
    End Function

    Public Function Exists(ByVal Key As Integer) As Boolean
        Dim I As Integer
        Dim RecipeRecord As Recipe

        Exists = False
        SyncLock Database.RecipeTable.SyncRoot
            While I < Database.RecipeTable.Count
                RecipeRecord = CType(Database.RecipeTable(I), Recipe)
                If RecipeRecord.Key = Key Then
                    Exists = True
                    Exit Function
                End If
                I = I + 1
            End While
        End SyncLock
    End Function

    Public Function CommModifyAlternate(ByVal RecipeAlternateRecord As RecipeAlternate, ByVal AlternateTime As Date) As Boolean

        SyncLock Database.RecipeTable.SyncRoot
            Dim Ndx As Integer
            Dim RecipeRecord As Recipe

            ' The recipe is found through the alternate record's PrimaryKey, not through its own
            ' Key, and that recipe must exist in the table.
            Ndx = Index(RecipeAlternateRecord.PrimaryKey)
            RecipeRecord = CType(Database.RecipeTable(Ndx), Recipe)
            CommModifyAlternate = False

            ' Only a strictly later time gives True. For a stored 10:00, a time of 10:05 gives
            ' True and 10:00 gives False. Nothing in the table is changed here.
            If AlternateTime > RecipeRecord.LastAlternateChange Then
                CommModifyAlternate = True
            End If
        End SyncLock
    End Function

    Public Sub CommModifyRecord(ByVal RecipeRecord As Recipe)
        Dim Ndx As Integer
        Dim TempRecipeRecord As Recipe

        SyncLock Database.RecipeTable.SyncRoot
            Ndx = Index(RecipeRecord.Key)
            TempRecipeRecord = CType(Database.RecipeTable(Ndx), Recipe)
            ' The incoming LastAlternateChange is overwritten with the stored one before the swap,
            ' so this path never moves that time. The caller's object is changed as well.
            RecipeRecord.LastAlternateChange = TempRecipeRecord.LastAlternateChange
            Database.RecipeTable(Ndx) = RecipeRecord
            WriteTable()
        End SyncLock
    End Sub

    Public Sub ScaleModifyRecord(ByVal RecipeRecord As Recipe)
        Dim Ndx As Integer
        Dim TempRecipeRecord As Recipe

        SyncLock Database.RecipeTable.SyncRoot
            Ndx = Index(RecipeRecord.Key)
            TempRecipeRecord = CType(Database.RecipeTable(Ndx), Recipe)
            ' Unlike CommModifyRecord, every field, LastAlternateChange included, is taken from
            ' the caller's record.
            Database.RecipeTable(Ndx) = RecipeRecord
            WriteTable()
        End SyncLock
    End Sub

    Public Sub Add(ByVal RecipeRecord As Recipe, ByVal Commit As Boolean)

        SyncLock Database.RecipeTable.SyncRoot
            ' With Commit False, the new row exists only in memory until a later WriteTable call.
            Database.RecipeTable.Add(RecipeRecord)
            If Commit Then
                WriteTable()
            End If
        End SyncLock
    End Sub

    Public Function ActiveRecipeKey(ByVal Key As Integer) As Integer
        Dim RecipeRecord As Recipe

        SyncLock Database.RecipeTable.SyncRoot
            RecipeRecord = CType(Database.RecipeTable(Index(Key)), Recipe)
            ' Only one step is taken. Recipe 12 with AlternateKey 30 gives 30, even if recipe 30
            ' has an alternate of its own. An AlternateKey of 0 or below gives 12 back. The key
            ' must be in the table.
            If RecipeRecord.AlternateKey > 0 Then
                ActiveRecipeKey = RecipeRecord.AlternateKey
            Else
                ActiveRecipeKey = Key
            End If
        End SyncLock
    End Function

    Public Function ReadRecordByKey(ByVal Key As Integer) As Recipe

        SyncLock Database.RecipeTable.SyncRoot
            ReadRecordByKey = CType(Database.RecipeTable(Index(Key)), Recipe)
        End SyncLock
    End Function

    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As Recipe
        SyncLock Database.RecipeTable.SyncRoot
            ReadRecordByIndex = New Recipe
            ' At or past the end, a blank Recipe with Key 0 is returned instead of a row.
            If Index < Database.RecipeTable.Count Then
                ReadRecordByIndex = CType(Database.RecipeTable(Index), Recipe)
            End If
        End SyncLock
    End Function

    Public Shared Sub ReadTable()
        Dim tr As IO.StreamReader
        Dim RecipeRecord As New Recipe

        SyncLock Database.RecipeTable.SyncRoot
            ' A missing file leaves the current list untouched.
            If IO.File.Exists(Database.DatabasePath & "\" & Database.RecipeTableFileName) = True Then
                tr = New IO.StreamReader(Database.DatabasePath & "\" & Database.RecipeTableFileName)
                Database.RecipeTable.Clear()
                Try
                    Do While tr.Peek <> -1
                        RecipeRecord.Key = CType(tr.ReadLine(), Integer)
                        RecipeRecord.Name = tr.ReadLine()
                        RecipeRecord.CompanyKey = CType(tr.ReadLine(), Integer)
                        RecipeRecord.PremixMasterKey = CType(tr.ReadLine(), Integer)
                        ' The date is in round-trip form, fractions of a second and all. Single
                        ' text is parsed with the current culture, the same culture WriteTable
                        ' formats with. The file must be read under the culture settings it was
                        ' written with.
                        RecipeRecord.LastAlternateChange = CType(tr.ReadLine(), Date)
                        RecipeRecord.DensityFactor = CType(tr.ReadLine(), Single)
                        RecipeRecord.AlternateKey = CType(tr.ReadLine(), Integer)
                        Database.RecipeTable.Add(RecipeRecord)
                        ' Each row needs its own object because the list keeps the reference just
                        ' added.
                        RecipeRecord = New Recipe
                    Loop
                Finally
                    tr.Close()
                End Try
            End If
        End SyncLock

    End Sub

    Public Shared Sub WriteTable()
        Dim Index As Integer
        Dim RecipeRecord As New Recipe

        ' Overwrites the file with every row. The callers in this class hold the table lock around
        ' this call.
        Dim tw As New IO.StreamWriter(Database.DatabasePath & "\" & Database.RecipeTableFileName)
        Try
            For Index = 0 To Database.RecipeTable.Count - 1
                RecipeRecord = CType(Database.RecipeTable(Index), Recipe)
                tw.WriteLine(RecipeRecord.Key.ToString())
                tw.WriteLine(RecipeRecord.Name)
                tw.WriteLine(RecipeRecord.CompanyKey.ToString())
                tw.WriteLine(RecipeRecord.PremixMasterKey.ToString())
                ' The o format keeps fractions of a second, so the stored time is not cut to whole
                ' seconds before the later-than test in CommModifyAlternate.
                tw.WriteLine(RecipeRecord.LastAlternateChange.ToString("o"))
                tw.WriteLine(RecipeRecord.DensityFactor.ToString())
                tw.WriteLine(RecipeRecord.AlternateKey.ToString())
            Next
        Finally
            tw.Close()
        End Try

    End Sub

End Class
