' Keeps employee records in the shared Database.EmployeeTable and saves them to a text file under
' Database.DatabasePath, with one field per line. ReadTable loads the whole file into the table.
' The lookup and edit methods then work on that in-memory table. ModifyRecord, and Add when Commit
' is True, call WriteTable to rewrite the entire file. Exists, ModifyRecord, Add, both read
' methods and ReadTable hold the table's SyncRoot lock while they work. Nothing else here loads
' the table from disk, so lookups find nothing until ReadTable has run.
Option Strict On
Option Explicit On

Imports System.IO

''' <summary>
''' The instance fields hold one record. The instance methods never read those fields and act only
''' on Database.EmployeeTable, so a blank Employee is enough to call them.
''' </summary>
Public Class Employee

#Region " public class variables "
    ''' <summary>
    ''' Index, Exists, ModifyRecord and ReadRecordByKey all match on Key. Add does not check for an
    ''' existing Key, so if two records share one, lookups only ever reach the earlier.
    ''' </summary>
    Public Key As Integer
    Public Number As Integer
    Public CompanyKey As Integer
    Public FirstName As String
    Public LastName As String
    Public ScaleLoginCode As Integer
    Public AdjustmentMethod As Integer
    Public LanguageAlternate As Boolean
    Public PenOnOffAdjust As Boolean
    Public PenCountAdjust As Boolean
    Public PenPeriodAdjust As Boolean
    Public PenDailyAdjust As Boolean
    Public InventoryAdjustDM As Boolean
    Public AllowBatch As Boolean
    Public RecipeIngredientAdjust As Boolean
    Public RecipeOrderAdjust As Boolean
    Public RecipeAlternateAdjust As Boolean
    Public IngredientAdvance As Boolean
    Public MixerAdvance As Boolean
    Public AllowCleanup As Boolean
    Public DropAdvance As Boolean
    Public AllowCleanupFiller As Boolean

#End Region

