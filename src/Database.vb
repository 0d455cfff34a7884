''' <summary>
''' Holds the program's shared state as Shared members. These include fixed paths and .db file names
''' for the stored tables, and code constants that DBUtilities turns into language terms. They also
''' include the in-memory tables that DBUtilities loads, clears and commits, and the current user,
''' company and base equipment. The database version constant ties the stored files to this build
''' through the version file checked at load.
''' </summary>
Public Class Database

    Public Const SystemTarget As String = "Foreman"
    Public Shared LogOutTimer As Integer = 0
    Public Shared KeypadValue As Single = 0
    Public Shared KeypadString As String
    Public Const F1Key As Integer = 112
    Public Const F2Key As Integer = 113
    Public Const F3Key As Integer = 114

    ''' <summary>
    ''' Written to and compared with the version file. Changing it makes the next LoadDatabase clear
    ''' the stored database.
    ''' </summary>
    Public Const DatabaseVersion As String = "v1.11"

    ''' <summary>
    ''' Equipment type codes named by DBUtilities.EquipmentTypeTerm.
    ''' </summary>
    Public Const MOBILE As Integer = 22
    Public Const STATIONARY As Integer = 21
    Public Const DELIVERY As Integer = 20
    Public Const WEIGHSCALE As Integer = 24

    ''' <summary>
    ''' Reserved equipment keys named by DBUtilities.ReservedIDTerm.
    ''' </summary>
    Public Const ALL_MOBILE_ID As Integer = 1
    Public Const ALL_STATIONARY_ID As Integer = 2
    Public Const ALL_EQUIPMENT_ID As Integer = 3

    ''' <summary>
    ''' Adjustment method codes matched against the logged-in user by
    ''' DBUtilities.UserAdjustmentTerm.
    ''' </summary>
    Public Const AF_HEAD_ADJUST As Integer = 69
    Public Const DM_HEAD_ADJUST As Integer = 68
    Public Const AF_TOTAL_ADJUST As Integer = 67

    Public Const US_DATE As Integer = 191
    Public Const EU_DATE As Integer = 192
    Public Const CHINA_DATE As Integer = 193

    Public Const LOAD_OPTIMIZE As Boolean = False
    Public Const DROP_OPTIMIZE As Boolean = True
    Public Const OPEN_ENDED As Boolean = False
    Public Const CLOSED_LOOP As Boolean = True

    Public Shared SystemRunning As Boolean
    Public Shared ExceptionList As New List(Of String)

    Public Const DatabasePath As String = "\ALNEREX_DRV3\VAS\FWData"
    Public Const HistoryPath As String = "\ALNEREX_DRV3\VAS\FWHistory"
    Public Const DropHistoryPath As String = "\ALNEREX_DRV3\VAS\FWDropHistory"
    Public Const XmlErrorPath As String = "\ALNEREX_DRV3\VAS\FWXmlErrors"
    Public Const UserActionPath As String = "\ALNEREX_DRV3\VAS\FWUserActions"
    Public Const ThumbDrivePath As String = "\Hard Disk"

    ''' <summary>
    ''' Ends in .db, so ClearDatabase deletes it along with the table files.
    ''' </summary>
    Public Const DBVersionFileName As String = "DBVersion.db"
    Public Const DailyResetTableFileName As String = "DailyResetFile.db"
    Public Const SystemTableFileName As String = "SystemFile.db"
    Public Const PenCountHistoryTableFileName As String = "PenCountHistoryFile.db"
    Public Const PenDailyHistoryTableFileName As String = "PenDailyHistoryFile.db"
    Public Const PenPeriodHistoryTableFileName As String = "PenPeriodHistoryFile.db"
    Public Const DMHistoryTableFileName As String = "DMHistoryFile.db"
    Public Const CompanyTableFileName As String = "CompanyFile.db"
    Public Const LocationTableFileName As String = "LocationFile.db"
    Public Const PeriodTableFileName As String = "PeriodFile.db"
    Public Const PenTableFileName As String = "PenFile.db"
    Public Const EmployeeTableFileName As String = "EmployeeFile.db"
    Public Const EquipmentTableFileName As String = "EquipmentFile.db"
    Public Const FeedScriptTableFileName As String = "FeedScriptFile.db"
    Public Const IngredientTableFileName As String = "IngredientFile.db"
    Public Const RecipeTableFileName As String = "RecipeFile.db"
    Public Const RecipeAlternateTableFileName As String = "RecipeAlternateFile.db"
    Public Const RecipeIngredientTableFileName As String = "RecipeIngredientFile.db"
    Public Const LanguageTableFileName As String = "LanguageFile.db"
    Public Const MessageTableFileName As String = "MessageFile.db"
    ''' <summary>
    ''' Together with DailyResetTableFileName, the only .db files ClearDatabase keeps;
    ''' ClearFeedDroppedTable deletes both.
    ''' </summary>
    Public Const FeedDroppedTableFileName As String = "FeedDroppedFile.db"

    Public Const LogOutResetTime As Integer = 900               ' Logout if no activity for 15 minutes

    Public Const FWEmptyString As String = "0"                  ' used to reset string during keypad entry

    ' Basic Database Elements
    '

    Public Shared LoggedInUser As New Employee
    Public Shared LoggedInCompany As New Company
    ''' <summary>
    ''' Replaced on load by the equipment record whose key the system table holds; ClearDatabase
    ''' sets its key to 0.
    ''' </summary>
    Public Shared BaseEquipment As New Equipment

    ' Database Tables
    '
    Public Shared SystemTable As New SystemRecord
    ''' <summary>
    ''' Each table is an untyped ArrayList shared across the program. DBUtilities empties these same
    ''' instances in place with Clear rather than replacing them.
    ''' </summary>
    Public Shared DailyResetTable As New ArrayList
    Public Shared PenCountHistoryTable As New ArrayList
    Public Shared PenDailyHistoryTable As New ArrayList
    Public Shared PenPeriodHistoryTable As New ArrayList
    Public Shared DMHistoryTable As New ArrayList
    Public Shared CompanyTable As New ArrayList
    Public Shared LocationTable As New ArrayList
    Public Shared PeriodTable As New ArrayList
    Public Shared PenTable As New ArrayList
    Public Shared EmployeeTable As New ArrayList
    Public Shared EquipmentTable As New ArrayList
    Public Shared FeedScriptTable As New ArrayList
    Public Shared IngredientTable As New ArrayList
    Public Shared RecipeTable As New ArrayList
    Public Shared RecipeAlternateTable As New ArrayList
    Public Shared RecipeIngredientTable As New ArrayList
    Public Shared LanguageTable As New ArrayList
    Public Shared MessageTable As New ArrayList
    Public Shared FeedDroppedTable As New ArrayList

    Dim TestScriptList As List(Of LoadScripter.TestScript)

    ' Temperary tables
    Public Shared ActiveLoad As New ActiveLoadRecord
    ''' <summary>
    ''' ClearDatabase and ClearDatabaseTable leave these load lists untouched.
    ''' </summary>
    Public Shared LoadIngredientList As New List(Of MixIngredient)
    Public Shared LoadDropList As New List(Of MixDrop)
    Public Shared PenLoadList As New List(Of Integer)

End Class
