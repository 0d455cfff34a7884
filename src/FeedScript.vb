''' <summary>
''' Keeps feed-script records in the shared FeedScriptTable and mirrors them to a line-per-field
''' text file under Database.DatabasePath. ReadTable replaces the table from that file, and
''' WriteTable rewrites the whole file from the table. Add, CommModifyRecord and ScaleModifyRecord
''' change a record under the table's SyncRoot and then persist it through WriteTable. Lookups scan
''' the table linearly by Key. LastScriptChange decides which side's DMHD and AFHD survive when a
''' record arrives through CommModifyRecord.
''' </summary>
Public Class FeedScript
    Public Key As Integer
    Public PeriodKey As Integer
    Public PenKey As Integer
    Public RecipeKey As Integer
    Public DMHD As Single
    Public AFHD As Single
    ''' <summary>
    ''' WriteTable does not save this field, so it is 0 after ReadTable, as DropOrder is, and
    ''' Displayed is False.
    ''' </summary>
    Private AmountScheduledLbsAF As Single
    Public ZoneKey As Integer
    Public TargetTime As Date
    Public EquipmentKey As Integer
    Public SingleFeeding As Boolean
    Public Split As Single
    Public DropOrder As Integer
    ''' <summary>
    ''' CommModifyRecord compares this value to decide whose DMHD and AFHD win, and
    ''' ScaleModifyRecord can set it to Now.
    ''' </summary>
    Public LastScriptChange As Date
    Private Displayed As Boolean
    Private AlternateRecipeKey As Integer

    ''' <summary>
    ''' Linear scan that returns the first position whose Key matches, or -1 if none does. It takes
    ''' no lock, so callers must already hold FeedScriptTable.SyncRoot.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim X As Integer = 0
        Dim A As FeedScript
        Do While X < FeedScriptTable.Count
            A = FeedScriptTable.Item(X)
            If A.Key = Key Then Return X
            X += 1
        Loop
        Return -1
    End Function

    Public Function Exists(ByVal Key As Integer) As Boolean
        SyncLock FeedScriptTable.SyncRoot
            Dim X As Integer = 0
            Dim A As FeedScript
            Do While X < FeedScriptTable.Count
                A = FeedScriptTable.Item(X)
                If A.Key = Key Then
                    Return True
                End If
                X += 1
            Loop
            Return False
        End SyncLock
    End Function
    ''' <summary>
    ''' Collects the Key of every record that uses the recipe, in table order. A recipe with no
    ''' records gives an empty list.
    ''' </summary>
    Public Shared Function ListByRecipeKey(ByVal RecipeKey As Integer) As List(Of Integer)
        SyncLock FeedScriptTable.SyncRoot
            Dim L As New List(Of Integer)
            Dim X As Integer = 0
            Dim A As FeedScript
            Do While X < FeedScriptTable.Count
                A = FeedScriptTable.Item(X)
                If A.RecipeKey = RecipeKey Then
                    L.Add(A.Key)
                End If
                X += 1
            Loop
            Return L
        End SyncLock
    End Function
    ''' <summary>
    ''' Merges a record received from elsewhere. Every field comes from FeedScriptRecord, except
    ''' that an older LastScriptChange first gets the stored DMHD, AFHD and timestamp copied into
    ''' it. For example, a stored record at 10:00 with DMHD 20 and an incoming one at 09:00 with
    ''' DMHD 18 keeps 20. The key must already exist.
    ''' </summary>
    Public Sub CommModifyRecord(ByVal FeedScriptRecord As FeedScript)
        SyncLock FeedScriptTable.SyncRoot
            Dim i As Integer
            i = Index(FeedScriptRecord.Key)
            Dim F As FeedScript
            F = FeedScriptTable.Item(i)
            ' Equal timestamps do not count as older, so the incoming values win.
            If FeedScriptRecord.LastScriptChange < F.LastScriptChange Then
                FeedScriptRecord.LastScriptChange = F.LastScriptChange
                FeedScriptRecord.DMHD = F.DMHD
                FeedScriptRecord.AFHD = F.AFHD
            End If
            ' The passed object itself, as adjusted above, replaces the stored entry.
            FeedScriptTable.Item(i) = FeedScriptRecord
            WriteTable()
        End SyncLock
    End Sub
    ''' <summary>
    ''' Replaces the stored record outright. With UpdateTime the record is stamped Now, so a later
    ''' CommModifyRecord carrying an older stamp keeps these DMHD and AFHD values. The key must
    ''' exist.
    ''' </summary>
    Public Sub ScaleModifyRecord(ByVal FeedScriptRecord As FeedScript, ByVal UpdateTime As Boolean)
        SyncLock FeedScriptTable.SyncRoot
            Dim i As Integer
            i = Index(FeedScriptRecord.Key)
            If UpdateTime Then
                FeedScriptRecord.LastScriptChange = Now
            End If
            FeedScriptTable.Item(i) = FeedScriptRecord
            WriteTable()
        End SyncLock
    End Sub
    ''' <summary>
    ''' With Commit False the record stays only in memory until a later WriteTable. No duplicate-key
    ''' check is made.
    ''' </summary>
    Public Sub Add(ByVal FeedScriptRecord As FeedScript, ByVal Commit As Boolean)
        SyncLock FeedScriptTable.SyncRoot
            FeedScriptTable.Add(FeedScriptRecord)
            If Commit Then
                WriteTable()
            End If
        End SyncLock
    End Sub
    Public Function ReadRecordByKey(ByVal Key As Integer) As FeedScript
        SyncLock FeedScriptTable.SyncRoot
            Dim C As FeedScript
            Dim i As Integer
            i = Index(Key)
            C = FeedScriptTable.Item(i)
            Return C
        End SyncLock
    End Function
    ''' <summary>
    ''' An index at or past Count returns a fresh default record instead of a table entry.
    ''' </summary>
    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As FeedScript
        SyncLock FeedScriptTable.SyncRoot
            Dim R As New FeedScript
            If Index < FeedScriptTable.Count Then
                R = FeedScriptTable.Item(Index)
            End If
            Return R
        End SyncLock
    End Function
    Public Shared Sub ReadTable()
        SyncLock FeedScriptTable.SyncRoot
            ' A missing file leaves the current table untouched. Otherwise the table is cleared
            ' and rebuilt at 13 lines per record, in WriteTable's order.
            If IO.File.Exists(Database.DatabasePath & "\" & Database.FeedScriptTableFileName) Then
                Dim S As New IO.StreamReader(Database.DatabasePath & "\" & Database.FeedScriptTableFileName)
                FeedScriptTable.Clear()
                Dim A As New FeedScript
                Dim xtime As String
                Try
                    While S.Peek <> -1
                        ' Each line is converted implicitly to the field's type. If a line won't
                        ' convert, the exception propagates and the records read so far stay in
                        ' the table.
                        A.Key = S.ReadLine
                        A.PeriodKey = S.ReadLine
                        A.PenKey = S.ReadLine
                        A.RecipeKey = S.ReadLine
                        A.DMHD = S.ReadLine
                        A.AFHD = S.ReadLine
                        A.ZoneKey = S.ReadLine
                        ' TargetTime is stored as an HHmm integer, so 630 pads to 0630 and parses
                        ' as 06:30 on the current date.
                        xtime = CInt(S.ReadLine).ToString.PadLeft(4, "0"c)
                        A.TargetTime = DateTime.Parse(xtime.Substring(0, 2) & ":" & xtime.Substring(2))
                        A.EquipmentKey = S.ReadLine
                        A.SingleFeeding = S.ReadLine
                        A.Split = S.ReadLine
                        A.LastScriptChange = S.ReadLine
                        A.AlternateRecipeKey = S.ReadLine
                        ' Creating a new object for each record keeps table entries from sharing
                        ' one instance.
                        FeedScriptTable.Add(A)
                        A = New FeedScript
                    End While
                Finally
                    S.Close()
                End Try
            End If
        End SyncLock
    End Sub
    Public Shared Sub SetForeignValues()
    End Sub
    ''' <summary>
    ''' Overwrites the whole file from the table. It takes no lock itself, and every caller in this
    ''' class holds SyncRoot. A value containing a line break would shift every field after it.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim A As New FeedScript
        Dim S As New IO.StreamWriter(Database.DatabasePath & "\" & Database.FeedScriptTableFileName)
        Dim X As Integer
        Try
            For X = 0 To FeedScriptTable.Count - 1
                A = FeedScriptTable.Item(X)
                S.WriteLine(A.Key.ToString)
                S.WriteLine(A.PeriodKey.ToString)
                S.WriteLine(A.PenKey.ToString)
                S.WriteLine(A.RecipeKey.ToString)
                S.WriteLine(A.DMHD.ToString)
                S.WriteLine(A.AFHD.ToString)
                S.WriteLine(A.ZoneKey.ToString)
                ' The date part is dropped, so 06:30 is written as 630, the form ReadTable
                ' expects.
                S.WriteLine(Convert.ToInt32(A.TargetTime.ToString("HHmm")).ToString())
                S.WriteLine(A.EquipmentKey.ToString)
                S.WriteLine(A.SingleFeeding.ToString)
                S.WriteLine(A.Split.ToString)
                S.WriteLine(A.LastScriptChange.ToString)
                S.WriteLine(A.AlternateRecipeKey.ToString)
            Next
        Finally
            S.Close()
        End Try
    End Sub
End Class
