' Keeps running totals of feed dropped, one record per script key or per pen key, in the shared
' Database.FeedDroppedTable, and saves them to a six-line-per-record text file.
' CreditScriptingDrop adds as-fed and dry-matter amounts to a script's record, but only for
' credits made since the company's start of day. CreditBatchByPenDrop adds dry matter to a pen's
' record. Both create a record when none exists and rewrite the file after each change.
' ScriptDelete removes a company's records, and ReadTable reloads the table from disk. Table
' access is guarded by the table's SyncRoot lock, and the private index helpers and WriteTable run
' only from inside it.
Option Strict On
Option Explicit On

Imports System.IO

''' <summary>
''' The instance methods work on the shared table rather than on the instance's own fields, so a
''' blank FeedDropped is enough to call them.
''' </summary>
Public Class FeedDropped

#Region " public class variables "
    ''' <summary>
    ''' Records made by CreditScriptingDrop have PenKey 0, and those made by CreditBatchByPenDrop
    ''' have ScriptKey 0. A lookup by key 0 can therefore land on a record of the other kind.
    ''' </summary>
    Public ScriptKey As Integer
    Public PenKey As Integer
    Public CompanyKey As Integer
    ''' <summary>
    ''' AF totals are whole numbers and DM totals are Single. The script credit grows both, while
    ''' the pen credit leaves AF at 0.
    ''' </summary>
    Public AmountDroppedLbsAF As Integer
    Public AmountDroppedLbsDM As Single
    Public DropCount As Integer
#End Region

#Region " private & internal methods"
    ''' <summary>
    ''' Returns the position of the first record with the given ScriptKey, or -1 when there is none.
    ''' </summary>
    Private Function ScriptIndex(ByVal ScriptKey As Integer) As Integer
        Dim i As Integer
        Dim FeedDroppedRecord As FeedDropped

        While (i < Database.FeedDroppedTable.Count)
            FeedDroppedRecord = CType(Database.FeedDroppedTable.Item(i), FeedDropped)
            If (FeedDroppedRecord.ScriptKey = ScriptKey) Then
                Return (i)
            End If
            i += 1
        End While

        Return (-1)
    End Function

    ''' <summary>
    ''' Same first-match search on PenKey. FoundIt starts at -1 and ends the loop once it is set.
    ''' </summary>
    Private Function PenIndex(ByVal PenKey As Integer) As Integer
        Dim i As Integer
        Dim FeedDroppedRecord As FeedDropped
        Dim FoundIt As Integer = -1

        While (i < Database.FeedDroppedTable.Count AndAlso FoundIt = -1)
            FeedDroppedRecord = CType(Database.FeedDroppedTable.Item(i), FeedDropped)
            If (FeedDroppedRecord.PenKey = PenKey) Then
                FoundIt = i
            End If
            i += 1
        End While

        Return (FoundIt)
    End Function

#End Region

