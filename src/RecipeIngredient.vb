' Keeps the recipe-ingredient rows in the shared list Database.RecipeIngredientTable and saves
' them to a text file with one field per line. ReadTable loads the file and SetForeignValues then
' fills in the display names from the recipe and ingredient tables. The lookup, total and modify
' methods scan the list in order while holding a lock on the table's SyncRoot. Each change that is
' kept ends in WriteTable, which rewrites the whole file in the same ten-field order that
' ReadTable expects. The Comm methods compare an incoming record with the stored row by change
' timestamps, so the side that changed later wins.
Imports M3060
Imports System.IO
Imports System.Xml.Serialization
Public Class RecipeIngredient
    ''' <summary>
    ''' Key is the row identity matched by Index, Exists and ReadRecordByKey, and the record matched
    ''' by the modify methods.
    ''' </summary>
    Public Key As Integer
    Public RecipeKey As Integer
    Public IngredientKey As Integer
    ''' <summary>
    ''' AmountDM and AmountAF are linked only through CommModifyIngredient, which derives AmountAF
    ''' from AmountDM and the ingredient's DM percent.
    ''' </summary>
    Public AmountDM As Single
    Public AmountAF As Single
    Public MixOrder As Single
    Public MixTime As Single
    Public ManualAdvance As Boolean
    ''' <summary>
    ''' These timestamps decide, in the Comm methods, whether the incoming or the stored ingredient
    ''' and mix order win.
    ''' </summary>
    Public LastIngredientChange As DateTime
    Public LastMixOrderChange As DateTime
    ''' <summary>
    ''' These names are not written by WriteTable or read by ReadTable; SetForeignValues fills them
    ''' after loading.
    ''' </summary>
    Public Recipe As String ' convienence
    Public Ingredient As String ' convienence
    ''' <summary>
    ''' Returns the list position of the row with this Key, or -1 if there is none. It takes no lock
    ''' itself, so callers hold SyncRoot, and they use the result directly as a list index, so the
    ''' key must already exist.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim E As Integer
        E = 0
        While E < Database.RecipeIngredientTable.Count
            If CType(Database.RecipeIngredientTable(E), RecipeIngredient).Key = Key Then
                Return (E)
            Else
                E = E + 1
            End If
        End While
        Return (-1)
    End Function
    ''' <summary>
    ''' Exit Function inside the SyncLock still releases the lock on the way out.
    ''' </summary>
    Public Function Exists(ByVal Key As Integer) As Boolean
        Dim E As Integer
        Dim F As RecipeIngredient
        SyncLock Database.RecipeIngredientTable.SyncRoot
            E = 0
            While E < Database.RecipeIngredientTable.Count
                F = CType(Database.RecipeIngredientTable(E), RecipeIngredient)
                If F.Key = Key Then
                    Exists = True
                    Exit Function
                Else
                    E = E + 1
                End If
            End While
            Exists = False
        End SyncLock
    End Function
    ''' <summary>
    ''' Returns the Key of the first row matching both the recipe and the ingredient, or 0 when none
    ''' matches. The loop ends as soon as F holds a nonzero key.
    ''' </summary>
    Public Function KeyByRecipeAndIngredient(ByVal RecipeKey As Integer, ByVal IngredientKey As Integer) As Integer
        Dim E As Integer
        Dim F As Integer
        Dim Temp As RecipeIngredient
        SyncLock Database.RecipeIngredientTable.SyncRoot
            E = 0
            F = 0
            While (E < Database.RecipeIngredientTable.Count) AndAlso (F = 0)
                Temp = Database.RecipeIngredientTable(E)
                If (Temp.IngredientKey = IngredientKey) AndAlso (Temp.RecipeKey = RecipeKey) Then
                    F = Temp.Key
                End If
                E = E + 1
            End While
            Return (F)
        End SyncLock
    End Function
    ''' <summary>
    ''' E starts at its default of 0. The result holds the keys of every row that uses the
    ''' ingredient, and it is an empty list when none does.
    ''' </summary>
    Public Shared Function ListByIngredientKey(ByVal IngredientKey As Integer) As List(Of Integer)
        Dim E As Integer
        Dim F As List(Of Integer)
        Dim Temp As RecipeIngredient
        SyncLock Database.RecipeIngredientTable.SyncRoot
            F = New List(Of Integer)
            While (E < Database.RecipeIngredientTable.Count)
                Temp = CType(Database.RecipeIngredientTable(E), RecipeIngredient)
                If Temp.IngredientKey = IngredientKey Then
                    F.Add(Temp.Key)
                End If
                E = E + 1
            End While
            Return (F)
        End SyncLock
    End Function
    ''' <summary>
    ''' Sums AmountDM over every row of the recipe, and gives 0 for a recipe with no rows.
    ''' RecipeTotalAF below does the same for AmountAF.
    ''' </summary>
    Public Shared Function RecipeTotalDM(ByVal RecipeKey As Integer) As Single
        Dim E As Integer
        Dim Temp As RecipeIngredient
        Dim F As Single
        SyncLock Database.RecipeIngredientTable.SyncRoot
            F = 0
            While E < Database.RecipeIngredientTable.Count
                Temp = CType(Database.RecipeIngredientTable(E), RecipeIngredient)
                If Temp.RecipeKey = RecipeKey Then
                    F = F + Temp.AmountDM
                End If
                E = E + 1
            End While
            Return (F)
        End SyncLock
    End Function
    Public Shared Function RecipeTotalAF(ByVal RecipeKey As Integer) As Single
        Dim E As Integer
        Dim Temp As RecipeIngredient
        Dim F As Single
        SyncLock Database.RecipeIngredientTable.SyncRoot
            F = 0
            While E < Database.RecipeIngredientTable.Count
                Temp = CType(Database.RecipeIngredientTable(E), RecipeIngredient)
                If Temp.RecipeKey = RecipeKey Then
                    F = F + Temp.AmountAF
                End If
                E = E + 1
            End While
            Return (F)
        End SyncLock
    End Function
    ''' <summary>
    ''' Gives a fraction, not a percentage: DM 40 over AF 80 gives 0.5. A recipe with no rows
    ''' divides 0 by 0, which in Single arithmetic yields NaN rather than an exception.
    ''' </summary>
    Public Shared Function RecipePctDM(ByVal RecipeKey As Integer) As Single
        Return (RecipeTotalDM(RecipeKey) / RecipeTotalAF(RecipeKey))
    End Function
    ''' <summary>
    ''' Replaces the stored row with the incoming record without any timestamp check, then saves the
    ''' table.
    ''' </summary>
    Public Sub ScaleModifyRecord(ByVal RecipeIngredientRecord As RecipeIngredient)
        Dim Index As Integer
        SyncLock Database.RecipeIngredientTable.SyncRoot
            Index = Me.Index(RecipeIngredientRecord.Key)
            Database.RecipeIngredientTable(Index) = RecipeIngredientRecord
            WriteTable()
        End SyncLock
    End Sub
    ''' <summary>
    ''' Applies an incoming ingredient swap only when the key differs and the incoming change time
    ''' is strictly later. It keeps AmountDM and recomputes AmountAF, so if ReadDMPercent returned
    ''' 0.6 for the new ingredient, 30 DM becomes 50 AF. It returns True only when the change was
    ''' stored.
    ''' </summary>
    Public Function CommModifyIngredient(ByVal RecipeIngredientRecord As RecipeIngredient) As Boolean
        Dim Index As Integer
        Dim F As Ingredient
        Dim Temp As RecipeIngredient
        SyncLock Database.RecipeIngredientTable.SyncRoot
            Index = Me.Index(RecipeIngredientRecord.Key)                      ' DB index of record from key
            Temp = Database.RecipeIngredientTable(Index)                      ' Read local record from DB            
            CommModifyIngredient = False
            ' This Ingredient instance exists only to call ReadDMPercent.
            F = New Ingredient
            If RecipeIngredientRecord.IngredientKey <> Temp.IngredientKey Then          ' Ingredient has been modified
                If RecipeIngredientRecord.LastIngredientChange > Temp.LastIngredientChange Then  ' Ignore if local is newer           
                    Temp.IngredientKey = RecipeIngredientRecord.IngredientKey
                    Temp.LastIngredientChange = RecipeIngredientRecord.LastIngredientChange   ' Update last ingredient change time
                    Temp.AmountAF = Temp.AmountDM / F.ReadDMPercent(Temp.IngredientKey)  '   adjust amount as fed based on new DM %
                    Database.RecipeIngredientTable(Index) = Temp
                    WriteTable()
                    CommModifyIngredient = True
                End If              ' End of apply change
            End If                  ' End of ingredient key Change block           
        End SyncLock
    End Function
    ''' <summary>
    ''' Reports whether the incoming mix order differs and is newer, but neither changes the stored
    ''' row nor writes the file.
    ''' </summary>
    Public Function CommModifyMixOrder(ByVal RecipeIngredientRecord As RecipeIngredient) As Boolean
        Dim Index As Integer
        Dim Temp As RecipeIngredient
        SyncLock Database.RecipeIngredientTable.SyncRoot
            Index = Me.Index(RecipeIngredientRecord.Key)                      ' DB index of record from key
            Temp = Database.RecipeIngredientTable(Index)                    ' Read local record from DB 
            CommModifyMixOrder = False    ' Init data modified flag
            If RecipeIngredientRecord.MixOrder <> Temp.MixOrder Then        ' Mix Order has been modified
                If RecipeIngredientRecord.LastMixOrderChange > Temp.LastMixOrderChange Then ' Ignore if local is newer
                    CommModifyMixOrder = True
                End If
            End If                  ' End of mix order change block
        End SyncLock
    End Function
    ''' <summary>
    ''' Merges in the other direction: the stored row's newer values are copied onto the incoming
    ''' record, and that record then replaces the stored row. It returns True only when the incoming
    ''' ingredient or amount change differs and is not older than the stored one.
    ''' </summary>
    Public Function CommModifyRecord(ByVal RecipeIngredientRecord As RecipeIngredient) As Boolean
        Dim Index As Integer
        Dim Temp As RecipeIngredient

        SyncLock Database.RecipeIngredientTable.SyncRoot
            Index = Me.Index(RecipeIngredientRecord.Key)
            Temp = Database.RecipeIngredientTable(Index)

            CommModifyRecord = False    ' Init data modified flag

            If RecipeIngredientRecord.MixOrder <> Temp.MixOrder Then ' Mix Order has been modified
                If Temp.LastMixOrderChange > RecipeIngredientRecord.LastMixOrderChange Then
                    RecipeIngredientRecord.LastMixOrderChange = Temp.LastMixOrderChange
                    RecipeIngredientRecord.MixOrder = Temp.MixOrder
                End If
                ' Whichever mix order is kept, the stored timestamp is carried onto the record.
                RecipeIngredientRecord.LastMixOrderChange = Temp.LastMixOrderChange
            End If

            ' On equal timestamps the Else branch keeps the incoming ingredient and amounts and
            ' reports a change.
            If (RecipeIngredientRecord.IngredientKey <> Temp.IngredientKey) Or (RecipeIngredientRecord.AmountDM <> Temp.AmountDM) Then
                If Temp.LastIngredientChange > RecipeIngredientRecord.LastIngredientChange Then
                    RecipeIngredientRecord.AmountAF = Temp.AmountAF
                    RecipeIngredientRecord.AmountDM = Temp.AmountDM
                    RecipeIngredientRecord.IngredientKey = Temp.IngredientKey
                Else
                    CommModifyRecord = True
                End If
                RecipeIngredientRecord.LastIngredientChange = Temp.LastIngredientChange
            End If

            ' The caller's object itself becomes the stored row, so later edits made through that
            ' reference change the table.
            Database.RecipeIngredientTable(Index) = RecipeIngredientRecord
            WriteTable()

        End SyncLock

    End Function
    ''' <summary>
    ''' Does not check for a duplicate Key. Passing Commit as False lets a caller add many rows and
    ''' write the file once.
    ''' </summary>
    Public Sub Add(ByVal RecipeIngredientRecord As RecipeIngredient, ByVal Commit As Boolean)
        SyncLock Database.RecipeIngredientTable.SyncRoot
            Database.RecipeIngredientTable.Add(RecipeIngredientRecord)
            If Commit = True Then
                WriteTable()
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Returns the stored object, not a copy, so changing it changes the table.
    ''' </summary>
    Public Function ReadRecordByKey(ByVal Key As Integer) As RecipeIngredient
        SyncLock Database.RecipeIngredientTable.SyncRoot
            ReadRecordByKey = Database.RecipeIngredientTable(Index(Key))
        End SyncLock
    End Function
    ''' <summary>
    ''' An index past the end returns a new blank record with zero keys and amounts.
    ''' </summary>
    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As RecipeIngredient
        SyncLock Database.RecipeIngredientTable.SyncRoot
            ReadRecordByIndex = New RecipeIngredient
            If Index < Database.RecipeIngredientTable.Count Then
                ReadRecordByIndex = CType(Database.RecipeIngredientTable(Index), RecipeIngredient)
            End If
        End SyncLock
    End Function
    ''' <summary>
    ''' If the file is missing, the current table is left as it is. Otherwise the table is cleared
    ''' and rebuilt from groups of ten lines in WriteTable's field order. The Finally block closes
    ''' the reader even when a line fails to convert, and in that case the table holds only the rows
    ''' read before the failure.
    ''' </summary>
    Public Shared Sub ReadTable()
        Dim Reader As StreamReader
        Dim R As RecipeIngredient
        SyncLock Database.RecipeIngredientTable.SyncRoot
            If File.Exists(Database.DatabasePath & "\" & Database.RecipeIngredientTableFileName) = True Then
                Reader = New StreamReader(Database.DatabasePath & "\" & Database.RecipeIngredientTableFileName)
                Database.RecipeIngredientTable.Clear()
                Try
                    Do While Reader.Peek <> -1
                        R = New RecipeIngredient
                        ' CType parses with the current culture, so numbers and dates must have
                        ' been written under the same culture.
                        R.Key = CType(Reader.ReadLine, Integer)
                        R.RecipeKey = CType(Reader.ReadLine, Integer)
                        R.IngredientKey = CType(Reader.ReadLine, Integer)
                        R.AmountDM = CType(Reader.ReadLine, Single)
                        R.AmountAF = CType(Reader.ReadLine, Single)
                        R.MixOrder = CType(Reader.ReadLine, Single)
                        R.MixTime = CType(Reader.ReadLine, Single)
                        R.ManualAdvance = CType(Reader.ReadLine, Boolean)
                        R.LastIngredientChange = CType(Reader.ReadLine, DateTime)
                        R.LastMixOrderChange = CType(Reader.ReadLine, DateTime)
                        Database.RecipeIngredientTable.Add(R)
                    Loop
                Finally
                    Reader.Close()
                End Try
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Runs without taking the lock. For each row it scans the recipe and ingredient tables for
    ''' matching keys, and leaves a name unchanged when no match is found.
    ''' </summary>
    Public Shared Sub SetForeignValues()
        Dim Temp As RecipeIngredient
        Dim R As Recipe
        Dim I As Ingredient
        For Each Temp In Database.RecipeIngredientTable
            For Each R In Database.RecipeTable
                If R.Key = Temp.RecipeKey Then
                    Temp.Recipe = R.Name
                    Exit For
                End If
            Next
            For Each I In Database.IngredientTable
                If I.Key = Temp.IngredientKey Then
                    Temp.Ingredient = I.Name
                    Exit For
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Overwrites the whole file with every row. It takes no lock itself; the callers in this class
    ''' invoke it while holding SyncRoot.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim Temp As New RecipeIngredient
        Dim E As Integer
        Dim Writer As StreamWriter
        Writer = New StreamWriter(Database.DatabasePath & "\" & Database.RecipeIngredientTableFileName)
        For E = 0 To Database.RecipeIngredientTable.Count - 1
            Temp = Database.RecipeIngredientTable(E)
            With Writer
                .WriteLine(Temp.Key.ToString)
                .WriteLine(Temp.RecipeKey.ToString)
                .WriteLine(Temp.IngredientKey.ToString)
                .WriteLine(Temp.AmountDM.ToString)
                .WriteLine(Temp.AmountAF.ToString)
                .WriteLine(Temp.MixOrder.ToString)
                .WriteLine(Temp.MixTime.ToString)
                .WriteLine(Temp.ManualAdvance.ToString)
                ' DateTime.ToString uses the current culture's format, which ReadTable must be
                ' able to parse back.
                .WriteLine(Temp.LastIngredientChange.ToString)
                .WriteLine(Temp.LastMixOrderChange.ToString)
            End With
        Next
        Writer.Close()
    End Sub
End Class
