' Keeps company settings in the shared CompanyTable and saves them to a plain text file with one
' field per line. ReadTable fills the table at start-up. Lookups scan the table by Key from the
' start. ModifyRecord, and Add when Commit is True, rewrite the whole file through WriteTable
' while holding CompanyTable.SyncRoot. WriteTable takes no lock of its own, so those callers
' supply it.
Option Strict On
Option Explicit On
Imports System.IO
Imports SmartDeviceProject1.Database

Public Class Company

    Public Key As Integer
    Public Name As String
    Public LoadWindow As Integer                    '1440 minutes day for the PD load window.
    ''' <summary>
    ''' Compared in DailyReset with Hour * 100 + Minute, so 6:30 AM is stored as 630 and 18:05 as
    ''' 1805.
    ''' </summary>
    Public StartOfDayHHMM As Integer
    Public MaxFillPctDM As Single

    ''' <summary>
    ''' Takes no lock, so callers must already hold CompanyTable.SyncRoot; returns the first
    ''' matching position, or -1 when no record has the key.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim MyIndex As Integer
        Dim MyCompany As Company
        Do While MyIndex < CompanyTable.Count
            MyCompany = CType(CompanyTable.Item(MyIndex), Company)
            If MyCompany.Key = Key Then
                Return MyIndex
            End If
            MyIndex = MyIndex + 1
        Loop
        Return -1
    End Function

    Public Function Exists(ByVal Key As Integer) As Boolean
        Dim MyIndex As Integer
        Dim MyCompany As Company
        SyncLock CompanyTable.SyncRoot
            Do While MyIndex < CompanyTable.Count
                MyCompany = CType(CompanyTable.Item(MyIndex), Company)
                If MyCompany.Key = Key Then
                    Return True
                End If
                MyIndex = MyIndex + 1
            Loop
            Return False
        End SyncLock
    End Function

    ''' <summary>
    ''' Replaces the entry with the same Key, so the record must already be in the table; the file
    ''' is then rewritten at once.
    ''' </summary>
    Public Sub ModifyRecord(ByVal CompanyRecord As Company)
        Dim MyIndex As Integer
        SyncLock CompanyTable.SyncRoot
            MyIndex = Index(CompanyRecord.Key)
            CompanyTable.Item(MyIndex) = CompanyRecord
            WriteTable()
        End SyncLock
    End Sub

    ''' <summary>
    ''' With Commit False the record lives only in memory until a later WriteTable, which lets
    ''' several records be added before one file write.
    ''' </summary>
    Public Sub Add(ByVal CompanyRecord As Company, ByVal Commit As Boolean)
        SyncLock CompanyTable.SyncRoot
            CompanyTable.Add(CompanyRecord)
            If Commit Then
                WriteTable()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' The key must exist, since a missing key makes Index return -1 and that position is then
    ''' read.
    ''' </summary>
    Public Function ReadRecordByKey(ByVal Key As Integer) As Company
        SyncLock CompanyTable.SyncRoot
            Dim MyCompany As Company
            MyCompany = CType(CompanyTable.Item(Index(Key)), Company)
            Return MyCompany
        End SyncLock
    End Function

    ''' <summary>
    ''' An index at or past Count returns a new blank Company (Key 0) rather than failing.
    ''' </summary>
    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As Company
        SyncLock CompanyTable.SyncRoot
            Dim MyCompany As New Company
            If Index < CompanyTable.Count Then
                MyCompany = CType(CompanyTable.Item(Index), Company)
            End If
            Return MyCompany
        End SyncLock
    End Function

    Public Shared Sub ReadTable()
        Dim MyStreamReader As StreamReader
        Dim MyCompany As New Company
        SyncLock CompanyTable.SyncRoot
            ' The table is cleared only when the file exists, so a missing file leaves the current
            ' contents in place.
            If (File.Exists("\ALNEREX_DRV3\VAS\FWData\CompanyFile.db")) Then
                MyStreamReader = New StreamReader("\ALNEREX_DRV3\VAS\FWData\CompanyFile.db")
                CompanyTable.Clear()
                Try
                    Do While MyStreamReader.Peek() <> -1
                        ' Each record is five lines in the order Key, Name, LoadWindow,
                        ' StartOfDayHHMM, MaxFillPctDM, the same order WriteTable uses.
                        MyCompany.Key = CInt(MyStreamReader.ReadLine)
                        MyCompany.Name = MyStreamReader.ReadLine
                        MyCompany.LoadWindow = CInt(MyStreamReader.ReadLine)
                        MyCompany.StartOfDayHHMM = CInt(MyStreamReader.ReadLine)
                        MyCompany.MaxFillPctDM = CSng(MyStreamReader.ReadLine)
                        CompanyTable.Add(MyCompany)
                        ' A fresh object for each record keeps the table entries separate; reusing
                        ' one object would make every entry the same record.
                        MyCompany = New Company
                    Loop
                Finally
                    ' Closes the file even when a conversion throws; the table then keeps the
                    ' records read before the bad line.
                    MyStreamReader.Close()
                End Try
            End If
        End SyncLock
    End Sub

    Public Shared Sub WriteTable()
        Dim MyCompany As New Company
        Dim MyIndex As Integer
        ' Opening the writer this way replaces the file, so the table must be complete before this
        ' runs.
        Dim MyStreamWriter As New StreamWriter("\ALNEREX_DRV3\VAS\FWData\CompanyFile.db")
        For MyIndex = 0 To CompanyTable.Count - 1
            MyCompany = CType(CompanyTable.Item(MyIndex), Company)
            MyStreamWriter.WriteLine(MyCompany.Key.ToString)
            MyStreamWriter.WriteLine(MyCompany.Name)
            MyStreamWriter.WriteLine(MyCompany.LoadWindow.ToString)
            MyStreamWriter.WriteLine(MyCompany.StartOfDayHHMM.ToString)
            MyStreamWriter.WriteLine(MyCompany.MaxFillPctDM)
        Next
        MyStreamWriter.Close()
    End Sub
End Class
