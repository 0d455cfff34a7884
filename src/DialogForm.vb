''' <summary>
''' One form serves every message layout. Each Show method sets which buttons and labels are visible
''' before ShowDialog, and Timer1_Tick decides timing and sensor handling from those visible
''' buttons.
''' </summary>
Public Class DialogForm

    ''' <summary>
    ''' Only the Yes and No handlers set this. ShowModalChoice returns whatever it holds when the
    ''' dialog closes.
    ''' </summary>
    Private ModalMessageResult As Boolean
    ''' <summary>
    ''' Remaining timer ticks before a timed dialog closes itself; 0 means untimed.
    ''' </summary>
    Private MyModalTimer As Integer

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub NoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoButton.Click
        ModalMessageResult = False
        Me.Close()
    End Sub

    Private Sub YesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YesButton.Click
        ModalMessageResult = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' ListBox1 is a multiline TextBox brought to the front so long exception text can wrap over
    ''' the area Label2 would use.
    ''' </summary>
    Public Sub ShowModalException(ByVal LabelText As String, ByVal ExceptionText As String)
        Label2.Hide()
        Label1.Text = LabelText
        Label1.Show()
        ListBox1.Text = ExceptionText
        ListBox1.Show()
        ListBox1.BringToFront()
        OKButton.Show()
        NoButton.Hide()
        YesButton.Hide()
        MyModalTimer = 0   '0=No timer
        Me.ShowDialog()
    End Sub

    Public Sub ShowModalFWMessage(ByVal LabelText As String, ByVal MessageText As String)
        Label2.Hide()
        Label1.Text = LabelText
        Label1.Show()
        ListBox1.Text = MessageText
        ListBox1.Show()
        ListBox1.BringToFront()
        OKButton.Show()
        NoButton.Hide()
        YesButton.Hide()
        MyModalTimer = 0   '0=No timer
        Me.ShowDialog()
    End Sub

    Public Function ShowModalChoice(ByVal LabelText As String) As Boolean
        ListBox1.Hide()
        ' Mid takes the first 7 characters of the version string, or fewer if it is shorter.
        Label1.Text = Mid(DBUtilities.FWVersion, 1, 7) + " System Message"
        Label2.Text = LabelText
        Label2.Show()
        Label2.BringToFront()
        OKButton.Hide()
        NoButton.Show()
        YesButton.Show()
        MyModalTimer = 0   '0=No timer
        Me.ShowDialog()
        Return ModalMessageResult
    End Function

    Public Sub ShowModalMessage(ByVal LabelText As String)
        ListBox1.Hide()
        Label1.Text = Mid(DBUtilities.FWVersion, 1, 7) + " System Message"
        Label2.Text = LabelText
        Label2.Show()
        Label2.BringToFront()
        OKButton.Show()
        NoButton.Hide()
        YesButton.Hide()
        MyModalTimer = 0   '0=No timer
        Me.ShowDialog()
    End Sub

    Public Sub ShowModalInfo(ByVal LabelText As String)
        ListBox1.Hide()
        Label1.Text = Mid(DBUtilities.FWVersion, 1, 7) + " System Message"
        Label2.Text = LabelText
        Label2.Show()
        Label2.BringToFront()
        OKButton.Hide()
        NoButton.Hide()
        YesButton.Hide()
        MyModalTimer = 0   '0=No timer
        Me.ShowDialog()
    End Sub

    Public Sub ShowTimedModalInfo(ByVal LabelText As String, ByVal ShowTime As Integer)
        ListBox1.Hide()
        Label1.Text = Mid(DBUtilities.FWVersion, 1, 7) + " System Message"
        Label2.Text = LabelText
        Label2.Show()
        Label2.BringToFront()
        OKButton.Hide()
        NoButton.Hide()
        YesButton.Hide()
        ' At the Windows Forms timer's default 100 ms interval, 10 ticks make a second. ShowTime 3
        ' gives 30 ticks.
        MyModalTimer = ShowTime * 10   'number of timer ticks, 0=No timer
        Me.ShowDialog()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Windows.Forms.Application.DoEvents()

        'put the LogOut timer out of its misery	
        Database.LogOutTimer = Database.LogOutResetTime

        'handle modal dialog here.  Only messages with no buttons are timed
        If (Me.Visible = True) Then
            ' Only the button-less layouts reach this branch. No is never shown without Yes, so
            ' checking OK and Yes is enough.
            If (OKButton.Visible = False AndAlso YesButton.Visible = False) Then
                'if a display time is set, then process the timer value and close the windows if needed
                If (MyModalTimer > 0) Then
                    MyModalTimer = MyModalTimer - 1
                    If (MyModalTimer = 0) Then
                        Me.Close()
                    End If
                Else
                    'if export is finished, then close the window.
                    If SystemRecord.ReadExportStatus() = False Then
                        ' An untimed info dialog stays up only while ReadExportStatus is True.
                        ' Shown with no export active, it closes on the first tick.
                        Me.Close()
                    End If
                End If
            End If
        End If

        '
        'Make the modal windows respond to the sensor port exactly as if it is a YES button
        'If only the OK button is visible, then allow the sensor port to act as an OK button.
        '
        If (Me.Visible = True AndAlso NoButton.Visible = True AndAlso YesButton.Visible = True) Then
            'button boxes are visible
        Else
            ' Button-less dialogs ignore the sensor. On an OK-only dialog the sensor calls
            ' YesButton_Click, which also just closes it.
            If (OKButton.Visible = False) Then
                GoTo exit_modal_port_sense
            End If
        End If

        'process sensor signals
        If Database.BaseEquipment.XLR12Display And Comm.LedPort.IsOpen Then
            ' Every pending byte is consumed each tick. Anything other than &H69, or &H69 without
            ' IngredientAdvance, is discarded.
            While Comm.LedPort.BytesToRead > 0
                If Comm.LedPort.ReadChar = &H69 Then
                    '0x69= 'i' needed for APM 2
                    If Database.LoggedInUser.IngredientAdvance Then
                        ' press the yes button
                        YesButton_Click(Me, New System.EventArgs())
                    End If
                End If
            End While
        End If
exit_modal_port_sense:
    End Sub

    Private Sub DialogForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MyTerms As New Language
        YesButton.Text = MyTerms.GetTerm(97, "Yes")
        NoButton.Text = MyTerms.GetTerm(98, "No")
        OKButton.Text = MyTerms.GetTerm(150, "OK")
    End Sub

    ''' <summary>
    ''' The timer runs only while the dialog is active, so the countdown pauses while another window
    ''' has focus.
    ''' </summary>
    Private Sub DialogForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Timer1.Enabled = True
    End Sub

    Private Sub DialogForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Timer1.Enabled = False
    End Sub
End Class
