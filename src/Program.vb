Option Explicit On
Option Infer Off

Module Program

    ''' <summary>
    ''' Holds the exception from a failed database load.
    ''' </summary>
    Dim db_ex As Exception
    Dim PowerKey As New M3060.Hardware.PowerControl
    Dim M3060Menus As New M3060.Notification

    ''' <summary>
    ''' Loads the database, starts the radio (with its data-waiting watch) and thumb-drive loops on background threads, wires the
    ''' indicator's menu and power keys and the Start menu's exit picture, and runs the Start menu.
    ''' </summary>
    Sub Main()
        Database.SystemRunning = True
        ' A failed load is shown and kept in db_ex, but startup carries on, so the ports, monitors
        ' and menu still start.
        Try
            DBUtilities.LoadDatabase()
        Catch ex As Exception
            db_ex = ex
            DialogForm.ShowModalException("Database Load Error", ex.ToString)
        End Try
        Comm.OpenDisplayPorts()
        For Each Monitor As Threading.ThreadStart In New Threading.ThreadStart() {AddressOf RfComm.RxMonitor, AddressOf Comm.RfDataMonitor, AddressOf RfComm.ThumbDriveMonitor, AddressOf FeedForemanData.ThumbDriveMonitor}
            Dim MonitorThread As New Threading.Thread(Monitor)
            ' Background threads, so none of the monitors keeps the process alive once
            ' Application.Run returns.
            MonitorThread.IsBackground = True
            MonitorThread.Start()
        Next
        AddHandler M3060Menus.MenuEnter, AddressOf StartMenuForm.M3060MenuStart
        AddHandler M3060Menus.MenuExit, AddressOf StartMenuForm.M3060MenuExit
        AddHandler PowerKey.PowerKeyPressed, AddressOf ScaleShutdown
        AddHandler StartMenuForm.pictExit.Click, AddressOf AppShutdown
        Application.Run(StartMenuForm)
        ' Clearing the flag and setting the event lets a thread blocked on that event wake and see
        ' that the system has stopped.
        Database.SystemRunning = False
        Comm.CommThreadSignalEvent.Set()
    End Sub

    ''' <summary>
    ''' Acts only after confirmation, stopping the timers before a 6-second notice and the indicator
    ''' power-off; it does not end Application.Run.
    ''' </summary>
    Sub ScaleShutdown()
        If DialogForm.ShowModalChoice("Power Off") Then
            Database.SystemRunning = False
            StartMenuForm.Timer1.Enabled = False
            StartMenuForm.Timer2.Enabled = False
            StartMenuForm.Timer3.Enabled = False
            DialogForm.ShowTimedModalInfo("Shutting Down... Standby", 6)
            PowerKey.ShutdownIndicator()
        End If
    End Sub
    Private Sub AppShutdown()
        Database.SystemRunning = False
        StartMenuForm.Timer1.Enabled = False
        StartMenuForm.Timer2.Enabled = False
        StartMenuForm.Timer3.Enabled = False
        DialogForm.ShowTimedModalInfo("Shutting Down... Standby", 3)
        ' Ending the message loop makes Application.Run in Main return, which runs Main's closing
        ' steps.
        Application.Exit()
    End Sub
End Module
