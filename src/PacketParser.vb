''' <summary>
''' Fills record objects from a received packet by pulling typed values one after another from the
''' shared DataParser, which keeps its read position between calls. In each Parse method, the order
''' and width of the DataParser calls are the packet layout. Adding, removing or reordering a call
''' shifts every later field. Values a record does not keep are still read and discarded so the
''' later reads stay aligned. Each method assumes DataParser already points at its packet's first
''' field, and ByRef lets the values reach the caller's variable. ParseLoadDataRequestPacket writes
''' into Database.ActiveLoad and the LoadScripter lists instead of a parameter.
''' </summary>
Public Class PacketParser
    ''' <summary>
    ''' The word-sized LoadWindow sits between the string and the HHMM value, so the widths matter
    ''' as much as the order.
    ''' </summary>
    Public Shared Sub ParseCompanyPacket(ByRef CommCompany As Company)
        CommCompany.Key = DataParser.ParseLongData
        CommCompany.Name = DataParser.ParseStringData
        CommCompany.LoadWindow = DataParser.ParseWordData
        CommCompany.StartOfDayHHMM = DataParser.ParseHourData
        CommCompany.MaxFillPctDM = DataParser.ParseDecimalData
    End Sub

    ''' <summary>
    ''' CompanyKey follows Key here but follows Name in ParsePeriodPacket, so similar records still
    ''' have different layouts.
    ''' </summary>
    Public Shared Sub ParseLocationPacket(ByRef CommLocation As Location)
        CommLocation.Key = DataParser.ParseLongData
        CommLocation.CompanyKey = DataParser.ParseLongData
        CommLocation.Name = DataParser.ParseStringData
        CommLocation.IsPen = DataParser.ParseBooleanData
    End Sub

    Public Shared Sub ParsePeriodPacket(ByRef CommPeriod As Period)
        CommPeriod.Key = DataParser.ParseLongData
        CommPeriod.Name = DataParser.ParseStringData
        CommPeriod.CompanyKey = DataParser.ParseLongData
        ' Both bounds are HHMM values from ParseHourData, and nothing here checks that the start
        ' comes before the end.
        CommPeriod.StartHHMM = DataParser.ParseHourData
        CommPeriod.EndHHMM = DataParser.ParseHourData
    End Sub

    ''' <summary>
    ''' Count is a long in this packet, while ParsePenCountChangePacket reads a pen count as a word.
    ''' </summary>
    Public Shared Sub ParsePenCountHistoryPacket(ByRef CommPenCountHistory As PenCountHistory)
        CommPenCountHistory.PenKey = DataParser.ParseLongData
        CommPenCountHistory.Count = DataParser.ParseLongData
        CommPenCountHistory.ModificationTime = DataParser.ParseYMDHMSdata
    End Sub

    ''' <summary>
    ''' Daily and period history share one layout of four longs and a completion timestamp. Here the
    ''' first long is a pen key, and in ParsePenPeriodHistoryPacket it is a script key.
    ''' </summary>
    Public Shared Sub ParsePenDailyHistoryPacket(ByRef CommPenDailyHistory As PenDailyHistory)
        CommPenDailyHistory.PenKey = DataParser.ParseLongData
        CommPenDailyHistory.Count = DataParser.ParseLongData
        CommPenDailyHistory.AmountAF = DataParser.ParseLongData
        CommPenDailyHistory.AmountDM = DataParser.ParseLongData
        CommPenDailyHistory.CompletionTime = DataParser.ParseYMDHMSdata
    End Sub

    Public Shared Sub ParsePenPeriodHistoryPacket(ByRef CommPenPeriodHistory As PenPeriodHistory)
        CommPenPeriodHistory.ScriptKey = DataParser.ParseLongData
        CommPenPeriodHistory.Count = DataParser.ParseLongData
        CommPenPeriodHistory.AmountAF = DataParser.ParseLongData
        CommPenPeriodHistory.AmountDM = DataParser.ParseLongData
        CommPenPeriodHistory.CompletionTime = DataParser.ParseYMDHMSdata
    End Sub

    Public Shared Sub ParseIngredientDMHistoryPacket(ByRef CommDMHistory As DMHistory)
        CommDMHistory.IngredientKey = DataParser.ParseLongData
        CommDMHistory.PercentDM = DataParser.ParseDecimalData
        CommDMHistory.ModificationTime = DataParser.ParseYMDHMSdata
    End Sub

    ''' <summary>
    ''' Longs are mixed in among the permission booleans, with ScaleLoginCode and Number placed
    ''' between flags. Moving any one call misreads every flag and number after it.
    ''' </summary>
    Public Shared Sub ParseEmployeePacket(ByRef CommEmployee As Employee)
        CommEmployee.Key = DataParser.ParseLongData
        CommEmployee.CompanyKey = DataParser.ParseLongData
        CommEmployee.FirstName = DataParser.ParseStringData
        CommEmployee.LastName = DataParser.ParseStringData
        CommEmployee.AdjustmentMethod = DataParser.ParseLongData
        CommEmployee.LanguageAlternate = DataParser.ParseBooleanData
        CommEmployee.PenOnOffAdjust = DataParser.ParseBooleanData
        CommEmployee.PenCountAdjust = DataParser.ParseBooleanData
        CommEmployee.PenPeriodAdjust = DataParser.ParseBooleanData
        CommEmployee.PenDailyAdjust = DataParser.ParseBooleanData
        CommEmployee.InventoryAdjustDM = DataParser.ParseBooleanData
        CommEmployee.AllowBatch = DataParser.ParseBooleanData
        CommEmployee.RecipeIngredientAdjust = DataParser.ParseBooleanData
        CommEmployee.RecipeOrderAdjust = DataParser.ParseBooleanData
        CommEmployee.RecipeAlternateAdjust = DataParser.ParseBooleanData
        CommEmployee.IngredientAdvance = DataParser.ParseBooleanData
        CommEmployee.MixerAdvance = DataParser.ParseBooleanData
        CommEmployee.AllowCleanup = DataParser.ParseBooleanData
        CommEmployee.ScaleLoginCode = DataParser.ParseLongData
        CommEmployee.DropAdvance = DataParser.ParseBooleanData
        CommEmployee.Number = DataParser.ParseLongData
        CommEmployee.AllowCleanupFiller = DataParser.ParseBooleanData
    End Sub

    ''' <summary>
    ''' When DesktopPacket is True, a leading long is read into Key. When it is False, the first
    ''' long is PrimaryKey and Key keeps the caller's value, so a wrong flag shifts both keys by one
    ''' field.
    ''' </summary>
    Public Shared Sub ParseRecipeAlternatePacket(ByRef CommRecipeAlternate As RecipeAlternate, DesktopPacket As Boolean)
        If DesktopPacket Then
            CommRecipeAlternate.Key = DataParser.ParseLongData
        End If
        CommRecipeAlternate.PrimaryKey = DataParser.ParseLongData
        CommRecipeAlternate.AlternateKey = DataParser.ParseLongData
    End Sub

    ''' <summary>
    ''' The decimal percentages and the two booleans sit among the longs, so changing any one width
    ''' moves every field after it, down to ModemSN.
    ''' </summary>
    Public Shared Sub ParseEquipmentPacket(ByRef CommEquipment As Equipment)
        CommEquipment.Key = DataParser.ParseLongData
        CommEquipment.Name = DataParser.ParseStringData
        CommEquipment.EquipmentType = DataParser.ParseLongData
        CommEquipment.CompanyKey = DataParser.ParseLongData
        CommEquipment.MinimumRecipeLoad = DataParser.ParseLongData
        CommEquipment.MaximumRecipeLoad = DataParser.ParseLongData
        CommEquipment.MinimumPremixLoad = DataParser.ParseLongData
        CommEquipment.IngredientMsgSecs = DataParser.ParseLongData
        CommEquipment.IngredientMsgWeightOnlyPct = DataParser.ParseDecimalData
        CommEquipment.DropMsgSecs = DataParser.ParseLongData
        CommEquipment.DropMsgWeightOnlyPct = DataParser.ParseDecimalData
        CommEquipment.LoadWeightDoneTolerance = DataParser.ParseLongData
        CommEquipment.IngrHornFactor = DataParser.ParseLongData
        CommEquipment.LoadDoneHornAmount = DataParser.ParseLongData
        CommEquipment.IngredientTimestampPct = DataParser.ParseDecimalData
        CommEquipment.LedScrollSpeed = DataParser.ParseLongData
        CommEquipment.RoundingLBS = DataParser.ParseLongData
        CommEquipment.IngredientLocation = DataParser.ParseBooleanData
        CommEquipment.MinimumScaleDetect = DataParser.ParseLongData
        CommEquipment.Number = DataParser.ParseLongData
        CommEquipment.DropTimestampPct = DataParser.ParseDecimalData
        CommEquipment.XLR12Display = DataParser.ParseBooleanData
        CommEquipment.ModemSN = DataParser.ParseLongData
    End Sub

    Public Shared Sub ParseFeedScriptPacket(ByRef CommFeedScript As FeedScript)
        CommFeedScript.Key = DataParser.ParseLongData
        CommFeedScript.PeriodKey = DataParser.ParseLongData
        CommFeedScript.PenKey = DataParser.ParseLongData
        CommFeedScript.RecipeKey = DataParser.ParseLongData
        CommFeedScript.DMHD = DataParser.ParseDecimalData
        CommFeedScript.AFHD = DataParser.ParseDecimalData
        CommFeedScript.ZoneKey = DataParser.ParseLongData
        ' The target time arrives as an HHMM word and is turned into a DateTime rather than stored
        ' raw.
        Dim wTmpTargetTime As UInt16 = DataParser.ParseHourData
        Dim dtTmpDateToAdd As New DateTime
        ' The HHMM word is split into hours and minutes; for example, 750 gives a span of 7 hours
        ' and 50 minutes.
        Dim tsTmpTimeToAdd As New TimeSpan(wTmpTargetTime \ 100, wTmpTargetTime Mod 100, 0)
        ' dtTmpDateToAdd is a default DateTime, which is midnight of the minimum date, so
        ' TargetTime holds only a time of day. For example, 1345 becomes 13:45 on that date.
        CommFeedScript.TargetTime = dtTmpDateToAdd.Add(tsTmpTimeToAdd)
        CommFeedScript.EquipmentKey = DataParser.ParseLongData
        CommFeedScript.SingleFeeding = DataParser.ParseBooleanData
        CommFeedScript.Split = DataParser.ParseDecimalData
        ' A trailing long ends the feed script layout and is read only to advance the position.
        ' FeedScript does not store it.
        DataParser.ParseLongData()
    End Sub

    ''' <summary>
    ''' This layout has two strings, Name second and MicroBatcherRationName last, and each is read
    ''' with ParseStringData where it falls.
    ''' </summary>
    Public Shared Sub ParseIngredientPacket(ByRef CommIngredient As Ingredient)
        CommIngredient.Key = DataParser.ParseLongData
        CommIngredient.Name = DataParser.ParseStringData
        CommIngredient.PctDM = DataParser.ParseDecimalData
        CommIngredient.LocationKey = DataParser.ParseLongData
        CommIngredient.MasterKey = DataParser.ParseLongData
        CommIngredient.LoadTolerance = DataParser.ParseLongData
        CommIngredient.CleanupFlag = DataParser.ParseBooleanData
        CommIngredient.BatchFlag = DataParser.ParseBooleanData
        CommIngredient.MicroBatcherRationName = DataParser.ParseStringData
    End Sub

    ''' <summary>
    ''' Count is a long in the full pen record but a word in ParsePenCountChangePacket, and
    ''' FeedingsPerDay is also a word.
    ''' </summary>
    Public Shared Sub ParsePenPacket(ByRef CommPen As Pen)
        CommPen.Key = DataParser.ParseLongData
        CommPen.Name = DataParser.ParseStringData
        CommPen.Number = DataParser.ParseLongData
        CommPen.Count = DataParser.ParseLongData
        CommPen.LocationKey = DataParser.ParseLongData
        CommPen.Enabled = DataParser.ParseBooleanData
        CommPen.PathOrder = DataParser.ParseLongData
        CommPen.FeedCompleteLbsAF = DataParser.ParseLongData
        CommPen.CompanyKey = DataParser.ParseLongData
        CommPen.FeedingsPerDay = DataParser.ParseWordData
        CommPen.TargetDMI = DataParser.ParseDecimalData
    End Sub

    Public Shared Sub ParseRecipePacket(ByRef CommRecipe As Recipe)
        CommRecipe.Key = DataParser.ParseLongData
        CommRecipe.Name = DataParser.ParseStringData
        CommRecipe.CompanyKey = DataParser.ParseLongData
        CommRecipe.PremixMasterKey = DataParser.ParseLongData
        CommRecipe.AlternateKey = DataParser.ParseLongData
        CommRecipe.DensityFactor = DataParser.ParseDecimalData
    End Sub

    ''' <summary>
    ''' MixOrder and MixTime are decimals in this full record, whereas
    ''' ParseRecipeIngredientOrderChangePacket reads MixOrder as a single byte.
    ''' </summary>
    Public Shared Sub ParseRecipeIngredientPacket(ByRef CommRecipeIngredient As RecipeIngredient)
        CommRecipeIngredient.Key = DataParser.ParseLongData
        CommRecipeIngredient.RecipeKey = DataParser.ParseLongData
        CommRecipeIngredient.IngredientKey = DataParser.ParseLongData
        CommRecipeIngredient.AmountDM = DataParser.ParseDecimalData
        CommRecipeIngredient.AmountAF = DataParser.ParseDecimalData
        CommRecipeIngredient.MixOrder = DataParser.ParseDecimalData
        CommRecipeIngredient.MixTime = DataParser.ParseDecimalData
        CommRecipeIngredient.ManualAdvance = DataParser.ParseBooleanData
    End Sub

    Public Shared Sub ParseLanguagePacket(ByRef CommLanguage As Language)
        CommLanguage.Key = DataParser.ParseLongData
        CommLanguage.Term = DataParser.ParseStringData
    End Sub

    Public Shared Sub ParseConfigPacket(ByRef CommSystemRecord As SystemRecord)
        ' The config packet's first long is discarded, and SystemRecord gets no field from it.
        DataParser.ParseLongData()
        CommSystemRecord.FeedMethod = DataParser.ParseBooleanData
        CommSystemRecord.ClosedLoopFeeding = DataParser.ParseBooleanData
        CommSystemRecord.PremixDropUpdateDM = DataParser.ParseBooleanData
        CommSystemRecord.PenCountLimit = DataParser.ParseLongData
        ' The big-DM flag is read only to advance past its position, and SystemRecord does not
        ' receive it.
        DataParser.ParseBooleanData()
        CommSystemRecord.DateFormat = DataParser.ParseLongData
        CommSystemRecord.UnitText = DataParser.ParseStringData
        CommSystemRecord.ScriptingDisable = DataParser.ParseBooleanData
        CommSystemRecord.ManualAdvance = DataParser.ParseBooleanData
        CommSystemRecord.MicroBatcherModemSN = DataParser.ParseLongData
    End Sub

    Public Shared Sub ParseMessagePacket(ByRef CommMessage As Message)
        CommMessage.Key = DataParser.ParseLongData
        CommMessage.EquipmentKey = DataParser.ParseLongData
        CommMessage.EmployeeKey = DataParser.ParseLongData
        CommMessage.MessageTime = DataParser.ParseYMDHMSdata
        CommMessage.Text = DataParser.ParseStringData
    End Sub

    ''' <summary>
    ''' Only Key, PctDM and LastChangeDM are written, so the Ingredient's other fields keep whatever
    ''' the caller's object already held.
    ''' </summary>
    Public Shared Sub ParseIngredientDMChangePacket(ByRef CommIngredient As Ingredient)
        CommIngredient.Key = DataParser.ParseLongData
        CommIngredient.PctDM = DataParser.ParseDecimalData
        CommIngredient.LastChangeDM = DataParser.ParseYMDHMSdata
    End Sub

    ''' <summary>
    ''' Only Key, Count and LastCountChange are written, and here Count is read as a word rather
    ''' than the long used in ParsePenPacket.
    ''' </summary>
    Public Shared Sub ParsePenCountChangePacket(ByRef CommPen As Pen)
        CommPen.Key = DataParser.ParseLongData
        CommPen.Count = DataParser.ParseWordData
        CommPen.LastCountChange = DataParser.ParseYMDHMSdata
    End Sub

    Public Shared Sub ParsePenActivationChangePacket(ByRef CommPen As Pen)
        CommPen.Key = DataParser.ParseLongData
        CommPen.Enabled = DataParser.ParseBooleanData
        CommPen.LastEnabledChange = DataParser.ParseYMDHMSdata
    End Sub

    Public Shared Sub ParseRecipeIngredientChangePacket(ByRef CommRecipeIngredient As RecipeIngredient)
        CommRecipeIngredient.Key = DataParser.ParseLongData
        CommRecipeIngredient.RecipeKey = DataParser.ParseLongData
        ' The long between RecipeKey and IngredientKey is skipped, and RecipeIngredient gets no
        ' field from it.
        DataParser.ParseLongData()
        CommRecipeIngredient.IngredientKey = DataParser.ParseLongData
        CommRecipeIngredient.LastIngredientChange = DataParser.ParseYMDHMSdata
    End Sub

    ''' <summary>
    ''' This packet carries no Key, so the only identifiers it gives the record are RecipeKey and
    ''' IngredientKey.
    ''' </summary>
    Public Shared Sub ParseRecipeIngredientOrderChangePacket(ByRef CommRecipeIngredient As RecipeIngredient)
        CommRecipeIngredient.RecipeKey = DataParser.ParseLongData
        CommRecipeIngredient.IngredientKey = DataParser.ParseLongData
        ' Two bytes follow the keys: the first is discarded and the second becomes MixOrder.
        DataParser.ParseByteData()
        CommRecipeIngredient.MixOrder = DataParser.ParseByteData
        CommRecipeIngredient.LastMixOrderChange = DataParser.ParseYMDHMSdata
    End Sub

    ''' <summary>
    ''' Key is set rather than RecipeKey, so RecipeKey stays as the caller had it.
    ''' </summary>
    Public Shared Sub ParseAllRecipeChangePacket(ByRef CommRecipeIngredient As RecipeIngredient)
        CommRecipeIngredient.Key = DataParser.ParseLongData
        CommRecipeIngredient.IngredientKey = DataParser.ParseLongData
        CommRecipeIngredient.LastIngredientChange = DataParser.ParseYMDHMSdata
    End Sub

    ''' <summary>
    ''' AdjustmentPenCount is a word and AdjustmentMethod a byte, so this layout is narrower than
    ''' the employee packet's long AdjustmentMethod.
    ''' </summary>
    Public Shared Sub ParseFeedingAdjustmentPacket(ByRef CommFeedAdjustment As FeedAdjustment)
        CommFeedAdjustment.ScriptKey = DataParser.ParseLongData
        CommFeedAdjustment.AdjustmentPctDM = DataParser.ParseDecimalData
        CommFeedAdjustment.AdjustmentPenCount = DataParser.ParseWordData
        CommFeedAdjustment.AdjustmentLbs = DataParser.ParseDecimalData
        CommFeedAdjustment.AdjustmentMethod = DataParser.ParseByteData
        CommFeedAdjustment.AdjustmentTime = DataParser.ParseYMDHMSdata
    End Sub

    ''' <summary>
    ''' The leading fields match ParseMessagePacket, but the trailing Text is absent, so Text keeps
    ''' its prior value.
    ''' </summary>
    Public Shared Sub ParseMessageReadPacket(ByRef CommMessage As Message)
        CommMessage.Key = DataParser.ParseLongData
        CommMessage.EquipmentKey = DataParser.ParseLongData
        CommMessage.EmployeeKey = DataParser.ParseLongData
        CommMessage.MessageTime = DataParser.ParseYMDHMSdata
    End Sub

    ''' <summary>
    ''' Twelve fields are kept, and every other value is read and dropped in place so each kept
    ''' field comes from its own position.
    ''' </summary>
    Public Shared Sub ParseDropHistoryPacket(ByRef DropHistory As DropHistoryTNX)
        DropHistory.FeedingKey = DataParser.ParseLongData
        DropHistory.CompanyKey = DataParser.ParseLongData
        DropHistory.TargetEquipmentKey = DataParser.ParseLongData
        DropHistory.ActualEquipmentKey = DataParser.ParseLongData
        ' Five longs and a word between ActualEquipmentKey and the start time are skipped.
        DataParser.ParseLongData()
        DataParser.ParseLongData()
        DataParser.ParseLongData()
        DataParser.ParseLongData()
        DataParser.ParseLongData()
        DataParser.ParseWordData()
