' Keeps a list of dry-matter percentages per ingredient with the time each was set, held in the
' shared DMHistoryTable. Add only appends in memory, WriteTable saves the list, and ReadTable
' loads it back as three-line records. ReadRecord treats an ingredient's entries as one contiguous
' run in table order and picks one by its offset within that run.
Option Strict On
Option Explicit On
Imports System.IO
Imports SmartDeviceProject1.Database

Public Class DMHistory
    Public IngredientKey As Integer
    Public PercentDM As Single      'value of 5 = 5.00%
    Public ModificationTime As Date

    Public Sub Add(ByVal DMHistoryRecord As DMHistory)
        SyncLock DMHistoryTable.SyncRoot
            DMHistoryTable.Add(DMHistoryRecord)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Example with table keys 3,7,7,7,4: key 7 and Index 1 start at position 1, look at position
    ''' 2, find key 7 and return it. Index 3 would reach position 4 (key 4), so every start fails
    ''' and a blank record comes back. Index 0 gives the first entry for the key.
    ''' </summary>
    Public Function ReadRecord(ByVal IngredientKey As Integer, ByVal Index As Integer) As DMHistory
        Dim MyDMHistory As DMHistory
        Dim MyIndex As Integer
        Dim Found As Boolean
        SyncLock DMHistoryTable.SyncRoot
            MyDMHistory = New DMHistory

            ' The loop goes on after a key match whose offset fails, trying each later entry of
            ' the same key as a new start.
            Do While MyIndex < DMHistoryTable.Count And Not Found
                MyDMHistory = CType(DMHistoryTable.Item(MyIndex), DMHistory)
                If IngredientKey = MyDMHistory.IngredientKey Then
                    If MyIndex + Index < DMHistoryTable.Count Then
                        MyDMHistory = CType(DMHistoryTable.Item(Index + MyIndex), DMHistory)
                        If MyDMHistory.IngredientKey = IngredientKey Then
                            Found = True
                        End If
                    End If
                End If
                MyIndex = MyIndex + 1
            Loop
            ' With no match, a blank record is returned and the table is left alone.
            If Not Found Then
                MyDMHistory = New DMHistory
            End If
            Return MyDMHistory
        End SyncLock
    End Function

    Public Shared Sub ReadTable()
        Dim MyStreamReader As StreamReader
        Dim MyDMHistory As New DMHistory
        SyncLock DMHistoryTable.SyncRoot
            If (File.Exists("\ALNEREX_DRV3\VAS\FWData\DMHistoryFile.db")) Then
                MyStreamReader = New StreamReader("\ALNEREX_DRV3\VAS\FWData\DMHistoryFile.db")
                DMHistoryTable.Clear()
                Try
                    Do While MyStreamReader.Peek() <> -1
                        MyDMHistory.IngredientKey = CInt(MyStreamReader.ReadLine)
                        MyDMHistory.PercentDM = CSng(MyStreamReader.ReadLine)
                        ' Dates are written with ToString and parsed with CDate, so both steps
                        ' must use the same date format for the file to read back.
                        MyDMHistory.ModificationTime = CDate(MyStreamReader.ReadLine)
                        DMHistoryTable.Add(MyDMHistory)
                        MyDMHistory = New DMHistory
                    Loop
                Finally
                    MyStreamReader.Close()
                End Try
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Rewrites the whole file from the table and takes no lock, so callers should hold
    ''' DMHistoryTable.SyncRoot.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim MyDMHistory As New DMHistory
        Dim MyIndex As Integer
        Dim MyStreamWriter As New StreamWriter("\ALNEREX_DRV3\VAS\FWData\DMHistoryFile.db")
        For MyIndex = 0 To DMHistoryTable.Count - 1
            MyDMHistory = CType(DMHistoryTable.Item(MyIndex), DMHistory)
            MyStreamWriter.WriteLine(MyDMHistory.IngredientKey.ToString)
            MyStreamWriter.WriteLine(MyDMHistory.PercentDM.ToString)
            MyStreamWriter.WriteLine(MyDMHistory.ModificationTime.ToString)
        Next
        MyStreamWriter.Close()
    End Sub
End Class
