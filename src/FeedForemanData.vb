' Imports the monitor's drive file from a drive mounted at \Hard Disk into the database, and moves
' exported history XML files onto that drive. FeedForemanData holds one array per table plus a
' system record, and XmlSerializer fills them from the file. ThumbDriveMonitor polls once a second
' while Database.SystemRunning is true. Each pass it reports drive status, loads the file through
' XmlDeserializeObjectFromFile, adds every record, applies the system record, commits and deletes
' the file. It then copies history files to the drive.
Imports System.Xml 'The is the .NET Framework class needed to serialized objects
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Declares no members of its own; its type name gives XmlSerializer a root element different from
''' FeedForemanData's, and the import tries this type first.
''' </summary>
Public Class FeedWatchData
    Inherits FeedForemanData

End Class
Public Class FeedForemanData
    'put arrays representing all tables that need to be serialized at this level if they are going to be written or read from the XML file
    Public PenCountHistory_() As PenCountHistory = {}
    Public DMHistory_() As DMHistory = {}
    Public Companies() As Company = {}
    Public Locations() As Location = {}
    Public Employees() As Employee = {}
    Public Ingredients() As Ingredient = {}
    Public Equipment_() As Equipment = {}
    Public Pens() As Pen = {}
    Public Recipes() As Recipe = {}
    Public RecipeIngredients() As RecipeIngredient = {}
    Public Languages() As Language = {}
    ''' <summary>
    ''' Unlike the arrays, this has no initializer, so it stays Nothing when the file has no such
    ''' element and is passed on as Nothing to ConfigUpdate or ForemanConfigUpdate.
    ''' </summary>
    Public FFSystemRecord As SystemRecord
    Public PenDailyHistory_() As PenDailyHistory = {}
    ''' <summary>
    ''' Holds PenPeriodHistory records despite the field name; the import reads it only when
    ''' FeedForeman is not active.
    ''' </summary>
    Public PenDailyFeedHistory_() As PenPeriodHistory = {}
    Public Periods() As Period = {}
    Public PenFeedings() As FeedScript = {}
    Public RecipeAlternates() As RecipeAlternate = {}

    ''' <summary>
    ''' Returns Nothing when the file does not exist; otherwise returns the deserialized object,
    ''' which callers must cast, and lets any deserialization exception reach the caller.
    ''' </summary>
    Public Shared Function XmlDeserializeObjectFromFile(ByVal typeOfObject As System.Type, ByVal fileSpec As String) As Object
        XmlDeserializeObjectFromFile = Nothing
        Dim XmlReaderStream As TextReader = Nothing

        If File.Exists(fileSpec) Then
            Try
                Dim serializer As New XmlSerializer(typeOfObject)
                XmlReaderStream = New StreamReader(fileSpec)
                XmlDeserializeObjectFromFile = CType(serializer.Deserialize(XmlReaderStream), Object)
            Finally
                ' Runs even when Deserialize throws, so the reader is closed before the caller
                ' retries with another type or later deletes the file.
                If Not (XmlReaderStream Is Nothing) Then XmlReaderStream.Close()
            End Try
        End If
    End Function

    '---- This routine is run in the background to import any files copied over to the thumb drive
    Public Shared Sub ThumbDriveMonitor()
        ' The flag is checked only at the top of each pass, so the loop can run up to one more
        ' pass after it turns false.
        While Database.SystemRunning
            Try
                Threading.Thread.Sleep(1000) ' Wait 1 seconds between checks

                Dim strFileName As String

                ' The mode is re-read on every pass, so the expected file name follows any change
                ' of mode.
                If FeedForemanActive() Then
                    strFileName = "\FeedForemanData.xml"
                Else
                    strFileName = "\FeedWatchData.xml"
                End If


                ' The presence of the \Hard Disk folder is what counts as the drive being
                ' attached.
                If Not System.IO.Directory.Exists("\Hard Disk") Then
                    SystemRecord.ModifyThumbDriveStatus(SystemRecord.ThumbDriveStatus.NoDrive)
                Else
                    Dim objDir As New DirectoryInfo(Database.HistoryPath)

                    ' DriveBusy while either local history XML files await copying or an import
                    ' file sits on the drive; DriveSafe only when neither is true.
                    If objDir.GetFiles("*.xml").Length > 0 OrElse File.Exists("\Hard Disk" & strFileName) Then
                        SystemRecord.ModifyThumbDriveStatus(SystemRecord.ThumbDriveStatus.DriveBusy)
                    Else
                        SystemRecord.ModifyThumbDriveStatus(SystemRecord.ThumbDriveStatus.DriveSafe)
                    End If
                End If

                ' With no drive, this pass neither imports nor copies anything.
                If Not System.IO.Directory.Exists("\Hard Disk") Then

                Else
                    If File.Exists("\Hard Disk" & strFileName) Then
                        Dim objData As FeedForemanData = Nothing
                        ' we have a thumb drive where we can add file and a FeedForcemDataC.xml file on it to populate our db
                        ' good thing to remember that in this case, what gets returned by XmlDeserilizeObjectFromFile is what you are "left with" in main
                        Try
                            ' Example: a file whose root element is FeedForemanData makes the
                            ' first call throw, and the Catch retries with the base type; a
                            ' failure there too reaches the outer Catch.
                            objData = DirectCast(XmlDeserializeObjectFromFile(GetType(FeedWatchData), "\Hard Disk" & strFileName), FeedWatchData)
                        Catch exp As Exception
                            objData = DirectCast(XmlDeserializeObjectFromFile(GetType(FeedForemanData), "\Hard Disk" & strFileName), FeedForemanData)
                        End Try

                        ' Nothing only if the file disappeared after File.Exists was checked.
                        If Not objData Is Nothing Then

                            Call ClearDatabase(False)

                            ' An array missing from the file stays empty, so its table is left
                            ' empty.
                            For Each TableRecord In objData.PenCountHistory_
                                ' History records use the one-argument Add, while the
                                ' configuration tables below pass False as a second argument.
                                TableRecord.Add(TableRecord)

                            Next

                            For Each TableRecord In objData.DMHistory_
                                TableRecord.Add(TableRecord)

                            Next
                            For Each TableRecord In objData.Companies
                                TableRecord.Add(TableRecord, False)

                            Next
                            For Each TableRecord In objData.Locations
                                TableRecord.Add(TableRecord, False)

                            Next
                            For Each TableRecord In objData.Employees
                                TableRecord.Add(TableRecord, False)

                            Next
                            For Each TableRecord In objData.Ingredients
                                TableRecord.Add(TableRecord, False)

                            Next
                            For Each TableRecord In objData.Equipment_
                                TableRecord.Add(TableRecord, False)
                                Dim tempRecord As New SystemRecord
                                ' Stores this record's key and type on a fresh SystemRecord.
                                tempRecord.SetBaseEquipment(TableRecord.Key, TableRecord.EquipmentType) 'this is what we set in the SystemTable, which we thought would be simpler, when we put the BaseEquipment type in SystemTable
                                ' Database.BaseEquipment is re-read after every equipment record,
                                ' using the key that SystemRecord reports at that point.
                                SmartDeviceProject1.Database.BaseEquipment = SmartDeviceProject1.Database.BaseEquipment.ReadRecordByKey(SystemRecord.ReadBaseEquipmentKey)

                            Next
                            For Each TableRecord In objData.Pens
                                TableRecord.Add(TableRecord, False)

                            Next
                            For Each TableRecord In objData.Recipes
                                TableRecord.Add(TableRecord, False)

                            Next
                            For Each TableRecord In objData.RecipeIngredients
                                TableRecord.Add(TableRecord, False)

                            Next
                            For Each TableRecord In objData.Languages
                                TableRecord.Add(TableRecord, False)

                            Next

                            ' Pen daily history, period history, periods, feedings and alternates
                            ' are loaded only when FeedForeman is not active; in FeedForeman mode
                            ' only the system record is applied, through ForemanConfigUpdate.
                            If Not FeedForemanActive() Then
                                For Each TableRecord In objData.PenDailyHistory_
                                    TableRecord.Add(TableRecord)

                                Next
                                For Each TableRecord In objData.PenDailyFeedHistory_
                                    TableRecord.Add(TableRecord)

                                Next

                                For Each TableRecord In objData.Periods
                                    TableRecord.Add(TableRecord, False)

                                Next

                                For Each TableRecord In objData.PenFeedings
                                    TableRecord.Add(TableRecord, False)

                                Next
                                For Each TableRecord In objData.RecipeAlternates
                                    TableRecord.Add(TableRecord, False)

                                Next

                                Dim tempRecord As New SystemRecord
                                tempRecord.ConfigUpdate(objData.FFSystemRecord)
                            Else
                                Dim tempRecord As New SystemRecord
                                tempRecord.ForemanConfigUpdate(objData.FFSystemRecord)

                            End If
                            ' The file is deleted only after the commit and timestamp succeed. If
                            ' any earlier step throws, the file stays on the drive and the next
                            ' pass imports it again.
                            Call CommitDatabase()
                            Database.SystemTable.UpdateLastInboundPacketTime()
                            File.Delete("\Hard Disk" & strFileName)

                        End If
                    End If

                    ' Runs on every pass with the drive attached, whether or not a file was
                    ' imported.
                    Dim dirInfo As New DirectoryInfo(Database.HistoryPath)
                    If Not Directory.Exists("\Hard Disk\FWHistory") Then
                        Directory.CreateDirectory("\Hard Disk\FWHistory")
                    End If
                    For Each info As IO.FileInfo In dirInfo.GetFiles("*.xml")
                        ' Overwrites a same-named file already in FWHistory; the local file is
                        ' deleted only after its copy succeeds.
                        File.Copy(info.FullName, "\Hard Disk\FWHistory\" & info.Name, True)
                        File.Delete(info.FullName)
                    Next

                End If

            Catch exp As Exception
                ' Errors are logged only while the system is running, so failures during shutdown
                ' are not recorded; after logging, the loop continues with the next pass.
                If Database.SystemRunning Then
                    Database.ExceptionList.Add("Thumb Drive Monitor Exception / Potential Disk Space Issue " & exp.GetBaseException.ToString)
                End If

            End Try
        End While
    End Sub

End Class
