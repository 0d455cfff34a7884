''' <summary>
''' Holds ingredient records in the shared IngredientTable and persists them as a
''' ten-lines-per-record text file. Each record is tied to a location and grouped with others under
''' a MasterKey. Changes replace records under IngredientTable.SyncRoot and rewrite the whole file
''' through WriteTable. PctDM and LastChangeDM follow a timestamped merge: CommScaleChangeDM accepts
''' only a newer dry-matter value, and CommModifyRecord takes the whole incoming record but keeps
''' the stored dry-matter value when the incoming stamp is older. Company membership is resolved
''' through Location records, so some queries also read LocationTable.
''' </summary>
Public Class Ingredient
    Public Key As Integer
    Public Name As String
    Public PctDM As Single
    Public LocationKey As Integer
    Public MasterKey As Integer
    Public LoadTolerance As Integer
    Public CleanupFlag As Boolean
    Public BatchFlag As Boolean
    ''' <summary>
    ''' Timestamp of the last PctDM change. CommScaleChangeDM and CommModifyRecord compare it to
    ''' decide which PctDM is kept.
    ''' </summary>
    Public LastChangeDM As Date

    Private mBatcherRationName As String
    ''' <summary>
    ''' Never returns an empty string, because null or empty reads as "0". WriteTable therefore
    ''' writes "0", and ReadTable brings the name back as "0".
    ''' </summary>
    Public Property MicroBatcherRationName As String
        Get
            If String.IsNullOrEmpty(mBatcherRationName) Then
                Return "0"
            Else
                Return mBatcherRationName
            End If
        End Get
        Set(value As String)
            mBatcherRationName = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the first position with a matching Key, or -1. It takes no lock, so callers must
    ''' hold IngredientTable.SyncRoot.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim X As Integer = 0
        Dim I As Ingredient
        Do While X < IngredientTable.Count
            I = IngredientTable.Item(X)
            If I.Key = Key Then Return X
            X += 1
        Loop
        Return -1
    End Function
    ''' <summary>
    ''' Same scan, but by MasterKey. Several records can share a MasterKey across locations, and the
    ''' first in table order wins.
    ''' </summary>
    Private Function MasterIndex(ByVal MasterKey As Integer) As Integer
        Dim X As Integer = 0
        Dim I As Ingredient
        Do While X < IngredientTable.Count
            I = IngredientTable.Item(X)
            If I.MasterKey = MasterKey Then Return X
            X += 1
        Loop
        Return -1
    End Function
    Public Function Exists(ByVal Key As Integer) As Boolean
        SyncLock IngredientTable.SyncRoot
            Dim X As Integer = 0
            Dim C As Ingredient
            Do While X < IngredientTable.Count
                C = IngredientTable.Item(X)
                If C.Key = Key Then
                    Return True
                End If
                X += 1
            Loop
            Return False
        End SyncLock
    End Function
    ''' <summary>
    ''' Replaces the stored record wholesale, including PctDM and its timestamp. The key must exist.
    ''' </summary>
    Public Sub ScaleModifyRecord(ByVal IngredientRecord As Ingredient)
        SyncLock IngredientTable.SyncRoot
            IngredientTable.Item(Index(IngredientRecord.Key)) = IngredientRecord
            WriteTable()
        End SyncLock
    End Sub
    ''' <summary>
    ''' Updates only PctDM and LastChangeDM on the stored object, and only when the incoming stamp
    ''' is strictly newer. The file is written only in that case. Returns True when something
    ''' changed; an equal or older stamp returns False and saves nothing.
    ''' </summary>
    Public Function CommScaleChangeDM(ByVal IngredientRecord As Ingredient) As Boolean
        SyncLock IngredientTable.SyncRoot
            Dim i As Integer
            i = Index(IngredientRecord.Key)
            Dim C As Ingredient
            C = IngredientTable.Item(i)
            Dim Discrep As Boolean = False
            If IngredientRecord.LastChangeDM > C.LastChangeDM Then
                C.PctDM = IngredientRecord.PctDM
                C.LastChangeDM = IngredientRecord.LastChangeDM
                Discrep = True
                IngredientTable.Item(i) = C
                WriteTable()
            End If
            Return Discrep
        End SyncLock
    End Function
    ''' <summary>
    ''' Takes every field from the incoming record, but an older LastChangeDM is replaced by the
    ''' stored PctDM and stamp before the swap. Returns True when the incoming dry-matter value was
    ''' kept, including for equal stamps. For example, stored 85% at 12:00 and incoming 80% at 11:00
    ''' ends as 85% and returns False. The file is rewritten either way.
    ''' </summary>
    Public Function CommModifyRecord(ByVal IngredientRecord As Ingredient) As Boolean
        SyncLock IngredientTable.SyncRoot
            Dim i As Integer
            i = Index(IngredientRecord.Key)
            Dim C As Ingredient
            C = IngredientTable.Item(i)
            Dim Discrep As Boolean = False
            If IngredientRecord.LastChangeDM < C.LastChangeDM Then
                IngredientRecord.PctDM = C.PctDM
                IngredientRecord.LastChangeDM = C.LastChangeDM
            Else
                Discrep = True
            End If
            IngredientTable.Item(i) = IngredientRecord
            WriteTable()
            Return Discrep
        End SyncLock
    End Function
    Public Sub Add(ByVal IngredientRecord As Ingredient, ByVal Commit As Boolean)
        SyncLock IngredientTable.SyncRoot
            IngredientTable.Add(IngredientRecord)
            If Commit Then
                WriteTable()
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' LocationKey is untyped and is converted with CInt. The location must exist in LocationTable.
    ''' </summary>
    Public Function CompanyKey(ByVal LocationKey) As Integer
        Dim LR As New Location
        LR = LR.ReadRecordByKey(CInt(LocationKey))
        Return LR.CompanyKey
    End Function
    Public Function ReadDMPercent(ByVal Key As Integer) As Single
        Dim IR As New Ingredient
        IR = Me.ReadRecordByKey(Key)
        Return IR.PctDM
    End Function
    ''' <summary>
    ''' The Key must exist. ReadDMPercent reads its value through this lookup.
    ''' </summary>
    Public Function ReadRecordByKey(ByVal Key As Integer) As Ingredient
        SyncLock IngredientTable.SyncRoot
            Dim C As Object
            C = IngredientTable.Item(Me.Index(Key))
            Return C
        End SyncLock
    End Function
    ''' <summary>
    ''' Gives the first record in table order with this MasterKey, whatever its location.
    ''' </summary>
    Public Function ReadRecordByMasterKey(ByVal MasterKey As Integer) As Ingredient
        SyncLock IngredientTable.SyncRoot
            Dim C As Object
            C = IngredientTable.Item(Me.MasterIndex(MasterKey))
            Return C
        End SyncLock
    End Function
    ''' <summary>
    ''' An index at or past Count returns a new default Ingredient.
    ''' </summary>
    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As Ingredient
        SyncLock IngredientTable.SyncRoot
            Dim R As New Ingredient
            If Index < IngredientTable.Count Then
                R = IngredientTable.Item(Index)
            End If
            Return R
        End SyncLock
    End Function
    ''' <summary>
    ''' Returns the Key of the record for a master ingredient at one drop location, stopping at the
    ''' first match. A result of 0 means no record was found.
    ''' </summary>
    Public Shared Function IngredientLocationLookup(ByVal MasterIngrKey, ByVal DropLocationKey) As Integer
        SyncLock IngredientTable.SyncRoot
            Dim X As Integer = 0
            Dim R As Ingredient
            Dim FoundKey As Integer = 0
            Do While X < IngredientTable.Count AndAlso FoundKey = 0
                R = IngredientTable.Item(X)
                If R.MasterKey = MasterIngrKey Then
                    If R.LocationKey = DropLocationKey Then
                        FoundKey = R.Key
                    End If
                End If
                X += 1
            Loop
            Return FoundKey
        End SyncLock
    End Function
    ''' <summary>
    ''' For each record at a location of LoggedInCompany, adds its Key once per other record with
    ''' the same MasterKey, so keys repeat. Three records sharing a master put each of their keys in
    ''' the list twice.
    ''' </summary>
    Public Shared Function ListAllMultiLocations() As List(Of Integer)
        SyncLock IngredientTable.SyncRoot
            Dim X As Integer = 0
            Dim Y As Integer = 0
            Dim I As Ingredient
            Dim L As New List(Of Integer)
            Dim I2 As Ingredient
            While X < IngredientTable.Count
                I = IngredientTable.Item(X)
                ' CompanyKey reads LocationTable while IngredientTable.SyncRoot is held, so that
                ' lock is taken inside this one.
                If I.CompanyKey(I.LocationKey) = LoggedInCompany.Key Then
                    Y = 0
                    While Y < IngredientTable.Count
                        I2 = IngredientTable.Item(Y)
                        ' Comparing Key keeps a record from matching itself.
                        If I.Key <> I2.Key And I.MasterKey = I2.MasterKey Then
                            L.Add(I.Key)
                        End If
                        Y += 1
                    End While
                End If
                X += 1
            End While
            Return L
        End SyncLock
    End Function
    ''' <summary>
    ''' Each record is 10 lines in WriteTable's order. A missing file leaves the table unchanged.
    ''' </summary>
    Public Shared Sub ReadTable()
        SyncLock IngredientTable.SyncRoot
            If IO.File.Exists(Database.DatabasePath & "\" & Database.IngredientTableFileName) Then
                Dim S As New IO.StreamReader(Database.DatabasePath & "\" & Database.IngredientTableFileName)
                ' The table is cleared only after the file has opened. If a conversion fails, the
                ' Catch closes the reader and rethrows, leaving the records read so far.
                IngredientTable.Clear()
                Dim A As New Ingredient
                Try
                    While S.Peek <> -1
                        A.Key = S.ReadLine
                        A.Name = S.ReadLine
                        A.PctDM = S.ReadLine
                        A.LocationKey = S.ReadLine
                        A.MasterKey = S.ReadLine
                        A.LoadTolerance = S.ReadLine
                        A.CleanupFlag = S.ReadLine
                        A.BatchFlag = S.ReadLine
                        ' An empty line reads back as "0" through the property getter.
                        A.MicroBatcherRationName = S.ReadLine
                        ' WriteTable stores this value in the round-trip "o" format.
                        A.LastChangeDM = S.ReadLine
                        IngredientTable.Add(A)
                        A = New Ingredient
                    End While
                Catch
                    S.Close()
                    Throw
                End Try
                S.Close()
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Opening the StreamWriter overwrites the file, and callers hold IngredientTable.SyncRoot. A
    ''' line break inside Name or the ration name would shift every later field.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim I As New Ingredient
        Dim S As New IO.StreamWriter(Database.DatabasePath & "\" & Database.IngredientTableFileName)
        Dim X As Integer
        For X = 0 To IngredientTable.Count - 1
            I = IngredientTable.Item(X)
            S.WriteLine(I.Key.ToString)
            S.WriteLine(I.Name)
            S.WriteLine(I.PctDM.ToString)
            S.WriteLine(I.LocationKey.ToString)
            S.WriteLine(I.MasterKey.ToString)
            S.WriteLine(I.LoadTolerance.ToString)
            S.WriteLine(I.CleanupFlag.ToString)
            S.WriteLine(I.BatchFlag.ToString)
            S.WriteLine(I.MicroBatcherRationName)
            S.WriteLine(I.LastChangeDM.ToString("o"))
        Next
        S.Close()
    End Sub
End Class
