''' <summary>
''' Start screen for a load or batch: a caller fills its labels and actions, then calls
''' ShowStartForm, and each touched tile dispatches an Action through FormActions.ProcessAction.
''' SetLoadDetailLabels and SetFormActions must run before ShowStartForm, because it hides the pens
''' and time captions when Label3 or Label4 is empty and picks the extra tile's visibility and image
''' from ExtraAction. Pressing a tile darkens its panel and may show a hint in InfoLabel; releasing
''' restores both. While the form is active a timer keeps the clock and the thumb-drive icon
''' current.
''' </summary>
Public Class MixStartForm
    Private BackAction As Action
    Private StartAction As Action
    Private ExtraAction As Action
    ''' <summary>
    ''' Info text given to SetFormLabels, kept so Picture_MouseUp can put InfoLabel back after a
    ''' tile's hint replaced it.
    ''' </summary>
    Private MyInfoText As String
    Private MyLanguageRecord As New Language
    ''' <summary>
    ''' Last thumb-drive status shown; Timer1_Tick compares against it so the icon is only redrawn
    ''' when the status changes.
    ''' </summary>
    Private MyThumbDriveStatus As SystemRecord.ThumbDriveStatus

    Public Sub SetFormLabels(ByVal FormText As String, ByVal InfoText As String)
        FormLabel.Text = FormText
        MyInfoText = InfoText
        InfoLabel.Text = InfoText
    End Sub

    ''' <summary>
    ''' All four at once: InitializeScriptedLoad reads Label3 as the pen list right after.
    ''' </summary>
    Public Sub SetLoadDetailLabels(ByVal NameText As String, ByVal AmountText As String, ByVal ThirdText As String, ByVal PensText As String)
        Label1.Text = NameText
        Label2.Text = AmountText
        ' PensText fills Label3 and ThirdText fills Label4, so the third and fourth arguments land
        ' in crossed order relative to the label numbers.
        Label3.Text = PensText
        Label4.Text = ThirdText
    End Sub

    Public Sub SetFormActions(ByVal BackActionCode As Action, ByVal StartActionCode As Action, ByVal ExtraActionCode As Action)
        BackAction = BackActionCode
        StartAction = StartActionCode
        ExtraAction = ExtraActionCode
    End Sub

    ''' <summary>
    ''' Modes 1 to 7 are the automatic, manual and by-pen scripted loads, then the premix, recipe,
    ''' ingredient and by-pen-list batches. Only the scripted modes preview ingredients and drops.
    ''' </summary>
    Public Sub ShowStartForm(ByVal Mode As Integer)
        ' Mode 6, the ingredient batch, titles the first row Ingredient; every other mode titles
        ' it Recipe.
        Caption1.Text = If(Mode = 6, MyLanguageRecord.GetTerm(48, "Ingredient"), MyLanguageRecord.GetTerm(113, "Recipe"))
        Caption2.Text = MyLanguageRecord.GetTerm(134, "Size")
        Caption3.Text = If(Label3.Text = "", "", MyLanguageRecord.GetTerm(135, "Pens"))
        ' Mode 7 always labels the fourth row Amount; other modes label it Time only when Label4
        ' holds text, e.g. mode 2 with an empty Label4 leaves the caption blank.
        Caption4.Text = If(Mode = 7, MyLanguageRecord.GetTerm(167, "Amount"), If(Label4.Text = "", "", MyLanguageRecord.GetTerm(119, "Time")))
        ' The extra tile shows only when SetFormActions gave a nonzero ExtraAction.
        ExtraPanel.Visible = ExtraAction <> 0
        IngredientPreviewPanel.Visible = Mode <= 3
        DropPreviewPanel.Visible = Mode <= 3
        BackPicture.Image = My.Resources.LeftArrow
        StartPicture.Image = My.Resources.Go
        ' Any extra action other than AdjustBatchSize gets the batch pen list picture.
        ExtraPicture.Image = If(ExtraAction = Action.AdjustBatchSize, My.Resources.Edit, My.Resources.BatchPenList)
        IngredientPreviewPicture.Image = My.Resources.Preview
        DropPreviewPicture.Image = My.Resources.DropPreview
        Show()
        BringToFront()
    End Sub

    ''' <summary>
    ''' Shows the batch size again after AdjustBatchSize changed it.
    ''' </summary>
    Public Sub RefreshStartForm()
        Label2.Text = ActiveLoad.TargetAF.ToString
        ' Refresh repaints the label at once instead of waiting for the next paint message.
        Label2.Refresh()
    End Sub

    Private Sub MixStartForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        VersionLabel.Text = DBUtilities.FWVersion
    End Sub

    Private Sub Picture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        BackPicture.MouseDown, StartPicture.MouseDown, ExtraPicture.MouseDown, IngredientPreviewPicture.MouseDown, DropPreviewPicture.MouseDown
        sender.Parent.BackColor = Color.Navy
        sender.Parent.Refresh()
        ' The back and extra tiles leave the current info text alone; only the start tile and the
        ' two previews show a hint while pressed.
        If sender.Equals(StartPicture) Then
            InfoLabel.Text = MyLanguageRecord.GetTerm(132, "Start This Load")
        ElseIf sender.Equals(IngredientPreviewPicture) Then
            InfoLabel.Text = MyLanguageRecord.GetTerm(184, "Ingredient Preview")
        ElseIf sender.Equals(DropPreviewPicture) Then
            InfoLabel.Text = MyLanguageRecord.GetTerm(185, "Pen Drop Preview")
        End If
        InfoLabel.Refresh()
    End Sub

    Private Sub Picture_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        BackPicture.MouseUp, StartPicture.MouseUp, ExtraPicture.MouseUp, IngredientPreviewPicture.MouseUp, DropPreviewPicture.MouseUp
        sender.Parent.BackColor = Color.Silver
        sender.Parent.Refresh()
        InfoLabel.Text = MyInfoText
        InfoLabel.Refresh()
    End Sub

    Private Sub Picture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        BackPicture.Click, StartPicture.Click, ExtraPicture.Click, IngredientPreviewPicture.Click, DropPreviewPicture.Click
        If sender.Equals(BackPicture) Then
            FormActions.ProcessAction(BackAction)
        ElseIf sender.Equals(StartPicture) Then
            FormActions.ProcessAction(StartAction)
        ElseIf sender.Equals(ExtraPicture) Then
            FormActions.ProcessAction(ExtraAction)
        ElseIf sender.Equals(IngredientPreviewPicture) Then
            FormActions.ProcessAction(Action.ShowLoadIngredientPreview)
        Else
            ' Only DropPreviewPicture reaches this branch, since the handler is wired to just
            ' these five pictures.
            FormActions.ProcessAction(Action.ShowLoadDropPreview)
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        DateTimeLabel.Text = SystemRecord.SystemDateTime(Now)
        ' The status is polled every tick, but the icon is touched only when it differs from the
        ' one last shown.
        If MyThumbDriveStatus <> SystemRecord.ReadThumbDriveStatus Then
            MyThumbDriveStatus = SystemRecord.ReadThumbDriveStatus
            ' The icon shows only for DriveBusy, with the stop picture, or DriveSafe, with the go
            ' picture; any other status hides it.
            USBbox.Visible = MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy Or MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveSafe
            USBbox.Image = If(MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.DriveBusy, My.Resources.USB_Stop, My.Resources.USB_Go)
        End If
    End Sub

    Private Sub MixStartForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Timer1.Enabled = True
        ' Resetting to Undefined makes the first tick after activation redraw the icon, unless the
        ' drive also reads Undefined.
        MyThumbDriveStatus = SystemRecord.ThumbDriveStatus.Undefined
    End Sub

    Private Sub MixStartForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' The clock and icon stop updating while another form is in front.
        Timer1.Enabled = False
    End Sub

End Class