#Region " database access methods "

    ''' <summary>
    ''' Takes the lock and reports whether any record carries ScriptKey; an empty table gives False.
    ''' </summary>
    Public Function ScriptExists(ByVal ScriptKey As Integer) As Boolean
        SyncLock (Database.FeedDroppedTable.SyncRoot)
            Dim i As Integer
            Dim FeedDroppedRecord As FeedDropped

            While (i < Database.FeedDroppedTable.Count)
                FeedDroppedRecord = CType(Database.FeedDroppedTable.Item(i), FeedDropped)
                If (FeedDroppedRecord.ScriptKey = ScriptKey) Then
                    Return True
                End If
                i += 1
            End While

            Return False
        End SyncLock
    End Function

    ''' <summary>
    ''' Removes every record whose CompanyKey matches, whatever its script or pen key. After a
    ''' removal i stays put, because the next record shifts into that position. For example, a table
    ''' of companies A, B, A with A removed becomes B, A, then i moves to 1, removes the second A,
    ''' and the loop ends with only B left.
    ''' </summary>
    Public Sub ScriptDelete(ByVal CompanyKey As Integer)
        SyncLock (Database.FeedDroppedTable.SyncRoot)
            Dim ExitFlag As Boolean
            Dim FeedDroppedRecord As FeedDropped
            Dim i As Integer

            i = 0

            ExitFlag = (Database.FeedDroppedTable.Count <= 0)
            If Not ExitFlag Then
                Do Until ExitFlag
                    FeedDroppedRecord = CType(Database.FeedDroppedTable.Item(i), FeedDropped)
                    If FeedDroppedRecord.CompanyKey = CompanyKey Then
                        Database.FeedDroppedTable.RemoveAt(i)
                    Else
                        i += 1
                        ExitFlag = ((i + 1) > Database.FeedDroppedTable.Count)
                    End If

                    ' This check runs after either branch and decides the exit. The loop stops
                    ' once the table is empty or i has passed the last position.
                    ExitFlag = (Database.FeedDroppedTable.Count = 0 OrElse (i + 1) > Database.FeedDroppedTable.Count)
                Loop

                ' The file is rewritten only when the table had records to begin with, even if
                ' none of them matched.
                WriteTable()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the stored record for the script key, or a new blank record with zero totals when
    ''' there is none.
    ''' </summary>
    Public Function ReadRecordByScriptKey(ByVal Key As Integer) As FeedDropped
        SyncLock (Database.FeedDroppedTable.SyncRoot)
            Dim FeedDroppedRecord As New FeedDropped
            Dim i As Integer

            i = ScriptIndex(Key)
            If (i >= 0) Then
                FeedDroppedRecord = CType(Database.FeedDroppedTable.Item(i), FeedDropped)
            End If

            Return (FeedDroppedRecord)
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns the first record for the pen key, or a blank record when none exists.
    ''' </summary>
    Public Function ReadRecordByPenKey(ByVal Key As Integer) As FeedDropped
        SyncLock (Database.FeedDroppedTable.SyncRoot)
            Dim FeedDroppedRecord As New FeedDropped
            Dim i As Integer

            i = PenIndex(Key)
            If (i >= 0) Then
                FeedDroppedRecord = CType(Database.FeedDroppedTable.Item(i), FeedDropped)
            End If

            Return (FeedDroppedRecord)
        End SyncLock
    End Function

    ''' <summary>
    ''' Adds a script drop to the totals only if CreditTime falls on or after the start of the
    ''' current day. That start is taken from the company's StartOfDayHHMM, so a drop credited from
    ''' before then is ignored. The company record is read before the table lock is taken.
    ''' </summary>
    Public Sub CreditScriptingDrop(ByVal ScriptKey As Integer, ByVal AmountAF As Integer, _
                                    ByVal CompanyKey As Integer, ByVal CreditTime As DateTime, _
                                        ByVal PctDM As Single)
        Dim StartDayTime As DateTime
        Dim Company As New Company
        Dim hh As Integer
        Dim mm As Integer
        Company = Company.ReadRecordByKey(CompanyKey)
        StartDayTime = Now()
        ' Before the start-of-day time the current day began yesterday. For example, with
        ' StartOfDayHHMM 530, 03:10 goes back one day and 14:45 stays on today.
        If ((StartDayTime.Hour * 100) + StartDayTime.Minute < Company.StartOfDayHHMM) Then _
                    StartDayTime = StartDayTime.AddDays(-1)
        ' These offsets move the clock to the start hour and minute of that day. At 14:45 the
        ' shift is 5 - 14 = -9 hours and 30 - 45 = -15 minutes, giving 05:30. The seconds of Now
        ' are kept, so 14:45:20 yields 05:30:20.
        hh = CInt(Company.StartOfDayHHMM \ 100) - StartDayTime.Hour
        mm = (Company.StartOfDayHHMM Mod 100) - StartDayTime.Minute
        StartDayTime = StartDayTime.AddHours(hh)
        StartDayTime = StartDayTime.AddMinutes(mm)
        If CreditTime >= StartDayTime Then
            SyncLock (Database.FeedDroppedTable.SyncRoot)
                Dim i As Integer
                Dim FeedDroppedRecord As New FeedDropped
                i = ScriptIndex(ScriptKey)
                If (i >= 0) Then
                    FeedDroppedRecord = CType(Database.FeedDroppedTable.Item(i), FeedDropped)
                    FeedDroppedRecord.AmountDroppedLbsAF += AmountAF
                    ' The dry-matter amount is AmountAF times PctDM as a Single; for example, 1000
                    ' times 0.85 adds 850.
                    FeedDroppedRecord.AmountDroppedLbsDM += (AmountAF * PctDM)
                    FeedDroppedRecord.DropCount += 1
                    Database.FeedDroppedTable.Item(i) = FeedDroppedRecord
                Else
                    FeedDroppedRecord.ScriptKey = ScriptKey
                    FeedDroppedRecord.PenKey = 0
                    ' A new record takes its CompanyKey from the logged-in company. The CompanyKey
                    ' argument is used only to find the start of day.
                    FeedDroppedRecord.CompanyKey = Database.LoggedInCompany.Key
                    FeedDroppedRecord.AmountDroppedLbsAF = AmountAF
                    FeedDroppedRecord.AmountDroppedLbsDM = (AmountAF * PctDM)
                    FeedDroppedRecord.DropCount = 1
                    Database.FeedDroppedTable.Add(FeedDroppedRecord)
                End If

                WriteTable()
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Credits a dry-matter amount to the pen's record, or starts one with a count of 1. No
    ''' start-of-day check is made here.
    ''' </summary>
    Public Sub CreditBatchByPenDrop(ByVal PenKey As Integer, ByVal AmountDM As Single)
        SyncLock (Database.FeedDroppedTable.SyncRoot)
            Dim FeedDroppedRecord As New FeedDropped
            Dim i As Integer

            i = PenIndex(PenKey)
            If (i >= 0) Then
                FeedDroppedRecord = CType(Database.FeedDroppedTable.Item(i), FeedDropped)
                FeedDroppedRecord.AmountDroppedLbsDM += AmountDM
                ' Each pen credit sets the AF total back to 0, so these records track only dry
                ' matter.
                FeedDroppedRecord.AmountDroppedLbsAF = 0
                FeedDroppedRecord.DropCount += 1
                Database.FeedDroppedTable.Item(i) = FeedDroppedRecord
            Else
                FeedDroppedRecord.PenKey = PenKey
                FeedDroppedRecord.ScriptKey = 0
                FeedDroppedRecord.CompanyKey = Database.LoggedInCompany.Key
                FeedDroppedRecord.AmountDroppedLbsDM = AmountDM
                FeedDroppedRecord.AmountDroppedLbsAF = 0
                FeedDroppedRecord.DropCount = 1
                Database.FeedDroppedTable.Add(FeedDroppedRecord)
            End If

            WriteTable()
        End SyncLock
    End Sub
#End Region

#Region " Read/Write to the Database "

    ''' <summary>
    ''' Replaces the table with the file's six-line records in the order WriteTable writes them. If
    ''' the file is absent the table is untouched. A bad value stops the load after clearing, and
    ''' Finally still closes the reader.
    ''' </summary>
    Public Shared Sub ReadTable()
        SyncLock (Database.FeedDroppedTable.SyncRoot)
            Dim ReadWriteFile As StreamReader
            Dim FeedDroppedRecord As FeedDropped

            If (File.Exists(Database.DatabasePath & "\" & Database.FeedDroppedTableFileName)) Then
                ReadWriteFile = New StreamReader(Database.DatabasePath & "\" & Database.FeedDroppedTableFileName)
                Database.FeedDroppedTable.Clear()
                Try
                    Do While (ReadWriteFile.Peek <> -1)
                        FeedDroppedRecord = New FeedDropped
                        FeedDroppedRecord.ScriptKey = CInt(ReadWriteFile.ReadLine())
                        FeedDroppedRecord.PenKey = CInt(ReadWriteFile.ReadLine())
                        FeedDroppedRecord.CompanyKey = CInt(ReadWriteFile.ReadLine())
                        FeedDroppedRecord.AmountDroppedLbsAF = CInt(ReadWriteFile.ReadLine())
                        FeedDroppedRecord.AmountDroppedLbsDM = CSng(ReadWriteFile.ReadLine())
                        FeedDroppedRecord.DropCount = CInt(ReadWriteFile.ReadLine())

                        Database.FeedDroppedTable.Add(FeedDroppedRecord)
                    Loop
                Finally
                    ReadWriteFile.Close()
                End Try
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Overwrites the file with every record in table order, six lines each. It is called only from
    ''' inside the SyncRoot lock held by ScriptDelete and the two credit methods.
    ''' </summary>
    Private Sub WriteTable()
        Dim i As Integer
        Dim ReadWriteFile As StreamWriter
        Dim FeedDropped As New FeedDropped

        ReadWriteFile = New StreamWriter(Database.DatabasePath & "\" & Database.FeedDroppedTableFileName)

        For i = 0 To Database.FeedDroppedTable.Count - 1
            FeedDropped = CType(Database.FeedDroppedTable.Item(i), FeedDropped)
            ReadWriteFile.WriteLine(FeedDropped.ScriptKey.ToString())
            ReadWriteFile.WriteLine(FeedDropped.PenKey.ToString())
            ReadWriteFile.WriteLine(FeedDropped.CompanyKey.ToString())
            ReadWriteFile.WriteLine(FeedDropped.AmountDroppedLbsAF.ToString())
            ReadWriteFile.WriteLine(FeedDropped.AmountDroppedLbsDM.ToString())
            ReadWriteFile.WriteLine(FeedDropped.DropCount.ToString())
        Next

        ReadWriteFile.Close()
    End Sub
#End Region

End Class
