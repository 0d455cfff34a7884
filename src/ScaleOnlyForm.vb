''' <summary>
''' Shows live scale weight on a form, mirrors it to LED and RD40 outputs, and turns buttons and
''' RD40 key bytes into scale requests. ScaleDisplayUpdate receives scale update events and writes
''' the mode, unit, motion and weight text into WeightDisplayControl1. Timer1_Tick reads those
''' values back under the same lock, drives the progress bar and both displays, and polls the
''' Triolet port. Activated subscribes to the scale events and starts the timer, and Deactivate
''' undoes both and clears the LED display, so the form is only live while it is active.
''' </summary>
Public Class ScaleOnlyForm
    Dim MyScale As New M3060.Weighing.ScaleDevice
    Dim MyThumbDriveStatus As SystemRecord.ThumbDriveStatus
    Dim ProgressBarValue As Integer
    Dim GTNchar As String
    Dim LastGTNchar As String
    Dim RD40Preamble As String

    Private Sub ScaleForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set form labels
        VersionLabel.Text = DBUtilities.FWVersion()
        FormLabel.Text = "Scale Mode"
        InfoLabel.Text = ""

        ' The bar spans zero to the scale capacity, so Timer1_Tick can turn a clamped bar value
        ' into a percentage of capacity.
        ProgressBar1.Maximum = CInt(MyScale.Capacity)
        ProgressBar1.Minimum = 0
        Button3.Focus()
    End Sub
    Private Sub ScaleDisplayUpdate(ByVal sender As Object, ByVal e As M3060.Weighing.ScaleDevice.UpdateEventArgs)
        Dim WeightValue As Double

        ' Update events can arrive off the UI thread, so the call is re-posted onto the form's
        ' thread and this invocation returns without touching any controls.
        If Me.InvokeRequired Then
            Me.Invoke(New M3060.Weighing.ScaleDevice.UpdateDelegate(AddressOf ScaleDisplayUpdate), sender, e)
            Return
        End If

        With WeightDisplayControl1
            ' The same lock is taken in Timer1_Tick, so the tick never reads the weight string and
            ' the mode text from two different updates.
            SyncLock WeightDisplayControl1
                ' Top line
                If e.RequestData.OverLoad Then
                    WeightDisplayControl1.UOM = "OVER"
                    WeightDisplayControl1.GTN = "LOAD"
                ElseIf e.RequestData.UnderLoad Then
                    WeightDisplayControl1.UOM = "UNDER"
                    WeightDisplayControl1.GTN = "LOAD"
                Else
                    WeightDisplayControl1.UOM = MyScale.GetUnitName(e.RequestData.CurrentUnitOfMeasure)
                    Select Case e.RequestData.ActiveValueType
                        Case M3060.Weighing.ScaleDevice.VALUE_TYPE.VT_GROSS
                            WeightDisplayControl1.GTN = "Gross"
                        Case M3060.Weighing.ScaleDevice.VALUE_TYPE.VT_NET
                            WeightDisplayControl1.GTN = "Net"
                        Case M3060.Weighing.ScaleDevice.VALUE_TYPE.VT_TARE
                            WeightDisplayControl1.GTN = "Tare"
                    End Select
                End If

                ' Bottom line
                WeightValue = 0.0
                Select Case e.RequestData.ActiveValueType
                    Case M3060.Weighing.ScaleDevice.VALUE_TYPE.VT_GROSS
                        WeightValue = e.RequestData.HighResolutionGross
                    Case M3060.Weighing.ScaleDevice.VALUE_TYPE.VT_NET
                        WeightValue = e.RequestData.HighResolutionNet
                    Case M3060.Weighing.ScaleDevice.VALUE_TYPE.VT_TARE
                        ' Tare is derived as gross minus net, for example 120.4 gross and 100.4
                        ' net give 20.0.
                        WeightValue = e.RequestData.HighResolutionGross - e.RequestData.HighResolutionNet
                End Select
                WeightDisplayControl1.Motion = e.RequestData.Motion

                If e.RequestData.HoldEnabled Then
                    WeightDisplayControl1.WeightString = "HOLD"
                Else
                    ' Math.Round uses banker's rounding, so 2.5 shows as 2 and 3.5 shows as 4.
                    WeightDisplayControl1.WeightString = CStr(Math.Round(WeightValue))
                End If

                ProgressBarValue = CInt(Val(WeightValue))
            End SyncLock
        End With
    End Sub
    Private Sub ScaleTareCompletion(ByVal sender As Object, ByVal e As M3060.Weighing.ScaleDevice.TareRequestEventArgs)
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MyScale.RequestTare()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        MyScale.RequestZero()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        MyScale.CycleActiveType()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        StartMenuForm.Show()
        StartMenuForm.BringToFront()
        Me.Hide()
    End Sub
    Private Sub ShowThumbDriveIcon()
        If SystemRecord.ReadThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy Then
            USBbox.Visible = True
            USBbox.Image = My.Resources.USB_Stop
        ElseIf SystemRecord.ReadThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveSafe Then
            USBbox.Visible = True
            USBbox.Image = My.Resources.USB_Go
        Else
            USBbox.Visible = False            'Invisible USB icon.
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim ShownWeight As Integer
        Dim TrioletByte As Integer


        DateTimeLabel.Text = SystemRecord.SystemDateTimeWithoutMessaging(Now)
        ' LogOutTimer is reloaded with LogOutResetTime on every tick while this form is active.
        Database.LogOutTimer = Database.LogOutResetTime
        If MyThumbDriveStatus <> SystemRecord.ReadThumbDriveStatus Then                     'Write the new thumb drive status to the screen
            MyThumbDriveStatus = SystemRecord.ReadThumbDriveStatus                          '  if it has changed.
            ShowThumbDriveIcon()
        End If

        SyncLock WeightDisplayControl1          'move the info from the weight display control into
            ' Val reads leading digits only, so a "HOLD" weight string becomes 0 for the bar and
            ' the LED output.
            ShownWeight = CInt(Val(WeightDisplayControl1.WeightString)) 'For the progress bar
            GTNchar = Mid(WeightDisplayControl1.GTN, 1, 1)

        End SyncLock
        ' The LED display is rewritten only when the whole-number weight or the mode letter
        ' changes, not on every tick.
        If ShownWeight <> ProgressBar1.Value OrElse GTNchar <> LastGTNchar Then       'if the weight has changed, write it to 4 lines
            LastGTNchar = GTNchar
            ' Out-of-range weights are clamped. With a capacity of 500, a reading of 600 fills the
            ' bar and -3 empties it.
            If ShownWeight > ProgressBar1.Maximum Then
                ProgressBar1.Value = ProgressBar1.Maximum
            ElseIf ShownWeight < ProgressBar1.Minimum Then
                ProgressBar1.Value = 0
            Else
                ProgressBar1.Value = ShownWeight
            End If
            ' Str puts a space before non-negative numbers, so gross 250 is sent as "G 250". With
            ' a capacity of 500, the percent argument is 250 / 500 * 100 = 50.
            Comm.LedComm.ShowScaleOnlyWeight(GTNchar & Str(ShownWeight), CInt(ProgressBar1.Value / ProgressBar1.Maximum * 100))
        End If
        ' The preamble is sent only while the scale reports motion, and its last character differs
        ' between gross and the other modes. When the scale is steady, an empty preamble is sent.
        If GTNchar = "G" Then 'if gross then remove motion symbol
            If WeightDisplayControl1.Motion = True Then
                RD40Preamble = Chr(255) & Chr(255) & "{"
            Else
                RD40Preamble = ""
            End If

        Else
            If WeightDisplayControl1.Motion = True Then
                RD40Preamble = Chr(255) & Chr(255) & "~"
            Else
                RD40Preamble = ""
            End If
        End If
        ' This is sent on every tick, whether or not the weight changed, and it uses the raw
        ' weight string, which may be "HOLD".
        Comm.LedComm.ShowScaleOnlyRD40Weight(RD40Preamble, WeightDisplayControl1.WeightString)

        If Database.BaseEquipment.RD40Display Then
            ' All waiting bytes are drained on each tick, so several key presses queued since the
            ' last tick are all handled. Any byte other than g, h, t or z is read and discarded.
            While Comm.TrioletPort.BytesToRead > 0
                TrioletByte = Comm.TrioletPort.ReadChar        'Look for characters from the RD40.

                If TrioletByte = Asc("g") Then
                    MyScale.CycleActiveType()                  '(g) cycles through the scale functions of gross, net, tare.
                End If

                If TrioletByte = Asc("h") Then
                    MyScale.RequestHold()                      '(h) toggles hold.
                End If

                If TrioletByte = Asc("t") Then
                    MyScale.RequestTare()                      '(t) initiates tare, toggles tare if already in tare.
                End If

                If TrioletByte = Asc("z") Then
                    MyScale.RequestZero()                      '(z) if not in tare, zeroes out the scale.
                End If
            End While
        End If
    End Sub

    Private Sub ScaleForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' These handlers are added on every activation and removed in ScaleForm_Deactivate, so the
        ' form only reacts to scale events while it is active.
        AddHandler MyScale.UpdateEvent, AddressOf ScaleDisplayUpdate
        AddHandler MyScale.TareCompleteEvent, AddressOf ScaleTareCompletion
        Timer1.Enabled = True
        ' Starting from Undefined means the first tick redraws the USB icon whenever the drive
        ' reports any other state.
        MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.Undefined 'Because when we start the first loop through
        'the timer how otherwise would we know what state it is supposed to be as we initialize at undefined!?

    End Sub

    Private Sub ScaleForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        RemoveHandler MyScale.UpdateEvent, AddressOf ScaleDisplayUpdate
        RemoveHandler MyScale.TareCompleteEvent, AddressOf ScaleTareCompletion
        Timer1.Enabled = False
        ' The LED display is cleared when the form loses activation, because Timer1 has stopped
        ' and would otherwise leave the last weight showing.
        Comm.LedComm.ClearDisplay()

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        MyScale.RequestHold()

    End Sub


End Class
