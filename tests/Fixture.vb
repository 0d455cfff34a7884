Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts the device in a known state and works its screens as an operator would: a fresh data
''' folder, the sample database arriving on the thumb drive, weights on the scale stand-in, and
''' touches on the screens' tiles, with modal dialogs answered while they wait.
''' </summary>
Module Fixture

    Public ReadOnly WeightFile As String = Path.GetFullPath("scale-weight.txt")

    ''' <summary>
    ''' Empties the data, history and error folders and the tables, and takes the drive out.
    ''' </summary>
    Sub FreshDevice()
        Environment.SetEnvironmentVariable("M3060_WEIGHT_FILE", WeightFile)
        File.WriteAllText(WeightFile, "0")
        Database.SystemRunning = False
        For Each Folder As String In New String() {DatabasePath, HistoryPath, XmlErrorPath, DropHistoryPath, ThumbDrivePath}
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Next
        LoadDatabase()
        ClearDatabase(True)
        LoggedInUser = New Employee
        LoggedInCompany = New Company
        ExceptionList.Clear()
        ActiveLoad = New ActiveLoadRecord
    End Sub

    ''' <summary>
    ''' The sample database arrives on the thumb drive and the drive's monitor imports it.
    ''' </summary>
    Sub ImportSampleDatabase()
        FreshDevice()
        Directory.CreateDirectory(ThumbDrivePath)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "FeedForemanData.xml"), ThumbDrivePath & "\FeedForemanData.xml")
        RunMonitor(AddressOf FeedForemanData.ThumbDriveMonitor, Function() Not File.Exists(ThumbDrivePath & "\FeedForemanData.xml"))
        Directory.Delete(ThumbDrivePath, True)
    End Sub

    ''' <summary>
    ''' Runs a background monitor of the program until the condition holds, then stops it.
    ''' </summary>
    Sub RunMonitor(ByVal Monitor As ThreadStart, ByVal Done As Func(Of Boolean))
        Database.SystemRunning = True
        Dim Worker As New Thread(Monitor)
        Worker.Start()
        Dim Deadline As Date = Now.AddSeconds(20)
        Do Until Done() OrElse Now > Deadline
            Thread.Sleep(100)
        Loop
        Database.SystemRunning = False
        Comm.CommThreadSignalEvent.Set()
        Worker.Join(5000)
        Assert.True(Done(), "the monitor did not finish its work")
    End Sub

    Sub LogIn(ByVal EmployeeKey As Integer)
        LoggedInUser = LoggedInUser.ReadRecordByKey(EmployeeKey)
        LoggedInCompany = Company.ReadRecordByIndex(0)
    End Sub

    ''' <summary>
    ''' Puts a gross weight on the scale and waits for the readings to carry it.
    ''' </summary>
    Sub SetWeight(ByVal Gross As Integer)
        File.WriteAllText(WeightFile, Gross.ToString)
        Thread.Sleep(700)
    End Sub

    Function HistoryFiles(ByVal RecordType As String) As String()
        Return Directory.GetFiles(HistoryPath, "*_" & RecordType & ".xml")
    End Function

    Function ReadHistory(Of T)(ByVal FileName As String) As T
        Return CType(XmlDeserializeObjectFromFile(GetType(T), FileName), T)
    End Function

    ''' <summary>
    ''' A touch on a tile or row: mouse down, mouse up and click, as the screens handle them.
    ''' </summary>
    Sub Press(ByVal Target As Control)
        Dim Args As New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)
        Raise(Target, "OnMouseDown", Args)
        Raise(Target, "OnMouseUp", Args)
        Raise(Target, "OnClick", EventArgs.Empty)
    End Sub

    Private Sub Raise(ByVal Target As Control, ByVal Handler As String, ByVal Args As EventArgs)
        GetType(Control).GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {Args})
    End Sub

    ''' <summary>
    ''' Runs an action that opens modal screens; each step runs once a modal screen waits.
    ''' </summary>
    Sub WithDialogs(ByVal Work As System.Action, ByVal ParamArray Steps() As System.Action)
        Dim Pending As New Queue(Of System.Action)(Steps)
        Dim Ticker As New System.Windows.Forms.Timer With {.Interval = 30}
        AddHandler Ticker.Tick, Sub()
                                    If Pending.Count > 0 AndAlso (Forms.KeypadForm.Visible OrElse Forms.DialogForm.Visible OrElse Forms.HistoryForm.Visible) Then
                                        Ticker.Stop()
                                        Pending.Dequeue()()
                                        Ticker.Start()
                                    End If
                                End Sub
        Ticker.Start()
        Try
            Work()
        Finally
            Ticker.Stop()
        End Try
        Assert.Equal(0, Pending.Count)
    End Sub

    ''' <summary>
    ''' A step that types on the keypad: digits, "." and "E" for enter, "X" for escape.
    ''' </summary>
    Function Keys(ByVal Typed As String) As System.Action
        Return Sub()
                   For Each Key As Char In Typed
                       Select Case Key
                           Case "E"c : Press(Forms.KeypadForm.KeyEnter)
                           Case "X"c : Press(Forms.KeypadForm.KeyEsc)
                           Case "."c : Press(Forms.KeypadForm.KeyDec)
                           Case Else : Press(CType(Forms.KeypadForm.Controls.Find("Key" & Key, True)(0), Control))
                       End Select
                   Next
               End Sub
    End Function

    ''' <summary>
    ''' A step that answers the dialog on screen: Yes or OK when True, No when False.
    ''' </summary>
    Function Answer(ByVal Yes As Boolean) As System.Action
        Return Sub()
                   If Forms.DialogForm.YesButton.Visible Then
                       If Yes Then Forms.DialogForm.YesButton.PerformClick() Else Forms.DialogForm.NoButton.PerformClick()
                   Else
                       Forms.DialogForm.OKButton.PerformClick()
                   End If
               End Sub
    End Function

End Module
