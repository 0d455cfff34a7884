''' <summary>
''' Numeric keypad: the caller sets MaskKeycode, shows the form, and then reads KeypadString and
''' KeypadValue. Digit and decimal-point keys build Entry, Clear empties it, Esc stores "" and
''' closes, and Enter copies Entry out and closes. Each showing resets Entry and redraws the key
''' images.
''' </summary>
Public Class KeypadForm
    ''' <summary>
    ''' Set by every caller before ShowDialog; when True the entry shows as asterisks.
    ''' </summary>
    Public MaskKeycode As Boolean
    ''' <summary>
    ''' This holds the text typed so far; it reaches KeypadString only on Enter.
    ''' </summary>
    Private Entry As String = ""

    ''' <summary>
    ''' Each showing starts empty. KeypadString holds the reset value until the entry ends.
    ''' </summary>
    Private Sub KeypadForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged also fires when the form hides on Close. Returning here keeps that hide
        ' from overwriting the KeypadString that Enter or Esc has just stored.
        If Not Visible Then Exit Sub
        VersionLabel.Text = DBUtilities.FWVersion
        DateTimeLabel.Text = SystemRecord.SystemDateTimeWithoutMessaging(Now)
        InfoLabel.Text = ""
        Entry = ""
        KeypadString = Database.FWEmptyString
        ShowEntry()
        Key0.Image = My.Resources._0
        Key1.Image = My.Resources._1
        Key2.Image = My.Resources._2
        Key3.Image = My.Resources._3
        Key4.Image = My.Resources._4
        Key5.Image = My.Resources._5
        Key6.Image = My.Resources._6
        Key7.Image = My.Resources._7
        Key8.Image = My.Resources._8
        Key9.Image = My.Resources._9
        KeyDec.Image = My.Resources.Dec
        KeyClear.Image = My.Resources.Clear
        KeyEnter.Image = My.Resources.Enter
        KeyEsc.Image = My.Resources.ESC
    End Sub

    Private Sub ShowEntry()
        ' An empty entry shows the placeholder, whether or not the entry is masked.
        If Entry = "" Then
            EntryLabel.Text = Database.FWEmptyString
        ElseIf MaskKeycode Then
            EntryLabel.Text = New String("*"c, Entry.Length)
        Else
            EntryLabel.Text = Entry
        End If
        EntryLabel.Refresh()
    End Sub

    Private Sub Key_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        Key0.MouseDown, Key1.MouseDown, Key2.MouseDown, Key3.MouseDown, Key4.MouseDown, Key5.MouseDown, Key6.MouseDown, _
        Key7.MouseDown, Key8.MouseDown, Key9.MouseDown, KeyDec.MouseDown, KeyClear.MouseDown, KeyEnter.MouseDown, KeyEsc.MouseDown
        sender.Parent.BackColor = Color.Navy
        sender.Parent.Refresh()
    End Sub

    Private Sub Key_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        Key0.MouseUp, Key1.MouseUp, Key2.MouseUp, Key3.MouseUp, Key4.MouseUp, Key5.MouseUp, Key6.MouseUp, _
        Key7.MouseUp, Key8.MouseUp, Key9.MouseUp, KeyDec.MouseUp, KeyClear.MouseUp, KeyEnter.MouseUp, KeyEsc.MouseUp
        sender.Parent.BackColor = Color.Silver
        sender.Parent.Refresh()
    End Sub

    ''' <summary>
    ''' Digits and the decimal point are taken as typed, so "...911" and "79.31" stay text.
    ''' KeypadValue is the number Val finds, 0 for text that is no number.
    ''' </summary>
    Private Sub Key_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        Key0.Click, Key1.Click, Key2.Click, Key3.Click, Key4.Click, Key5.Click, Key6.Click, _
        Key7.Click, Key8.Click, Key9.Click, KeyDec.Click, KeyClear.Click, KeyEnter.Click, KeyEsc.Click
        If sender.Equals(KeyDec) Then
            Entry &= "."
        ElseIf sender.Equals(KeyClear) Then
            Entry = ""
        ElseIf sender.Equals(KeyEsc) Then
            ' Esc leaves KeypadValue as it was, so a caller must test KeypadString, not
            ' KeypadValue, to tell a cancel from an entry.
            KeypadString = ""
            Close()
        ElseIf sender.Equals(KeyEnter) Then
            KeypadString = Entry
            ' Val reads the leading number and ignores the rest: "79.31" gives 79.31, "1.2.3"
            ' gives 1.2, and "." gives 0.
            KeypadValue = CSng(Val(Entry))
            Close()
        Else
            ' The digit is the key's name minus its first three characters: "Key7" gives "7".
            ' Renaming a digit key changes what it types.
            Entry &= CType(sender, PictureBox).Name.Substring(3)
        End If
        ShowEntry()
    End Sub

End Class
