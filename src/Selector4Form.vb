''' <summary>
''' Shows records from shared parallel lists four rows at a time, in up to five columns, with arrow
''' buttons for paging and a row of icon buttons whose presses go to FormActions.ProcessAction as
''' integer action codes. A caller fills the shared lists and configures the form through the
''' SetForm methods, then calls ShowSelector, which opens at the first page; HideNavIcons must come
''' after SetFormActions, which makes the three navigation icons visible again. SearchRefresh and
''' UpdateRefresh redraw the form later. DisplayIndex holds the list position of the top row, and
''' every redraw goes through ShowSelections, which fills the rows, sets the arrows and rebuilds the
''' info text. Touching a filled row stores its list position in the shared ListIndex and runs
''' either the select action or the history action, chosen by EditMode, which the fifth icon
''' toggles.
''' </summary>
Public Class Selector4Form

    ''' <summary>
    ''' List position of the last touched row, which is DisplayIndex plus the row number. It is
    ''' public and shared, so it can be read without a reference to the form.
    ''' </summary>
    Public Shared ListIndex As Integer
    ''' <summary>
    ''' List position shown on the top row. Arrow paging moves it by 4, and SearchRefresh sets it
    ''' directly.
    ''' </summary>
    Private DisplayIndex As Integer
    ''' <summary>
    ''' Action codes for the function keys. A value of 0 leaves the key unbound and keeps its term
    ''' out of the info text.
    ''' </summary>
    Private F1KeyAction As Integer
    Private F2KeyAction As Integer
    Private F3KeyAction As Integer
    ''' <summary>
    ''' Code run by the fourth icon. A value of 0 hides that icon, and the two load selector codes
    ''' make it a refresh button.
    ''' </summary>
    Private FindAction As Integer
    Private HistoryAction As Integer
    Private SelectorAction As Integer
    ''' <summary>
    ''' When True, touching a row runs SelectorAction; when False, it runs HistoryAction.
    ''' SetFormLabels sets it True and the fifth icon toggles it.
    ''' </summary>
    Private EditMode As Boolean
    Private F1Term As String
    Private F2Term As String
    Private F3Term As String
    Private MyInfoText As String
    ''' <summary>
    ''' ComposePageText builds MyInfoText and MyPageText. When an icon is released, InfoLabel is
    ''' restored to their join after the press replaced it with the icon's name.
    ''' </summary>
    Private MyPageText As String
    Private MyEditInfoText As String
    Private MyHistoryInfoText As String
    Private MyPageCount As Integer
    Private MyLanguageRecord As New Language
    Private MyThumbDriveStatus As SystemRecord.ThumbDriveStatus

    ''' <summary>
    ''' Parallel column lists: entry i of each list belongs to the same record, and KeyList.Count
    ''' decides how many records there are. Any column list whose header is not blank must hold at
    ''' least as many entries as KeyList, or ShowSelections indexes past its end.
    ''' </summary>
    Public Shared Col1List As New List(Of String)
    Public Shared Col2List As New List(Of String)
    Public Shared Col3List As New List(Of String)
    Public Shared Col4List As New List(Of String)
    Public Shared Col5List As New List(Of String)
    Public Shared SearchList As New List(Of String)
    Public Shared KeyList As New List(Of Integer)

    Private Sub Selector4Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The arrows start with the N_ images, the same ones ShowSelections uses for a disabled
        ' arrow.
        VersionLabel.Text = DBUtilities.FWVersion
        LeftArrowPictureBox.Image = My.Resources.N_LeftArrow
        RightArrowPictureBox.Image = My.Resources.N_RightArrow
        PictureBox1.Image = My.Resources.Home
        PictureBox2.Image = My.Resources.Mix
        PictureBox3.Image = My.Resources.Adjust
        PictureBox5.Image = My.Resources.Edit
    End Sub

    Private Sub ShowThumbDriveIcon()
        ' A busy drive shows the stop icon and a safe drive shows the go icon. Any other status
        ' hides the icon.
        If SystemRecord.ReadThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy Then
            USBbox.Visible = True
            USBbox.Image = My.Resources.USB_Stop
        ElseIf SystemRecord.ReadThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveSafe Then
            USBbox.Visible = True
            USBbox.Image = My.Resources.USB_Go
        Else
            USBbox.Visible = False
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The clock is redrawn on every tick, but the USB icon only when the drive status differs
        ' from the last one shown.
        DateTimeLabel.Text = SystemRecord.SystemDateTime(Now())
        If MyThumbDriveStatus <> SystemRecord.ReadThumbDriveStatus Then
            MyThumbDriveStatus = SystemRecord.ReadThumbDriveStatus
            ShowThumbDriveIcon()
        End If
        ' While CurrentLoad.xml exists in the database folder, each tick resets the log out
        ' countdown, so the countdown keeps restarting for as long as that file is there.
        If IO.File.Exists(Database.DatabasePath & "\CurrentLoad.xml") Then Database.LogOutTimer = Database.LogOutResetTime
    End Sub

    Private Sub Selector4Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only F1 to F3 are handled, and each one only when a non-zero action code is bound to it.
        If e.KeyValue = Keys.F1 And F1KeyAction <> 0 Then
            FormActions.ProcessAction(F1KeyAction)
        ElseIf e.KeyValue = Keys.F2 And F2KeyAction <> 0 Then
            FormActions.ProcessAction(F2KeyAction)
        ElseIf e.KeyValue = Keys.F3 And F3KeyAction <> 0 Then
            FormActions.ProcessAction(F3KeyAction)
        End If
    End Sub

    Private Sub PictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles PictureBox1.MouseUp, PictureBox2.MouseUp, PictureBox3.MouseUp, PictureBox4.MouseUp, PictureBox5.MouseUp, _
                    LeftArrowPictureBox.MouseUp, RightArrowPictureBox.MouseUp
        ' Releasing an icon undoes the navy highlight and icon name set on press. For the arrows,
        ' paging happens here rather than on click, and a step that would pass either end beeps
        ' instead.
        If sender.Equals(PictureBox1) Then
            PicturePanel1.BackColor = Color.Silver
            PicturePanel1.Refresh()
            InfoLabel.Text = MyInfoText & MyPageText
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox2) Then
            PicturePanel2.BackColor = Color.Silver
            PicturePanel2.Refresh()
            InfoLabel.Text = MyInfoText & MyPageText
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox3) Then
            PicturePanel3.BackColor = Color.Silver
            PicturePanel3.Refresh()
            InfoLabel.Text = MyInfoText & MyPageText
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox4) Then
            PicturePanel4.BackColor = Color.Silver
            PicturePanel4.Refresh()
            InfoLabel.Text = MyInfoText & MyPageText
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox5) Then
            PicturePanel5.BackColor = Color.Silver
            PicturePanel5.Refresh()
            InfoLabel.Text = MyInfoText & MyPageText
            InfoLabel.Refresh()
        ElseIf sender.Equals(LeftArrowPictureBox) Then
            LeftArrowPanel.BackColor = Color.Silver
            LeftArrowPanel.Refresh()
            ' DisplayIndex moves in steps of 4, one page at a time, and stops at the first record.
            If DisplayIndex > 0 Then
                DisplayIndex = Math.Max(DisplayIndex - 4, 0)
                ShowSelections()
            Else
                Beep()
            End If
        ElseIf sender.Equals(RightArrowPictureBox) Then
            RightArrowPanel.BackColor = Color.Silver
            RightArrowPanel.Refresh()
            ' Paging right needs at least one record past the current page. With 8 records and
            ' DisplayIndex 4, 4 + 4 is not below 8, so it beeps.
            If (DisplayIndex + 4) < KeyList.Count Then
                DisplayIndex = DisplayIndex + 4
                ShowSelections()
            Else
                Beep()
            End If
        End If
    End Sub

    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles PictureBox1.MouseDown, PictureBox2.MouseDown, PictureBox3.MouseDown, PictureBox4.MouseDown, PictureBox5.MouseDown, LeftArrowPictureBox.MouseDown, _
            RightArrowPictureBox.MouseDown
        ' Pressing an icon marks it navy and names its function in InfoLabel until release. Any
        ' press also resets the log out countdown.
        If sender.Equals(PictureBox1) Then
            PicturePanel1.BackColor = Color.Navy
            PicturePanel1.Refresh()
            InfoLabel.Text = MyLanguageRecord.GetTerm(3, "Home")
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox2) Then
            PicturePanel2.BackColor = Color.Navy
            PicturePanel2.Refresh()
            InfoLabel.Text = MyLanguageRecord.GetTerm(35, "Mix Menu")
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox3) Then
            PicturePanel3.BackColor = Color.Navy
            PicturePanel3.Refresh()
            InfoLabel.Text = MyLanguageRecord.GetTerm(36, "Adjustments Menu")
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox4) Then
            PicturePanel4.BackColor = Color.Navy
            PicturePanel4.Refresh()
            ' The two load selectors are labelled as refresh. Every other code is labelled as a
            ' search.
            If FindAction = Action.ShowManualLoadSelector Or FindAction = Action.ShowPenLoadSelector Then
                InfoLabel.Text = MyLanguageRecord.GetTerm(215, "Refresh Page")
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(103, "Search For Pen")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox5) Then
            PicturePanel5.BackColor = Color.Navy
            PicturePanel5.Refresh()
            ' The name shows the mode that is active now, not the one a click will switch to.
            If EditMode Then
                InfoLabel.Text = MyLanguageRecord.GetTerm(104, "Adjustment Mode")
            Else
                InfoLabel.Text = MyLanguageRecord.GetTerm(105, "History Display Mode")
            End If
            InfoLabel.Refresh()
        ElseIf sender.Equals(LeftArrowPictureBox) Then
            LeftArrowPanel.BackColor = Color.Navy
            LeftArrowPanel.Refresh()
        ElseIf sender.Equals(RightArrowPictureBox) Then
            RightArrowPanel.BackColor = Color.Navy
            RightArrowPanel.Refresh()
        End If
        Database.LogOutTimer = Database.LogOutResetTime
    End Sub

    Private Sub PictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, _
        PictureBox2.Click, PictureBox3.Click, PictureBox4.Click, PictureBox5.Click, LeftArrowPictureBox.Click, RightArrowPictureBox.Click
        ' Home, mix and adjust go to fixed actions, the fourth icon runs FindAction, and the fifth
        ' switches between edit and history mode. The arrows are handled on release instead.
        If sender.Equals(PictureBox1) Then
            FormActions.ProcessAction(Action.ShowHomePage)
        ElseIf sender.Equals(PictureBox2) Then
            FormActions.ProcessAction(Action.ShowMixMenu)
        ElseIf sender.Equals(PictureBox3) Then
            FormActions.ProcessAction(Action.ShowAdjustmentMenu)
        ElseIf sender.Equals(PictureBox4) Then
            FormActions.ProcessAction(FindAction)
        ElseIf sender.Equals(PictureBox5) Then
            ' The icon is set before EditMode flips: leaving edit mode shows Hist, and leaving
            ' history mode shows Edit. ComposePageText then swaps the info text to the new mode's
            ' text.
            If EditMode Then
                PictureBox5.Image = My.Resources.Hist
            Else
                PictureBox5.Image = My.Resources.Edit
            End If
            PictureBox5.Refresh()
            EditMode = Not EditMode
            ComposePageText()
        End If
    End Sub

    Private Sub PanelMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Panel10.MouseUp, Panel11.MouseUp, Panel13.MouseUp, Panel12.MouseUp, _
        Label10.MouseUp, Label11.MouseUp, Label12.MouseUp, Label13.MouseUp, _
        Label20.MouseUp, Label21.MouseUp, Label22.MouseUp, Label23.MouseUp, _
        Label30.MouseUp, Label31.MouseUp, Label32.MouseUp, Label33.MouseUp, _
        Label40.MouseUp, Label41.MouseUp, Label42.MouseUp, Label43.MouseUp, _
        Label50.MouseUp, Label51.MouseUp, Label52.MouseUp, Label53.MouseUp
        ' A touch on a row's text is a touch on its row, as on the indicator.
        If TypeOf sender Is Label Then sender = sender.Parent
        InfoLabel.Text = MyLanguageRecord.GetTerm(217, "Processing... Stand By")
        InfoLabel.Refresh()
        ' Lets pending messages run so the stand-by text shows before the action starts.
        Application.DoEvents()
        If sender.Equals(Panel10) Then
            ' Restores the row's stripe colour: rows 0 and 2 are white and rows 1 and 3 cornflower
            ' blue, the same colours ShowSelections sets.
            Panel10.BackColor = Color.White
            Panel10.Refresh()
            If Label10.Text <> "" Then
                ' ListIndex is set before the action runs, so it already points at this row.
                ListIndex = DisplayIndex
                If EditMode Then
                    FormActions.ProcessAction(SelectorAction)
                Else
                    FormActions.ProcessAction(HistoryAction)
                End If
            End If
        ElseIf sender.Equals(Panel11) Then
            Panel11.BackColor = Color.CornflowerBlue
            Panel11.Refresh()
            If Label11.Text <> "" Then
                ListIndex = DisplayIndex + 1
                If EditMode Then
                    FormActions.ProcessAction(SelectorAction)
                Else
                    FormActions.ProcessAction(HistoryAction)
                End If
            End If
        ElseIf sender.Equals(Panel12) Then
            Panel12.BackColor = Color.White
            Panel12.Refresh()
            If Label12.Text <> "" Then
                ' For the third row, DisplayIndex 8 gives a ListIndex of 10.
                ListIndex = DisplayIndex + 2
                If EditMode Then
                    FormActions.ProcessAction(SelectorAction)
                Else
                    FormActions.ProcessAction(HistoryAction)
                End If
            End If
        ElseIf sender.Equals(Panel13) Then
            Panel13.BackColor = Color.CornflowerBlue
            Panel13.Refresh()
            If Label13.Text <> "" Then
                ListIndex = DisplayIndex + 3
                If EditMode Then
                    FormActions.ProcessAction(SelectorAction)
                Else
                    FormActions.ProcessAction(HistoryAction)
                End If
            End If
        End If
    End Sub

    Private Sub PanelMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Panel10.MouseDown, Panel11.MouseDown, Panel12.MouseDown, Panel13.MouseDown, _
        Label10.MouseDown, Label11.MouseDown, Label12.MouseDown, Label13.MouseDown, _
        Label20.MouseDown, Label21.MouseDown, Label22.MouseDown, Label23.MouseDown, _
        Label30.MouseDown, Label31.MouseDown, Label32.MouseDown, Label33.MouseDown, _
        Label40.MouseDown, Label41.MouseDown, Label42.MouseDown, Label43.MouseDown, _
        Label50.MouseDown, Label51.MouseDown, Label52.MouseDown, Label53.MouseDown
        ' Pressing a row only turns it goldenrod. Releasing it restores the stripe and runs the
        ' action.
        If TypeOf sender Is Label Then sender = sender.Parent
        If sender.Equals(Panel10) Then
            Panel10.BackColor = Color.Goldenrod
            Panel10.Refresh()
        ElseIf sender.Equals(Panel11) Then
            Panel11.BackColor = Color.Goldenrod
            Panel11.Refresh()
        ElseIf sender.Equals(Panel12) Then
            Panel12.BackColor = Color.Goldenrod
            Panel12.Refresh()
        ElseIf sender.Equals(Panel13) Then
            Panel13.BackColor = Color.Goldenrod
            Panel13.Refresh()
        End If
    End Sub

    Private Sub ShowSelections()
        ' Fills the four rows from DisplayIndex onward, then updates both arrows, the page text
        ' and the row stripes. Columns with a blank header stay empty and their lists are not
        ' read.
        Dim Col1 As String = ""
        Dim Col2 As String = ""
        Dim Col3 As String = ""
        Dim Col4 As String = ""
        Dim Col5 As String = ""
        Dim i As Integer
        Dim BlankOut As Boolean

        For i = 0 To 3
            ' Slots past the last record are blanked, and they mark this page as the last one.
            If (i + DisplayIndex) < KeyList.Count Then
                If ColumnLabel1.Text <> "" Then Col1 = Col1List(i + DisplayIndex) Else Col1 = ""
                If ColumnLabel2.Text <> "" Then Col2 = Col2List(i + DisplayIndex) Else Col2 = ""
                If ColumnLabel3.Text <> "" Then Col3 = Col3List(i + DisplayIndex) Else Col3 = ""
                If ColumnLabel4.Text <> "" Then Col4 = Col4List(i + DisplayIndex) Else Col4 = ""
                If ColumnLabel5.Text <> "" Then Col5 = Col5List(i + DisplayIndex) Else Col5 = ""
            Else
                Col1 = ""
                Col2 = ""
                Col3 = ""
                Col4 = ""
                Col5 = ""
                BlankOut = True
            End If

            Select Case i
                Case 0
                    Label10.Text = Col1
                    Label20.Text = Col2
                    Label30.Text = Col3
                    Label40.Text = Col4
                    Label50.Text = Col5
                Case 1
                    Label11.Text = Col1
                    Label21.Text = Col2
                    Label31.Text = Col3
                    Label41.Text = Col4
                    Label51.Text = Col5
                Case 2
                    Label12.Text = Col1
                    Label22.Text = Col2
                    Label32.Text = Col3
                    Label42.Text = Col4
                    Label52.Text = Col5
                Case 3
                    Label13.Text = Col1
                    Label23.Text = Col2
                    Label33.Text = Col3
                    Label43.Text = Col4
                    Label53.Text = Col5
            End Select

        Next
        ' A page that ends exactly on the last record also counts as the last page: 8 records from
        ' DisplayIndex 4 fill all four rows, yet nothing follows.
        If DisplayIndex + 4 = KeyList.Count Then BlankOut = True
        ' Each arrow changes only when its enabled state disagrees with the position, so its image
        ' is not reassigned on every redraw.
        If DisplayIndex = 0 And LeftArrowPictureBox.Enabled Then
            LeftArrowPictureBox.Image = My.Resources.N_LeftArrow
            LeftArrowPictureBox.Enabled = False
        ElseIf DisplayIndex > 0 And Not LeftArrowPictureBox.Enabled Then
            LeftArrowPictureBox.Image = My.Resources.LeftArrow
            LeftArrowPictureBox.Enabled = True
        End If
        ' A disabled arrow takes the N_ image. The right arrow is enabled only when records lie
        ' past this page.
        If BlankOut And RightArrowPictureBox.Enabled Then
            RightArrowPictureBox.Image = My.Resources.N_RightArrow
            RightArrowPictureBox.Enabled = False
        ElseIf Not BlankOut And Not RightArrowPictureBox.Enabled Then
            RightArrowPictureBox.Image = My.Resources.RightArrow
            RightArrowPictureBox.Enabled = True
        End If
        ComposePageText()
        ' Clears any goldenrod highlight by restoring the alternating stripe on all four rows.
        Panel10.BackColor = Color.White
        Panel11.BackColor = Color.CornflowerBlue
        Panel12.BackColor = Color.White
        Panel13.BackColor = Color.CornflowerBlue
        Refresh()
    End Sub

    Private Sub ComposePageText()
        ' Builds the info text from the current mode's text, the terms of the bound function keys
        ' and the page position.
        Dim PageCount As Integer

        If EditMode Then
            MyInfoText = MyEditInfoText
        Else
            MyInfoText = MyHistoryInfoText
        End If
        If F1KeyAction <> 0 Then MyInfoText = MyInfoText & " · F1=" & F1Term
        If F2KeyAction <> 0 Then MyInfoText = MyInfoText & " · F2=" & F2Term
        If F3KeyAction <> 0 Then MyInfoText = MyInfoText & " · F3=" & F3Term
        ' The page count rounds up. For 9 records, 9 Mod 4 = 1, so Int(2.25 + 1) = 3 pages; 8
        ' records give exactly 2.
        If KeyList.Count Mod 4 > 0 Then
            PageCount = Int((KeyList.Count / 4) + 1)
        Else
            PageCount = Int(KeyList.Count / 4)
        End If
        ' The page number is DisplayIndex / 4 + 1, so DisplayIndex 4 reads as page 2. Str puts a
        ' leading space before a positive number.
        MyPageText = " · " & MyLanguageRecord.GetTerm(110, "Page") & " " & Str(DisplayIndex / 4 + 1) & " " & _
            MyLanguageRecord.GetTerm(111, "of") & " " & Str(PageCount)
        InfoLabel.Text = MyInfoText & MyPageText
    End Sub

    Private Sub Selector4Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Timer1.Enabled = True
        ' Setting the remembered status to Undefined makes the first tick redraw the USB icon,
        ' unless the drive status also reads Undefined.
        MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.Undefined
    End Sub

    Private Sub Selector4Form_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' The timer runs only while the form is active.
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Stores the three action codes and shows the home, mix and adjust icons again, so
    ''' HideNavIcons must come after this call to take effect.
    ''' </summary>
    Public Sub SetFormActions(ByVal SelectActionCode As Integer, ByVal FindActionCode As Integer, ByVal HistoryActionCode As Integer)
        SelectorAction = SelectActionCode
        FindAction = FindActionCode
        HistoryAction = HistoryActionCode
        PictureBox1.Visible = True
        PicturePanel1.Visible = True
        PictureBox2.Visible = True
        PicturePanel2.Visible = True
        PictureBox3.Visible = True
        PicturePanel3.Visible = True
    End Sub

    ''' <summary>
    ''' A blank header text leaves that column empty in every row. The second column's labels get a
    ''' fixed width on all four rows.
    ''' </summary>
    Public Sub SetFormColumns(ByVal Col1Text As String, ByVal Col2Text As String, ByVal Col3Text As String, ByVal Col4Text As String, ByVal Col5Text As String)
        ColumnLabel1.Text = Col1Text
        ColumnLabel2.Text = Col2Text
        ColumnLabel3.Text = Col3Text
        ColumnLabel4.Text = Col4Text
        ColumnLabel5.Text = Col5Text
        Label20.Width = 80
        Label21.Width = 80
        Label22.Width = 80
        Label23.Width = 80
    End Sub

    ''' <summary>
    ''' Sets the form title and the two mode texts, then starts in edit mode and builds the info
    ''' text. ShowSelector resets only the fifth icon's image, not EditMode.
    ''' </summary>
    Public Sub SetFormLabels(ByVal FormText As String, ByVal EditInfoText As String, ByVal HistoryInfoText As String)
        FormLabel.Text = FormText
        MyEditInfoText = EditInfoText
        MyHistoryInfoText = HistoryInfoText
        EditMode = True
        ComposePageText()
    End Sub

    ''' <summary>
    ''' A zero code leaves its key unbound. The info text picks up these codes on the next
    ''' ComposePageText call, not here.
    ''' </summary>
    Public Sub SetFormKeyActions(ByVal F1Action As Integer, ByVal F2Action As Integer, F3Action As Integer)
        F1KeyAction = F1Action
        F2KeyAction = F2Action
        F3KeyAction = F3Action
    End Sub

    ''' <summary>
    ''' Text shown after F1=, F2= and F3= in the info text, but only for keys with a non-zero action
    ''' code.
    ''' </summary>
    Public Sub SetFormKeyTerms(ByVal F1Action As String, ByVal F2Action As String, F3Action As String)
        F1Term = F1Action
        F2Term = F2Action
        F3Term = F3Action
    End Sub

    ''' <summary>
    ''' Empties all seven shared lists, so every instance of the form sees them empty until they are
    ''' refilled.
    ''' </summary>
    Public Sub ClearSelectorLists()
        Col1List.Clear()
        Col2List.Clear()
        Col3List.Clear()
        Col4List.Clear()
        Col5List.Clear()
        KeyList.Clear()
        SearchList.Clear()
    End Sub

    Public Sub ShowSelector()
        ' Opens the form at the first page, after showing or hiding the find and mode icons
        ' according to the stored action codes.
        DisplayIndex = 0
        ' A FindAction of 0 hides the search button. The two load selectors get the refresh icon, as
        ' their label says, and every other code gets the find icon.
        If FindAction = 0 Then
            PictureBox4.Visible = False
            PicturePanel4.Visible = False
        ElseIf FindAction = Action.ShowManualLoadSelector Or FindAction = Action.ShowPenLoadSelector Then
            PictureBox4.Visible = True
            PicturePanel4.Visible = True
            PictureBox4.Image = My.Resources.Refresh
        Else
            PictureBox4.Visible = True
            PicturePanel4.Visible = True
            PictureBox4.Image = My.Resources.Find
        End If
        ' A HistoryAction of 0 hides the mode icon.
        If HistoryAction = 0 Then
            PictureBox5.Visible = False
            PicturePanel5.Visible = False
        Else
            PictureBox5.Visible = True
            PicturePanel5.Visible = True
            PictureBox5.Image = My.Resources.Edit
        End If

        ' The same rounding up as in ComposePageText: 10 records give Int(2.5) = 2, plus one for
        ' the remainder, which makes 3 pages.
        MyPageCount = Int(KeyList.Count / 4)
        If KeyList.Count Mod 4 > 0 Then
            MyPageCount = MyPageCount + 1
        End If

        ' Both arrows are forced to disabled first. ShowSelections changes an arrow only when its
        ' state disagrees, so it then enables the right arrow whenever a second page exists.
        LeftArrowPictureBox.Enabled = False
        RightArrowPictureBox.Enabled = False
        LeftArrowPictureBox.Image = My.Resources.N_LeftArrow
        RightArrowPictureBox.Image = My.Resources.N_RightArrow
        ShowSelections()
        Refresh()
        Show()
        BringToFront()
    End Sub

    Public Sub SearchRefresh(ByVal Index As Integer, ByVal Highlight As Integer)
        ' Redraws with Index on the top row, then marks row Highlight (0 to 3) goldenrod after
        ' ShowSelections has reset the stripes. Any other value highlights nothing.
        DisplayIndex = Index
        ShowSelections()
        Select Case Highlight
            Case 0
                Panel10.BackColor = Color.Goldenrod
                Panel10.Refresh()
            Case 1
                Panel11.BackColor = Color.Goldenrod
                Panel11.Refresh()
            Case 2
                Panel12.BackColor = Color.Goldenrod
                Panel12.Refresh()
            Case 3
                Panel13.BackColor = Color.Goldenrod
                Panel13.Refresh()
        End Select
        Show()
        BringToFront()
    End Sub

    Public Sub UpdateRefresh()
        ' Redraws the current page in place, keeping DisplayIndex.
        ShowSelections()
        Show()
        BringToFront()
    End Sub

    Public Sub HideNavIcons()
        ' Hides the home, mix and adjust icons. SetFormActions shows them again.
        PictureBox1.Visible = False
        PicturePanel1.Visible = False
        PictureBox2.Visible = False
        PicturePanel2.Visible = False
        PictureBox3.Visible = False
        PicturePanel3.Visible = False
    End Sub

End Class