#Disable Warning BC42016 ' Implicit conversion from 'System.DateTime?' to 'String'.
        DropHistory.StartTime = DataParser.ParseYMDHMSdata
#Enable Warning BC42016 ' Implicit conversion from 'System.DateTime?' to 'String'.
        ' A second timestamp follows the start time and is discarded.
        DataParser.ParseYMDHMSdata()
        DropHistory.TargetAmountAF = DataParser.ParseLongData
        DropHistory.AdjustedAmountAF = DataParser.ParseLongData
        DropHistory.ActualAmountAF = DataParser.ParseLongData
        DropHistory.ActualPctDM = DataParser.ParseDecimalData
        ' A boolean and a big integer between ActualPctDM and DropToEquipmentKey are skipped.
        DataParser.ParseBooleanData()
        DataParser.ParseBigIntData()
        DropHistory.DropToEquipmentKey = DataParser.ParseLongData
        ' Another big integer before DropSequenceNumber is skipped.
        DataParser.ParseBigIntData()
        DropHistory.DropSequenceNumber = DataParser.ParseWordData
        DropHistory.ActualEquipmentType = DataParser.ParseLongData
    End Sub

    ''' <summary>
    ''' Nothing is cleared first, so each call appends one load, and possibly drops, to the
    ''' LoadScripter lists. It also overwrites the baton fields of Database.ActiveLoad.
    ''' </summary>
    Public Shared Sub ParseLoadDataRequestPacket()
        Dim iCurrentDropIndex As Integer
        Dim iDropCount As Integer
        Dim slLoad As New LoadScripter.ScheduledLoad
        Dim sdDrop As LoadScripter.ScheduledDrop
        slLoad.PeriodKey = DataParser.ParseLongData
        slLoad.RecipeKey = DataParser.ParseLongData
        ' BatonKey goes straight into ActiveLoad as a big integer, so the header order is period,
        ' recipe, baton key, then start time.
        Database.ActiveLoad.BatonKey = DataParser.ParseBigIntData
        slLoad.StartTime = DataParser.ParseWordData
        ' The baton recipe, period and time are copied from slLoad only after all four header
        ' fields have been read.
        Database.ActiveLoad.BatonRecipe = slLoad.RecipeKey
        Database.ActiveLoad.BatonPeriod = slLoad.PeriodKey
        Database.ActiveLoad.BatonTime = slLoad.StartTime
        ' The load is appended before any drops are read, so it stays in the list even when there
        ' are no drops.
        LoadScripter.ScriptedLoadList.Add(slLoad)
        ' Drops follow only when PeriodKey is positive. With 0 or a negative key, no count byte is
        ' read and reading stops after StartTime.
        If slLoad.PeriodKey > 0 Then
            ' The drop count is a single byte. A count of 3 reads three groups, each made of three
            ' longs and a byte, while 0 skips the loop.
            iDropCount = DataParser.ParseByteData
            For iCurrentDropIndex = 1 To iDropCount
                sdDrop = New LoadScripter.ScheduledDrop
                sdDrop.PenKey = DataParser.ParseLongData
                sdDrop.ScriptKey = DataParser.ParseLongData
                sdDrop.DropAmountAF = DataParser.ParseLongData
                sdDrop.DropNumber = DataParser.ParseByteData
                ' Each drop gets LoadListIndex 1, the load's RecipeKey and Include True, whatever
                ' the number of loads ScriptedLoadList already holds.
                sdDrop.LoadListIndex = 1
                sdDrop.RecipeKey = slLoad.RecipeKey
                sdDrop.Include = True
                LoadScripter.ScriptedDropList.Add(sdDrop)
            Next
        End If
    End Sub
End Class
