''' <summary>
''' Plans the mixer loads for the active feeding period. It turns each applicable feed script into a
''' working TestScript entry, then repeatedly picks a start pen and fills a load up to the mixer's
''' capacity with pens that match it. Each result is recorded as one ScheduledLoad plus its
''' ScheduledDrop entries. BuildScriptedLoadList must run first: it clears and refills the two
''' shared lists, and BuildPenDropString and the Populate methods only read them. Each load's drops
''' form one contiguous block of ScriptedDropList starting at its FirstDropIndex, which
''' LoadDropTotal and PopulatePenLoads depend on.
''' </summary>
Public Class LoadScripter
    ''' <summary>
    ''' Working copy of one feed script for the period being planned. Its scheduling fields change
    ''' as loads are built, and the list is rebuilt from the database on every BuildScriptedLoadList
    ''' call.
    ''' </summary>
    Public Class TestScript
        Public Key As Integer
        Public PeriodKey As Integer
        Public PenKey As Integer
        Public RecipeKey As Integer
        Public LbsPerHeadDM As Single
        Public LbsPerHeadAF As Single
        Public FeedingZone As Integer
        Public FeedingStartHHMM As Integer
        Public MixEquipmentKey As Integer
        Public SingleLoad As Boolean
        Public Splits As Single
        ''' <summary>
        ''' Drops given to this pen by loads planned in the current build; starts at 0 and rises by
        ''' one per planned drop.
        ''' </summary>
        Public DropsInPeriod As Integer
        ''' <summary>
        ''' Feed still owed in as-fed pounds, converted from the dry-matter balance; stays 0 when
        ''' the pen has already had its dry matter or more.
        ''' </summary>
        Public AmountOwedAF As Single
        ''' <summary>
        ''' Amount already put into planned loads; AmountDuePenAF subtracts it from AmountOwedAF.
        ''' </summary>
        Public AmountScheduledAF As Single
        ''' <summary>
        ''' Drop count from the pen's recorded drops for this script, before any planning.
        ''' </summary>
        Public DropsToPen As Integer
        Public AmountDroppedAF As Single
        Public FeedingTargetAF As Single
        ''' <summary>
        ''' Threshold from the pen record: a pen is only planned while what it is due exceeds this
        ''' amount, and it also decides when a load may be overfilled.
        ''' </summary>
        Public PenAllowableBalance As Integer
        Public PathOrder As Integer
        ''' <summary>
        ''' Scratch copy of PathOrder used while ordering same-time pens; 32767 marks a pen already
        ''' taken.
        ''' </summary>
        Public SortPath As Integer
    End Class
    Public Class ScheduledLoad
        Public RecipeKey As Integer
        Public PeriodKey As Integer
        Public EquipmentKey As Integer
        Public ScriptKey As Integer
        Public StartTime As Integer
        ''' <summary>
        ''' Total as-fed amount of all drops in the load.
        ''' </summary>
        Public LoadAmountAF As Integer
        ''' <summary>
        ''' Index in ScriptedDropList of this load's first drop; the rest of its drops follow it
        ''' contiguously.
        ''' </summary>
        Public FirstDropIndex As Integer
    End Class
    Public Class ScheduledDrop
        ''' <summary>
        ''' Index in ScriptedLoadList of the load that carries this drop.
        ''' </summary>
        Public LoadListIndex As Integer
        Public ScriptKey As Integer
        Public RecipeKey As Integer
        Public PenKey As Integer
        Public DropAmountAF As Integer
        ''' <summary>
        ''' Which drop this is for the pen: recorded drops plus those planned up to and including
        ''' this one.
        ''' </summary>
        Public DropNumber As Integer
        ''' <summary>
        ''' When BuildPenDropString is asked to, a selected drop is listed whatever its load.
        ''' </summary>
        Public Selected As Boolean
        Public Include As Boolean
    End Class
    Public TestScriptList As New List(Of TestScript)
    ''' <summary>
    ''' Shared across all instances, so each build replaces the loads and drops seen through every
    ''' LoadScripter.
    ''' </summary>
    Public Shared ScriptedLoadList As New List(Of ScheduledLoad)
    Public Shared ScriptedDropList As New List(Of ScheduledDrop)
    Public ScripterPeriod As New Period
    ''' <summary>
    ''' Rebuilds TestScriptList from every feed script row. It keeps only scripts whose equipment
    ''' matches the system alias, whose period is the active load's period and whose pen is enabled;
    ''' owed and dropped amounts come from the script's drop record.
    ''' </summary>
    Private Sub BuildTestScriptList()
        Dim AppParentRecipe As New Recipe
        Dim TestFeedScript As New FeedScript
        Dim TestEquipment As New Equipment
        Dim TestFeedDrop As New FeedDropped
        Dim DroppedDMPerHead As Single
        Dim MixerIsApplicable As Boolean
        Dim TestPen As New Pen
        Dim NewTestScript As TestScript
        Dim Balance As Single
        Dim Index As Integer
        TestScriptList.Clear()
        For Index = 0 To Database.FeedScriptTable.Count - 1
            TestFeedScript = FeedScript.ReadRecordByIndex(Index)
            TestPen = TestPen.ReadRecordByKey(TestFeedScript.PenKey)
            ' Each script's type and key tests below see its own equipment record.
            TestEquipment = TestEquipment.ReadRecordByKey(TestFeedScript.EquipmentKey)
            MixerIsApplicable = False
            ' With a stationary alias, only the script whose equipment is the stationary mixer
            ' being loaded from qualifies. Otherwise the alias can name one machine, or a group
            ' that admits grinders, accumulators or all equipment.
            If SystemRecord.ReadAliasEquipmentType = EquipTypes.Stationary Then
                If TestEquipment.Key = ActiveLoad.LoadFromStationaryKey Then
                    MixerIsApplicable = True
                End If
            Else
                If SystemRecord.ReadAliasEquipmentKey = TestFeedScript.EquipmentKey Or (SystemRecord.ReadAliasEquipmentKey = Database.ALL_STATIONARY_ID And TestEquipment.EquipmentType = EquipTypes.Grinder) Or (SystemRecord.ReadAliasEquipmentKey = Database.ALL_MOBILE_ID And TestEquipment.EquipmentType = EquipTypes.Accumulator) Or SystemRecord.ReadAliasEquipmentKey = Database.ALL_EQUIPMENT_ID Then
                    MixerIsApplicable = True
                End If
            End If
            If MixerIsApplicable And TestFeedScript.PeriodKey = ActiveLoad.PeriodKey And TestPen.Enabled = True Then
                NewTestScript = New TestScript
                NewTestScript.Key = TestFeedScript.Key
                NewTestScript.PeriodKey = TestFeedScript.PeriodKey
                NewTestScript.PenKey = TestFeedScript.PenKey
                ' The script's recipe key passes through ActiveRecipeKey, so pens are later
                ' grouped by the key it returns.
                NewTestScript.RecipeKey = AppParentRecipe.ActiveRecipeKey(TestFeedScript.RecipeKey)
                NewTestScript.LbsPerHeadDM = TestFeedScript.DMHD
                NewTestScript.LbsPerHeadAF = TestFeedScript.AFHD
                NewTestScript.FeedingZone = TestFeedScript.ZoneKey
                ' The target time becomes an HHMM integer, e.g. 6:30 gives 630; these values are
                ' compared after PeriodRelativeTime.
                NewTestScript.FeedingStartHHMM = Convert.ToInt32(TestFeedScript.TargetTime.ToString("HHmm"))
                NewTestScript.MixEquipmentKey = TestFeedScript.EquipmentKey
                NewTestScript.SingleLoad = TestFeedScript.SingleFeeding
                NewTestScript.Splits = TestFeedScript.Split
                NewTestScript.PenAllowableBalance = TestPen.FeedCompleteLbsAF
                NewTestScript.PathOrder = TestPen.PathOrder
                ' Total as-fed pounds for this pen: 40 lbs a head for 100 head gives 4000.
                NewTestScript.FeedingTargetAF = TestFeedScript.AFHD * TestPen.Count
                ' Drop totals are read per script, so they count only feed delivered against this
                ' script.
                TestFeedDrop = TestFeedDrop.ReadRecordByScriptKey(TestFeedScript.Key)
                NewTestScript.DropsToPen = TestFeedDrop.DropCount
                NewTestScript.AmountDroppedAF = TestFeedDrop.AmountDroppedLbsAF
                DroppedDMPerHead = TestFeedDrop.AmountDroppedLbsDM / TestPen.Count
                Balance = TestFeedScript.DMHD - DroppedDMPerHead
                ' A pen at or above its dry-matter target keeps AmountOwedAF at 0, so it never
                ' becomes a candidate.
                If Balance > 0 Then
                    ' Converts the per-head dry-matter shortfall back to as-fed using the script's
                    ' DM to AF ratio. Example: DMHD 20, AFHD 40, 100 head and 1000 lbs DM dropped
                    ' give 10 per head dropped, a balance of 10 and a ratio of 0.5, so 10 / 0.5 *
                    ' 100 = 2000 lbs AF owed.
                    NewTestScript.AmountOwedAF = (Balance / (TestFeedScript.DMHD / TestFeedScript.AFHD)) * TestPen.Count
                End If
                ' Scheduling counters start empty; BuildScriptedLoadList raises them as it plans
                ' loads.
                NewTestScript.DropsInPeriod = 0
                NewTestScript.AmountScheduledAF = 0
                TestScriptList.Add(NewTestScript)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Maps an HHMM time onto a scale that rises through the period. When the period crosses
    ''' midnight (start later than end), times before the start get 2400 added. For 2200 to 0600,
    ''' 0130 becomes 2530 and so sorts after 2300. Results stay below 4800.
    ''' </summary>
    Private Function PeriodRelativeTime(ByVal HHMMvalue As Integer) As Integer

        If ScripterPeriod.StartHHMM > ScripterPeriod.EndHHMM Then
            If HHMMvalue < ScripterPeriod.StartHHMM Then
                Return (HHMMvalue + 2400)
            Else
                Return HHMMvalue
            End If
        Else
            Return HHMMvalue
        End If
    End Function
    ''' <summary>
    ''' Signed minutes from Time2 to Time1 after both are made period-relative, so the result is
    ''' negative when Time1 is earlier. Example: 0730 and 0645 give 450 - 405 = 45; in a 2200 to
    ''' 0600 period, 0100 and 2330 give 1500 - 1410 = 90.
    ''' </summary>
    Private Function DeltaMinutes(ByVal Time1 As Integer, ByVal Time2 As Integer)
        Dim TimeOne As Integer
        Dim TimeTwo As Integer

        TimeOne = PeriodRelativeTime(Time1)
        TimeTwo = PeriodRelativeTime(Time2)

        Return ((TimeOne \ 100) * 60) + (TimeOne Mod 100) - (((TimeTwo \ 100) * 60) + (TimeTwo Mod 100))
    End Function
    ''' <summary>
    ''' What the pen still needs beyond what planned loads already give it, rounded to whole pounds
    ''' by CInt. It falls to zero or below once scheduling catches up, and callers compare it with
    ''' PenAllowableBalance.
    ''' </summary>
    Private Function AmountDuePenAF(ByVal ListIndex As Integer) As Integer
        Return CInt(TestScriptList(ListIndex).AmountOwedAF - TestScriptList(ListIndex).AmountScheduledAF)
    End Function
    ''' <summary>
    ''' Picks how much of FeedingAmount one drop should carry by reading Splits by range. 100 or
    ''' more is a pound cap on the pen's first drop; 10 to 99 is a percent of FeedingTargetAF for
    ''' the first drop; 3 to 9 is a number of drops to spread the target over; below 3 means the
    ''' whole amount. Once the pen has been fed or scheduled, the first two ranges give
    ''' FeedingAmount.
    ''' </summary>
    Private Function DeriveTargetAmount(ByVal ListIndex As Integer, ByVal FeedingAmount As Integer) As Integer
        Dim Missing As Integer
        Dim AmountDropsToPen As Integer
        Dim TargetAmount As Integer

        ' CInt rounds Splits to the nearest integer before the range tests.
        AmountDropsToPen = CInt(TestScriptList(ListIndex).Splits)
        If AmountDropsToPen >= 100 Then
            If TestScriptList(ListIndex).AmountDroppedAF = 0 Then
                If TestScriptList(ListIndex).AmountScheduledAF = 0 Then
                    ' Example: Splits 500 with 800 due gives 500; with 300 due it gives 300.
                    If FeedingAmount < AmountDropsToPen Then
                        TargetAmount = FeedingAmount
                    Else
                        TargetAmount = AmountDropsToPen
                    End If
                Else
                    TargetAmount = FeedingAmount
                End If
            Else
                TargetAmount = FeedingAmount
            End If
        ElseIf AmountDropsToPen >= 10 Then
            If TestScriptList(ListIndex).AmountDroppedAF = 0 Then
                If TestScriptList(ListIndex).AmountScheduledAF = 0 Then
                    ' Example: Splits 25 with FeedingTargetAF 2000 gives 500, whatever
                    ' FeedingAmount is.
                    TargetAmount = CInt(TestScriptList(ListIndex).FeedingTargetAF * AmountDropsToPen / 100)
                Else
                    TargetAmount = FeedingAmount
                End If
            Else
                TargetAmount = FeedingAmount
            End If
        ElseIf AmountDropsToPen >= 3 Then
            ' This range checks only recorded drops, so a pen with nothing dropped gets an equal
            ' share each time, e.g. 2000 / 4 = 500.
            If TestScriptList(ListIndex).AmountDroppedAF = 0 Then
                TargetAmount = CInt(TestScriptList(ListIndex).FeedingTargetAF / AmountDropsToPen)
            Else
                ' Drops still to come after recorded drops and those already planned in this
                ' build. Example: Splits 4, one recorded drop, none planned and 1500 due give
                ' Missing 3 and a target of 500. If PenAllowableBalance were 600, that share is
                ' too small and the whole 1500 is used.
                Missing = AmountDropsToPen - TestScriptList(ListIndex).DropsToPen - TestScriptList(ListIndex).DropsInPeriod
                If Missing > 0 Then
                    TargetAmount = CInt(FeedingAmount / Missing)
                    If TargetAmount < TestScriptList(ListIndex).PenAllowableBalance Then
                        TargetAmount = FeedingAmount
                    End If
                Else
                    TargetAmount = FeedingAmount
                End If
            End If
        Else
            TargetAmount = FeedingAmount
        End If
        Return TargetAmount
    End Function

    ''' <summary>
    ''' Plans every load for the active period. Each pass of the outer loop picks one start pen and
    ''' sizes its drop. It then adds same-time pens, then the nearest pens within the load window,
    ''' until capacity is reached, and writes one ScheduledLoad with its drops in path order. The
    ''' loop ends when no pen qualifies as a start.
    ''' </summary>
    Public Sub BuildScriptedLoadList()
        Dim CandidatePen As Integer
        Dim ScriptedPathOrder As Integer
        Dim StartPen As Integer
        Dim ContinueLoading As Boolean
        Dim Pen1 As Integer
        Dim SameTimePenOwes As Boolean
        Dim OtherPenCanStart As Boolean
        Dim PenSkipped As Boolean
        Dim PathDistance As Integer
        Dim AmountDue As Integer
        Dim NearestPen As Integer
        Dim LoadTargetAmountAF As Integer
        Dim PenFound As Boolean
        Dim UseAmountAF As Integer
        Dim LastAmountAF As Integer
        Dim RelativeStartTimeMinutes As Integer
        Dim LoadAlreadyScripted As Boolean
        Dim Pen2 As Integer
        Dim TidyIndex As Integer
        Dim SkippedPens As New List(Of Integer)
        Dim ScriptedPens As New List(Of Integer)
        Dim ScriptedAmountsAF As New List(Of Integer)
        Dim TidyPens As New List(Of Integer)
        Dim ScriptedLoad As ScheduledLoad
        Dim ScriptedDrop As ScheduledDrop

        ' The period must be read before the selection loop, whose PeriodRelativeTime calls use
        ' its start and end.
        ScripterPeriod = ScripterPeriod.ReadRecordByKey(ActiveLoad.PeriodKey)
        ActiveLoad.PeriodName = ScripterPeriod.Name

        ScriptedLoadList.Clear()
        ScriptedDropList.Clear()
        BuildTestScriptList()

        ContinueLoading = True
        While (ContinueLoading)
            ' find the next script, when sorted by earliest start time, then by pen relative proximity to equipment
            RelativeStartTimeMinutes = 4800 ' max time minutes after start
            ScriptedPathOrder = 32767 ' max path number is one less than this
            ' Stays False unless some pen qualifies as a start, which is what ends the outer loop.
            ContinueLoading = False
            ' Among pens owing more than their allowable balance, the earliest period-relative
            ' start wins, with ties going to the lower PathOrder. The 4800 sentinel is compared
            ' with HHMM-scale values and is above all of them.
            For CandidatePen = 0 To TestScriptList.Count - 1
                ' find the next entry to start with
                If (AmountDuePenAF(CandidatePen) > TestScriptList(CandidatePen).PenAllowableBalance And PeriodRelativeTime(TestScriptList(CandidatePen).FeedingStartHHMM) < RelativeStartTimeMinutes) Or _
                   (AmountDuePenAF(CandidatePen) > TestScriptList(CandidatePen).PenAllowableBalance And PeriodRelativeTime(TestScriptList(CandidatePen).FeedingStartHHMM) = RelativeStartTimeMinutes And ScriptedPathOrder > TestScriptList(CandidatePen).PathOrder) Then
                    ' A pen with nothing planned and nothing dropped can always start a load.
                    If TestScriptList(CandidatePen).AmountScheduledAF = 0 And TestScriptList(CandidatePen).DropsToPen = 0 Then
                        RelativeStartTimeMinutes = PeriodRelativeTime(TestScriptList(CandidatePen).FeedingStartHHMM)
                        ScriptedPathOrder = TestScriptList(CandidatePen).PathOrder
                        StartPen = CandidatePen
                        ContinueLoading = True
                    Else
                        ' check for earliest scripts making sure that another pen with scripts is not also very close in start time
                        OtherPenCanStart = False
                        Pen1 = 0
                        ' A pen that already has feed is not taken as the start while another pen
                        ' within LoadWindow has the same recipe, mixer and zone, still owes feed,
                        ' could itself start (nothing scheduled, no drops yet) and is not
                        ' SingleLoad.
                        While (Pen1 < TestScriptList.Count) And Not OtherPenCanStart
                            If Pen1 <> CandidatePen AndAlso DeltaMinutes(TestScriptList(CandidatePen).FeedingStartHHMM, TestScriptList(Pen1).FeedingStartHHMM) <= LoggedInCompany.LoadWindow AndAlso _
                             AmountDuePenAF(Pen1) > TestScriptList(Pen1).PenAllowableBalance AndAlso _
                             TestScriptList(CandidatePen).RecipeKey = TestScriptList(Pen1).RecipeKey AndAlso _
                             TestScriptList(CandidatePen).MixEquipmentKey = TestScriptList(Pen1).MixEquipmentKey AndAlso _
                             TestScriptList(CandidatePen).FeedingZone = TestScriptList(Pen1).FeedingZone AndAlso _
                             TestScriptList(Pen1).AmountScheduledAF = 0 AndAlso TestScriptList(Pen1).DropsToPen = 0 AndAlso TestScriptList(Pen1).SingleLoad = False Then
                                OtherPenCanStart = True
                            End If
                            Pen1 += 1
                        End While
                        ' Without such a pen, the already-fed candidate is accepted. Later
                        ' candidates in the For loop can still replace it if they start earlier,
                        ' or tie with a lower PathOrder.
                        If OtherPenCanStart = False Then
                            RelativeStartTimeMinutes = PeriodRelativeTime(TestScriptList(CandidatePen).FeedingStartHHMM)
                            ScriptedPathOrder = TestScriptList(CandidatePen).PathOrder
                            StartPen = CandidatePen
                            ContinueLoading = True
                        End If
                    End If
                End If
            Next
            ' at this point start scripted and earliest and closest proximity to mixer
            ' search for others to tidy up and include in this mix load
            If ContinueLoading = True Then
                ' The working lists are per load; ScriptedPens and ScriptedAmountsAF stay
                ' parallel, with one entry per planned drop.
                ScriptedPens.Clear()
                ScriptedAmountsAF.Clear()
                SkippedPens.Clear()
                TidyPens.Clear()
                ScriptedLoad = New ScheduledLoad
                Dim ParentRecipe As New Recipe
                ParentRecipe = ParentRecipe.ReadRecordByKey(TestScriptList(StartPen).RecipeKey)
                Dim LoadCapacityAF As Integer
                ' Capacity in as-fed pounds: the base equipment's maximum recipe load scaled by
                ' the start pen's recipe density factor.
                LoadCapacityAF = CInt(Database.BaseEquipment.MaximumRecipeLoad * ParentRecipe.DensityFactor)
                AmountDue = AmountDuePenAF(StartPen)
                LoadTargetAmountAF = DeriveTargetAmount(StartPen, AmountDue)
                If LoadTargetAmountAF > LoadCapacityAF Then
                    ' An oversized first drop is replaced by an even split of FeedingTargetAF over
                    ' Math.Round(target / capacity + 0.5) loads, and Math.Round rounds halves to
                    ' even. 5000 / 2000 gives 3 loads of 1667; 6000 / 2000 gives 3.5, then 4 loads
                    ' of 1500; 4000 / 2000 gives 2.5, then 2 loads of 2000.
                    LoadTargetAmountAF = CInt(TestScriptList(StartPen).FeedingTargetAF / Math.Round(TestScriptList(StartPen).FeedingTargetAF / LoadCapacityAF + 0.5))
                End If
                ' Recording the amount at once lowers AmountDuePenAF for this pen, so later passes
                ' see what remains.
                TestScriptList(StartPen).AmountScheduledAF += LoadTargetAmountAF
                TestScriptList(StartPen).DropsInPeriod += 1
                ScriptedPens.Add(StartPen)
                ScriptedAmountsAF.Add(LoadTargetAmountAF)
                LastAmountAF = LoadTargetAmountAF
                ' A SingleLoad start pen gets a load of its own, with no other pens added.
                If TestScriptList(StartPen).SingleLoad = False Then
                    Pen1 = 0
                    While Pen1 < TestScriptList.Count
                        ' SortPath is reset from PathOrder for each load, clearing the 32767 marks
                        ' left by the previous load.
                        TestScriptList(Pen1).SortPath = TestScriptList(Pen1).PathOrder
                        Pen1 += 1
                    End While
                    PenFound = True
                    ' Each pass takes the unmarked same-time pen with the lowest PathOrder and
                    ' marks it, so TidyPens ends up in ascending path order. Amounts due are not
                    ' checked until the next loop.
                    While PenFound = True
                        ' 32766 keeps marked pens, whose SortPath is 32767, out of the comparison.
                        ScriptedPathOrder = 32766
                        Pen1 = 0
                        PenFound = False
                        While Pen1 < TestScriptList.Count
                            If Pen1 <> StartPen AndAlso _
                             TestScriptList(Pen1).FeedingStartHHMM = TestScriptList(StartPen).FeedingStartHHMM AndAlso _
                             TestScriptList(Pen1).RecipeKey = TestScriptList(StartPen).RecipeKey AndAlso _
                             TestScriptList(Pen1).MixEquipmentKey = TestScriptList(StartPen).MixEquipmentKey AndAlso _
                             TestScriptList(Pen1).FeedingZone = TestScriptList(StartPen).FeedingZone AndAlso _
                             TestScriptList(Pen1).PeriodKey = ScripterPeriod.Key AndAlso _
                             TestScriptList(Pen1).SingleLoad = False AndAlso _
                             TestScriptList(Pen1).SortPath < ScriptedPathOrder Then
                                PenFound = True
                                ScriptedPathOrder = TestScriptList(Pen1).PathOrder
                                Pen2 = Pen1
                            End If
                            Pen1 += 1
                        End While
                        If PenFound = True Then
                            ' Marking stops the next pass from choosing the same pen.
                            TidyPens.Add(Pen2)
                            TestScriptList(Pen2).SortPath = 32767  ' marked as tidy pen
                        End If
                    End While
                    ' Same-time pens are offered in ascending path order, each only if it still
                    ' owes more than its allowable balance.
                    For TidyIndex = 0 To TidyPens.Count - 1
                        ' actually tidy after primary pen
                        Pen1 = TidyPens.Item(TidyIndex)
                        AmountDue = AmountDuePenAF(Pen1)
                        If AmountDue > TestScriptList(Pen1).PenAllowableBalance Then
                            UseAmountAF = DeriveTargetAmount(Pen1, AmountDue)
                            ' A drop that would overflow is still taken, trimmed to the room left,
                            ' only when FeedMethod is off, the pen's Splits is 0 and the room left
                            ' exceeds its allowable balance. Example: capacity 2000, 1500 loaded,
                            ' 800 wanted and an allowable balance of 100 mean 500 is added and the
                            ' load is full. With a balance of 600, the pen is left out.
                            If (UseAmountAF + LastAmountAF <= LoadCapacityAF) Or Not (Database.SystemTable.FeedMethod OrElse TestScriptList(Pen1).Splits <> 0 OrElse (LoadCapacityAF - LastAmountAF <= TestScriptList(Pen1).PenAllowableBalance)) Then
                                If UseAmountAF + LastAmountAF > LoadCapacityAF Then
                                    UseAmountAF = LoadCapacityAF - LastAmountAF
                                End If
                                ScriptedPens.Add(Pen1)
                                ScriptedAmountsAF.Add(UseAmountAF)
                                LastAmountAF += UseAmountAF
                                TestScriptList(Pen1).AmountScheduledAF += UseAmountAF
                                TestScriptList(Pen1).DropsInPeriod += 1
                            End If
                        End If
                    Next TidyIndex
                    ' now tidy after others that are not the same start time but have to be in the load in order of closeness
                    PenFound = True           ' try to tidy as much as can
                    ' Repeatedly adds the owing pen nearest the start pen by path order, provided
                    ' it is within the load window, has the same recipe, mixer and zone, and is
                    ' not SingleLoad. Stops when the load is full or no pen is left.
                    While (LastAmountAF < LoadCapacityAF) AndAlso (PenFound)      ' keep tidying until no more room
                        PenFound = False
                        ' Here ScriptedPathOrder holds the smallest path distance seen in this
                        ' scan.
                        ScriptedPathOrder = 32767  ' find the closest in path to the original load
                        Pen1 = 0
                        While (Pen1 < TestScriptList.Count) AndAlso (LastAmountAF < LoadCapacityAF)
                            LoadAlreadyScripted = ScriptedPens.Contains(Pen1)
                            PenSkipped = SkippedPens.Contains(Pen1)
                            SameTimePenOwes = False
                            Pen2 = 0
                            ' A pen is passed over while another pen with the same start time and
                            ' recipe still owes more than its allowable balance; mixer and zone
                            ' are not compared in this test.
                            While (Pen2 < TestScriptList.Count) And Not SameTimePenOwes
                                If Pen2 <> Pen1 AndAlso TestScriptList(Pen2).FeedingStartHHMM = TestScriptList(Pen1).FeedingStartHHMM AndAlso _
                                  TestScriptList(Pen2).RecipeKey = TestScriptList(Pen1).RecipeKey AndAlso AmountDuePenAF(Pen2) > TestScriptList(Pen2).PenAllowableBalance Then
                                    SameTimePenOwes = True
                                End If
                                Pen2 += 1
                            End While
                            If Not LoadAlreadyScripted Then
                                If Not PenSkipped Then
                                    If Not SameTimePenOwes Then
                                        If AmountDuePenAF(Pen1) > TestScriptList(Pen1).PenAllowableBalance Then
                                            ' Ties in distance keep the first pen found, since the
                                            ' test is strictly less than.
                                            PathDistance = Math.Abs(TestScriptList(Pen1).PathOrder - TestScriptList(StartPen).PathOrder)
                                            If (DeltaMinutes(TestScriptList(Pen1).FeedingStartHHMM, TestScriptList(StartPen).FeedingStartHHMM) <= LoggedInCompany.LoadWindow) AndAlso (PathDistance < ScriptedPathOrder) AndAlso _
                                             (TestScriptList(Pen1).RecipeKey = TestScriptList(StartPen).RecipeKey) AndAlso (TestScriptList(Pen1).MixEquipmentKey = TestScriptList(StartPen).MixEquipmentKey) AndAlso _
                                             (TestScriptList(Pen1).FeedingZone = TestScriptList(StartPen).FeedingZone) AndAlso (TestScriptList(Pen1).SingleLoad = False) Then
                                                NearestPen = Pen1
                                                ScriptedPathOrder = PathDistance
                                                PenFound = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            Pen1 += 1
                        End While
                        ' Only the single nearest pen from this scan is offered; the enclosing
                        ' While then rescans.
                        If PenFound Then
                            AmountDue = AmountDuePenAF(NearestPen)
                            UseAmountAF = DeriveTargetAmount(NearestPen, AmountDue)
                            If (UseAmountAF + LastAmountAF <= LoadCapacityAF) Or Not (Database.SystemTable.FeedMethod OrElse TestScriptList(NearestPen).Splits <> 0 OrElse (LoadCapacityAF - LastAmountAF <= TestScriptList(NearestPen).PenAllowableBalance)) Then
                                If UseAmountAF + LastAmountAF > LoadCapacityAF Then
                                    UseAmountAF = LoadCapacityAF - LastAmountAF
                                End If
                                ScriptedPens.Add(NearestPen)
                                ScriptedAmountsAF.Add(UseAmountAF)
                                LastAmountAF += UseAmountAF
                                TestScriptList(NearestPen).AmountScheduledAF += UseAmountAF
                                TestScriptList(NearestPen).DropsInPeriod += 1
                            Else
                                ' A pen that does not fit goes on SkippedPens so later scans of
                                ' this load ignore it. The list is cleared for the next load, so
                                ' the pen can still join another one.
                                SkippedPens.Add(NearestPen)
                            End If
                        End If
                    End While
                End If
                ScriptedLoad.RecipeKey = TestScriptList(StartPen).RecipeKey
                ScriptedLoad.PeriodKey = TestScriptList(StartPen).PeriodKey
                ScriptedLoad.EquipmentKey = TestScriptList(StartPen).MixEquipmentKey
                ScriptedLoad.ScriptKey = TestScriptList(StartPen).Key
                ' The load's start time is the start pen's HHMM target, even when pens with other
                ' times were added.
                ScriptedLoad.StartTime = TestScriptList(StartPen).FeedingStartHHMM
                ScriptedLoad.LoadAmountAF = LastAmountAF
                ' Recorded before any drop is added, so this load's drops form one block from here
                ' to the end of the list.
                ScriptedLoad.FirstDropIndex = ScriptedDropList.Count
                ' Emits the drops in ascending PathOrder by selecting and removing the lowest each
                ' time; equal PathOrders keep their planning order.
                While ScriptedPens.Count > 0
                    ScriptedPathOrder = 32767
                    Pen2 = 0
                    For Pen1 = 0 To ScriptedPens.Count - 1
                        If TestScriptList(ScriptedPens(Pen1)).PathOrder < ScriptedPathOrder Then
                            ScriptedPathOrder = TestScriptList(ScriptedPens(Pen1)).PathOrder
                            Pen2 = Pen1
                        End If
                    Next
                    ScriptedDrop = New ScheduledDrop
                    ' The count taken before the load is added at the end equals the index the
                    ' load will get.
                    ScriptedDrop.LoadListIndex = ScriptedLoadList.Count
                    ScriptedDrop.RecipeKey = TestScriptList(ScriptedPens(Pen2)).RecipeKey
                    ScriptedDrop.PenKey = TestScriptList(ScriptedPens(Pen2)).PenKey
                    ScriptedDrop.ScriptKey = TestScriptList(ScriptedPens(Pen2)).Key
                    ' DropsInPeriod already includes this drop, so a pen's first drop ever is
                    ' numbered 1, and a pen in several loads gets rising numbers.
                    ScriptedDrop.DropNumber = TestScriptList(ScriptedPens(Pen2)).DropsInPeriod + TestScriptList(ScriptedPens(Pen2)).DropsToPen
                    ScriptedDrop.DropAmountAF = ScriptedAmountsAF.Item(Pen2)
                    ScriptedDropList.Add(ScriptedDrop)
                    ScriptedPens.RemoveAt(Pen2)
                    ScriptedAmountsAF.RemoveAt(Pen2)
                End While
                ScriptedLoadList.Add(ScriptedLoad)
            End If
        End While
    End Sub
    ''' <summary>
    ''' Builds a short pen list such as "12-7/2" for pen 12 and the second drop of pen 7, adding
    ''' "/drop" only when the drop number is above 1. Drops are taken in ScriptedDropList order,
    ''' from the given load or, with UseSelectFlag, any selected drop. When the next entry would not
    ''' fit in MaxLength, counting one character for the separator, an "*" is appended and building
    ''' stops.
    ''' </summary>
    Public Function BuildPenDropString(ByVal LoadIndex As Integer, ByVal MaxLength As Integer, ByVal UseSelectFlag As Boolean) As String
        Dim StillBuilding As Boolean
        Dim UseString As String
        Dim IndexPtr As Integer
        Dim PenName As Pen
        Dim FormatString As String


        StillBuilding = True
        FormatString = ""
        UseString = ""
        PenName = New Pen

        ' IndexPtr starts at 0 as an Integer with no assigned value.
        While (IndexPtr < ScriptedDropList.Count) And (StillBuilding <> False)
            If (ScriptedDropList.Item(IndexPtr).LoadListIndex = LoadIndex) OrElse (UseSelectFlag AndAlso ScriptedDropList.Item(IndexPtr).Selected) Then
                PenName = PenName.ReadRecordByKey(ScriptedDropList.Item(IndexPtr).PenKey)
                If (ScriptedDropList.Item(IndexPtr).DropNumber > 1) Then
                    FormatString = PenName.Number.ToString & "/" & ScriptedDropList.Item(IndexPtr).DropNumber.ToString
                Else
                    FormatString = PenName.Number.ToString
                End If
                If (MaxLength - Len(UseString)) >= (Len(FormatString) + 1) Then
                    If Len(UseString) > 0 Then
                        UseString &= "-"
                    End If
                    UseString &= FormatString
                Else
                    StillBuilding = False
                    UseString &= "*"
                End If
            End If
            IndexPtr += 1
        End While
        Return UseString
    End Function
    ''' <summary>
    ''' Counts one load's drops by walking its block from FirstDropIndex until the load index
    ''' changes, which relies on each load's drops being contiguous. Every planned load has at least
    ''' its start pen's drop.
    ''' </summary>
    Public Function LoadDropTotal(ByVal ScriptListIndex As Integer) As Integer
        Dim DropCount As Integer
        Dim IndexPtr As Integer

        DropCount = 0
        IndexPtr = ScriptedLoadList(ScriptListIndex).FirstDropIndex
        While (IndexPtr < ScriptedDropList.Count) AndAlso (ScriptedDropList(IndexPtr).LoadListIndex = ScriptListIndex)
            DropCount += 1
            IndexPtr += 1
        End While
        Return DropCount
    End Function
    ''' <summary>
    ''' One selector row per planned load in planning order: start time, drop count, pen list cut to
    ''' 14 characters, load amount and recipe name, keyed by the load's index.
    ''' </summary>
    Public Sub PopulateLoadSelector()
        Dim LoadIndex As Integer
        Dim LoadRecipe As New Recipe

        Selector4Form.ClearSelectorLists()
        For LoadIndex = 0 To ScriptedLoadList.Count - 1
            Selector4Form.Col1List.Add(ShowHHMM(ScriptedLoadList(LoadIndex).StartTime))
            Selector4Form.Col2List.Add(LoadDropTotal(LoadIndex).ToString)
            Selector4Form.Col3List.Add(BuildPenDropString(LoadIndex, 14, False))
            Selector4Form.Col4List.Add(ScriptedLoadList(LoadIndex).LoadAmountAF.ToString)
            LoadRecipe = LoadRecipe.ReadRecordByKey(ScriptedLoadList(LoadIndex).RecipeKey)
            Selector4Form.Col5List.Add(LoadRecipe.Name)
            Selector4Form.KeyList.Add(LoadIndex)
        Next
    End Sub
    ''' <summary>
    ''' Lists each pen that has any planned drop once, in order of its first drop; KeyList doubles
    ''' as the set of pens already seen.
    ''' </summary>
    Public Sub PopulatePenSelectorFromLoads()
        Dim ScriptIndex As Integer
        Dim LoadPen As New Pen

        Selector8Form.ClearSelectorLists()
        For ScriptIndex = 0 To ScriptedDropList.Count - 1
            If Not Selector8Form.KeyList.Contains(ScriptedDropList(ScriptIndex).PenKey) Then
                LoadPen = LoadPen.ReadRecordByKey(ScriptedDropList(ScriptIndex).PenKey)
                Selector8Form.StringList.Add(LoadPen.Name)
                Selector8Form.KeyList.Add(LoadPen.Key)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Uses the same row layout as PopulateLoadSelector, but shows only the loads whose drop block
    ''' contains the given pen key.
    ''' </summary>
    Public Sub PopulatePenLoads(ByVal PenKey As Integer)
        Dim LoadHasPen As Boolean
        Dim TestLoad As Integer
        Dim TestDrop As Integer
        Dim PenRecipe As New Recipe

        Selector4Form.ClearSelectorLists()
        For TestLoad = 0 To ScriptedLoadList.Count - 1
            LoadHasPen = False
            TestDrop = ScriptedLoadList(TestLoad).FirstDropIndex
            While (TestDrop < ScriptedDropList.Count) AndAlso (ScriptedDropList(TestDrop).LoadListIndex = TestLoad)
                If ScriptedDropList(TestDrop).PenKey = PenKey Then
                    LoadHasPen = True
                End If
                TestDrop += 1
            End While
            If LoadHasPen Then
                Selector4Form.Col1List.Add(ShowHHMM(ScriptedLoadList(TestLoad).StartTime))
                Selector4Form.Col2List.Add(LoadDropTotal(TestLoad).ToString)
                Selector4Form.Col3List.Add(BuildPenDropString(TestLoad, 14, False))
                Selector4Form.Col4List.Add(ScriptedLoadList(TestLoad).LoadAmountAF.ToString)
                PenRecipe = PenRecipe.ReadRecordByKey(ScriptedLoadList(TestLoad).RecipeKey)
                Selector4Form.Col5List.Add(PenRecipe.Name)
                Selector4Form.KeyList.Add(TestLoad)
            End If
        Next
    End Sub
    ''' <summary>
    ''' One row per planned drop, grouped by pen in pen-table order: pen name and number, recipe,
    ''' start time of the carrying load and drop amount. A pen with several drops gets several rows,
    ''' all keyed by the pen key, with the pen number as search text.
    ''' </summary>
    Public Sub PopulateBalanceDuePenLoads()
        Dim DropIndex As Integer
        Dim TestPen As Pen
        Dim PenIndex As Integer
        Dim TestRecipe As New Recipe

        TestPen = New Pen
        Selector4Form.ClearSelectorLists()
        For PenIndex = 0 To Database.PenTable.Count - 1
            TestPen = Pen.ReadRecordByIndex(PenIndex)
            For DropIndex = 0 To ScriptedDropList.Count - 1
                If TestPen.Key = ScriptedDropList(DropIndex).PenKey Then
                    Selector4Form.Col1List.Add(TestPen.Name)
                    Selector4Form.Col2List.Add(TestPen.Number.ToString)
                    TestRecipe = TestRecipe.ReadRecordByKey(ScriptedDropList(DropIndex).RecipeKey)
                    Selector4Form.Col3List.Add(TestRecipe.Name)
                    Selector4Form.Col4List.Add(ShowHHMM(ScriptedLoadList(ScriptedDropList(DropIndex).LoadListIndex).StartTime))
                    Selector4Form.Col5List.Add(ScriptedDropList(DropIndex).DropAmountAF.ToString)
                    Selector4Form.KeyList.Add(TestPen.Key)
                    Selector4Form.SearchList.Add(CType(TestPen.Number, String))
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Lists loads whose recipe uses the active load's ingredient. Each key returned for the
    ''' ingredient is read as a recipe-ingredient record and matched on its RecipeKey, so a load
    ''' appears once for every matching record.
    ''' </summary>
    Public Sub PopulateScriptedCleanupLoads()
        Dim TestIngredient As New RecipeIngredient
        Dim IngredientRecipes As New List(Of Integer)
        Dim RecipeIndex As Integer
        Dim LoadListIndex As Integer
        Dim LoadRecipe As New Recipe

        Selector4Form.ClearSelectorLists()
        IngredientRecipes = RecipeIngredient.ListByIngredientKey(ActiveLoad.IngredientKey)
        For RecipeIndex = 0 To IngredientRecipes.Count - 1
            TestIngredient = TestIngredient.ReadRecordByKey(IngredientRecipes.Item(RecipeIndex))
            For LoadListIndex = 0 To ScriptedLoadList.Count - 1
                If ScriptedLoadList(LoadListIndex).RecipeKey = TestIngredient.RecipeKey Then
                    Selector4Form.Col1List.Add(ShowHHMM(ScriptedLoadList(LoadListIndex).StartTime))
                    Selector4Form.Col2List.Add(LoadDropTotal(LoadListIndex).ToString)
                    Selector4Form.Col3List.Add(BuildPenDropString(LoadListIndex, 14, False))
                    Selector4Form.Col4List.Add(ScriptedLoadList(LoadListIndex).LoadAmountAF.ToString)
                    LoadRecipe = LoadRecipe.ReadRecordByKey(ScriptedLoadList(LoadListIndex).RecipeKey)
                    Selector4Form.Col5List.Add(LoadRecipe.Name)
                    Selector4Form.KeyList.Add(LoadListIndex)
                End If
            Next
        Next
    End Sub
End Class
