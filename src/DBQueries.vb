''' <summary>
''' Builds the pick lists that two selector forms show, reading the in-memory tables and a few
''' working lists. Every Sub first empties the target form's lists with ClearSelectorLists, then
''' appends matching rows, so the lists it fills stay parallel: the text at one position in
''' StringList or Col1List belongs to the key at the same position in KeyList, and likewise for
''' SearchList and ValueList where filled. Most filters keep records whose company key is 0 or
''' equals LoggedInCompany.Key, and ingredients get their company through their location key.
''' Several selectors rely on state set elsewhere or by another selector: ActiveLoad, LoggedInUser,
''' pen Selected flags, Database.PenLoadList and the LoadScripter lists. The few Functions count
''' records or test the tables and write to no form.
''' </summary>
Public Class DBQueries

#Region "EMPLOYEES"

    ''' <summary>
    ''' Lists employees as "first last" in table order; records with Key 0 or 1 are left out unless
    ''' ShowAdmin is True. Because Or does not short-circuit, both sides are evaluated, which costs
    ''' nothing here.
    ''' </summary>
    Public Shared Sub AllEmployees(ByVal ShowAdmin As Boolean)

        Dim e As New Employee
        Dim InLoop As Integer
        Selector8Form.ClearSelectorLists()
        For InLoop = 0 To EmployeeTable.Count - 1
            e = Employee.ReadRecordByIndex(InLoop)
            If e.Key > 1 Or ShowAdmin Then '(optional, always show administrator) 
                Selector8Form.StringList.Add(e.FirstName & " " & e.LastName)
                Selector8Form.KeyList.Add(e.Key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts for the logged-in user without touching any form.
    ''' </summary>
    Public Shared Function EmployeeCompanyTotal() As Integer

        ' A user of company 0 gets the number of companies. Any other user gets the number of
        ' employee records sharing their Number, the same match EmployeeCompanyRecord uses to find
        ' their record in a given company.
        If LoggedInUser.CompanyKey = 0 Then
            EmployeeCompanyTotal = CompanyTable.Count
        Else
            Dim StringCount As Integer
            Dim InLoop As Integer
            For InLoop = 0 To EmployeeTable.Count - 1
                If Employee.ReadRecordByIndex(InLoop).Number = LoggedInUser.Number Then StringCount += 1
            Next
            EmployeeCompanyTotal = StringCount
        End If

    End Function

    ''' <summary>
    ''' Fills Selector8Form with the companies the logged-in user may choose. When the user's
    ''' CompanyKey is not 0, each company costs a full EmployeeTable scan through
    ''' EmployeeCompanyRecord; OrElse skips that scan for company-0 users.
    ''' </summary>
    Public Shared Function EmployeeCompanies() As Integer

        Dim NewComp As New Company
        Dim InLoop As Integer
        Selector8Form.ClearSelectorLists()
        For InLoop = 0 To CompanyTable.Count - 1
            NewComp = Company.ReadRecordByIndex(InLoop)
            ' A logged-in user of company 0 sees every company. Any other user sees the companies
            ' of their records with the same Number.
            If LoggedInUser.CompanyKey = 0 OrElse EmployeeCompanyRecord(NewComp.Key) IsNot Nothing Then
                Selector8Form.StringList.Add(NewComp.Name)
                Selector8Form.KeyList.Add(NewComp.Key)
            End If
        Next
    End Function

    ''' <summary>
    ''' The logged-in employee's record (the same Number) in the company, or Nothing.
    ''' </summary>
    Public Shared Function EmployeeCompanyRecord(ByVal CompanyKey As Integer) As Employee
        Dim Record As Employee
        For InLoop As Integer = 0 To EmployeeTable.Count - 1
            Record = Employee.ReadRecordByIndex(InLoop)
            ' The first record in table order that matches both Number and CompanyKey is returned,
            ' so a later duplicate for the same company is never reached.
            If Record.Number = LoggedInUser.Number AndAlso Record.CompanyKey = CompanyKey Then Return Record
        Next
        Return Nothing
    End Function

#End Region

#Region "PEN"

    ''' <summary>
    ''' Lists the pens of the logged-in company plus company-0 pens in two passes: disabled pens
    ''' first, then enabled ones. Col5 shows Y or N through YorN, KeyList holds pen keys and
    ''' SearchList holds pen numbers for lookup.
    ''' </summary>
    Public Shared Sub PenEnableDisableSelector() 'List3 COL1 Name COL 3 Number
        Dim InLoop As Integer
        Dim HoldPen As New Pen
        Selector4Form.ClearSelectorLists()
        For InLoop = 0 To PenTable.Count - 1
            HoldPen = Pen.ReadRecordByIndex(InLoop)
            If (HoldPen.CompanyKey = 0 OrElse HoldPen.CompanyKey = LoggedInCompany.Key) AndAlso HoldPen.Enabled = False Then
                Selector4Form.Col1List.Add(HoldPen.Name)
                Selector4Form.Col3List.Add(HoldPen.Number.ToString)
                Selector4Form.Col5List.Add(DBUtilities.YorN(HoldPen.Enabled))
                Selector4Form.KeyList.Add(HoldPen.Key)
                Selector4Form.SearchList.Add(HoldPen.Number.ToString)
            End If
        Next
        ' Second pass over the same table, repeating the filter with Enabled = True, so every
        ' visible pen appears exactly once and enabled pens follow the disabled block.
        For InLoop = 0 To PenTable.Count - 1
            HoldPen = Pen.ReadRecordByIndex(InLoop)
            If (HoldPen.CompanyKey = 0 OrElse HoldPen.CompanyKey = LoggedInCompany.Key) AndAlso HoldPen.Enabled = True Then
                Selector4Form.Col1List.Add(HoldPen.Name)
                Selector4Form.Col3List.Add(HoldPen.Number.ToString)
                Selector4Form.Col5List.Add(DBUtilities.YorN(HoldPen.Enabled))
                Selector4Form.KeyList.Add(HoldPen.Key)
                Selector4Form.SearchList.Add(HoldPen.Number.ToString)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same pen filter as PenEnableDisableSelector in a single pass, with Col5 showing the current
    ''' head count that the caller will change.
    ''' </summary>
    Public Shared Sub PenCountChangeSelector()
        Dim InLoop As Integer
        Dim HoldPen As New Pen
        Selector4Form.ClearSelectorLists()
        For InLoop = 0 To PenTable.Count - 1
            HoldPen = Pen.ReadRecordByIndex(InLoop)
            If HoldPen.CompanyKey = 0 OrElse HoldPen.CompanyKey = LoggedInCompany.Key Then
                Selector4Form.Col1List.Add(HoldPen.Name)
                Selector4Form.Col3List.Add(HoldPen.Number.ToString)
                Selector4Form.Col5List.Add(HoldPen.Count.ToString)
                Selector4Form.KeyList.Add(HoldPen.Key)
                Selector4Form.SearchList.Add(HoldPen.Number.ToString)
            End If
        Next
    End Sub

#End Region

#Region "PERIOD"

    ''' <summary>
    ''' Lists the periods visible to the logged-in company.
    ''' </summary>
    Public Shared Sub PeriodSelector()
        Dim ListLoop As Integer
        Dim HoldPeriod As New Period
        Selector8Form.ClearSelectorLists()
        ' Opening the period list clears any period already chosen for the active load, so a
        ' period must be picked again after this call.
        ActiveLoad.PeriodKey = 0
        For ListLoop = 0 To PeriodTable.Count - 1
            HoldPeriod = Period.ReadRecordByIndex(ListLoop)
            If HoldPeriod.CompanyKey = 0 OrElse HoldPeriod.CompanyKey = LoggedInCompany.Key Then
                Selector8Form.StringList.Add(HoldPeriod.Name)
                Selector8Form.KeyList.Add(HoldPeriod.Key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists every feed script line of one period with pen name, pen number, recipe name, target
    ''' time and an amount chosen by the user's adjustment method. KeyList holds script line keys,
    ''' so a choice identifies one line rather than a pen.
    ''' </summary>
    Public Shared Sub PeriodAdjustSelector(ByVal PeriodKey As Integer)

        Dim AmountText As String
        Dim InLoop As Integer
        Dim NewPen As New Pen
        Dim NewRecipe As New Recipe
        Dim NewScriptLine As New FeedScript

        Selector4Form.ClearSelectorLists()

        For InLoop = 0 To FeedScriptTable.Count - 1
            NewScriptLine = FeedScript.ReadRecordByIndex(InLoop)
            If NewScriptLine.PeriodKey = PeriodKey Then
                NewPen = NewPen.ReadRecordByKey(NewScriptLine.PenKey)
                ' The script line's RecipeKey passes through ActiveRecipeKey before the lookup, so
                ' the name shown is that of the recipe ActiveRecipeKey returns for it.
                NewRecipe = NewRecipe.ReadRecordByKey(NewRecipe.ActiveRecipeKey(NewScriptLine.RecipeKey))
                Selector4Form.Col1List.Add(NewPen.Name)
                Selector4Form.Col2List.Add(NewPen.Number.ToString)
                Selector4Form.Col3List.Add(NewRecipe.Name)
                ' TargetTime is formatted as HHmm and parsed back as an integer before ShowHHMM
                ' formats it: 06:30 becomes "0630", then 630.
                Selector4Form.Col4List.Add(DBUtilities.ShowHHMM(Convert.ToInt32(NewScriptLine.TargetTime.ToString("HHmm"))))
                ' AsFed and DryMatter show the per-head amount with one decimal; every other
                ' method falls to the pen total below.
                If LoggedInUser.AdjustmentMethod = AdjustmentMethods.AsFed Then
                    AmountText = Format(NewScriptLine.AFHD, "####0.0")
                ElseIf LoggedInUser.AdjustmentMethod = AdjustmentMethods.DryMatter Then
                    AmountText = Format(NewScriptLine.DMHD, "####0.0")
                Else
                    ' The pen total is as-fed per head times head count, truncated by Int.
                    ' Example: AFHD 12.4 and 81 head gives 1004.4, shown as "1004".
                    AmountText = Int(CDbl(NewScriptLine.AFHD.ToString) * NewPen.Count).ToString
                End If
                ' A Split of 100 or more puts the amount in parentheses, e.g. "(1004)". SearchList
                ' holds the pen number so the user can find the line by pen.
                If NewScriptLine.Split < 100 Then Selector4Form.Col5List.Add(AmountText) Else Selector4Form.Col5List.Add("(" & AmountText & ")")
                Selector4Form.KeyList.Add(NewScriptLine.Key)
                Selector4Form.SearchList.Add(NewPen.Number.ToString)
            End If
        Next
    End Sub

#End Region

#Region "DAILY"

    ''' <summary>
    ''' Lists each visible pen with its daily amount summed over all its script lines, in the unit
    ''' chosen by the user's adjustment method. KeyList holds pen keys.
    ''' </summary>
    Public Shared Sub DailyAdjustSelector()

        Dim InLoop As Integer
        Dim ListLoop As Integer
        Dim DailyAmount As Single = 0
        Dim LoopPen As New Pen
        Dim LoopScriptLine As New FeedScript

        Selector4Form.ClearSelectorLists()

        For InLoop = 0 To PenTable.Count - 1
            LoopPen = Pen.ReadRecordByIndex(InLoop)
            If LoopPen.CompanyKey = 0 OrElse LoopPen.CompanyKey = LoggedInCompany.Key Then

                DailyAmount = 0
                ' The whole FeedScriptTable is scanned once per visible pen, adding every line of
                ' that pen across all periods. Example with Total: lines of 10 and 15 lbs per head
                ' on a 50-head pen give 500 + 750 = 1250. A method matching no Case adds nothing.
                For ListLoop = 0 To FeedScriptTable.Count - 1
                    LoopScriptLine = FeedScript.ReadRecordByIndex(ListLoop)
                    If LoopScriptLine.PenKey = LoopPen.Key Then
                        Select Case LoggedInUser.AdjustmentMethod
                            Case DBConstants.AdjustmentMethods.DryMatter
                                DailyAmount += LoopScriptLine.DMHD
                            Case DBConstants.AdjustmentMethods.AsFed
                                DailyAmount += LoopScriptLine.AFHD
                            Case DBConstants.AdjustmentMethods.Total
                                DailyAmount += LoopScriptLine.AFHD * LoopPen.Count
                        End Select
                    End If
                Next
                ' Pens whose sum is not positive, such as pens with no script lines, are left out
                ' of the list.
                If DailyAmount > 0 Then
                    Selector4Form.Col1List.Add(LoopPen.Name)
                    Selector4Form.Col3List.Add(LoopPen.Number.ToString)
                    ' Total is shown as a truncated whole number; the per-head methods keep one
                    ' decimal, so 25 is shown as "25.0".
                    If LoggedInUser.AdjustmentMethod = DBConstants.AdjustmentMethods.Total Then
                        Selector4Form.Col5List.Add(Int(DailyAmount).ToString)
                    Else
                        Selector4Form.Col5List.Add(Format(DailyAmount, "####0.0"))
                    End If
                    Selector4Form.KeyList.Add(LoopPen.Key)
                    Selector4Form.SearchList.Add(LoopPen.Number.ToString)
                End If
            End If
        Next
    End Sub

#End Region

#Region "INGREDIENT"

    ''' <summary>
    ''' Lists ingredients with their location name and dry-matter percentage. KeyList holds
    ''' ingredient keys and SearchList repeats the name for lookup.
    ''' </summary>
    Public Shared Sub DryMatterAdjustSelector()

        Dim InLoop As Integer
        Dim HoldIngredient As New Ingredient
        Dim HoldLocation As New Location

        Selector4Form.ClearSelectorLists()
        For InLoop = 0 To IngredientTable.Count - 1
            HoldIngredient = Ingredient.ReadRecordByIndex(InLoop)
            ' The empty Then branch keeps company-0 ingredients that have a positive PctDM and
            ' MicroBatcherRationName "0". Anything else is skipped unless its location's company
            ' is the logged-in company, and such own-company ingredients are listed without the
            ' PctDM or ration-name test. A company-0 ingredient with PctDM 0 reaches the ElseIf
            ' and is dropped, unless the logged-in company key is itself 0.
            If HoldIngredient.PctDM > 0 AndAlso HoldIngredient.MicroBatcherRationName = "0" AndAlso HoldIngredient.CompanyKey(HoldIngredient.LocationKey) = 0 Then
                '   this is a valid record
            ElseIf HoldIngredient.CompanyKey(HoldIngredient.LocationKey) <> LoggedInCompany.Key Then
                Continue For
            End If
            HoldLocation = HoldLocation.ReadRecordByKey(HoldIngredient.LocationKey)
            Selector4Form.Col1List.Add(HoldIngredient.Name)
            Selector4Form.Col3List.Add(HoldLocation.Name)
            ' PctDM is held as a fraction and shown as a percentage with two decimals: 0.885
            ' becomes "88.50".
            Selector4Form.Col5List.Add(Format(HoldIngredient.PctDM * 100, "##0.00"))
            Selector4Form.KeyList.Add(HoldIngredient.Key)
            Selector4Form.SearchList.Add(HoldIngredient.Name)
        Next
    End Sub

#End Region

#Region "BATCH"

    ''' <summary>
    ''' Lists recipes for premix batching.
    ''' </summary>
    Public Shared Sub BatchPremixSelector() 'BatchPremix And (pen)RecipeChangeSelector
        Dim InLoop As Integer
        Dim Hold As New Recipe
        Selector8Form.ClearSelectorLists()
        For InLoop = 0 To RecipeTable.Count - 1
            Hold = Recipe.ReadRecordByIndex(InLoop)
            ' Company-0 recipes are listed whatever their PremixMasterKey; own-company recipes
            ' only when PremixMasterKey is not 0. BatchRecipeSelector takes the opposite
            ' own-company set, so company-0 recipes show in both lists.
            If Hold.CompanyKey = 0 OrElse (Hold.CompanyKey = LoggedInCompany.Key And Hold.PremixMasterKey <> 0) Then
                Selector8Form.StringList.Add(Hold.Name)
                Selector8Form.KeyList.Add(Hold.Key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists the logged-in company's recipes with PremixMasterKey 0, plus every company-0 recipe.
    ''' </summary>
    Public Shared Sub BatchRecipeSelector()
        Dim InLoop As Integer
        Dim Hold As New Recipe
        Selector8Form.ClearSelectorLists()
        For InLoop = 0 To RecipeTable.Count - 1
            Hold = Recipe.ReadRecordByIndex(InLoop)
            If Hold.CompanyKey = 0 OrElse (Hold.CompanyKey = LoggedInCompany.Key AndAlso Hold.PremixMasterKey = 0) Then
                Selector8Form.StringList.Add(Hold.Name)
                Selector8Form.KeyList.Add(Hold.Key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists ingredients for an ingredient batch, matching BatchFlag to IngredientBatch.
    ''' </summary>
    Public Shared Sub BatchIngredientSelector(ByVal IngredientBatch As Boolean)

        Dim InLoop As Integer
        Dim HoldIngredient As New Ingredient
        Dim HoldLocation As New Location
        Selector8Form.ClearSelectorLists()
        For InLoop = 0 To IngredientTable.Count - 1
            HoldIngredient = Ingredient.ReadRecordByIndex(InLoop)
            ' AndAlso binds tighter than OrElse, so a company-0 ingredient is listed with no
            ' further test. An own-company ingredient needs the matching BatchFlag, a positive
            ' PctDM and MicroBatcherRationName "0".
            If HoldIngredient.CompanyKey(HoldIngredient.LocationKey) = 0 OrElse HoldIngredient.CompanyKey(HoldIngredient.LocationKey) = LoggedInCompany.Key AndAlso HoldIngredient.BatchFlag = IngredientBatch AndAlso HoldIngredient.PctDM > 0 AndAlso HoldIngredient.MicroBatcherRationName = "0" Then
                Selector8Form.StringList.Add(HoldIngredient.Name)
                Selector8Form.KeyList.Add(HoldIngredient.Key)
            End If
        Next
    End Sub

#End Region

#Region "PENBATCH"

    ''' <summary>
    ''' Opens a pen batch by listing the same recipes as BatchRecipeSelector.
    ''' </summary>
    Public Shared Sub PenBatchRecipeSelector() 'RecipeSelector
        Dim InLoop As Integer
        Dim Hold As New Recipe
        ' Clearing every pen's Selected flag and PenLoadList empties the batch;
        ' PenBatchPenSelector lists selected pens first, so after this call it starts with no pens
        ' chosen.
        Pen.ClearSelectedFlags()
        Database.PenLoadList.Clear()
        Selector8Form.ClearSelectorLists()
        For InLoop = 0 To RecipeTable.Count - 1
            Hold = Recipe.ReadRecordByIndex(InLoop)
            If Hold.CompanyKey = 0 OrElse (Hold.CompanyKey = LoggedInCompany.Key AndAlso Hold.PremixMasterKey = 0) Then
                Selector8Form.StringList.Add(Hold.Name)
                Selector8Form.KeyList.Add(Hold.Key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists pens for the active load, selected pens first, then unselected pens that still owe
    ''' feed. Each text shows the pen name, its drop count in brackets and an amount, and ValueList
    ''' carries that amount as a number.
    ''' </summary>
    Public Shared Sub PenBatchPenSelector()

        Dim AFOwed As Single
        Dim DMOwedPerHead As Single
        Dim AmountText As String
        Dim SuggestedAmount As Integer
        Dim InLoop As Integer
        Dim NewPen As New Pen
        Dim PenDrop As New FeedDropped
        Dim NewRecipe As New Recipe

        Selector8Form.ClearSelectorLists()
        ' First pass: pens already chosen are shown with their stored BatchFeedAmount and "(X)".
        ' No company filter applies here or in the second pass.
        For InLoop = 0 To PenTable.Count - 1
            NewPen = Pen.ReadRecordByIndex(InLoop)
            PenDrop = PenDrop.ReadRecordByPenKey(NewPen.Key)
            If NewPen.Selected Then
                Selector8Form.StringList.Add(NewPen.Name & " [" & PenDrop.DropCount.ToString & "] / " & NewPen.BatchFeedAmount.ToString & " (X)")
                Selector8Form.KeyList.Add(NewPen.Key)
                Selector8Form.SearchList.Add(NewPen.Number.ToString)
                Selector8Form.ValueList.Add(NewPen.BatchFeedAmount)
            End If
        Next

        ' Unselected pens are offered only while the active load has free capacity left.
        If ActiveLoad.FreeCapacity > 0 Then
            For InLoop = 0 To PenTable.Count - 1
                NewPen = Pen.ReadRecordByIndex(InLoop)
                If NewPen.Selected = False Then
                    PenDrop = PenDrop.ReadRecordByPenKey(NewPen.Key)
                    ' DMOwedPerHead is the target dry-matter intake per head less the dry matter
                    ' already dropped per head. Example: TargetDMI 20 and 500 lbs DM dropped on 50
                    ' head gives 20 - 10 = 10.
                    If PenDrop.AmountDroppedLbsDM > 0 Then
                        DMOwedPerHead = NewPen.TargetDMI - PenDrop.AmountDroppedLbsDM / NewPen.Count
                    Else
                        DMOwedPerHead = NewPen.TargetDMI
                    End If
                    ' Dividing by the recipe's dry-matter value converts to as-fed, then head
                    ' count makes it a pen total. Continuing the example: 10 / 0.5 = 20 per head,
                    ' times 50 head = 1000.
                    AFOwed = ((DMOwedPerHead / RecipeIngredient.RecipePctDM(ActiveLoad.RecipeKey)) * NewPen.Count)
                    ' The remaining as-fed amount is spread over the feedings not yet made.
                    ' Example: 1000 lbs, 3 feedings per day and 1 drop made gives 1000 / 2 = 500.
                    ' Once drops reach the feedings per day, the whole remainder is offered in one
                    ' drop. Assigning the Single to the Integer SuggestedAmount rounds it to a
                    ' whole pound.
                    If PenDrop.DropCount = 0 Then
                        SuggestedAmount = AFOwed / NewPen.FeedingsPerDay
                    Else
                        If NewPen.FeedingsPerDay - PenDrop.DropCount > 0 Then
                            SuggestedAmount = AFOwed / (NewPen.FeedingsPerDay - PenDrop.DropCount)
                        Else
                            SuggestedAmount = AFOwed
                        End If
                    End If
                    ' The suggestion is capped at the load's free capacity, and a capped amount is
                    ' marked with "*". Str puts a leading space before a non-negative number, e.g.
                    ' " 500*".
                    If SuggestedAmount > ActiveLoad.FreeCapacity Then
                        SuggestedAmount = ActiveLoad.FreeCapacity : AmountText = Str(SuggestedAmount) & "*"
                    Else
                        AmountText = Str(SuggestedAmount)
                    End If
                    ' A pen is offered only when the suggested amount exceeds its
                    ' FeedCompleteLbsAF, so an amount at or below that value leaves the pen out.
                    If SuggestedAmount > NewPen.FeedCompleteLbsAF Then
                        Selector8Form.StringList.Add(NewPen.Name & " [" & PenDrop.DropCount.ToString & "] /" & AmountText)
                        Selector8Form.KeyList.Add(NewPen.Key)
                        Selector8Form.SearchList.Add(NewPen.Number.ToString)
                        Selector8Form.ValueList.Add(SuggestedAmount)
                    End If
                End If
            Next
        End If
    End Sub

#End Region

#Region "Single recipe change selector "

    Public Shared Sub SingleRecipeChangeSelector() 'recipes containing ingredient(s)

        Dim IngredientIndex As Integer
        Dim InLoop As Integer
        Dim KeyLoop As Integer
        Dim NewRecipe As New Recipe
        Dim NewIngredient As New RecipeIngredient
        Dim InList As New List(Of Integer)
        Dim OutList As New List(Of Integer)

        Selector8Form.ClearSelectorLists()
        ' ListAllMultiLocations supplies the ingredient keys to search for; each key costs one
        ' full scan of RecipeIngredientTable.
        InList = Ingredient.ListAllMultiLocations
        For IngredientIndex = 0 To InList.Count - 1
            For KeyLoop = 0 To RecipeIngredientTable.Count - 1
                NewIngredient = RecipeIngredient.ReadRecordByIndex(KeyLoop)
                If InList(IngredientIndex) = NewIngredient.IngredientKey Then
                    NewRecipe = NewRecipe.ReadRecordByKey(NewIngredient.RecipeKey)
                    ' A recipe holding several of these ingredients, or one ingredient on several
                    ' rows, is kept once.
                    If OutList.Contains(NewRecipe.Key) = False Then OutList.Add(NewRecipe.Key)
                End If
            Next
        Next

        ' Sorting orders the list by recipe key, not by name.
        OutList.Sort()
        For InLoop = 0 To OutList.Count - 1
            NewRecipe = NewRecipe.ReadRecordByKey(OutList(InLoop))
            Selector8Form.StringList.Add(NewRecipe.Name)
            Selector8Form.KeyList.Add(NewRecipe.Key)
        Next
    End Sub

#End Region

#Region "Single recipe Ingredient Selector"

    ''' <summary>
    ''' Lists the ingredients of one recipe that also appear in ListAllMultiLocations, in
    ''' RecipeIngredientTable order. KeyList holds ingredient keys, not recipe-ingredient row keys.
    ''' </summary>
    Public Shared Sub SingleRecipeIngredientSelector(ByVal RecipeKey As Integer) 'pen add ingredient

        Dim InLoop As Integer
        Dim NewIngredient As New RecipeIngredient
        Dim NewRecipeIngredient As New Ingredient
        Dim InList As New List(Of Integer)

        Selector8Form.ClearSelectorLists()
        InList = Ingredient.ListAllMultiLocations
        For InLoop = 0 To RecipeIngredientTable.Count - 1
            NewIngredient = RecipeIngredient.ReadRecordByIndex(InLoop)
            If RecipeKey = NewIngredient.RecipeKey Then
                If InList.Contains(NewIngredient.IngredientKey) Then
                    NewRecipeIngredient = NewRecipeIngredient.ReadRecordByKey(NewIngredient.IngredientKey)
                    Selector8Form.StringList.Add(NewRecipeIngredient.Name)
                    Selector8Form.KeyList.Add(NewRecipeIngredient.Key)
                End If
            End If
        Next
    End Sub

#End Region

#Region "Pen 00 SwapIngredients Selector"

    ''' <summary>
    ''' Lists swap choices for one ingredient: the current ingredient first, marked "(X)", then
    ''' every other ingredient sharing its MasterKey, each with its location name. KeyList holds
    ''' ingredient keys; SearchList is not filled.
    ''' </summary>
    Public Shared Sub RecipeIngredientSwapSelector(ByVal IngredientKey As Integer)
        Dim InLoop As Integer
        Dim IngredientCurrent As New Ingredient
        Dim IngredientLocation As New Location
        Dim IngredientLoop As New Ingredient

        Selector4Form.ClearSelectorLists()
        IngredientCurrent = IngredientCurrent.ReadRecordByKey(IngredientKey)
        IngredientLocation = IngredientLocation.ReadRecordByKey(IngredientCurrent.LocationKey)
        Selector4Form.Col1List.Add(IngredientCurrent.Name)
        Selector4Form.Col3List.Add(IngredientLocation.Name)
        Selector4Form.Col5List.Add("(X)")
        Selector4Form.KeyList.Add(IngredientCurrent.Key)
        For InLoop = 0 To IngredientTable.Count - 1
            IngredientLoop = Ingredient.ReadRecordByIndex(InLoop)
            ' Comparing keys keeps the current ingredient out of the loop, so it appears only in
            ' the first row.
            If IngredientCurrent.Key <> IngredientLoop.Key AndAlso IngredientCurrent.MasterKey = IngredientLoop.MasterKey Then
                IngredientLocation = IngredientLocation.ReadRecordByKey(IngredientLoop.LocationKey)
                Selector4Form.Col1List.Add(IngredientLoop.Name)
                Selector4Form.Col3List.Add(IngredientLocation.Name)
                Selector4Form.Col5List.Add(" ")
                Selector4Form.KeyList.Add(IngredientLoop.Key)
            End If
        Next
    End Sub

#End Region

#Region "Pen 01 Swap All Ingredients Selector"

    ''' <summary>
    ''' Lists each ingredient from ListAllMultiLocations that some recipe uses, as "name/location",
    ''' in the order of its first appearance in RecipeIngredientTable.
    ''' </summary>
    Public Shared Sub AllRecipeSwapIngredients()

        Dim InLoop As Integer
        Dim NewIngredient As New RecipeIngredient
        Dim NewRecipeIngredient As New Ingredient
        Dim NewLocation As New Location
        Dim InList As New List(Of Integer)

        Selector8Form.ClearSelectorLists()
        InList = Ingredient.ListAllMultiLocations

        For InLoop = 0 To RecipeIngredientTable.Count - 1
            ' Every listed ingredient is removed from InList, so the scan ends as soon as all of
            ' them have been found; an empty list from ListAllMultiLocations ends it at once.
            If InList.Count = 0 Then Exit For
            NewIngredient = RecipeIngredient.ReadRecordByIndex(InLoop)
            If InList.Contains(NewIngredient.IngredientKey) Then
                NewRecipeIngredient = NewRecipeIngredient.ReadRecordByKey(NewIngredient.IngredientKey)
                NewLocation = NewLocation.ReadRecordByKey(NewRecipeIngredient.LocationKey)
                Selector8Form.StringList.Add(NewRecipeIngredient.Name & "/" & NewLocation.Name)
                Selector8Form.KeyList.Add(NewRecipeIngredient.Key)
                ' Removing the key after its first hit keeps each ingredient to a single entry
                ' even when several recipes use it.
                InList.Remove(NewIngredient.IngredientKey)
            End If
        Next
    End Sub

#End Region

#Region "Ingredient Order Recipe Selector"

    ''' <summary>
    ''' Lists every recipe of the logged-in company and company 0; unlike the batch selectors there
    ''' is no PremixMasterKey test.
    ''' </summary>
    Public Shared Sub IngredientOrderRecipeSelector()
        Dim InLoop As Integer
        Dim NewRecipe As New Recipe

        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= RecipeTable.Count  '=============================== iterate through all recipes
            NewRecipe = Recipe.ReadRecordByIndex(InLoop)
            If NewRecipe.CompanyKey = 0 OrElse NewRecipe.CompanyKey = LoggedInCompany.Key Then
                Selector8Form.StringList.Add(NewRecipe.Name)
                Selector8Form.KeyList.Add(NewRecipe.Key)
            End If
            InLoop += 1
        Loop

    End Sub
#End Region

#Region "Recipe Ingredient Order Selector"

    ''' <summary>
    ''' Lists one recipe's ingredients in mix order, one full table scan per order number. Col5
    ''' shows the order number and KeyList holds the recipe-ingredient row key, not the ingredient
    ''' key.
    ''' </summary>
    Public Shared Sub RecipeIngredientOrderSelector(ByVal RecipeKey As Integer) 'list2 rack order
        Dim InLoop As Integer
        Dim OrderFound As Boolean
        Dim ListNumber As Integer
        Dim NewBatchIngredient As New RecipeIngredient
        Dim NewLocation As New Location
        Dim NewIngredient As New Ingredient
        Selector4Form.ClearSelectorLists()
        ' Orders are sought from 1 upward and the loop ends at the first number with no row.
        ' Example: orders 1, 2 and 4 list only 1 and 2; a recipe with no order 1 gives an empty
        ' list.
        ListNumber = 1
        Do
            InLoop = 0
            OrderFound = False
            ' OrderFound ends the scan at the first match for ListNumber. It also keeps the outer
            ' loop going for the next number.
            Do Until InLoop >= RecipeIngredientTable.Count OrElse OrderFound = True 'Order all batch items by IngredientOrder to set search order
                NewBatchIngredient = RecipeIngredient.ReadRecordByIndex(InLoop)
                If RecipeKey = NewBatchIngredient.RecipeKey Then
                    ' Only the first row found for each order number is listed, because OrderFound
                    ' ends the inner scan.
                    If ListNumber = NewBatchIngredient.MixOrder Then
                        OrderFound = True
                        NewIngredient = NewIngredient.ReadRecordByKey(NewBatchIngredient.IngredientKey)
                        NewLocation = NewLocation.ReadRecordByKey(NewIngredient.LocationKey)
                        Selector4Form.Col1List.Add(NewIngredient.Name)
                        Selector4Form.Col3List.Add(NewLocation.Name)
                        Selector4Form.Col5List.Add(ListNumber.ToString)
                        Selector4Form.KeyList.Add(NewBatchIngredient.Key)
                    End If
                End If
                InLoop += 1
            Loop
            ListNumber += 1
        Loop While OrderFound
    End Sub

#End Region

#Region "ALTERNATE RECIPES"

    ''' <summary>
    ''' Lists each primary recipe that has alternates, once, in the order of its first row in
    ''' RecipeAlternateTable. No company filter applies.
    ''' </summary>
    Public Shared Sub AlternateRecipeSelector()

        Dim InLoop As Integer
        Dim HoldRecipe As New Recipe
        Dim HoldAlternate As New RecipeAlternate

        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= RecipeAlternateTable.Count
            HoldAlternate = RecipeAlternate.ReadRecordByIndex(InLoop)
            ' KeyList already holds the recipe keys listed, and the key read equals PrimaryKey, so
            ' it doubles as the duplicate check.
            If Selector8Form.KeyList.Contains(HoldAlternate.PrimaryKey) = False Then
                HoldRecipe = HoldRecipe.ReadRecordByKey(HoldAlternate.PrimaryKey)
                ' An own-company recipe whose AlternateKey is above 0 is marked with "*".
                If HoldRecipe.CompanyKey = LoggedInCompany.Key AndAlso HoldRecipe.AlternateKey > 0 Then
                    Selector8Form.StringList.Add(HoldRecipe.Name & "*")
                Else
                    Selector8Form.StringList.Add(HoldRecipe.Name)
                End If
                Selector8Form.KeyList.Add(HoldRecipe.Key)
            End If
            InLoop += 1
        Loop
    End Sub

    ''' <summary>
    ''' Lists the alternates of one recipe, with "(X)" on the alternate the recipe's AlternateKey
    ''' points to. KeyList holds recipe keys.
    ''' </summary>
    Public Shared Sub RecipeAlternateSwapSelector(ByVal RecipeKey As Integer)

        Dim AlternateMatch As Boolean
        Dim InLoop As Integer
        Dim NewAlternate As RecipeAlternate
        Dim NewScriptRecipe As Recipe

        Dim NewRecipe As New Recipe
        NewScriptRecipe = New Recipe
        NewAlternate = New RecipeAlternate
        AlternateMatch = False

        Selector4Form.ClearSelectorLists()
        NewScriptRecipe = NewRecipe.ReadRecordByKey(RecipeKey)

        For InLoop = 0 To RecipeAlternateTable.Count - 1
            NewAlternate = RecipeAlternate.ReadRecordByIndex(InLoop)
            If NewAlternate.PrimaryKey = RecipeKey Then
                NewRecipe = NewRecipe.ReadRecordByKey(NewAlternate.AlternateKey)
                Selector4Form.Col1List.Add(NewRecipe.Name)
                Selector4Form.KeyList.Add(NewRecipe.Key)
                ' The X goes on the row whose AlternateKey equals the primary recipe's current
                ' AlternateKey; all other rows get a blank mark.
                If NewScriptRecipe.AlternateKey = NewAlternate.AlternateKey Then
                    Selector4Form.Col3List.Add("(X)")
                    AlternateMatch = True
                Else
                    Selector4Form.Col3List.Add(" ")
                End If
            End If
        Next
        ' When an alternate is marked, the primary recipe is appended with a blank mark, so it is
        ' also on offer; with no alternate marked it is not listed.
        If AlternateMatch Then
            Selector4Form.Col1List.Add(NewScriptRecipe.Name)
            Selector4Form.Col3List.Add(" ")
            Selector4Form.KeyList.Add(NewScriptRecipe.Key)
        End If
    End Sub

#End Region

#Region "Autobatch Ingredient Selector"

    ''' <summary>
    ''' Lists ingredients used in recipes of two or more ingredients, each once, in table order.
    ''' </summary>
    Public Shared Sub AutoBatchIngredientSelector() 'Auto batch premix selector

        Dim InLoop As Integer
        Dim NewRecipeIngredient As New RecipeIngredient
        Dim NewIngredient As New Ingredient

        Selector8Form.ClearSelectorLists()
        Do While InLoop < RecipeIngredientTable.Count
            NewRecipeIngredient = RecipeIngredient.ReadRecordByIndex(InLoop)
            ' Counting the rows of this row's recipe costs a full pass over RecipeIngredientTable
            ' for every row.
            Dim CountCheck As Integer = 0
            For Each Ingr As RecipeIngredient In RecipeIngredientTable
                If Ingr.RecipeKey = NewRecipeIngredient.RecipeKey Then CountCheck += 1
            Next
            ' Rows from single-ingredient recipes are skipped.
            If CountCheck <= 1 Then InLoop += 1 : Continue Do '============ if ingredient count is not 2 or more move to next item

            NewIngredient = NewIngredient.ReadRecordByKey(NewRecipeIngredient.IngredientKey)
            ' The empty Then branch keeps own-company ingredients with PctDM above 0.01; any other
            ' ingredient is skipped unless its location's company is 0, and those company-0
            ' ingredients pass with no PctDM test.
            If (NewIngredient.PctDM > 0.01 AndAlso NewIngredient.CompanyKey(NewIngredient.LocationKey) = LoggedInCompany.Key) Then
            ElseIf NewIngredient.CompanyKey(NewIngredient.LocationKey) <> 0 Then
                InLoop += 1 : Continue Do '============ If company IDs don't match move to next item
            End If

            ' The KeyList check lists an ingredient used by several recipes only once.
            If Not Selector8Form.KeyList.Contains(NewIngredient.Key) Then 'public company - active recipe contains an ingredient - premix ingredient
                Selector8Form.StringList.Add(NewIngredient.Name)
                Selector8Form.KeyList.Add(NewIngredient.Key)
            End If
            InLoop += 1
        Loop
    End Sub

    ''' <summary>
    ''' Lists the logged-in company's recipes that use the given ingredient, each once; unlike most
    ''' selectors, company-0 recipes are not included.
    ''' </summary>
    Public Shared Sub AutoBatchRecipeSelector(ByVal IngredientKey As Integer)

        Dim InLoop As Integer
        Dim NewRecipe As New Recipe
        Dim NewRecipeIngredient As New RecipeIngredient
        Selector8Form.ClearSelectorLists()
        Do While InLoop < RecipeIngredientTable.Count
            NewRecipeIngredient = RecipeIngredient.ReadRecordByIndex(InLoop)
            If NewRecipeIngredient.IngredientKey = IngredientKey Then
                NewRecipe = NewRecipe.ReadRecordByKey(NewRecipeIngredient.RecipeKey)
                If NewRecipe.CompanyKey = LoggedInCompany.Key AndAlso Not Selector8Form.KeyList.Contains(NewRecipe.Key) Then
                    Selector8Form.StringList.Add(NewRecipe.Name)
                    Selector8Form.KeyList.Add(NewRecipe.Key)
                End If
            End If
            InLoop += 1
        Loop
    End Sub

#End Region

#Region "Premix Locations"

    ''' <summary>
    ''' Lists the locations of the logged-in company that hold an ingredient whose MasterKey equals
    ''' the active recipe's PremixMasterKey. KeyList holds location keys, not ingredient keys.
    ''' </summary>
    Public Shared Sub PremixDropLocations()
        Dim InLoop As Integer
        Dim HoldIngredient As New Ingredient
        Dim HoldLocation As New Location
        Dim HoldRecipe As New Recipe

        Selector8Form.ClearSelectorLists()

        ' The active load's recipe is read once before the scan; it supplies the PremixMasterKey
        ' every ingredient is compared with.
        HoldRecipe = HoldRecipe.ReadRecordByKey(ActiveLoad.RecipeKey)

        Do While InLoop < IngredientTable.Count
            HoldIngredient = Ingredient.ReadRecordByIndex(InLoop)
            HoldLocation = HoldLocation.ReadRecordByKey(HoldIngredient.LocationKey)
            ' The company test uses the location record's CompanyKey directly, not
            ' Ingredient.CompanyKey as the other ingredient filters do.
            If HoldLocation.CompanyKey = LoggedInCompany.Key Then
                If HoldIngredient.MasterKey = HoldRecipe.PremixMasterKey Then
                    Selector8Form.KeyList.Add(HoldIngredient.LocationKey)
                    Selector8Form.StringList.Add(HoldLocation.Name)
                End If
            End If
            InLoop += 1
        Loop
    End Sub

#End Region

#Region "MICRO CLEAN"

    ''' <summary>
    ''' Lists drop locations for a cleanup load: first the locations of ingredients sharing the
    ''' MasterKey of the active load's ingredient, then pen locations. KeyList holds location keys.
    ''' </summary>
    Public Shared Sub CleanupDropLocations()
        Dim InLoop As Integer
        Dim HoldIngredient As New Ingredient
        Dim NewIngredient As New Ingredient
        Dim NewLocation As New Location
        Dim NewPen As New Pen

        Selector8Form.ClearSelectorLists()
        NewIngredient = NewIngredient.ReadRecordByKey(ActiveLoad.IngredientKey)
        Do While InLoop < IngredientTable.Count  '  ===============================   Ingredient Locations
            HoldIngredient = Ingredient.ReadRecordByIndex(InLoop)
            ' Own-company ingredients with the same MasterKey are kept; any ingredient whose
            ' location's company is 0 is kept too, whatever its MasterKey; all others are skipped.
            If HoldIngredient.MasterKey = NewIngredient.MasterKey AndAlso HoldIngredient.CompanyKey(HoldIngredient.LocationKey) = LoggedInCompany.Key Then
            ElseIf HoldIngredient.CompanyKey(HoldIngredient.LocationKey) <> 0 Then
                InLoop += 1 : Continue Do 'move on to next item
            End If
            NewLocation = NewLocation.ReadRecordByKey(HoldIngredient.LocationKey)
            Selector8Form.KeyList.Add(NewLocation.Key)
            Selector8Form.StringList.Add(NewLocation.Name)
            ' Ingredient locations carry 0 in SearchList, while pen locations below carry the pen
            ' number, so the caller can tell the two kinds apart.
            Selector8Form.SearchList.Add(0)
            InLoop += 1
        Loop

        InLoop = 0
        ' Second pass: every visible pen's location with its pen number, the same rows
        ' PenDropLocations builds.
        Do Until InLoop >= PenTable.Count  '  ========================================================   PEN LOCATIONS
            NewPen = Pen.ReadRecordByIndex(InLoop)
            NewLocation = NewLocation.ReadRecordByKey(NewPen.LocationKey)
            If NewPen.CompanyKey = 0 OrElse NewPen.CompanyKey = LoggedInCompany.Key Then
                Selector8Form.KeyList.Add(NewLocation.Key)
                Selector8Form.StringList.Add(NewLocation.Name)
                Selector8Form.SearchList.Add(NewPen.Number)
            End If
            InLoop += 1
        Loop
    End Sub

#End Region

#Region "LOAD DROP SELECTORS"

    ''' <summary>
    ''' Lists the location of each visible pen; KeyList holds location keys and SearchList the pen
    ''' numbers.
    ''' </summary>
    Public Shared Sub PenDropLocations()
        Dim InLoop As Integer
        Dim NewLocation As New Location
        Dim NewPen As New Pen

        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= PenTable.Count   '   Pen Locations
            NewPen = Pen.ReadRecordByIndex(InLoop)
            NewLocation = NewLocation.ReadRecordByKey(NewPen.LocationKey)
            If NewPen.CompanyKey = 0 OrElse NewPen.CompanyKey = LoggedInCompany.Key Then
                Selector8Form.KeyList.Add(NewLocation.Key)
                Selector8Form.StringList.Add(NewLocation.Name)
                Selector8Form.SearchList.Add(NewPen.Number)
            End If
            InLoop += 1
        Loop
    End Sub

    ''' <summary>
    ''' Shows the active load's ingredients as "name / amount unit", keyed by ingredient key, in
    ''' LoadIngredientList order.
    ''' </summary>
    Public Shared Sub LoadIngredientPreview()
        Dim InLoop As Integer
        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= LoadIngredientList.Count
            Dim NewIngredient As MixIngredient = LoadIngredientList(InLoop)
            Selector8Form.KeyList.Add(NewIngredient.IngredientKey)
            Selector8Form.StringList.Add(NewIngredient.Name & " / " & NewIngredient.TargetAmount.ToString & " " & SystemRecord.ReadUnitText)
            InLoop += 1
        Loop
    End Sub

    ''' <summary>
    ''' Shows the active load's drops as "location / amount unit", keyed by location key, in
    ''' LoadDropList order.
    ''' </summary>
    Public Shared Sub LoadDropPreview()
        Dim InLoop As Integer
        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= LoadDropList.Count
            Dim NewDrop As MixDrop = LoadDropList(InLoop)
            Selector8Form.KeyList.Add(NewDrop.LocationKey)
            Selector8Form.StringList.Add(NewDrop.LocationName & " / " & NewDrop.TargetAmount.ToString & " " & SystemRecord.ReadUnitText)
            InLoop += 1
        Loop
    End Sub

#End Region

#Region "BALANCE"

    ''' <summary>
    ''' Lists every enabled pen by name, keyed by pen key. No company filter applies here.
    ''' </summary>
    Public Shared Sub BalanceDuePens()
        Dim InLoop As Integer
        Dim HoldPen As New Pen
        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= PenTable.Count
            HoldPen = Pen.ReadRecordByIndex(InLoop)
            If HoldPen.Enabled = True Then
                Selector8Form.KeyList.Add(HoldPen.Key)
                Selector8Form.StringList.Add(HoldPen.Name)
                InLoop += 1
            Else
                InLoop += 1
            End If
        Loop
    End Sub

#End Region

#Region "CONFIG EQUIPMENT"

    ''' <summary>
    ''' Counts the equipment of one type that belongs to the logged-in company or to company 0. The
    ''' function's own name accumulates the count, starting at 0.
    ''' </summary>
    Public Shared Function EquipmentTotal(ByVal TestType As Integer) As Integer
        Dim InLoop As Integer
        Dim NewEquip As New Equipment
        Do Until InLoop >= EquipmentTable.Count
            NewEquip = Equipment.ReadRecordByIndex(InLoop)
            If (NewEquip.CompanyKey = LoggedInCompany.Key OrElse NewEquip.CompanyKey = 0) AndAlso NewEquip.EquipmentType = TestType Then
                EquipmentTotal += 1
            End If
            InLoop += 1
        Loop
    End Function

    ''' <summary>
    ''' Builds the alias configuration menu: up to three action rows, padded to four, then a row
    ''' naming the base equipment and a row naming the alias. The keys 114 to 117 identify the
    ''' actions to the caller; 0 marks rows that only show text.
    ''' </summary>
    Public Shared Sub AliasConfigMenu()

        Dim BaseEquip As New Language
        Dim BaseAlias As New Equipment
        Selector8Form.ClearSelectorLists()

        ' The ID entry depends on the base type: always offered for a utility truck base; for a
        ' mixer base only when some utility truck or a second mixer is visible; for any other base
        ' only when the alias type is not stationary. The type entry is always offered.
        If SystemRecord.ReadBaseEquipmentType = EquipmentTypes.UtilityTruck Then
            Selector8Form.StringList.Add(BaseEquip.GetTerm(187, "Select Alias Equipment ID"))
            Selector8Form.KeyList.Add(114)
            Selector8Form.StringList.Add(BaseEquip.GetTerm(188, "Select Alias Equipment Type"))
            Selector8Form.KeyList.Add(115)

        ElseIf SystemRecord.ReadBaseEquipmentType = EquipmentTypes.Mixer Then
            ' Example: a mixer base with one mixer and no trucks gives counts 0 and 1, so only the
            ' type entry is added.
            If EquipmentTotal(EquipmentTypes.UtilityTruck) > 0 Or EquipmentTotal(EquipmentTypes.Mixer) > 1 Then
                Selector8Form.StringList.Add(BaseEquip.GetTerm(187, "Select Alias Equipment ID"))
                Selector8Form.KeyList.Add(114)
            End If
            Selector8Form.StringList.Add(BaseEquip.GetTerm(188, "Select Alias Equipment Type"))
            Selector8Form.KeyList.Add(115)
        Else
            If SystemRecord.ReadAliasEquipmentType = EquipmentTypes.StationaryEquipment Then
            Else
                Selector8Form.StringList.Add(BaseEquip.GetTerm(187, "Select Alias Equipment ID"))
                Selector8Form.KeyList.Add(114)
            End If
            Selector8Form.StringList.Add(BaseEquip.GetTerm(188, "Select Alias Equipment Type"))
            Selector8Form.KeyList.Add(115)
        End If

        ' The third action toggles mobile equipment for drops when the alias is a mixer, or for
        ' loads when it is stationary, and its text names the opposite of the current setting.
        ' Other alias types get no third row.
        If SystemRecord.ReadAliasEquipmentType = EquipmentTypes.Mixer Then
            If SystemRecord.ReadMobileDropInclude Then
                Selector8Form.StringList.Add(BaseEquip.GetTerm(190, "Exclude Mobile from Drops"))
            Else
                Selector8Form.StringList.Add(BaseEquip.GetTerm(189, "Include Mobile for Drops"))
            End If
            Selector8Form.KeyList.Add(116)
        ElseIf SystemRecord.ReadAliasEquipmentType = EquipmentTypes.StationaryEquipment Then
            If SystemRecord.ReadMobileLoadInclude Then
                Selector8Form.StringList.Add(BaseEquip.GetTerm(192, "Exclude Mobile from Loads"))
            Else
                Selector8Form.StringList.Add(BaseEquip.GetTerm(191, "Include Mobile for Loads"))
            End If
            Selector8Form.KeyList.Add(117)
        End If

        ' Padding to four rows keeps the base and alias lines in the fifth and sixth rows however
        ' many actions were added.
        Do Until Selector8Form.StringList.Count >= 4
            Selector8Form.StringList.Add(" ")
            Selector8Form.KeyList.Add(0)
        Loop
        Selector8Form.StringList.Add(BaseEquip.GetTerm(196, "Base") & ": " & Database.BaseEquipment.Name & " / " & DBUtilities.EquipmentTypeTerm(BaseEquipment.EquipmentType))
        Selector8Form.KeyList.Add(0)
        ' Alias keys above 3 are equipment records; keys 1 to 3 are the reserved IDs
        ' EquipmentAliasIDs offers, and those, like any key up to 3, are named through
        ' ReservedIDTerm.
        If SystemRecord.ReadAliasEquipmentKey > 3 Then
            BaseAlias = BaseAlias.ReadRecordByKey(SystemRecord.ReadAliasEquipmentKey)
            Selector8Form.StringList.Add(BaseEquip.GetTerm(197, "Alias") & ": " & BaseAlias.Name & " / " & DBUtilities.EquipmentTypeTerm(SystemRecord.ReadAliasEquipmentType))
        Else
            Selector8Form.StringList.Add(BaseEquip.GetTerm(197, "Alias") & ": " & DBUtilities.ReservedIDTerm(SystemRecord.ReadAliasEquipmentKey))
        End If
        Selector8Form.KeyList.Add(0)

    End Sub

    ''' <summary>
    ''' Lists alias ID choices among visible equipment: utility trucks, then mixers, then stationary
    ''' equipment, then the reserved IDs 1 to 3. KeyList holds equipment keys or reserved IDs.
    ''' </summary>
    Public Shared Sub EquipmentAliasIDs()

        Dim InLoop As Integer
        Dim TruckCount As Integer
        Dim MixerCount As Integer
        Dim NewEquipment As New Equipment
        Selector8Form.ClearSelectorLists()

        TruckCount = 0
        For InLoop = 0 To EquipmentTable.Count - 1
            NewEquipment = Equipment.ReadRecordByIndex(InLoop)
            If NewEquipment.CompanyKey = LoggedInCompany.Key OrElse NewEquipment.CompanyKey = 0 Then '---public equipment
                If NewEquipment.EquipmentType = EquipmentTypes.UtilityTruck Then
                    Selector8Form.KeyList.Add(NewEquipment.Key)
                    Selector8Form.StringList.Add(NewEquipment.Name)
                    TruckCount += 1
                End If
            End If
        Next

        MixerCount = 0
        For InLoop = 0 To EquipmentTable.Count - 1
            NewEquipment = Equipment.ReadRecordByIndex(InLoop)
            If NewEquipment.CompanyKey = LoggedInCompany.Key OrElse NewEquipment.CompanyKey = 0 Then '---public equipment
                If NewEquipment.EquipmentType = EquipmentTypes.Mixer Then
                    Selector8Form.KeyList.Add(NewEquipment.Key)
                    Selector8Form.StringList.Add(NewEquipment.Name)
                    MixerCount += 1
                End If
            End If
        Next

        ' Stationary equipment is offered only when the base equipment is not a mixer; the empty
        ' Then branch skips that pass.
        If SystemRecord.ReadBaseEquipmentType = EquipmentTypes.Mixer Then
        Else
            For InLoop = 0 To EquipmentTable.Count - 1
                NewEquipment = Equipment.ReadRecordByIndex(InLoop)
                If NewEquipment.CompanyKey = LoggedInCompany.Key OrElse NewEquipment.CompanyKey = 0 Then '---public equipment
                    If NewEquipment.EquipmentType = EquipmentTypes.StationaryEquipment Then
                        Selector8Form.KeyList.Add(NewEquipment.Key)
                        Selector8Form.StringList.Add(NewEquipment.Name)
                    End If
                End If
            Next
        End If

        ' Reserved ID 1 needs more than one truck, ID 2 more than one mixer, and ID 3 both.
        ' Example: 2 trucks and 1 mixer add only ID 1.
        If TruckCount > 1 Then
            Selector8Form.KeyList.Add(1)
            Selector8Form.StringList.Add(DBUtilities.ReservedIDTerm(1))
        End If

        If MixerCount > 1 Then
            Selector8Form.KeyList.Add(2)
            Selector8Form.StringList.Add(DBUtilities.ReservedIDTerm(2))
        End If
        If MixerCount > 1 AndAlso TruckCount > 1 Then
            Selector8Form.KeyList.Add(3)
            Selector8Form.StringList.Add(DBUtilities.ReservedIDTerm(3))
        End If

    End Sub

    ''' <summary>
    ''' Lists the alias types with the type values as keys: utility truck and mixer always,
    ''' stationary only when the base equipment is not a mixer.
    ''' </summary>
    Public Shared Sub EquipmentAliasTypes()
        Selector8Form.ClearSelectorLists()
        Selector8Form.KeyList.Add(EquipmentTypes.UtilityTruck)
        Selector8Form.StringList.Add(DBUtilities.EquipmentTypeTerm(EquipmentTypes.UtilityTruck))
        Selector8Form.KeyList.Add(EquipmentTypes.Mixer)
        Selector8Form.StringList.Add(DBUtilities.EquipmentTypeTerm(EquipmentTypes.Mixer))
        If SystemRecord.ReadBaseEquipmentType = EquipmentTypes.Mixer Then
        Else
            Selector8Form.KeyList.Add(EquipmentTypes.StationaryEquipment)
            Selector8Form.StringList.Add(DBUtilities.EquipmentTypeTerm(EquipmentTypes.StationaryEquipment))
        End If
    End Sub

#End Region

#Region "MICRO CLEANUP"

    ''' <summary>
    ''' Lists ingredients for a micro cleanup and clears PenLoadList, which
    ''' CleanupPenListDropLocations and LoadListLocations read afterwards.
    ''' </summary>
    Public Shared Sub CleanupIngredientSelector() 'Microcleanup

        Dim InLoop As Integer
        Dim HoldIngredient As New Ingredient
        Dim HoldLocation As New Location
        Database.PenLoadList.Clear()
        Selector8Form.ClearSelectorLists()

        For InLoop = 0 To IngredientTable.Count - 1
            HoldIngredient = Ingredient.ReadRecordByIndex(InLoop)
            ' An ingredient whose location belongs to company 0 is listed with no flag test; an
            ' own-company ingredient needs CleanupFlag True and MicroBatcherRationName "0".
            If HoldIngredient.CompanyKey(HoldIngredient.LocationKey) = 0 OrElse (HoldIngredient.CompanyKey(HoldIngredient.LocationKey) = LoggedInCompany.Key AndAlso HoldIngredient.CleanupFlag = True AndAlso HoldIngredient.MicroBatcherRationName = "0") Then
                Selector8Form.StringList.Add(HoldIngredient.Name)
                Selector8Form.KeyList.Add(HoldIngredient.Key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists pen locations for a cleanup, leaving out own-company pens whose location key is
    ''' already in PenLoadList.
    ''' </summary>
    Public Shared Sub CleanupPenListDropLocations()
        Dim InLoop As Integer
        Dim NewLocation As New Location
        Dim NewPen As New Pen

        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= PenTable.Count  '  ========================================================   PEN LOCATIONS
            NewPen = Pen.ReadRecordByIndex(InLoop)
            NewLocation = NewLocation.ReadRecordByKey(NewPen.LocationKey)
            ' The PenLoadList test applies only to own-company pens; company-0 pens are always
            ' listed, even when their location is already in the list.
            If NewPen.CompanyKey = 0 OrElse (NewPen.CompanyKey = LoggedInCompany.Key AndAlso Database.PenLoadList.Contains(NewLocation.Key) = False) Then
                Selector8Form.KeyList.Add(NewLocation.Key)
                Selector8Form.StringList.Add(NewLocation.Name)
                Selector8Form.SearchList.Add(NewPen.Number)
            End If
            InLoop += 1
        Loop
    End Sub

    ''' <summary>
    ''' Lists the locations in PenLoadList, in list order; the list holds location keys.
    ''' </summary>
    Public Shared Sub LoadListLocations()
        Dim InLoop As Integer
        Dim NewLocation As New Location
        Dim NewPen As New Pen
        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= Database.PenLoadList.Count
            NewLocation = NewLocation.ReadRecordByKey(Database.PenLoadList(InLoop))
            Selector8Form.KeyList.Add(NewLocation.Key)
            Selector8Form.StringList.Add(NewLocation.Name)
            InLoop += 1
        Loop
    End Sub

    ''' <summary>
    ''' Returns True when some recipe containing the active load's ingredient is the active recipe
    ''' of any script line. The test uses ActiveLoad.IngredientKey.
    ''' </summary>
    Public Shared Function ScriptedRecipesWithCleanupIngredient(ByVal IngrKey As Integer) As Boolean

        Dim InLoop As Integer = 0
        Dim StringSearchLocation As Integer = 0
        Dim IngredientFound As Boolean = False 'initiate cleanup ingredient check 
        Dim TestRecipeIngredient As New RecipeIngredient
        Dim TestRecipe As New Recipe
        Dim TestFeedline As New FeedScript
        Dim TestPeriod As New Period

        Do Until InLoop >= RecipeIngredientTable.Count Or IngredientFound = True
            TestRecipeIngredient = RecipeIngredient.ReadRecordByIndex(InLoop)
            ' For each recipe row holding the ingredient, the whole script is scanned;
            ' IngredientFound ends both loops at the first hit, and False is returned only after
            ' every pairing has been tried.
            If TestRecipeIngredient.IngredientKey = ActiveLoad.IngredientKey Then 'active cleanup ingredient found in recipe

                StringSearchLocation = 0
                Do Until StringSearchLocation >= FeedScriptTable.Count Or IngredientFound = True 'scan the script 
                    TestFeedline = FeedScript.ReadRecordByIndex(StringSearchLocation)
                    ' Script recipe keys pass through ActiveRecipeKey before the comparison, the
                    ' same mapping PeriodAdjustSelector uses.
                    If TestRecipe.ActiveRecipeKey(TestFeedline.RecipeKey) = TestRecipeIngredient.RecipeKey Then
                        IngredientFound = True
                    End If
                    StringSearchLocation += 1
                Loop
            End If
            InLoop += 1
        Loop

        Return IngredientFound
    End Function

    ''' <summary>
    ''' Lists the periods whose script lines use a recipe containing the active load's ingredient,
    ''' with the recipe resolved through ActiveRecipeKey. It scans the whole script once for each
    ''' matching recipe row.
    ''' </summary>
    Public Shared Sub CleanupRecipePeriodSelector() 'CleanupPeriodSelector()

        Dim InLoop As Integer = 0
        Dim StringScriptLineSearch As Integer = 0
        Dim TestRecipeIngredient As New RecipeIngredient
        Dim TestRecipe As New Recipe
        Dim TestFeedline As New FeedScript
        Dim TestPeriod As New Period
        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= RecipeIngredientTable.Count   'Recipe ingredients
            TestRecipeIngredient = RecipeIngredient.ReadRecordByIndex(InLoop)
            If TestRecipeIngredient.IngredientKey = ActiveLoad.IngredientKey Then 'active cleanup ingredient found in recipe
                StringScriptLineSearch = 0
                Do Until StringScriptLineSearch >= FeedScriptTable.Count 'scan the script 
                    TestFeedline = FeedScript.ReadRecordByIndex(StringScriptLineSearch)
                    If TestRecipe.ActiveRecipeKey(TestFeedline.RecipeKey) = TestRecipeIngredient.RecipeKey Then
                        TestPeriod = TestPeriod.ReadRecordByKey(TestFeedline.PeriodKey)
                        ' KeyList holds period keys, so a period reached through several lines or
                        ' recipes is listed once.
                        If Selector8Form.KeyList.Contains(TestPeriod.Key) = False Then
                            Selector8Form.KeyList.Add(TestPeriod.Key)
                            Selector8Form.StringList.Add(TestPeriod.Name)
                        End If
                    End If
                    StringScriptLineSearch += 1
                Loop
            End If
            InLoop += 1
        Loop
    End Sub

#End Region

#Region "DELIVERY SYSTEM"

    ''' <summary>
    ''' Lists equipment that can receive drops, keyed by equipment key.
    ''' </summary>
    Public Shared Sub TruckDropSelector()
        Dim InLoop As Integer
        Dim NewEquipment As New Equipment
        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= EquipmentTable.Count
            NewEquipment = Equipment.ReadRecordByIndex(InLoop)
            ' A record passes on the first true branch: own-company equipment other than the base,
            ' whatever its type; company-0 stationary equipment; or any utility truck while
            ' IncludeMobileForDrop is set, a branch with no company test.
            If NewEquipment.Key <> BaseEquipment.Key AndAlso NewEquipment.CompanyKey = LoggedInCompany.Key Then
            ElseIf NewEquipment.CompanyKey = 0 AndAlso NewEquipment.EquipmentType = EquipmentTypes.StationaryEquipment Then
            ElseIf NewEquipment.EquipmentType = EquipmentTypes.UtilityTruck AndAlso SystemTable.IncludeMobileForDrop = True Then
            Else
                ' InLoop must advance before Continue Do, or the same record would be read again.
                InLoop += 1
                Continue Do
            End If
            Selector8Form.KeyList.Add(NewEquipment.Key)
            Selector8Form.StringList.Add(NewEquipment.Name)
            InLoop += 1
        Loop
    End Sub

    ''' <summary>
    ''' Lists equipment the active load can be loaded into, among own-company and company-0 records.
    ''' </summary>
    Public Shared Sub MixerLoadSelector()
        Dim InLoop As Integer
        Dim NewEquipment As New Equipment
        Selector8Form.ClearSelectorLists()
        Do Until InLoop >= EquipmentTable.Count
            NewEquipment = Equipment.ReadRecordByIndex(InLoop)
            If NewEquipment.CompanyKey = LoggedInCompany.Key OrElse NewEquipment.CompanyKey = 0 Then '---public equipment
                ' AndAlso binds tighter than OrElse, so mixers are always listed and utility
                ' trucks only while IncludeMobileForLoad is set.
                If NewEquipment.EquipmentType = EquipmentTypes.Mixer OrElse NewEquipment.EquipmentType = EquipmentTypes.UtilityTruck AndAlso SystemTable.IncludeMobileForLoad = True Then
                    Selector8Form.KeyList.Add(NewEquipment.Key)
                    Selector8Form.StringList.Add(NewEquipment.Name)
                End If
            End If

            InLoop += 1
        Loop
    End Sub

#End Region

#Region "DELIVERIES SELECTOR"

    ''' <summary>
    ''' Lists the distinct recipes of the scripted loads, in the order of their first load; KeyList
    ''' doubles as the duplicate check.
    ''' </summary>
    Public Shared Sub DeliveryRecipeSelector()
        Dim ListLoop As Integer
        Dim NewRecipe As New Recipe
        Selector8Form.ClearSelectorLists()
        For ListLoop = 0 To LoadScripter.ScriptedLoadList.Count - 1 '============================================ iterate full loads
            If Selector8Form.KeyList.Contains(LoadScripter.ScriptedLoadList(ListLoop).RecipeKey) = False Then 'if recipe key is not in selector add it
                NewRecipe = NewRecipe.ReadRecordByKey(LoadScripter.ScriptedLoadList(ListLoop).RecipeKey) 'read the recipe record
                Selector8Form.KeyList.Add(NewRecipe.Key)
                Selector8Form.StringList.Add(NewRecipe.Name)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists the scripted drops of the active recipe whose load comes from the active load's
    ''' stationary equipment, showing the load's start time and the pen number.
    ''' </summary>
    Public Shared Sub DeliveryPenLoadSelector()
        Dim ListLoop As Integer
        Dim NewPen As New Pen
        Selector8Form.ClearSelectorLists()
        For ListLoop = 0 To LoadScripter.ScriptedDropList.Count - 1 '------------------------------Iterate all drops
            ' Each drop points into ScriptedLoadList through LoadListIndex; the equipment test
            ' reads the load while the recipe test reads the drop itself.
            If LoadScripter.ScriptedLoadList(LoadScripter.ScriptedDropList(ListLoop).LoadListIndex).EquipmentKey = ActiveLoad.LoadFromStationaryKey AndAlso LoadScripter.ScriptedDropList(ListLoop).RecipeKey = ActiveLoad.RecipeKey Then
                'match the equipment and script load position with the truck 

                NewPen = NewPen.ReadRecordByKey(LoadScripter.ScriptedDropList(ListLoop).PenKey)
                ' KeyList holds the drop's index in ScriptedDropList, not a pen key, so the caller
                ' can reach that drop directly.
                Selector8Form.KeyList.Add(ListLoop)
                Selector8Form.SearchList.Add(NewPen.Number)
                ' A selected drop is marked with "(X)". Str gives the pen number a leading space,
                ' so the text reads like "0630 / 12 (X)" in whatever form ShowHHMM returns for the
                ' time.
                If LoadScripter.ScriptedDropList(ListLoop).Selected Then
                    Selector8Form.StringList.Add(DBUtilities.ShowHHMM( _
                    LoadScripter.ScriptedLoadList(LoadScripter.ScriptedDropList(ListLoop).LoadListIndex).StartTime) & _
                    " /" & Str(NewPen.Number) & " (X)" _
                    )
                Else
                    Selector8Form.StringList.Add(DBUtilities.ShowHHMM( _
                    LoadScripter.ScriptedLoadList(LoadScripter.ScriptedDropList(ListLoop).LoadListIndex).StartTime) & _
                    " /" & Str(NewPen.Number) _
                    )
                End If
            End If
        Next
    End Sub

#End Region


End Class
