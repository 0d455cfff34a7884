''' <summary>
''' Carries each ration edit through to the records that depend on it. An ingredient's DM fraction
''' flows into its recipe lines' AF amounts and then into the AF per head of the feed scripts using
''' those recipes; recipe swaps and alternates flow into feed-script AF; pen counts and fed amounts
''' flow into the feed scripts. Most edits end by re-running a per-pen max-load pass. For each
''' period, that pass hands a recipe's whole-pen AF out across its feedings in time order, so a
''' feeding with a Split of 100 or more carries no more than that amount. The Scale-prefixed edit
''' methods add user-action log entries and write TNXHistory records stamped with the logged-in user
''' and company, while the Comm-prefixed ones write no transaction records. Records are read from
''' the Database tables by index or key, changed in place and stored with ScaleModifyRecord.
''' </summary>
Public Class DBAdjustments

    ''' <summary>
    ''' For each recipe line using the ingredient, recomputes the line's AF from its unchanged
    ''' AmountDM and the ingredient's stored PctDM. It then shifts the AF per head of every feed
    ''' script on that recipe by the script's share of the change. Example: AmountDM 40 at PctDM 0.5
    ''' gives NewAF 80, and an old AmountAF of 100 makes the delta -20. A script with DMHD 10 on a
    ''' recipe totalling 50 DM gets factor 0.2, so its AFHD drops by 4. No transaction record is
    ''' written.
    ''' </summary>
    Public Shared Sub CommAdjustDM(ByVal IngredientKey As Integer)

        Dim Ingredient As Ingredient
        Dim RecipeLine As RecipeIngredient
        Dim FeedRecord As FeedScript
        Dim NewAF As Single
        Dim ModifyAFDelta As Single
        Dim Factor As Single
        Dim TotalDM As Single
        Dim PenList As List(Of Integer)
        Dim ScriptKeys As List(Of Integer)

        RecipeLine = New RecipeIngredient
        Ingredient = New Ingredient
        FeedRecord = New FeedScript

        ' PctDM acts as a fraction (0.5 is half), since AF is DM divided by it directly; it is
        ' read once and applied to every line.
        Ingredient = Ingredient.ReadRecordByKey(IngredientKey)

        ' An ingredient that appears in no recipe line leaves the outer loop empty, so nothing is
        ' written.
        Dim RecipeLineKeys As List(Of Integer) = SmartDeviceProject1.RecipeIngredient.ListByIngredientKey(IngredientKey)

        For Each RecipeLineKey As Integer In RecipeLineKeys
            RecipeLine = RecipeLine.ReadRecordByKey(RecipeLineKey)

            NewAF = RecipeLine.AmountDM / Ingredient.PctDM
            ModifyAFDelta = NewAF - RecipeLine.AmountAF

            RecipeLine.AmountAF = NewAF
            RecipeLine.ScaleModifyRecord(RecipeLine)

            ' Only AmountAF moved, so the DM total is unaffected; it weights each script by its
            ' DMHD share of the recipe.
            TotalDM = RecipeIngredient.RecipeTotalDM(RecipeLine.RecipeKey)
            ScriptKeys = FeedScript.ListByRecipeKey(RecipeLine.RecipeKey)
            ' PenList starts empty for each recipe line, so a pen fed by the recipes of two lines
            ' goes through the max-load pass once per line.
            PenList = New List(Of Integer)

            For Each ScriptKey As Integer In ScriptKeys
                FeedRecord = FeedRecord.ReadRecordByKey(ScriptKey)
                ' A script whose DMHD equals the recipe total takes the whole delta; one holding
                ' half the total takes half.
                Factor = FeedRecord.DMHD / TotalDM
                FeedRecord.AFHD = (ModifyAFDelta * Factor) + FeedRecord.AFHD
                FeedRecord.ScaleModifyRecord(FeedRecord, False)
                If Not PenList.Contains(FeedRecord.PenKey) Then
                    PenList.Add(FeedRecord.PenKey)
                End If
            Next

            For Each PenKeyIndex As Integer In PenList
                ' Runs after all of the recipe's scripts are stored, so the pass regroups the
                ' pen's feedings from the new AF amounts.
                CommPenMaxLoadProcess(PenKeyIndex)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Asks for confirmation when the new DM fraction differs from the stored one by more than
    ''' 0.05, and returns False without writing anything if refused. On acceptance it logs the
    ''' change, stores the new PctDM, writes a DryMatterChangeTNX, then repeats CommAdjustDM's line
    ''' and script recalculation with the Scale max-load pass. The return value tells whether the
    ''' change was applied.
    ''' </summary>
    Public Shared Function ScaleAdjustDM(ByVal IngredientKey As Integer, ByVal DMPercent As Single) As Boolean

        Dim Ingredient As Ingredient
        Dim RecipeLine As RecipeIngredient
        Dim FeedRecord As FeedScript
        Dim NewAF As Single
        Dim ModifyAFDelta As Single
        Dim Factor As Single
        Dim TotalDM As Single
        Dim PenList As List(Of Integer)
        Dim ScriptKeys As List(Of Integer)
        Dim DMChange As New DryMatterChangeTNX
        Dim Lang As New Language
        Dim [Continue] As Boolean

        RecipeLine = New RecipeIngredient
        Ingredient = New Ingredient
        FeedRecord = New FeedScript

        [Continue] = False

        Ingredient = Ingredient.ReadRecordByKey(IngredientKey)
        ' Example: stored 0.50 and new 0.56 differ by 0.06, so the prompt appears; 0.50 to 0.54
        ' goes through without asking.
        If Math.Abs(Ingredient.PctDM - DMPercent) > 0.05 Then
            [Continue] = DialogForm.ShowModalChoice(Lang.GetTerm(178, "Greater than 5% Change OK?"))
        Else
            [Continue] = True
        End If
        If [Continue] Then
            ' The log text is built before PctDM is overwritten, so it still holds the old value
            ' next to the new one.
            DBUtilities.LogUserAction("Ingredient DM % changed from " & Ingredient.PctDM & " to " & DMPercent, Ingredient)

            ' Must be set before the recipe loop, because NewAF below divides by Ingredient.PctDM
            ' and so takes the new fraction.
            Ingredient.PctDM = DMPercent
            Ingredient.LastChangeDM = Now

            Ingredient.ScaleModifyRecord(Ingredient)

            DMChange.IngredientKey = IngredientKey
            DMChange.NewDMPercent = DMPercent
            DMChange.TNXDate = TNXHistory.TNXTimestampToString(Now)
            DMChange.CompanyKey = Database.LoggedInCompany.Key
            DMChange.EmployeeKey = Database.LoggedInUser.Key
            TNXHistory.WriteDryMatterChangeTNX(DMChange)

            Dim RecipeLineKeys As List(Of Integer) = SmartDeviceProject1.RecipeIngredient.ListByIngredientKey(IngredientKey)

            For Each RecipeLineKey As Integer In RecipeLineKeys
                RecipeLine = RecipeLine.ReadRecordByKey(RecipeLineKey)

                ' Example: AmountDM 45 at a new PctDM of 0.6 gives 75 AF.
                NewAF = RecipeLine.AmountDM / Ingredient.PctDM
                ModifyAFDelta = NewAF - RecipeLine.AmountAF

                RecipeLine.AmountAF = NewAF
                RecipeLine.ScaleModifyRecord(RecipeLine)

                TotalDM = RecipeIngredient.RecipeTotalDM(RecipeLine.RecipeKey)
                ScriptKeys = FeedScript.ListByRecipeKey(RecipeLine.RecipeKey)
                PenList = New List(Of Integer)

                For Each ScriptKey As Integer In ScriptKeys
                    FeedRecord = FeedRecord.ReadRecordByKey(ScriptKey)
                    Factor = FeedRecord.DMHD / TotalDM
                    FeedRecord.AFHD = (ModifyAFDelta * Factor) + FeedRecord.AFHD
                    FeedRecord.ScaleModifyRecord(FeedRecord, False)
                    If Not PenList.Contains(FeedRecord.PenKey) Then
                        PenList.Add(FeedRecord.PenKey)
                    End If
                Next

                For Each PenKeyIndex As Integer In PenList
                    ScalePenMaxLoadProcess(PenKeyIndex)
                Next
            Next
        End If

        Return [Continue]

    End Function

    ''' <summary>
    ''' Flips the pen's Enabled flag, stores it with the change time, records a
    ''' PenActivationChangeTNX and returns the new state; no max-load pass is run.
    ''' </summary>
    Public Shared Function ScaleAdjustPenEnabled(ByVal Key As Integer) As Boolean

        Dim Pen As New Pen
        Dim EnabledTNX As New PenActivationChangeTNX

        Pen = Pen.ReadRecordByKey(Key)

        ' The word is chosen from the state before the flip, so an enabled pen logs "Disabled".
        DBUtilities.LogUserAction("Pen " & If(Pen.Enabled = True, "Disabled", "Enabled"), Pen)

        Pen.Enabled = Not Pen.Enabled
        Pen.LastEnabledChange = Now

        Pen.ScaleModifyRecord(Pen, True)

        EnabledTNX.PenKey = Key
        EnabledTNX.Active = Pen.Enabled
        EnabledTNX.TNXDate = TNXHistory.TNXTimestampToString(Now)
        EnabledTNX.EmployeeKey = Database.LoggedInUser.Key
        EnabledTNX.CompanyKey = Database.LoggedInCompany.Key
        TNXHistory.WritePenActivationChangeTNX(EnabledTNX)

        Return Pen.Enabled

    End Function

    ''' <summary>
    ''' Stores the new head count, re-runs the max-load pass, then writes a PenCountChangeTNX.
    ''' </summary>
    Public Shared Sub ScaleAdjustPenCount(ByVal Key As Integer, ByVal Count As Integer)

        Dim Pen As New Pen
        Dim NewCount As New PenCountChangeTNX

        Pen = Pen.ReadRecordByKey(Key)

        ' Logged while Pen.Count still holds the old count.
        DBUtilities.LogUserAction("Pen Count changed from " & Pen.Count & " to " & Count, Pen)

        Pen.Count = Count
        Pen.LastCountChange = Now

        Pen.ScaleModifyRecord(Pen, True)
        ' The pass re-reads the pen by key and divides capped pen totals by Pen.Count, so the new
        ' count must be stored first; per-head amounts of capped feedings then follow the new
        ' count.
        ScalePenMaxLoadProcess(Pen.Key)

        NewCount.PenKey = Key
        NewCount.NewPenCount = Count
        NewCount.TNXDate = TNXHistory.TNXTimestampToString(Now)
        NewCount.EmployeeKey = Database.LoggedInUser.Key
        NewCount.CompanyKey = Database.LoggedInCompany.Key
        TNXHistory.WritePenCountChangeTNX(NewCount)

    End Sub

    ''' <summary>
    ''' Applies an incoming FeedAdjustment to one feed script only when the adjustment is newer than
    ''' the script's LastScriptChange, setting amounts by the adjustment's own method and DM
    ''' fraction and logging them. Either way the script is stored with LastScriptChange set to now.
    ''' No max-load pass or transaction record follows.
    ''' </summary>
    Public Shared Sub CommAdjustPeriodAmount(ByVal FeedAdjustmentRecord As FeedAdjustment)

        Dim FeedScript As New FeedScript
        Dim OldAF As Single, OldDM As Single

        FeedScript = FeedScript.ReadRecordByKey(FeedAdjustmentRecord.ScriptKey)

        ' An older adjustment leaves AFHD and DMHD as they are, but the timestamp update below
        ' still runs.
        If FeedAdjustmentRecord.AdjustmentTime > FeedScript.LastScriptChange Then

            OldAF = FeedScript.AFHD
            OldDM = FeedScript.DMHD

            Select Case FeedAdjustmentRecord.AdjustmentMethod
                Case AdjustMethod.DryMatter
                    FeedScript.DMHD = FeedAdjustmentRecord.AdjustmentLbs
                    ' Example: 9 DM at 0.6 gives 15 AF.
                    FeedScript.AFHD = FeedScript.DMHD / FeedAdjustmentRecord.AdjustmentPctDM
                Case AdjustMethod.AsFed
                    FeedScript.AFHD = FeedAdjustmentRecord.AdjustmentLbs
                    FeedScript.DMHD = FeedScript.AFHD * FeedAdjustmentRecord.AdjustmentPctDM
                Case AdjustMethod.PenCount
                    ' A pen total becomes a per-head amount: 1500 over a count of 100 gives 15 AF,
                    ' and at 0.6 that is 9 DM.
                    FeedScript.AFHD = FeedAdjustmentRecord.AdjustmentLbs / FeedAdjustmentRecord.AdjustmentPenCount
                    FeedScript.DMHD = FeedScript.AFHD * FeedAdjustmentRecord.AdjustmentPctDM
            End Select

            ' A method outside the three cases leaves the amounts unchanged but still writes this
            ' log line.
            DBUtilities.LogUserAction("Period amount changed, AF / DM from " & OldAF & " / " & OldDM & " to " & FeedScript.AFHD & " / " & FeedScript.DMHD, FeedScript)

        End If

        ' Stamping now makes any adjustment timed before this moment count as older on a later
        ' call.
        FeedScript.LastScriptChange = Now
        FeedScript.ScaleModifyRecord(FeedScript, True)

    End Sub

    ''' <summary>
    ''' Sets one feed script's amount from a user entry, read by the logged-in user's
    ''' AdjustmentMethod as DM per head, AF per head, or an AF pen total divided by the pen count.
    ''' It logs the change and writes a PenFeedingAdjustmentTNX holding the raw entry, count and
    ''' fraction. It then stores the script and re-runs the max-load pass for the script's pen.
    ''' </summary>
    Public Shared Sub ScaleAdjustPeriodAmount(ByVal ScriptKey As Integer, ByVal NewAmount As Single)

        Dim Pen As New Pen
        Dim FeedScript As New FeedScript
        Dim PctDM As Single, OldAF As Single, OldDM As Single

        Dim FeedAdjust As New PenFeedingAdjustmentTNX

        FeedScript = FeedScript.ReadRecordByKey(ScriptKey)
        Pen = Pen.ReadRecordByKey(FeedScript.PenKey)
        ' The active recipe's fraction: with an alternate active, loads are made of the alternate.
        PctDM = RecipeIngredient.RecipePctDM(New Recipe().ActiveRecipeKey(FeedScript.RecipeKey))

        OldAF = FeedScript.AFHD
        OldDM = FeedScript.DMHD

        Select Case Database.LoggedInUser.AdjustmentMethod
            Case AdjustMethod.DryMatter
                FeedScript.DMHD = NewAmount
                FeedScript.AFHD = NewAmount / PctDM
            Case AdjustMethod.AsFed
                FeedScript.AFHD = NewAmount
                FeedScript.DMHD = NewAmount * PctDM
            Case AdjustMethod.PenCount
                ' Example: 1200 for a pen of 80 gives 15 AF per head, and a PctDM of 0.55 makes
                ' that 8.25 DM.
                FeedScript.AFHD = NewAmount / Pen.Count
                FeedScript.DMHD = FeedScript.AFHD * PctDM
        End Select

        DBUtilities.LogUserAction("Period amount changed, AF / DM from " & OldAF & " / " & OldDM & " to " & FeedScript.AFHD & " / " & FeedScript.DMHD, FeedScript)

        FeedAdjust.FeedingKey = FeedScript.Key
        ' The raw entry is recorded, not the per-head result, together with the method, count and
        ' fraction needed to read it back.
        FeedAdjust.NewFeedingAmount = NewAmount
        FeedAdjust.PenKey = FeedScript.PenKey
        FeedAdjust.PenCount = Pen.Count
        FeedAdjust.AdjustmentPctDM = PctDM
        FeedAdjust.AdjustmentMethod = Database.LoggedInUser.AdjustmentMethod
        FeedAdjust.EmployeeKey = Database.LoggedInUser.Key
        FeedAdjust.CompanyKey = Database.LoggedInCompany.Key
        FeedAdjust.TNXDate = TNXHistory.TNXTimestampToString(Now)
        TNXHistory.WritePenFeedingAdjustmentTNX(FeedAdjust)

        FeedScript.LastScriptChange = Now
        ' Stored before the max-load pass so the pass starts from the new amount; the pass may
        ' change this script again when the pen has capped feedings.
        FeedScript.ScaleModifyRecord(FeedScript, True)

        ScalePenMaxLoadProcess(FeedScript.PenKey)

    End Sub

    ''' <summary>
    ''' Rescales every feeding of a pen so the pen's daily total matches the entry. A first scan
    ''' sums the current DM and AF across the pen's feed scripts, and the chosen method turns them
    ''' into one factor. A second scan scales, logs and stores each script and collects its key.
    ''' Then the max-load pass runs and a PenDailyAdjustmentTNX is written; with more than one
    ''' equipment record, a TruckFeedingAdjustmentTNX follows for each touched script.
    ''' </summary>
    Public Shared Sub ScaleAdjustDailyAmount(ByVal PenKey As Integer, ByVal NewAmount As Single)

        Dim Pen As New Pen
        Dim FeedScript As New FeedScript
        Dim scriptindex As Integer
        Dim OldDM As Single, OldAF As Single
        Dim PenCountFactor As Object
        Dim DMRatio As Object
        Dim PctDM As Single
        Dim PenDailyTNX As New PenDailyAdjustmentTNX
        Dim TruckFeedingTNX As New TruckFeedingAdjustmentTNX
        Dim ScriptKeyList As New List(Of Integer)
        Dim NewTotalDM As Single, NewTotalAF As Single

        Pen = Pen.ReadRecordByKey(PenKey)

        scriptindex = 0
        OldDM = 0 : OldAF = 0
        ' Both scans walk the whole FeedScriptTable by index and pick out the pen's scripts by
        ' PenKey.
        While scriptindex < Database.FeedScriptTable.Count
            FeedScript = FeedScript.ReadRecordByIndex(scriptindex)
            If FeedScript.PenKey = PenKey Then
                OldDM = OldDM + FeedScript.DMHD
                OldAF = OldAF + FeedScript.AFHD
            End If
            scriptindex = scriptindex + 1
        End While

        ' Only one factor is used: DryMatter sets DMRatio and leaves PenCountFactor at 0, while
        ' the other methods do the reverse.
        If Database.LoggedInUser.AdjustmentMethod = AdjustMethod.DryMatter Then
            DMRatio = NewAmount / OldDM
            PenCountFactor = 0
        ElseIf Database.LoggedInUser.AdjustmentMethod = AdjustMethod.PenCount Then
            ' Example: 3600 for a pen of 100 is 36 per head, and over an OldAF of 30 that is 1.2.
            PenCountFactor = NewAmount / Pen.Count / OldAF
            DMRatio = 0
        Else
            ' Example: an entry of 36 over an OldAF of 30 gives 1.2, so feedings of 10 and 20 AF
            ' become 12 and 24.
            PenCountFactor = NewAmount / OldAF
            DMRatio = 0
        End If

        scriptindex = 0
        OldAF = 0 : OldDM = 0
        While scriptindex < Database.FeedScriptTable.Count
            FeedScript = FeedScript.ReadRecordByIndex(scriptindex)
            If FeedScript.PenKey = PenKey Then
                ' Keys are kept so the truck records below can re-read the stored scripts after
                ' the max-load pass.
                ScriptKeyList.Add(FeedScript.Key)
                ' Each feeding uses its own active recipe's DM fraction, so a pen fed several
                ' recipes keeps a consistent DM/AF pair on every feeding.
                PctDM = RecipeIngredient.RecipePctDM(New Recipe().ActiveRecipeKey(FeedScript.RecipeKey))
                Dim OldScriptAF = FeedScript.AFHD
                Dim OldScriptDM = FeedScript.DMHD

                ' A factor of zero or below falls to the DM branch, where DMRatio is 0 under these
                ' methods, so an AF entry of 0 sets every feeding to 0 DM and 0 AF.
                If PenCountFactor > 0 Then
                    FeedScript.AFHD = FeedScript.AFHD * PenCountFactor
                    ' AF is scaled first and DM derived from it, while the other branch does the
                    ' reverse, so either way the pair matches the feeding's own PctDM.
                    FeedScript.DMHD = FeedScript.AFHD * PctDM
                Else
                    FeedScript.DMHD = FeedScript.DMHD * DMRatio
                    FeedScript.AFHD = FeedScript.DMHD / PctDM
                End If

                DBUtilities.LogUserAction("Daily amount changed, AF / DM from " & OldScriptAF & " / " & OldScriptDM & " to " & FeedScript.AFHD & " / " & FeedScript.DMHD, FeedScript)

                ' Summed from the amounts stored here, before the max-load pass below can move AF
                ' between feedings.
                NewTotalDM = NewTotalDM + FeedScript.DMHD
                NewTotalAF = NewTotalAF + FeedScript.AFHD

                FeedScript.LastScriptChange = Now
                FeedScript.ScaleModifyRecord(FeedScript, True)

                Pen = Pen.ReadRecordByKey(PenKey)
            End If
            scriptindex = scriptindex + 1
        End While

        ' Run once after every feeding is stored, since the pass regroups all of the pen's
        ' feedings per period.
        ScalePenMaxLoadProcess(Pen.Key)

        PenDailyTNX.PenKey = Pen.Key
        PenDailyTNX.PenCount = Pen.Count
        PenDailyTNX.NewDailyAmount = NewAmount
        ' The combined fraction of the new amounts: 21.6 DM over 36 AF gives 0.6.
        PenDailyTNX.AdjustmentPctDM = NewTotalDM / NewTotalAF
        PenDailyTNX.AdjustmentMethod = Database.LoggedInUser.AdjustmentMethod
        PenDailyTNX.EmployeeKey = Database.LoggedInUser.Key
        PenDailyTNX.CompanyKey = Database.LoggedInCompany.Key
        PenDailyTNX.TNXDate = TNXHistory.TNXTimestampToString(Now)
        TNXHistory.WritePenDailyAdjustmentTNX(PenDailyTNX)

        If Database.EquipmentTable.Count > 1 Then
            scriptindex = 0
            While scriptindex <= ScriptKeyList.Count - 1
                ' Each script is re-read by key so the record carries the DMHD stored after the
                ' max-load pass, not the value from the scaling loop.
                FeedScript = FeedScript.ReadRecordByKey(ScriptKeyList(scriptindex))
                TruckFeedingTNX.FeedingKey = FeedScript.Key
                TruckFeedingTNX.NewFeedingAmount = FeedScript.DMHD
                TruckFeedingTNX.PenKey = Pen.Key
                TruckFeedingTNX.PenCount = Pen.Count
                ' Each truck record carries its own feeding's fraction, as the loop above used it.
                TruckFeedingTNX.AdjustmentPctDM = RecipeIngredient.RecipePctDM(New Recipe().ActiveRecipeKey(FeedScript.RecipeKey))
                ' The method is fixed to DryMatter because NewFeedingAmount is the script's DMHD,
                ' whatever method the user entered with.
                TruckFeedingTNX.AdjustmentMethod = AdjustMethod.DryMatter
                TruckFeedingTNX.EmployeeKey = Database.LoggedInUser.Key
                TruckFeedingTNX.CompanyKey = Database.LoggedInCompany.Key
                TruckFeedingTNX.TNXDate = TNXHistory.TNXTimestampToString(Now)
                TNXHistory.WriteTruckFeedingAdjustmentTNX(TruckFeedingTNX)
                scriptindex = scriptindex + 1
            End While
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the AF per head of every feed script on the recipe from its unchanged DMHD and
    ''' the recipe's DM-to-AF ratio, then re-runs the Comm max-load pass for each pen involved.
    ''' Example: a recipe of 60 DM in 100 AF has ratio 0.6, so a DMHD of 12 becomes 20 AF.
    ''' </summary>
    Public Shared Sub CommRecipeIngredientAdjust(ByVal RecipeKey As Integer)
        Dim scriptindex As Integer
        Dim AFTotal As Single
        Dim DMTotal As Single
        Dim FeedScript As New FeedScript
        Dim PenList As List(Of Integer)

        AFTotal = RecipeIngredient.RecipeTotalAF(RecipeKey)
        DMTotal = RecipeIngredient.RecipeTotalDM(RecipeKey)

        PenList = New List(Of Integer)

        ' scriptindex is never assigned here; as a new Integer local it starts at 0.
        While scriptindex < Database.FeedScriptTable.Count
            FeedScript = FeedScript.ReadRecordByIndex(scriptindex)
            If FeedScript.RecipeKey = RecipeKey Then
                ' Only scripts whose stored RecipeKey equals this recipe are touched.
                FeedScript.AFHD = FeedScript.DMHD / (DMTotal / AFTotal)
                FeedScript.ScaleModifyRecord(FeedScript, False)
                If Not PenList.Contains(FeedScript.PenKey) Then
                    PenList.Add(FeedScript.PenKey)
                End If
            End If
            scriptindex = scriptindex + 1
        End While

        For Each PenKeyIndex As Integer In PenList
            CommPenMaxLoadProcess(PenKeyIndex)
        Next

    End Sub

    ''' <summary>
    ''' Replaces one ingredient with another in a single recipe and rebuilds the recipe's totals in
    ''' the same pass. It then recomputes the recipe's feed scripts and re-runs the Comm max-load
    ''' pass for their pens. Each swapped line keeps its AmountDM and gets a new AF from the new
    ''' ingredient's DM fraction.
    ''' </summary>
    Public Shared Sub CommSwapIngredientInRecipe(ByVal RecipeKey As Integer, ByVal OldIngredientKey As Integer, ByVal NewIngredientKey As Integer)
        Dim scriptindex As Integer
        Dim AFTotal As Single
        Dim DMTotal As Single
        Dim FeedScript As New FeedScript
        Dim PenList As List(Of Integer)
        Dim IngredientRecord As Ingredient
        Dim RecipeIngredientRecord As RecipeIngredient

        RecipeIngredientRecord = New RecipeIngredient
        IngredientRecord = New Ingredient

        AFTotal = 0
        DMTotal = 0

        ' One pass both swaps and totals: DMTotal takes every line of the recipe, and AFTotal is
        ' added after any swap so it holds the new AF.
        While scriptindex < Database.RecipeIngredientTable.Count
            RecipeIngredientRecord = RecipeIngredient.ReadRecordByIndex(scriptindex)
            If RecipeKey = RecipeIngredientRecord.RecipeKey Then
                DMTotal = DMTotal + RecipeIngredientRecord.AmountDM
                If RecipeIngredientRecord.IngredientKey = OldIngredientKey Then
                    RecipeIngredientRecord.IngredientKey = NewIngredientKey
                    ' Example: AmountDM 30 with a new fraction of 0.75 gives 40 AF.
                    RecipeIngredientRecord.AmountAF = RecipeIngredientRecord.AmountDM / IngredientRecord.ReadDMPercent(NewIngredientKey)
                    RecipeIngredientRecord.LastIngredientChange = Now
                    RecipeIngredientRecord.ScaleModifyRecord(RecipeIngredientRecord)
                End If
                AFTotal = AFTotal + RecipeIngredientRecord.AmountAF
            End If
            scriptindex = scriptindex + 1
        End While

        scriptindex = 0
        PenList = New List(Of Integer)
        While scriptindex < Database.FeedScriptTable.Count
            FeedScript = FeedScript.ReadRecordByIndex(scriptindex)
            If FeedScript.RecipeKey = RecipeKey Then
                ' DMHD stays as is; with totals of 60 DM and 120 AF the ratio is 0.5, so a DMHD of
                ' 10 becomes 20 AF.
                FeedScript.AFHD = FeedScript.DMHD / (DMTotal / AFTotal)
                FeedScript.ScaleModifyRecord(FeedScript, True)
                If Not PenList.Contains(FeedScript.PenKey) Then
                    PenList.Add(FeedScript.PenKey)
                End If
            End If
            scriptindex = scriptindex + 1
        End While

        For Each PenKeyIndex As Integer In PenList
            CommPenMaxLoadProcess(PenKeyIndex)
        Next

    End Sub

    ''' <summary>
    ''' Performs the same swap and recalculation as CommSwapIngredientInRecipe, using the Scale
    ''' max-load pass at the end. It also adds a log entry naming the recipe and both ingredients,
    ''' and one IngredientChangeTNX for each swapped line.
    ''' </summary>
    Public Shared Sub ScaleSwapIngredientInRecipe(ByVal RecipeKey As Integer, ByVal OldIngredientKey As Integer, ByVal NewIngredientKey As Integer)
        Dim scriptindex As Integer
        Dim AFTotal As Single
        Dim DMTotal As Single
        Dim FeedScript As FeedScript
        Dim PenList As List(Of Integer)
        Dim IngredientRecord As Ingredient
        Dim RecipeIngredientRecord As RecipeIngredient
        Dim IngredientChange As IngredientChangeTNX
        Dim OldIngredient As Ingredient, NewIngredient As Ingredient
        Dim RecipeRecord As Recipe

        RecipeIngredientRecord = New RecipeIngredient
        IngredientRecord = New Ingredient
        FeedScript = New FeedScript
        IngredientChange = New IngredientChangeTNX

        OldIngredient = Nothing : NewIngredient = Nothing
        ' Names are looked up only for the log, and a key with no match logs as UNKNOWN; because
        ' of the ElseIf, equal old and new keys fill only OldIngredient.
        For Each Ingredient As Ingredient In Database.IngredientTable
            If Ingredient.Key = OldIngredientKey Then
                OldIngredient = Ingredient
            ElseIf Ingredient.Key = NewIngredientKey Then
                NewIngredient = Ingredient
            End If
        Next

        RecipeRecord = Nothing
        For Each Recipe As Recipe In Database.RecipeTable
            If Recipe.Key = RecipeKey Then
                RecipeRecord = Recipe
                Exit For
            End If
        Next
        ' RecipeRecord is Nothing here when the key is not in RecipeTable, and is passed to the
        ' log as is.
        DBUtilities.LogUserAction("Ingredient swapped for recipe " & If(RecipeRecord Is Nothing, "UNKNOWN", RecipeRecord.Name) & " from " & If(OldIngredient Is Nothing, "UNKNOWN", OldIngredient.Name) & " to " & If(NewIngredient Is Nothing, "UNKNOWN", NewIngredient.Name), RecipeRecord)

        AFTotal = 0
        DMTotal = 0

        While scriptindex < Database.RecipeIngredientTable.Count
            RecipeIngredientRecord = RecipeIngredient.ReadRecordByIndex(scriptindex)
            If RecipeKey = RecipeIngredientRecord.RecipeKey Then
                DMTotal = DMTotal + RecipeIngredientRecord.AmountDM
                If RecipeIngredientRecord.IngredientKey = OldIngredientKey Then
                    RecipeIngredientRecord.IngredientKey = NewIngredientKey
                    RecipeIngredientRecord.AmountAF = RecipeIngredientRecord.AmountDM / IngredientRecord.ReadDMPercent(NewIngredientKey)
                    RecipeIngredientRecord.LastIngredientChange = Now
                    RecipeIngredientRecord.ScaleModifyRecord(RecipeIngredientRecord)
                    ' One transaction per swapped line, keyed by that recipe line's key.
                    IngredientChange.Key = RecipeIngredientRecord.Key
                    IngredientChange.RecipeKey = RecipeKey
                    IngredientChange.OldIngredientKey = OldIngredientKey
                    IngredientChange.NewIngredientKey = NewIngredientKey
                    IngredientChange.CompanyKey = Database.LoggedInCompany.Key
                    IngredientChange.EmployeeKey = Database.LoggedInUser.Key
                    IngredientChange.TNXDate = TNXHistory.TNXTimestampToString(Now)
                    TNXHistory.WriteIngredientChangeTNX(IngredientChange)
                End If
                AFTotal = AFTotal + RecipeIngredientRecord.AmountAF
            End If
            scriptindex = scriptindex + 1
        End While

        scriptindex = 0
        PenList = New List(Of Integer)
        While scriptindex < Database.FeedScriptTable.Count
            FeedScript = FeedScript.ReadRecordByIndex(scriptindex)
            If FeedScript.RecipeKey = RecipeKey Then
                ' The totals include the swapped lines' new AF, so the scripts follow the recipe
                ' as it stands after the swap.
                FeedScript.AFHD = FeedScript.DMHD / (DMTotal / AFTotal)
                FeedScript.ScaleModifyRecord(FeedScript, True)
                If Not PenList.Contains(FeedScript.PenKey) Then
                    PenList.Add(FeedScript.PenKey)
                End If
            End If
            scriptindex = scriptindex + 1
        End While

        For Each PenKeyIndex As Integer In PenList
            ScalePenMaxLoadProcess(PenKeyIndex)
        Next

    End Sub

    ''' <summary>
    ''' Collects each recipe that has a line whose IngredientKey equals the incoming record's Key
    ''' and whose LastIngredientChange is older than the incoming record's. It then swaps within
    ''' each such recipe once, passing the incoming Key as the old ingredient and its IngredientKey
    ''' as the new one.
    ''' </summary>
    Public Shared Sub CommSwapIngredientInAllRecipes(ByVal RecipeIngredientRecord As RecipeIngredient)
        Dim Index As Integer
        Dim Recipe As New Recipe
        Dim RecipeList As New List(Of Integer)
        Dim StoredRecord As New RecipeIngredient

        Index = 0
        While Index < Database.RecipeIngredientTable.Count
            StoredRecord = RecipeIngredient.ReadRecordByIndex(Index)
            If StoredRecord.IngredientKey = RecipeIngredientRecord.Key And RecipeIngredientRecord.LastIngredientChange > StoredRecord.LastIngredientChange Then
                ' Deduplicated so a recipe holding the ingredient on several lines is swapped
                ' once; CommSwapIngredientInRecipe already handles every matching line of it.
                If Not RecipeList.Contains(StoredRecord.RecipeKey) Then
                    RecipeList.Add(StoredRecord.RecipeKey)
                End If
            End If
            Index = Index + 1
        End While

        Index = 0
        While Index < RecipeList.Count
            CommSwapIngredientInRecipe(RecipeList(Index), RecipeIngredientRecord.Key, RecipeIngredientRecord.IngredientKey)
            Index = Index + 1
        End While

    End Sub

    ''' <summary>
    ''' Swaps one ingredient for another in every recipe that holds it. It logs once, calls
    ''' ScaleSwapIngredientInRecipe per recipe, and writes one AllIngredientChangeTNX after those
    ''' calls' per-line records.
    ''' </summary>
    Public Shared Sub ScaleSwapIngredientInAllRecipes(ByVal OldIngredientKey As Integer, ByVal NewIngredientKey As Integer)
        Dim Index As Integer
        Dim Recipe As New Recipe
        Dim RecipeList As New List(Of Integer)
        Dim RecipeIngredientRecord As New RecipeIngredient
        Dim AllIngredientChangeTNX As New AllIngredientChangeTNX
        Dim OldIngredient As Ingredient, NewIngredient As Ingredient

        OldIngredient = Nothing : NewIngredient = Nothing
        For Each Ingredient As Ingredient In Database.IngredientTable
            If Ingredient.Key = OldIngredientKey Then
                OldIngredient = Ingredient
            ElseIf Ingredient.Key = NewIngredientKey Then
                NewIngredient = Ingredient
            End If
        Next
        DBUtilities.LogUserAction("Ingredient swapped for all recipes from " & If(OldIngredient Is Nothing, "UNKNOWN", OldIngredient.Name) & " to " & If(NewIngredient Is Nothing, "UNKNOWN", NewIngredient.Name), OldIngredient)

        Index = 0
        ' Recipe keys are gathered before any swap, since swapping rewrites IngredientKey on the
        ' very lines this scan matches.
        While Index < Database.RecipeIngredientTable.Count
            RecipeIngredientRecord = RecipeIngredient.ReadRecordByIndex(Index)
            If RecipeIngredientRecord.IngredientKey = OldIngredientKey Then
                If Not RecipeList.Contains(RecipeIngredientRecord.RecipeKey) Then
                    RecipeList.Add(RecipeIngredientRecord.RecipeKey)
                End If
            End If
            Index = Index + 1
        End While

        Index = 0
        While Index < RecipeList.Count
            ' Each call logs and writes its own per-line transactions, so one swap across recipes
            ' produces several records.
            ScaleSwapIngredientInRecipe(RecipeList(Index), OldIngredientKey, NewIngredientKey)
            Index = Index + 1
        End While

        AllIngredientChangeTNX.OldIngredientKey = OldIngredientKey
        AllIngredientChangeTNX.NewIngredientKey = NewIngredientKey
        AllIngredientChangeTNX.TNXDate = TNXHistory.TNXTimestampToString(Now)
        AllIngredientChangeTNX.EmployeeKey = Database.LoggedInUser.Key
        AllIngredientChangeTNX.CompanyKey = Database.LoggedInCompany.Key
        TNXHistory.WriteAllIngredientChangeTNX(AllIngredientChangeTNX)

    End Sub

    ''' <summary>
    ''' Moves one recipe line to a new mix position and shifts the recipe's other lines between the
    ''' old and new positions by one to close the gap. The requested position is used as given, and
    ''' no log or transaction record is written.
    ''' </summary>
    Public Shared Sub CommRecipeMixOrderChange(ByVal RecipeIngredientKey As Integer, ByVal NewMixOrder As Integer)

        Dim scriptindex As Integer
        Dim Recipe As New Recipe
        Dim RecipeIngredientRecord As New RecipeIngredient
        Dim RecipeKey As Integer
        Dim NewOrder As Integer, OldOrder As Integer

        RecipeIngredientRecord = RecipeIngredientRecord.ReadRecordByKey(RecipeIngredientKey)
        RecipeKey = RecipeIngredientRecord.RecipeKey
        OldOrder = RecipeIngredientRecord.MixOrder
        NewOrder = NewMixOrder

        RecipeIngredientRecord.MixOrder = NewOrder
        RecipeIngredientRecord.LastMixOrderChange = Now

        ' The moved line is stored first, and the loop below skips it by key, since its new
        ' position lies inside the range being shifted.
        RecipeIngredientRecord.ScaleModifyRecord(RecipeIngredientRecord)

        scriptindex = 0
        While scriptindex < Database.RecipeIngredientTable.Count
            RecipeIngredientRecord = RecipeIngredient.ReadRecordByIndex(scriptindex)
            If RecipeIngredientRecord.RecipeKey = RecipeKey And RecipeIngredientRecord.Key <> RecipeIngredientKey Then
                ' Moving up, for example from 4 to 2, pushes the other lines at positions 2 to 4
                ' down by one (2 to 3, 3 to 4).
                If OldOrder > NewOrder Then
                    If (RecipeIngredientRecord.MixOrder >= NewOrder) And (RecipeIngredientRecord.MixOrder <= OldOrder) Then
                        RecipeIngredientRecord.MixOrder += 1
                        RecipeIngredientRecord.LastMixOrderChange = Now
                        RecipeIngredientRecord.ScaleModifyRecord(RecipeIngredientRecord)
                    End If
                Else
                    ' Moving down, for example from 2 to 4, pulls the other lines at positions 2
                    ' to 4 up by one (3 to 2, 4 to 3); with equal old and new positions this
                    ' branch covers a range of one position.
                    If (RecipeIngredientRecord.MixOrder <= NewOrder) And (RecipeIngredientRecord.MixOrder >= OldOrder) Then
                        RecipeIngredientRecord.MixOrder -= 1
                        RecipeIngredientRecord.LastMixOrderChange = Now
                        RecipeIngredientRecord.ScaleModifyRecord(RecipeIngredientRecord)
                    End If
                End If
            End If
            scriptindex = scriptindex + 1
        End While


    End Sub

    ''' <summary>
    ''' Works like CommRecipeMixOrderChange, but clamps the new position to the recipe's line range,
    ''' logs the move and writes an IngredientOrderChangeTNX holding both positions.
    ''' </summary>
    Public Shared Sub ScaleRecipeMixOrderChange(ByVal RecipeIngredientKey As Integer, ByVal NewMixOrder As Integer)

        Dim scriptindex As Integer
        Dim Recipe As New Recipe
        Dim RecipeIngredientRecord As New RecipeIngredient
        Dim RecipeKey As Integer
        Dim OldOrder As Integer
        Dim NewOrder As Integer
        Dim MaxCount As Integer
        Dim IngredientKey As Integer
        Dim IngredientOrder As New IngredientOrderChangeTNX

        RecipeIngredientRecord = RecipeIngredientRecord.ReadRecordByKey(RecipeIngredientKey)
        RecipeKey = RecipeIngredientRecord.RecipeKey
        scriptindex = 0

        MaxCount = 0
        ' Counts the recipe's lines; that count is the highest position allowed.
        While scriptindex < Database.RecipeIngredientTable.Count
            RecipeIngredientRecord = RecipeIngredient.ReadRecordByIndex(scriptindex)
            If RecipeIngredientRecord.RecipeKey = RecipeKey Then
                MaxCount = MaxCount + 1
            End If
            scriptindex = scriptindex + 1
        End While

        NewOrder = NewMixOrder
        ' Example: with 5 lines, a request of 9 becomes 5 and a request of 0 becomes 1.
        If NewMixOrder > MaxCount Then NewOrder = MaxCount
        If NewMixOrder < 1 Then NewOrder = 1

        ' Re-read by key because the counting loop reused RecipeIngredientRecord for other lines.
        RecipeIngredientRecord = RecipeIngredientRecord.ReadRecordByKey(RecipeIngredientKey)

        IngredientKey = RecipeIngredientRecord.IngredientKey
        RecipeKey = RecipeIngredientRecord.RecipeKey
        OldOrder = RecipeIngredientRecord.MixOrder

        DBUtilities.LogUserAction("Recipe ingredient order changed from " & OldOrder & " to " & NewOrder, RecipeIngredientRecord)

        RecipeIngredientRecord.MixOrder = NewOrder
        RecipeIngredientRecord.LastMixOrderChange = Now

        RecipeIngredientRecord.ScaleModifyRecord(RecipeIngredientRecord)

        scriptindex = 0
        While scriptindex < Database.RecipeIngredientTable.Count
            RecipeIngredientRecord = RecipeIngredient.ReadRecordByIndex(scriptindex)
            If RecipeIngredientRecord.RecipeKey = RecipeKey And RecipeIngredientRecord.Key <> RecipeIngredientKey Then
                If OldOrder > NewOrder Then
                    If (RecipeIngredientRecord.MixOrder >= NewOrder) And (RecipeIngredientRecord.MixOrder <= OldOrder) Then
                        RecipeIngredientRecord.MixOrder += 1
                        RecipeIngredientRecord.LastMixOrderChange = Now
                        RecipeIngredientRecord.ScaleModifyRecord(RecipeIngredientRecord)
                    End If
                Else
                    If (RecipeIngredientRecord.MixOrder <= NewOrder) And (RecipeIngredientRecord.MixOrder >= OldOrder) Then
                        RecipeIngredientRecord.MixOrder -= 1
                        RecipeIngredientRecord.LastMixOrderChange = Now
                        RecipeIngredientRecord.ScaleModifyRecord(RecipeIngredientRecord)
                    End If
                End If
            End If
            scriptindex = scriptindex + 1
        End While

        IngredientOrder.RecipeKey = RecipeKey
        IngredientOrder.IngredientKey = IngredientKey
        IngredientOrder.OldMixOrder = OldOrder
        IngredientOrder.NewMixOrder = NewOrder
        IngredientOrder.CompanyKey = Database.LoggedInCompany.Key
        IngredientOrder.EmployeeKey = Database.LoggedInUser.Key
        IngredientOrder.TNXDate = TNXHistory.TNXTimestampToString(Now)
        TNXHistory.WriteIngredientOrderChangeTNX(IngredientOrder)

    End Sub

    ''' <summary>
    ''' Sets or clears a base recipe's alternate, then recomputes the AF per head for every feed
    ''' script on the base recipe from the active recipe's totals. It then re-runs the Scale
    ''' max-load pass for their pens and writes a RecipeAlternateChangeTNX.
    ''' </summary>
    Public Shared Sub ScaleAssignAlternateRecipe(ByVal BaseRecipeKey As Integer, ByVal NewAlternateKey As Integer)

        Dim scriptindex As Integer
        Dim FeedScript As New FeedScript
        Dim BaseRecipeRecord As New Recipe
        Dim PenList As List(Of Integer)
        Dim RecipeKey As Integer
        Dim TotalAF As Single, TotalDM As Single
        Dim RecipeChangeTNX As New RecipeAlternateChangeTNX
        Dim NewAlternate As Recipe

        BaseRecipeRecord = BaseRecipeRecord.ReadRecordByKey(BaseRecipeKey)

        NewAlternate = Nothing
        ' The lookup serves only the log; a key of 0, or one not in RecipeTable, logs as UNKNOWN.
        If NewAlternateKey <> 0 Then
            For Each Recipe As Recipe In Database.RecipeTable
                If Recipe.Key = NewAlternateKey Then
                    NewAlternate = Recipe
                    Exit For
                End If
            Next
        End If
        DBUtilities.LogUserAction("Recipe alternate activated from " & BaseRecipeRecord.Name & " to " & If(NewAlternate Is Nothing, "UNKNOWN", NewAlternate.Name), BaseRecipeRecord)

        ' Passing the base key itself, or 0, clears the alternate to 0, and the base recipe's
        ' totals are used.
        If BaseRecipeKey = NewAlternateKey OrElse NewAlternateKey = 0 Then
            BaseRecipeRecord.AlternateKey = 0
            RecipeKey = BaseRecipeKey
        Else
            BaseRecipeRecord.AlternateKey = NewAlternateKey
            RecipeKey = NewAlternateKey
        End If
        BaseRecipeRecord.LastAlternateChange = Now
        BaseRecipeRecord.ScaleModifyRecord(BaseRecipeRecord)

        ' Totals come from the alternate when one is set, so base-recipe scripts get the
        ' alternate's DM/AF ratio. Example: 55 DM in 100 AF gives 0.55, so a DMHD of 11 becomes 20
        ' AF.
        TotalAF = RecipeIngredient.RecipeTotalAF(RecipeKey)
        TotalDM = RecipeIngredient.RecipeTotalDM(RecipeKey)
        scriptindex = 0
        PenList = New List(Of Integer)
        While scriptindex < Database.FeedScriptTable.Count
            FeedScript = FeedScript.ReadRecordByIndex(scriptindex)
            ' Scripts keep the base key, so a later call that clears the alternate reaches the
            ' same scripts and restores the base totals.
            If FeedScript.RecipeKey = BaseRecipeKey Then
                FeedScript.AFHD = FeedScript.DMHD / (TotalDM / TotalAF)
                FeedScript.ScaleModifyRecord(FeedScript, True)
                If Not PenList.Contains(FeedScript.PenKey) Then
                    PenList.Add(FeedScript.PenKey)
                End If
            End If
            scriptindex = scriptindex + 1
        End While

        For Each PenKeyIndex As Integer In PenList
            ScalePenMaxLoadProcess(PenKeyIndex)
        Next

        RecipeChangeTNX.RecipeKey = BaseRecipeKey
        ' The key is recorded as passed, so passing the base key records that key rather than the
        ' 0 stored on the recipe.
        RecipeChangeTNX.NewAlternateKey = NewAlternateKey
        RecipeChangeTNX.TNXDate = TNXHistory.TNXTimestampToString(Now)
        RecipeChangeTNX.CompanyKey = Database.LoggedInCompany.Key
        RecipeChangeTNX.EmployeeKey = Database.LoggedInUser.Key
        TNXHistory.WriteRecipeAlternateChangeTNX(RecipeChangeTNX)

    End Sub

    ''' <summary>
    ''' Performs the same alternate assignment and script recalculation as
    ''' ScaleAssignAlternateRecipe without a log entry or transaction record, and runs the Comm
    ''' max-load pass.
    ''' </summary>
    Public Shared Sub CommAssignAlternateRecipe(ByVal BaseRecipeKey As Integer, ByVal NewAlternateKey As Integer)
        Dim scriptindex As Integer
        Dim FeedScript As New FeedScript
        Dim BaseRecipeRecord As New Recipe
        Dim RecipeIngredientRecord As New RecipeIngredient
        Dim PenList As List(Of Integer)
        Dim RecipeKey As Integer
        Dim TotalAF As Single, TotalDM As Single

        BaseRecipeRecord = BaseRecipeRecord.ReadRecordByKey(BaseRecipeKey)

        If BaseRecipeKey = NewAlternateKey OrElse NewAlternateKey = 0 Then
            BaseRecipeRecord.AlternateKey = 0
            RecipeKey = BaseRecipeKey
        Else
            BaseRecipeRecord.AlternateKey = NewAlternateKey
            RecipeKey = NewAlternateKey
        End If
        BaseRecipeRecord.LastAlternateChange = Now
        BaseRecipeRecord.ScaleModifyRecord(BaseRecipeRecord)

        TotalAF = RecipeIngredient.RecipeTotalAF(RecipeKey)
        TotalDM = RecipeIngredient.RecipeTotalDM(RecipeKey)
        scriptindex = 0
        PenList = New List(Of Integer)
        While scriptindex < Database.FeedScriptTable.Count
            FeedScript = FeedScript.ReadRecordByIndex(scriptindex)
            If FeedScript.RecipeKey = BaseRecipeKey Then
                FeedScript.AFHD = FeedScript.DMHD / (TotalDM / TotalAF)
                FeedScript.ScaleModifyRecord(FeedScript, True)
                If Not PenList.Contains(FeedScript.PenKey) Then
                    PenList.Add(FeedScript.PenKey)
                End If
            End If
            scriptindex = scriptindex + 1
        End While

        For Each PenKeyIndex As Integer In PenList
            CommPenMaxLoadProcess(PenKeyIndex)
        Next

    End Sub

    ''' <summary>
    ''' Purges each message in MessageTable whose key matches the given record's key.
    ''' </summary>
    Public Shared Sub CommPurgeMessage(ByVal MessageRecord As Message)
        Dim scriptindex As Integer
        Dim SecondRecord As New Message


        scriptindex = 0
        While scriptindex < Database.MessageTable.Count
            SecondRecord = SecondRecord.ReadRecordByIndex(scriptindex)
            If SecondRecord.Key = MessageRecord.Key Then
                SecondRecord.PurgeMessageByKey(SecondRecord.Key)
            End If
            scriptindex = scriptindex + 1
        End While
    End Sub

    ''' <summary>
    ''' For one pen and each period, redistributes feed so a feeding with a Split of 100 or more
    ''' carries at most that much AF for the whole pen. In a period, each recipe with a capped
    ''' feeding has its pen AF total (per-head AF summed, times head count, rounded) handed out in
    ''' target-time order. A capped feeding takes the lesser of its cap and what is left, and an
    ''' uncapped one takes all that is left. DM per head follows from the recipe's combined DM per
    ''' AF, so the recipe's ratio in the period is kept.
    ''' </summary>
    Public Shared Sub ScalePenMaxLoadProcess(ByVal PenKey As Integer)

        Dim PeriodIndex As Integer
        Dim Pen As New Pen
        Dim Period As New Period
        Dim FeedScript As New FeedScript
        Dim FromFeedScript As FeedScript
        Dim PenScripts As List(Of FeedScript)
        Dim Recipe As Recipe
        Dim RecipeKey As Integer
        Dim Recipelist As List(Of Integer)
        Dim TransferFeedScript As New FeedScript
        Dim FeedingTimes As List(Of Integer)

        Recipe = New Recipe
        PenScripts = New List(Of FeedScript)
        Recipelist = New List(Of Integer)
        FeedingTimes = New List(Of Integer)

        Pen = Pen.ReadRecordByKey(PenKey)

        PeriodIndex = 0
        While PeriodIndex < Database.PeriodTable.Count
            Period = Period.ReadRecordByIndex(PeriodIndex)
            Dim SplitSetting As Boolean = False
            PenScripts.Clear()
            Recipelist.Clear()
            Dim ScriptIndex As Integer = 0
            While ScriptIndex < Database.FeedScriptTable.Count
                FeedScript = FeedScript.ReadRecordByIndex(ScriptIndex)
                If FeedScript.PeriodKey = Period.Key Then
                    If FeedScript.PenKey = PenKey Then
                        PenScripts.Add(FeedScript)
                        If Not Recipelist.Contains(FeedScript.RecipeKey) Then
                            Recipelist.Add(FeedScript.RecipeKey)
                        End If
                        ' Periods with no capped feeding for this pen are left untouched.
                        If FeedScript.Split >= 100 Then
                            SplitSetting = True
                        End If
                    End If
                End If
                ScriptIndex = ScriptIndex + 1
            End While

            If SplitSetting = True Then
                ' Within a period that has a cap, recipes with no capped feeding of their own are
                ' skipped through TransferNeeded below.
                For Each RecipeKey In Recipelist
                    FeedingTimes.Clear()
                    Dim TransferNeeded As Boolean = False
                    Dim AFhd As Single, DMhd As Single
                    AFhd = 0
                    DMhd = 0
                    For Each FromFeedScript In PenScripts
                        If FromFeedScript.RecipeKey = RecipeKey Then
                            AFhd += FromFeedScript.AFHD
                            DMhd += FromFeedScript.DMHD
                            ' Times become integers such as 630 for 06:30 and 1415 for 14:15, so
                            ' sorting them orders the feedings by time of day.
                            FeedingTimes.Add(Convert.ToInt32(FromFeedScript.TargetTime.ToString("HHmm")))
                            If FromFeedScript.Split >= 100 Then
                                TransferNeeded = True
                            End If
                        End If
                    Next

                    If TransferNeeded = True Then
                        ' Combined DM per as-fed pound across this recipe's feedings in the
                        ' period. For example, 18 DM over 30 AF gives 0.6. With no feed (AFhd
                        ' of zero) it is 0.
                        Dim DMPerAF As Single = If(AFhd = 0, 0, DMhd / AFhd)
                        Dim AFLeft As Integer
                        ' The pen total is rounded to whole AF: 20.5 and 10 per head for 100 head
                        ' gives 3050. Math.Round sends a midpoint to the even number.
                        AFLeft = Math.Round(Convert.ToSingle(AFhd * Pen.Count))
                        FeedingTimes.Sort()
                        Dim FeedingTime As Integer
                        For Each FeedingTime In FeedingTimes
                            For Each FromFeedScript In PenScripts
                                If FromFeedScript.RecipeKey = RecipeKey And Convert.ToInt32(FromFeedScript.TargetTime.ToString("HHmm")) = FeedingTime Then
                                    TransferFeedScript = FromFeedScript
                                    Exit For
                                End If
                            Next
                            If TransferFeedScript.Split >= 100 Then
                                ' Example with 3050 left: a cap of 2000 sets 20 per head and
                                ' leaves 1050, and an uncapped later feeding then gets 10.5 per
                                ' head.
                                If AFLeft >= TransferFeedScript.Split Then
                                    TransferFeedScript.AFHD = TransferFeedScript.Split / Pen.Count
                                    AFLeft -= TransferFeedScript.Split
                                Else
                                    ' A capped feeding that meets less than its cap takes the
                                    ' rest, and any feeding after it gets 0.
                                    TransferFeedScript.AFHD = AFLeft / Pen.Count
                                    AFLeft = 0
                                End If
                            Else
                                ' A feeding without a cap takes everything still left.
                                TransferFeedScript.AFHD = AFLeft / Pen.Count
                                AFLeft = 0
                            End If
                            ' Example: 20 AF per head at a DMPerAF of 0.6 gives 12 DM.
                            TransferFeedScript.DMHD = TransferFeedScript.AFHD * DMPerAF
                            TransferFeedScript.ScaleModifyRecord(TransferFeedScript, True)
                        Next
                    End If
                Next
            End If
            PeriodIndex = PeriodIndex + 1
        End While

    End Sub

    ''' <summary>
    ''' Performs the same per-period max-load redistribution as ScalePenMaxLoadProcess, step for
    ''' step; the Comm-prefixed methods use this pass.
    ''' </summary>
    Public Shared Sub CommPenMaxLoadProcess(ByVal PenKey As Integer)

        Dim PeriodIndex As Integer
        Dim Pen As New Pen
        Dim Period As New Period
        Dim FeedScript As New FeedScript
        Dim FromFeedScript As FeedScript
        Dim PenScripts As List(Of FeedScript)
        Dim Recipe As Recipe
        Dim RecipeKey As Integer
        Dim Recipelist As List(Of Integer)
        Dim TransferFeedScript As New FeedScript
        Dim FeedingTimes As List(Of Integer)

        Recipe = New Recipe
        PenScripts = New List(Of FeedScript)
        Recipelist = New List(Of Integer)
        FeedingTimes = New List(Of Integer)

        Pen = Pen.ReadRecordByKey(PenKey)

        PeriodIndex = 0
        While PeriodIndex < Database.PeriodTable.Count
            Period = Period.ReadRecordByIndex(PeriodIndex)
            Dim SplitSetting As Boolean = False
            PenScripts.Clear()
            Recipelist.Clear()
            Dim ScriptIndex As Integer = 0
            While ScriptIndex < Database.FeedScriptTable.Count
                FeedScript = FeedScript.ReadRecordByIndex(ScriptIndex)
                If FeedScript.PeriodKey = Period.Key Then
                    If FeedScript.PenKey = PenKey Then
                        PenScripts.Add(FeedScript)
                        If Not Recipelist.Contains(FeedScript.RecipeKey) Then
                            Recipelist.Add(FeedScript.RecipeKey)
                        End If
                        If FeedScript.Split >= 100 Then
                            SplitSetting = True
                        End If
                    End If
                End If
                ScriptIndex = ScriptIndex + 1
            End While

            If SplitSetting = True Then
                For Each RecipeKey In Recipelist
                    FeedingTimes.Clear()
                    Dim TransferNeeded As Boolean = False
                    Dim AFhd As Single, DMhd As Single
                    AFhd = 0
                    DMhd = 0
                    For Each FromFeedScript In PenScripts
                        If FromFeedScript.RecipeKey = RecipeKey Then
                            AFhd += FromFeedScript.AFHD
                            DMhd += FromFeedScript.DMHD
                            FeedingTimes.Add(Convert.ToInt32(FromFeedScript.TargetTime.ToString("HHmm")))
                            If FromFeedScript.Split >= 100 Then
                                TransferNeeded = True
                            End If
                        End If
                    Next

                    If TransferNeeded = True Then
                        Dim DMPerAF As Single = If(AFhd = 0, 0, DMhd / AFhd)
                        Dim AFLeft As Integer
                        AFLeft = Math.Round(Convert.ToSingle(AFhd * Pen.Count))
                        FeedingTimes.Sort()
                        Dim FeedingTime As Integer
                        ' Feedings are walked in target-time order and each is stored at once, so
                        ' every later feeding sees the reduced AFLeft.
                        For Each FeedingTime In FeedingTimes
                            For Each FromFeedScript In PenScripts
                                If FromFeedScript.RecipeKey = RecipeKey And Convert.ToInt32(FromFeedScript.TargetTime.ToString("HHmm")) = FeedingTime Then
                                    TransferFeedScript = FromFeedScript
                                    Exit For
                                End If
                            Next
                            If TransferFeedScript.Split >= 100 Then
                                If AFLeft >= TransferFeedScript.Split Then
                                    TransferFeedScript.AFHD = TransferFeedScript.Split / Pen.Count
                                    AFLeft -= TransferFeedScript.Split
                                Else
                                    TransferFeedScript.AFHD = AFLeft / Pen.Count
                                    AFLeft = 0
                                End If
                            Else
                                TransferFeedScript.AFHD = AFLeft / Pen.Count
                                AFLeft = 0
                            End If
                            TransferFeedScript.DMHD = TransferFeedScript.AFHD * DMPerAF
                            TransferFeedScript.ScaleModifyRecord(TransferFeedScript, True)
                        Next
                    End If
                Next
            End If
            PeriodIndex = PeriodIndex + 1
        End While

    End Sub

End Class
