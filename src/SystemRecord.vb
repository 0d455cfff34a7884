' Serves as both the shape of the system settings record and the accessor for one shared instance,
' Database.SystemTable. Nearly every method locks that instance and reads or writes its fields
' rather than fields of Me, so even instance methods such as SetBaseEquipment act on the shared
' record. Settings arrive through ConfigUpdate or ForemanConfigUpdate and are saved by WriteTable
' as one value per line. ReadTable loads them back in the same line order, and InitTable resets
' most fields in memory. SystemDateTime formats dates by the stored DateFormat code and also shows
' pending user messages and queued exceptions as dialogs.
Imports System.IO

Public Class SystemRecord

    Public BaseEquipmentKey As Integer
    Public BaseEquipmentType As Integer
    Public AliasEquipmentKey As Integer
    Public AliasEquipmentType As Integer
    Public LastInboundPacketTime As Date
    Public FeedMethod As Boolean
    Public ClosedLoopFeeding As Boolean
    Public PremixDropUpdateDM As Boolean
    Public PenCountLimit As Integer
    Public ExportIsActive As Boolean
    ''' <summary>
    ''' Set only by ModifyExportStatus, always as the inverse of ExportIsActive, and not among the
    ''' values WriteTable saves.
    ''' </summary>
    Public ExportCommit As Boolean
    Public DateFormat As Integer
    Public UnitText As String
    Public ScriptingDisable As Boolean
    Public IncludeMobileForLoad As Boolean
    Public IncludeMobileForDrop As Boolean
    Public ManualAdvance As Boolean
    Public MicroBatcherModemSN As Long
    ''' <summary>
    ''' Held in memory only; neither WriteTable nor ReadTable touches it.
    ''' </summary>
    Public ThumbStatus As ThumbDriveStatus

    ''' <summary>
    ''' A new record starts at Undefined, since 0 is the field's default.
    ''' </summary>
    Enum ThumbDriveStatus
        Undefined = 0
        NoDrive = 1
        DriveSafe = 2
        DriveBusy = 3
    End Enum


    ''' <summary>
    ''' Uses the same format choice as SystemDateTime but never opens a dialog, so it cannot block.
    ''' Any DateFormat code other than the three tested falls back to month-first, and HH gives a
    ''' 24-hour clock.
    ''' </summary>
    Public Shared Function SystemDateTimeWithoutMessaging(ByVal DateValue As Date) As String

        SyncLock Database.SystemTable

            If Database.SystemTable.DateFormat = DateFormatCodes.mm_slash_dd_slash_yy Then
                Return Format(DateValue, "MM/dd/yy HH:mm")
            ElseIf Database.SystemTable.DateFormat = DateFormatCodes.dd_slash_mm_slash_yy Then
                Return Format(DateValue, "dd/MM/yy HH:mm")
            ElseIf Database.SystemTable.DateFormat = DateFormatCodes.yy_slash_mm_slash_dd Then
                Return Format(DateValue, "yy/MM/dd HH:mm")
            Else
                Return Format(DateValue, "MM/dd/yy HH:mm")
            End If
        End SyncLock

    End Function


    ''' <summary>
    ''' Formatting a date here also shows one pending user message and one queued exception as modal
    ''' dialogs, so the call can block until the user dismisses them. While the dialog is already
    ''' shown, both wait for a later call.
    ''' </summary>
    Public Shared Function SystemDateTime(ByVal DateValue As Date) As String

        Dim MyMessage As New Message
        Dim DateString As String
        Dim MyLanguage As Language
        Dim ReadHistory As MessageReadHistoryTNX

        SyncLock Database.SystemTable

            If Database.SystemTable.DateFormat = DateFormatCodes.mm_slash_dd_slash_yy Then
                DateString = Format(DateValue, "MM/dd/yy HH:mm")
            ElseIf Database.SystemTable.DateFormat = DateFormatCodes.dd_slash_mm_slash_yy Then
                DateString = Format(DateValue, "dd/MM/yy HH:mm")
            ElseIf Database.SystemTable.DateFormat = DateFormatCodes.yy_slash_mm_slash_dd Then
                DateString = Format(DateValue, "yy/MM/dd HH:mm")
            Else
                DateString = Format(DateValue, "MM/dd/yy HH:mm")
            End If

        End SyncLock


        ' PendingMessage is called on the placeholder instance, and its result replaces that
        ' instance.
        MyMessage = MyMessage.PendingMessage

        ' In VB a String compared with Nothing is treated as empty, so an empty text also skips
        ' the dialog.
        If MyMessage.Text <> Nothing AndAlso Not DialogForm.Visible Then

            MyLanguage = New Language

            'GOT A MESSAGE - last chance record the read history before throwing away this message
            MyMessage.PurgeMessageByKey(MyMessage.Key)

            ' This blocks until the user dismisses the dialog. The read history below is therefore
            ' stamped with Now after dismissal, not when the message was fetched.
            DialogForm.ShowModalFWMessage(MyLanguage.GetTerm(TermCodes.usermessage, "User Message"), MyMessage.Text)

            ReadHistory = New MessageReadHistoryTNX
            ReadHistory.MessageKey = MyMessage.Key
            ReadHistory.EquipmentKey = CInt(Database.BaseEquipment.Key)
            ReadHistory.EmployeeKey = Database.LoggedInUser.Key
            ReadHistory.ReadTime = TNXHistory.TNXTimestampToString(Now)
            TNXHistory.WriteMessageReadHistoryTNX(ReadHistory)

        End If


        ' Only the first queued exception is shown and removed per call; any others wait for later
        ' calls.
        If Database.ExceptionList.Count > 0 AndAlso Not DialogForm.Visible Then

            DialogForm.ShowModalFWMessage("FW Exception", Database.ExceptionList(0))

            ' The entry is removed only after the dialog returns, so if showing it throws, the
            ' entry stays queued.
            Database.ExceptionList.RemoveAt(0)

        End If

        ' The string was built before any dialog, so it reflects the format in force when the call
        ' began.
        Return DateString

    End Function


    ''' <summary>
    ''' Stores local time via Now, which ReadLastInboundPacketTime returns under the same lock.
    ''' </summary>
    Public Sub UpdateLastInboundPacketTime()

        SyncLock Database.SystemTable
            Database.SystemTable.LastInboundPacketTime = Now
        End SyncLock

    End Sub

    Public Shared Function ReadLastInboundPacketTime() As Date

        SyncLock Database.SystemTable
            Return Database.SystemTable.LastInboundPacketTime
        End SyncLock

    End Function


    ''' <summary>
    ''' The two flags are always set opposite each other. True gives active with commit False, and
    ''' False gives inactive with commit True.
    ''' </summary>
    Public Sub ModifyExportStatus(ByVal NewStatus As Boolean)

        SyncLock Database.SystemTable
            Database.SystemTable.ExportIsActive = NewStatus
            Database.SystemTable.ExportCommit = Not NewStatus
        End SyncLock

    End Sub

    Public Shared Function ReadExportStatus() As Boolean

        SyncLock Database.SystemTable
            Return Database.SystemTable.ExportIsActive
        End SyncLock

    End Function


    Public Shared Sub ModifyThumbDriveStatus(ByVal CurrentStatus As ThumbDriveStatus)

        SyncLock Database.SystemTable
            Database.SystemTable.ThumbStatus = CurrentStatus
        End SyncLock

    End Sub

    Public Shared Function ReadThumbDriveStatus() As ThumbDriveStatus

        SyncLock Database.SystemTable
            Return Database.SystemTable.ThumbStatus
        End SyncLock

    End Function


    ''' <summary>
    ''' The key and type are stored first because ReadRecordByKey is fed from ReadBaseEquipmentKey.
    ''' That nested SyncLock on the same object does not deadlock, since Monitor locks are reentrant
    ''' for the owning thread. The alias follows the base only while its key is 0. For example, with
    ''' alias 0, SetBaseEquipment(5, 2) makes the alias 5/2, but an existing alias key of 7 is kept.
    ''' </summary>
    Public Sub SetBaseEquipment(ByVal Key As Integer, ByVal Type As Integer)

        SyncLock Database.SystemTable
            Database.SystemTable.BaseEquipmentKey = Key
            Database.SystemTable.BaseEquipmentType = Type
            ' ReadRecordByKey is called on the current BaseEquipment object, and its result
            ' replaces that object.
            Database.BaseEquipment = Database.BaseEquipment.ReadRecordByKey(ReadBaseEquipmentKey())
            If Database.SystemTable.AliasEquipmentKey = 0 Then
                SetAliasEquipment(Key, Type)
            End If
        End SyncLock

    End Sub


    Public Sub SetAliasEquipment(ByVal Key As Integer, ByVal Type As Integer)

        SyncLock Database.SystemTable
            Database.SystemTable.AliasEquipmentKey = Key
            Database.SystemTable.AliasEquipmentType = Type
        End SyncLock

    End Sub


    Public Shared Function ReadBaseEquipmentKey() As Integer

        SyncLock Database.SystemTable
            Return Database.SystemTable.BaseEquipmentKey
        End SyncLock

    End Function

    Public Shared Function ReadAliasEquipmentKey() As Integer

        SyncLock Database.SystemTable
            Return Database.SystemTable.AliasEquipmentKey
        End SyncLock

    End Function

    Public Shared Function ReadBaseEquipmentType() As Integer

        SyncLock Database.SystemTable
            Return Database.SystemTable.BaseEquipmentType
        End SyncLock

    End Function

    Public Shared Function ReadAliasEquipmentType() As Integer

        SyncLock Database.SystemTable
            Return Database.SystemTable.AliasEquipmentType
        End SyncLock

    End Function


    ''' <summary>
    ''' Sets the key alone, so callers should also set the type, or use SetAliasEquipment, to keep
    ''' the pair matched.
    ''' </summary>
    Public Shared Sub SetAliasEquipmentKey(ByVal Key As Integer)

        SyncLock Database.SystemTable
            Database.SystemTable.AliasEquipmentKey = Key
        End SyncLock

    End Sub

    Public Shared Sub SetAliasEquipmentType(ByVal Type As Integer)

        SyncLock Database.SystemTable
            Database.SystemTable.AliasEquipmentType = Type
        End SyncLock

    End Sub


    Public Shared Function ReadClosedLoopFeeding() As Boolean

        SyncLock Database.SystemTable
            Return Database.SystemTable.ClosedLoopFeeding
        End SyncLock

    End Function

    Public Shared Function ReadFeedMethod() As Boolean

        SyncLock Database.SystemTable
            Return Database.SystemTable.FeedMethod
        End SyncLock

    End Function

    ''' <summary>
    ''' Returns Nothing whenever FeedForemanActive is true, before taking the lock, regardless of
    ''' the stored UnitText.
    ''' </summary>
    Public Shared Function ReadUnitText() As String

        If DBUtilities.FeedForemanActive() Then Return Nothing

        SyncLock Database.SystemTable
            Return Database.SystemTable.UnitText
        End SyncLock

    End Function


    Public Shared Function ReadScriptDisable() As Boolean

        SyncLock Database.SystemTable
            Return Database.SystemTable.ScriptingDisable
        End SyncLock

    End Function


    ''' <summary>
    ''' The read and write happen under one lock, so concurrent toggles each take effect, and two
    ''' calls restore the original value.
    ''' </summary>
    Public Shared Sub ToggleMobileDrop()

        SyncLock Database.SystemTable
            Database.SystemTable.IncludeMobileForDrop = Not Database.SystemTable.IncludeMobileForDrop
        End SyncLock

    End Sub


    Public Shared Sub ToggleMobileLoad()

        SyncLock Database.SystemTable
            Database.SystemTable.IncludeMobileForLoad = Not Database.SystemTable.IncludeMobileForLoad
        End SyncLock

    End Sub


    Public Shared Function ReadMobileDropInclude() As Boolean

        SyncLock Database.SystemTable
            Return Database.SystemTable.IncludeMobileForDrop
        End SyncLock

    End Function


    Public Shared Function ReadMobileLoadInclude() As Boolean

        SyncLock Database.SystemTable
            Return Database.SystemTable.IncludeMobileForLoad
        End SyncLock

    End Function

    Public Shared Function ReadPremixDropUpdate() As Boolean

        SyncLock Database.SystemTable
            Return Database.SystemTable.PremixDropUpdateDM
        End SyncLock

    End Function

    Public Shared Function ReadPenCountLimit() As Integer

        SyncLock Database.SystemTable
            Return Database.SystemTable.PenCountLimit
        End SyncLock

    End Function

    Public Shared Function ReadManualAdvance() As Boolean

        SyncLock Database.SystemTable
            Return Database.SystemTable.ManualAdvance
        End SyncLock

    End Function

    ''' <summary>
    ''' The stored value is a Long. CInt throws OverflowException if it lies outside Integer range.
    ''' </summary>
    Public Shared Function ReadMicroBatcherModemSN() As Integer

        SyncLock Database.SystemTable
            Return CInt(Database.SystemTable.MicroBatcherModemSN)
        End SyncLock

    End Function


    ''' <summary>
    ''' Copies only DateFormat, UnitText and ManualAdvance, and forces ScriptingDisable to True
    ''' whatever ConfigRec holds. All other settings keep their current values.
    ''' </summary>
    Public Sub ForemanConfigUpdate(ByVal ConfigRec As SystemRecord)

        SyncLock Database.SystemTable
            Database.SystemTable.DateFormat = ConfigRec.DateFormat
            Database.SystemTable.UnitText = ConfigRec.UnitText
            Database.SystemTable.ManualAdvance = ConfigRec.ManualAdvance
            Database.SystemTable.ScriptingDisable = True
        End SyncLock

    End Sub


    ''' <summary>
    ''' Copies nine settings. Equipment keys, packet time, export flags and the mobile include flags
    ''' are left untouched.
    ''' </summary>
    Public Sub ConfigUpdate(ByVal ConfigRec As SystemRecord)

        SyncLock Database.SystemTable
            Database.SystemTable.FeedMethod = ConfigRec.FeedMethod
            Database.SystemTable.ClosedLoopFeeding = ConfigRec.ClosedLoopFeeding
            Database.SystemTable.PremixDropUpdateDM = ConfigRec.PremixDropUpdateDM
            Database.SystemTable.PenCountLimit = ConfigRec.PenCountLimit
            Database.SystemTable.DateFormat = ConfigRec.DateFormat
            Database.SystemTable.UnitText = ConfigRec.UnitText
            Database.SystemTable.ScriptingDisable = ConfigRec.ScriptingDisable
            Database.SystemTable.ManualAdvance = ConfigRec.ManualAdvance
            Database.SystemTable.MicroBatcherModemSN = ConfigRec.MicroBatcherModemSN
        End SyncLock

    End Sub


    ''' <summary>
    ''' Writes 17 lines without taking the lock, overwriting any existing file. The line order is
    ''' the file format, so it must stay in step with ReadTable line for line. ExportCommit and
    ''' ThumbStatus are not saved.
    ''' </summary>
    Public Shared Sub WriteTable()

        Dim SW As New StreamWriter(Database.DatabasePath & "\" & Database.SystemTableFileName)

        SW.WriteLine(Database.SystemTable.BaseEquipmentKey.ToString)
        SW.WriteLine(Database.SystemTable.BaseEquipmentType.ToString)
        SW.WriteLine(Database.SystemTable.AliasEquipmentKey.ToString)
        SW.WriteLine(Database.SystemTable.AliasEquipmentType.ToString)
        ' Date.ToString uses the current culture, and ReadTable parses it back with CDate under
        ' the culture then in effect.
        SW.WriteLine(Database.SystemTable.LastInboundPacketTime.ToString)
        SW.WriteLine(Database.SystemTable.FeedMethod.ToString)
        SW.WriteLine(Database.SystemTable.ClosedLoopFeeding.ToString)
        SW.WriteLine(Database.SystemTable.PremixDropUpdateDM.ToString)
        SW.WriteLine(Database.SystemTable.PenCountLimit.ToString)
        SW.WriteLine(Database.SystemTable.ExportIsActive.ToString)
        SW.WriteLine(Database.SystemTable.DateFormat.ToString)
        ' A Nothing UnitText is written as an empty line and reads back as an empty string.
        SW.WriteLine(Database.SystemTable.UnitText)
        SW.WriteLine(Database.SystemTable.ScriptingDisable.ToString)
        SW.WriteLine(Database.SystemTable.IncludeMobileForDrop.ToString)
        SW.WriteLine(Database.SystemTable.IncludeMobileForLoad.ToString)
        SW.WriteLine(Database.SystemTable.ManualAdvance.ToString)
        SW.WriteLine(Database.SystemTable.MicroBatcherModemSN.ToString)

        SW.Close()

    End Sub


    ''' <summary>
    ''' Returns False and leaves the shared record unchanged when the file is absent. When the file
    ''' exists, a line that cannot convert makes the matching CInt, CBool, CDate or CLng throw.
    ''' </summary>
    Public Shared Function ReadTable() As Boolean

        Dim TableExists As Boolean = False
        Dim SR As StreamReader
        Dim SystemRec As SystemRecord

        SyncLock Database.SystemTable

            If File.Exists(Database.DatabasePath & "\" & Database.SystemTableFileName) Then

                SR = New StreamReader(Database.DatabasePath & "\" & Database.SystemTableFileName)

                SystemRec = New SystemRecord

                ' Lines are consumed strictly in WriteTable order, so each ReadLine here must
                ' match the corresponding WriteLine there.
                Database.SystemTable.BaseEquipmentKey = CInt(SR.ReadLine())
                Database.SystemTable.BaseEquipmentType = CInt(SR.ReadLine())
                Database.SystemTable.AliasEquipmentKey = CInt(SR.ReadLine())
                Database.SystemTable.AliasEquipmentType = CInt(SR.ReadLine())
                Database.SystemTable.LastInboundPacketTime = CDate(SR.ReadLine())
                Database.SystemTable.FeedMethod = CBool(SR.ReadLine())
                Database.SystemTable.ClosedLoopFeeding = CBool(SR.ReadLine())
                Database.SystemTable.PremixDropUpdateDM = CBool(SR.ReadLine())
                Database.SystemTable.PenCountLimit = CInt(SR.ReadLine())
                Database.SystemTable.ExportIsActive = CBool(SR.ReadLine())
                Database.SystemTable.DateFormat = CInt(SR.ReadLine())
                ' Taken as raw text with no conversion, since WriteTable stores UnitText as is.
                Database.SystemTable.UnitText = SR.ReadLine
                Database.SystemTable.ScriptingDisable = CBool(SR.ReadLine())
                Database.SystemTable.IncludeMobileForDrop = CBool(SR.ReadLine())
                Database.SystemTable.IncludeMobileForLoad = CBool(SR.ReadLine())
                Database.SystemTable.ManualAdvance = CBool(SR.ReadLine())
                Database.SystemTable.MicroBatcherModemSN = CLng(SR.ReadLine())

                SR.Close()

                TableExists = True

            End If
        End SyncLock

        Return TableExists

    End Function

    ''' <summary>
    ''' Resets 13 fields in memory only; WriteTable must be called to persist them. DateFormat,
    ''' UnitText, ManualAdvance, MicroBatcherModemSN, ExportCommit and ThumbStatus keep their
    ''' previous values.
    ''' </summary>
    Public Shared Sub InitTable()

        SyncLock Database.SystemTable

            Database.SystemTable.BaseEquipmentKey = 0
            Database.SystemTable.BaseEquipmentType = 0
            Database.SystemTable.AliasEquipmentKey = 0
            Database.SystemTable.AliasEquipmentType = 0
            ' Setting this to Now means the time since the last inbound packet is measured from
            ' initialization.
            Database.SystemTable.LastInboundPacketTime = Now
            Database.SystemTable.FeedMethod = False
            Database.SystemTable.ClosedLoopFeeding = False
            ' The only setting here that defaults to True.
            Database.SystemTable.PremixDropUpdateDM = True
            Database.SystemTable.PenCountLimit = 0
            Database.SystemTable.ExportIsActive = False
            Database.SystemTable.IncludeMobileForLoad = False
            Database.SystemTable.IncludeMobileForDrop = False
            Database.SystemTable.ScriptingDisable = False
        End SyncLock

    End Sub

End Class
