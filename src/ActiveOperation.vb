' Builds, adjusts and records one feed-mixing load, held in Database.ActiveLoad together with its
' ingredient list (Database.LoadIngredientList) and drop list (Database.LoadDropList). The
' Initialize...Load methods set the load's operation modes and targets and fill the ingredient
' list, either through CreateLoadIngredients or with a single hand-built line. Drops come from
' CreateScriptedLoadDrops, from the pen-list and manual builders, or from the Initialize...Drop
' methods, which also tare. The Post... methods turn the load, ingredient and drop data into
' history transaction records; PostLoadHistory stores the Batch flag and actual dry matter that
' later posts and AssignLoadKey/AssignDropKey read. BackupActiveLoad and RestoreActiveLoad save
' and reload that shared state as XML.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public Class ActiveOperation

    ''' <summary>
    ''' Reads an object of the given type from an XML file with XmlSerializer. A missing file gives
    ''' Nothing rather than an error, which is what RestoreActiveLoad tests for. A deserialization
    ''' failure still propagates, but the Finally block closes the reader first so the file is not
    ''' left open.
    ''' </summary>
    Public Shared Function XmlDeserializeObjectFromFile(ByVal typeOfObject As System.Type, ByVal fileSpec As String) As Object

        Dim objectReader As TextReader
        Dim tmpObject As Object = Nothing

        ' Starts as Nothing so the Finally block can tell whether the StreamReader was ever
        ' opened; if the serializer constructor throws, there is nothing to close.
        objectReader = Nothing

        If System.IO.File.Exists(fileSpec) Then

            Try

                Dim x As System.Xml.Serialization.XmlSerializer = _
                    New System.Xml.Serialization.XmlSerializer(typeOfObject)

                objectReader = New System.IO.StreamReader(fileSpec)

                tmpObject = x.Deserialize(objectReader)

            Finally

                If Not (objectReader Is Nothing) Then
                    objectReader.Close()
                End If

            End Try

        End If

        Return tmpObject

    End Function

    ''' <summary>
    ''' Writes an object as indented XML with no XML declaration and no namespace attributes,
    ''' overwriting any existing file. The output is the counterpart of
    ''' XmlDeserializeObjectFromFile, which reads it back with a serializer built from the same
    ''' type.
    ''' </summary>
    Public Shared Sub XmlSerializeObjectToFile(ByVal objToSerialize As Object, ByVal typeOfObject As System.Type, ByVal fileSpec As String)

        Dim objectWriter As XmlWriter = Nothing

        Dim xmlSet As New XmlWriterSettings()
        xmlSet.Indent = True
        xmlSet.IndentChars = vbTab
        xmlSet.OmitXmlDeclaration = True
        ' CloseOutput makes closing the XmlWriter also close the underlying StreamWriter, so the
        ' single Close below releases the file.
        xmlSet.CloseOutput = True

        Dim xmlNameSpace As XmlSerializerNamespaces
        xmlNameSpace = New XmlSerializerNamespaces()
        ' An empty prefix mapped to an empty namespace stops XmlSerializer from adding its default
        ' xsi/xsd namespace declarations to the root element.
        xmlNameSpace.Add("", "")

        Dim x As System.Xml.Serialization.XmlSerializer = _
            New System.Xml.Serialization.XmlSerializer(typeOfObject)

        ' StreamWriter with only a path creates the file or truncates an existing one, so each
        ' backup replaces the previous contents.
        Dim fileWriter As System.IO.TextWriter = New System.IO.StreamWriter(fileSpec)
        objectWriter = XmlWriter.Create(fileWriter, xmlSet)
        x.Serialize(objectWriter, objToSerialize, xmlNameSpace)
        If Not (objectWriter Is Nothing) Then
            objectWriter.Close()
        End If

    End Sub

    ''' <summary>
    ''' Reloads the active load, its ingredient and drop lists and the pen list from
    ''' CurrentLoad.xml. When the file is absent the deserializer returns Nothing and the in-memory
    ''' state is left untouched.
    ''' </summary>
    Public Shared Sub RestoreActiveLoad()

        Dim Data As ActiveLoadData

        Data = XmlDeserializeObjectFromFile(GetType(ActiveLoadData), Database.DatabasePath & "\CurrentLoad.xml")

        If Data IsNot Nothing Then

            ' These four assignments mirror the four fields BackupActiveLoad copies out, so a
            ' backup followed by a restore brings back the same set of state.
            Database.ActiveLoad = Data.CurrentLoad
            Database.LoadIngredientList = Data.CurrentIngredients
            Database.LoadDropList = Data.CurrentDrops
            Database.PenLoadList = Data.CurrentPenList

        End If

    End Sub

    ''' <summary>
    ''' Packs the active load, its ingredient list, drop list and pen list into one ActiveLoadData
    ''' object and writes it to the same path RestoreActiveLoad reads.
    ''' </summary>
    Public Shared Sub BackupActiveLoad()

        Dim Data As New ActiveLoadData

        Data.CurrentLoad = Database.ActiveLoad
        Data.CurrentIngredients = Database.LoadIngredientList
        Data.CurrentDrops = Database.LoadDropList
        Data.CurrentPenList = Database.PenLoadList

        XmlSerializeObjectToFile(Data, GetType(ActiveLoadData), Database.DatabasePath & "\CurrentLoad.xml")

    End Sub

    ''' <summary>
    ''' Joins the pen numbers of every key in Database.PenLoadList with hyphens in list order; pens
    ''' 4, 7 and 12 give "4-7-12", and an empty list gives an empty string.
    ''' InitializeBatchByPenListLoad appends this to the load name.
    ''' </summary>
    Public Shared Function BatchPenListString() As String

        Dim Pens As String = ""
        Dim I As Integer = 0
        Dim TempPen As New Pen

        While I < Database.PenLoadList.Count
            ' Each key is looked up as a full pen record just to get its display number.
            TempPen = TempPen.ReadRecordByKey(Database.PenLoadList.Item(I))

            If Pens = "" Then
                Pens = Pens & TempPen.Number.ToString()
            Else

                Pens = Pens & "-" & TempPen.Number.ToString()

            End If
            I += 1
        End While

        Return Pens

    End Function

    ''' <summary>
    ''' Toggles a pen in or out of the batch-by-pen-list selection and keeps the load target and
    ''' free capacity in step. On selection the pen's key and ListAmount are added; on deselection
    ''' the amount stored in the pen's BatchFeedAmount is subtracted, so the same amount that was
    ''' added comes back off even if ListAmount differs on the second call.
    ''' </summary>
    Public Shared Sub ModifyBatchByPenList(ByVal PenKey As Integer, ByVal ListAmount As Integer)

        Dim Pen As New Pen

        Pen = Pen.ReadRecordByKey(PenKey)
        Pen.Selected = Not Pen.Selected

        If Pen.Selected Then
            Database.PenLoadList.Add(PenKey)
            Database.ActiveLoad.TargetAF += ListAmount
            Pen.BatchFeedAmount = ListAmount
        Else
            ' List.Remove drops only the first matching key; the toggle keeps a pen from being
            ' added twice while its Selected flag is consistent.
            Database.PenLoadList.Remove(PenKey)
            Database.ActiveLoad.TargetAF -= Pen.BatchFeedAmount
            Pen.BatchFeedAmount = 0
        End If

        ' Free capacity is the box's maximum recipe load scaled by recipe density, less the
        ' target. With a maximum of 4000, density 1.2 and a target of 3000, FreeCapacity is 4800 -
        ' 3000 = 1800.
        Database.ActiveLoad.FreeCapacity = (Database.BaseEquipment.MaximumRecipeLoad * Database.ActiveLoad.RecipeDensity) - Database.ActiveLoad.TargetAF
        ' Saves the pen so its Selected flag and BatchFeedAmount persist for the next toggle.
        Pen.ScaleModifyRecord(Pen, False)

    End Sub

    ''' <summary>
    ''' Clears the baton fields. With BatonKey at 0, AssignLoadKey and the key choice in
    ''' AssignDropKey fall back to the load's own LoadKey, and the initializers that branch on
    ''' BatonRecipe take the non-baton path.
    ''' </summary>
    Public Shared Sub ResetBatonData()

        Database.ActiveLoad.BatonKey = 0
        Database.ActiveLoad.BatonPeriod = 0
        Database.ActiveLoad.BatonRecipe = 0

    End Sub

    ''' <summary>
    ''' Puts all three operation states back to their idle values; other fields of the active load
    ''' are left as they are.
    ''' </summary>
    Public Shared Sub ResetActiveLoad()

        Database.ActiveLoad.LoadingOperation = LoadingOperationType.NoLoading
        Database.ActiveLoad.MixOperation = MixOperationType.NoMixing
        Database.ActiveLoad.DroppingOperation = DroppingOperationType.NoDropping

    End Sub

    ''' <summary>
    ''' Rebuilds Database.LoadIngredientList from the active recipe in mix-order sequence and sets
    ''' each line's share and target. ExclusionKey leaves one ingredient out of the list; its
    ''' amounts come off the recipe totals only in a CleanupFillerLoad. The active load's RecipeKey,
    ''' TargetAF and LoadingOperation must be set before the call, because the shares, targets and
    ''' micro-batcher reset all depend on them.
    ''' </summary>
    Public Shared Sub CreateLoadIngredients(ByVal ExclusionKey As Integer)

        Dim I As Integer
        Dim TempRecipeIng As New RecipeIngredient
        Dim TempMixIng As MixIngredient
        Dim TempIng As Ingredient
        Dim TempLoc As Location
        Dim ThisActiveLoad As ActiveLoadRecord
        Dim ExcludedIngredient As RecipeIngredient
        Dim RecipeTotalAF As Single
        Dim RecipeTotalDM As Single
        Dim MoreOrders As Boolean
        Dim TestMixOrder As Integer
        Dim OrderFound As Boolean

        ThisActiveLoad = Database.ActiveLoad
        Database.LoadIngredientList.Clear()

        ' The micro-batcher fields are cleared for every operation except AutoSizeBalanceLoad,
        ' which keeps whatever the earlier build of the same load set.
        If ThisActiveLoad.LoadingOperation <> LoadingOperationType.AutoSizeBalanceLoad Then
            ThisActiveLoad.MicroRationName = "0"
            ThisActiveLoad.MicroBatcherOperation = MicroBatcherOperationsType.NoMicroIngredient
        End If

        RecipeTotalAF = RecipeIngredient.RecipeTotalAF(ThisActiveLoad.RecipeKey)
        RecipeTotalDM = RecipeIngredient.RecipeTotalDM(ThisActiveLoad.RecipeKey)
        ' Only a filler cleanup removes the excluded ingredient from the totals. With a recipe of
        ' 1500 AF of which 300 is excluded, the total becomes 1200 and a 600 line gets a 0.5
        ' share. In other operations the remaining lines keep their share of the full recipe, so
        ' their shares sum to less than 1.
        If ExclusionKey > 0 And ThisActiveLoad.LoadingOperation = LoadingOperationType.CleanupFillerLoad Then
            ExcludedIngredient = New RecipeIngredient
            ExcludedIngredient = ExcludedIngredient.ReadRecordByKey(ExcludedIngredient.KeyByRecipeAndIngredient(ThisActiveLoad.RecipeKey, ExclusionKey))
            RecipeTotalAF -= ExcludedIngredient.AmountAF
            RecipeTotalDM -= ExcludedIngredient.AmountDM
        End If

        ' Target dry-matter ratio of the recipe (or of the recipe less the excluded ingredient) as
        ' DM total over AF total.
        ThisActiveLoad.TargetPctDM = RecipeTotalDM / RecipeTotalAF
        ThisActiveLoad.IngredientIndex = 0
        ThisActiveLoad.IngredientCount = 0

        ' Mix orders are searched from 1 upward. For each order the whole recipe ingredient table
        ' is scanned from the start until the first row of this recipe with that order is found.
        TestMixOrder = 1
        MoreOrders = True

        While MoreOrders

            I = 0
            OrderFound = False

            While I < Database.RecipeIngredientTable.Count And Not OrderFound

                TempRecipeIng = RecipeIngredient.ReadRecordByIndex(I)

                ' A second row with the same mix order is never reached, because the scan stops at
                ' the first match.
                If TempRecipeIng.RecipeKey = ThisActiveLoad.RecipeKey And TempRecipeIng.MixOrder = TestMixOrder Then

                    ' The excluded ingredient is skipped but still counts as found, so the order
                    ' counter moves past it and the build continues.
                    If TempRecipeIng.IngredientKey <> ExclusionKey Then

                        TempMixIng = New MixIngredient

                        ' Share of the load is the line's AF amount over the recipe total; 300 of
                        ' a 1500 total gives 0.2.
                        TempMixIng.LoadTargetPercent = TempRecipeIng.AmountAF / RecipeTotalAF
                        TempMixIng.IngredientKey = TempRecipeIng.IngredientKey
                        TempMixIng.MixMinutes = TempRecipeIng.MixTime
                        TempMixIng.AllowAdvance = TempRecipeIng.ManualAdvance
                        TempIng = New Ingredient
                        TempLoc = New Location

                        TempIng = TempIng.ReadRecordByKey(TempRecipeIng.IngredientKey)
                        TempLoc = TempLoc.ReadRecordByKey(TempIng.LocationKey)

                        TempMixIng.PercentDM = TempIng.PctDM
                        TempMixIng.ToleranceAmount = TempIng.LoadTolerance
                        TempMixIng.Name = TempIng.Name
                        TempMixIng.LocationKey = TempIng.LocationKey
                        TempMixIng.LocationName = TempLoc.Name

                        Database.LoadIngredientList.Add(TempMixIng)
                        ThisActiveLoad.IngredientCount += 1

                        TempMixIng.MicroIngrName = TempIng.MicroBatcherRationName

                        ' Any line whose ingredient names a micro-batcher ration marks the whole
                        ' load as needing a micro ingredient, unless
                        ' DBUtilities.FeedForemanActive() is true. When several lines do so, the
                        ' last one in mix order sets the ration name.
                        If Not DBUtilities.FeedForemanActive() AndAlso TempIng.MicroBatcherRationName <> "0" Then
                            ThisActiveLoad.MicroRationName = TempIng.MicroBatcherRationName
                            ThisActiveLoad.MicroBatcherOperation = MicroBatcherOperationsType.MicroIngredientRequired
                        End If

                    End If

                    TestMixOrder += 1

                    OrderFound = True
                End If
                I += 1
            End While

            ' The first mix order with no matching row ends the build, so with orders 1, 2 and 4
            ' only the first two are loaded.
            MoreOrders = OrderFound

        End While

        'Set Individual ingredient target amount AF
        I = 0
        ' Targets come from the load's TargetAF at this moment; with TargetAF 5000 a 0.2 share
        ' gets 1000. Callers that change TargetAF afterwards must rebuild the list to move these
        ' targets.
        While I < Database.LoadIngredientList.Count

            Database.LoadIngredientList.Item(I).TargetAmount = ThisActiveLoad.TargetAF * Database.LoadIngredientList.Item(I).LoadTargetPercent

            I += 1
        End While

        ThisActiveLoad = Nothing

    End Sub

    ''' <summary>
    ''' Replaces Database.LoadDropList with the scripted drops that belong to one scripted load. It
    ''' starts at that load's FirstDropIndex and copies drops while they still carry the same
    ''' LoadListIndex. The loop therefore needs all of a load's drops to sit together in
    ''' ScriptedDropList; the first drop for another load, or the end of the list, stops it.
    ''' </summary>
    Public Shared Sub CreateScriptedLoadDrops(ByVal LoadIndex As Integer)

        Dim J As Integer
        Dim TempMixDrop As MixDrop
        Dim TempPen As Pen
        Dim ThisActiveLoad As ActiveLoadRecord

        ThisActiveLoad = Database.ActiveLoad
        Database.LoadDropList.Clear()
        ThisActiveLoad.DropCount = 0
        ThisActiveLoad.DropIndex = 0

        J = LoadScripter.ScriptedLoadList.Item(LoadIndex).FirstDropIndex

        While (J < LoadScripter.ScriptedDropList.Count) AndAlso (LoadScripter.ScriptedDropList.Item(J).LoadListIndex = LoadIndex)

            TempMixDrop = New MixDrop()
            ' The scripted amount is both the schedule and the starting target; CalcDropTargets
            ' later replaces TargetAmount while ScheduledAmount stays as planned.
            TempMixDrop.ScheduledAmount = LoadScripter.ScriptedDropList.Item(J).DropAmountAF
            TempMixDrop.TargetAmount = LoadScripter.ScriptedDropList.Item(J).DropAmountAF
            TempMixDrop.PenKey = LoadScripter.ScriptedDropList.Item(J).PenKey
            TempMixDrop.ScriptKey = LoadScripter.ScriptedDropList.Item(J).ScriptKey
            TempMixDrop.DropNumber = LoadScripter.ScriptedDropList.Item(J).DropNumber
            TempPen = New Pen
            TempPen = TempPen.ReadRecordByKey(TempMixDrop.PenKey)
            TempMixDrop.CompletionAmount = TempPen.FeedCompleteLbsAF
            TempMixDrop.LocationKey = TempPen.LocationKey
            TempMixDrop.LocationName = TempPen.Name
            TempMixDrop.PenCount = TempPen.Count
            Database.LoadDropList.Add(TempMixDrop)

            J += 1
            ThisActiveLoad.DropCount += 1
        End While

        ThisActiveLoad = Nothing

    End Sub

    ''' <summary>
    ''' Splits a box weight among the drops that still owe feed, in proportion to what each owes.
    ''' The first pass sets OwedAmount as scheduled minus dropped, floored at 0, and sums it over
    ''' qualifying drops. A drop qualifies when it is not completed and owes more than its
    ''' CompletionAmount. The second pass gives each qualifying drop its share of BoxTotalAF. Drops
    ''' that do not qualify keep their previous TargetAmount.
    ''' </summary>
    Public Shared Sub CalcDropTargets(ByVal BoxTotalAF As Integer)

        Dim I As Integer
        Dim OutstandingTotal As Integer = 0
        Dim ThisDrop As MixDrop

        I = 0
        While I < Database.LoadDropList.Count
            ThisDrop = Database.LoadDropList.Item(I)
            ThisDrop.OwedAmount = ThisDrop.ScheduledAmount - ThisDrop.DroppedAmount
            If ThisDrop.OwedAmount < 0 Then ThisDrop.OwedAmount = 0

            ' Owed amounts at or below the completion amount are treated as finished for this
            ' split and do not enlarge the total.
            If Not ThisDrop.Completed AndAlso ThisDrop.OwedAmount > ThisDrop.CompletionAmount Then
                OutstandingTotal += ThisDrop.OwedAmount
            End If

            ThisDrop = Nothing
            I += 1
        End While

        I = 0

        While I < Database.LoadDropList.Count
            ThisDrop = Database.LoadDropList.Item(I)
            If Not ThisDrop.Completed AndAlso ThisDrop.OwedAmount > ThisDrop.CompletionAmount Then

                ' A drop reaching this division has already added its own owed amount to
                ' OutstandingTotal in the first pass. With owed amounts of 600 and 400 and a box
                ' of 800, the percentages are 0.6 and 0.4 and the targets 480 and 320.
                ThisDrop.PercentOfLoad = ThisDrop.OwedAmount / OutstandingTotal

                ThisDrop.TargetAmount = BoxTotalAF * ThisDrop.PercentOfLoad

            End If

            ThisDrop = Nothing
            I += 1

        End While

    End Sub

    ''' <summary>
    ''' Weighted dry matter of what has actually been loaded: the sum of loaded amount times each
    ''' line's PercentDM, divided by the total loaded amount. The result is on the same scale as
    ''' PercentDM; 1000 at 50 and 500 at 90 give 95000 / 1500, about 63.3. Both totals are Integers,
    ''' so each addition is rounded back to a whole number.
    ''' </summary>
    Public Shared Function LoadActualPercentDM() As Single

        Dim I As Integer

        Dim LoadTotalAF As Integer = 0
        Dim LoadTotalDM As Integer = 0

        For I = 0 To Database.LoadIngredientList.Count - 1

            LoadTotalAF += Database.LoadIngredientList.Item(I).LoadedAmount
            LoadTotalDM += Database.LoadIngredientList.Item(I).LoadedAmount * Database.LoadIngredientList.Item(I).PercentDM

        Next

        ' These loads leave the ingredient already in the box out of the list: the rest of the
        ' net weight counts at that ingredient's own dry matter.
        Select Case Database.ActiveLoad.LoadingOperation
            Case LoadingOperationType.AutoSizeBalanceLoad, LoadingOperationType.CleanupIngredientLoad, LoadingOperationType.CleanupFillerLoad
                ' Net box weight not accounted for by the listed lines. With gross 3000, tare 500
                ' and 1500 loaded through the list, 1000 is attributed to the active load's
                ' IngredientKey at that ingredient's PctDM.
                Dim InBox As Integer = Database.ActiveLoad.CurrentGrossWeight - Database.ActiveLoad.LoadTareWeight - LoadTotalAF
                LoadTotalDM += InBox * New Ingredient().ReadRecordByKey(Database.ActiveLoad.IngredientKey).PctDM
                LoadTotalAF += InBox
        End Select

        Return LoadTotalDM / LoadTotalAF

    End Function

    ''' <summary>
    ''' Packs equipment number and start time into one decimal key: equipment times 10^10, two-digit
    ''' year times 10^8, month times 10^6, day times 10^4, then hour times 100 plus minute.
    ''' Equipment 3 started at 14:05 ends in digits 1405 with 3 in the ten-billions place. Two loads
    ''' started in the same minute on the same equipment get the same key.
    ''' </summary>
    Public Shared Sub CalcLoadKey()

        ' CLng keeps the multiplication in 64-bit arithmetic so the ten-billion factor does not
        ' overflow an Integer.
        Database.ActiveLoad.LoadKey = Database.BaseEquipment.Number * CLng(10000000000)

        Database.ActiveLoad.LoadKey += (Database.ActiveLoad.StartTime.Year Mod 100) * CLng(100000000)
        Database.ActiveLoad.LoadKey += (Database.ActiveLoad.StartTime.Month Mod 100) * CLng(1000000)
        Database.ActiveLoad.LoadKey += (Database.ActiveLoad.StartTime.Day Mod 100) * CLng(10000)
        Database.ActiveLoad.LoadKey += (Database.ActiveLoad.StartTime.Hour * 100) + Database.ActiveLoad.StartTime.Minute

    End Sub

    ''' <summary>
    ''' The baton key is used for non-batch loads that carry one. The result is 0 unless
    ''' FeedForemanActive is true or the alias equipment type is STATIONARY or MOBILE.
    ''' </summary>
    Public Shared Function AssignLoadKey() As ULong
        ' A non-zero baton key wins only for non-batch loads. PostLoadHistory sets
        ' ActiveLoad.Batch before calling this, so the choice follows the batch flag of the load
        ' being posted.
        Dim KeyToUse As ULong = 0
        If Database.ActiveLoad.BatonKey <> 0 And Not Database.ActiveLoad.Batch Then
            KeyToUse = Database.ActiveLoad.BatonKey
        Else
            KeyToUse = Database.ActiveLoad.LoadKey
        End If

        ' The equipment type is read through SystemRecord.ReadAliasEquipmentType on each call, and
        ' both alias comparisons use the Database constants.
        If DBUtilities.FeedForemanActive() OrElse SystemRecord.ReadAliasEquipmentType() = Database.MOBILE OrElse SystemRecord.ReadAliasEquipmentType() = Database.STATIONARY Then

            Return KeyToUse

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Gated like AssignLoadKey, but on types MOBILE and Stationary. Whenever the gate passes, the
    ''' result is ActiveLoad.LoadKey itself.
    ''' </summary>
    Public Shared Function AssignDropKey() As ULong

        ' Builds the same baton-or-load key choice as AssignLoadKey, but the value returned when
        ' the gate passes is read straight from ActiveLoad.LoadKey.
        Dim KeyToUse As ULong = 0
        If Database.ActiveLoad.BatonKey <> 0 And Not Database.ActiveLoad.Batch Then
            KeyToUse = Database.ActiveLoad.BatonKey
        Else
            KeyToUse = Database.ActiveLoad.LoadKey
        End If

        ' The stationary comparison here uses EquipmentType.Stationary rather than the
        ' Database.STATIONARY constant used in AssignLoadKey.
        If DBUtilities.FeedForemanActive() OrElse SystemRecord.ReadAliasEquipmentType() = Database.MOBILE OrElse SystemRecord.ReadAliasEquipmentType() = EquipmentType.Stationary Then

            Return Database.ActiveLoad.LoadKey

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Writes one load history record for the finished load, using FinalLoadWeight as the actual
    ''' amount. It also stores two values back on the active load, ActualPctDM and Batch, which the
    ''' ingredient and drop posts and the key functions read later. Within this class only this
    ''' method sets ActualPctDM, so it must run before PostDropHistory and PostStationaryDropCredits
    ''' for those records to carry the current load's dry matter.
    ''' </summary>
    Public Shared Sub PostLoadHistory(ByVal FinalLoadWeight As Integer)

        Dim ThisLoadHistoryTNX As New LoadHistoryTNX

        With ThisLoadHistoryTNX
            .CompanyKey = Database.LoggedInCompany.Key
            .EmployeeKey = Database.LoggedInUser.Key
            .FeedingKey = Database.ActiveLoad.FeedingKey
            .TargetEquipmentKey = Database.ActiveLoad.TargetEquipmentKey
            .ActualEquipmentKey = Database.BaseEquipment.Key
            .LoadFromEquipmentKey = Database.ActiveLoad.LoadFromStationaryKey
            .PeriodKey = Database.ActiveLoad.PeriodKey
            .RecipeKey = Database.ActiveLoad.RecipeKey
            .IngredientKey = Database.ActiveLoad.IngredientKey
            .StartTime = TNXHistory.TNXTimestampToString(Database.ActiveLoad.StartTime)
            .EndTime = TNXHistory.TNXTimestampToString(Database.ActiveLoad.EndTime)
            .TargetAmountAF = Database.ActiveLoad.TargetAF
            .ActualAmountAF = FinalLoadWeight
            .TargetPctDM = Database.ActiveLoad.TargetPctDM
            .DeletedLoad = Database.ActiveLoad.Deleted

            ' Computed from the ingredient list as it stands now, so loaded amounts must be final
            ' before posting.
            Database.ActiveLoad.ActualPctDM = LoadActualPercentDM()
            .ActualPctDM = Database.ActiveLoad.ActualPctDM
            .BatchLoad = False

            ' Batch-premix, batch-recipe, batch-ingredient and auto-size balance loads are
            ' recorded as batch loads and lose their period key in the record; the active load
            ' keeps its own PeriodKey.
            If Database.ActiveLoad.LoadingOperation = LoadingOperationType.BatchPremixLoad OrElse _
            Database.ActiveLoad.LoadingOperation = LoadingOperationType.BatchRecipeLoad OrElse _
            Database.ActiveLoad.LoadingOperation = LoadingOperationType.BatchIngredientLoad OrElse _
            Database.ActiveLoad.LoadingOperation = LoadingOperationType.AutoSizeBalanceLoad Then

                .BatchLoad = True
                .PeriodKey = 0

            End If

            ' Batch is written before the key calls below, because AssignLoadKey and AssignDropKey
            ' choose between baton and load key using this flag.
            Database.ActiveLoad.Batch = .BatchLoad

            .LoadKey = AssignLoadKey()
            .DropKey = AssignDropKey()

            .ActualEquipmentType = SystemRecord.ReadAliasEquipmentType
        End With

        TNXHistory.WriteLoadHistoryTNX(ThisLoadHistoryTNX)

    End Sub

    ''' <summary>
    ''' Writes one history record per line of the ingredient list, in list order, sharing the load's
    ''' keys and batch flag. It reads ActiveLoad.Batch, so PostLoadHistory should already have set
    ''' it for this load.
    ''' </summary>
    Public Shared Sub PostIngredientHistory()

        Dim I As Integer

        For I = 0 To Database.LoadIngredientList.Count - 1

            Dim ThisLoadIngredientHistoryTNX As New LoadIngredientHistoryTNX

            With ThisLoadIngredientHistoryTNX
                .CompanyKey = Database.LoggedInCompany.Key
                .EmployeeKey = Database.LoggedInUser.Key
                .FeedingKey = Database.ActiveLoad.FeedingKey
                .TargetEquipmentKey = Database.ActiveLoad.TargetEquipmentKey
                .ActualEquipmentKey = Database.BaseEquipment.Key
                .PeriodKey = Database.ActiveLoad.PeriodKey
                .RecipeKey = Database.ActiveLoad.RecipeKey
                .IngredientKey = Database.LoadIngredientList.Item(I).IngredientKey
                If Database.ActiveLoad.LoadingOperation = LoadingOperationType.AutoSizeFirstIngredientLoad Then
                    .MixOrder = 0
                Else
                    .MixOrder = I + 1
                End If
                .StartTime = TNXHistory.TNXTimestampToString(Database.LoadIngredientList.Item(I).StartTime)
                .EndTime = TNXHistory.TNXTimestampToString(Database.LoadIngredientList.Item(I).EndTime)
                .TargetAmountAF = Database.LoadIngredientList.Item(I).TargetAmount
                ' Lines flagged AckRequired record their target as the actual amount, in place of
                ' the scale-measured LoadedAmount.
                If Database.LoadIngredientList.Item(I).AckRequired Then
                    .ActualAmountAF = Database.LoadIngredientList.Item(I).TargetAmount
                Else
                    .ActualAmountAF = Database.LoadIngredientList.Item(I).LoadedAmount
                End If
                .ActualPctDM = Database.LoadIngredientList.Item(I).PercentDM
                .MixSeconds = Database.LoadIngredientList.Item(I).ActualMixSeconds

                .BatchLoad = Database.ActiveLoad.Batch
                .LoadKey = AssignLoadKey()
                .DropKey = AssignDropKey()
            End With

            TNXHistory.WriteLoadIngredientHistoryTNX(ThisLoadIngredientHistoryTNX)

        Next

    End Sub

    ''' <summary>
    ''' Writes the history record for the current drop, the one at ActiveLoad.DropIndex, which must
    ''' point to a valid entry in the drop list. For a batch premix load, when Feed Foreman is
    ''' active or the premix-drop-update setting is on, it first writes a dry-matter change. That
    ''' change gives the premix ingredient at the drop location the load's measured dry matter.
    ''' </summary>
    Public Shared Sub PostDropHistory()

        If Database.ActiveLoad.LoadingOperation = LoadingOperationType.BatchPremixLoad AndAlso _
        (DBUtilities.FeedForemanActive() OrElse SystemRecord.ReadPremixDropUpdate()) Then

            Dim DMChange As New DryMatterChangeTNX

            ' A location-specific ingredient key from IngredientLocationLookup is preferred when
            ' it is positive; otherwise the change applies to the load's own ingredient key.
            If Ingredient.IngredientLocationLookup(Database.ActiveLoad.IngredientKey, Database.LoadDropList.Item(Database.ActiveLoad.DropIndex).LocationKey) > 0 Then
                DMChange.IngredientKey = Ingredient.IngredientLocationLookup(Database.ActiveLoad.IngredientKey, Database.LoadDropList.Item(Database.ActiveLoad.DropIndex).LocationKey)
            Else
                DMChange.IngredientKey = Database.ActiveLoad.IngredientKey
            End If

            DMChange.NewDMPercent = Database.ActiveLoad.ActualPctDM
            DMChange.TNXDate = TNXHistory.TNXTimestampToString(Now)
            DMChange.CompanyKey = Database.LoggedInCompany.Key
            DMChange.EmployeeKey = Database.LoggedInUser.Key

            TNXHistory.WriteDryMatterChangeTNX(DMChange)

        End If

        Dim ThisDropHistoryTNX As New DropHistoryTNX

        With ThisDropHistoryTNX
            .CompanyKey = Database.LoggedInCompany.Key
            .EmployeeKey = Database.LoggedInUser.Key
            .TargetEquipmentKey = Database.ActiveLoad.TargetEquipmentKey
            .ActualEquipmentKey = Database.BaseEquipment.Key
            .DropToEquipmentKey = Database.ActiveLoad.DropToEquipmentKey
            .PeriodKey = Database.ActiveLoad.PeriodKey
            .RecipeKey = Database.ActiveLoad.RecipeKey
            ' The drop's script key goes into the FeedingKey field, so each drop carries the
            ' feeding it was scripted from; drops built outside a script have 0 there.
            .FeedingKey = Database.LoadDropList.Item(Database.ActiveLoad.DropIndex).ScriptKey

            .PenKey = Database.LoadDropList.Item(Database.ActiveLoad.DropIndex).PenKey
            .PenCount = Database.LoadDropList.Item(Database.ActiveLoad.DropIndex).PenCount

            Dim ThisIngredient As Ingredient

            If Database.ActiveLoad.IngredientKey = 0 Then
                .IngredientKey = 0
            Else
                ' For recipe loads, the active IngredientKey is matched against MasterKey in the
                ' ingredient table, and the key of the first matching row is recorded. When that
                ' leaves the record's key at 0, the active key itself is used.
                If .RecipeKey <> 0 Then
                    For Each ThisIngredient In Database.IngredientTable
                        If ThisIngredient.MasterKey = Database.ActiveLoad.IngredientKey Then
                            .IngredientKey = ThisIngredient.Key
                            Exit For
                        End If
                    Next

                End If

                If .IngredientKey = 0 Then
                    .IngredientKey = Database.ActiveLoad.IngredientKey
                End If
            End If

            .StartTime = TNXHistory.TNXTimestampToString(Database.LoadDropList.Item(Database.ActiveLoad.DropIndex).StartTime)
            .EndTime = TNXHistory.TNXTimestampToString(Database.LoadDropList.Item(Database.ActiveLoad.DropIndex).EndTime)
            ' Three amounts are kept: the original schedule, the target after any CalcDropTargets
            ' adjustment, and what the drop actually delivered.
            .TargetAmountAF = Database.LoadDropList.Item(Database.ActiveLoad.DropIndex).ScheduledAmount
            .AdjustedAmountAF = Database.LoadDropList.Item(Database.ActiveLoad.DropIndex).TargetAmount
            .ActualAmountAF = Database.LoadDropList.Item(Database.ActiveLoad.DropIndex).CurrentDropAmount
            .ActualPctDM = Database.ActiveLoad.ActualPctDM
            ' Dry matter outside 0 to 100 is recorded as 0, keeping out non-finite or stray values
            ' from LoadActualPercentDM.
            If .ActualPctDM < 0 OrElse .ActualPctDM > 100 Then
                .ActualPctDM = 0
            End If
            .BatchLoad = Database.ActiveLoad.Batch
            .DeletedLoad = Database.ActiveLoad.Deleted
            .LoadKey = AssignLoadKey()
            .DropKey = AssignDropKey()
            .DropSequenceNumber = Database.ActiveLoad.DropSequenceNumber
            .ActualEquipmentType = SystemRecord.ReadAliasEquipmentType

        End With

        TNXHistory.WriteDropHistoryTNX(ThisDropHistoryTNX)

    End Sub

    ''' <summary>
    ''' Writes a drop history record for every pen drop marked DropToTruck by
    ''' InitializeStationaryDrop, crediting each pen with the TruckDropAmount carried for it.
    ''' </summary>
    Public Shared Sub PostStationaryDropCredits()

        'This adds credit for each pen who received feed on the stationary. All are registered as the same DropToEquipmentKey, which of
        'course is the stationary equipmentkey for the original delivery vehicle

        Dim I As Integer
        Dim ThisDropHistoryTNX As DropHistoryTNX

        ' The loop starts at 1 because InitializeStationaryDrop inserts the stationary's own drop
        ' at index 0, which is not a pen credit.
        For I = 1 To Database.LoadDropList.Count - 1

            If Database.LoadDropList.Item(I).DropToTruck Then

                ThisDropHistoryTNX = New DropHistoryTNX

                With ThisDropHistoryTNX
                    .CompanyKey = Database.LoggedInCompany.Key
                    .EmployeeKey = Database.LoggedInUser.Key
                    .TargetEquipmentKey = Database.ActiveLoad.TargetEquipmentKey
                    .ActualEquipmentKey = Database.BaseEquipment.Key
                    .DropToEquipmentKey = Database.ActiveLoad.DropToEquipmentKey
                    .PeriodKey = Database.ActiveLoad.PeriodKey
                    .RecipeKey = Database.ActiveLoad.RecipeKey
                    .FeedingKey = Database.LoadDropList.Item(I).ScriptKey

                    .PenKey = Database.LoadDropList.Item(I).PenKey
                    .PenCount = Database.LoadDropList.Item(I).PenCount

                    .IngredientKey = Database.ActiveLoad.IngredientKey
                    .StartTime = TNXHistory.TNXTimestampToString(Database.LoadDropList.Item(I).StartTime)
                    .EndTime = TNXHistory.TNXTimestampToString(Database.LoadDropList.Item(I).EndTime)
                    .TargetAmountAF = Database.LoadDropList.Item(I).ScheduledAmount
                    ' The planned truck share is recorded as both the adjusted and the actual
                    ' amount; the pens' own measured drops are not read here.
                    .AdjustedAmountAF = Database.LoadDropList.Item(I).TruckDropAmount
                    .ActualAmountAF = Database.LoadDropList.Item(I).TruckDropAmount
                    .ActualPctDM = Database.ActiveLoad.ActualPctDM
                    If .ActualPctDM < 0 OrElse .ActualPctDM > 100 Then
                        .ActualPctDM = 0
                    End If
                    .BatchLoad = Database.ActiveLoad.Batch
                    .DeletedLoad = Database.ActiveLoad.Deleted
                    .LoadKey = AssignLoadKey()
                    .DropKey = AssignDropKey()
                    .DropSequenceNumber = Database.ActiveLoad.DropSequenceNumber
                    .ActualEquipmentType = SystemRecord.ReadAliasEquipmentType
                End With

                TNXHistory.WriteDropHistoryTNX(ThisDropHistoryTNX)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Writes the parent record of a cleanup. The record uses the first ingredient line's dry
    ''' matter and the load's start and end times, with an actual amount of 0. The list must hold at
    ''' least one line.
    ''' </summary>
    Public Shared Sub PostCleanupParentHistory()

        Dim ThisCuParentHistoryTNX As New CleanupParentHistoryTNX

        With ThisCuParentHistoryTNX
            .CompanyKey = Database.LoggedInCompany.Key
            .ActualEquipmentKey = Database.BaseEquipment.Key
            .EmployeeKey = Database.LoggedInUser.Key
            .IngredientKey = Database.ActiveLoad.IngredientKey
            .ActualPctDM = Database.LoadIngredientList.Item(0).PercentDM
            .StartTime = TNXHistory.TNXTimestampToString(Database.ActiveLoad.StartTime)
            .EndTime = TNXHistory.TNXTimestampToString(Database.ActiveLoad.EndTime)
            .ActualAmountAF = 0
            ' The load key is recomputed from equipment and StartTime just before it is copied.
            ' PostCleanupLoadHistory and PostCleanupDropHistory reuse ActiveLoad.LoadKey without
            ' recomputing, so calling this first ties their records to the parent.
            CalcLoadKey()
            .LoadKey = Database.ActiveLoad.LoadKey
        End With

        TNXHistory.WriteCleanupParentHistoryTNX(ThisCuParentHistoryTNX)

    End Sub

    ''' <summary>
    ''' Records the cleanup pickup from the first ingredient line's location. The pen is found from
    ''' that location, which InitializePenCleanupLoad sets to the cleanup location, not the
    ''' ingredient's storage location.
    ''' </summary>
    Public Shared Sub PostCleanupLoadHistory(ByVal FinalLoadWeight As Integer)

        Dim ThisCuLoadHistoryTNX As New CleanupLoadHistoryTNX
        Dim TempPen As New Pen

        ' A negative final weight, as from scale drift below tare, is stored as 0.
        If FinalLoadWeight < 0 Then
            FinalLoadWeight = 0
        End If

        With ThisCuLoadHistoryTNX
            .CompanyKey = Database.LoggedInCompany.Key
            .ActualEquipmentKey = Database.BaseEquipment.Key
            .EmployeeKey = Database.LoggedInUser.Key
            .IngredientKey = Database.ActiveLoad.IngredientKey
            .ActualPctDM = Database.LoadIngredientList.Item(0).PercentDM
            .StartTime = TNXHistory.TNXTimestampToString(Database.LoadIngredientList.Item(0).StartTime)
            .EndTime = TNXHistory.TNXTimestampToString(Database.LoadIngredientList.Item(0).EndTime)
            .ActualAmountAF = FinalLoadWeight
            .LoadKey = Database.ActiveLoad.LoadKey
            .PenKey = TempPen.ReadPenKeyByLocationKey(Database.LoadIngredientList.Item(0).LocationKey)
            .PenCount = TempPen.ReadPenCountByKey(.PenKey)
        End With

        TNXHistory.WriteCleanupLoadHistoryTNX(ThisCuLoadHistoryTNX)

    End Sub

    ''' <summary>
    ''' Records where the cleanup was dropped, using the first drop's DroppedAmount and location.
    ''' For a pen location the pen key and head count are stored; otherwise the location key itself
    ''' goes into PenKey and no pen count is set.
    ''' </summary>
    Public Shared Sub PostCleanupDropHistory()

        Dim ThisCuDropHistoryTNX As New CleanupDropHistoryTNX
        Dim TempPen As New Pen
        Dim TempLocation As New Location

        With ThisCuDropHistoryTNX

            .CompanyKey = Database.LoggedInCompany.Key
            .ActualEquipmentKey = Database.BaseEquipment.Key
            .EmployeeKey = Database.LoggedInUser.Key
            .IngredientKey = Database.ActiveLoad.IngredientKey
            .ActualPctDM = Database.LoadIngredientList.Item(0).PercentDM
            .StartTime = TNXHistory.TNXTimestampToString(Database.LoadIngredientList.Item(0).StartTime)
            .EndTime = TNXHistory.TNXTimestampToString(Database.LoadIngredientList.Item(0).EndTime)
            .ActualAmountAF = Database.LoadDropList.Item(0).DroppedAmount
            .LoadKey = Database.ActiveLoad.LoadKey
            TempLocation = TempLocation.ReadRecordByKey(Database.LoadDropList.Item(0).LocationKey)
            If TempLocation.IsPen Then
                .PenKey = TempPen.ReadPenKeyByLocationKey(Database.LoadDropList.Item(0).LocationKey)
                .PenCount = TempPen.ReadPenCountByKey(.PenKey)
            Else
                .PenKey = Database.LoadDropList.Item(0).LocationKey
            End If

        End With

        TNXHistory.WriteCleanupDropHistoryTNX(ThisCuDropHistoryTNX)

    End Sub

    ''' <summary>
    ''' The copy runs after LoadForm.PerformLoadTare, so IngredientTareWeight takes whatever load
    ''' tare that call leaves on the active load.
    ''' </summary>
    Public Shared Sub ActivateLoadControlAndTare()

        LoadForm.PerformLoadTare()
        Database.ActiveLoad.IngredientTareWeight = Database.ActiveLoad.LoadTareWeight

    End Sub

    ''' <summary>
    ''' Sets up an automatic scripted load from entry LoadIndex of LoadScripter.ScriptedLoadList.
    ''' The steps run in order: target, recipe, name and modes first, then the recipe ingredients,
    ''' then the script's drops. ExitCode is stored as the action to run when the load ends.
    ''' </summary>
    Public Shared Sub InitializeScriptedLoad(ByVal LoadIndex As Integer, ByVal ExitCode As Action)

        Dim ThisRecipe As New Recipe
        Dim LangScriptedLoad As New Language

        With Database.ActiveLoad
            .TargetAF = LoadScripter.ScriptedLoadList.Item(LoadIndex).LoadAmountAF
            .TargetTime = LoadScripter.ScriptedLoadList.Item(LoadIndex).StartTime
            .TargetEquipmentKey = LoadScripter.ScriptedLoadList.Item(LoadIndex).EquipmentKey
            .RecipeKey = LoadScripter.ScriptedLoadList.Item(LoadIndex).RecipeKey

            .FeedingKey = LoadScripter.ScriptedLoadList.Item(LoadIndex).ScriptKey

            .StartTime = Now
            ' The name is built from a translated "Pens" term plus the text currently shown in
            ' MixStartForm.Label3, so that label must already show the pen list.
            .LoadName = LangScriptedLoad.GetTerm(135, "Pens") & " " & MixStartForm.Label3.Text

            .ExitAction = ExitCode

            .IngredientKey = 0

            ' Clearing the baton data makes the later key functions use this load's own LoadKey.
            ResetBatonData()

            .MixOperation = MixOperationType.LoadingIngredient
            .LoadingOperation = LoadingOperationType.AutoScriptLoad
            .DroppingOperation = DroppingOperationType.ScriptedPenDrop
            .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown

            ' RecipeDensity is read here because CreateLoadIngredients does not set it, and
            ' capacity checks such as ModifyBatchByPenList and InitializeStationaryDrop multiply
            ' by it.
            ThisRecipe = ThisRecipe.ReadRecordByKey(.RecipeKey)
            .RecipeName = ThisRecipe.Name
            .RecipeDensity = ThisRecipe.DensityFactor

            ' Runs after TargetAF, RecipeKey and LoadingOperation are set, because
            ' CreateLoadIngredients reads all three.
            CreateLoadIngredients(0)
            CreateScriptedLoadDrops(LoadIndex)

        End With

    End Sub

    ''' <summary>
    ''' Sets up a batch premix load for the recipe and TargetAF already on the active load; the
    ''' load's ingredient becomes the recipe's premix master. On stationary equipment the load is
    ''' one weigh-up line for the premix ingredient as a whole. On other equipment the list is the
    ''' full recipe from CreateLoadIngredients. Either way the drop list ends up empty.
    ''' </summary>
    Public Shared Sub InitializeBatchPremixLoad()

        Dim NewLanguage As New Language

        Dim ThisRecipe As New Recipe
        Dim TempIng As MixIngredient
        Dim Descrip As Ingredient
        Dim TempLoc As Location
        Dim TempEquip As Equipment

        With Database.ActiveLoad
            .TargetTime = (Now.Hour * 100) + Now.Minute
            .TargetEquipmentKey = Database.BaseEquipment.Key
            .LoadName = NewLanguage.GetTerm(57, "Batch Premix Load")
            .PeriodName = NewLanguage.GetTerm(159, "Period N/A")
            .StartTime = Now
            .FeedingKey = 0

            .ExitAction = Action.ShowMixMenu

            .IngredientKey = 0
            .PeriodKey = 0

            ThisRecipe = ThisRecipe.ReadRecordByKey(.RecipeKey)
            ' Replaces the 0 set just above, so the active load carries the premix master key from
            ' here on.
            .IngredientKey = ThisRecipe.PremixMasterKey
            .RecipeName = ThisRecipe.Name

            .MixOperation = MixOperationType.LoadingIngredient
            .LoadingOperation = LoadingOperationType.BatchPremixLoad
            .DroppingOperation = DroppingOperationType.BatchPremixDrop
            .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown

            If Database.SystemTable.AliasEquipmentType = EquipmentType.Stationary Then

                TempIng = New MixIngredient
                Descrip = New Ingredient
                Database.LoadDropList.Clear()
                Database.LoadIngredientList.Clear()
                TempIng.LoadTargetPercent = 1
                TempIng.IngredientKey = .IngredientKey
                TempIng.MixMinutes = 0
                TempIng.AllowAdvance = True
                ' The premix ingredient is read by master key, and its storage location and dry
                ' matter feed the single line.
                Descrip = Descrip.ReadRecordByMasterKey(.IngredientKey)
                TempIng.Name = Descrip.Name
                TempIng.PercentDM = Descrip.PctDM
                TempIng.TargetAmount = .TargetAF
                TempIng.MicroIngrName = "0"
                .IngredientName = Descrip.Name

                TempLoc = New Location

                TempLoc = TempLoc.ReadRecordByKey(Descrip.LocationKey)
                TempIng.LocationKey = Descrip.LocationKey

                'When You are doing a premix load on a stationary, you can load from a feedWagon and not the premix location.
                If Database.ActiveLoad.BatonRecipe <> 0 Then
                    TempEquip = New Equipment
                    TempEquip = TempEquip.ReadRecordByKey(.LoadFromStationaryKey)

                    TempIng.LocationName = TempEquip.Name
                Else
                    TempIng.LocationName = TempLoc.Name
                End If

                Database.LoadIngredientList.Add(TempIng)
                .IngredientCount = 1
                .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighUp
            Else
                ' LoadingOperation is already BatchPremixLoad here, so CreateLoadIngredients also
                ' clears the micro-batcher fields.
                CreateLoadIngredients(0)
                Database.LoadDropList.Clear()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Sets up a batch load by recipe for the recipe and TargetAF already on the active load. On
    ''' stationary equipment the load is one weigh-up line named after the recipe, with ingredient
    ''' and location keys of 0. On other equipment the list is the recipe's ingredients in mix
    ''' order, and the drop list is emptied.
    ''' </summary>
    Public Shared Sub InitializeBatchRecipeLoad()

        Dim NewLanguage As New Language
        Dim TempIng As MixIngredient
        Dim ThisRecipe As Recipe
        Dim TempEquip As Equipment

        With Database.ActiveLoad
            .TargetTime = (Now.Hour * 100) + Now.Minute
            .TargetEquipmentKey = Database.BaseEquipment.Key
            .LoadName = NewLanguage.GetTerm(59, "Batch Load by Recipe")
            .PeriodName = NewLanguage.GetTerm(159, "Period N/A")
            .StartTime = Now
            .FeedingKey = 0

            .ExitAction = Action.ShowMixMenu

            .IngredientKey = 0
            .PeriodKey = 0

            .MixOperation = MixOperationType.LoadingIngredient
            .LoadingOperation = LoadingOperationType.BatchRecipeLoad
            .DroppingOperation = DroppingOperationType.BatchRecipeDrop
            .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown

            If Database.SystemTable.AliasEquipmentType = EquipmentType.Stationary Then

                TempIng = New MixIngredient
                ThisRecipe = New Recipe
                Database.LoadDropList.Clear()
                Database.LoadIngredientList.Clear()
                TempIng.LoadTargetPercent = 1
                TempIng.IngredientKey = 0
                TempIng.MixMinutes = 0
                TempIng.AllowAdvance = True
                ThisRecipe = ThisRecipe.ReadRecordByKey(.RecipeKey)
                TempIng.Name = ThisRecipe.Name
                TempIng.TargetAmount = .TargetAF
                TempIng.MicroIngrName = "0"
                .IngredientName = ThisRecipe.Name
                .RecipeName = ThisRecipe.Name
                TempIng.LocationKey = 0

                'When You are doing a Recipe load on a stationary, you can load from a feedWagon.
                If Database.ActiveLoad.BatonRecipe <> 0 Then
                    TempEquip = New Equipment
                    TempEquip = TempEquip.ReadRecordByKey(.LoadFromStationaryKey)

                    TempIng.LocationName = TempEquip.Name
                Else
                    TempIng.LocationName = "---"
                End If

                Database.LoadIngredientList.Add(TempIng)
                .IngredientCount = 1
                .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighUp
            Else
                CreateLoadIngredients(0)
                Database.LoadDropList.Clear()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Sets up a single-ingredient batch load for the IngredientKey and TargetAF already on the
    ''' active load. The recipe and period keys are zeroed, and one line is built from the
    ''' ingredient record with the full target. Stationary equipment weighs up; other equipment
    ''' weighs down.
    ''' </summary>
    Public Shared Sub InitializeBatchIngredientLoad()

        Dim NewLanguage As New Language

        Dim ThisIngredient As Ingredient
        Dim TempLoc As Location
        Dim TempIng As MixIngredient
        Dim TempEquip As Equipment

        With Database.ActiveLoad

            .TargetTime = (Now.Hour * 100) + Now.Minute
            .TargetEquipmentKey = Database.BaseEquipment.Key
            .LoadName = NewLanguage.GetTerm(61, "Ingredient Batch Load")
            .PeriodName = NewLanguage.GetTerm(159, "Period N/A")
            .StartTime = Now
            .FeedingKey = 0
            .RecipeKey = 0
            .PeriodKey = 0

            .ExitAction = Action.ShowMixMenu
            .MicroRationName = "0"

            .MixOperation = MixOperationType.LoadingIngredient
            .LoadingOperation = LoadingOperationType.BatchIngredientLoad
            .DroppingOperation = DroppingOperationType.BatchIngredientDrop

            If Database.SystemTable.AliasEquipmentType = EquipmentType.Stationary Then
                .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighUp
            Else
                .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown
            End If

            Database.LoadIngredientList.Clear()
            Database.LoadDropList.Clear()

            TempIng = New MixIngredient
            TempIng.TargetAmount = .TargetAF
            TempIng.LoadTargetPercent = 1
            TempIng.IngredientKey = .IngredientKey
            TempIng.MixMinutes = 0
            TempIng.AllowAdvance = True
            TempIng.MicroIngrName = "0"
            ThisIngredient = New Ingredient
            ThisIngredient = ThisIngredient.ReadRecordByKey(.IngredientKey)
            TempIng.PercentDM = ThisIngredient.PctDM
            TempIng.ToleranceAmount = ThisIngredient.LoadTolerance
            TempIng.Name = ThisIngredient.Name
            .IngredientName = ThisIngredient.Name
            .RecipeName = ThisIngredient.Name
            TempLoc = New Location
            TempLoc = TempLoc.ReadRecordByKey(ThisIngredient.LocationKey)
            TempIng.LocationKey = ThisIngredient.LocationKey
            ' With a baton recipe set, the source shown is the equipment named by
            ' LoadFromStationaryKey, not the ingredient's storage location.
            If Database.ActiveLoad.BatonRecipe <> 0 Then
                TempEquip = New Equipment
                TempEquip = TempEquip.ReadRecordByKey(.LoadFromStationaryKey)

                TempIng.LocationName = TempEquip.Name
            Else
                TempIng.LocationName = TempLoc.Name
            End If

            Database.LoadIngredientList.Add(TempIng)
            .IngredientCount = 1
            .IngredientIndex = 0

        End With

    End Sub

    ''' <summary>
    ''' Turns an auto-size batch into a first step that loads only the chosen ingredient. The recipe
    ''' is built once to find that ingredient's share of the load. TargetAF is then cut to that
    ''' share, and the list is replaced with a single line for the ingredient. With a 5000 batch and
    ''' a 0.2 share, the first step targets 1000.
    ''' </summary>
    Public Shared Sub InitializeBatchAutoSizeIngredientLoad()

        Dim I As Integer
        Dim NewLanguage As New Language
        I = 0

        With Database.ActiveLoad

            CreateLoadIngredients(0)

            Dim tempPercent As Single = 0
            ' Stops at the first line for the active ingredient. An ingredient not in the recipe
            ' leaves the share at 0 and so sets TargetAF to 0.
            While I < Database.LoadIngredientList.Count And tempPercent = 0
                If Database.LoadIngredientList.Item(I).IngredientKey = .IngredientKey Then
                    tempPercent = Database.LoadIngredientList.Item(I).LoadTargetPercent
                End If
                I += 1
            End While

            .TargetAF = .TargetAF * tempPercent

            ' The operation changes only after CreateLoadIngredients has run, so the earlier build
            ' used whatever operation was already on the load.
            .LoadingOperation = LoadingOperationType.AutoSizeFirstIngredientLoad
            .TargetTime = (Now.Hour * 100) + Now.Minute
            .TargetEquipmentKey = Database.BaseEquipment.Key
            .LoadName = NewLanguage.GetTerm(63, "Auto Sizing Batch Load") & " " & NewLanguage.GetTerm(48, "Ingredient")
            .PeriodName = NewLanguage.GetTerm(159, "Period N/A")
            .StartTime = Now
            .FeedingKey = 0
            .PeriodKey = 0

            .ExitAction = Action.ShowMixMenu
            .MicroRationName = "0"

            ResetBatonData()
            .MixOperation = MixOperationType.LoadingIngredient
            .DroppingOperation = DroppingOperationType.BatchRecipeDrop
            .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown
            Dim TempIng As Ingredient
            Dim TempLoc As Location

            Database.LoadIngredientList.Clear()
            Database.LoadDropList.Clear()
            Dim TempMixIng As New MixIngredient
            TempMixIng.TargetAmount = .TargetAF
            TempMixIng.LoadTargetPercent = 1
            TempMixIng.IngredientKey = .IngredientKey
            TempMixIng.MixMinutes = 0
            TempMixIng.AllowAdvance = True
            TempIng = New Ingredient
            TempIng = TempIng.ReadRecordByKey(.IngredientKey)
            TempMixIng.PercentDM = TempIng.PctDM
            TempMixIng.ToleranceAmount = TempIng.LoadTolerance
            TempMixIng.Name = TempIng.Name
            TempMixIng.MicroIngrName = "0"
            TempLoc = New Location
            TempLoc = TempLoc.ReadRecordByKey(TempIng.LocationKey)
            TempMixIng.LocationKey = TempIng.LocationKey
            TempMixIng.LocationName = TempLoc.Name
            Database.LoadIngredientList.Add(TempMixIng)
            .IngredientCount = 1
            .IngredientIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' Second step of an auto-size batch: from the weight of the first ingredient already in the
    ''' box, it works out the full batch and loads the rest of the recipe. With nothing net in the
    ''' box, it shows an error, deletes the load backup and returns to the mix menu.
    ''' </summary>
    Public Shared Sub InitializeBatchAutoSizeRecipeLoad()

        Dim NewLanguage As New Language

        Dim I As Integer = 0
        Dim DesiredAmount As Integer
        Dim StrCapacity As String
        Dim ProceedWithAuto As Boolean
        Dim TotalRecipeAF As Single

        If Database.ActiveLoad.ScaleObjectGross - Database.ActiveLoad.LoadTareWeight <= 0 Then
            DialogForm.ShowModalMessage(NewLanguage.GetTerm(140, "Batch Target Amount Error"))
            Database.ActiveLoad.MixOperation = MixOperationType.NoMixing
            LoadForm.LoadBackupDelete()
            FormActions.ProcessAction(Action.ShowMixMenu)
            Exit Sub
        End If

        With Database.ActiveLoad

            Dim TempPercent As Single

            ' This first build serves only to find the loaded ingredient's share; the list is
            ' rebuilt after TargetAF is known.
            CreateLoadIngredients(0)

            TempPercent = 0
            While I < Database.LoadIngredientList.Count And TempPercent = 0

                If Database.LoadIngredientList.Item(I).IngredientKey = .IngredientKey Then
                    TempPercent = Database.LoadIngredientList.Item(I).LoadTargetPercent
                End If
                I += 1
            End While

            TotalRecipeAF = RecipeIngredient.RecipeTotalAF(Database.ActiveLoad.RecipeKey)

            ' The full batch is the net ingredient weight divided by its share: 1000 in the box at
            ' a 0.2 share gives 5000.
            DesiredAmount = (1 / TempPercent) * (Database.ActiveLoad.ScaleObjectGross - Database.ActiveLoad.LoadTareWeight)

            If DesiredAmount > Database.ActiveLoad.MaxBatchSize Then
                'ask if overcapacity
                StrCapacity = Str(Int(DesiredAmount - Database.ActiveLoad.MaxBatchSize)) & " " & SystemRecord.ReadUnitText & " "
                ' An oversize batch needs the operator's consent; the prompt shows by how much it
                ' exceeds MaxBatchSize.
                ProceedWithAuto = DialogForm.ShowModalChoice(StrCapacity & NewLanguage.GetTerm(179, "Over Capacity... Proceed?"))

            Else
                ProceedWithAuto = True
            End If

            If ProceedWithAuto Then
                'The proposed batch size is within limits or has been OK'd.
                .TargetAF = DesiredAmount
                ' LoadingOperation is set to AutoSizeBalanceLoad before the rebuild, so
                ' CreateLoadIngredients keeps the micro-batcher fields and LoadActualPercentDM
                ' later counts the unlisted box weight.
                .LoadingOperation = LoadingOperationType.AutoSizeBalanceLoad
                .LoadName = NewLanguage.GetTerm(63, "Auto Sizing Batch Load") & " " & NewLanguage.GetTerm(113, "Recipe")
                .ExitAction = Action.ShowMixMenu
                .PeriodKey = 0

                ' The already-loaded ingredient is left out of the list but stays in the recipe
                ' totals. The remaining lines therefore target their full-recipe share of the
                ' batch, 4000 of a 5000 batch in the example.
                CreateLoadIngredients(.AutoSizeIngredientKey)

                .DropTareWeight = 0
                .DropIndex = 0

                Database.LoadDropList.Clear()

                ' The ingredient tare comes before the form is shown, so the next line weighs from
                ' the current box weight.
                LoadForm.PerformIngredientTare()
                .MixOperation = MixOperationType.LoadingIngredient
                .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm("")

            Else
                ' Can't Batch this way because they don't want to go over capacity.
                .MixOperation = MixOperationType.NoMixing
                ' On refusal, the message gives the loaded ingredient's part of the excess: a 5000
                ' batch against a 4000 limit at a 0.2 share asks for 200 less.
                StrCapacity = Str(Int((DesiredAmount - Database.ActiveLoad.MaxBatchSize) * TempPercent)) & " " & SystemRecord.ReadUnitText
                DialogForm.ShowModalMessage(NewLanguage.GetTerm(180, "Reduce Loaded Ingredient by") & " " & StrCapacity)
                LoadForm.LoadBackupDelete()
                FormActions.ProcessAction(Action.ShowMixMenu)

            End If

        End With

    End Sub

    ''' <summary>
    ''' Sets up a batch load by pen list. It uses the recipe already on the active load and builds
    ''' one drop per pen in Database.PenLoadList, each sized to the feed that pen is still owed
    ''' today. The drops draw from one box capacity in list order, so later pens get what is left
    ''' and can get 0.
    ''' </summary>
    Public Shared Sub InitializeBatchByPenListLoad()

        Dim AFOwed As Single
        Dim DMOwedPerHead As Single
        Dim DesiredAmount As Integer
        Dim RoomLeftInBox As Integer
        Dim I As Integer

        Dim NewLanguage As New Language
        Dim CurrentPen As New Pen
        Dim CurrentDrop As New FeedDropped
        Dim CurrentRecipe As New Recipe
        Dim TempMixDrop As MixDrop

        With Database.ActiveLoad

            .TargetTime = (Now.Hour * 100) + Now.Minute
            .TargetEquipmentKey = Database.BaseEquipment.Key
            ' BatchPenListString appends the hyphen-joined pen numbers to the name.
            .LoadName = NewLanguage.GetTerm(165, "Batch by Pen List") & ":" & BatchPenListString()
            .PeriodName = NewLanguage.GetTerm(159, "Period N/A")
            .StartTime = Now
            .FeedingKey = 0

            .ExitAction = Action.ShowBatchByPenListRecipeSelector

            .IngredientKey = 0
            .PeriodKey = 0
            ResetBatonData()

            .MixOperation = MixOperationType.LoadingIngredient
            .LoadingOperation = LoadingOperationType.BatchByPenListLoad
            .DroppingOperation = DroppingOperationType.BatchByPenListDrop
            .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown

            'We create load ingredients normally. There will be other operations involved in the mix that will pay attention to the
            'listed quantities in the active box.
            CreateLoadIngredients(0)
            CurrentRecipe = CurrentRecipe.ReadRecordByKey(Database.ActiveLoad.RecipeKey)
            ' Room in the box is the maximum recipe load times the recipe's density factor.
            RoomLeftInBox = Database.BaseEquipment.MaximumRecipeLoad * CurrentRecipe.DensityFactor

            .DropIndex = 0
            ' The drop count is the pen count even when some pens end up with a 0 target.
            .DropCount = Database.PenLoadList.Count

            Database.LoadDropList.Clear()
            'DMI/DM = AF Intake

            For I = 0 To Database.PenLoadList.Count - 1

                CurrentPen = CurrentPen.ReadRecordByKey(Database.PenLoadList.Item(I))

                CurrentDrop = CurrentDrop.ReadRecordByPenKey(CurrentPen.Key)

                ' Dry matter still owed per head is the pen's target intake less the DM already
                ' dropped today divided by head count. A target of 20, with 1000 dropped to 100
                ' head, leaves 10 per head.
                DMOwedPerHead = CurrentPen.TargetDMI - (CurrentDrop.AmountDroppedLbsDM / CurrentPen.Count)
                ' Converting through the recipe's dry-matter value gives the as-fed amount owed by
                ' the whole pen: at 0.5, 10 per head becomes 20, and 2000 for 100 head.
                AFOwed = (DMOwedPerHead / (RecipeIngredient.RecipePctDM(Database.ActiveLoad.RecipeKey))) * CurrentPen.Count

                ' A pen not yet fed gets an equal part over all its feedings; 2000 over 3 feedings
                ' gives about 667.
                If CurrentDrop.DropCount = 0 Then
                    DesiredAmount = AFOwed / CSng(CurrentPen.FeedingsPerDay)

                ElseIf (CurrentPen.FeedingsPerDay - CurrentDrop.DropCount) > 0 Then
                    ' A pen already fed spreads what it owes over its remaining feedings: with 3
                    ' feedings and 2 done, all 2000 goes in this one.
                    DesiredAmount = AFOwed / CSng(CurrentPen.FeedingsPerDay - CurrentDrop.DropCount)

                Else
                    ' Once feedings are used up, the pen gets everything it still owes in this
                    ' drop.
                    DesiredAmount = AFOwed

                End If

                ' A pen's amount is capped at the room left; the room then shrinks, so pens later
                ' in the list may be cut short or get nothing.
                If DesiredAmount > RoomLeftInBox Then
                    DesiredAmount = RoomLeftInBox
                End If

                RoomLeftInBox = RoomLeftInBox - DesiredAmount

                TempMixDrop = New MixDrop
                TempMixDrop.ScheduledAmount = DesiredAmount
                TempMixDrop.TargetAmount = DesiredAmount
                TempMixDrop.PenKey = CurrentPen.Key
                TempMixDrop.PenCount = CurrentPen.Count
                TempMixDrop.ScriptKey = 0
                TempMixDrop.DropNumber = I + 1
                TempMixDrop.CompletionAmount = CurrentPen.FeedCompleteLbsAF
                TempMixDrop.DroppedAmount = 0
                TempMixDrop.LocationKey = CurrentPen.LocationKey
                TempMixDrop.LocationName = CurrentPen.Name

                Database.LoadDropList.Add(TempMixDrop)
            Next

        End With

    End Sub

    ''' <summary>
    ''' Sets up a cleanup pickup load of the active ingredient from a pen location. It uses TargetAF
    ''' and IngredientKey already on the active load and builds one weigh-up line. The line takes
    ''' the ingredient's dry matter and tolerance, but its location is PenCleanupLocation, so the
    ''' cleanup history records point at the pen and not at the ingredient's storage. CleanupList
    ''' only picks the name and operation between by-list and by-pen.
    ''' </summary>
    Public Shared Sub InitializePenCleanupLoad(ByVal PenCleanupLocation As Integer, ByVal CleanupList As Boolean)

        Dim NewLanguage As New Language
        Dim TempLoc As Location
        Dim TempIng As MixIngredient
        Dim ThisIngredient As Ingredient

        With Database.ActiveLoad

            .TargetTime = (Now.Hour * 100) + Now.Minute
            .TargetEquipmentKey = Database.BaseEquipment.Key
            .PeriodName = NewLanguage.GetTerm(159, "Period N/A")
            .StartTime = Now
            .FeedingKey = 0
            .CleanupIndex = 0

            .PeriodKey = 0

            .ExitAction = Action.ShowMixMenu

            .MicroRationName = "0"

            ResetBatonData()
            .MixOperation = MixOperationType.LoadingIngredient
            .DroppingOperation = DroppingOperationType.CleanupDrop
            .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighUp
            If CleanupList Then
                .LoadName = NewLanguage.GetTerm(67, "Cleanup By Pen List")
                .LoadingOperation = LoadingOperationType.CleanupByListLoad
            Else
                .LoadName = NewLanguage.GetTerm(65, "Cleanup By Pen")
                .LoadingOperation = LoadingOperationType.CleanupByPenLoad
            End If
            Database.LoadIngredientList.Clear()
            Database.LoadDropList.Clear()
            TempIng = New MixIngredient
            TempIng.TargetAmount = .TargetAF
            TempIng.LoadTargetPercent = 1
            TempIng.IngredientKey = .IngredientKey
            TempIng.MixMinutes = 0
            ' AllowAdvance is False for cleanup lines, while the batch single-ingredient lines set
            ' it True.
            TempIng.AllowAdvance = False
            TempIng.MicroIngrName = "0"
            ThisIngredient = New Ingredient
            ThisIngredient = ThisIngredient.ReadRecordByKey(.IngredientKey)
            TempIng.PercentDM = ThisIngredient.PctDM
            TempIng.ToleranceAmount = ThisIngredient.LoadTolerance

            TempIng.Name = ThisIngredient.Name

            TempLoc = New Location
            TempLoc = TempLoc.ReadRecordByKey(PenCleanupLocation)
            TempIng.LocationKey = TempLoc.Key
            TempIng.LocationName = TempLoc.Name

            Database.LoadIngredientList.Add(TempIng)
            .IngredientCount = 1
            .IngredientIndex = 0

        End With

    End Sub

    ''' <summary>
    ''' Moves a cleanup by list on to its next pen, keeping the same ingredient and operation. The
    ''' new target is the equipment's maximum load minus the current gross weight: 4000 less 2500
    ''' gives 1500. The line is rebuilt for the new location, then the ingredient tare and rounding
    ''' reset run, so the next pickup is weighed from the current box weight.
    ''' </summary>
    Public Shared Sub InitializeNextPenCleanupLoad(ByVal PenCleanupLocation As Integer)

        'Set the target weight.

        Dim TempLoc As Location
        Dim TempIng As MixIngredient
        Dim ThisIngredient As Ingredient
        Dim ThisActiveLoad As ActiveLoadRecord

        ThisActiveLoad = Database.ActiveLoad
        ' Gross weight is subtracted here, not net weight, so the tare counts against the
        ' remaining room.
        ThisActiveLoad.TargetAF = Database.BaseEquipment.MaximumRecipeLoad - Database.ActiveLoad.CurrentGrossWeight
        ThisActiveLoad.TargetTime = (Now.Hour * 100) + Now.Minute
        ThisActiveLoad.MixOperation = MixOperationType.LoadingIngredient
        Database.LoadIngredientList.Clear()
        Database.LoadDropList.Clear()

        TempIng = New MixIngredient
        TempIng.TargetAmount = Database.ActiveLoad.TargetAF
        TempIng.LoadTargetPercent = 1
        TempIng.IngredientKey = ThisActiveLoad.IngredientKey
        TempIng.MixMinutes = 0
        TempIng.AllowAdvance = False
        ThisIngredient = New Ingredient
        ThisIngredient = ThisIngredient.ReadRecordByKey(ThisActiveLoad.IngredientKey)
        TempIng.PercentDM = ThisIngredient.PctDM
        TempIng.ToleranceAmount = ThisIngredient.LoadTolerance
        TempIng.Name = ThisIngredient.Name

        TempIng.MicroIngrName = "0"

        TempLoc = New Location
        TempLoc = TempLoc.ReadRecordByKey(PenCleanupLocation)
        TempIng.LocationKey = TempLoc.Key
        TempIng.LocationName = TempLoc.Name
        Database.LoadIngredientList.Add(TempIng)
        ThisActiveLoad.IngredientCount = 1
        ThisActiveLoad.IngredientIndex = 0
        ThisActiveLoad = Nothing
        'Perform a tare with the next ingredient
        LoadForm.PerformIngredientTare()
        LoadForm.ForceRoundingReset()

    End Sub

    ''' <summary>
    ''' Sets up a cleanup ingredient load: the scripted load at LoadIndex is completed around the
    ''' cleanup ingredient already in the box. The steps run in order: scripted drops, a full
    ''' ingredient build to find the cleanup ingredient's share, the load size from the box weight,
    ''' a capacity check, then a rebuild without the cleanup ingredient. Refusing the capacity
    ''' prompt deletes the backup and returns to the mix menu.
    ''' </summary>
    Public Shared Sub InitializeCleanupIngredientLoad(ByVal LoadIndex As Integer)

        Dim I As Integer

        Dim NewLanguage As New Language
        Dim NewRecipe As New Recipe
        Dim NewScripter As LoadScripter
        Dim MaxLoadAmount As Integer
        Dim StrCapacity As String
        Dim ProceedWithCleanup As Boolean

        Dim TempPercent As Single
        Dim TotalRecipeAF As Single
        Dim ThisActiveLoad As ActiveLoadRecord

        NewScripter = New LoadScripter
        I = 0

        ThisActiveLoad = Database.ActiveLoad

        With ThisActiveLoad
            .TargetAF = LoadScripter.ScriptedLoadList.Item(LoadIndex).LoadAmountAF
            .TargetTime = LoadScripter.ScriptedLoadList.Item(LoadIndex).StartTime

            .TargetEquipmentKey = LoadScripter.ScriptedLoadList.Item(LoadIndex).EquipmentKey
            .RecipeKey = LoadScripter.ScriptedLoadList.Item(LoadIndex).RecipeKey
            .FeedingKey = LoadScripter.ScriptedLoadList.Item(LoadIndex).ScriptKey
            .StartTime = Now
            .LoadName = NewLanguage.GetTerm(135, "Pens") & " " & NewScripter.BuildPenDropString(LoadIndex, 40, False)
            .ExitAction = Action.ShowMixMenu
            ResetBatonData()
            .MixOperation = MixOperationType.LoadingIngredient
            ' Set before CreateLoadIngredients runs, so the later exclusion keeps the excluded
            ' ingredient in the recipe totals and LoadActualPercentDM counts the unlisted box
            ' weight.
            .LoadingOperation = LoadingOperationType.CleanupIngredientLoad
            .DroppingOperation = DroppingOperationType.ScriptedPenDrop

            .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown

            NewRecipe = NewRecipe.ReadRecordByKey(.RecipeKey)
            .RecipeName = NewRecipe.Name
            .RecipeDensity = NewRecipe.DensityFactor

            CreateScriptedLoadDrops(LoadIndex)
            CreateLoadIngredients(0)
        End With

        TempPercent = 0
        While I < Database.LoadIngredientList.Count And TempPercent = 0

            If Database.LoadIngredientList.Item(I).IngredientKey = ThisActiveLoad.IngredientKey Then
                TempPercent = Database.LoadIngredientList.Item(I).LoadTargetPercent
            End If
            I += 1
        End While
        TotalRecipeAF = RecipeIngredient.RecipeTotalAF(Database.ActiveLoad.RecipeKey)

        ' The load size is the net box weight over the ingredient's share: 600 in the box at 0.15
        ' gives 4000.
        MaxLoadAmount = (1 / TempPercent) * (Database.ActiveLoad.CurrentGrossWeight - Database.ActiveLoad.LoadTareWeight)

        ' The capacity here is the equipment's maximum recipe load scaled by the recipe's density,
        ' the same measure used in ModifyBatchByPenList.
        If MaxLoadAmount > (Database.BaseEquipment.MaximumRecipeLoad * Database.ActiveLoad.RecipeDensity) Then

            StrCapacity = Str(Int(MaxLoadAmount - (Database.BaseEquipment.MaximumRecipeLoad * Database.ActiveLoad.RecipeDensity))) & " " & SystemRecord.ReadUnitText
            ProceedWithCleanup = DialogForm.ShowModalChoice(StrCapacity & " " & NewLanguage.GetTerm(179, "Over Capacity... Proceed?"))
        Else
            ProceedWithCleanup = True
        End If

        If ProceedWithCleanup Then

            ThisActiveLoad.TargetAF = MaxLoadAmount

            ' The cleanup ingredient drops out of the list, and the other lines target their
            ' full-recipe share of the new TargetAF.
            CreateLoadIngredients(ThisActiveLoad.IngredientKey)

            'Perform a tare with the next ingredient
            LoadForm.PerformIngredientTare()
            ThisActiveLoad.MixOperation = MixOperationType.LoadingIngredient
            'The strategy here is to treat the cleanup setup as a normal cleanup until the equipment
            'has been loaded and then treat the finishing load of the last ingredient as an initial cleanup.
            'To this end, set the loadform ingredient to the cleanup parent ID and set the autocleanup flag
            'to direct the form to load the original ingredient.
            LoadForm.SetLoadFormIngredient()
            LoadForm.ShowLoadForm(NewLanguage.GetTerm(79, "Cleanup Ingredient Load"))
        Else
            ' The loaded ingredient's share of the excess.
            StrCapacity = Str(Int((MaxLoadAmount - (Database.BaseEquipment.MaximumRecipeLoad * Database.ActiveLoad.RecipeDensity)) * TempPercent)) & " " & SystemRecord.ReadUnitText
            ' The amount shown is the cleanup ingredient's share of the excess over capacity.
            DialogForm.ShowModalMessage(NewLanguage.GetTerm(180, "Reduce Loaded Ingredient by") & StrCapacity)
            LoadForm.LoadBackupDelete()
            FormActions.ProcessAction(Action.ShowMixMenu)

        End If

        ThisActiveLoad = Nothing

    End Sub

    ''' <summary>
    ''' Sets up a filler load: after a cleanup ingredient is in the box, the rest of the scripted
    ''' load is filled up to its full amount with the other recipe ingredients. When the company
    ''' sets MaxFillPctDM above 0, the dry matter already in the box is checked against that
    ''' fraction of the scripted amount first. Going over asks the operator; refusing deletes the
    ''' backup and returns to the mix menu.
    ''' </summary>
    Public Shared Sub InitializeCleanupFillerLoad(ByVal LoadIndex As Integer)

        Dim I As Integer

        Dim NewLanguage As New Language
        Dim NewRecipe As New Recipe
        Dim NewScripter As LoadScripter
        Dim TempIng As Ingredient
        Dim MaxLoadAmount As Integer
        Dim StrCapacity As String
        Dim ProceedWithCleanup As Boolean

        NewScripter = New LoadScripter

        TempIng = New Ingredient
        I = 0

        'See if we are fill limited.
        If Database.LoggedInCompany.MaxFillPctDM > 0 Then
            ' With a scripted amount of 5000 and a MaxFillPctDM of 0.1, the dry-matter limit is
            ' 500.
            MaxLoadAmount = LoadScripter.ScriptedLoadList.Item(LoadIndex).LoadAmountAF * Database.LoggedInCompany.MaxFillPctDM
            TempIng = TempIng.ReadRecordByKey(Database.ActiveLoad.IngredientKey)
            ' Box dry matter is the net weight times the ingredient's PctDM: 1200 at 0.5 gives
            ' 600, which is over the 500 limit.
            If (Database.ActiveLoad.CurrentGrossWeight - Database.ActiveLoad.LoadTareWeight) * TempIng.PctDM > MaxLoadAmount Then
                ' The excess is shown in as-fed units by dividing the DM excess by PctDM: (600 -
                ' 500) / 0.5 = 200.
                StrCapacity = Str(Int(((Database.ActiveLoad.CurrentGrossWeight - Database.ActiveLoad.LoadTareWeight) * TempIng.PctDM - MaxLoadAmount) / TempIng.PctDM)) & " " & SystemRecord.ReadUnitText
                ProceedWithCleanup = DialogForm.ShowModalChoice(StrCapacity & " " & NewLanguage.GetTerm(179, "Over Capacity... Proceed?"))
            Else
                ProceedWithCleanup = True
            End If
        Else
            ProceedWithCleanup = True
        End If
        If ProceedWithCleanup Then

            With Database.ActiveLoad
                ' The target is what the script still needs beyond the net box weight: 5000 less
                ' 1200 gives 3800.
                .TargetAF = (LoadScripter.ScriptedLoadList.Item(LoadIndex).LoadAmountAF - (Database.ActiveLoad.CurrentGrossWeight - Database.ActiveLoad.LoadTareWeight))
                .TargetTime = LoadScripter.ScriptedLoadList.Item(LoadIndex).StartTime
                .TargetEquipmentKey = LoadScripter.ScriptedLoadList.Item(LoadIndex).EquipmentKey
                .RecipeKey = LoadScripter.ScriptedLoadList.Item(LoadIndex).RecipeKey

                .FeedingKey = LoadScripter.ScriptedLoadList.Item(LoadIndex).ScriptKey
                .StartTime = Now
                .LoadName = NewLanguage.GetTerm(135, "Pens") & " " & NewScripter.BuildPenDropString(LoadIndex, 40, False)

                .ExitAction = Action.ShowMixMenu

                ResetBatonData()
                .MixOperation = MixOperationType.LoadingIngredient
                ' Set before CreateLoadIngredients, so the excluded cleanup ingredient also comes
                ' off the recipe totals. The remaining lines then split the 3800 among themselves
                ' in proportion to their amounts.
                .LoadingOperation = LoadingOperationType.CleanupFillerLoad
                .DroppingOperation = DroppingOperationType.ScriptedPenDrop

                .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown

                NewRecipe = NewRecipe.ReadRecordByKey(.RecipeKey)
                .RecipeName = NewRecipe.Name
                .RecipeDensity = NewRecipe.DensityFactor

                CreateScriptedLoadDrops(LoadIndex)
                CreateLoadIngredients(Database.ActiveLoad.IngredientKey)

                'Perform a tare with the next ingredient
                LoadForm.PerformIngredientTare()
                .MixOperation = MixOperationType.LoadingIngredient
                'The strategy here is to treat the cleanup setup as a normal cleanup until the equipment
                'has been loaded and then treat the finishing load of the last ingredient as an initial cleanup.
                'To this end, set the loadform ingredient to the cleanup parent ID and set the autocleanup flag
                'to direct the form to load the original ingredient.
                LoadForm.SetLoadFormIngredient()
                LoadForm.ShowLoadForm(NewLanguage.GetTerm(83, "Cleanup Filler Load"))
            End With
        Else
            StrCapacity = Str(Int(((Database.ActiveLoad.CurrentGrossWeight - Database.ActiveLoad.LoadTareWeight) * TempIng.PctDM - MaxLoadAmount) / TempIng.PctDM)) & " " & SystemRecord.ReadUnitText
            DialogForm.ShowModalMessage(NewLanguage.GetTerm(180, "Reduce Loaded Ingredient by") & StrCapacity)
            LoadForm.LoadBackupDelete()
            FormActions.ProcessAction(Action.ShowMixMenu)
        End If

    End Sub

    ''' <summary>
    ''' Sets up a delivery load from the scripted drops the operator marked as selected, possibly
    ''' from several scripted loads. Each selected drop becomes a pen drop. TargetAF is their sum,
    ''' and the name lists the pen numbers. The load itself is one pseudo-ingredient for the whole
    ''' recipe, taken from the equipment named by LoadFromStationaryKey, so RecipeKey, PeriodKey and
    ''' LoadFromStationaryKey must already be set.
    ''' </summary>
    Public Shared Sub InitializeManualDeliveryLoad()

        Dim I As Integer

        Dim NewLanguage As New Language
        Dim TempPen As New Pen
        Dim NewRecipe As New Recipe
        Dim TempPeriod As New Period
        Dim TempEquip As New Equipment

        Dim LoadStartIndex As Integer = 0
        Dim TempMixIngredient As MixIngredient
        Dim TempMixDrop As MixDrop

        With Database.ActiveLoad
            Database.LoadDropList.Clear()

            .TargetAF = 0
            .DropIndex = 0
            .DropCount = 0
            .LoadName = ""
            For I = 0 To LoadScripter.ScriptedDropList.Count - 1
                If LoadScripter.ScriptedDropList.Item(I).Selected Then
                    ' The first selected drop decides which scripted load supplies the target
                    ' time; with nothing selected, index 0 is used.
                    If .DropCount = 0 Then
                        LoadStartIndex = LoadScripter.ScriptedDropList.Item(I).LoadListIndex
                    End If
                    TempPen = TempPen.ReadRecordByKey(LoadScripter.ScriptedDropList.Item(I).PenKey)
                    .DropCount += 1

                    TempMixDrop = New MixDrop()
                    TempMixDrop.ScheduledAmount = LoadScripter.ScriptedDropList.Item(I).DropAmountAF
                    TempMixDrop.TargetAmount = LoadScripter.ScriptedDropList.Item(I).DropAmountAF
                    TempMixDrop.PenKey = TempPen.Key
                    TempMixDrop.PenCount = TempPen.Count
                    TempMixDrop.ScriptKey = LoadScripter.ScriptedDropList.Item(I).ScriptKey
                    ' Drops are renumbered 1, 2, 3 in selection order, not with their scripted
                    ' drop numbers.
                    TempMixDrop.DropNumber = .DropCount
                    TempMixDrop.CompletionAmount = TempPen.FeedCompleteLbsAF
                    TempMixDrop.DroppedAmount = 0
                    TempMixDrop.LocationKey = TempPen.LocationKey
                    TempMixDrop.LocationName = TempPen.Name
                    Database.LoadDropList.Add(TempMixDrop)
                    .TargetAF += TempMixDrop.TargetAmount
                    If Len(.LoadName) > 0 Then .LoadName &= "-"
                    .LoadName &= Format(TempPen.Number, "#")
                End If
            Next

            .TargetTime = LoadScripter.ScriptedLoadList.Item(LoadStartIndex).StartTime
            ' The target equipment becomes the source stationary, not this equipment.
            .TargetEquipmentKey = .LoadFromStationaryKey
            .LoadName = NewLanguage.GetTerm(135, "Pens") & " " & .LoadName

            .StartTime = Now
            .FeedingKey = 0

            .ExitAction = Action.ShowDeliveryMixerSelector
            ' Baton data is cleared here, while InitializeBatonLoad keeps it.
            ResetBatonData()

            'PASS THE PERIOD INFO TO THIS OBJECT ALSO
            TempPeriod = TempPeriod.ReadRecordByKey(.PeriodKey)
            .PeriodName = TempPeriod.Name

            .MixOperation = MixOperationType.LoadingIngredient
            .LoadingOperation = LoadingOperationType.ManualScriptLoad
            .DroppingOperation = DroppingOperationType.ScriptedPenDrop
            .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown

            NewRecipe = NewRecipe.ReadRecordByKey(Database.ActiveLoad.RecipeKey)
            .RecipeName = NewRecipe.Name

            Database.LoadIngredientList.Clear()
            TempMixIngredient = New MixIngredient
            TempMixIngredient.TargetAmount = .TargetAF
            TempMixIngredient.LoadTargetPercent = 1
            ' The single line's dry matter is the recipe's overall value from RecipePctDM, as the
            ' whole recipe arrives premixed.
            TempMixIngredient.PercentDM = RecipeIngredient.RecipePctDM(.RecipeKey)
            TempMixIngredient.IngredientKey = .IngredientKey
            TempMixIngredient.MixMinutes = 0
            TempMixIngredient.AllowAdvance = True
            TempMixIngredient.Name = NewRecipe.Name
            TempEquip = TempEquip.ReadRecordByKey(.LoadFromStationaryKey)
            TempMixIngredient.LocationName = TempEquip.Name
            Database.LoadIngredientList.Add(TempMixIngredient)
            .IngredientCount = 1
            .IngredientIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' Sets up a baton load: every drop in LoadScripter.ScriptedDropList is taken, with no
    ''' selection test. Period and recipe come from the first scripted load. As in
    ''' InitializeManualDeliveryLoad, the load is a single whole-recipe line from the equipment
    ''' named by LoadFromStationaryKey. Baton data is not reset here, so for a non-batch load the
    ''' key functions keep using the baton key.
    ''' </summary>
    Public Shared Sub InitializeBatonLoad()

        Dim I As Integer

        Dim NewLanguage As New Language
        Dim TempPen As New Pen
        Dim NewRecipe As New Recipe
        Dim TempPeriod As New Period
        Dim TempEquip As New Equipment

        Dim TempMixIngredient As MixIngredient
        Dim TempMixDrop As MixDrop

        With Database.ActiveLoad
            Database.LoadDropList.Clear()

            .TargetAF = 0
            .DropIndex = 0
            .DropCount = 0
            .LoadName = ""
            ' The scripted drop list must hold the drops for this baton, and the scripted load
            ' list at least one entry, since index 0 is read below.
            For I = 0 To LoadScripter.ScriptedDropList.Count - 1
                TempPen = TempPen.ReadRecordByKey(LoadScripter.ScriptedDropList.Item(I).PenKey)
                .DropCount += 1

                TempMixDrop = New MixDrop()
                TempMixDrop.ScheduledAmount = LoadScripter.ScriptedDropList.Item(I).DropAmountAF
                TempMixDrop.TargetAmount = LoadScripter.ScriptedDropList.Item(I).DropAmountAF
                TempMixDrop.PenKey = TempPen.Key
                TempMixDrop.PenCount = TempPen.Count
                TempMixDrop.ScriptKey = LoadScripter.ScriptedDropList.Item(I).ScriptKey
                TempMixDrop.DropNumber = .DropCount
                TempMixDrop.CompletionAmount = TempPen.FeedCompleteLbsAF
                TempMixDrop.DroppedAmount = 0
                TempMixDrop.LocationKey = TempPen.LocationKey
                TempMixDrop.LocationName = TempPen.Name
                Database.LoadDropList.Add(TempMixDrop)
                .TargetAF += TempMixDrop.TargetAmount
                If Len(.LoadName) > 0 Then .LoadName &= "-"
                .LoadName &= Format(TempPen.Number, "#")

            Next

            .TargetTime = LoadScripter.ScriptedLoadList.Item(0).StartTime
            .TargetEquipmentKey = .LoadFromStationaryKey
            .LoadName = NewLanguage.GetTerm(135, "Pens") & " " & .LoadName
            .StartTime = Now
            .FeedingKey = 0

            .ExitAction = Action.ShowStationaryRequestSelector
            ' PeriodKey is read from the script here, while InitializeManualDeliveryLoad relies on
            ' the caller having set it.
            .PeriodKey = LoadScripter.ScriptedLoadList.Item(0).PeriodKey

            'PASS THE PERIOD INFO TO THIS OBJECT ALSO
            TempPeriod = TempPeriod.ReadRecordByKey(.PeriodKey)
            .PeriodName = TempPeriod.Name

            .MixOperation = MixOperationType.LoadingIngredient
            .LoadingOperation = LoadingOperationType.ManualScriptLoad
            .DroppingOperation = DroppingOperationType.ScriptedPenDrop
            .WeightDisplayOperation = WeightDisplayOperationType.LoadWeighDown

            .RecipeKey = LoadScripter.ScriptedLoadList.Item(0).RecipeKey
            NewRecipe = NewRecipe.ReadRecordByKey(Database.ActiveLoad.RecipeKey)
            .RecipeName = NewRecipe.Name

            Database.LoadIngredientList.Clear()
            TempMixIngredient = New MixIngredient
            TempMixIngredient.TargetAmount = .TargetAF
            TempMixIngredient.LoadTargetPercent = 1
            TempMixIngredient.PercentDM = RecipeIngredient.RecipePctDM(.RecipeKey)
            TempMixIngredient.IngredientKey = .IngredientKey
            TempMixIngredient.MixMinutes = 0
            TempMixIngredient.AllowAdvance = True
            TempMixIngredient.Name = NewRecipe.Name
            TempMixIngredient.MicroIngrName = "0"
            TempEquip = TempEquip.ReadRecordByKey(.LoadFromStationaryKey)
            TempMixIngredient.LocationName = TempEquip.Name
            Database.LoadIngredientList.Add(TempMixIngredient)
            .IngredientCount = 1
            .IngredientIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' Sets up the single drop of a batch premix into the chosen location. The first drop of a
    ''' load, found by UnloadTareWeight still 0, takes an unload tare and copies it into
    ''' DropTareWeight; later drops take a drop tare. The target is DropTareWeight less
    ''' LoadTareWeight, which is everything in the box. A load tare of 500 and a drop tare of 3500
    ''' give 3000.
    ''' </summary>
    Public Shared Sub InitializeBatchPremixDrop(ByVal LocationKey As Integer)

        'The location chosen on the premix drop screen is the only drop. AKA you are not dropping your premix into 
        'caretakers or anything like that
        If Database.ActiveLoad.UnloadTareWeight = 0 Then
            LoadForm.PerformUnloadTare()
            Database.ActiveLoad.DropTareWeight = Database.ActiveLoad.UnloadTareWeight
        Else
            LoadForm.PerformDropTare()
        End If

        Dim TempDrop As MixDrop
        Dim TempLoc As New Location

        TempLoc = TempLoc.ReadRecordByKey(LocationKey)

        TempDrop = New MixDrop
        TempDrop.ScheduledAmount = 0
        TempDrop.TargetAmount = Database.ActiveLoad.DropTareWeight - Database.ActiveLoad.LoadTareWeight
        TempDrop.PenKey = 0
        TempDrop.ScriptKey = 0
        TempDrop.DropNumber = 1
        TempDrop.CompletionAmount = 0
        TempDrop.LocationKey = TempLoc.Key
        TempDrop.LocationName = TempLoc.Name
        ' The list is cleared before the add, so this location is the only drop for the load.
        Database.LoadDropList.Clear()
        Database.LoadDropList.Add(TempDrop)
        Database.ActiveLoad.DropCount = 1
        Database.ActiveLoad.DropIndex = 0
        Database.ActiveLoad.MixOperation = MixOperationType.Dropping
        Database.ActiveLoad.WeightDisplayOperation = WeightDisplayOperationType.DropWeighUp

    End Sub

    ''' <summary>
    ''' Same tare and whole-box target as InitializeBatchPremixDrop. The location is looked up as a
    ''' pen, so the drop carries that pen's key and head count for the drop history.
    ''' </summary>
    Public Shared Sub InitializeBatchPenDrop(ByVal LocationKey As Integer)

        If Database.ActiveLoad.UnloadTareWeight = 0 Then
            LoadForm.PerformUnloadTare()
            Database.ActiveLoad.DropTareWeight = Database.ActiveLoad.UnloadTareWeight
        Else
            LoadForm.PerformDropTare()
        End If

        Dim TempDrop As MixDrop
        Dim TempLoc As New Location
        Dim TempPen As New Pen

        TempLoc = TempLoc.ReadRecordByKey(LocationKey)
        TempDrop = New MixDrop

        TempDrop.PenKey = TempPen.ReadPenKeyByLocationKey(LocationKey)
        TempPen = TempPen.ReadRecordByKey(TempDrop.PenKey)
        TempDrop.PenCount = TempPen.Count

        TempDrop.ScheduledAmount = 0
        TempDrop.TargetAmount = Database.ActiveLoad.DropTareWeight - Database.ActiveLoad.LoadTareWeight
        TempDrop.ScriptKey = 0
        TempDrop.DropNumber = 1
        TempDrop.CompletionAmount = 0
        TempDrop.LocationKey = TempLoc.Key
        TempDrop.LocationName = TempLoc.Name
        Database.LoadDropList.Clear()
        Database.LoadDropList.Add(TempDrop)
        Database.ActiveLoad.DropCount = 1
        Database.ActiveLoad.DropIndex = 0
        Database.ActiveLoad.MixOperation = MixOperationType.Dropping
        Database.ActiveLoad.WeightDisplayOperation = WeightDisplayOperationType.DropWeighUp

    End Sub

    ''' <summary>
    ''' Single drop for a cleanup load, with the same tare rule and whole-box target as the batch
    ''' drops. A pen location records pen key and head count; any other location gets 0 for both.
    ''' </summary>
    Public Shared Sub InitializeCleanupDrop(ByVal LocationKey As Integer)

        If Database.ActiveLoad.UnloadTareWeight = 0 Then
            LoadForm.PerformUnloadTare()
            Database.ActiveLoad.DropTareWeight = Database.ActiveLoad.UnloadTareWeight
        Else
            LoadForm.PerformDropTare()
        End If

        Dim TempDrop As MixDrop
        Dim TempLoc As New Location

        TempLoc = TempLoc.ReadRecordByKey(LocationKey)

        TempDrop = New MixDrop
        If TempLoc.IsPen Then
            Dim TempPen As New Pen
            TempDrop.PenKey = TempPen.ReadPenKeyByLocationKey(LocationKey)
            TempPen = TempPen.ReadRecordByKey(TempDrop.PenKey)
            TempDrop.PenCount = TempPen.Count
            TempDrop.ScheduledAmount = 0
            TempDrop.TargetAmount = Database.ActiveLoad.DropTareWeight - Database.ActiveLoad.LoadTareWeight
            TempDrop.ScriptKey = 0
            TempDrop.DropNumber = 1
            TempDrop.CompletionAmount = 0
            TempDrop.LocationKey = TempLoc.Key
            TempDrop.LocationName = TempLoc.Name
        Else
            TempDrop.PenKey = 0
            TempDrop.PenCount = 0
            TempDrop.ScheduledAmount = 0
            TempDrop.TargetAmount = Database.ActiveLoad.DropTareWeight - Database.ActiveLoad.LoadTareWeight
            TempDrop.ScriptKey = 0
            TempDrop.DropNumber = 1
            TempDrop.CompletionAmount = 0
            TempDrop.LocationKey = TempLoc.Key
            TempDrop.LocationName = TempLoc.Name
        End If

        Database.LoadDropList.Clear()
        Database.LoadDropList.Add(TempDrop)
        Database.ActiveLoad.DropCount = 1
        Database.ActiveLoad.DropIndex = 0
        Database.ActiveLoad.MixOperation = MixOperationType.Dropping
        Database.ActiveLoad.WeightDisplayOperation = WeightDisplayOperationType.DropWeighUp

    End Sub

    ''' <summary>
    ''' Starts the drops of a scripted load. The order is fixed: unload tare, choose the current
    ''' drop location, log the start, then switch the load to weigh-down dropping and show the form,
    ''' which therefore opens on the tared current drop.
    ''' </summary>
    Public Shared Sub InitializeScriptingDropOperations()

        LoadForm.PerformUnloadTare()
        LoadForm.SetCurrentDropLocation()
        DBUtilities.LogUserAction("Starting drops", Database.ActiveLoad)

        Database.ActiveLoad.MixOperation = MixOperationType.Dropping
        Database.ActiveLoad.WeightDisplayOperation = WeightDisplayOperationType.DropWeighDown
        LoadForm.ShowLoadForm("")

    End Sub

    ''' <summary>
    ''' Same tare rule as the batch drop setups: the first drop takes an unload tare and copies it
    ''' to DropTareWeight, and later drops take a drop tare.
    ''' </summary>
    Public Shared Sub TareForStationaryDrops()
        If Database.ActiveLoad.UnloadTareWeight = 0 Then
            LoadForm.PerformUnloadTare()
            Database.ActiveLoad.DropTareWeight = Database.ActiveLoad.UnloadTareWeight
        Else
            LoadForm.PerformDropTare()
        End If
    End Sub

    ''' <summary>
    ''' Sets up one drop of the load into a stationary mixer (DropTruckKey) and decides how much
    ''' goes in. A batch load sends its whole net weight up to the stationary's capacity. Other
    ''' loads send the shares of pens picked in list order, each marked DropToTruck with its
    ''' TruckDropAmount and fraction. The stationary drop is then put first in the drop list. A
    ''' modem request skips the tare.
    ''' </summary>
    Public Shared Sub InitializeStationaryDrop(ByVal DropTruckKey As Integer, ByVal ModemRequest As Boolean)

        Dim RoomLeftInStationary As Integer
        Dim DropAmount As Integer
        Dim I As Integer
        Dim SplitDone As Boolean
        Dim MaxDropAmount As Integer
        Dim StationaryDrop As New MixDrop
        Dim tempEquip As New Equipment

        Database.ActiveLoad.DropToEquipmentKey = DropTruckKey
        tempEquip = tempEquip.ReadRecordByKey(DropTruckKey)

        If Not ModemRequest Then
            TareForStationaryDrops()

        End If

        ' Ingredient and cleanup loads use the stationary's raw maximum load; other loads scale it
        ' by the recipe density.
        If Database.ActiveLoad.LoadingOperation = LoadingOperationType.AutoSizeFirstIngredientLoad _
        OrElse Database.ActiveLoad.LoadingOperation = LoadingOperationType.BatchIngredientLoad Then

            MaxDropAmount = tempEquip.MaximumRecipeLoad

        ElseIf Database.ActiveLoad.LoadingOperation = LoadingOperationType.CleanupByListLoad OrElse _
        Database.ActiveLoad.LoadingOperation = LoadingOperationType.CleanupByPenLoad Then
            MaxDropAmount = tempEquip.MaximumRecipeLoad

        Else
            MaxDropAmount = tempEquip.MaximumRecipeLoad * Database.ActiveLoad.RecipeDensity

        End If
        'Calculate drop targets
        CalcDropTargets(Database.ActiveLoad.CurrentGrossWeight - Database.ActiveLoad.LoadTareWeight)
        ' CalcDropTargets runs first, because the pen selection below tests OwedAmount, which that
        ' call sets, and copies the TargetAmount it assigns.
        If Database.ActiveLoad.Batch Then

            ' A batch load sends its whole net weight when it fits, otherwise just the
            ' stationary's capacity.
            If (Database.ActiveLoad.CurrentGrossWeight - Database.ActiveLoad.LoadTareWeight) < MaxDropAmount Then

                DropAmount = Database.ActiveLoad.CurrentGrossWeight - Database.ActiveLoad.LoadTareWeight
            Else
                DropAmount = MaxDropAmount
            End If

        Else
            DropAmount = 0
            RoomLeftInStationary = MaxDropAmount
            SplitDone = False

            For I = 0 To Database.LoadDropList.Count - 1
                Database.LoadDropList.Item(I).DropToTruck = False
                ' RoomLeftInStationary is the room still left in the stationary. Pens stop being
                ' added once that room is no more than the minimum the scale detects. Only
                ' drops that are not completed and still owe more than their completion amount
                ' qualify, which is the same test CalcDropTargets uses.
                If RoomLeftInStationary > tempEquip.MinimumScaleDetect AndAlso Not Database.LoadDropList.Item(I).Completed AndAlso Database.LoadDropList.Item(I).OwedAmount > Database.LoadDropList.Item(I).CompletionAmount Then
                    ' The split case is tested on ScheduledAmount, but the part taken is figured
                    ' from TargetAmount.
                    If Not SplitDone And Database.LoadDropList.Item(I).ScheduledAmount > MaxDropAmount Then

                        'If a pen has a drop feed requirement that is greater than the stationary's feed capacity then
                        'it may fail format detect so, the drop needs to be split one at a time.
                        Database.LoadDropList.Item(I).DropToTruck = True
                        ' A pen whose scheduled amount is more than the stationary holds gets
                        ' one equal part of its target per trip, using Int(1 + target /
                        ' capacity) parts. A 9000 target with 4000 capacity gives Int(3.25) =
                        ' 3 parts, so 3000 goes now. SplitDone allows only one such split per
                        ' call.
                        DropAmount += Database.LoadDropList.Item(I).TargetAmount / Int(1 + (Database.LoadDropList.Item(I).TargetAmount / MaxDropAmount))
                        ' The same part as added to DropAmount is kept on the pen, so
                        ' PostStationaryDropCredits can credit it.
                        Database.LoadDropList.Item(I).TruckDropAmount = Database.LoadDropList.Item(I).TargetAmount / Int(1 + (Database.LoadDropList.Item(I).TargetAmount / MaxDropAmount))
                        RoomLeftInStationary -= Database.LoadDropList.Item(I).TruckDropAmount
                        SplitDone = True

                    ElseIf Database.LoadDropList.Item(I).ScheduledAmount < RoomLeftInStationary Then

                        ' A pen whose schedule fits in the remaining room is sent its whole
                        ' current target.
                        Database.LoadDropList.Item(I).DropToTruck = True
                        DropAmount += Database.LoadDropList.Item(I).TargetAmount
                        Database.LoadDropList.Item(I).TruckDropAmount = Database.LoadDropList.Item(I).TargetAmount
                        RoomLeftInStationary -= Database.LoadDropList.Item(I).TargetAmount

                    ElseIf Not SystemRecord.ReadFeedMethod() Then
                        ' With the feed method setting off, a modem request gives this pen
                        ' whatever room is left. RoomLeftInStationary then drops to 0, so no
                        ' later pen qualifies.
                        If ModemRequest Then
                            ' A pen that does not fit gets nothing unless both conditions hold,
                            ' the feed method setting off and a modem request.
                            Database.LoadDropList.Item(I).DropToTruck = True
                            DropAmount += RoomLeftInStationary
                            Database.LoadDropList.Item(I).TruckDropAmount = RoomLeftInStationary
                            RoomLeftInStationary = 0

                        End If

                    End If

                End If
            Next

            For I = 0 To Database.LoadDropList.Count - 1
                ' Each chosen pen's fraction of the stationary drop: 1200 and 800 of a 2000 drop
                ' give 0.6 and 0.4.
                If Database.LoadDropList.Item(I).DropToTruck Then Database.LoadDropList.Item(I).TruckDropPercentage = Database.LoadDropList.Item(I).TruckDropAmount / DropAmount
            Next

        End If

        StationaryDrop.TargetAmount = DropAmount
        StationaryDrop.DropNumber = 1
        StationaryDrop.LocationName = tempEquip.Name
        StationaryDrop.ScriptKey = 0
        ' Inserting at 0 moves every pen drop up one place; DropIndex 0 then points at the
        ' stationary drop, and PostStationaryDropCredits starts its loop at 1.
        Database.LoadDropList.Insert(0, StationaryDrop)
        Database.ActiveLoad.DropCount = 1
        Database.ActiveLoad.DropIndex = 0
        Database.ActiveLoad.MixOperation = MixOperationType.Dropping
        Database.ActiveLoad.WeightDisplayOperation = WeightDisplayOperationType.DropWeighDown

    End Sub

End Class
