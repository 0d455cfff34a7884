''' <summary>
''' Shows a paged list of up to eight touchable rows, taken from shared lists that other code fills,
''' with five icons and F1 to F3 keys that pass action codes to FormActions.ProcessAction and two
''' arrows that page through the list. A caller configures it in order: SetFormActions, then
''' EnableMenu, DisableMessageProcessing and the key setters as needed, then SetFormLabels, then
''' ShowSelector or SearchRefresh, both of which draw through ShowSelections. Releasing a row with
''' text stores its absolute position in ListIndex and runs SelectorAction. While an icon is held it
''' turns Navy and InfoLabel names its action. A timer runs only while the form is active and
''' updates the clock and thumb-drive icon, keeps the logout timer reset and handles delivered load
''' requests.
''' </summary>
Public Class Selector8Form
    ''' <summary>
    ''' Shared by every instance of the form. Rows are counted by KeyList.Count but their text is
    ''' read from StringList, so StringList must hold at least as many entries as KeyList.
    ''' </summary>
    Public Shared StringList As New List(Of String)
    Public Shared SearchList As New List(Of String)
    Public Shared KeyList As New List(Of Integer)
    Public Shared ValueList As New List(Of Integer)
    ''' <summary>
    ''' Absolute position in the shared lists of the row last released, that is DisplayIndex plus
    ''' the row number. It is set just before SelectorAction is processed.
    ''' </summary>
    Public Shared ListIndex As Integer
    ''' <summary>
    ''' Position in the shared lists shown on row 0; row N shows item DisplayIndex + N.
    ''' </summary>
    Private DisplayIndex As Integer
    Private F1KeyAction As Integer
    Private F2KeyAction As Integer
    Private F3KeyAction As Integer
    Private FindAction As Integer
    Private HistoryAction As Integer
    Private ExtraAction As Integer
    Public SelectorAction As Integer
    Private F1Term As String
    Private F2Term As String
    Private F3Term As String
    Private MyInfoText As String
    Private MyPageText As String
    Private MyPageCount As Integer
    Private MyLanguageRecord As New Language
    ''' <summary>
    ''' When True, ShowSelections paints rows 4 to 7 Goldenrod instead of their alternating colours.
    ''' </summary>
    Private IsMenu As Boolean
    ''' <summary>
    ''' Chooses between SystemDateTime and SystemDateTimeWithoutMessaging for the clock on each
    ''' tick.
    ''' </summary>
    Private MessageProcessing As Boolean
    Private AutoAction As Action
    ''' <summary>
    ''' Last thumb-drive status drawn. Each tick compares it with the current status so the icon is
    ''' redrawn only on a change.
    ''' </summary>
    Private MyThumbDriveStatus As SystemRecord.ThumbDriveStatus

    Private Sub Selector8_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VersionLabel.Text = DBUtilities.FWVersion
        ' The arrows start with the N_ images that ShowSelections pairs with the disabled state.
        LeftArrowPictureBox.Image = My.Resources.N_LeftArrow
        RightArrowPictureBox.Image = My.Resources.N_RightArrow
        PictureBox1.Image = My.Resources.Home
        PictureBox2.Image = My.Resources.Mix
        PictureBox3.Image = My.Resources.Adjust
        PictureBox5.Image = My.Resources.Go
    End Sub

    Private Sub PanelMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
    Panel1.MouseDown, Panel0.MouseDown, Panel2.MouseDown, Panel3.MouseDown, Panel4.MouseDown, _
    Panel5.MouseDown, Panel6.MouseDown, Panel7.MouseDown, _
    DataLabel0.MouseDown, DataLabel1.MouseDown, DataLabel2.MouseDown, DataLabel3.MouseDown, DataLabel4.MouseDown, DataLabel5.MouseDown, DataLabel6.MouseDown, DataLabel7.MouseDown
        ' A touch on a row's text is a touch on its row, as on the indicator.
        If TypeOf sender Is Label Then sender = sender.Parent
        ' Goldenrod marks the pressed row until PanelMouseUp restores its colour.
        If sender.Equals(Panel0) Then
            Panel0.BackColor = Color.Goldenrod
            Panel0.Refresh()
        ElseIf sender.Equals(Panel1) Then
            Panel1.BackColor = Color.Goldenrod
            Panel1.Refresh()
        ElseIf sender.Equals(Panel2) Then
            Panel2.BackColor = Color.Goldenrod
            Panel2.Refresh()
        ElseIf sender.Equals(Panel3) Then
            Panel3.BackColor = Color.Goldenrod
            Panel3.Refresh()
        ElseIf sender.Equals(Panel4) Then
            Panel4.BackColor = Color.Goldenrod
            Panel4.Refresh()
        ElseIf sender.Equals(Panel5) Then
            Panel5.BackColor = Color.Goldenrod
            Panel5.Refresh()
        ElseIf sender.Equals(Panel6) Then
            Panel6.BackColor = Color.Goldenrod
            Panel6.Refresh()
        ElseIf sender.Equals(Panel7) Then
            Panel7.BackColor = Color.Goldenrod
            Panel7.Refresh()
        End If
    End Sub

    Private Sub PanelMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
         Panel1.MouseUp, Panel0.MouseUp, Panel2.MouseUp, Panel3.MouseUp, Panel4.MouseUp, _
         Panel5.MouseUp, Panel6.MouseUp, Panel7.MouseUp, _
         DataLabel0.MouseUp, DataLabel1.MouseUp, DataLabel2.MouseUp, DataLabel3.MouseUp, DataLabel4.MouseUp, DataLabel5.MouseUp, DataLabel6.MouseUp, DataLabel7.MouseUp
        If TypeOf sender Is Label Then sender = sender.Parent
        ' The notice is painted, and DoEvents lets it show before the action starts, since the
        ' action may take a while.
        InfoLabel.Text = MyLanguageRecord.GetTerm(217, "Processing... Stand By")
        InfoLabel.Refresh()
        Application.DoEvents()
        ' Each row gets back the colour ShowSelections gives it outside menu mode. A row with
        ' empty text lies past the end of the list and does nothing.
        If sender.Equals(Panel0) Then
            Panel0.BackColor = Color.White
            Panel0.Refresh()
            If DataLabel0.Text <> "" Then
                ' Row 0 is item DisplayIndex. Row 7 below is DisplayIndex + 7, for example 23 on
                ' the page that starts at 16.
                ListIndex = DisplayIndex
                FormActions.ProcessAction(SelectorAction)
            End If
        ElseIf sender.Equals(Panel1) Then
            Panel1.BackColor = Color.CornflowerBlue
            Panel1.Refresh()
            If DataLabel1.Text <> "" Then
                ListIndex = DisplayIndex + 1
                FormActions.ProcessAction(SelectorAction)
            End If
        ElseIf sender.Equals(Panel2) Then
            Panel2.BackColor = Color.White
            Panel2.Refresh()
            If DataLabel2.Text <> "" Then
                ListIndex = DisplayIndex + 2
                FormActions.ProcessAction(SelectorAction)
            End If
        ElseIf sender.Equals(Panel3) Then
            Panel3.BackColor = Color.CornflowerBlue
            Panel3.Refresh()
            If DataLabel3.Text <> "" Then
                ListIndex = DisplayIndex + 3
                FormActions.ProcessAction(SelectorAction)
            End If
        ElseIf sender.Equals(Panel4) Then
            Panel4.BackColor = Color.CornflowerBlue
            Panel4.Refresh()
            If DataLabel4.Text <> "" Then
                ListIndex = DisplayIndex + 4
                FormActions.ProcessAction(SelectorAction)
            End If
        ElseIf sender.Equals(Panel5) Then
            Panel5.BackColor = Color.White
            Panel5.Refresh()
            If DataLabel5.Text <> "" Then
                ListIndex = DisplayIndex + 5
                FormActions.ProcessAction(SelectorAction)
            End If
        ElseIf sender.Equals(Panel6) Then
            Panel6.BackColor = Color.CornflowerBlue
            Panel6.Refresh()
            If DataLabel6.Text <> "" Then
                ListIndex = DisplayIndex + 6
                FormActions.ProcessAction(SelectorAction)
            End If
        ElseIf sender.Equals(Panel7) Then
            Panel7.BackColor = Color.White
            Panel7.Refresh()
            If DataLabel7.Text <> "" Then
                ListIndex = DisplayIndex + 7
                FormActions.ProcessAction(SelectorAction)
            End If
        End If
    End Sub

    Private Sub PictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles PictureBox1.MouseUp, PictureBox2.MouseUp, PictureBox3.MouseUp, PictureBox4.MouseUp, PictureBox5.MouseUp, _
    LeftArrowPictureBox.MouseUp, RightArrowPictureBox.MouseUp
        ' Release puts the icon back on Silver and replaces the button name shown during the press
        ' with the info and page text. The icon's action itself runs in PictureBox_Click.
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
            ' The arrows move a whole page of 8. DisplayIndex stays a multiple of 8 unless
            ' SearchRefresh sets another value; going left stops at the first item.
            If DisplayIndex > 0 Then
                ' From DisplayIndex 5, left goes to Math.Max(-3, 0) = 0 rather than to a negative
                ' index.
                DisplayIndex = Math.Max(DisplayIndex - 8, 0)
                ShowSelections()
            Else
                Beep()
            End If
        ElseIf sender.Equals(RightArrowPictureBox) Then
            RightArrowPanel.BackColor = Color.Silver
            RightArrowPanel.Refresh()
            ' Moves on only if the next page would start inside the list. With 20 items, 8 goes to
            ' 16, while 16 beeps because 24 is not below 20.
            If DisplayIndex + 8 < KeyList.Count Then
                DisplayIndex = DisplayIndex + 8
                ShowSelections()
            Else
                Beep()
            End If
        End If
    End Sub

    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles PictureBox1.MouseDown, PictureBox2.MouseDown, PictureBox3.MouseDown, PictureBox4.MouseDown, PictureBox5.MouseDown, _
    LeftArrowPictureBox.MouseDown, RightArrowPictureBox.MouseDown
        ' While pressed, Navy marks the icon and InfoLabel names what it does; PictureBox_MouseUp
        ' restores both.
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
            ' The text for icon 4 follows FindAction, which also decides the image ShowSelector
            ' gives it.
            Select Case FindAction
                Case 0
                    InfoLabel.Text = MyLanguageRecord.GetTerm(36, "Adjustments Menu")
                Case Action.BatchRec
                    InfoLabel.Text = MyLanguageRecord.GetTerm(61, "Ingredient Batch Load")
                Case Action.BatchIng
                    InfoLabel.Text = MyLanguageRecord.GetTerm(59, "Batch Load by Recipe")
                Case Else
                    InfoLabel.Text = MyLanguageRecord.GetTerm(103, "Search For Pen")
            End Select
            InfoLabel.Refresh()
        ElseIf sender.Equals(PictureBox5) Then
            InfoLabel.Text = MyLanguageRecord.GetTerm(132, "Start This Load")
            PicturePanel5.BackColor = Color.Navy
            PicturePanel5.Refresh()
        ElseIf sender.Equals(LeftArrowPictureBox) Then
            LeftArrowPanel.BackColor = Color.Navy
            LeftArrowPanel.Refresh()
        ElseIf sender.Equals(RightArrowPictureBox) Then
            RightArrowPanel.BackColor = Color.Navy
            RightArrowPanel.Refresh()
        End If

        ' Any icon or arrow press sets LogOutTimer back to LogOutResetTime.
        LogOutTimer = LogOutResetTime
    End Sub

    Private Sub PictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles PictureBox1.Click, PictureBox2.Click, PictureBox3.Click, PictureBox4.Click, PictureBox5.Click
        ' Click comes after MouseUp, so the colours are already restored when the action runs.
        ' Icons 1 to 3 have fixed actions. The arrows have no Click handler and act in MouseUp.
        If sender.Equals(PictureBox1) Then
            FormActions.ProcessAction(Action.ShowHomePage)
        ElseIf sender.Equals(PictureBox2) Then
            FormActions.ProcessAction(Action.ShowMixMenu)
        ElseIf sender.Equals(PictureBox3) Then
            FormActions.ProcessAction(Action.ShowAdjustmentMenu)
        ElseIf sender.Equals(PictureBox4) Then
            FormActions.ProcessAction(FindAction)
        ElseIf sender.Equals(PictureBox5) Then
            FormActions.ProcessAction(ExtraAction)
        End If
    End Sub

    Private Sub ShowSelections()
        Dim I As Integer
        Dim TextString As String
        Dim EmptyLabel As Boolean
        Dim MaxPage As Integer

        ' Rows past the end of KeyList get empty text, which PanelMouseUp treats as not
        ' selectable, and they set EmptyLabel.
        For I = 0 To 7
            If I + DisplayIndex < KeyList.Count Then
                TextString = StringList(I + DisplayIndex)
            Else
                TextString = ""
                EmptyLabel = True
            End If
            Select Case I
                Case 0
                    DataLabel0.Text = TextString
                Case 1
                    DataLabel1.Text = TextString
                Case 2
                    DataLabel2.Text = TextString
                Case 3
                    DataLabel3.Text = TextString
                Case 4
                    DataLabel4.Text = TextString
                Case 5
                    DataLabel5.Text = TextString
                Case 6
                    DataLabel6.Text = TextString
                Case 7
                    DataLabel7.Text = TextString
            End Select
        Next

        ' A page that ends exactly at the last item also counts as the last page. With 16 items at
        ' DisplayIndex 8 all rows are filled, yet 8 + 8 = 16 disables the right arrow.
        If (DisplayIndex + 8) = KeyList.Count Then
            EmptyLabel = True
        End If
        ' Image and Enabled change only when the state differs, so ShowSelector disables both
        ' arrows first to make this decide from a known state.
        If (DisplayIndex = 0) And LeftArrowPictureBox.Enabled Then
            LeftArrowPictureBox.Image = My.Resources.N_LeftArrow
            LeftArrowPictureBox.Enabled = False
        ElseIf (DisplayIndex > 0) And Not (LeftArrowPictureBox.Enabled) Then
            LeftArrowPictureBox.Image = My.Resources.LeftArrow
            LeftArrowPictureBox.Enabled = True
        End If
        If EmptyLabel And RightArrowPictureBox.Enabled Then
            RightArrowPictureBox.Image = My.Resources.N_RightArrow
            RightArrowPictureBox.Enabled = False
        ElseIf Not (EmptyLabel) And Not (RightArrowPictureBox.Enabled) Then
            RightArrowPictureBox.Image = My.Resources.RightArrow
            RightArrowPictureBox.Enabled = True
        End If

        ' MaxPage is the count divided by 8, rounded up. For 20 items, 20 Mod 8 = 4, so Int(2.5 +
        ' 1) = 3; 16 items give 2; an empty list gives 0.
        If (KeyList.Count Mod 8) > 0 Then
            MaxPage = Int((KeyList.Count / 8) + 1)
        Else
            MaxPage = Int(KeyList.Count / 8)
        End If
        ' The page number uses floating division, so it is a whole number only when DisplayIndex
        ' is a multiple of 8; DisplayIndex 12 gives 2.5. Str puts a leading space before
        ' non-negative numbers.
        MyPageText = " · " & MyLanguageRecord.GetTerm(110, "Page") & _
            " " & Str((DisplayIndex / 8) + 1) & " " & MyLanguageRecord.GetTerm(111, "of") & _
            " " & Str(MaxPage)
        InfoLabel.Text = MyInfoText & MyPageText

        ' Every row goes back to its base colour here, clearing any Goldenrod press or search
        ' highlight. Callers must therefore add a highlight only after this runs.
        Panel0.BackColor = Color.White
        Panel1.BackColor = Color.CornflowerBlue
        Panel2.BackColor = Color.White
        Panel3.BackColor = Color.CornflowerBlue
        If IsMenu Then
            Panel4.BackColor = Color.Goldenrod
            Panel5.BackColor = Color.Goldenrod
            Panel6.BackColor = Color.Goldenrod
            Panel7.BackColor = Color.Goldenrod
        Else
            Panel4.BackColor = Color.CornflowerBlue
            Panel5.BackColor = Color.White
            Panel6.BackColor = Color.CornflowerBlue
            Panel7.BackColor = Color.White
        End If

        Me.Refresh()
    End Sub

    Private Sub ShowThumbDriveIcon()
        ' Busy shows the stop image, safe shows the go image, and any other status hides the icon.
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
        If MessageProcessing Then
            DateTimeLabel.Text = SystemDateTime(Now)
        Else
            DateTimeLabel.Text = SystemDateTimeWithoutMessaging(Now)
        End If
        ' Activation sets the stored status to Undefined, so the first tick afterwards redraws the
        ' icon unless the status read is also Undefined.
        If MyThumbDriveStatus <> SystemRecord.ReadThumbDriveStatus Then
            MyThumbDriveStatus = SystemRecord.ReadThumbDriveStatus
            ShowThumbDriveIcon()
        End If
        ' While this file exists, LogOutTimer is set back to LogOutResetTime on every tick, so it
        ' cannot run down.
        If IO.File.Exists("\ALNEREX_DRV3\VAS\FWData\CurrentLoad.xml") Then
            LogOutTimer = LogOutResetTime
        End If
        ' The flag is cleared before the action runs, so each delivered request starts
        ' SetAutoStationaryDrop once.
        If LoadRequestDelivered Then
            LoadRequestDelivered = False
            FormActions.ProcessAction(Action.SetAutoStationaryDrop)
        End If
    End Sub

    Private Sub Selector8Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' An action code of 0 means that key does nothing.
        If e.KeyValue = Database.F1Key And Not (F1KeyAction = 0) Then
            FormActions.ProcessAction(F1KeyAction)
        ElseIf e.KeyValue = Database.F2Key And Not (F2KeyAction = 0) Then
            FormActions.ProcessAction(F2KeyAction)
        ElseIf e.KeyValue = Database.F3Key And Not (F3KeyAction = 0) Then
            FormActions.ProcessAction(F3KeyAction)
        End If
    End Sub

    Private Sub Selector8Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The clock, icon and load checks run only while the form is active, because Deactivate
        ' stops the timer.
        Timer1.Enabled = True
        MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.Undefined
    End Sub

    Private Sub Selector8Form_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Timer1.Enabled = False
    End Sub

    Public Sub SetFormActions(ByVal SelectActionCode As Integer, _
    ByVal FindActionCode As Integer, ByVal ExtraActionCode As Integer)

        ' This also shows icons 1 to 3 again and resets IsMenu and MessageProcessing.
        ' HideNavIcons, EnableMenu and DisableMessageProcessing therefore hold only when called
        ' after this.
        SelectorAction = SelectActionCode
        FindAction = FindActionCode
        ExtraAction = ExtraActionCode

        PictureBox1.Visible = True
        PicturePanel1.Visible = True
        PictureBox2.Visible = True
        PicturePanel2.Visible = True
        PictureBox3.Visible = True
        PicturePanel3.Visible = True
        IsMenu = False
        MessageProcessing = True

    End Sub

    Public Sub SetFormLabels(ByVal FormText As String, ByVal InfoText As String)
        Dim ButtonString As String

        ' The F1 to F3 hints are built from the actions and terms set at this moment, so
        ' SetFormKeyActions and SetFormKeyTerms must run first. A nonzero F1 action with the term
        ' Edit adds " · F1=Edit".
        ButtonString = ""
        FormLabel.Text = FormText
        If Not (F1KeyAction = 0) Then ButtonString = ButtonString & " · F1=" & F1Term
        If Not (F2KeyAction = 0) Then ButtonString = ButtonString & " · F2=" & F2Term
        If Not (F3KeyAction = 0) Then ButtonString = ButtonString & " · F3=" & F3Term
        ' MyInfoText is shown once ShowSelections appends the page text, and again after every
        ' icon release.
        MyInfoText = InfoText & ButtonString

    End Sub

    Public Sub SetLeftColumn(ByVal ColText As String)
        ColumnLabel1.Text = ColText
    End Sub

    Public Sub SetRightColumn(ByVal ColText As String)
        ColumnLabel2.Text = ColText
    End Sub

    Public Sub SetFormColumns(ByVal ColText As String)
        ColumnLabel1.Text = ColText
        ColumnLabel2.Text = ColText
    End Sub

    Public Sub SetFormKeyActions(ByVal F1Action As Integer, ByVal F2Action As Integer, ByVal F3Action As Integer)
        ' A zero code leaves that key with no action and gives it no hint in SetFormLabels.
        F1KeyAction = F1Action
        F2KeyAction = F2Action
        F3KeyAction = F3Action
    End Sub

    Public Sub SetFormKeyTerms(ByVal F1Action As String, ByVal F2Action As String, ByVal F3Action As String)
        F1Term = F1Action
        F2Term = F2Action
        F3Term = F3Action
    End Sub

    Public Sub ClearSelectorLists()
        ' Only the shared lists are emptied. DisplayIndex and ListIndex keep their values until
        ' ResetDisplayIndex, ShowSelector(True) or the next selection.
        StringList.Clear()
        KeyList.Clear()
        ValueList.Clear()
        SearchList.Clear()
    End Sub

    Public Sub ResetDisplayIndex()
        DisplayIndex = 0
    End Sub

    Public Sub SearchRefresh(ByVal Index As Integer, ByVal Highlight As Integer)
        ' Index is used as given and need not be a multiple of 8, so the page can start at any
        ' item. Highlight is a row number from 0 to 7; any other value highlights nothing.
        DisplayIndex = Index
        ShowSelections()
        Select Case Highlight
            Case 0
                Panel0.BackColor = Color.Goldenrod
                Panel0.Refresh()
            Case 1
                Panel1.BackColor = Color.Goldenrod
                Panel1.Refresh()
            Case 2
                Panel2.BackColor = Color.Goldenrod
                Panel2.Refresh()
            Case 3
                Panel3.BackColor = Color.Goldenrod
                Panel3.Refresh()
            Case 4
                Panel4.BackColor = Color.Goldenrod
                Panel4.Refresh()
            Case 5
                Panel5.BackColor = Color.Goldenrod
                Panel5.Refresh()
            Case 6
                Panel6.BackColor = Color.Goldenrod
                Panel6.Refresh()
            Case 7
                Panel7.BackColor = Color.Goldenrod
                Panel7.Refresh()
        End Select
        ' Icon visibility and images are not redone here, only the rows, arrows and page text.
        Me.Show()
        Me.BringToFront()
    End Sub

    Public Sub ShowSelector(ByVal Page1 As Boolean)
        ' With Page1 False, the current page is kept.
        If Page1 Then DisplayIndex = 0

        ' Icons 4 and 5 are shown only for a nonzero FindAction and ExtraAction, and FindAction
        ' chooses the image for icon 4. This overrides any earlier HideNavIcons for these two
        ' icons.
        PictureBox4.Visible = False
        PicturePanel4.Visible = False
        PictureBox5.Visible = False
        PicturePanel5.Visible = False

        If FindAction = Action.BatchRec Then
            PictureBox4.Image = My.Resources.BatchRecOn
            PictureBox4.Visible = True
            PicturePanel4.Visible = True
        ElseIf FindAction = Action.BatchIng Then
            PictureBox4.Image = My.Resources.BatchIngOn
            PictureBox4.Visible = True
            PicturePanel4.Visible = True
        ElseIf FindAction <> 0 Then
            PictureBox4.Image = My.Resources.Find
            PictureBox4.Visible = True
            PicturePanel4.Visible = True
        End If

        If ExtraAction <> 0 Then
            PictureBox5.Visible = True
            PicturePanel5.Visible = True
        End If

        ' MyPageCount is the same rounded-up page count as MaxPage: 17 items give Int(2.125) = 2,
        ' plus 1 for the remainder, making 3.
        MyPageCount = Int(KeyList.Count / 8)
        If (KeyList.Count Mod 8) > 0 Then MyPageCount += 1

        ' Both arrows start disabled with their N_ images, so ShowSelections enables only those
        ' that apply to the current page.
        LeftArrowPictureBox.Enabled = False
        RightArrowPictureBox.Enabled = False

        LeftArrowPictureBox.Image = My.Resources.N_LeftArrow
        RightArrowPictureBox.Image = My.Resources.N_RightArrow

        ShowSelections()

        Me.Refresh()
        Me.Show()
        Me.BringToFront()
    End Sub

    Public Sub HideNavIcons()
        ' Hides all five icons. SetFormActions and ShowSelector show some of them again, so call
        ' this after both.
        PictureBox1.Visible = False
        PicturePanel1.Visible = False
        PictureBox2.Visible = False
        PicturePanel2.Visible = False
        PictureBox3.Visible = False
        PicturePanel3.Visible = False
        PictureBox4.Visible = False
        PicturePanel4.Visible = False
        PictureBox5.Visible = False
        PicturePanel5.Visible = False
    End Sub

    Public Sub EnableMenu()
        ' Must follow SetFormActions, which sets IsMenu back to False. It takes effect on the next
        ' ShowSelections.
        IsMenu = True
    End Sub

    Public Sub DisableMessageProcessing()
        ' Must follow SetFormActions, which sets MessageProcessing back to True. It takes effect
        ' on the next timer tick.
        MessageProcessing = False
    End Sub

End Class
