''' <summary>
''' Turns decoded radio packets into database changes and builds the radio frames sent in reply. The
''' inbound handlers (ProcessLoadDataHandoff, ProcessPacketModify, ProcessPacketAdd) run after a
''' packet has been received, and the last two choose their work from Comm.RxID. The outbound
''' handlers fill Comm.TxBuffer from index 1, call RfComm.AppendTxChecksum, and write
''' Comm.TxPacketLength bytes to Comm.RfPort, so packing must come before the checksum and the
''' checksum before the write. State is shared through the Comm flags (LoadRequestReceived,
''' AllowLoadRequest, ACKPending, TxID) and LoadScripter's scripted load and drop lists.
''' </summary>
Public Class PacketProcessor
    Public Shared Sub ProcessLoadDataHandoff()
        ' Both lists are emptied before parsing so that entry 0 read below comes from this packet
        ' and not from an earlier handoff; the parser must add at least one load entry, or
        ' indexing entry 0 throws.
        LoadScripter.ScriptedLoadList.Clear()
        LoadScripter.ScriptedDropList.Clear()

        PacketParser.ParseLoadDataRequestPacket()

        ' The flag is set only when the request kind matches the mode: a nonzero PeriodKey with no
        ' batch request, or PeriodKey 0 with a batch request. For example, PeriodKey 5 with
        ' BatchLoadRequest False sets it, while PeriodKey 5 with BatchLoadRequest True leaves it
        ' unchanged. A negative PeriodKey matches neither test, and the flag is never cleared
        ' here.
        If LoadScripter.ScriptedLoadList(0).PeriodKey > 0 And Not Comm.BatchLoadRequest Then
            Comm.LoadRequestReceived = True
        End If

        If LoadScripter.ScriptedLoadList(0).PeriodKey = 0 And Comm.BatchLoadRequest Then
            Comm.LoadRequestReceived = True
        End If
    End Sub

    Public Shared Sub ProcessLoadDataRequest(ByVal DeliveryNumber As Integer)
        ' The delivery number is turned into an equipment key, and the stationary drop is set up
        ' before the transmit buffer is reset and packed.
        ActiveOperation.InitializeStationaryDrop(Equipment.ReadKeyByNumber(DeliveryNumber), True)
        RfComm.InitTxBuffer()
        TNXHistory.PackLoadRequestTNX()
        RfComm.AppendTxChecksum()
        Dim TxList As New List(Of Byte)

        ' TxBuffer is used from index 1, and index 0 is skipped; with TxPacketLength 5, indices 1
        ' to 5 are copied, giving five bytes on the port.
        For i As Integer = 1 To Comm.TxPacketLength
            TxList.Add(Comm.TxBuffer(i))
        Next
        Comm.RfPort.Write(TxList.ToArray, 0, TxList.Count)
        ' Cleared after the write, so no further load request is allowed while this flag stays
        ' False.
        Comm.AllowLoadRequest = False
    End Sub
    Public Shared Sub ProcessPacketAck()
        ' Type byte 1 marks the acknowledgement, and ProcessPacketNak uses 2 in the same position;
        ' the rest of the frame is identical.
        Comm.TxBuffer(1) = 1
        ' Echoes the ID of the packet being answered in byte 2.
        Comm.TxBuffer(2) = Comm.RxID
        Comm.TxBuffer(3) = &H0
        Comm.TxBuffer(4) = &H5
        ' The length is set before AppendTxChecksum, and the copy loop uses TxPacketLength as it
        ' stands after that call.
        Comm.TxPacketLength = 5
        RfComm.AppendTxChecksum()
        Dim TxList As New List(Of Byte)

        For i As Integer = 1 To Comm.TxPacketLength
            TxList.Add(Comm.TxBuffer(i))
        Next
        ' Only the acknowledgement waits 10 ms before writing, while the NAK path writes at once,
        ' so timing changes here affect ACK replies alone.
        System.Threading.Thread.Sleep(10)
        Comm.RfPort.Write(TxList.ToArray, 0, TxList.Count)
    End Sub

    Public Shared Sub ProcessPacketNak()
        Comm.TxBuffer(1) = 2
        Comm.TxBuffer(2) = Comm.RxID
        Comm.TxBuffer(3) = &H0
        Comm.TxBuffer(4) = &H5
        Comm.TxPacketLength = 5
        RfComm.AppendTxChecksum()
        Dim TxList As New List(Of Byte)
        For i As Integer = 1 To Comm.TxPacketLength
            TxList.Add(Comm.TxBuffer(i))
        Next
        Comm.RfPort.Write(TxList.ToArray, 0, TxList.Count)
    End Sub

    Public Shared Sub ProcessHistoryTx(ByVal TnxFileName As String)
        RfComm.InitTxBuffer()

        TNXHistory.PackTxBufferFromTNX(TnxFileName)

        ' Saves byte 2 of the packed frame, the same position where ProcessPacketAck and
        ' ProcessPacketNak place the ID they echo.
        Comm.TxID = Comm.TxBuffer(2)
        RfComm.AppendTxChecksum()
        ' Writes straight from TxBuffer at offset 1, which sends the same bytes that the copy
        ' loops in the other senders produce.
        Comm.RfPort.Write(Comm.TxBuffer, 1, Comm.TxPacketLength)
        ' Set only after the write, marking this frame as awaiting a reply.
        Comm.ACKPending = True
    End Sub
    Public Shared Sub ProcessPacketModify()
        ' Full record types are upserted: the record is parsed, Exists is checked on its key, and
        ' the record is then modified or added with a second argument of True, where
        ' ProcessPacketAdd passes False. The other IDs carry targeted changes that act only on
        ' records that already exist. IDs with no case are ignored.
        Select Case Comm.RxID
            Case 22

                ' The configuration has no existence check and goes through ConfigUpdate in both
                ' the modify and the add handler.
                Dim ConfigRecord As New SystemRecord
                PacketParser.ParseConfigPacket(ConfigRecord)
                ConfigRecord.ConfigUpdate(ConfigRecord)

            Case 0

                Dim CompanyRecord As New Company
                PacketParser.ParseCompanyPacket(CompanyRecord)
                If CompanyRecord.Exists(CompanyRecord.Key) = True Then
                    CompanyRecord.ModifyRecord(CompanyRecord)
                Else
                    CompanyRecord.Add(CompanyRecord, True)
                End If

            Case 2

                Dim LocationRecord As New Location
                PacketParser.ParseLocationPacket(LocationRecord)
                If LocationRecord.Exists(LocationRecord.Key) = True Then
                    LocationRecord.ModifyRecord(LocationRecord)
                Else
                    LocationRecord.Add(LocationRecord, True)
                End If

            Case 3

                Dim PeriodRecord As New Period
                PacketParser.ParsePeriodPacket(PeriodRecord)
                If PeriodRecord.Exists(PeriodRecord.Key) = True Then
                    PeriodRecord.ModifyRecord(PeriodRecord)
                Else
                    PeriodRecord.Add(PeriodRecord, True)
                End If

            Case 8

                Dim EmployeeRecord As New Employee
                PacketParser.ParseEmployeePacket(EmployeeRecord)
                If EmployeeRecord.Exists(EmployeeRecord.Key) Then
                    EmployeeRecord.ModifyRecord(EmployeeRecord)
                Else
                    EmployeeRecord.Add(EmployeeRecord, True)
                End If


            Case 13

                Dim EquipmentRecord As New Equipment
                PacketParser.ParseEquipmentPacket(EquipmentRecord)
                If EquipmentRecord.Exists(EquipmentRecord.Key) = True Then
                    EquipmentRecord.ModifyRecord(EquipmentRecord)
                Else
                    EquipmentRecord.Add(EquipmentRecord, True)
                End If

            Case 17

                Dim LanguageRecord As New Language
                PacketParser.ParseLanguagePacket(LanguageRecord)
                If LanguageRecord.Exists(LanguageRecord.Key) = True Then
                    LanguageRecord.ModifyRecord(LanguageRecord)
                Else
                    LanguageRecord.Add(LanguageRecord, True)
                End If

            Case 20

                Dim RecipeRecord As New Recipe
                PacketParser.ParseRecipePacket(RecipeRecord)
                If RecipeRecord.Exists(RecipeRecord.Key) Then
                    RecipeRecord.CommModifyRecord(RecipeRecord)
                Else
                    RecipeRecord.Add(RecipeRecord, True)
                End If

            Case 9

                Dim RecipeAlternateRecord As New RecipeAlternate
                PacketParser.ParseRecipeAlternatePacket(RecipeAlternateRecord, True)
                ' Alternates are looked up by PrimaryKey rather than Key, and parsing passes True
                ' here, while case 64 passes False.
                If RecipeAlternateRecord.Exists(RecipeAlternateRecord.PrimaryKey) Then
                    RecipeAlternateRecord.CommModifyRecord(RecipeAlternateRecord)
                Else
                    RecipeAlternateRecord.Add(RecipeAlternateRecord, True)
                End If

            Case 15

                Dim FeedScriptRecord As New FeedScript
                PacketParser.ParseFeedScriptPacket(FeedScriptRecord)
                ' The change timestamp is read right after the record fields, so it must follow
                ' them in the packet.
                FeedScriptRecord.LastScriptChange = DataParser.ParseYMDHMSdata
                If FeedScriptRecord.Exists(FeedScriptRecord.Key) Then
                    FeedScriptRecord.CommModifyRecord(FeedScriptRecord)
                Else
                    FeedScriptRecord.Add(FeedScriptRecord, True)
                End If

            Case 19

                Dim PenRecord As New Pen
                PacketParser.ParsePenPacket(PenRecord)
                PenRecord.LastCountChange = DataParser.ParseYMDHMSdata
                ' One timestamp stamps both the count change and the enabled change, because a
                ' full pen record replaces both.
                PenRecord.LastEnabledChange = PenRecord.LastCountChange
                If PenRecord.Exists(PenRecord.Key) Then
                    PenRecord.CommModifyRecord(PenRecord)
                Else
                    PenRecord.Add(PenRecord, True)
                End If

            Case 18

                Dim IngredientRecord As New Ingredient
                PacketParser.ParseIngredientPacket(IngredientRecord)
                IngredientRecord.LastChangeDM = DataParser.ParseYMDHMSdata
                If IngredientRecord.Exists(IngredientRecord.Key) Then
                    ' The dry-matter adjustment runs only when CommModifyRecord returns True; a
                    ' newly added ingredient gets no adjustment.
                    If IngredientRecord.CommModifyRecord(IngredientRecord) Then DBAdjustments.CommAdjustDM(IngredientRecord.Key)
                Else
                    IngredientRecord.Add(IngredientRecord, True)
                End If

            Case 21

                Dim RecipeIngredientRecord As New RecipeIngredient
                PacketParser.ParseRecipeIngredientPacket(RecipeIngredientRecord)
                RecipeIngredientRecord.LastIngredientChange = DataParser.ParseYMDHMSdata
                RecipeIngredientRecord.LastMixOrderChange = RecipeIngredientRecord.LastIngredientChange
                If RecipeIngredientRecord.Exists(RecipeIngredientRecord.Key) Then
                    If RecipeIngredientRecord.CommModifyRecord(RecipeIngredientRecord) Then
                        ' The follow-up adjustment is keyed by the recipe, not by this row's key.
                        DBAdjustments.CommRecipeIngredientAdjust(RecipeIngredientRecord.RecipeKey)
                    End If
                Else
                    RecipeIngredientRecord.Add(RecipeIngredientRecord, True)
                End If
            Case 112

                Dim MessageRecord As New Message
                PacketParser.ParseMessagePacket(MessageRecord)
                ' Messages are added without an existence check, using the single-argument Add.
                MessageRecord.Add(MessageRecord)


            Case 65

                ' IDs 65, 59, 62 and 63 change fields of an existing record only; an unknown key
                ' is skipped without adding anything.
                Dim CsIngredient As New Ingredient
                PacketParser.ParseIngredientDMChangePacket(CsIngredient)
                If CsIngredient.Exists(CsIngredient.Key) Then
                    If CsIngredient.CommScaleChangeDM(CsIngredient) Then DBAdjustments.CommAdjustDM(CsIngredient.Key)
                End If

            Case 59

                Dim CsPen As New Pen
                PacketParser.ParsePenCountChangePacket(CsPen)
                If CsPen.Exists(CsPen.Key) Then
                    CsPen.CommModifyPenCount(CsPen)
                End If

            Case 62

                Dim CsPen As New Pen
                PacketParser.ParsePenActivationChangePacket(CsPen)
                If CsPen.Exists(CsPen.Key) Then
                    CsPen.CommModifyEnabled(CsPen)
                End If

            Case 63

                Dim CsRecipeIngredient As New RecipeIngredient
                PacketParser.ParseRecipeIngredientChangePacket(CsRecipeIngredient)
                If CsRecipeIngredient.Exists(CsRecipeIngredient.Key) Then
                    If CsRecipeIngredient.CommModifyIngredient(CsRecipeIngredient) Then DBAdjustments.CommRecipeIngredientAdjust(CsRecipeIngredient.RecipeKey)
                End If

            Case 157

                Dim CsRecipeIngredient As New RecipeIngredient
                PacketParser.ParseRecipeIngredientOrderChangePacket(CsRecipeIngredient)
                ' This packet carries recipe and ingredient keys instead of the row key, so the
                ' row key is looked up first; a result of 0 or less skips the change.
                CsRecipeIngredient.Key = CsRecipeIngredient.KeyByRecipeAndIngredient(CsRecipeIngredient.RecipeKey, CsRecipeIngredient.IngredientKey)
                If CsRecipeIngredient.Key > 0 Then
                    If CsRecipeIngredient.CommModifyMixOrder(CsRecipeIngredient) Then
                        DBAdjustments.CommRecipeMixOrderChange(CsRecipeIngredient.Key, CsRecipeIngredient.MixOrder)
                    End If

                End If

            Case 64

                Dim CsRecipeAlternate As New RecipeAlternate
                Dim LastChangeKT As DateTime = Nothing
                Dim CsRecipe As New Recipe

                ' The alternate is parsed with False, and CommModifyAlternate on a new Recipe
                ' applies it together with the timestamp read next; the alternate is assigned only
                ' when that call returns True.
                PacketParser.ParseRecipeAlternatePacket(CsRecipeAlternate, False)
                LastChangeKT = DataParser.ParseYMDHMSdata
                If CsRecipe.CommModifyAlternate(CsRecipeAlternate, LastChangeKT) Then
                    DBAdjustments.CommAssignAlternateRecipe(CsRecipeAlternate.PrimaryKey, CsRecipeAlternate.AlternateKey)
                End If

            Case 158

                ' A single parsed row drives a swap across every recipe in DBAdjustments rather
                ' than a change to one row.
                Dim CsRecipeIngredient As New RecipeIngredient
                PacketParser.ParseAllRecipeChangePacket(CsRecipeIngredient)
                DBAdjustments.CommSwapIngredientInAllRecipes(CsRecipeIngredient)

            Case 60

                Dim CsFeedAdjustment As New FeedAdjustment
                PacketParser.ParseFeedingAdjustmentPacket(CsFeedAdjustment)
                DBAdjustments.CommAdjustPeriodAmount(CsFeedAdjustment)

            Case 66

                Dim CsFeedAdjustment As New FeedAdjustment
                PacketParser.ParseFeedingAdjustmentPacket(CsFeedAdjustment)
                ' ID 66 is handled exactly like ID 60.
                DBAdjustments.CommAdjustPeriodAmount(CsFeedAdjustment)

            Case 167
                Dim CsMessageRecord As New Message
                PacketParser.ParseMessageReadPacket(CsMessageRecord)
                ' A message-read packet leads to the message being purged.
                DBAdjustments.CommPurgeMessage(CsMessageRecord)

        End Select
    End Sub

    Public Shared Sub ProcessPacketAdd()
        ' Inserts records with Add(record, False) and no existence check, logs history records
        ' (IDs 4 to 7) through single-argument Add, and also handles the clock, base equipment and
        ' drop-credit packets. IDs with no case are ignored.
        Select Case Comm.RxID

            Case 4

                Dim PenCountHistoryRecord As New PenCountHistory
                PacketParser.ParsePenCountHistoryPacket(PenCountHistoryRecord)
                PenCountHistoryRecord.Add(PenCountHistoryRecord)

            Case 5

                Dim PenDailyHistoryRecord As New PenDailyHistory
                PacketParser.ParsePenDailyHistoryPacket(PenDailyHistoryRecord)
                PenDailyHistoryRecord.Add(PenDailyHistoryRecord)

            Case 6

                Dim PenPeriodHistoryRecord As New PenPeriodHistory
                PacketParser.ParsePenPeriodHistoryPacket(PenPeriodHistoryRecord)
                PenPeriodHistoryRecord.Add(PenPeriodHistoryRecord)

            Case 7

                Dim DMHistoryRecord As New DMHistory
                PacketParser.ParseIngredientDMHistoryPacket(DMHistoryRecord)
                DMHistoryRecord.Add(DMHistoryRecord)

            Case 0

                Dim CompanyRecord As New Company
                PacketParser.ParseCompanyPacket(CompanyRecord)
                CompanyRecord.Add(CompanyRecord, False)

            Case 2

                Dim LocationRecord As New Location
                PacketParser.ParseLocationPacket(LocationRecord)
                LocationRecord.Add(LocationRecord, False)

            Case 3

                Dim PeriodRecord As New Period
                PacketParser.ParsePeriodPacket(PeriodRecord)
                PeriodRecord.Add(PeriodRecord, False)

            Case 8

                Dim EmployeeRecord As New Employee
                PacketParser.ParseEmployeePacket(EmployeeRecord)
                EmployeeRecord.Add(EmployeeRecord, False)

            Case 9

                Dim RecipeAlternateRecord As New RecipeAlternate
                PacketParser.ParseRecipeAlternatePacket(RecipeAlternateRecord, True)
                RecipeAlternateRecord.Add(RecipeAlternateRecord, False)

            Case 13

                Dim EquipmentRecord As New Equipment
                PacketParser.ParseEquipmentPacket(EquipmentRecord)
                EquipmentRecord.Add(EquipmentRecord, False)

            Case 15

                Dim FeedScriptRecord As New FeedScript
                PacketParser.ParseFeedScriptPacket(FeedScriptRecord)
                FeedScriptRecord.Add(FeedScriptRecord, False)

            Case 17

                Dim LanguageRecord As New Language
                PacketParser.ParseLanguagePacket(LanguageRecord)
                LanguageRecord.Add(LanguageRecord, False)

            Case 18

                Dim IngredientRecord As New Ingredient
                PacketParser.ParseIngredientPacket(IngredientRecord)
                IngredientRecord.Add(IngredientRecord, False)

            Case 19

                Dim PenRecord As New Pen
                PacketParser.ParsePenPacket(PenRecord)
                PenRecord.Add(PenRecord, False)

            Case 20

                Dim RecipeRecord As New Recipe
                PacketParser.ParseRecipePacket(RecipeRecord)
                RecipeRecord.Add(RecipeRecord, False)

            Case 21

                Dim RecipeIngredientRecord As New RecipeIngredient
                PacketParser.ParseRecipeIngredientPacket(RecipeIngredientRecord)
                RecipeIngredientRecord.Add(RecipeIngredientRecord, False)

            Case 22

                Dim ConfigRecord As New SystemRecord
                PacketParser.ParseConfigPacket(ConfigRecord)
                ConfigRecord.ConfigUpdate(ConfigRecord)

            Case 16

                ' Sets the hardware clock from the packet, then commits the database only when the
                ' system table's ExportCommit is set.
                Dim NewDateTime As New DateTime
                NewDateTime = DataParser.ParseYMDHMSdata()
                M3060.Hardware.DateTimeControl.SetTime(NewDateTime)
                If Database.SystemTable.ExportCommit Then DBUtilities.CommitDatabase()

            Case 12

                Dim CsSystemChangeRecord As New SystemRecord
                ' The key and type are read in this order, so swapping these lines would swap the
                ' fields.
                CsSystemChangeRecord.BaseEquipmentKey = DataParser.ParseLongData
                CsSystemChangeRecord.BaseEquipmentType = DataParser.ParseLongData
                CsSystemChangeRecord.SetBaseEquipment(CsSystemChangeRecord.BaseEquipmentKey, CsSystemChangeRecord.BaseEquipmentType)

            Case 25

                Dim CsDropHistoryRecord As New DropHistoryTNX
                PacketParser.ParseDropHistoryPacket(CsDropHistoryRecord)
                ' Created before the test, even when no branch credits a drop.
                Dim CsFeedDropped As New FeedDropped
                ' And binds tighter than AndAlso, so all three tests must hold. With a STATIONARY
                ' alias, drops from any equipment type except DELIVERY are credited; with a MOBILE
                ' alias, drops from any type except STATIONARY are credited. A FeedingKey of 0 is
                ' never credited. For example, a MOBILE alias with ActualEquipmentType STATIONARY
                ' credits nothing.
                If SystemRecord.ReadAliasEquipmentType() = Database.STATIONARY AndAlso CsDropHistoryRecord.ActualEquipmentType <> Database.DELIVERY And CsDropHistoryRecord.FeedingKey <> 0 Then
                    ' Closed-loop feeding credits the actual amount; otherwise a stationary alias
                    ' credits the adjusted amount, and a mobile alias (below) credits the target
                    ' amount.
                    If SystemRecord.ReadClosedLoopFeeding Then
                        CsFeedDropped.CreditScriptingDrop(CsDropHistoryRecord.FeedingKey, CsDropHistoryRecord.ActualAmountAF, CsDropHistoryRecord.CompanyKey, CsDropHistoryRecord.StartTime, CsDropHistoryRecord.ActualPctDM)
                    Else
                        CsFeedDropped.CreditScriptingDrop(CsDropHistoryRecord.FeedingKey, CsDropHistoryRecord.AdjustedAmountAF, CsDropHistoryRecord.CompanyKey, CsDropHistoryRecord.StartTime, CsDropHistoryRecord.ActualPctDM)
                    End If
                ElseIf SystemRecord.ReadAliasEquipmentType() = Database.MOBILE AndAlso CsDropHistoryRecord.ActualEquipmentType <> Database.STATIONARY And CsDropHistoryRecord.FeedingKey <> 0 Then
                    If SystemRecord.ReadClosedLoopFeeding Then
                        CsFeedDropped.CreditScriptingDrop(CsDropHistoryRecord.FeedingKey, CsDropHistoryRecord.ActualAmountAF, CsDropHistoryRecord.CompanyKey, CsDropHistoryRecord.StartTime, CsDropHistoryRecord.ActualPctDM)
                    Else
                        CsFeedDropped.CreditScriptingDrop(CsDropHistoryRecord.FeedingKey, CsDropHistoryRecord.TargetAmountAF, CsDropHistoryRecord.CompanyKey, CsDropHistoryRecord.StartTime, CsDropHistoryRecord.ActualPctDM)
                    End If
                End If
        End Select

    End Sub
End Class
