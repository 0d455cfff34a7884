''' <summary>
''' Keeps the shared Database.MessageTable in step with a text file that holds five lines per
''' record. ReadTable fills the table from the file. CommModifyRecord, Add and PurgeMessageByKey
''' each change the table and then rewrite the whole file through WriteTable. The instance methods
''' work only on the shared table, never on the instance's own fields, so any Message object can be
''' used to call them. Each public method except the empty-body ones locks MessageTable.SyncRoot;
''' the private Index and WriteTable helpers take no lock and are called only from inside it.
''' </summary>
Public Class Message

#Region "Declarations"
    ''' <summary>
    ''' Lookups by key act on the first record in table order with this value, and Add does not
    ''' check for duplicates.
    ''' </summary>
    Public Key As Integer
    Public EquipmentKey As Integer ' if equipmentkey is nonzero it is a base equipment message.
    Public EmployeeKey As Integer ' if the employeekey is nonzero it is an equipment message.
    Public MessageTime As DateTime
    Public Text As String

#End Region

#Region "Methods"

    ''' <summary>
    ''' Scans the table in order and returns the position of the first record with this Key, or -1
    ''' if there is none; callers hold MessageTable.SyncRoot while calling it.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim TableIndex As Integer
        Do While TableIndex < Database.MessageTable.Count
            Dim MessageRecord As Message = CType(Database.MessageTable.Item(TableIndex), Message)
            If MessageRecord.Key = Key Then
                Return TableIndex
            End If
            TableIndex = TableIndex + 1
        Loop
        Return -1
    End Function

    Public Function Exists(ByVal Key As Integer) As Boolean
        Dim Index As Integer
        SyncLock Database.MessageTable.SyncRoot
            Do While Index < Database.MessageTable.Count
                Dim MessageRecord As Message = CType(Database.MessageTable.Item(Index), Message)
                If MessageRecord.Key = Key Then
                    Return True
                End If
                Index = Index + 1
            Loop
            Return False
        End SyncLock

    End Function

    ''' <summary>
    ''' The key must already be in the table, because the position from Index is used as it is. The
    ''' passed object itself is stored, so later edits to it change the table.
    ''' </summary>
    Public Sub CommModifyRecord(ByVal MessageRecord As Message)
        Dim TableIndex As Integer
        SyncLock (Database.MessageTable.SyncRoot)
            TableIndex = Index(MessageRecord.Key)
            Database.MessageTable.Item(TableIndex) = MessageRecord
            WriteTable()
        End SyncLock
    End Sub
    Public Sub Add(ByVal MessageRecord As Message)
        Dim BaseEquipKey As Integer
        ' The base equipment key is read before the lock is taken.
        BaseEquipKey = SystemRecord.ReadBaseEquipmentKey
        SyncLock (Database.MessageTable.SyncRoot)
            ' A message is kept when it is for the base equipment, has a positive EmployeeKey, or
            ' has EquipmentKey 0. With base key 7, EquipmentKey 9 and EmployeeKey 0 it jumps to
            ' DonPutOnTable, and neither the table nor the file changes; with EmployeeKey 3 it
            ' would be kept.
            If MessageRecord.EquipmentKey > 0 AndAlso MessageRecord.EquipmentKey = BaseEquipKey Then
                GoTo PutOnTable
            ElseIf MessageRecord.EmployeeKey > 0 Then
                GoTo PutOnTable
            ElseIf MessageRecord.EquipmentKey = 0 Then
                GoTo PutOnTable
            Else
                GoTo DonPutOnTable
            End If
PutOnTable:
            Database.MessageTable.Add(MessageRecord)
            WriteTable()
DonPutOnTable:
        End SyncLock

    End Sub
    Public Function ReadRecordByKey(ByVal Key As Integer) As Message
        SyncLock (Database.MessageTable.SyncRoot)
            Dim MessageRecord As Message
            MessageRecord = CType(Database.MessageTable.Item(Index(Key)), Message)
            Return MessageRecord
        End SyncLock
    End Function

    ''' <summary>
    ''' An Index at or past Count returns a new blank Message (Key 0, Text Nothing) instead of
    ''' reading the table.
    ''' </summary>
    Public Shared Function ReadRecordByIndex(ByVal Index As Integer) As Message
        SyncLock (Database.MessageTable.SyncRoot)
            Dim MessageRecord As New Message

            If Index < Database.MessageTable.Count Then MessageRecord = CType(Database.MessageTable.Item(Index), Message)
            Return MessageRecord
        End SyncLock
    End Function

    Public Function PendingMessage() As Message
        SyncLock (Database.MessageTable.SyncRoot)
            Dim Index As Integer

            Dim MessageRecord As New Message
            Dim PreviousMessage As New Message

            Do While Index < Database.MessageTable.Count
                MessageRecord = CType(Database.MessageTable.Item(Index), Message)
                ' The empty branches fall through to take the record. A message for the logged-in
                ' user, or with EmployeeKey 0, always qualifies; any other one qualifies only if
                ' its EquipmentKey is the base equipment's. E.g. with user 2 logged in: A
                ' (EmployeeKey 0) is taken, B (EmployeeKey 5, other equipment) is skipped and C
                ' (EmployeeKey 5, base equipment) is taken, so C is returned.
                If MessageRecord.EmployeeKey = Database.LoggedInUser.Key Then
                ElseIf MessageRecord.EmployeeKey = 0 Then
                ElseIf MessageRecord.EquipmentKey <> Database.BaseEquipment.Key Then
                    Index = Index + 1
                    Continue Do
                End If
                PreviousMessage = MessageRecord
                Index = Index + 1
            Loop

            ' The last qualifying record in table order wins; if none qualifies, a new blank
            ' Message is returned.
            Return PreviousMessage
        End SyncLock
    End Function
    Public Sub PurgeMessageByKey(ByVal Key As Integer)
        SyncLock (Database.MessageTable.SyncRoot)
            ' The key must exist, because Index gives -1 for a missing key and that position is
            ' passed to RemoveAt as it is.
            Database.MessageTable.RemoveAt(Index(Key))
            WriteTable()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Each record takes five lines, in the order WriteTable writes them. If the file is missing
    ''' the table is left as it is; otherwise it is cleared and rebuilt. MessageTime is parsed with
    ''' the current culture, just as WriteTable formats it, so both must run under the same culture.
    ''' </summary>
    Public Shared Sub ReadTable()
        SyncLock (Database.MessageTable.SyncRoot)
            If System.IO.File.Exists(Database.DatabasePath & "\" & Database.MessageTableFileName) = True Then
                Dim TextReader As New System.IO.StreamReader(Database.DatabasePath & "\" & Database.MessageTableFileName)
                Database.MessageTable.Clear()
                Dim MessageRecord As New Message 'Messages 
                Try
                    Do While TextReader.Peek <> -1
                        MessageRecord.Key = CType(TextReader.ReadLine, Integer) 'Messages
                        MessageRecord.EquipmentKey = CType(TextReader.ReadLine, Integer)
                        MessageRecord.EmployeeKey = CType(TextReader.ReadLine, Integer)
                        MessageRecord.MessageTime = CType(TextReader.ReadLine, Date)
                        MessageRecord.Text = TextReader.ReadLine
                        Database.MessageTable.Add(MessageRecord)
                        ' A fresh object is made for each record, since the table stores
                        ' references and reusing one object would make every entry the same
                        ' record.
                        MessageRecord = New Message 'Messages
                    Loop
                Finally
                    TextReader.Close()
                End Try
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Overwrites the whole file from the table on every call and takes no lock itself. Text must
    ''' hold no line break, or the five-line layout that ReadTable expects is shifted.
    ''' </summary>
    Private Sub WriteTable()
        Dim Index As Integer
        Dim MessageRecord As Message 'Messages            
        MessageRecord = New Message 'Messages
        Dim TextWriter As New System.IO.StreamWriter(Database.DatabasePath & "\" & Database.MessageTableFileName)

        Do While Index <= Database.MessageTable.Count - 1
            MessageRecord = CType(Database.MessageTable.Item(Index), Message) 'Messages
            TextWriter.WriteLine(MessageRecord.Key.ToString) 'Messages
            TextWriter.WriteLine(MessageRecord.EquipmentKey.ToString) 'Messages
            TextWriter.WriteLine(MessageRecord.EmployeeKey.ToString) 'Messages
            TextWriter.WriteLine(MessageRecord.MessageTime.ToString) 'Messages
            TextWriter.WriteLine(MessageRecord.Text) 'Messages
            Index = Index + 1
        Loop
        TextWriter.Close()
    End Sub
#End Region

End Class
