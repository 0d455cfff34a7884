' Keeps equipment records in the shared Database.EquipmentTable and saves them to a line-per-field
' text file under Database.DatabasePath. ReadTable fills the table from the file. The lookup
' methods search it by Key, by position or by Number. ModifyRecord, and Add when Commit is True,
' rewrite the whole file through WriteTable. Each public method except WriteTable takes the
' table's SyncRoot lock, and WriteTable is reached from ModifyRecord and Add while that lock is
' held.
Option Strict On
Option Explicit On

Imports System.IO

''' <summary>
''' The instance methods use only the shared table, never the instance's own fields, so any
''' Equipment object can be used to call them.
''' </summary>
Public Class Equipment

#Region " public class variables "
    ''' <summary>
    ''' Key is a Long, but the lookups take Integer keys and ReadTable parses it with CInt. Stored
    ''' keys therefore stay within Integer range, and ModifyRecord narrows a record's Key with CInt
    ''' before searching.
    ''' </summary>
    Public Key As Long
    Public Name As String
    Public Number As Integer
    Public EquipmentType As Integer
    Public CompanyKey As Integer
    Public MinimumRecipeLoad As Integer
    Public MaximumRecipeLoad As Integer
    Public MinimumPremixLoad As Integer
    Public IngredientMsgSecs As Integer
    Public IngredientMsgWeightOnlyPct As Single
    Public DropMsgSecs As Integer
    Public DropMsgWeightOnlyPct As Single
    Public LoadWeightDoneTolerance As Integer
    Public LoadDoneHornAmount As Integer
    Public IngredientTimestampPct As Single
    Public LedScrollSpeed As Integer
    Public RoundingLBS As Integer
    Public IngredientLocation As Boolean
    Public MinimumScaleDetect As Integer
    Public DropTimestampPct As Single
    Public IngrHornFactor As Integer
    Public XLR12Display As Boolean
    Public ModemSN As Integer
    Public RD40Display As Boolean

#End Region

#Region " private & internal methods"

    ''' <summary>
    ''' Returns the position of the first record whose Key equals the Integer argument (widened to
    ''' Long for the compare), or -1. It has no lock of its own, so its callers here hold the
    ''' SyncRoot lock.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim i As Integer
        Dim EquipmentRecord As Equipment

        While (i < Database.EquipmentTable.Count)
            EquipmentRecord = CType(Database.EquipmentTable.Item(i), Equipment)
            If (EquipmentRecord.Key = Key) Then
                Return i
            End If
            i += 1
        End While

        Return -1
    End Function

#End Region

#Region " database access methods "

    ''' <summary>
    ''' Scans the same way as Index but under the lock, returning True on the first match. An empty
    ''' table gives False.
    ''' </summary>
    Public Function Exists(ByVal Key As Integer) As Boolean
        SyncLock (Database.EquipmentTable.SyncRoot)
            Dim i As Integer
            Dim EquipmentRecord As Equipment

            While (i < Database.EquipmentTable.Count)
                EquipmentRecord = CType(Database.EquipmentTable.Item(i), Equipment)
                If (EquipmentRecord.Key = Key) Then
                    Return True
                End If
                i += 1
            End While

            Return False
        End SyncLock
    End Function

    ''' <summary>
    ''' Swaps the stored record that has the same Key for the passed object and saves the file. The
    ''' Key must already be in the table, since Index returns -1 otherwise, and CInt fails for a Key
    ''' outside Integer range.
    ''' </summary>
    Public Sub ModifyRecord(ByVal EquipmentRecord As Equipment)
        SyncLock (Database.EquipmentTable.SyncRoot)
            Dim i As Integer

            i = Index(CInt(EquipmentRecord.Key))
            Database.EquipmentTable.Item(i) = EquipmentRecord

            WriteTable()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Appends without any Key check. With Commit False the record stays in memory until the next
    ''' WriteTable call, from here or from ModifyRecord.
    ''' </summary>
    Public Sub Add(ByVal EquipmentRecord As Equipment, ByVal Commit As Boolean)
        SyncLock (Database.EquipmentTable.SyncRoot)
            Database.EquipmentTable.Add(EquipmentRecord)
            If (Commit) Then
                WriteTable()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the object stored in the table, so edits to it change the in-memory table but reach
    ''' the file only on the next write. An absent key makes Index return -1.
    ''' </summary>
    Public Function ReadRecordByKey(ByVal Key As Integer) As Equipment
        SyncLock (Database.EquipmentTable.SyncRoot)

            Dim EquipmentRecord As Equipment

            EquipmentRecord = CType(Database.EquipmentTable.Item(Index(Key)), Equipment)
            Return (EquipmentRecord)
        End SyncLock
    End Function

    ''' <summary>
    ''' A non-negative index at or past Count returns a fresh Equipment with all fields at their
    ''' defaults (Key 0), not a stored record.
    ''' </summary>
    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As Equipment
        SyncLock (Database.EquipmentTable.SyncRoot)

            Dim EquipmentRecord As New Equipment

            If (Index < Database.EquipmentTable.Count) Then
                EquipmentRecord = CType(Database.EquipmentTable.Item(Index), Equipment)
            End If

            Return (EquipmentRecord)
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns the Key of the first record, in table order, whose Number equals EqNumber, or 0 when
    ''' none matches. For example, with record 0 at Number 3 and record 1 at Number 5 with Key 12,
    ''' asking for 5 skips record 0, sets the result to 12 at record 1 and stops.
    ''' </summary>
    Public Shared Function ReadKeyByNumber(ByVal EqNumber As Integer) As Integer
        SyncLock (Database.EquipmentTable.SyncRoot)
            Dim i As Integer
            Dim j As Integer
            Dim EquipmentRecord As New Equipment
            i = 0
            j = 0
            ' Zero serves both as the not-found result and as the keep-searching condition. A
            ' matching record whose Key is 0 therefore does not end the search, and a later match
            ' with a nonzero Key would be returned instead.
            While i = 0 AndAlso j < Database.EquipmentTable.Count
                EquipmentRecord = CType(Database.EquipmentTable.Item(j), Equipment)
                If (EquipmentRecord.Number = EqNumber) Then
                    i = CInt(EquipmentRecord.Key)
                End If
                j += 1
            End While
            Return (i)
        End SyncLock
    End Function

#End Region

#Region " Read/Write to the Database "

    ''' <summary>
    ''' Replaces the table with the file's records, 24 lines each, in the same order as the field
    ''' declarations. That layout must stay in step with WriteTable. A missing file leaves the table
    ''' as it was.
    ''' </summary>
    Public Shared Sub ReadTable()
        SyncLock (Database.EquipmentTable.SyncRoot)
            Dim ReadWriteFile As StreamReader
            Dim EquipmentRecord As Equipment

            If (File.Exists(Database.DatabasePath & "\" & Database.EquipmentTableFileName)) Then
                ReadWriteFile = New StreamReader(Database.DatabasePath & "\" & Database.EquipmentTableFileName)
                ' Clearing comes before parsing, so a malformed value stops the load with only the
                ' earlier records in the table; Finally still closes the reader.
                Database.EquipmentTable.Clear()
                Try
                    ' Peek is -1 only at end of file, so another 24-line record is read whenever
                    ' any text remains.
                    Do While (ReadWriteFile.Peek <> -1)
                        EquipmentRecord = New Equipment
                        EquipmentRecord.Key = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.Name = ReadWriteFile.ReadLine()
                        EquipmentRecord.Number = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.EquipmentType = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.CompanyKey = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.MinimumRecipeLoad = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.MaximumRecipeLoad = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.MinimumPremixLoad = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.IngredientMsgSecs = CInt(ReadWriteFile.ReadLine())
                        ' The Single fields are written with ToString and read back with CSng, and
                        ' both use the current culture's number format.
                        EquipmentRecord.IngredientMsgWeightOnlyPct = CSng(ReadWriteFile.ReadLine())
                        EquipmentRecord.DropMsgSecs = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.DropMsgWeightOnlyPct = CSng(ReadWriteFile.ReadLine())
                        EquipmentRecord.LoadWeightDoneTolerance = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.LoadDoneHornAmount = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.IngredientTimestampPct = CSng(ReadWriteFile.ReadLine())
                        EquipmentRecord.LedScrollSpeed = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.RoundingLBS = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.IngredientLocation = CBool(ReadWriteFile.ReadLine())
                        EquipmentRecord.MinimumScaleDetect = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.DropTimestampPct = CSng(ReadWriteFile.ReadLine())
                        EquipmentRecord.IngrHornFactor = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.XLR12Display = CBool(ReadWriteFile.ReadLine())
                        EquipmentRecord.ModemSN = CInt(ReadWriteFile.ReadLine())
                        EquipmentRecord.RD40Display = CBool(ReadWriteFile.ReadLine())
                        Database.EquipmentTable.Add(EquipmentRecord)
                    Loop
                Finally
                    ReadWriteFile.Close()
                End Try
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Writes every record, 24 lines each, over the existing file in the layout ReadTable reads.
    ''' ModifyRecord and Add call it while holding the SyncRoot lock.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim i As Integer
        Dim ReadWriteFile As StreamWriter
        Dim Equipment As New Equipment

        ' The StreamWriter constructor truncates the file, so the output is the complete table,
        ' not a set of changes.
        ReadWriteFile = New StreamWriter(Database.DatabasePath & "\" & Database.EquipmentTableFileName)

        For i = 0 To Database.EquipmentTable.Count - 1
            Equipment = CType(Database.EquipmentTable.Item(i), Equipment)
            ReadWriteFile.WriteLine(Equipment.Key.ToString())
            ReadWriteFile.WriteLine(Equipment.Name)
            ReadWriteFile.WriteLine(Equipment.Number.ToString())
            ReadWriteFile.WriteLine(Equipment.EquipmentType.ToString())
            ReadWriteFile.WriteLine(Equipment.CompanyKey.ToString())
            ReadWriteFile.WriteLine(Equipment.MinimumRecipeLoad.ToString())
            ReadWriteFile.WriteLine(Equipment.MaximumRecipeLoad.ToString())
            ReadWriteFile.WriteLine(Equipment.MinimumPremixLoad.ToString())
            ReadWriteFile.WriteLine(Equipment.IngredientMsgSecs.ToString())
            ReadWriteFile.WriteLine(Equipment.IngredientMsgWeightOnlyPct.ToString())
            ReadWriteFile.WriteLine(Equipment.DropMsgSecs.ToString())
            ReadWriteFile.WriteLine(Equipment.DropMsgWeightOnlyPct.ToString())
            ReadWriteFile.WriteLine(Equipment.LoadWeightDoneTolerance.ToString())
            ReadWriteFile.WriteLine(Equipment.LoadDoneHornAmount.ToString())
            ReadWriteFile.WriteLine(Equipment.IngredientTimestampPct.ToString())
            ReadWriteFile.WriteLine(Equipment.LedScrollSpeed.ToString())
            ReadWriteFile.WriteLine(Equipment.RoundingLBS.ToString())
            ReadWriteFile.WriteLine(Equipment.IngredientLocation.ToString())
            ReadWriteFile.WriteLine(Equipment.MinimumScaleDetect.ToString())
            ReadWriteFile.WriteLine(Equipment.DropTimestampPct.ToString())
            ReadWriteFile.WriteLine(Equipment.IngrHornFactor.ToString())
            ReadWriteFile.WriteLine(Equipment.XLR12Display.ToString())
            ReadWriteFile.WriteLine(Equipment.ModemSN.ToString())
            ReadWriteFile.WriteLine(Equipment.RD40Display.ToString())
        Next

        ' Closing flushes the buffered lines to disk; the file is complete only after this call.
        ReadWriteFile.Close()
    End Sub

#End Region

End Class
