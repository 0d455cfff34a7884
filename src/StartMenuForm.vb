''' <summary>
''' Runs the start screen: picture-box buttons lead to user login, scale-only mode or an admin
''' keypad, and three timers drive the rest. Timer1 updates the clock and thumb-drive icon and turns
''' a held F3 key into the keypad. Timer2 counts down the shared LogOutTimer and raises this form
''' when it reaches zero, and Timer3 runs the daily reset. Activation enables all three timers,
''' deactivation stops only Timer1, and the shared M3060MenuActive flag pauses the logout countdown.
''' </summary>
Public Class StartMenuForm

    Public Shared M3060MenuActive As Boolean = False

    ''' <summary>
    ''' Status last drawn by ShowThumbDriveIcon; Timer1 compares against it so the icon is redrawn
    ''' only when the drive status changes.
    ''' </summary>
    Dim MyThumbDriveStatus As SystemRecord.ThumbDriveStatus

    ''' <summary>
    ''' Timer1 ticks left before the admin keypad opens; zero means no F3 hold is in progress.
    ''' </summary>
    Dim F3KeyTimer As Integer

    Private Sub StartMenu_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Key repeat raises KeyDown again while F3 is held, and the zero test keeps those repeats
        ' from restarting the count, so F3 must stay down for three Timer1 ticks.
        If e.KeyValue = Keys.F3 And F3KeyTimer = 0 Then
            F3KeyTimer = 3
        End If
    End Sub

    Private Sub StartMenu_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyValue = Keys.F3 Then
            ' Releasing F3 before the count ends cancels it.
            F3KeyTimer = 0
        End If
    End Sub

    Private Sub StartMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Shows the firmware version text from its ninth character onward.
        VersionLabel.Text = Mid(FWVersion(), 9)
        FormLabel.Text = "Start Menu"
        InfoLabel.Text = ""
        If FeedForemanActive() Then
            FWTopPanel.Image = My.Resources.SmallForemanBar
            PictureBox1.Image = My.Resources.ForemanNewLogin
        Else
            FWTopPanel.Image = My.Resources.FW
            PictureBox1.Image = My.Resources.TouchLoginLogo
        End If
        PictureBox2.Image = My.Resources.ScaleOnly
        pictExit.Visible = False
        pictExitShow.Visible = False
    End Sub


    Private Sub PictureBoxMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown, PictureBox2.MouseDown, pictExit.MouseDown, pictExitShow.MouseDown, pictConsole.MouseDown
        ' A pressed button turns its backing panel navy, and Refresh repaints at once instead of
        ' waiting for the message loop; the login and scale buttons also name their action in
        ' InfoLabel.
        If sender.Equals(PictureBox1) Then
            Panel1.BackColor = Color.Navy
            Panel1.Refresh()
            InfoLabel.Text = "User Log In"
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox2) Then
            Panel2.BackColor = Color.Navy
            Panel2.Refresh()
            InfoLabel.Text = "Scale Only Mode"
            InfoLabel.Refresh()
        ElseIf sender.Equals(pictConsole) Then
            pnlConsole.BackColor = Color.Navy
            pnlConsole.Refresh()
        ElseIf sender.Equals(pictExit) Then
            pnlExit.BackColor = Color.Navy
            pnlExit.Refresh()
        ElseIf sender.Equals(pictExitShow) Then
            pnlExitShow.BackColor = Color.Navy
            pnlExitShow.Refresh()
        End If
    End Sub

    Private Sub PictureBoxMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp, PictureBox2.MouseUp, pictExit.MouseUp, pictExitShow.MouseUp, pictConsole.MouseUp
        ' Undoes the MouseDown feedback on release, restoring silver panels and clearing
        ' InfoLabel.
        If sender.Equals(PictureBox1) Then
            Panel1.BackColor = Color.Silver
            Panel1.Refresh()
            InfoLabel.Text = ""
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox2) Then
            Panel2.BackColor = Color.Silver
            Panel2.Refresh()
            InfoLabel.Text = ""
            InfoLabel.Refresh()
        ElseIf sender.Equals(pictConsole) Then
            pnlConsole.BackColor = Color.Silver
            pnlConsole.Refresh()
        ElseIf sender.Equals(pictExit) Then
            pnlExit.BackColor = Color.Silver
            pnlExit.Refresh()
        ElseIf sender.Equals(pictExitShow) Then
            pnlExitShow.BackColor = Color.Silver
            pnlExitShow.Refresh()
        End If
    End Sub

    Private Sub ShowThumbDriveIcon()
        ' Busy shows the stop icon, safe shows the go icon, and any other status hides the icon.
        If (SystemRecord.ReadThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy) Then
            USBbox.Visible = True
            USBbox.Image = My.Resources.USB_Stop
        ElseIf (SystemRecord.ReadThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveSafe) Then
            USBbox.Visible = True
            USBbox.Image = My.Resources.USB_Go
        Else
            USBbox.Visible = False
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        DateTimeLabel.Text = SystemRecord.SystemDateTime(Now())
        If (MyThumbDriveStatus <> SystemRecord.ReadThumbDriveStatus) Then
            MyThumbDriveStatus = SystemRecord.ReadThumbDriveStatus
            ShowThumbDriveIcon()
        End If
        If (F3KeyTimer > 0) Then
            F3KeyTimer -= 1
            ' The keypad opens on the tick that takes the count from one to zero.
            If F3KeyTimer = 0 Then
                ShowKeyPad()
            End If
        End If
    End Sub

    Private Sub ShowKeyPad()
        KeypadForm.PromptLabel.Text = "Enter Admin Code"
        KeypadForm.MaskKeycode = True
        ' ShowDialog blocks until the keypad closes, so KeypadString is read only after entry. The
        ' codes are the site's settings; a code that matches nothing does nothing.
        KeypadForm.ShowDialog()
        ' Codes are tested in this order, so if two settings hold the same code only the first
        ' branch runs.
        If KeypadString = My.Settings.DatabaseResetCode Then
            ClearDatabase(True)
            DialogForm.ShowModalMessage("Database Reset Successful")
        ElseIf KeypadString = My.Settings.ScriptTotalsResetCode Then
            ClearFeedDroppedTable()
            DialogForm.ShowModalMessage("Script Totals Reset Successful")
        ElseIf KeypadString = My.Settings.AdminUsersCode Then
            ProcessAction(Action.ShowUsersWithAdminSelector)
        ElseIf KeypadString = My.Settings.ShellCode Then
            Dim p As Process
            p = Process.Start("explorer.exe", "")
            ' DoEvents lets the hide take effect before the loop, which polls every half second on
            ' the UI thread, so this form takes no input and its timers do not tick until explorer
            ' exits.
            Visible = False
            Application.DoEvents()
            Do Until (p.HasExited)
                Threading.Thread.Sleep(500)
            Loop
            Visible = True
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' The logout countdown pauses while the keypad is visible or the menu flag is set.
        If Not (KeypadForm.Visible Or M3060MenuActive) Then
            If LogOutTimer > 0 Then
                LogOutTimer -= 1
                ' Only the step from one to zero clears the LED display and raises this form; a
                ' LogOutTimer already at zero does nothing.
                If LogOutTimer = 0 Then
                    Comm.LedComm.ClearDisplay()
                    Show()
                    BringToFront()
                End If
            End If
        End If
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Dim ADR As DailyReset
        ' Timer3 is off while the reset runs, so its interval starts over once ProcessDailyReset
        ' returns.
        Timer3.Enabled = False
        ADR = New DailyReset
        ADR.ProcessDailyReset()
        Timer3.Enabled = True
    End Sub


    Private Sub PictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, PictureBox2.Click, pictConsole.Click, pictExit.Click, pictExitShow.Click
        ' Every button except pictExitShow hides the exit panel first; login also requires an
        ' active database, otherwise a message is shown.
        If sender.Equals(PictureBox1) Then
            pnlExitMenu.Visible = False
            If ActiveDatabase() Then
                ProcessAction(Action.ShowUserSelector)
            Else
                DialogForm.ShowModalMessage("No Active Database is Loaded")
            End If
        ElseIf sender.Equals(PictureBox2) Then
            pnlExitMenu.Visible = False
            ScaleOnlyForm.Show()
            ScaleOnlyForm.BringToFront()
        ElseIf sender.Equals(pictExitShow) Then
            pnlExitMenu.Visible = True
        ElseIf sender.Equals(pictConsole) Then
            pnlExitMenu.Visible = False
            ' The console button opens the same admin keypad as holding F3.
            ShowKeyPad()
        End If
    End Sub

    Private Sub StartMenuForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Timer1.Enabled = True
        Timer2.Enabled = True
        Timer3.Enabled = True
        ' Resetting the remembered status to Undefined makes the next Timer1 tick redraw the icon,
        ' unless the status read then is itself Undefined.
        MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.Undefined
    End Sub

    Private Sub StartMenuForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Only Timer1 stops, so the clock and F3 count pause while another window is active, but
        ' the logout and daily reset timers keep running.
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets the flag that pauses the logout countdown; M3060MenuExit clears it.
    ''' </summary>
    Public Shared Sub M3060MenuStart()
        M3060MenuActive = True
    End Sub

    Public Shared Sub M3060MenuExit()
        M3060MenuActive = False
    End Sub

End Class
