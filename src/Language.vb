''' <summary>
''' Maps integer keys to alternate wording terms, held in the shared LanguageTable and saved as a
''' two-lines-per-record text file. GetTerm chooses between the stored term and a caller-supplied
''' default, based on the logged-in user's LanguageAlternate flag.
''' </summary>
Public Class Language
    Public Key As Integer
    Public Term As String
    ''' <summary>
    ''' Returns the first position with the Key, or -1. Callers hold LanguageTable.SyncRoot.
    ''' </summary>
    Private Function Index(ByVal Key As Integer) As Integer
        Dim X As Integer = 0
        Dim A As Language
        Do While X < LanguageTable.Count
            A = LanguageTable.Item(X)
            If A.Key = Key Then Return X
            X += 1
        Loop
        Return -1
    End Function
    Public Function Exists(ByVal Key As Integer) As Boolean
        SyncLock LanguageTable.SyncRoot
            Dim X As Integer = 0
            Dim A As Language
            Do While X < LanguageTable.Count
                A = LanguageTable.Item(X)
                If A.Key = Key Then
                    Return True
                End If
                X += 1
            Loop
            Return False
        End SyncLock
    End Function
    ''' <summary>
    ''' The key must exist. The whole file is rewritten after the swap.
    ''' </summary>
    Public Sub ModifyRecord(ByVal LanguageRecord As Language)
        SyncLock LanguageTable.SyncRoot
            Dim i As Integer
            i = Index(LanguageRecord.Key)
            LanguageTable.Item(i) = LanguageRecord
            WriteTable()
        End SyncLock
    End Sub
    Public Sub Add(ByVal LanguageRecord As Language, ByVal Commit As Boolean)
        SyncLock LanguageTable.SyncRoot
            LanguageTable.Add(LanguageRecord)
            If Commit Then
                WriteTable()
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Falls back to DefaultTerm when the user has no alternate language or the key has no entry.
    ''' For example, GetTerm(5, "Pen") returns "Pen" unless key 5 is stored and the flag is set.
    ''' Exists and ReadTermByKey each take the lock separately.
    ''' </summary>
    Public Function GetTerm(ByVal Key As Integer, ByVal DefaultTerm As String) As String
        If (LoggedInUser.LanguageAlternate AndAlso Exists(Key)) Then
            Return ReadTermByKey(Key)
        Else
            Return DefaultTerm
        End If
    End Function
    Public Function ReadTermByKey(ByVal Key As Integer) As String
        SyncLock LanguageTable.SyncRoot
            Dim A As Language
            A = LanguageTable.Item(Index(Key))
            Return A.Term
        End SyncLock
    End Function
    ''' <summary>
    ''' Clears and reloads only when the file exists. Each record is a key line followed by a term
    ''' line, so a term containing a line break misaligns every record after it.
    ''' </summary>
    Public Shared Sub ReadTable()
        SyncLock LanguageTable.SyncRoot
            If IO.File.Exists(Database.DatabasePath & "\" & Database.LanguageTableFileName) Then
                Dim S As New IO.StreamReader(Database.DatabasePath & "\" & Database.LanguageTableFileName)
                LanguageTable.Clear()
                Dim A As New Language
                While S.Peek <> -1
                    A.Key = S.ReadLine
                    A.Term = S.ReadLine
                    LanguageTable.Add(A)
                    A = New Language
                End While
                S.Close()
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Overwrites the file. Callers hold SyncRoot.
    ''' </summary>
    Public Shared Sub WriteTable()
        Dim A As New Language
        Dim S As New IO.StreamWriter(Database.DatabasePath & "\" & Database.LanguageTableFileName)
        Dim X As Integer
        For X = 0 To LanguageTable.Count - 1
            A = LanguageTable.Item(X)
            S.WriteLine(A.Key.ToString)
            S.WriteLine(A.Term)
        Next
        S.Close()
    End Sub
End Class
