''' <summary>
''' Shows up to three rows of value, date and time under three column headings, with a title,
''' subject and info line. Callers set the labels first, because SetFormLabels blanks every row, and
''' then fill only the rows they need; a click on the form or on most of its labels closes it.
''' </summary>
Public Class HistoryForm

    Public Sub SetFormLabels(ByVal FormText As String, ByVal SubjectText As String, ByVal InfoText As String)
        FormLabel.Text = FormText
        SubjectLabel.Text = SubjectText
        InfoLabel.Text = InfoText
        ' Blanking here keeps rows from an earlier showing from lingering, so any SetRowNData call
        ' must come after SetFormLabels.
        SetRow1Data("", "", "")
        SetRow2Data("", "", "")
        SetRow3Data("", "", "")
    End Sub

    Public Sub SetFormColumns(ByVal Column1 As String, ByVal Column2 As String, ByVal Column3 As String)
        Column1Label.Text = Column1
        Column2Label.Text = Column2
        Column3Label.Text = Column3
    End Sub

    Public Sub SetRow1Data(ByVal Value As String, ByVal DateText As String, ByVal TimeText As String)
        Row1Col1.Text = Value
        Row1Col2.Text = DateText
        Row1Col3.Text = TimeText
    End Sub

    Public Sub SetRow2Data(ByVal Value As String, ByVal DateText As String, ByVal TimeText As String)
        Row2Col1.Text = Value
        Row2Col2.Text = DateText
        Row2Col3.Text = TimeText
    End Sub

    Public Sub SetRow3Data(ByVal Value As String, ByVal DateText As String, ByVal TimeText As String)
        Row3Col1.Text = Value
        Row3Col2.Text = DateText
        Row3Col3.Text = TimeText
    End Sub

    Private Sub HistoryForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        VersionLabel.Text = DBUtilities.FWVersion
        ' One handler serves the form, the top panel and every heading and row label; FormLabel,
        ' VersionLabel and DateTimeLabel are not in the list, so clicks on them do not close the
        ' page.
        For Each Item As Control In New Control() {Me, TopPanel, InfoLabel, SubjectLabel, Column1Label, Column2Label, Column3Label, _
            Row1Col1, Row1Col2, Row1Col3, Row2Col1, Row2Col2, Row2Col3, Row3Col1, Row3Col2, Row3Col3}
            AddHandler Item.Click, AddressOf AnyTouch
        Next
    End Sub

    Private Sub HistoryForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        DateTimeLabel.Text = SystemRecord.SystemDateTimeWithoutMessaging(Now)
    End Sub

    ''' <summary>
    ''' A touch anywhere closes the page.
    ''' </summary>
    Private Sub AnyTouch(ByVal sender As Object, ByVal e As System.EventArgs)
        Close()
    End Sub

End Class
