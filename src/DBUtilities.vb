' Shared helpers built around the in-memory tables held by Database. LoadDatabase reads every
' table file only when the stored version file matches DatabaseVersion. On a mismatch, or when any
' read throws, ClearDatabase wipes both the files and the tables. CommitDatabase writes the tables
' back and writes the version file only after every table write has returned. The clear helpers
' remove table files, feed history XML and current-load files, and they keep fed-drop and
' daily-reset data unless told otherwise. The remaining helpers append user actions to a per-day
' log, map codes to language terms, format HHMM integers and total pen counts.
Imports System
Imports System.Data
Imports System.Reflection
Imports System.Text
Imports System.IO

Public Class DBUtilities

    ''' <summary>
    ''' True when the shared employee table has at least one row, so a cleared or never-loaded
    ''' database reports False.
    ''' </summary>
    Public Shared Function ActiveDatabase() As Boolean

        ' see if a database exists
        '
        ActiveDatabase = Database.EmployeeTable.Count > 0

    End Function
    ''' <summary>
    ''' Takes the version from the assembly that contains the Database type, so it follows the build
    ''' rather than the DatabaseVersion constant.
    ''' </summary>
    Public Shared Function FWVersion() As String
        Return "Foreman " & GetType(Database).Assembly.GetName.Version.ToString

    End Function
    ''' <summary>
    ''' This text is what gets written to and compared against the version file.
    ''' </summary>
    Public Shared Function DBVersion() As String
        Return Database.DatabaseVersion
    End Function
    ''' <summary>
    ''' Builds one log line from the action and the object's public fields, found by reflection,
    ''' then hands it to the single-argument overload to write. Fields holding Nothing are skipped,
    ''' and so are value-type fields equal to their type's default (0, False). An object with Key 5,
    ''' Count 0 and Name "A" therefore logs as "action, Key: 5, Name: A". Non-null reference fields,
    ''' empty strings included, are always written, in the order GetFields returns them.
    ''' </summary>
    Public Shared Sub LogUserAction(ByVal action As String, ByVal activeObject As Object)

        Dim logString As New StringBuilder
        logString.Append(action)

        If Not (activeObject Is Nothing) Then

            Dim classFields() As FieldInfo = activeObject.GetType.GetFields

            For Each classField As FieldInfo In classFields
                Dim fieldValue As Object = classField.GetValue(activeObject)
                Dim classType As Type = classField.FieldType
                ' A new instance of a value type is its default value. Reference types have no
                ' such default, so Nothing is used and the Equals test below is skipped for them.
                Dim defaultObject As Object = If(classType.IsValueType, _
                    Activator.CreateInstance(classField.FieldType), Nothing)

                If fieldValue Is Nothing Then
                    Continue For                                ' not set
                Else
                    If defaultObject Is Nothing OrElse Not fieldValue.Equals(defaultObject) Then
                        logString.Append(", " & classField.Name & ": " & fieldValue.ToString)
                    End If
                End If

            Next
        End If

        LogUserAction(logString.ToString)

    End Sub
    ''' <summary>
    ''' Appends one line to a file named after today's date, so each day starts a new log. The
    ''' directory is created first because AppendText does not create missing directories. The file
    ''' is opened and closed on every call, so nothing stays open between actions.
    ''' </summary>
    Public Shared Sub LogUserAction(ByVal action As String)

        If Not Directory.Exists(Database.UserActionPath) Then
            Directory.CreateDirectory(Database.UserActionPath)
        End If

        Dim WriteLogFile As StreamWriter = File.AppendText(Database.UserActionPath & "\" _
            & DateTime.Now.ToString("yyyy-MM-dd") & "_UserActions.log")

        ' NOUSER stands in for the name whenever LoggedInUser is Nothing.
        WriteLogFile.WriteLine(DateTime.Now.ToString & ": " _
            & If(Database.LoggedInUser Is Nothing, "NOUSER", Database.LoggedInUser.FirstName & " " & Database.LoggedInUser.LastName) _
            & " - " & action)
        WriteLogFile.Close()
        WriteLogFile.Dispose()
        WriteLogFile = Nothing

    End Sub
    Public Shared Function FeedForemanActive() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Creates or overwrites the version file with the current DatabaseVersion. CommitDatabase
    ''' calls this last, after all the table writes.
    ''' </summary>
    Public Shared Sub WriteDBVersionFile()

        Dim writefile As New StreamWriter(Database.DatabasePath & "\" & Database.DBVersionFileName)
        writefile.WriteLine(DBVersion())
        writefile.Close()

    End Sub
    ''' <summary>
    ''' Returns False when the version file is missing or its first line differs from DBVersion; any
    ''' later lines are ignored. LoadDatabase clears the stored database on a False result.
    ''' </summary>
    Public Shared Function DBVersionFileMatch() As Boolean

        Dim ret As Boolean = False

        If File.Exists(Database.DatabasePath & "\" & Database.DBVersionFileName) Then
            Dim readfile As New StreamReader(Database.DatabasePath & "\" & Database.DBVersionFileName)
            If (readfile.ReadLine = DBVersion) Then
                ret = True
            End If
            readfile.Close()
        End If
        Return ret

    End Function
    ''' <summary>
    ''' Maps an equipment type code (MOBILE 22, STATIONARY 21, DELIVERY 20, WEIGHSCALE 24) to its
    ''' language term. Any other code, including 0, gets the Unknown term.
    ''' </summary>
    Public Shared Function EquipmentTypeTerm(ByVal EqType As Integer) As String

        Dim language As New Language
        Select Case EqType
            Case Database.MOBILE
                Return language.GetTerm(17, "Mobile")
            Case Database.STATIONARY
                Return language.GetTerm(18, "Stationary")
            Case Database.DELIVERY
                Return language.GetTerm(19, "Delivery")
            Case Database.WEIGHSCALE
                Return language.GetTerm(20, "WeighScale")
            Case Else
                Return language.GetTerm(21, "Unknown")
        End Select
    End Function

    ''' <summary>
    ''' Reads the logged-in user's adjustment method, so LoggedInUser must be set. Codes other than
    ''' the three adjust constants fall to the Unknown term.
    ''' </summary>
    Public Shared Function UserAdjustmentTerm() As String

        Dim language As New Language
        Select Case Database.LoggedInUser.AdjustmentMethod
            Case Database.DM_HEAD_ADJUST
                Return language.GetTerm(22, "DM/Head")
            Case Database.AF_HEAD_ADJUST
                Return language.GetTerm(23, "AF/Head")
            Case Database.AF_TOTAL_ADJUST
                Return language.GetTerm(24, "AF/Total")
            Case Else
                Return language.GetTerm(21, "Unknown")
        End Select
    End Function
    ''' <summary>
    ''' Names only the reserved equipment keys 1 to 3. Any other key returns the literal "Unknown"
    ''' without a language lookup.
    ''' </summary>
    Public Shared Function ReservedIDTerm(ByVal EqKey As Integer) As String

        Dim language As New Language
        Select Case EqKey
            Case Database.ALL_MOBILE_ID
                Return language.GetTerm(25, "All Mobiles")
            Case Database.ALL_STATIONARY_ID
                Return language.GetTerm(26, "All Stationary")
            Case Database.ALL_EQUIPMENT_ID
                Return language.GetTerm(27, "All Mixer ID's")
            Case Else
                Return "Unknown"
        End Select
    End Function

    ''' <summary>
    ''' Formats an HHMM integer as hh:mm, padding each half to two digits. For 930 the hours are
    ''' Int(9.3) = 9, padded to "09:", and the minutes are 930 Mod 100 = 30, giving "09:30". For 5
    ''' the result is "00:05".
    ''' </summary>
    Public Shared Function ShowHHMM(ByVal HHMMvalue As Integer) As String

        Dim TimeString As String = ""

        If HHMMvalue = 0 Then
            TimeString = "00:00"
        Else
            ' if less than 10 hours, add a zero
            ' if it is zero then add another zero
            If Int(HHMMvalue / 100) < 10 Then
                ' Format with "#" prints nothing for 0, so a zero hour part has to be written out
                ' directly.
                If Int(HHMMvalue / 100) = 0 Then
                    TimeString += "00:"
                Else
                    TimeString += "0" & Format(Int(HHMMvalue / 100), "#") + ":"
                End If
            Else
                TimeString += Format(Int(HHMMvalue / 100), "##") + ":"
            End If
            ' if less than 10 minutes, add a zero
            ' if it is a 0 then add a second 0
            If (HHMMvalue Mod 100) < 10 Then
                ' Same zero case as the hours: "#" would print an empty string for 0 minutes.
                If (HHMMvalue Mod 100) = 0 Then
                    TimeString += "00"
                Else
                    TimeString += "0" & Format(HHMMvalue Mod 100, "#")
                End If
            Else
                TimeString += Format((HHMMvalue Mod 100), "##")
            End If
        End If
        Return TimeString

    End Function

    Public Shared Function YorN(ByVal Bool As Boolean) As String

        Dim language As New Language
        If Bool = True Then
            Return language.GetTerm(97, "Yes")
        Else
            Return language.GetTerm(98, "No")
        End If
    End Function
    ''' <summary>
    ''' Sums the head count of every pen except the one whose key is CurrentPenKey, walking PenTable
    ''' by index. Pens 1, 2 and 3 with counts 10, 20 and 30 and CurrentPenKey 2 give 40. A key that
    ''' matches no pen gives the total of all pens, and an empty table gives 0. No return type is
    ''' declared, so the result comes back as Object.
    ''' </summary>
    Public Shared Function CowTotal(ByVal CurrentPenKey As Integer)

        Dim index As Integer = 0
        Dim CowCount As Integer = 0
        Dim testPen As New Pen

        While index < Database.PenTable.Count
            testPen = testPen.ReadRecordByIndex(index)
            If testPen.Key <> CurrentPenKey Then
                CowCount += testPen.Count
            End If
            index += 1
        End While
        CowTotal = CowCount
    End Function

    ''' <summary>
    ''' On first run this only creates the data directory and loads nothing. Otherwise it loads
    ''' every table when the version file matches, and clears the stored data on a mismatch or any
    ''' read failure. The history, drop history and XML error directories are created afterwards in
    ''' every case.
    ''' </summary>
    Public Shared Sub LoadDatabase()

        Dim databaseDirectory As New DirectoryInfo(Database.DatabasePath)
        Dim historyDirectory As New DirectoryInfo(Database.HistoryPath)
        Dim dropHistoryDirectory As New DirectoryInfo(Database.DropHistoryPath)
        Dim xmlErrorDirectory As New DirectoryInfo(Database.XmlErrorPath)

        If databaseDirectory.Exists = False Then
            databaseDirectory.Create()
        Else

            ' see if we have the current version
            '
            If DBVersionFileMatch() = True Then
                Try
                    DailyReset.ReadTable()
                    PenCountHistory.ReadTable()
                    PenDailyHistory.ReadTable()
                    PenPeriodHistory.ReadTable()
                    DMHistory.ReadTable()
                    Company.ReadTable()
                    Location.ReadTable()
                    Period.ReadTable()
                    Employee.ReadTable()
                    Equipment.ReadTable()
                    FeedScript.ReadTable()
                    Ingredient.ReadTable()
                    Pen.ReadTable()
                    Recipe.ReadTable()
                    RecipeIngredient.ReadTable()
                    RecipeAlternate.ReadTable()
                    Language.ReadTable()
                    Message.ReadTable()
                    FeedDropped.ReadTable()

                    ' The base equipment record is looked up only when the system table was read;
                    ' otherwise BaseEquipment keeps whatever it held before.
                    If SystemRecord.ReadTable Then
                        Database.BaseEquipment = Database.BaseEquipment.ReadRecordByKey(SystemRecord.ReadBaseEquipmentKey)
                    End If

                    ' Runs only after all tables above are read. Failures here are caught and
                    ' ignored, so they never reach the outer handler that clears the database.
                    Try
                        FeedScript.SetForeignValues()
                        RecipeIngredient.SetForeignValues()
                    Catch ex As Exception

                    End Try


                Catch ex As Exception
                    'If we have an error loading a table, assume originally installed 7.5.12/7.5.13
                    'version database is invalid and clear the database. Need to re-import from FW
                    ClearDatabase(True)
                    DialogForm.ShowModalMessage("Error in database. Please re-import from FeedWatch")
                End Try
            Else

                ' on first load after upgrading to any 7.5.x version load
                ' , need to delete the old database and set the version file
                ' to the current version
                '
                ClearDatabase(True)
            End If
        End If

        If historyDirectory.Exists = False Then
            historyDirectory.Create()
        End If

        If dropHistoryDirectory.Exists = False Then
            dropHistoryDirectory.Create()
        End If

        If xmlErrorDirectory.Exists = False Then
            xmlErrorDirectory.Create()
        End If

    End Sub

    ''' <summary>
    ''' File.Delete does not throw when CurrentLoad.xml is absent. GetFiles, however, throws if the
    ''' drop history directory does not exist.
    ''' </summary>
    Public Shared Sub ClearCurrentLoadFiles()

        Dim dropHistoryDirectory As New DirectoryInfo(Database.DropHistoryPath)
        For Each xmlFile As FileInfo In dropHistoryDirectory.GetFiles("*.xml")
            xmlFile.Delete()
        Next

        File.Delete(Database.DatabasePath & "\" & "CurrentLoad.xml")

    End Sub

    ''' <summary>
    ''' Only the XML files go; the history directory itself is kept.
    ''' </summary>
    Public Shared Sub ClearFeedHistoryFiles()

        Dim historyDirectory As New DirectoryInfo(Database.HistoryPath)
        For Each xmlFile As FileInfo In historyDirectory.GetFiles("*.xml")
            xmlFile.Delete()
        Next

    End Sub

    ''' <summary>
    ''' Empties the fed-drop and daily-reset tables in memory, deletes their files, and then clears
    ''' the current-load files, so fed data and in-progress load data are removed together.
    ''' </summary>
    Public Shared Sub ClearFeedDroppedTable()

        Database.FeedDroppedTable.Clear()

        File.Delete(Database.DatabasePath & "\" & Database.FeedDroppedTableFileName)

        Database.DailyResetTable.Clear()
        File.Delete(Database.DatabasePath & "\" & Database.DailyResetTableFileName)

        ClearCurrentLoadFiles()

    End Sub

    ''' <summary>
    ''' Deletes every .db file in the data directory except the fed-drop and daily-reset files; the
    ''' version file is among those deleted. The fed-drop and daily-reset data are dropped only when
    ''' ClearFeedings is True. With the version file gone, the next LoadDatabase clears again unless
    ''' CommitDatabase has written it back first.
    ''' </summary>
    Public Shared Sub ClearDatabase(ByVal ClearFeedings As Boolean)

        Dim databaseDirectory As New DirectoryInfo(Database.DatabasePath)

        For Each tableFile As FileInfo In databaseDirectory.GetFiles("*.db")
            If (tableFile.Name <> Database.FeedDroppedTableFileName) And (tableFile.Name <> Database.DailyResetTableFileName) Then
                tableFile.Delete()
            End If
        Next

        ' DailyResetTable and FeedDroppedTable are left alone here; ClearFeedDroppedTable empties
        ' them when ClearFeedings asks for it.
        Database.PenCountHistoryTable.Clear()
        Database.PenDailyHistoryTable.Clear()
        Database.PenPeriodHistoryTable.Clear()
        Database.DMHistoryTable.Clear()
        Database.CompanyTable.Clear()
        Database.LocationTable.Clear()
        Database.PeriodTable.Clear()
        Database.PenTable.Clear()
        Database.EmployeeTable.Clear()
        Database.EquipmentTable.Clear()
        Database.FeedScriptTable.Clear()
        Database.IngredientTable.Clear()
        Database.RecipeTable.Clear()
        Database.RecipeIngredientTable.Clear()
        Database.RecipeAlternateTable.Clear()
        Database.LanguageTable.Clear()
        Database.MessageTable.Clear()

        ' set default values, will get written out on first commit
        '
        SystemRecord.InitTable()

        If ClearFeedings Then ClearFeedDroppedTable()
        ClearFeedHistoryFiles()
        ClearCurrentLoadFiles()
        ' The equipment table is now empty, so the base equipment no longer carries a key from it.
        Database.BaseEquipment.Key = 0

    End Sub

    ''' <summary>
    ''' Empties one in-memory table chosen by its numeric table ID; the .db files are not touched
    ''' here. IDs not listed, such as 1 or 14, and also 16, leave every table as it is.
    ''' </summary>
    Public Shared Sub ClearDatabaseTable(ByVal TableID As Integer)

        ' This is the table ID from the flashprom.h
        '  #define XML_COMPANY	             		     	0
        '  #define XML_LOCATION        	 		     	2
        '  #define XML_PERIOD	                 		    3
        '  #define XML_PEN_COUNTHISTORY     		     	4
        '  #define XML_PEN_DAILYHISTORY	         	    5
        '  #define XML_PEN_PERIODHISTORY    		     	6
        '  #define XML_DM_HISTORY	             		    7
        '  #define XML_EMPLOYEE	              		   	8
        '  #define XML_RECIPE_ALTERNATES    		     	9
        '  #define XML_EQUIPMENT	                     	13
        '  #define XML_FEED_SCRIPT                    	15
        '  #define XML_LANGUAGE	                      	17
        '  #define XML_INGREDIENT	                      	18
        '  #define XML_PEN                      		    19
        '  #define XML_RECIPE                		     	20
        '  #define XML_RECIPE_INSTRUCTION   		     	21
        '  #define XML_SYSTEM                   		    16

        Select Case TableID
            Case 0
                Database.CompanyTable.Clear()
            Case 2
                Database.LocationTable.Clear()
            Case 3
                Database.PeriodTable.Clear()
            Case 4
                Database.PenCountHistoryTable.Clear()
            Case 5
                Database.PenDailyHistoryTable.Clear()
            Case 6
                Database.PenPeriodHistoryTable.Clear()
            Case 7
                Database.DMHistoryTable.Clear()
            Case 8
                Database.EmployeeTable.Clear()
            Case 9
                Database.RecipeAlternateTable.Clear()
            Case 13
                Database.EquipmentTable.Clear()
            Case 15
                Database.FeedScriptTable.Clear()
            Case 17
                Database.LanguageTable.Clear()
            Case 18
                Database.IngredientTable.Clear()
            Case 19
                Database.PenTable.Clear()
            Case 20
                Database.RecipeTable.Clear()
            Case 21
                Database.RecipeIngredientTable.Clear()
            Case 16
                'nothing to do here.
        End Select
    End Sub

    ''' <summary>
    ''' Writes the tables in this order and the version file last. The daily-reset, fed-drop and
    ''' message tables are not written here.
    ''' </summary>
    Public Shared Sub CommitDatabase()

        Company.WriteTable()
        Location.WriteTable()
        Period.WriteTable()
        PenCountHistory.WriteTable()
        PenDailyHistory.WriteTable()
        PenPeriodHistory.WriteTable()
        DMHistory.WriteTable()
        Employee.WriteTable()
        RecipeAlternate.WriteTable()
        Equipment.WriteTable()
        FeedScript.WriteTable()
        Language.WriteTable()
        Ingredient.WriteTable()
        Pen.WriteTable()
        Recipe.WriteTable()
        RecipeIngredient.WriteTable()
        RecipeAlternate.WriteTable()
        SystemRecord.WriteTable()
        WriteDBVersionFile()

    End Sub

End Class
