''' <summary>
''' Routes the program's touch actions (login, pen and feed adjustments, batch and scripted loading,
''' cleanup, equipment alias setup and truck delivery) through one Select Case on an Action code.
''' Screens do not call each other; they hand ProcessAction the next code. Most flows share one
''' shape: a helper fills the lists of Selector8Form or Selector4Form, the form is given the actions
''' its touches and keys should dispatch, and the case for that action later reads
''' KeyList(ListIndex) to learn what was picked. Choices that must outlive one touch are kept in
''' this module's record fields, in ActiveLoad, in PenLoadList and in LoggedInUser. Cases often call
''' ProcessAction again to chain a step or to skip a one-row list.
''' </summary>
Module FormActions

    ''' <summary>
    ''' MyActionCode is used only by StartScriptedCleanupRecipe, to carry its ingredient-or-filler
    ''' decision into the dispatch that ends that case.
    ''' </summary>
    Dim MyActionCode As Action
    ''' <summary>
    ''' Each record field starts as an empty instance and is then replaced by what its own
    ''' ReadRecordByKey or ReadRecord returns. Because the fields live in the module and not in
    ''' ProcessAction, a record read in one case is still the current one when a later touch
    ''' dispatches another case. For example, MyRecipeUI is set in a recipe list and is read again
    ''' in SwapSingleRecipeIngredient.
    ''' </summary>
    Dim MyPenUI As New Pen
    Dim MyPeriodUI As New Period
    Dim MyFeedScriptUI As New FeedScript
    Dim MyPenCountHistoryUI As New PenCountHistory
    Dim MyPenPeriodHistoryUI As New PenPeriodHistory
    Dim MyPenDailyHistoryUI As New PenDailyHistory
    Dim MyIngredientUI As New Ingredient
    Dim MyDMHistoryUI As New DMHistory
    Dim MyRecipeUI As New Recipe
    Dim MyLocationUI As New Location
    ''' <summary>
    ''' MyLoadScripter holds the scripted load list. In this module every Populate call on it
    ''' follows a BuildScriptedLoadList, either in the same case or in the step that leads to it.
    ''' BuildPenDropString on the start pages reads the list those calls left behind.
    ''' </summary>
    Dim MyLoadScripter As New LoadScripter
    Dim MyEquipmentUI As New Equipment

    ' ******************************* FormAction Dispatch Procedures ******************************* 
    ' ********************************************************************************************* 
    Public Sub ProcessAction(ByVal ActionCode As Action)


        ' A new Language is created on every dispatch, nested ones included, and serves all the
        ' GetTerm lookups in the case that runs.
        Dim MyLanguage As New Language
        ' ListIndex and RowIndex hold a pen search hit, split into the first row of its page and
        ' the row within that page. The history cases also use ListIndex as their 0-to-2 loop
        ' counter. It is a local variable and is separate from the forms' own ListIndex
        ' properties.
        Dim ListIndex As Integer
        Dim RowIndex As Integer
        Dim SearchIndex As Integer
        Dim DisplayString As String
        ' AliasEquipmentUI is used only in ProcessAliasIDChoice, to read the EquipmentType of the
        ' chosen equipment record.
        Dim AliasEquipmentUI As Equipment



        ' While ReadExportStatus returns True, a modal notice is shown and the requested action
        ' still runs. Because the check is part of the prologue, every chained ProcessAction call
        ' repeats it.
        If ReadExportStatus() = True Then
            DialogForm.ShowModalInfo(MyLanguage.GetTerm(28, "Database Import is Active / Please Wait"))
        End If

        ' Every dispatched action restarts the logout countdown at LogOutResetTime, so any
        ' touch that reaches the dispatcher counts as activity.
        LogOutTimer = LogOutResetTime

        Select Case ActionCode


            ' ************************************* Main Menu Actions ************************************ 
            ' ******************************************************************************************** 

            Case Action.ShowStartMenu
                ' Show followed by BringToFront raises the start menu above the other forms. It
                ' does not open a dialog, so the forms already open are not closed by this case.
                StartMenuForm.Show()
                StartMenuForm.BringToFront()

            Case Action.ShowUserSelector
                ' AllEmployees(False) fills Selector8Form. With two or more employees the user
                ' picks a name. With exactly one, ListIndex is set to 0 and EvaluateUserLogIn is
                ' dispatched directly, so the login prompt appears at once. With none, nothing is
                ' shown and the current screen stays. The Escape key leads back to ShowStartMenu.
                AllEmployees(False)
                If Selector8Form.KeyList.Count > 1 Then
                    ' EvaluateUserLogIn is given first to SetFormActions, and that case reads
                    ' KeyList(ListIndex). Whichever way it is reached, the chosen employee's key
                    ' must therefore sit at the form's ListIndex.
                    Selector8Form.SetFormActions(Action.EvaluateUserLogIn, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowStartMenu)
                    Selector8Form.SetFormKeyTerms("", "", "Escape")
                    Selector8Form.SetFormLabels("User Log In", "Select your User Name")
                    Selector8Form.SetFormColumns("Name")
                    Selector8Form.HideNavIcons()
                    Selector8Form.DisableMessageProcessing()
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.EvaluateUserLogIn)
                End If

            Case Action.ShowUsersWithAdminSelector
                ' Same flow as ShowUserSelector; the only difference is the True passed to
                ' AllEmployees. Both lead to EvaluateUserLogIn, with Escape back to ShowStartMenu.
                AllEmployees(True)
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.EvaluateUserLogIn, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowStartMenu)
                    Selector8Form.SetFormKeyTerms("", "", "Escape")
                    Selector8Form.SetFormLabels("User Log In", "Select your User Name")
                    Selector8Form.SetFormColumns("Name")
                    Selector8Form.HideNavIcons()
                    Selector8Form.DisableMessageProcessing()
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.EvaluateUserLogIn)
                End If

            Case Action.EvaluateUserLogIn
                ' With an empty EmployeeTable this case does nothing. The employee is read before
                ' the code is asked for, so that the prompt can begin with FirstName; from then on
                ' LoggedInUser already holds that record while the keypad is open.
                If EmployeeTable.Count > 0 Then
                    LoggedInUser = LoggedInUser.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                    KeypadForm.PromptLabel.Text = LoggedInUser.FirstName & ", " & MyLanguage.GetTerm(1, "Enter your LogIn Code")
                    ' MaskKeycode True hides the typed code. Every other keypad prompt in this
                    ' module sets it back to False before showing the keypad.
                    KeypadForm.MaskKeycode = True
                    KeypadForm.ShowDialog()
                    ' An empty KeypadString counts as no entry, and the login goes no further.
                    If KeypadString <> "" Then
                        If Int(KeypadValue) = LoggedInUser.ScaleLoginCode Then   ' ********************************* Login Good
                            ' An employee with more than one company must pick one. Otherwise the
                            ' employee's own company becomes the logged-in company (for company 0,
                            ' the only record).
                            If EmployeeCompanyTotal() > 1 Then
                                ProcessAction(Action.ShowCompanySelector)
                            Else
                                LoggedInCompany = If(LoggedInUser.CompanyKey = 0, Company.ReadRecordByIndex(0), LoggedInCompany.ReadRecordByKey(LoggedInUser.CompanyKey))
                                ProcessAction(Action.ShowHomePageLogIn)
                            End If
                        Else
                            ' On a wrong code the user gets a beep and the Login Code Error
                            ' message. LoggedInUser is then replaced by a new Employee, so the
                            ' record read for the prompt does not stay as the logged-in user.
                            Beep()
                            DialogForm.ShowModalMessage(MyLanguage.GetTerm(2, "Login Code Error"))
                            LoggedInUser = New Employee
                        End If
                    End If
                End If

            Case Action.ShowCompanySelector
                ' EmployeeCompanies fills the company list. Unlike the employee list there is no
                ' one-row shortcut here; within this module, EvaluateUserLogIn dispatches this
                ' case only when EmployeeCompanyTotal is above one. Touching a company leads to
                ' LogInToCompany, and Escape returns to the start menu.
                EmployeeCompanies()
                Selector8Form.SetFormActions(Action.LogInToCompany, 0, 0)
                Selector8Form.SetFormKeyActions(0, 0, Action.ShowStartMenu)
                Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(41, "User Company Log In"), MyLanguage.GetTerm(42, "Select your User Name"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(7, "Company"))
                Selector8Form.HideNavIcons()
                Selector8Form.DisableMessageProcessing()
                Selector8Form.ShowSelector(True)

            Case Action.LogInToCompany
                ' The company is read by the touched key and replaces LoggedInCompany. If
                ' EmployeeCompanyRecord finds an employee record for that company's Key, that
                ' record becomes LoggedInUser. Later reads such as AdjustmentMethod and
                ' AllowCleanupFiller then come from it. When Nothing is returned, the user record
                ' read at login stays.
                LoggedInCompany = LoggedInCompany.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                Dim CompanyRecord As Employee = EmployeeCompanyRecord(LoggedInCompany.Key)
                If CompanyRecord IsNot Nothing Then LoggedInUser = CompanyRecord
                ProcessAction(Action.ShowHomePageLogIn)

            Case Action.ShowHomePageLogIn
                ' ShowHomePageLogIn and ShowHomePage run the same two calls. The user content is
                ' set before the form is shown, so a user or company change made just before
                ' either case appears on the home page.
                HomeForm.SetHomeFormUserContent()
                HomeForm.ShowHomeForm()

            Case Action.ShowHomePage
                HomeForm.SetHomeFormUserContent()
                HomeForm.ShowHomeForm()

            Case Action.ShowMixMenu
                ' The menu and status cases only choose a MenuType or a StatusType. ShowMixMenu
                ' and ShowAdjustmentMenu are also where several flows below end, after a completed
                ' swap or when no loads remain.
                MenuForm.ShowMenu(MenuType.MixMenu)

            Case Action.ShowAdjustmentMenu
                MenuForm.ShowMenu(MenuType.AdjustmentMenu)

            Case Action.ShowUserStatus
                StatusForm.ShowStatus(StatusType.UserStatus)

            Case Action.ShowEquipmentStatus
                StatusForm.ShowStatus(StatusType.EquipmentStatus)


                ' ************************************* Adjustment Actions *********************************** 
                ' ******************************************************************************************** 

                ' ****************************************** Pens On / Off ***********************************

            Case Action.ShowPenOnOffSelector
                ' PenEnableDisableSelector fills Selector4Form, and nothing is shown if it yields
                ' no pens. PenOnOffToggle, given first to SetFormActions, works on
                ' Selector4Form.ListIndex. PenSearch4, given second, is the pen number search. No
                ' key actions or key terms are set on this screen.
                PenEnableDisableSelector()
                If Selector4Form.KeyList.Count >= 1 Then
                    Selector4Form.SetFormActions(Action.PenOnOffToggle, Action.PenSearch4, 0)   ' Set Corner Labels
                    Selector4Form.SetFormKeyActions(0, 0, 0)         ' Set Soft, Rew and ff
                    Selector4Form.SetFormKeyTerms("", "", "")
                    Selector4Form.SetFormLabels(MyLanguage.GetTerm(50, "Enable/Disable Pens"), MyLanguage.GetTerm(99, "Touch Pen to Modify"), "")
                    Selector4Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"), "", MyLanguage.GetTerm(101, "Pen ID"), "", MyLanguage.GetTerm(102, "Enabled"))
                    Selector4Form.ShowSelector()
                End If

            Case Action.PenSearch4
                KeypadForm.PromptLabel.Text = MyLanguage.GetTerm(107, "Enter Pen Number")
                KeypadForm.MaskKeycode = False
                KeypadForm.ShowDialog()
                If KeypadString <> "" Then
                    ' The search is a linear scan of SearchList for an entry equal to the typed
                    ' text. The first hit ends the loop, because ListIndex is no longer -1, so
                    ' later duplicates are never reached. The hit index is split into a multiple
                    ' of four and a remainder: index 9 gives ListIndex Int(9 / 4) * 4 = 8 and
                    ' RowIndex 1, and SearchRefresh receives both. With an empty SearchList, Count
                    ' - 1 is -1, the loop never runs, and Pen Not Found follows.
                    SearchIndex = 0
                    ListIndex = -1
                    While ListIndex = -1 And SearchIndex <= Selector4Form.SearchList.Count - 1
                        If Selector4Form.SearchList(SearchIndex) = KeypadString Then
                            ListIndex = (Int(SearchIndex / 4) * 4)
                            RowIndex = SearchIndex Mod 4
                        End If
                        SearchIndex = SearchIndex + 1
                    End While
                    If ListIndex > -1 Then
                        Selector4Form.SearchRefresh(ListIndex, RowIndex)
                    Else
                        Beep()
                        DialogForm.ShowModalMessage(MyLanguage.GetTerm(106, "Pen Not Found"))
                    End If
                End If
                ' UpdateRefresh runs on every path: after a hit, after a miss, and after an empty
                ' entry.
                Selector4Form.UpdateRefresh()

            Case Action.PenOnOffToggle
                ' ScaleAdjustPenEnabled gets the touched pen's key, and its result goes through
                ' YorN into column 5. The Enabled column therefore shows whatever that call
                ' returns; nothing here computes the new state.
                Selector4Form.Col5List(Selector4Form.ListIndex) = YorN(ScaleAdjustPenEnabled(Selector4Form.KeyList(Selector4Form.ListIndex)))
                Selector4Form.UpdateRefresh()

                ' ******************************************* Pen Counts ***********************************

            Case Action.ShowPenCountSelector
                ' PenCountChangeSelector fills the pen list. The third action,
                ' ShowPenCountHistoryPage, reads MyPenUI by the same KeyList value, so the keys in
                ' this list are pen keys. No rows means nothing is shown.
                PenCountChangeSelector()
                If Selector4Form.KeyList.Count >= 1 Then
                    Selector4Form.SetFormActions(Action.PenCountEntry, Action.PenSearch4, Action.ShowPenCountHistoryPage)
                    Selector4Form.SetFormKeyActions(0, 0, 0)
                    Selector4Form.SetFormKeyTerms("", "", "")
                    Selector4Form.SetFormLabels(MyLanguage.GetTerm(52, "Adjust Pen Counts"), MyLanguage.GetTerm(99, "Touch Pen to Modify"), MyLanguage.GetTerm(115, "Touch Pen for History"))
                    Selector4Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"), "", MyLanguage.GetTerm(101, "Pen ID"), "", MyLanguage.GetTerm(109, "Count"))
                    Selector4Form.ShowSelector()
                End If

            Case Action.PenCountEntry
                KeypadForm.PromptLabel.Text = MyLanguage.GetTerm(108, "Enter Pen Count for") & " " & Selector4Form.Col1List(Selector4Form.ListIndex)
                KeypadForm.MaskKeycode = False
                KeypadForm.ShowDialog()
                If KeypadString <> "" Then
                    ' The limit is enforced only when FeedForemanActive is False and
                    ' ReadPenCountLimit is nonzero; otherwise any entry is saved. Take a limit of
                    ' 500, with CowTotal returning 450 for the pen's key. An entry of 40 gives 490
                    ' and is saved. An entry of 60 gives 510 and is refused with a beep, and
                    ' column 5 keeps its old value. The count passed to ScaleAdjustPenCount is
                    ' CInt(Int(KeypadValue)), so an entry of 40.9 is saved as 40.
                    If FeedForemanActive() = False AndAlso ReadPenCountLimit() <> 0 Then
                        If CowTotal(Selector4Form.KeyList(Selector4Form.ListIndex)) + Int(KeypadValue) <= ReadPenCountLimit() Then
                            ScaleAdjustPenCount(Selector4Form.KeyList(Selector4Form.ListIndex), CInt(Int(KeypadValue)))
                            Selector4Form.Col5List(Selector4Form.ListIndex) = KeypadString
                        Else
                            Beep()
                            DialogForm.ShowModalMessage(MyLanguage.GetTerm(216, "Pen Count Limit Exceeded"))
                        End If
                    Else
                        ScaleAdjustPenCount(Selector4Form.KeyList(Selector4Form.ListIndex), CInt(Int(KeypadValue)))
                        Selector4Form.Col5List(Selector4Form.ListIndex) = KeypadString
                    End If
                End If
                ' The list is refreshed on every path, including a refusal and an empty entry.
                Selector4Form.UpdateRefresh()


                ' **************************************** Period Amounts **********************************

            Case Action.ShowPeriodAdjustPeriodSelector
                ' PeriodSelector is shared with the scripted loading and balance-due screens. Here
                ' a single period skips straight to that period's pen list, and no periods leaves
                ' the screen unchanged.
                PeriodSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowPeriodAdjustFeedingSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(54, "Adjust Period Amounts"), MyLanguage.GetTerm(112, "Touch Period to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowPeriodAdjustFeedingSelector)
                End If

            Case Action.ShowPeriodAdjustFeedingSelector
                ' MyPeriodUI is set here, and PeriodAmountEntry reuses it to refill the list.
                ' Amount entry therefore depends on this case having run for the period being
                ' edited. The Escape key returns to the period list. Column 5's header, from
                ' UserAdjustmentTerm, is the same term that PeriodAmountEntry puts in brackets in
                ' its prompt.
                MyPeriodUI = MyPeriodUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                PeriodAdjustSelector(MyPeriodUI.Key)
                Selector4Form.SetFormActions(Action.PeriodAmountEntry, Action.PenSearch4, Action.ShowPenPeriodHistoryPage)
                Selector4Form.SetFormKeyActions(0, 0, Action.ShowPeriodAdjustPeriodSelector)   ' Set Soft, Rew and ff
                Selector4Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector4Form.SetFormLabels(MyPeriodUI.Name, MyLanguage.GetTerm(99, "Touch Pen to Modify"), MyLanguage.GetTerm(115, "Touch Pen for History"))
                Selector4Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"), MyLanguage.GetTerm(101, "Pen ID"), MyLanguage.GetTerm(113, "Recipe"), MyLanguage.GetTerm(119, "Time"), UserAdjustmentTerm())
                Selector4Form.ShowSelector()

            Case Action.PeriodAmountEntry
                KeypadForm.PromptLabel.Text = Selector4Form.Col1List(Selector4Form.ListIndex) & " " & MyLanguage.GetTerm(120, "Period Amount") & " (" & UserAdjustmentTerm() & ")"
                KeypadForm.MaskKeycode = False
                KeypadForm.ShowDialog()
                If KeypadString <> "" Then
                    ' KeypadValue goes to ScaleAdjustPeriodAmount as typed. After column 5 is set,
                    ' PeriodAdjustSelector(MyPeriodUI.Key) refills the form's lists for the same
                    ' period, and then UpdateRefresh redraws the form. An empty entry skips the
                    ' save but still refills and redraws the list.
                    ScaleAdjustPeriodAmount(Selector4Form.KeyList(Selector4Form.ListIndex), KeypadValue)
                    ' For adjustment method AF_TOTAL_ADJUST the typed text is shown unchanged.
                    ' The other methods show one decimal: 12.345 becomes "12.3".
                    If LoggedInUser.AdjustmentMethod = Database.AF_TOTAL_ADJUST Then
                        Selector4Form.Col5List(Selector4Form.ListIndex) = KeypadString
                    Else
                        Selector4Form.Col5List(Selector4Form.ListIndex) = Format(KeypadValue, "####0.0")
                    End If
                End If
                PeriodAdjustSelector(MyPeriodUI.Key)
                Selector4Form.UpdateRefresh()

                ' *******************************************  Pen Counts Reviews ********************************

            Case Action.ShowPenCountHistoryPage
                ' The pen is read only for its Name and Key. The history records at positions 0, 1
                ' and 2 for that key fill the three rows in order: count, short date and short
                ' time of ModificationTime. HistoryForm is shown with ShowDialog, so this dispatch
                ' returns only after that form closes.
                MyPenUI = MyPenUI.ReadRecordByKey(Selector4Form.KeyList(Selector4Form.ListIndex))
                HistoryForm.SetFormLabels(MyLanguage.GetTerm(116, "Pen Count History"), MyPenUI.Name, MyLanguage.GetTerm(117, "Touch to Exit"))
                HistoryForm.SetFormColumns(MyLanguage.GetTerm(109, "Count"), MyLanguage.GetTerm(118, "Date"), MyLanguage.GetTerm(119, "Time"))
                MyPenCountHistoryUI = MyPenCountHistoryUI.ReadRecord(MyPenUI.Key, 0)
                HistoryForm.SetRow1Data(MyPenCountHistoryUI.Count.ToString, MyPenCountHistoryUI.ModificationTime.ToShortDateString, MyPenCountHistoryUI.ModificationTime.ToShortTimeString)
                MyPenCountHistoryUI = MyPenCountHistoryUI.ReadRecord(MyPenUI.Key, 1)
                HistoryForm.SetRow2Data(MyPenCountHistoryUI.Count.ToString, MyPenCountHistoryUI.ModificationTime.ToShortDateString, MyPenCountHistoryUI.ModificationTime.ToShortTimeString)
                MyPenCountHistoryUI = MyPenCountHistoryUI.ReadRecord(MyPenUI.Key, 2)
                HistoryForm.SetRow3Data(MyPenCountHistoryUI.Count.ToString, MyPenCountHistoryUI.ModificationTime.ToShortDateString, MyPenCountHistoryUI.ModificationTime.ToShortTimeString)
                HistoryForm.ShowDialog()

                ' ******************************************* Period Amount Review *************************************

            Case Action.ShowPenPeriodHistoryPage
                ' In the period adjustment list each key is read as a FeedScript key, and
                ' MyFeedScriptUI.Key then picks the period history records. The pen name in the
                ' title comes from column 1 of the list, not from a pen record.
                MyFeedScriptUI = MyFeedScriptUI.ReadRecordByKey(Selector4Form.KeyList(Selector4Form.ListIndex))
                HistoryForm.SetFormLabels(MyLanguage.GetTerm(121, "Pen Period Feeding History"), Selector4Form.Col1List(Selector4Form.ListIndex), MyLanguage.GetTerm(117, "Touch to Exit"))
                HistoryForm.SetFormColumns(UserAdjustmentTerm(), MyLanguage.GetTerm(118, "Date"), MyLanguage.GetTerm(119, "Time"))
                ' DisplayString is set only when AdjustmentMethod matches one of the three cases
                ' below. For any other method, the first row gets the empty string set here and
                ' each later row keeps whatever DisplayString already held.
                DisplayString = ""
                For ListIndex = 0 To 2
                    MyPenPeriodHistoryUI = MyPenPeriodHistoryUI.ReadRecord(MyFeedScriptUI.Key, ListIndex)
                    ' DM_HEAD_ADJUST shows dry matter per head, AF_HEAD_ADJUST as-fed per head,
                    ' and AF_TOTAL_ADJUST the whole as-fed amount truncated. For example,
                    ' AmountAF 2500 over Count 100 shows "25.0" under AF_HEAD_ADJUST, and
                    ' AmountAF 2500.8 shows "2500" under AF_TOTAL_ADJUST.
                    Select Case LoggedInUser.AdjustmentMethod
                        Case Database.DM_HEAD_ADJUST
                            DisplayString = Format(CDbl(MyPenPeriodHistoryUI.AmountDM) / CDbl(MyPenPeriodHistoryUI.Count), "####0.0")
                        Case Database.AF_HEAD_ADJUST
                            DisplayString = Format(CDbl(MyPenPeriodHistoryUI.AmountAF) / CDbl(MyPenPeriodHistoryUI.Count), "####0.0")
                        Case Database.AF_TOTAL_ADJUST
                            DisplayString = CStr(Int(MyPenPeriodHistoryUI.AmountAF))
                    End Select
                    ' The loop counter picks the row setter, so history record 0 fills row 1,
                    ' record 1 fills row 2 and record 2 fills row 3. All three rows show the date
                    ' and time of CompletionTime.
                    Select Case ListIndex
                        Case 0
                            HistoryForm.SetRow1Data(DisplayString, MyPenPeriodHistoryUI.CompletionTime.ToShortDateString, MyPenPeriodHistoryUI.CompletionTime.ToShortTimeString)
                        Case 1
                            HistoryForm.SetRow2Data(DisplayString, MyPenPeriodHistoryUI.CompletionTime.ToShortDateString, MyPenPeriodHistoryUI.CompletionTime.ToShortTimeString)
                        Case 2
                            HistoryForm.SetRow3Data(DisplayString, MyPenPeriodHistoryUI.CompletionTime.ToShortDateString, MyPenPeriodHistoryUI.CompletionTime.ToShortTimeString)
                    End Select
                Next
                HistoryForm.ShowDialog()

                ' ********************************************* Daily Amounts ****************************************

            Case Action.ShowDailyAdjustFeedingSelector
                ' DailyAdjustSelector fills the pen list. The third action opens the daily
                ' history, which reads MyPenUI by the same key, so the keys here are pen keys. An
                ' empty list shows nothing.
                DailyAdjustSelector()
                If Selector4Form.KeyList.Count >= 1 Then
                    Selector4Form.SetFormActions(Action.DailyAmountEntry, Action.PenSearch4, Action.ShowPenDailyHistoryPage)         ' Set Corner Labels
                    Selector4Form.SetFormKeyActions(0, 0, 0)         ' Set Soft, Rew and ff
                    Selector4Form.SetFormKeyTerms("", "", "")
                    Selector4Form.SetFormLabels(MyLanguage.GetTerm(56, "Adjust Daily Feed Amount"), MyLanguage.GetTerm(99, "Touch Pen to Modify"), MyLanguage.GetTerm(115, "Touch Pen for History"))
                    Selector4Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"), "", MyLanguage.GetTerm(101, "Pen ID"), "", UserAdjustmentTerm())
                    Selector4Form.ShowSelector()
                End If

            Case Action.DailyAmountEntry
                KeypadForm.PromptLabel.Text = Selector4Form.Col1List(Selector4Form.ListIndex) & " " & MyLanguage.GetTerm(123, "Daily Amount") & " (" & UserAdjustmentTerm() & ")"
                KeypadForm.MaskKeycode = False
                KeypadForm.ShowDialog()
                If KeypadString <> "" Then
                    ' Here the amount is re-read from the text with Val and narrowed to Single, so
                    ' "12.75" is sent as 12.75; PeriodAmountEntry passes KeypadValue instead.
                    ' Column 5 follows the same display rule as period amounts: the typed text
                    ' under AF_TOTAL_ADJUST, otherwise one decimal, so 8 shows as "8.0".
                    ScaleAdjustDailyAmount(Selector4Form.KeyList(Selector4Form.ListIndex), CSng(Val(KeypadString)))
                    If LoggedInUser.AdjustmentMethod = Database.AF_TOTAL_ADJUST Then
                        Selector4Form.Col5List(Selector4Form.ListIndex) = KeypadString
                    Else
                        Selector4Form.Col5List(Selector4Form.ListIndex) = Format(KeypadValue, "####0.0")
                    End If
                End If
                Selector4Form.UpdateRefresh()

            Case Action.ShowPenDailyHistoryPage
                ' The daily history is keyed by the pen read from the touched row, and it has the
                ' same three-row layout and amount rules as the period history. For example, under
                ' DM_HEAD_ADJUST an AmountDM of 1200 with a Count of 80 shows "15.0".
                MyPenUI = MyPenUI.ReadRecordByKey(Selector4Form.KeyList(Selector4Form.ListIndex))
                HistoryForm.SetFormLabels(MyLanguage.GetTerm(122, "Pen Daily Feeding History"), Selector4Form.Col1List(Selector4Form.ListIndex), MyLanguage.GetTerm(117, "Touch to Exit"))
                HistoryForm.SetFormColumns(UserAdjustmentTerm(), MyLanguage.GetTerm(118, "Date"), MyLanguage.GetTerm(119, "Time"))
                DisplayString = ""
                For ListIndex = 0 To 2
                    MyPenDailyHistoryUI = MyPenDailyHistoryUI.ReadRecord(MyPenUI.Key, ListIndex)
                    Select Case LoggedInUser.AdjustmentMethod
                        Case Database.DM_HEAD_ADJUST
                            DisplayString = Format(CDbl(MyPenDailyHistoryUI.AmountDM) / CDbl(MyPenDailyHistoryUI.Count), "####0.0")
                        Case Database.AF_HEAD_ADJUST
                            DisplayString = Format(CDbl(MyPenDailyHistoryUI.AmountAF) / CDbl(MyPenDailyHistoryUI.Count), "####0.0")
                        Case Database.AF_TOTAL_ADJUST
                            DisplayString = CStr(Int(MyPenDailyHistoryUI.AmountAF))
                    End Select
                    Select Case ListIndex
                        Case 0
                            HistoryForm.SetRow1Data(DisplayString, MyPenDailyHistoryUI.CompletionTime.ToShortDateString, MyPenDailyHistoryUI.CompletionTime.ToShortTimeString)
                        Case 1
                            HistoryForm.SetRow2Data(DisplayString, MyPenDailyHistoryUI.CompletionTime.ToShortDateString, MyPenDailyHistoryUI.CompletionTime.ToShortTimeString)
                        Case 2
                            HistoryForm.SetRow3Data(DisplayString, MyPenDailyHistoryUI.CompletionTime.ToShortDateString, MyPenDailyHistoryUI.CompletionTime.ToShortTimeString)
                    End Select
                Next
                HistoryForm.ShowDialog()

                ' ***************************************** Dry Matter % ******************************************

            Case Action.ShowDryMatterAdjustSelector
                ' The dry matter rows are ingredients. The second action is 0, so this screen has
                ' no pen search; the third action opens the dry matter history for the touched
                ' ingredient.
                DryMatterAdjustSelector()
                If Selector4Form.KeyList.Count >= 1 Then
                    Selector4Form.SetFormActions(Action.DryMatterEntry, 0, Action.ShowDryMatterHistoryPage)
                    Selector4Form.SetFormKeyActions(0, 0, 0)
                    Selector4Form.SetFormKeyTerms("", "", "")
                    Selector4Form.SetFormLabels(MyLanguage.GetTerm(66, "Adjust Dry Matter%"), MyLanguage.GetTerm(124, "Touch Ingredient to Modify"), MyLanguage.GetTerm(125, "Touch Ingredient for History"))
                    Selector4Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"), "", MyLanguage.GetTerm(126, "Location"), "", MyLanguage.GetTerm(127, "DM%"))
                    Selector4Form.ShowSelector()
                End If

            Case Action.DryMatterEntry
                KeypadForm.PromptLabel.Text = MyLanguage.GetTerm(128, "Enter Dry Matter% for") & " " & Selector4Form.Col1List(Selector4Form.ListIndex)
                KeypadForm.MaskKeycode = False
                KeypadForm.ShowDialog()
                ' The accepted range is above 0 up to and including 100, and the value is stored
                ' as a fraction: an entry of 65 is sent as 0.65. Column 5 shows "65.00" only when
                ' ScaleAdjustDM returns True. An empty entry, 0, a negative number or 100.5 all
                ' get the Invalid Entry message.
                If KeypadString <> "" And KeypadValue > 0 AndAlso KeypadValue <= 100 Then
                    If ScaleAdjustDM(Selector4Form.KeyList(Selector4Form.ListIndex), CSng(KeypadValue / 100)) = True Then
                        Selector4Form.Col5List(Selector4Form.ListIndex) = Format(KeypadValue, "##0.00")
                    End If
                Else
                    Beep()
                    DialogForm.ShowModalMessage(MyLanguage.GetTerm(181, "Invalid Entry"))
                End If
                Selector4Form.UpdateRefresh()

                ' ************************************* Dry Matter Review ****************************************

            Case Action.ShowDryMatterHistoryPage
                ' PercentDM is a fraction and is multiplied by 100 for display, so 0.655 shows as
                ' "65.50". Rows 1 to 3 come from the ingredient's history records 0 to 2.
                MyIngredientUI = MyIngredientUI.ReadRecordByKey(Selector4Form.KeyList(Selector4Form.ListIndex))
                HistoryForm.SetFormLabels(MyLanguage.GetTerm(129, "Ingredient Dry Matter History"), MyIngredientUI.Name, MyLanguage.GetTerm(117, "Touch to Exit"))
                HistoryForm.SetFormColumns(MyLanguage.GetTerm(127, "DM%"), MyLanguage.GetTerm(118, "Date"), MyLanguage.GetTerm(119, "Time"))
                MyDMHistoryUI = MyDMHistoryUI.ReadRecord(MyIngredientUI.Key, 0)
                HistoryForm.SetRow1Data(Format(MyDMHistoryUI.PercentDM * 100, "##0.00"), MyDMHistoryUI.ModificationTime.ToShortDateString, MyDMHistoryUI.ModificationTime.ToShortTimeString)
                MyDMHistoryUI = MyDMHistoryUI.ReadRecord(MyIngredientUI.Key, 1)
                HistoryForm.SetRow2Data(Format(MyDMHistoryUI.PercentDM * 100, "##0.00"), MyDMHistoryUI.ModificationTime.ToShortDateString, MyDMHistoryUI.ModificationTime.ToShortTimeString)
                MyDMHistoryUI = MyDMHistoryUI.ReadRecord(MyIngredientUI.Key, 2)
                HistoryForm.SetRow3Data(Format(MyDMHistoryUI.PercentDM * 100, "##0.00"), MyDMHistoryUI.ModificationTime.ToShortDateString, MyDMHistoryUI.ModificationTime.ToShortTimeString)
                HistoryForm.ShowDialog()

                ' ********************************************** Recipe Ingredient Swap ******************************************

            Case Action.ShowSingleRecipeAdjustSelector
                ' A single-recipe swap takes three picks: a recipe, an ingredient in it, and the
                ' replacement. The first two are saved in MyRecipeUI and MyIngredientUI, because
                ' each later step refills the selector lists and the earlier keys are lost. A
                ' recipe list of one skips straight to its ingredients.
                SingleRecipeChangeSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowSingleRecipeIngredientSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(58, "Recipe Ingredient Swap"), MyLanguage.GetTerm(143, "Touch Recipe to Modify"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(113, "Recipe"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowSingleRecipeIngredientSelector)
                End If

            Case Action.ShowSingleRecipeIngredientSelector
                ' The recipe must be read before SingleRecipeIngredientSelector runs, because that
                ' call replaces Selector8Form's recipe rows with the recipe's ingredients. One
                ' ingredient goes straight to the replacement list. Escape returns to the recipe
                ' list.
                MyRecipeUI = MyRecipeUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                SingleRecipeIngredientSelector(MyRecipeUI.Key)
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowSingleRecipeIngredientSwapSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowSingleRecipeAdjustSelector)
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetFormLabels(MyRecipeUI.Name & " · " & MyLanguage.GetTerm(144, "Ingredient Swap"), MyLanguage.GetTerm(124, "Touch Ingredient to Modify"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(48, "Ingredient"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowSingleRecipeIngredientSwapSelector)
                End If

            Case Action.ShowSingleRecipeIngredientSwapSelector
                MyIngredientUI = MyIngredientUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ' RecipeIngredientSwapSelector gets the ingredient to replace and fills
                ' Selector4Form with the candidates. Escape here goes back to the start of the
                ' swap flow, not to the ingredient list.
                RecipeIngredientSwapSelector(MyIngredientUI.Key)
                Selector4Form.SetFormActions(Action.SwapSingleRecipeIngredient, 0, 0)
                Selector4Form.SetFormKeyActions(0, 0, Action.ShowSingleRecipeAdjustSelector)
                Selector4Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector4Form.SetFormLabels(MyRecipeUI.Name & " · " & MyLanguage.GetTerm(144, "Ingredient Swap"), MyLanguage.GetTerm(124, "Touch Ingredient to Modify"), "")
                Selector4Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"), "", MyLanguage.GetTerm(126, "Location"), "", MyLanguage.GetTerm(145, "Assigned"))
                Selector4Form.ShowSelector()

            Case Action.SwapSingleRecipeIngredient
                ' ScaleSwapIngredientInRecipe gets three keys: the saved recipe, the saved
                ' ingredient and the touched replacement. The flow then restarts at the recipe
                ' list, so several swaps can be made in a row.
                ScaleSwapIngredientInRecipe(MyRecipeUI.Key, MyIngredientUI.Key, Selector4Form.KeyList(Selector4Form.ListIndex))
                ProcessAction(Action.ShowSingleRecipeAdjustSelector)

            Case Action.SwapIngredientForAllRecipeSelector
                ' The all-recipe swap takes two picks, the ingredient and then its replacement. It
                ' uses the same candidate list as the single-recipe swap, but the final step
                ' applies to every recipe and ends at the adjustment menu.
                AllRecipeSwapIngredients()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowAllRecipeIngredientSwapSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(60, "Swap Ingredient for All Recipes"), MyLanguage.GetTerm(124, "Touch Ingredient to Modify"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(48, "Ingredient"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowAllRecipeIngredientSwapSelector)
                End If

            Case Action.ShowAllRecipeIngredientSwapSelector
                MyIngredientUI = MyIngredientUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ' The candidate list is the one RecipeIngredientSwapSelector builds for the
                ' single-recipe swap. Only the column 5 heading and the completing action,
                ' SwapAllRecipeIngredients, differ. Escape returns to the ingredient list.
                RecipeIngredientSwapSelector(MyIngredientUI.Key)
                Selector4Form.SetFormActions(Action.SwapAllRecipeIngredients, 0, 0)
                Selector4Form.SetFormKeyActions(0, 0, Action.SwapIngredientForAllRecipeSelector)
                Selector4Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector4Form.SetFormLabels(MyLanguage.GetTerm(60, "Swap Ingredient for All Recipes"), MyLanguage.GetTerm(124, "Touch Ingredient to Modify"), "")
                Selector4Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"), "", MyLanguage.GetTerm(126, "Location"), "", MyLanguage.GetTerm(146, "Selected"))
                Selector4Form.ShowSelector()

            Case Action.SwapAllRecipeIngredients
                ScaleSwapIngredientInAllRecipes(MyIngredientUI.Key, Selector4Form.KeyList(Selector4Form.ListIndex))
                ProcessAction(Action.ShowAdjustmentMenu)

                ' ********************************************** Recipe Ingredient Order Change ******************************************

            Case Action.ShowIngredientOrderRecipeSelector
                ' The order change starts from a recipe list; a single recipe goes straight to its
                ' ingredient order list.
                IngredientOrderRecipeSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowRecipeIngredientOrderSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(62, "Change Recipe Ingredient Order"), MyLanguage.GetTerm(143, "Touch Recipe to Modify"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(113, "Recipe"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowRecipeIngredientOrderSelector)
                End If

            Case Action.ShowRecipeIngredientOrderSelector
                ' The recipe is read from Selector8Form here, and IngredientOrderEntry dispatches
                ' this case again after each change. That re-read works only while Selector8Form
                ' still holds the recipe list at the same ListIndex; the order list itself uses
                ' Selector4Form, so between the two touches only something that refills
                ' Selector8Form would break it. Escape returns to the recipe list.
                MyRecipeUI = MyRecipeUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                RecipeIngredientOrderSelector(MyRecipeUI.Key)
                Selector4Form.SetFormActions(Action.IngredientOrderEntry, 0, 0)
                Selector4Form.SetFormKeyActions(0, 0, Action.ShowIngredientOrderRecipeSelector)
                Selector4Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector4Form.SetFormLabels(MyRecipeUI.Name & " · " & MyLanguage.GetTerm(74, "Ingredient Order Swap"), MyLanguage.GetTerm(124, "Touch Ingredient to Modify"), "")
                Selector4Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"), "", MyLanguage.GetTerm(126, "Location"), "", MyLanguage.GetTerm(147, "Order"))
                Selector4Form.ShowSelector()

            Case Action.IngredientOrderEntry
                KeypadForm.PromptLabel.Text = MyLanguage.GetTerm(128, "Enter New Mix Order for") & " " & Selector4Form.Col1List(Selector4Form.ListIndex)
                KeypadForm.MaskKeycode = False
                KeypadForm.ShowDialog()
                If KeypadString <> "" Then
                    ' CInt rounds to the nearest whole number, with halves going to the even
                    ' number, so 2.5 becomes 2 and 3.5 becomes 4. After the change the order list
                    ' is rebuilt through a nested dispatch, and UpdateRefresh then runs on every
                    ' path, including an empty entry.
                    ScaleRecipeMixOrderChange(Selector4Form.KeyList(Selector4Form.ListIndex), CInt(KeypadValue))
                    ProcessAction(Action.ShowRecipeIngredientOrderSelector)
                End If
                Selector4Form.UpdateRefresh()

                ' ********************************************** Weigh to + Weights Change ******************************************

            Case Action.ShowAlternateRecipeSelector
                ' This recipe list has no one-row shortcut; it is shown whatever
                ' AlternateRecipeSelector returns. Touching a recipe opens the list of candidate
                ' alternates for it.
                AlternateRecipeSelector()
                Selector8Form.SetFormActions(Action.ShowAlternateRecipeSwapSelector, 0, 0)
                Selector8Form.SetFormKeyActions(0, 0, 0)
                Selector8Form.SetFormKeyTerms("", "", "")
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(64, "Alternate Recipes"), MyLanguage.GetTerm(143, "Touch Recipe to Modify"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(113, "Recipe"))
                Selector8Form.ShowSelector(True)

            Case Action.ShowAlternateRecipeSwapSelector
                MyRecipeUI = MyRecipeUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ' MyRecipeUI keeps the recipe, and SwapAlternateRecipe later pairs it with the
                ' touched candidate's key. Escape returns to the recipe list.
                RecipeAlternateSwapSelector(MyRecipeUI.Key)
                Selector4Form.SetFormActions(Action.SwapAlternateRecipe, 0, 0)
                Selector4Form.SetFormKeyActions(0, 0, Action.ShowAlternateRecipeSelector)
                Selector4Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector4Form.SetFormLabels(MyRecipeUI.Name & " · " & MyLanguage.GetTerm(75, "Recipe Alternate"), MyLanguage.GetTerm(130, "Touch Recipe to Select"), "")
                Selector4Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"), "", MyLanguage.GetTerm(145, "Assigned"), "", "")
                Selector4Form.ShowSelector()

            Case Action.SwapAlternateRecipe
                ' After ScaleAssignAlternateRecipe the recipe list is shown again, so alternates
                ' for several recipes can be set in a row.
                ScaleAssignAlternateRecipe(MyRecipeUI.Key, Selector4Form.KeyList(Selector4Form.ListIndex))
                ProcessAction(Action.ShowAlternateRecipeSelector)

                ' ************************************************** Batch Loading ****************************************

            Case Action.ShowBatchPremixSelector
                ' ResetBatonData runs at the start of each of the three batch selectors (premix,
                ' recipe and ingredient), before their lists are filled. A premix list of one
                ' recipe skips straight to the start page.
                ResetBatonData()
                BatchPremixSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowPremixStartPage, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(57, "Batch Premix Load"), MyLanguage.GetTerm(130, "Touch Recipe to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowPremixStartPage)
                End If

            Case Action.ShowBatchRecipeSelector
                ResetBatonData()
                BatchRecipeSelector()
                ' The recipe and ingredient batch selectors name each other as their second
                ' action, so the user can switch between the two lists. Neither has a one-row
                ' shortcut.
                Selector8Form.SetFormActions(Action.ShowBatchRecipeStartPage, Action.ShowBatchIngredientSelector, 0)
                Selector8Form.SetFormKeyActions(0, 0, 0)
                Selector8Form.SetFormKeyTerms("", "", "")
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(59, "Batch Load by Recipe"), MyLanguage.GetTerm(130, "Touch Recipe to Select"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                Selector8Form.ShowSelector(True)

            Case Action.ShowBatchIngredientSelector
                ResetBatonData()
                BatchIngredientSelector(True)
                Selector8Form.SetFormActions(Action.ShowBatchIngredientStartPage, Action.ShowBatchRecipeSelector, 0)
                Selector8Form.SetFormKeyActions(0, 0, 0)
                Selector8Form.SetFormKeyTerms("", "", "")
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(61, "Ingredient Batch Load"), MyLanguage.GetTerm(162, "Touch Ingredient to Load"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                Selector8Form.ShowSelector(True)

            Case Action.ShowPremixStartPage

                ' The premix target is MaximumRecipeLoad scaled by the recipe's DensityFactor and
                ' rounded by CInt: 10000 × 0.75 = 7500. A result below MinimumPremixLoad is raised
                ' to it, so 10000 × 0.15 = 1500 becomes 2000 when the minimum is 2000.
                ' MaxBatchSize is the scaled value without that raise. The premix ingredient is
                ' the recipe's PremixMasterKey.
                MyRecipeUI = MyRecipeUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ActiveLoad.RecipeKey = MyRecipeUI.Key
                ActiveLoad.RecipeName = MyRecipeUI.Name
                ActiveLoad.RecipeDensity = MyRecipeUI.DensityFactor
                ActiveLoad.IngredientKey = MyRecipeUI.PremixMasterKey
                ActiveLoad.LoadingOperation = LoadingOperationType.BatchPremixLoad
                ActiveLoad.TargetAF = CInt(BaseEquipment.MaximumRecipeLoad * MyRecipeUI.DensityFactor)
                If ActiveLoad.TargetAF < BaseEquipment.MinimumPremixLoad Then
                    ActiveLoad.TargetAF = BaseEquipment.MinimumPremixLoad
                End If
                ActiveLoad.MaxBatchSize = CInt(BaseEquipment.MaximumRecipeLoad * MyRecipeUI.DensityFactor)
                MixStartForm.SetFormLabels(MyLanguage.GetTerm(57, "Batch Premix Load"), MyLanguage.GetTerm(138, "Confirm Batch Load"))
                MixStartForm.SetLoadDetailLabels(MyRecipeUI.Name, ActiveLoad.TargetAF.ToString, "", "")
                ' The start form gets three actions: return to the mix menu, start the load, and
                ' AdjustBatchSize, which checks new sizes against the bounds set above.
                MixStartForm.SetFormActions(Action.ShowMixMenu, Action.StartBatchPremixLoad, Action.AdjustBatchSize)
                MixStartForm.ShowStartForm(4)

            Case Action.ShowBatchRecipeStartPage
                ' Same computation as the premix page, but marked BatchRecipeLoad and raised to
                ' MinimumRecipeLoad: with a minimum of 3000, 10000 × 0.2 = 2000 becomes 3000.
                MyRecipeUI = MyRecipeUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ActiveLoad.RecipeKey = MyRecipeUI.Key
                ActiveLoad.RecipeName = MyRecipeUI.Name
                ActiveLoad.RecipeDensity = MyRecipeUI.DensityFactor
                ActiveLoad.TargetAF = CInt(BaseEquipment.MaximumRecipeLoad * MyRecipeUI.DensityFactor)
                ActiveLoad.LoadingOperation = LoadingOperationType.BatchRecipeLoad
                If ActiveLoad.TargetAF < BaseEquipment.MinimumRecipeLoad Then
                    ActiveLoad.TargetAF = BaseEquipment.MinimumRecipeLoad
                End If
                ActiveLoad.MaxBatchSize = CInt(BaseEquipment.MaximumRecipeLoad * MyRecipeUI.DensityFactor)
                MixStartForm.SetFormLabels(MyLanguage.GetTerm(59, "Batch Load by Recipe"), MyLanguage.GetTerm(138, "Confirm Batch Load"))
                MixStartForm.SetLoadDetailLabels(MyRecipeUI.Name, ActiveLoad.TargetAF.ToString, "", "")
                MixStartForm.SetFormActions(Action.ShowMixMenu, Action.StartBatchRecipeLoad, Action.AdjustBatchSize)
                MixStartForm.ShowStartForm(5)

            Case Action.ShowBatchIngredientStartPage
                ' An ingredient batch has no recipe. RecipeDensity is 0, and both TargetAF and
                ' MaxBatchSize are MaximumRecipeLoad unscaled, so this page starts at the largest
                ' size AdjustBatchSize accepts.
                MyIngredientUI = MyIngredientUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ActiveLoad.IngredientKey = MyIngredientUI.Key
                ActiveLoad.IngredientName = MyIngredientUI.Name
                ActiveLoad.RecipeDensity = 0
                ActiveLoad.LoadingOperation = LoadingOperationType.BatchIngredientLoad
                ActiveLoad.TargetAF = BaseEquipment.MaximumRecipeLoad
                ActiveLoad.MaxBatchSize = BaseEquipment.MaximumRecipeLoad
                MixStartForm.SetFormLabels(MyLanguage.GetTerm(61, "Ingredient Batch Load"), MyLanguage.GetTerm(138, "Confirm Batch Load"))
                MixStartForm.SetLoadDetailLabels(MyIngredientUI.Name, ActiveLoad.TargetAF.ToString, "", "")
                MixStartForm.SetFormActions(Action.ShowMixMenu, Action.StartBatchIngredientLoad, Action.AdjustBatchSize)
                MixStartForm.ShowStartForm(6)

            Case Action.ShowBatchAutoSizeStartPage
                ' The auto-size page sets no LoadingOperation and applies no minimum. It keeps the
                ' AutoSizeFirstIngredientLoad or AutoSizeBalanceLoad chosen in
                ' ShowBatchAutoSizeIngredientSelector, and AdjustBatchSize then checks new sizes
                ' against MinimumRecipeLoad.
                MyRecipeUI = MyRecipeUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ActiveLoad.RecipeKey = MyRecipeUI.Key
                ActiveLoad.RecipeName = MyRecipeUI.Name
                ActiveLoad.RecipeDensity = MyRecipeUI.DensityFactor
                ActiveLoad.TargetAF = CInt(BaseEquipment.MaximumRecipeLoad * MyRecipeUI.DensityFactor)
                ActiveLoad.MaxBatchSize = CInt(BaseEquipment.MaximumRecipeLoad * MyRecipeUI.DensityFactor)
                MixStartForm.SetFormLabels(MyLanguage.GetTerm(63, "Auto Sizing Batch Load"), MyLanguage.GetTerm(138, "Confirm Batch Load"))
                MixStartForm.SetLoadDetailLabels(MyRecipeUI.Name, ActiveLoad.TargetAF.ToString, "", "")
                MixStartForm.SetFormActions(Action.ShowMixMenu, Action.StartBatchAutoSizeLoad, Action.AdjustBatchSize)
                MixStartForm.ShowStartForm(5)

            Case Action.ShowBatchByPenListStartPage
                ' This page reads MyRecipeUI and ActiveLoad as left by
                ' ShowBatchByPenListPenSelector and the pen toggles. Its third action returns to
                ' the pen list instead of adjusting the batch size.
                MixStartForm.SetFormLabels(MyLanguage.GetTerm(165, "Batch by Pen List"), MyLanguage.GetTerm(138, "Confirm Batch Load"))
                MixStartForm.SetLoadDetailLabels(MyRecipeUI.Name, ActiveLoad.TargetAF.ToString, ActiveLoad.FreeCapacity.ToString, BatchPenListString())
                MixStartForm.SetFormActions(Action.ShowMixMenu, Action.StartBatchByPenListLoad, Action.ShowBatchByPenListPenSelector)
                MixStartForm.ShowStartForm(7)

            Case Action.AdjustBatchSize
                KeypadForm.PromptLabel.Text = MyLanguage.GetTerm(139, "Enter New Batch Size")
                KeypadForm.MaskKeycode = False
                KeypadForm.ShowDialog()
                If KeypadString <> "" Then
                    ' Premix loads are checked against MinimumPremixLoad, and every other
                    ' operation against MinimumRecipeLoad; the upper bound is always MaxBatchSize.
                    ' With a MaxBatchSize of 7500 and a minimum of 2000, an entry of 5000.8 is
                    ' stored as 5000 and the start form is refreshed. Entries of 8000 or 1500 beep
                    ' with Batch Target Amount Error and keep the old target. An empty entry
                    ' changes nothing.
                    If ActiveLoad.LoadingOperation = LoadingOperationType.BatchPremixLoad Then
                        If KeypadValue >= BaseEquipment.MinimumPremixLoad AndAlso KeypadValue <= ActiveLoad.MaxBatchSize Then
                            ActiveLoad.TargetAF = CInt(Int(KeypadValue))
                            MixStartForm.RefreshStartForm()
                        Else
                            Beep()
                            DialogForm.ShowModalMessage(MyLanguage.GetTerm(140, "Batch Target Amount Error"))
                        End If
                    Else
                        If KeypadValue >= BaseEquipment.MinimumRecipeLoad AndAlso KeypadValue <= ActiveLoad.MaxBatchSize Then
                            ActiveLoad.TargetAF = CInt(Int(KeypadValue))
                            MixStartForm.RefreshStartForm()
                        Else
                            Beep()
                            DialogForm.ShowModalMessage(MyLanguage.GetTerm(140, "Batch Target Amount Error"))
                        End If
                    End If
                End If

            Case Action.ShowBatchAutoSizeIngredientSelector
                ' The yes/no answer sets the loading operation for the rest of the auto-size flow.
                ' Yes gives AutoSizeFirstIngredientLoad, and the list asks for the ingredient to
                ' load. No gives AutoSizeBalanceLoad, and the list asks for the loaded ingredient.
                ' A single ingredient skips the list.
                If DialogForm.ShowModalChoice(MyLanguage.GetTerm(160, "Load the Autosize Ingredient Now?")) Then
                    ActiveLoad.LoadingOperation = LoadingOperationType.AutoSizeFirstIngredientLoad
                Else
                    ActiveLoad.LoadingOperation = LoadingOperationType.AutoSizeBalanceLoad
                End If
                AutoBatchIngredientSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowBatchAutoSizeRecipeSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    If ActiveLoad.LoadingOperation = LoadingOperationType.AutoSizeBalanceLoad Then
                        Selector8Form.SetFormLabels(MyLanguage.GetTerm(63, "Auto Sizing Batch Load"), MyLanguage.GetTerm(161, "Touch Loaded Ingredient"))
                    Else
                        Selector8Form.SetFormLabels(MyLanguage.GetTerm(63, "Auto Sizing Batch Load"), MyLanguage.GetTerm(162, "Touch Ingredient to Load"))
                    End If
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                    Selector8Form.ShowSelector(False)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowBatchAutoSizeRecipeSelector)
                End If

            Case Action.ShowBatchAutoSizeRecipeSelector
                ' The chosen ingredient is kept in both IngredientKey and AutoSizeIngredientKey,
                ' and its key is passed to AutoBatchRecipeSelector. Escape dispatches
                ' ShowBatchAutoSizeIngredientSelector, which asks the yes/no question again. A
                ' single recipe goes straight to the start page.
                MyIngredientUI = MyIngredientUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ActiveLoad.IngredientKey = MyIngredientUI.Key
                ActiveLoad.AutoSizeIngredientKey = MyIngredientUI.Key
                ActiveLoad.IngredientName = MyIngredientUI.Name
                AutoBatchRecipeSelector(MyIngredientUI.Key)
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowBatchAutoSizeStartPage, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowBatchAutoSizeIngredientSelector)
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(63, "Auto Sizing Batch Load"), MyLanguage.GetTerm(130, "Touch Recipe to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowBatchAutoSizeStartPage)
                End If

            Case Action.ShowBatchByPenListRecipeSelector
                ' A RecipeKey of 0 marks a fresh pen-list batch. ShowBatchByPenListPenSelector
                ' reads the recipe from Selector8Form only when it finds 0. When the start page
                ' sends the user back to the pen list, the recipe is kept, even though
                ' Selector8Form by then lists pens.
                ActiveLoad.RecipeKey = 0
                PenBatchRecipeSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowBatchByPenListPenSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowMixMenu)
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(165, "Batch by Pen List"), MyLanguage.GetTerm(130, "Touch Recipe to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowBatchByPenListPenSelector)
                End If

            Case Action.ShowBatchByPenListPenSelector
                ' On a fresh entry the batch starts empty. TargetAF is 0, and FreeCapacity is
                ' MaximumRecipeLoad × DensityFactor, so 10000 × 0.8 gives 8000. ResetDisplayIndex
                ' runs only on this fresh entry.
                If ActiveLoad.RecipeKey = 0 Then        ' If batching by pen list from menu
                    MyRecipeUI = MyRecipeUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                    ActiveLoad.RecipeKey = MyRecipeUI.Key
                    ActiveLoad.RecipeName = MyRecipeUI.Name
                    ActiveLoad.RecipeDensity = MyRecipeUI.DensityFactor
                    ActiveLoad.TargetAF = 0
                    ActiveLoad.FreeCapacity = CInt(BaseEquipment.MaximumRecipeLoad * MyRecipeUI.DensityFactor)
                    Selector8Form.ResetDisplayIndex()
                End If
                PenBatchPenSelector()
                ' With no pens left, the user is told all loads are complete and is sent to the
                ' mix menu. Once PenLoadList has entries, the subtitle lists them through
                ' BatchPenListString instead of the plain prompt.
                If Selector8Form.KeyList.Count > 0 Then
                    Selector8Form.SetFormActions(Action.BatchByPenListTogglePen, Action.PenSearch8, Action.ShowBatchByPenListStartPage)
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowBatchByPenListRecipeSelector)
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    If PenLoadList.Count > 0 Then
                        Selector8Form.SetFormLabels(MyLanguage.GetTerm(165, "Batch by Pen List"), MyLanguage.GetTerm(135, "Pens") & ":" & BatchPenListString())
                    Else
                        Selector8Form.SetFormLabels(MyLanguage.GetTerm(165, "Batch by Pen List"), MyLanguage.GetTerm(84, "Touch Pen to Select"))
                    End If
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name") & " / " & MyLanguage.GetTerm(167, "Amount"))
                    Selector8Form.ShowSelector(True)
                Else
                    DialogForm.ShowModalMessage(MyLanguage.GetTerm(207, "All Loads Complete"))
                    ProcessAction(Action.ShowMixMenu)
                End If

            Case Action.BatchByPenListTogglePen
                ' ModifyBatchByPenList gets the touched pen's key and its ValueList amount. The
                ' start page then shows ActiveLoad.TargetAF, FreeCapacity and the pen list string
                ' as they stand after that call.
                ModifyBatchByPenList(Selector8Form.KeyList(Selector8Form.ListIndex), Selector8Form.ValueList(Selector8Form.ListIndex))
                ProcessAction(Action.ShowBatchByPenListStartPage)

            Case Action.PenSearch8
                KeypadForm.PromptLabel.Text = MyLanguage.GetTerm(107, "Enter Pen Number")
                KeypadForm.MaskKeycode = False
                KeypadForm.ShowDialog()
                If KeypadString <> "" Then
                    SearchIndex = 0
                    ListIndex = -1
                    ' Same scan as PenSearch4 with pages of eight: index 13 gives ListIndex Int(13
                    ' / 8) * 8 = 8 and RowIndex 5. As with PenSearch4, the first match wins, and
                    ' Refresh runs on every path.
                    While ListIndex = -1 And SearchIndex <= Selector8Form.SearchList.Count - 1
                        If Selector8Form.SearchList(SearchIndex) = KeypadString Then
                            ListIndex = (Int(SearchIndex / 8) * 8)
                            RowIndex = SearchIndex Mod 8
                        End If
                        SearchIndex = SearchIndex + 1
                    End While
                    If ListIndex > -1 Then
                        Selector8Form.SearchRefresh(ListIndex, RowIndex)
                    Else
                        Beep()
                        DialogForm.ShowModalMessage(MyLanguage.GetTerm(106, "Pen Not Found"))
                    End If
                End If
                Selector8Form.Refresh()

            Case Action.StartBatchPremixLoad
                ' The premix, recipe, ingredient and pen-list batch starts all follow the same
                ' order: log with ActiveLoad, activate load control and tare, run the operation's
                ' Initialize call, set the ingredient on LoadForm, then show LoadForm with the
                ' operation's title.
                LogUserAction("Starting batch premix load", ActiveLoad)
                ActivateLoadControlAndTare()
                InitializeBatchPremixLoad()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(57, "Batch Premix Load"))

            Case Action.StartBatchRecipeLoad
                LogUserAction("Starting batch recipe load", ActiveLoad)
                ActivateLoadControlAndTare()
                InitializeBatchRecipeLoad()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(59, "Batch Load by Recipe"))

            Case Action.StartBatchIngredientLoad
                LogUserAction("Starting batch ingredient load", ActiveLoad)
                ActivateLoadControlAndTare()
                InitializeBatchIngredientLoad()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(61, "Ingredient Batch Load"))

            Case Action.StartBatchAutoSizeLoad
                LogUserAction("Starting batch auto size load", ActiveLoad)
                ' A first-ingredient auto-size load tares and initializes the ingredient load. A
                ' balance load skips ActivateLoadControlAndTare; it restarts StartTime, sets
                ' BatchRecipeDrop and clears LoadForm's drop state before initializing the recipe
                ' load.
                If ActiveLoad.LoadingOperation = LoadingOperationType.AutoSizeFirstIngredientLoad Then
                    ActivateLoadControlAndTare()
                    InitializeBatchAutoSizeIngredientLoad()
                Else
                    ' A new load all the same: the ingredient already loaded is part of it.
                    ActiveLoad.StartTime = Now
                    ActiveLoad.DroppingOperation = DroppingOperationType.BatchRecipeDrop
                    LoadForm.ClearDropState()
                    InitializeBatchAutoSizeRecipeLoad()
                End If
                ' In both paths LoadForm is shown only if the initialization left MixOperation at
                ' something other than NoMixing.
                If ActiveLoad.MixOperation <> MixOperationType.NoMixing Then
                    LoadForm.SetLoadFormIngredient()
                    LoadForm.ShowLoadForm(MyLanguage.GetTerm(63, "Auto Sizing Batch Load"))
                End If

            Case Action.StartBatchByPenListLoad
                LogUserAction("Starting batch by pen list load", ActiveLoad)
                ActivateLoadControlAndTare()
                InitializeBatchByPenListLoad()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(165, "Batch by Pen List"))

            Case Action.ShowBatchPremixDropSelector
                ' With more than one premix location the user picks one. With one or fewer,
                ' ListIndex 0 goes straight to SetPremixDropLocation. SingleDropLocation records
                ' which of the two paths was taken.
                PremixDropLocations()
                If Selector8Form.KeyList.Count > 1 Then
                    ActiveLoad.SingleDropLocation = False
                    Selector8Form.SetFormActions(Action.SetPremixDropLocation, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(173, "Batch Premix Drop"), MyLanguage.GetTerm(172, "Touch Location to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(126, "Location"))
                    Selector8Form.HideNavIcons()
                    Selector8Form.ShowSelector(True)
                Else
                    ActiveLoad.SingleDropLocation = True
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.SetPremixDropLocation)
                End If

            Case Action.SetPremixDropLocation
                ' The drop is initialized with the touched location key, and LoadForm is told the
                ' current drop location before it is shown.
                InitializeBatchPremixDrop(Selector8Form.KeyList(Selector8Form.ListIndex))
                LoadForm.SetCurrentDropLocation()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(173, "Batch Premix Drop"))

            Case Action.ShowBatchPenDropSelector
                ' Same rule as the premix drop, with the pen search as the second action.
                ' SetPenDropLocation initializes the pen drop for the chosen key in the same way.
                PenDropLocations()
                If Selector8Form.KeyList.Count > 1 Then
                    ActiveLoad.SingleDropLocation = False
                    Selector8Form.SetFormActions(Action.SetPenDropLocation, Action.PenSearch8, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(174, "Batch Pen Drop"), MyLanguage.GetTerm(172, "Touch Location to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(126, "Location"))
                    Selector8Form.HideNavIcons()
                    Selector8Form.ShowSelector(True)
                Else
                    ActiveLoad.SingleDropLocation = True
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.SetPenDropLocation)
                End If

            Case Action.SetPenDropLocation
                InitializeBatchPenDrop(Selector8Form.KeyList(Selector8Form.ListIndex))
                LoadForm.SetCurrentDropLocation()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(173, "Batch Pen Drop"))


            Case Action.StartHandoffPremixLoad
                ' The handoff starts take the target from BatonKey, converted with CInt, and the
                ' recipe key from BatonRecipe; the ingredient handoff puts BatonRecipe into
                ' IngredientKey instead. None of the three handoff starts calls LogUserAction; the
                ' menu-driven batch starts do.
                ActiveLoad.TargetAF = CInt(ActiveLoad.BatonKey)
                ActiveLoad.RecipeKey = ActiveLoad.BatonRecipe
                ActivateLoadControlAndTare()
                InitializeBatchPremixLoad()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(57, "Batch Premix Load"))

            Case Action.StartHandoffRecipeLoad
                ActiveLoad.TargetAF = CInt(ActiveLoad.BatonKey)
                ActiveLoad.RecipeKey = ActiveLoad.BatonRecipe
                ActivateLoadControlAndTare()
                InitializeBatchRecipeLoad()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(59, "Batch Load"))

            Case Action.StartHandoffIngredientLoad
                ActiveLoad.TargetAF = CInt(ActiveLoad.BatonKey)
                ActiveLoad.IngredientKey = ActiveLoad.BatonRecipe
                ActivateLoadControlAndTare()
                InitializeBatchIngredientLoad()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(61, "Ingredient Batch Load"))

                ' ************************************************** Scripted Loading ****************************************

            Case Action.AutoScriptPeriodSelector
                ' When the alias equipment type is MobileDrop, picking a period leads into the
                ' delivery flow through SetDeliveryPeriod, with Manual Load titles. Otherwise it
                ' leads to the automatic script start page. The one-period shortcut makes the same
                ' split.
                PeriodSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    If ReadAliasEquipmentType() = EquipmentType.MobileDrop Then
                        Selector8Form.SetFormActions(Action.SetDeliveryPeriod, 0, 0)
                        Selector8Form.SetFormLabels(MyLanguage.GetTerm(51, "Manual Load"), MyLanguage.GetTerm(112, "Touch Period to Select"))
                    Else
                        Selector8Form.SetFormActions(Action.ShowAutoScriptStartPage, 0, 0)
                        Selector8Form.SetFormLabels(MyLanguage.GetTerm(49, "Automatic Load"), MyLanguage.GetTerm(112, "Touch Period to Select"))
                    End If
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    If ReadAliasEquipmentType() = EquipmentType.MobileDrop Then
                        ProcessAction(Action.SetDeliveryPeriod)
                    Else
                        ProcessAction(Action.ShowAutoScriptStartPage)
                    End If
                End If

            Case Action.ManualScriptPeriodSelector
                ' The manual, by-pen and balance-due period selectors follow the same one-period
                ' shortcut; they differ only in the action that follows and in their titles.
                PeriodSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowManualLoadSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(51, "Manual Load"), MyLanguage.GetTerm(112, "Touch Period to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowManualLoadSelector)
                End If

            Case Action.ScriptByPenPeriodSelector
                PeriodSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowPenLoadPenSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(53, "Load By Pen"), MyLanguage.GetTerm(112, "Touch Period to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowPenLoadPenSelector)
                End If

            Case Action.BalanceDuePeriodSelector
                PeriodSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.BalanceDuePenPage, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(167, "Amount Due") & " / " & MyLanguage.GetTerm(186, "Periods"), MyLanguage.GetTerm(112, "Touch Period to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.BalanceDuePenPage)
                End If


            Case Action.BalanceDuePenPage
                ' Unlike the other scripted screens, this one always takes PeriodKey from the
                ' touched row. The script list is rebuilt and the pens still due are listed. No
                ' first action is set, so this screen only offers the pen search and Escape back
                ' to the periods. An empty list means all loads are complete.
                ActiveLoad.PeriodKey = Selector8Form.KeyList(Selector8Form.ListIndex)
                MyPeriodUI = MyPeriodUI.ReadRecordByKey(ActiveLoad.PeriodKey)
                MyLoadScripter.BuildScriptedLoadList()
                MyLoadScripter.PopulateBalanceDuePenLoads()
                If Selector4Form.KeyList.Count >= 1 Then
                    Selector4Form.SetFormActions(0, Action.PenSearch4, 0)   ' Set Corner Labels
                    Selector4Form.SetFormKeyActions(0, 0, Action.BalanceDuePeriodSelector)         ' Set Soft, Rew and ff
                    Selector4Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector4Form.SetFormLabels(MyLanguage.GetTerm(167, "Amount Due") & " / " & MyLanguage.GetTerm(135, "Pens"), MyPeriodUI.Name, "")
                    Selector4Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"), MyLanguage.GetTerm(101, "Pen ID"), MyLanguage.GetTerm(113, "Recipe"), MyLanguage.GetTerm(119, "Time"), MyLanguage.GetTerm(120, "Period Amount"))
                    Selector4Form.ShowSelector()
                Else
                    DialogForm.ShowModalMessage(MyLanguage.GetTerm(207, "All Loads Complete"))
                    ProcessAction(Action.ShowMixMenu)
                End If

            Case Action.ShowManualLoadSelector
                ' PeriodKey is read from Selector8Form only while it is 0. This case names itself
                ' as the second action, to rebuild the load list, and on that re-entry the stored
                ' period is kept even if Selector8Form now holds other rows. One load goes
                ' straight to its start page; no loads means all loads are complete.
                If ActiveLoad.PeriodKey = 0 Then
                    ActiveLoad.PeriodKey = Selector8Form.KeyList(Selector8Form.ListIndex)
                End If
                MyLoadScripter.BuildScriptedLoadList()
                MyLoadScripter.PopulateLoadSelector()
                If Selector4Form.KeyList.Count > 1 Then
                    Selector4Form.SetFormActions(Action.ShowManualScriptStartPage, Action.ShowManualLoadSelector, 0)
                    Selector4Form.SetFormKeyActions(0, 0, Action.ManualScriptPeriodSelector)   ' Set Soft, Rew and ff
                    Selector4Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector4Form.SetFormLabels(MyLanguage.GetTerm(51, "Manual Load"), MyLanguage.GetTerm(141, "Touch Load to Select"), "")
                    Selector4Form.SetFormColumns(MyLanguage.GetTerm(119, "Time"), MyLanguage.GetTerm(148, "Drops"), MyLanguage.GetTerm(135, "Pens"), MyLanguage.GetTerm(134, "Size"), MyLanguage.GetTerm(113, "Recipe"))
                    Selector4Form.ShowSelector()
                ElseIf Selector4Form.KeyList.Count = 1 Then
                    Selector4Form.ListIndex = 0
                    ProcessAction(Action.ShowManualScriptStartPage)
                Else
                    DialogForm.ShowModalMessage(MyLanguage.GetTerm(207, "All Loads Complete"))
                    ProcessAction(Action.ShowMixMenu)
                End If

            Case Action.ShowPenLoadPenSelector
                ' Same PeriodKey rule as the manual load list. The pens are taken from the
                ' scripted loads; one pen goes straight to its loads, and none ends with All Loads
                ' Complete.
                If ActiveLoad.PeriodKey = 0 Then
                    ActiveLoad.PeriodKey = Selector8Form.KeyList(Selector8Form.ListIndex)
                End If
                MyLoadScripter.BuildScriptedLoadList()
                MyLoadScripter.PopulatePenSelectorFromLoads()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowPenLoadSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.ScriptByPenPeriodSelector)
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(53, "Load By Pen"), MyLanguage.GetTerm(84, "Touch Pen to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(101, "Pen ID"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowPenLoadSelector)
                Else
                    DialogForm.ShowModalMessage(MyLanguage.GetTerm(207, "All Loads Complete"))
                    ProcessAction(Action.ShowMixMenu)
                End If

            Case Action.ShowPenLoadSelector
                ' PopulatePenLoads lists the scripted loads for the chosen pen's key. One load
                ' goes straight to its start page. If there are no loads, nothing is shown. Escape
                ' returns to the pen list.
                MyPenUI = MyPenUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                MyLoadScripter.PopulatePenLoads(MyPenUI.Key)
                If Selector4Form.KeyList.Count > 1 Then
                    Selector4Form.SetFormActions(Action.ShowPenLoadScriptStartPage, 0, 0)
                    Selector4Form.SetFormKeyActions(0, 0, Action.ShowPenLoadPenSelector)   ' Set Soft, Rew and ff
                    Selector4Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector4Form.SetFormLabels(MyLanguage.GetTerm(53, "Load By Pen"), MyLanguage.GetTerm(141, "Touch Load to Select"), "")
                    Selector4Form.SetFormColumns(MyLanguage.GetTerm(119, "Time"), MyLanguage.GetTerm(148, "Drops"), MyLanguage.GetTerm(135, "Pens"), MyLanguage.GetTerm(134, "Size"), MyLanguage.GetTerm(113, "Recipe"))
                    Selector4Form.ShowSelector()
                ElseIf Selector4Form.KeyList.Count = 1 Then
                    Selector4Form.ListIndex = 0
                    ProcessAction(Action.ShowPenLoadScriptStartPage)
                End If

            Case Action.ShowAutoScriptStartPage
                ' The automatic start page always offers the first row of the load list, not a
                ' user pick. Its labels take Recipe from column 5, Size from column 4 and Time
                ' from column 1 of row 0, plus the pen drop string for that row's key. Here
                ' InitializeScriptedLoad gets 0 and this case's own action; the manual and by-pen
                ' pages pass the selected key and the selector that led to them.
                If ActiveLoad.PeriodKey = 0 Then
                    ActiveLoad.PeriodKey = Selector8Form.KeyList(Selector8Form.ListIndex)
                End If
                MyLoadScripter.BuildScriptedLoadList()
                MyLoadScripter.PopulateLoadSelector()
                If Selector4Form.KeyList.Count >= 1 Then
                    MixStartForm.SetFormLabels(MyLanguage.GetTerm(49, "Automatic Load"), MyLanguage.GetTerm(142, "Confirm Script Load"))
                    MixStartForm.SetLoadDetailLabels(Selector4Form.Col5List(0), Selector4Form.Col4List(0), Selector4Form.Col1List(0), MyLoadScripter.BuildPenDropString(Selector4Form.KeyList(0), 30, False))
                    MixStartForm.SetFormActions(Action.ShowMixMenu, Action.StartAutoScriptLoad, 0)
                    InitializeScriptedLoad(0, Action.ShowAutoScriptStartPage)
                    MixStartForm.ShowStartForm(1)
                Else
                    DialogForm.ShowModalMessage(MyLanguage.GetTerm(207, "All Loads Complete"))
                    ProcessAction(Action.ShowMixMenu)
                End If

            Case Action.ShowManualScriptStartPage
                ' The manual start page fills its labels the same way, but from the touched row at
                ' ListIndex instead of row 0.
                MixStartForm.SetFormLabels(MyLanguage.GetTerm(51, "Manual Load"), MyLanguage.GetTerm(142, "Confirm Script Load"))
                MixStartForm.SetLoadDetailLabels(Selector4Form.Col5List(Selector4Form.ListIndex), Selector4Form.Col4List(Selector4Form.ListIndex), _
                                                  Selector4Form.Col1List(Selector4Form.ListIndex), MyLoadScripter.BuildPenDropString(Selector4Form.KeyList(Selector4Form.ListIndex), 30, False))
                MixStartForm.SetFormActions(Action.ShowMixMenu, Action.StartManualLoad, 0)
                InitializeScriptedLoad(Selector4Form.KeyList(Selector4Form.ListIndex), Action.ShowManualLoadSelector)
                MixStartForm.ShowStartForm(2)

            Case Action.ShowPenLoadScriptStartPage
                MixStartForm.SetFormLabels(MyLanguage.GetTerm(53, "Load By Pen"), MyLanguage.GetTerm(142, "Confirm Script Load"))
                MixStartForm.SetLoadDetailLabels(Selector4Form.Col5List(Selector4Form.ListIndex), Selector4Form.Col4List(Selector4Form.ListIndex), _
                                                  Selector4Form.Col1List(Selector4Form.ListIndex), MyLoadScripter.BuildPenDropString(Selector4Form.KeyList(Selector4Form.ListIndex), 30, False))
                MixStartForm.SetFormActions(Action.ShowMixMenu, Action.StartByPenLoad, 0)
                InitializeScriptedLoad(Selector4Form.KeyList(Selector4Form.ListIndex), Action.ShowPenLoadPenSelector)
                MixStartForm.ShowStartForm(3)

            Case Action.StartAutoScriptLoad
                ' The scripted starts log, activate and tare, then show LoadForm. They make no
                ' Initialize call of their own, because InitializeScriptedLoad already ran when
                ' the start page was built.
                LogUserAction("Starting auto load", ActiveLoad)
                ActivateLoadControlAndTare()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(49, "Automatic Load"))

            Case Action.StartManualLoad
                LogUserAction("Starting manual load", ActiveLoad)
                ActivateLoadControlAndTare()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(51, "Manual Load"))

            Case Action.StartByPenLoad
                LogUserAction("Starting by pen load", ActiveLoad)
                ActivateLoadControlAndTare()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(53, "Load By Pen"))

                ' ************************************************** Cleanup ****************************************

            Case Action.ShowCleanupPenIngredientSelector
                ' Cleanup by pen takes an ingredient and then a location. A single ingredient
                ' skips its list, and Escape returns to the mix menu.
                CleanupIngredientSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.SetCleanupPenIngredient, 0, 0)
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(65, "Cleanup By Pen"), MyLanguage.GetTerm(162, "Touch Ingredient to Load"))
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowMixMenu)   ' Set Soft, Rew and ff
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(48, "Ingredient"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.SetCleanupPenIngredient)
                End If

            Case Action.ShowCleanupPenListIngredientSelector
                CleanupIngredientSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.SetCleanupPenListIngredient, 0, 0)
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(67, "Cleanup By Pen List"), MyLanguage.GetTerm(162, "Touch Ingredient to Load"))
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowMixMenu)   ' Set Soft, Rew and ff
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(48, "Ingredient"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.SetCleanupPenListIngredient)
                End If

            Case Action.SetCleanupPenIngredient
                ' The cleanup ingredient goes into ActiveLoad with a RecipeDensity of 0, and the
                ' location list follows at once through a nested dispatch.
                MyIngredientUI = MyIngredientUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ActiveLoad.IngredientKey = MyIngredientUI.Key
                ActiveLoad.IngredientName = MyIngredientUI.Name
                ActiveLoad.RecipeDensity = 0
                ProcessAction(Action.ShowCleanupPenSelector)

            Case Action.ShowCleanupPenSelector
                PenDropLocations()
                ' With one or fewer locations, row 0 is used and the cleanup starts at once,
                ' without the user picking a location.
                If Selector8Form.KeyList.Count > 1 Then
                    ActiveLoad.SingleDropLocation = False
                    Selector8Form.SetFormActions(Action.StartPenCleanup, Action.PenSearch8, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowCleanupPenIngredientSelector)   ' Set Soft, Rew and ff
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(65, "Cleanup By Pen"), MyLanguage.GetTerm(172, "Touch Location to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(126, "Location"))
                    Selector8Form.ShowSelector(True)
                Else
                    ActiveLoad.SingleDropLocation = True
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.StartPenCleanup)
                End If

            Case Action.SetCleanupPenListIngredient
                MyIngredientUI = MyIngredientUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ActiveLoad.IngredientKey = MyIngredientUI.Key
                ActiveLoad.IngredientName = MyIngredientUI.Name
                ActiveLoad.RecipeDensity = 0
                ProcessAction(Action.ShowCleanupPenListSelector)

            Case Action.ShowCleanupPenListSelector
                ' In the pen-list cleanup, touching a location adds it to PenLoadList and moves to
                ' the list of chosen locations. That list's Escape key, labelled Add Another Pen,
                ' returns here.
                CleanupPenListDropLocations()
                ActiveLoad.SingleDropLocation = False
                Selector8Form.SetFormActions(Action.AddCleanupPenListLocation, Action.PenSearch8, 0)
                Selector8Form.SetFormKeyActions(0, 0, Action.ShowCleanupPenListIngredientSelector)   ' Set Soft, Rew and ff
                Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(67, "Cleanup By Pen List"), MyLanguage.GetTerm(172, "Touch Location to Select"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(126, "Location"))
                Selector8Form.ShowSelector(True)

            Case Action.AddCleanupPenListLocation
                MyLocationUI = MyLocationUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ' The key added is the one from the location record read by the touched key. Each
                ' touch adds one entry, and the chosen list is then redrawn from PenLoadList.
                PenLoadList.Add(MyLocationUI.Key)
                ProcessAction(Action.ShowSelectedCleanupPenLocations)

            Case Action.RemoveCleanupPenListLocation
                MyLocationUI = MyLocationUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ' Touching a location in the chosen list removes its key from PenLoadList, and the
                ' list is redrawn from what remains.
                PenLoadList.Remove(MyLocationUI.Key)
                ProcessAction(Action.ShowSelectedCleanupPenLocations)

            Case Action.ShowSelectedCleanupPenLocations
                LoadListLocations()
                ' StartPenListCleanup is offered as the third action only once PenLoadList has an
                ' entry, so a pen-list cleanup started from this screen always has an Item(0).
                If PenLoadList.Count > 0 Then
                    Selector8Form.SetFormActions(Action.RemoveCleanupPenListLocation, 0, Action.StartPenListCleanup)
                Else
                    Selector8Form.SetFormActions(Action.RemoveCleanupPenListLocation, 0, 0)
                End If
                Selector8Form.SetFormKeyActions(0, 0, Action.ShowCleanupPenListSelector)   ' Set Soft, Rew and ff
                Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(168, "Add Another Pen"))
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(67, "Cleanup By Pen List"), MyLanguage.GetTerm(201, "Touch Location to Remove"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(126, "Location"))
                Selector8Form.ShowSelector(True)

            Case Action.StartPenCleanup
                ' TargetAF is set to MaximumRecipeLoad before logging, so the logged ActiveLoad
                ' already carries it. The cleanup is initialized with the touched location and
                ' False, and parent history is posted before LoadForm is shown.
                ActiveLoad.TargetAF = BaseEquipment.MaximumRecipeLoad
                LogUserAction("Starting pen cleanup", ActiveLoad)
                ActivateLoadControlAndTare()
                InitializePenCleanupLoad(Selector8Form.KeyList(Selector8Form.ListIndex), False)
                PostCleanupParentHistory()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(45, "Cleanup"))

            Case Action.StartPenListCleanup
                ActiveLoad.TargetAF = BaseEquipment.MaximumRecipeLoad
                LogUserAction("Starting pen list cleanup", ActiveLoad)
                ActivateLoadControlAndTare()
                ' The pen-list variant starts from the first entry of PenLoadList and passes True
                ' instead of False.
                InitializePenCleanupLoad(PenLoadList.Item(0), True)
                PostCleanupParentHistory()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(45, "Cleanup"))

            Case Action.ShowNextCleanupPenSelector
                ' The next-pen location list follows the same one-row rule, but its Escape key
                ' returns to the mix menu.
                PenDropLocations()
                If Selector8Form.KeyList.Count > 1 Then
                    ActiveLoad.SingleDropLocation = False
                    Selector8Form.SetFormActions(Action.StartNextPenCleanup, Action.PenSearch8, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowMixMenu)   ' Set Soft, Rew and ff
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(65, "Cleanup By Pen"), MyLanguage.GetTerm(172, "Touch Location to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(126, "Location"))
                    Selector8Form.ShowSelector(True)
                Else
                    ActiveLoad.SingleDropLocation = True
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.StartNextPenCleanup)
                End If

            Case Action.StartNextPenCleanup
                LogUserAction("Starting next pen cleanup", ActiveLoad)
                ' The next-pen cleanup does not activate load control or tare; it only initializes
                ' the cleanup for the next location and shows LoadForm.
                InitializeNextPenCleanupLoad(Selector8Form.KeyList(Selector8Form.ListIndex))
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(45, "Cleanup"))

            Case Action.StartNextPenListCleanup
                ' CleanupIndex cycles through PenLoadList. With three entries, index 2 steps to 3,
                ' which is not below Count, so it wraps to 0 and the first location comes round
                ' again.
                ActiveLoad.CleanupIndex += 1
                If ActiveLoad.CleanupIndex >= PenLoadList.Count Then ActiveLoad.CleanupIndex = 0
                LogUserAction("Starting next pen list cleanup", ActiveLoad)
                InitializeNextPenCleanupLoad(PenLoadList.Item(ActiveLoad.CleanupIndex))
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(45, "Cleanup"))

            Case Action.ShowCleanupPeriodSelector
                ' On this screen, and on the cleanup load list that follows, the Escape key is
                ' labelled Resume Load and dispatches CleanupResumeLoad. A single period skips to
                ' its loads.
                CleanupRecipePeriodSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowPeriodCleanupScriptSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.CleanupResumeLoad)   ' Set Soft, Rew and ff
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(155, "Resume Load"))
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(155, "Recipe using Cleanup"), MyLanguage.GetTerm(112, "Touch Period to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(186, "Periods"))
                    Selector8Form.HideNavIcons()
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowPeriodCleanupScriptSelector)
                End If

            Case Action.ShowPeriodCleanupScriptSelector
                ' PeriodKey is always taken from the touched row here. The script list is rebuilt,
                ' and PopulateScriptedCleanupLoads fills Selector4Form with the loads the user can
                ' pick from.
                ActiveLoad.PeriodKey = Selector8Form.KeyList(Selector8Form.ListIndex)
                MyLoadScripter.BuildScriptedLoadList()
                MyLoadScripter.PopulateScriptedCleanupLoads()
                Selector4Form.SetFormActions(Action.StartScriptedCleanupRecipe, 0, 0)
                Selector4Form.SetFormKeyActions(0, 0, Action.CleanupResumeLoad)   ' Set Soft, Rew and ff
                Selector4Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(155, "Resume Load"))
                Selector4Form.SetFormLabels(MyLanguage.GetTerm(155, "Recipes using Cleanup"), MyLanguage.GetTerm(141, "Touch Load to Select"), "")
                Selector4Form.SetFormColumns(MyLanguage.GetTerm(119, "Time"), MyLanguage.GetTerm(148, "Drops"), MyLanguage.GetTerm(135, "Pens"), MyLanguage.GetTerm(134, "Size"), MyLanguage.GetTerm(113, "Recipe"))
                Selector4Form.HideNavIcons()
                Selector4Form.ShowSelector()

            Case Action.CleanupResumeLoad
                ' Resuming puts back a mix step: a load left at LoadingRecipeSelection returns to
                ' LoadingIngredient, and any other state continues as Dropping. LoadForm is only
                ' brought to the front; no initialization runs.
                If ActiveLoad.MixOperation = MixOperationType.LoadingRecipeSelection Then
                    ActiveLoad.MixOperation = MixOperationType.LoadingIngredient
                Else
                    ActiveLoad.MixOperation = MixOperationType.Dropping
                End If
                LoadForm.Show()
                LoadForm.BringToFront()

            Case Action.StartScriptedCleanupRecipe
                ' The ingredient load is the default. The filler load is chosen only when the
                ' user's AllowCleanupFiller is True and the answer is yes.
                ' LoadForm.PostCleanupPickUp runs before either load is initialized.
                MyActionCode = Action.StartCleanupIngredientLoad
                If LoggedInUser.AllowCleanupFiller = True Then
                    If DialogForm.ShowModalChoice(MyLanguage.GetTerm(204, "Filler Load (Yes) / Ingredient Load (No)")) = True Then
                        MyActionCode = Action.StartCleanupFillerLoad
                    End If
                End If
                LoadForm.PostCleanupPickUp()
                ProcessAction(MyActionCode)

            Case Action.StartCleanupIngredientLoad
                LogUserAction("Starting ingredient cleanup", ActiveLoad)
                ' Both cleanup load starts take the touched row's key from the scripted cleanup
                ' list; only the ingredient start logs the action. Neither case shows LoadForm.
                InitializeCleanupIngredientLoad(Selector4Form.KeyList(Selector4Form.ListIndex))

            Case Action.StartCleanupFillerLoad
                InitializeCleanupFillerLoad(Selector4Form.KeyList(Selector4Form.ListIndex))

            Case Action.ShowCleanupDropSelector
                ' Cleanup drop locations follow the same one-row rule as the batch drops, with the
                ' pen search as the second action and no key actions.
                CleanupDropLocations()
                If Selector8Form.KeyList.Count > 1 Then
                    ActiveLoad.SingleDropLocation = False
                    Selector8Form.SetFormActions(Action.SetCleanupDropLocation, Action.PenSearch8, 0)
                    Selector8Form.SetFormKeyActions(0, 0, 0)
                    Selector8Form.SetFormKeyTerms("", "", "")
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(45, "Cleanup"), MyLanguage.GetTerm(172, "Touch Location to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(126, "Location"))
                    Selector8Form.HideNavIcons()
                    Selector8Form.ShowSelector(True)
                Else
                    ActiveLoad.SingleDropLocation = True
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.SetCleanupDropLocation)
                End If

            Case Action.SetCleanupDropLocation
                InitializeCleanupDrop(Selector8Form.KeyList(Selector8Form.ListIndex))
                LoadForm.SetCurrentDropLocation()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(45, "Cleanup"))

            Case Action.MixStartFormReshow
                MixStartForm.Show()
                MixStartForm.BringToFront()

            Case Action.ShowLoadIngredientPreview
                ' The preview screens set no actions. Their Escape key dispatches
                ' MixStartFormReshow, which only shows the start form again and does not rebuild
                ' it.
                LoadIngredientPreview()
                Selector8Form.SetFormActions(0, 0, 0)
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(5, "Load Preview"), MyLanguage.GetTerm(184, "Ingredient Preview"))
                Selector8Form.SetFormKeyActions(0, 0, Action.MixStartFormReshow)
                Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(48, "Ingredient"))
                Selector8Form.HideNavIcons()
                Selector8Form.ShowSelector(True)

            Case Action.ShowLoadDropPreview
                LoadDropPreview()
                Selector8Form.SetFormActions(0, 0, 0)
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(5, "Load Preview"), MyLanguage.GetTerm(185, "Pen Drop Preview"))
                Selector8Form.SetFormKeyActions(0, 0, Action.MixStartFormReshow)
                Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(148, "Drops"))
                Selector8Form.HideNavIcons()
                Selector8Form.ShowSelector(True)


                ' *********************************************** Misc Menu ********************************************

            Case Action.ShowAliasConfigSelector
                ' With no Scale equipment, the alias config menu is skipped and the user goes
                ' straight to choosing the alias ID.
                If EquipmentTotal(EquipmentType.Scale) = 0 Then
                    ProcessAction(Action.ShowAliasIdSelector)
                Else
                    AliasConfigMenu()
                    ' The rows of this menu carry action codes as keys: ProcessAliasConfigChoice
                    ' dispatches the touched row's key, so each menu entry names the case that
                    ' handles it.
                    Selector8Form.SetFormActions(Action.ProcessAliasConfigChoice, 0, 0)
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(38, "Change Equipment Alias"), MyLanguage.GetTerm(193, "Select an Option"))
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowHomePage)
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetLeftColumn(MyLanguage.GetTerm(194, "Options"))
                    Selector8Form.SetRightColumn(MyLanguage.GetTerm(195, "Current Equipment Setup"))
                    Selector8Form.EnableMenu()
                    Selector8Form.ShowSelector(True)
                End If

            Case Action.ShowAliasIdSelector
                EquipmentAliasIDs()
                Selector8Form.SetFormActions(Action.ProcessAliasIDChoice, 0, 0)
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(187, "Select Alias Equipment ID"), MyLanguage.GetTerm(198, "Touch Equipment to Select"))
                ' Escape from the ID list goes home when the base equipment is a Mixer and there
                ' is no Scale, the same condition under which the config menu is skipped.
                ' Otherwise it goes back to the config menu.
                If ReadBaseEquipmentType() = EquipmentType.Mixer AndAlso EquipmentTotal(EquipmentType.Scale) = 0 Then
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowHomePage)
                Else
                    Selector8Form.SetFormKeyActions(0, 0, Action.ShowAliasConfigSelector)
                End If
                Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(9, "Equipment"))
                Selector8Form.ShowSelector(True)

            Case Action.ShowAliasTypeSelector
                EquipmentAliasTypes()
                Selector8Form.SetFormActions(Action.ProcessAliasTypeChoice, 0, 0)
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(188, "Select Alias Equipment Type"), MyLanguage.GetTerm(199, "Touch Type to Select"))
                Selector8Form.SetFormKeyActions(0, 0, Action.ShowAliasConfigSelector)
                Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(10, "Equip Type"))
                Selector8Form.ShowSelector(True)

            Case Action.ProcessAliasConfigChoice
                ProcessAction(Selector8Form.KeyList(Selector8Form.ListIndex))

            Case Action.ToggleMobileDrops
                ' Each alias change is written with WriteTable before the next screen is
                ' dispatched; here the config menu is rebuilt afterwards.
                ToggleMobileDrop()
                WriteTable()
                ProcessAction(Action.ShowAliasConfigSelector)

            Case Action.ToggleMobileLoads
                ToggleMobileLoad()
                WriteTable()
                ProcessAction(Action.ShowAliasConfigSelector)

            Case Action.ProcessAliasIDChoice
                SetAliasEquipmentKey(CType(Selector8Form.KeyList(Selector8Form.ListIndex), Integer))
                ' An equipment record's type becomes the alias type; the reserved IDs 1 to 3 keep theirs.
                If ReadAliasEquipmentKey() > 3 Then
                    AliasEquipmentUI = New Equipment
                    AliasEquipmentUI = AliasEquipmentUI.ReadRecordByKey(ReadAliasEquipmentKey())
                    SetAliasEquipmentType(AliasEquipmentUI.EquipmentType)
                End If
                WriteTable()
                ' The ID choice returns the same way the config menu was skipped: home when there
                ' is no Scale, otherwise back to the config menu.
                If EquipmentTotal(EquipmentType.Scale) = 0 Then
                    ProcessAction(Action.ShowHomePage)
                Else
                    ProcessAction(Action.ShowAliasConfigSelector)
                End If

            Case Action.ProcessAliasTypeChoice
                SetAliasEquipmentType(Selector8Form.KeyList(Selector8Form.ListIndex))
                ' Choosing MobileDrop as the alias type also sets the alias key to the base
                ' equipment key, before the table is written.
                If ReadAliasEquipmentType() = EquipmentType.MobileDrop Then
                    SetAliasEquipmentKey(ReadBaseEquipmentKey())
                End If
                WriteTable()
                ProcessAction(Action.ShowAliasConfigSelector)

                ' ******************************************* One Off Truck Actions *************************************

            Case Action.ShowStationaryTruckDropSelector
                ' For scripted pen drops and the three batch drop types, AllowLoadRequest is set
                ' to True and LoadRequestDelivered to False before the truck list is shown. Other
                ' dropping operations leave both flags as they were.
                If ActiveLoad.DroppingOperation = DroppingOperationType.ScriptedPenDrop Or ActiveLoad.DroppingOperation = DroppingOperationType.BatchPremixDrop Or _
                    ActiveLoad.DroppingOperation = DroppingOperationType.BatchRecipeDrop Or ActiveLoad.DroppingOperation = DroppingOperationType.BatchIngredientDrop Then
                    AllowLoadRequest = True
                    LoadRequestDelivered = False
                End If
                TruckDropSelector()
                Selector8Form.SetFormActions(Action.SetStationaryDrop, 0, 0)
                Selector8Form.SetFormKeyActions(0, 0, 0)
                Selector8Form.SetFormKeyTerms("", "", "")
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(154, "Select Drop"), MyLanguage.GetTerm(198, "Touch Equipment to Select"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(9, "Equipment"))
                Selector8Form.HideNavIcons()
                Selector8Form.ShowSelector(True)

            Case Action.SetStationaryDrop
                ' The touched truck's key is passed with False, and LoadForm is told the current
                ' drop location before being shown with the delivery truck title.
                InitializeStationaryDrop(Selector8Form.KeyList(Selector8Form.ListIndex), False)
                LoadForm.SetCurrentDropLocation()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(214, "Delivery Truck Drop"))

            Case Action.SetDeliveryPeriod
                ' The delivery flow goes period, mixer, recipe and then pens. Unlike the scripted
                ' screens, this case always takes PeriodKey from the touched row.
                ActiveLoad.PeriodKey = Selector8Form.KeyList(Selector8Form.ListIndex)
                ProcessAction(Action.ShowDeliveryMixerSelector)

            Case Action.ShowDeliveryMixerSelector
                ' MixerLoadSelector lists the equipment to load from. With one or fewer rows, row
                ' 0 is used without asking. Escape returns to the period selector.
                MixerLoadSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    ActiveLoad.SingleDropLocation = False
                    Selector8Form.SetFormActions(Action.SetDeliveryMixer, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.AutoScriptPeriodSelector)
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(51, "Manual Load"), MyLanguage.GetTerm(198, "Touch Equipment to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(9, "Equipment"))
                    Selector8Form.ShowSelector(True)
                Else
                    ActiveLoad.SingleDropLocation = True
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.SetDeliveryMixer)
                End If

            Case Action.SetDeliveryMixer
                ' The chosen equipment key becomes LoadFromStationaryKey, and the script list is
                ' rebuilt before the recipe list is filled.
                ActiveLoad.LoadFromStationaryKey = Selector8Form.KeyList(Selector8Form.ListIndex)
                MyLoadScripter.BuildScriptedLoadList()
                ProcessAction(Action.ShowDeliveryRecipeSelector)

            Case Action.ShowDeliveryRecipeSelector
                ' A RecipeKey of 0 marks a fresh entry, the same scheme as the pen-list batch. If
                ' no recipes are listed, the user is told all loads are complete and is sent to
                ' the mix menu.
                ActiveLoad.RecipeKey = 0
                DeliveryRecipeSelector()
                If Selector8Form.KeyList.Count > 1 Then
                    Selector8Form.SetFormActions(Action.ShowDeliveryPenSelector, 0, 0)
                    Selector8Form.SetFormKeyActions(0, 0, Action.AutoScriptPeriodSelector)
                    Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                    Selector8Form.SetFormLabels(MyLanguage.GetTerm(51, "Manual Load"), MyLanguage.GetTerm(130, "Touch Recipe to Select"))
                    Selector8Form.SetFormColumns(MyLanguage.GetTerm(100, "Name"))
                    Selector8Form.ShowSelector(True)
                ElseIf Selector8Form.KeyList.Count = 1 Then
                    Selector8Form.ListIndex = 0
                    ProcessAction(Action.ShowDeliveryPenSelector)
                Else
                    DialogForm.ShowModalMessage(MyLanguage.GetTerm(207, "All Loads Complete"))
                    ProcessAction(Action.ShowMixMenu)
                End If

            Case Action.ShowDeliveryPenSelector
                ' The recipe is read from Selector8Form only while RecipeKey is 0.
                ' DeliveryPenListTogglePenDrop re-enters this case while Selector8Form holds pens,
                ' and the nonzero RecipeKey keeps the recipe. The third action starts the manual
                ' delivery load.
                If ActiveLoad.RecipeKey = 0 Then
                    ActiveLoad.RecipeKey = Selector8Form.KeyList(Selector8Form.ListIndex)
                End If
                DeliveryPenLoadSelector()
                Selector8Form.SetFormActions(Action.DeliveryPenListTogglePenDrop, Action.PenSearch8, Action.StartManualDeliveryLoad)
                Selector8Form.SetFormKeyActions(0, 0, Action.ShowDeliveryRecipeSelector)
                Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(51, "Manual Load"), MyLanguage.GetTerm(84, "Touch Pen to Select"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(119, "Time") & " / " & MyLanguage.GetTerm(101, "Pen ID"))
                Selector8Form.ShowSelector(True)

            Case Action.DeliveryPenListTogglePenDrop
                ' The row key is used as an index into the shared ScriptedDropList, and that
                ' drop's Selected flag is flipped, so touching a row twice restores it. The pen
                ' list is then rebuilt to show the change.
                LoadScripter.ScriptedDropList(Selector8Form.KeyList(Selector8Form.ListIndex)).Selected = Not LoadScripter.ScriptedDropList(Selector8Form.KeyList(Selector8Form.ListIndex)).Selected
                ProcessAction(Action.ShowDeliveryPenSelector)

            Case Action.StartManualDeliveryLoad
                ' The manual delivery start activates load control and tares before
                ' InitializeManualDeliveryLoad, and it makes no LogUserAction call.
                ActivateLoadControlAndTare()
                InitializeManualDeliveryLoad()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(51, "Manual Load"))

            Case Action.ShowStationaryRequestSelector
                MixerLoadSelector()
                Selector8Form.SetFormActions(Action.StartStationaryRequest, 0, 0)
                Selector8Form.SetFormKeyActions(0, 0, Action.ShowMixMenu)
                Selector8Form.SetFormKeyTerms("", "", MyLanguage.GetTerm(6, "Escape"))
                Selector8Form.SetFormLabels(MyLanguage.GetTerm(209, "Load Data Request"), MyLanguage.GetTerm(198, "Touch Equipment to Select"))
                Selector8Form.SetFormColumns(MyLanguage.GetTerm(9, "Equipment"))
                Selector8Form.HideNavIcons()
                Selector8Form.ShowSelector(True)

            Case Action.StartStationaryRequest
                ' The equipment record supplies the name, number and ModemSN handed to
                ' ConnectForm. LoadFromStationaryKey is set before the connection process starts.
                MyEquipmentUI = MyEquipmentUI.ReadRecordByKey(Selector8Form.KeyList(Selector8Form.ListIndex))
                ActiveLoad.LoadFromStationaryKey = CInt(MyEquipmentUI.Key)
                ConnectForm.StartConnectionProcess(MyEquipmentUI.Name, MyEquipmentUI.Number, MyEquipmentUI.ModemSN)

            Case Action.StartAutoDeliveryMode
                ' The automatic delivery mode tares and then calls InitializeBatonLoad, and it
                ' shows LoadForm with the Automatic Load title.
                ActivateLoadControlAndTare()
                InitializeBatonLoad()
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(49, "Automatic Load"))

            Case Action.SetAutoStationaryDrop
                ' The automatic stationary drop calls TareForStationaryDrops instead of
                ' ActivateLoadControlAndTare, then shows LoadForm at the current drop location.
                TareForStationaryDrops()
                LoadForm.SetCurrentDropLocation()
                LoadForm.ShowLoadForm(MyLanguage.GetTerm(214, "Delivery Truck Drop"))


        End Select

    End Sub

End Module
