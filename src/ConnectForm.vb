''' <summary>
''' Calls a stationary over the radio modem and takes over the load it hands back.
''' </summary>
Public Class ConnectForm
    Private Const ConnectSeconds As Integer = 30
    Private Const LoadDataSeconds As Integer = 15
    Private MyLanguage As New Language

    ''' <summary>
    ''' Dials, waits for CONNECT, asks for the load data, waits for it, acknowledges it and starts
    ''' the handed-over load. A failure or time-out goes back to the request selector.
    ''' </summary>
    Public Sub StartConnectionProcess(ByVal StationaryName As String, ByVal StationaryNumber As Integer, ByVal ModemSN As Integer)
        VersionLabel.Text = DBUtilities.FWVersion
        DateTimeLabel.Text = SystemRecord.SystemDateTimeWithoutMessaging(Now)
        InfoLabel.Text = MyLanguage.GetTerm(209, "Load Data Request")
        StationaryLabel.Text = StationaryName
        Show()
        BringToFront()
        ShowProgress("Calling " & ModemSN)
        RfComm.RequestModemConnection(ModemSN.ToString, StationaryNumber)
        If Not WaitFor(AddressOf RfComm.StationaryModemConnected, ConnectSeconds) Then
            Failed("No Connection")
            Exit Sub
        End If
        ShowProgress("Connected · Requesting Load")
        StationaryDelivery.RequestStationaryLoadData()
        If Not WaitFor(Function() Comm.LoadRequestReceived, LoadDataSeconds) Then
            Failed("No Load Data")
            Exit Sub
        End If
        StationaryDelivery.AcknowledgeStationaryLoadData()
        Hide()
        If Not Comm.BatchLoadRequest Then
            FormActions.ProcessAction(Action.StartAutoDeliveryMode)
        ElseIf ActiveLoad.BatonTime = DroppingOperationType.BatchPremixDrop Then
            FormActions.ProcessAction(Action.StartHandoffPremixLoad)
        ElseIf ActiveLoad.BatonTime = DroppingOperationType.BatchIngredientDrop Then
            FormActions.ProcessAction(Action.StartHandoffIngredientLoad)
        Else
            FormActions.ProcessAction(Action.StartHandoffRecipeLoad)
        End If
    End Sub

    Private Sub ShowProgress(ByVal Text As String)
        ProgressLabel.Text = Text
        Refresh()
    End Sub

    ''' <summary>
    ''' Wakes the radio thread while waiting, so it reads the reply as it arrives.
    ''' </summary>
    Private Function WaitFor(ByVal Condition As Func(Of Boolean), ByVal Seconds As Integer) As Boolean
        Dim Deadline As Date = Now.AddSeconds(Seconds)
        Do Until Condition()
            If Now > Deadline Then Return False
            Comm.CommThreadSignalEvent.Set()
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Loop
        Return True
    End Function

    Private Sub Failed(ByVal Reason As String)
        Comm.LoadRequestMode = Comm.LoadRequestStates.Inactive
        DialogForm.ShowModalMessage(Reason)
        Hide()
        FormActions.ProcessAction(Action.ShowStationaryRequestSelector)
    End Sub

End Class