#Region " private & internal methods"

    ''' <summary>
    ''' Scans from the start and returns the position of the first record whose Key matches, or -1
    ''' if none does. It takes no lock itself; ModifyRecord and ReadRecordByKey call it while
    ''' holding the SyncRoot lock.
    ''' </summary>
    Public Function Index(ByVal Key As Integer) As Integer
        Dim i As Integer
        Dim EmployeeRecord As Employee

        While (i < Database.EmployeeTable.Count)
            EmployeeRecord = CType(Database.EmployeeTable.Item(i), Employee)
            If (EmployeeRecord.Key = Key) Then
                Return i
            End If
            i += 1
        End While

        Return -1
    End Function

#End Region

#Region " database access methods "

    ''' <summary>
    ''' Runs the same scan as Index, but under the lock and reduced to true or false. An empty table
    ''' gives False.
    ''' </summary>
    Public Function Exists(ByVal Key As Integer) As Boolean
        SyncLock (Database.EmployeeTable.SyncRoot)
            Dim i As Integer
            Dim EmployeeRecord As Employee

            While (i < Database.EmployeeTable.Count)
                EmployeeRecord = CType(Database.EmployeeTable.Item(i), Employee)
                If (EmployeeRecord.Key = Key) Then
                    Return True
                End If
                i += 1
            End While

            Return False
        End SyncLock
    End Function

    ''' <summary>
    ''' Puts the passed object at the position of the stored record with the same Key, then rewrites
    ''' the file. The Key must already be present, because otherwise Index gives -1 and that becomes
    ''' the position assigned.
    ''' </summary>
    Public Sub ModifyRecord(ByVal EmployeeRecord As Employee)
        SyncLock (Database.EmployeeTable.SyncRoot)
            Dim i As Integer

            i = Index(EmployeeRecord.Key)
            Database.EmployeeTable.Item(i) = EmployeeRecord

            WriteTable()
        End SyncLock
    End Sub

    ''' <summary>
    ''' With Commit False the record exists only in memory. It is saved by the next WriteTable call,
    ''' from here or from ModifyRecord, which lets a caller add several records and write once.
    ''' </summary>
    Public Sub Add(ByVal EmployeeRecord As Employee, ByVal Commit As Boolean)
        SyncLock (Database.EmployeeTable.SyncRoot)
            Database.EmployeeTable.Add(EmployeeRecord)
            If (Commit) Then
                WriteTable()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the object held in the table. Field changes made through it show up in the table at
    ''' once but reach the file only at the next WriteTable. The key must exist, or Index gives -1.
    ''' </summary>
    Public Function ReadRecordByKey(ByVal Key As Integer) As Employee
        SyncLock (Database.EmployeeTable.SyncRoot)

            Dim EmployeeRecord As Employee

            EmployeeRecord = CType(Database.EmployeeTable.Item(Index(Key)), Employee)
            Return (EmployeeRecord)
        End SyncLock
    End Function

    ''' <summary>
    ''' A non-negative index at or past Count returns a new blank Employee (Key 0, every flag False,
    ''' names Nothing) instead of failing.
    ''' </summary>
    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As Employee
        SyncLock (Database.EmployeeTable.SyncRoot)

            Dim EmployeeRecord As New Employee


            If (Index < Database.EmployeeTable.Count) Then
                EmployeeRecord = CType(Database.EmployeeTable.Item(Index), Employee)
            End If

            Return (EmployeeRecord)
        End SyncLock
    End Function

#End Region

#Region " Read/Write to the Database "

    ''' <summary>
    ''' Replaces the table with the file's contents. Each record is 22 lines in a fixed order that
    ''' differs from the field declarations, with ScaleLoginCode, DropAdvance and Number near the
    ''' end. That order must match WriteTable line for line. If the file is missing, the table keeps
    ''' what it had.
    ''' </summary>
    Public Shared Sub ReadTable()
        SyncLock (Database.EmployeeTable.SyncRoot)
            Dim ReadWriteFile As StreamReader
            Dim EmployeeRecord As Employee


            If (File.Exists(Database.DatabasePath & "\" & Database.EmployeeTableFileName)) Then
                ReadWriteFile = New StreamReader(Database.DatabasePath & "\" & Database.EmployeeTableFileName)
                ' The table is cleared before parsing starts. A bad value part way through
                ' therefore leaves only the records read so far while the exception propagates,
                ' and Finally still closes the file.
                Database.EmployeeTable.Clear()
                Try
                    Do While (ReadWriteFile.Peek <> -1)
                        EmployeeRecord = New Employee
                        EmployeeRecord.Key = CInt(ReadWriteFile.ReadLine())
                        EmployeeRecord.CompanyKey = CInt(ReadWriteFile.ReadLine())
                        EmployeeRecord.FirstName = ReadWriteFile.ReadLine()
                        EmployeeRecord.LastName = ReadWriteFile.ReadLine()
                        EmployeeRecord.AdjustmentMethod = CInt(ReadWriteFile.ReadLine())
                        ' Flags are stored as the text True or False produced by ToString, which
                        ' CBool reads back.
                        EmployeeRecord.LanguageAlternate = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.PenOnOffAdjust = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.PenCountAdjust = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.PenPeriodAdjust = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.PenDailyAdjust = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.InventoryAdjustDM = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.AllowBatch = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.RecipeIngredientAdjust = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.RecipeOrderAdjust = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.RecipeAlternateAdjust = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.IngredientAdvance = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.MixerAdvance = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.AllowCleanup = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.ScaleLoginCode = CInt(ReadWriteFile.ReadLine())
                        EmployeeRecord.DropAdvance = CBool(ReadWriteFile.ReadLine())
                        EmployeeRecord.Number = CInt(ReadWriteFile.ReadLine())
                        EmployeeRecord.AllowCleanupFiller = CBool(ReadWriteFile.ReadLine())
                        Database.EmployeeTable.Add(EmployeeRecord)
                    Loop
                Finally
                    ReadWriteFile.Close()
                End Try
            End If

        End SyncLock
    End Sub

    ''' <summary>
    ''' Rewrites the file with every record in table order, 22 lines each, in the layout ReadTable
    ''' expects. ModifyRecord and Add call it while holding the SyncRoot lock.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim i As Integer
        Dim ReadWriteFile As StreamWriter
        Dim Employee As New Employee

        ' This StreamWriter constructor replaces any existing file, so the file always holds the
        ' whole table, not appended changes.
        ReadWriteFile = New StreamWriter(Database.DatabasePath & "\" & Database.EmployeeTableFileName)

        Try
            For i = 0 To Database.EmployeeTable.Count - 1
                Employee = CType(Database.EmployeeTable.Item(i), Employee)
                ReadWriteFile.WriteLine(Employee.Key.ToString())
                ReadWriteFile.WriteLine(Employee.CompanyKey.ToString())
                ReadWriteFile.WriteLine(Employee.FirstName)
                ReadWriteFile.WriteLine(Employee.LastName)
                ReadWriteFile.WriteLine(Employee.AdjustmentMethod.ToString())
                ReadWriteFile.WriteLine(Employee.LanguageAlternate.ToString())
                ReadWriteFile.WriteLine(Employee.PenOnOffAdjust.ToString())
                ReadWriteFile.WriteLine(Employee.PenCountAdjust.ToString())
                ReadWriteFile.WriteLine(Employee.PenPeriodAdjust.ToString())
                ReadWriteFile.WriteLine(Employee.PenDailyAdjust.ToString())
                ReadWriteFile.WriteLine(Employee.InventoryAdjustDM.ToString())
                ReadWriteFile.WriteLine(Employee.AllowBatch.ToString())
                ReadWriteFile.WriteLine(Employee.RecipeIngredientAdjust.ToString())
                ReadWriteFile.WriteLine(Employee.RecipeOrderAdjust.ToString())
                ReadWriteFile.WriteLine(Employee.RecipeAlternateAdjust.ToString())
                ReadWriteFile.WriteLine(Employee.IngredientAdvance.ToString())
                ReadWriteFile.WriteLine(Employee.MixerAdvance.ToString())
                ReadWriteFile.WriteLine(Employee.AllowCleanup.ToString())
                ReadWriteFile.WriteLine(Employee.ScaleLoginCode.ToString())
                ReadWriteFile.WriteLine(Employee.DropAdvance.ToString())
                ReadWriteFile.WriteLine(Employee.Number.ToString())
                ReadWriteFile.WriteLine(Employee.AllowCleanupFiller.ToString())
            Next

        Finally
            ReadWriteFile.Close()
        End Try
    End Sub

#End Region

End Class
