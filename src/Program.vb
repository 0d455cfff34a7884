Option Explicit On
Option Infer Off

Module Program

    Dim db_ex As Exception
    Dim PowerKey As New M3060.Hardware.PowerControl
    Dim M3060Menus As New M3060.Notification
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
        Application.Exit()
    End Sub
End Module
