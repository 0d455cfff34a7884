Option Strict On
Option Explicit On
Imports System.IO
Imports SmartDeviceProject1.Database
Imports SmartDeviceProject1.SystemRecord

''' <summary>
''' One entry per company holding the day of year of its last reset. The file stores two lines per
''' entry, key then day.
''' </summary>
Public Class DailyReset
    Public CompanyKey As Integer
    Public LastResetDay As Integer

    ''' <summary>
    ''' Rewrites the whole file from the table each time.
    ''' </summary>
    Public Sub WriteTable()
        Dim MyDailyReset As New DailyReset
        Dim MyIndex As Integer
        Dim MyStreamWriter As New StreamWriter("\ALNEREX_DRV3\VAS\FWData\DailyResetFile.db")
        For MyIndex = 0 To DailyResetTable.Count - 1
            MyDailyReset = CType(DailyResetTable.Item(MyIndex), DailyReset)
            MyStreamWriter.WriteLine(MyDailyReset.CompanyKey.ToString)
            MyStreamWriter.WriteLine(MyDailyReset.LastResetDay.ToString)
        Next
        MyStreamWriter.Close()
    End Sub

    ''' <summary>
    ''' The table is cleared first, so a missing file leaves it empty.
    ''' </summary>
    Public Shared Sub ReadTable()
        Dim TextLine As String = ""
        Dim MyDailyReset As New DailyReset
        Dim MyStreamReader As StreamReader
        SyncLock DailyResetTable.SyncRoot
            DailyResetTable.Clear()
            If File.Exists("\ALNEREX_DRV3\VAS\FWData\DailyResetFile.db") Then
                MyStreamReader = New StreamReader("\ALNEREX_DRV3\VAS\FWData\DailyResetFile.db")
                Do While MyStreamReader.Peek() <> -1
                    MyDailyReset.CompanyKey = CInt(MyStreamReader.ReadLine)
                    MyDailyReset.LastResetDay = CInt(MyStreamReader.ReadLine)
                    DailyResetTable.Add(MyDailyReset)
                    ' A fresh object per entry keeps table items from sharing one instance.
                    MyDailyReset = New DailyReset
                Loop
                MyStreamReader.Close()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Resets each company at most once per day of year, at or after its StartOfDayHHMM. For
    ''' example, 530 fires from 05:30, since 5*100+30 = 530. The whole pass is skipped while an
    ''' export runs or the drive is busy, so the reset waits for a later call.
    ''' </summary>
    Public Sub ProcessDailyReset()
        Dim MyCompany As New Company
        Dim MyDailyResetIndex As Integer
        Dim MyDailyReset As New DailyReset
        Dim LastResetDay As Integer
        Dim MyLastResetIndex As Integer
        Dim MyFeedDropped As New FeedDropped

        '
        ' if we have an export in process or a drive busy status, do not interrupt it.
        '
        If SystemTable.ExportIsActive = False And Not (ReadThumbDriveStatus() = SystemRecord.ThumbDriveStatus.DriveBusy) Then
            '
            ' each company with a different start of day, we need to check the DailyReset table
            ' to see if we have processed this company yet (since the company's startOfDayHHMM value
            '
            For MyCompanyIndex As Integer = 0 To CompanyTable.Count - 1
                '
                ' read all companys by index
                '
                MyCompany = Company.ReadRecordByIndex(MyCompanyIndex)
                '
                ' search the table for the Key
                '
                LastResetDay = 0
                MyDailyResetIndex = 0
                ' -1 marks that this company has no entry yet, so a new one is appended rather
                ' than replaced.
                MyLastResetIndex = -1
                Do While MyDailyResetIndex < DailyResetTable.Count
                    MyDailyReset = CType(DailyResetTable.Item(MyDailyResetIndex), DailyReset)
                    If MyDailyReset.CompanyKey = MyCompany.Key Then
                        LastResetDay = MyDailyReset.LastResetDay
                        MyLastResetIndex = MyDailyResetIndex
                    End If
                    MyDailyResetIndex = MyDailyResetIndex + 1
                Loop
                '
                ' if we did not process this company already, then do it now
                '
                If Now.DayOfYear <> LastResetDay Then
                    '
                    ' is this company past the daily start of day?
                    '
                    If (Now.Hour * 100) + Now.Minute >= MyCompany.StartOfDayHHMM Then
                        '
                        ' terminate feed records from yesterday. This will trigger an immediate feed update
                        ' in the next PLC task loop
                        '
                        MyFeedDropped.ScriptDelete(MyCompany.Key)
                        ' Replacing in place keeps the table at one entry per company.
                        MyDailyReset = New DailyReset
                        MyDailyReset.LastResetDay = Now.DayOfYear
                        MyDailyReset.CompanyKey = MyCompany.Key
                        If MyLastResetIndex = -1 Then
                            DailyResetTable.Add(MyDailyReset)
                        Else
                            DailyResetTable.Item(MyLastResetIndex) = MyDailyReset
                        End If
                        ' Written after each company, so resets already done are on disk even if a
                        ' later company fails.
                        WriteTable()
                    End If
                End If
            Next
        End If
    End Sub
End Class
