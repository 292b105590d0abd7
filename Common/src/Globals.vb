' Keeps the program-wide state in shared fields and supplies shared helpers for formatting,
' checking identifiers, bilingual text, folder setup, error logging and building the lists of
' table names. The shared constructor runs before any member is first used: it decides whether
' this install is a network node and fixes the base and system-settings folders. ReadT4NetPaths
' then fills the per-user folders from the ini settings, and SetWritableT4NetPaths checks each one
' can be written, falling back to a folder under BaseT4Directory when it cannot. Table names flow
' from LoadTableNamesAll, which fills the master *All lists, into LoadTableNames, which copies
' them into the run-time lists and drops slips the data file or the licence lacks. The DoesTable*
' helpers share the DoesTableExistTryWithPass flag, so a password mode that worked on one call is
' used first on the next.
Option Explicit On

Imports System
Imports System.Collections
Imports System.Globalization
Imports System.Data
Imports System.IO
Imports System.Threading
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Every member is Shared except EF_IsMissing, so callers reach them as Globals.Name without
''' creating an instance.
''' </summary>
Public Class Globals

#Region "Constants"
    ''' <summary>
    ''' IsValidData switches on this value. Only Money, Sin, NEQ, QuebecFilerID, BusinessNumber15,
    ''' SinOrBusinessNumber15, SinOrBnOrTrust and T5FilerID get a real check there;
    ''' Money_AllowNegative and every other value, including all of the 200-range names, pass.
    ''' </summary>
    Public Enum BoxType
        PositiveInteger = 0
        Text = 1
        Money = 2
        Sin = 3
        Int = 4
        PostiveIntegerBlankZero = 5
        PhoneNumber = 6
        BusinessNumber15 = 7
        AreaCode = 8
        Money_AllowNegative = 9
        PositiveIntegerText = 10
        Decimal4 = 11
        DateField = 12
        SinOrBusinessNumber15 = 13
        Letters_AtoZ = 14
        Decimal8 = 15
        MediumDate = 16
        SinOrBnOrTrust = 17
        T5FilerID = 100
        QuebecFilerID = 101
        NEQ = 102
        DateFieldYYYYMMMDD = 103
        TextWithNoAssociatedDataField = 104
        DateFieldYYYYMMDD = 105
        RLSerial = 106
        DateFieldMMDD = 107
        DollarsOnly = 108
        DollarsOnly_AllowNegative = 109
        ' Names the screens, labels and data-entry classes use; FormatMaster formats each. A name
        ' for a type that the screen metadata gives by number has that type's value, so the
        ' boxes' key filters and checks (DynamicTextBox) run for it.
        _DATEY = 200
        _INTEGER = 201
        _MONEY = 202
        Alpha17 = 203
        Box = 204
        BT_ALPHA = 205
        BT_CALCULATED = 206
        BT_CHECKEDBOX = 207
        BT_DATE = 208
        bt_dateEnglish = 209
        BT_DATETEXT = 210
        BT_DOLLAR = 211
        BT_DYNAMICCHECKBOX = 212
        BT_FOREIGNADDRESS = 213
        BT_GENDER = 214
        bt_INTEGER = 215
        BT_NUMERIC = 216
        BT_PROVINCE = 217
        BT_SSN = 218
        BT_TAXYEAR = 219
        Character = 220
        Clear = 221
        ctdate = 222
        ctdate2 = 223
        ctrender = 224
        [Currency] = 225
        CurrencyBox = 226
        [Date] = 227
        DateBox = 228
        Dated = 229
        DateDecrement = 230
        DateEFT = 231
        DateEntry = 232
        DateIncrement = 233
        [DECIMAL] = 234
        Digits = 235
        Dollar = 236
        eDate = 237
        Elm_Number = 238
        Elm_RichTextString = 239
        Elm_State = 240
        Elm_String = 241
        hh_sep_mm_sep_ss_AMPM = 242
        hidden = 243
        [integer] = 244
        ''' <summary>
        ''' integerEntryBox has the value 0, the same as PositiveInteger, so a Select Case on
        ''' BoxType cannot tell the two apart. In the 200 range no name takes 245, 249, 251, 261 or
        ''' 262, because the aliases here take those places.
        ''' </summary>
        integerEntryBox = PositiveInteger
        LongInteger2 = 246
        MixedCharsAndDigits = 247
        mm_dd_cc_yy = 248
        moneyEntryBox = Money
        moneyEntryCombo = 250
        moneyEntryComboKeyed = Money_AllowNegative
        monthEntryComboInt = 252
        monthEntryComboIntKeyed = 253
        monthEntryComboKeyed = 254
        mthOnlyBox = 255
        mthOnlySdx = 256
        mthOnlySdx2 = 257
        mthOnlySdxIntKeyed = 258
        NonNegativePercent = 259
        Numeric_Text_box = 260
        phoneno = PhoneNumber
        PosOrNegInteger = Int
        ShortDate = 263
        StringMDY = 264
        Text2 = 265
        textKeyed = 266
        textRW = 267
        txt2Qty = 268
        txtDateBox = 269
        tYear_m_yyyy = 270
        unDefinedNumber = 271
        unDefinedText = 272
        Uneditable_text = 273
        UnformattedDate = 274
        year4 = 275
    End Enum

    ''' <summary>
    ''' Every name has the value 0 or 1, so code that compares against this enum sees only two
    ''' cases: Open, LeaveOpen and MainConnection, for example, are all equal to 1.
    ''' </summary>
    Public Enum ConnectionAction
        DefaultAction = 0   ' Vs this, it will open and close the connection per the follow code
        LeaveConnectionOpen = 1
        ' The names callers pass: each is one of the two above.
        None = 0
        AdoDefault = 0
        [Nothing] = 0
        Immediate = 0
        KeepSilent = 0
        CloseConnection = 0
        CloseAfterExec = 0
        ActionNew_Close = 0
        OpenExecuteClose = 0
        DontOpenCloseConnection = 0
        Open = 1
        OpenConnection = 1
        OpenAndLeaveOpen = 1
        LeaveOpen = 1
        LoadExisting = 1
        MainConnection = 1
        ManageSQLConnection = 1
    End Enum

    ''' <summary>
    ''' The underscore names and the Sync names are two sets for the same four values (1, 2, 10 and
    ''' 12), so SyncOneField equals _replaceMeChangedFieldOnly, SyncSelected equals
    ''' _replaceOthersAllFields, and so on.
    ''' </summary>
    Public Enum SyncTypes
        _replaceMeChangedFieldOnly = 1
        _replaceMeAllFields = 2
        _replaceOthersIdentifierOnly = 10
        _replaceOthersAllFields = 12
        SyncOneField = 1
        SyncAll = 2
        SyncIdentifier = 10
        SyncSelected = 12
    End Enum

    ''' <summary>
    ''' A page number with a meaning of its own in RemoteClass.OpenFormRequest: the form is asked
    ''' to offer its slip sort order (a summary's sort option).
    ''' </summary>
    Public Enum Navigation
        SortSlipsRequested = -2
    End Enum

    Public Const XEFSPACER As Integer = 0
    ''' <summary>
    ''' Declared without a type, so it is an Object holding a Boolean. LoadTableNamesAll combines it
    ''' with T3SchedulesON and converts the result with CBool, so it must be set before that call
    ''' for the four spare schedules to be listed.
    ''' </summary>
    Public Shared SpareFormsOn = False
    ''' <summary>
    ''' Within this class only LoadTableNamesAll reads it. When it is true, the provincial and
    ''' numbered T3 schedule tables join ScheduleTablesT3All, so it has to be set before
    ''' LoadTableNamesAll or ReloadTableNames runs.
    ''' </summary>
    Public Shared T3SchedulesON = False
    Public Shared T5013GBFieldList As New ArrayList
    Public Shared T5013GBFieldList2 As New ArrayList
    Public Shared DoNotCloseConnectionOnCreateDataSet As Boolean

    Public Const SurnameTag As String = "~ [Surname]"
    Public Const CorporationNameTag As String = "~ [Name]"

    ' Folder names
    Public Const FolderDefaultData As String = "Data"
    ''' <summary>
    ''' These folder names are also the keys that ReadT4NetPaths looks up in the [Paths] section of
    ''' the ini files, and they match the folder names it uses to build the default paths.
    ''' </summary>
    Public Const FolderUserSettings As String = "User Settings"
    Public Const FolderSystemSettings As String = "System Settings"
    Public Const FolderPDFOutput As String = "PDF Output"
    Public Const FolderXMLOutput As String = "XML Output"
    Public Const FolderBackup As String = "Backups"

    ' File names
    Public Const T4NetPathsIniFileName As String = "T4Net Paths.ini"
    Public Const SystemSettingsIniFileName As String = "T4Net 2012.ini"
    Public Const UserSettingsDB As String = "UserSettings.mdb"

    ' Application names
    Public Const ApplicationNameThisYear As String = "GarneDex eForms 2012"
    Public Const ApplicationNameLastYear As String = "T4 TimeSaver 2011"
    Public Const ApplicationName2YearsAgo As String = "T4 TimeSaver.NET 2010"
    Public Const ErrorLogFilename As String = "ErrorLog.txt"
    Public Const InformalAppName As String = "GarneDex eForms"
    Public Const InformalAppNameFancy As String = "GarneDex eFORMS"

    ''' <summary>
    ''' This value is also one of the numbers EF_MissingNum returns, so changing it changes that
    ''' list as well.
    ''' </summary>
    Public Const MaxTabStops As Integer = 52

    ' Filing status codes
    Public Const StatusNotRequired As String = ""
    ''' <summary>
    ''' FilingStatusDescription maps the same five literals, the empty one included, to bilingual
    ''' labels; any other code gets an empty description.
    ''' </summary>
    Public Const StatusNeedReturn As String = "N"
    Public Const StatusEntered As String = "E"
    Public Const StatusChecked As String = "C"
    Public Const StatusFiled As String = "F"

    ' Filing status colours
    Public Shared ColorNotRequired As Color = Color.White
    ''' <summary>
    ''' Each colour pairs with the status code of the same suffix above, from ColorNotRequired for
    ''' the empty code to ColorFiled for "F".
    ''' </summary>
    Public Shared ColorNeedReturn As Color = Color.IndianRed
    Public Shared ColorEntered As Color = Color.Khaki
    Public Shared ColorChecked As Color = Color.LightGreen
    Public Shared ColorFiled As Color = Color.LightGray

    ''' <summary>
    ''' EF returns the English text only when this is exactly "E". Any other value, not only "F",
    ''' selects the French text whenever one is given.
    ''' </summary>
    Public Shared UILanguage As String = "E"
    Public Shared DataEntryScreensPointer As Object
    ''' <summary>
    ''' DoesTableExist and DoesTableExist2 both flip this flag on a password error and retry once.
    ''' The flag keeps its new value, so the next call opens a password-protected file in the right
    ''' mode on the first try.
    ''' </summary>
    Public Shared DoesTableExistTryWithPass As Boolean

#End Region


#Region "Initialization"

    ' Static Constructor
    Shared Sub New()

        ' Get network base directory from local NetworkPath.ini file
        ' (if one exists) else use Windows standard
        Dim BaseT4NetPathAs As String = ""
        ' The shared constructor runs once, after all shared field initializers. That is why
        ' AppHomeDir, which is declared further down, is already set when MyDataDir is built
        ' below.
        Dim NetworkIniFile As String = Application.StartupPath & "\NetworkPath.ini"

        ' If NetworkPath.ini is absent, or its PATH entry does not lead to a folder holding
        ' T4N.exe, IsNetworkNode stays False and the Windows per-machine and per-user folders are
        ' used instead.
        If File.Exists(NetworkIniFile) Then
            Dim NetIniFile As New IniFile(NetworkIniFile, True)
            BaseT4NetPathAs = NetIniFile.GetSetting("NETWORK", "PATH").Trim
            ' A trailing backslash is added so that the file and folder names appended below form
            ' valid paths; an empty PATH entry becomes just "\".
            If BaseT4NetPathAs.EndsWith("\") = False Then BaseT4NetPathAs += "\"

            If File.Exists(BaseT4NetPathAs & "T4N.exe") Then
                IsNetworkNode = True
            End If
        End If


        ' On a network node, both the base folder and System Settings sit under the shared path.
        ' Otherwise System Settings goes under the all-users application data folder and the base
        ' folder under the user's Documents (Personal) folder.
        If IsNetworkNode Then
            BaseT4Directory = BaseT4NetPathAs
            SystemSettingsDir = BaseT4NetPathAs & "System Settings\"
        Else
            SystemSettingsDir = (Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\GarneDex eForms 2012\System Settings\")
            BaseT4Directory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GarneDex eForms 2012\"
        End If

        ' CreateDirectory does nothing when the folder already exists. If the folder cannot be
        ' created, the exception escapes the type initializer, and every later use of Globals
        ' fails with a TypeInitializationException.
        Directory.CreateDirectory(SystemSettingsDir)    ' ensure System Settings directory always available 


        ' My Data Directory
        MyDataDir = Replace(AppHomeDir, "Win32_PT\bin\", "")
        ' Together with the line above, this strips build-output folders from the start-up path:
        ' C:\App\Win32_PT\bin\Debug\ loses "Win32_PT\bin\" to give C:\App\Debug\, then loses
        ' "Debug\" to give C:\App\, and ends as C:\App\MyData\. Each Replace removes every
        ' occurrence, not only a trailing one.
        MyDataDir = Replace(MyDataDir, "Debug\", "")
        MyDataDir = Replace(MyDataDir, "Release\", "")
        MyDataDir += "MyData\"

    End Sub
#End Region

#Region "Directories and Files"

    ''' <summary>
    ''' This is the start-up folder with a trailing backslash. Every path in this region is built on
    ''' it, so all of them point inside the install folder.
    ''' </summary>
    Public Shared ReadOnly AppHomeDir As String = Application.StartupPath & "\"
    Public Shared ReadOnly MetadataDir As String = AppHomeDir & "DB\"

    Public Shared ReadOnly PDFFormsDir As String = AppHomeDir & "DB\PDFForms\"
    Public Shared ReadOnly TemplatesDir As String = AppHomeDir & "DB\Templates\"

    Public Shared ReadOnly XmlSchemaDir08 As String = AppHomeDir & "DB\XMLSchema08\"

    ''' <summary>
    ''' The 09, 10 and 11 schema fields, for both the XML and the RQ schemas, point to one shared
    ''' folder; only the 08 entries have folders of their own.
    ''' </summary>
    Public Shared ReadOnly XmlSchemaDir09 As String = AppHomeDir & "DB\XMLSchema\"
    Public Shared ReadOnly XmlSchemaDir10 As String = AppHomeDir & "DB\XMLSchema\"
    Public Shared ReadOnly XmlSchemaDir11 As String = AppHomeDir & "DB\XMLSchema\"
    Public Shared XMLYEAR As String = "11"
    Public Shared XMLYEARRL As String = "11"

    Public Shared ReadOnly XmlSchemaDirRL08 As String = AppHomeDir & "DB\RQSchema08\"

    Public Shared ReadOnly XmlSchemaDirRL09 As String = AppHomeDir & "DB\RQSchema\"
    Public Shared ReadOnly XmlSchemaDirRL10 As String = AppHomeDir & "DB\RQSchema\"
    Public Shared ReadOnly XmlSchemaDirRL11 As String = AppHomeDir & "DB\RQSchema\"

    Public Shared ReadOnly T4NHelpFile As String = AppHomeDir & "DB\eForms.chm"

#End Region

#Region "Year Specific Stuff"


#End Region

#Region "Important objects and paths"

    ''' <summary>
    ''' This is captured when the class is first used, from whichever thread touches it first.
    ''' SetCultureToUser and SetUICultureToUser both restore this value, so the UI culture is set
    ''' back to this formatting culture, not to the start-up UI culture.
    ''' </summary>
    Public Shared ReadOnly StartupCulture As CultureInfo = Thread.CurrentThread.CurrentCulture

    ''' <summary>
    ''' Only the shared constructor sets this, and it always ends in a backslash. Every
    ''' writable-folder default in ReadT4NetPaths and every alternate in SetWritableT4NetPaths is
    ''' built from it.
    ''' </summary>
    Public Shared ReadOnly BaseT4Directory As String

    Public Shared ReadOnly IsNetworkNode As Boolean

    ''' <summary>
    ''' This always ends in a backslash, and the folder exists once the shared constructor has run.
    ''' </summary>
    Public Shared SystemSettingsDir As String

    ''' <summary>
    ''' UserSettingsDir and the four folders below are Nothing until ReadT4NetPaths runs, and
    ''' SetWritableT4NetPaths may then replace any of them with an alternate. ErrorLogPathName and
    ''' ErrorLogDir are built on UserSettingsDir, so logging before ReadT4NetPaths gives a path
    ''' relative to the current directory.
    ''' </summary>
    Public Shared UserSettingsDir As String
    Public Shared DefaultDataDir As String
    Public Shared PDFOutputDir As String
    Public Shared XmlOutputDir As String
    Public Shared ReadOnly MyDataDir As String
    Public Shared BackupDir As String

    ' Used with the lock file to keep this program instance from locking an already-locked db
    Public Shared DBLockFile As FileStream
    Public Shared CurrentCompanyLockedWhen As DateTime
    Public Shared CurrentXMLLockedWhen As DateTime

    Public Shared IsConfigureDbEnabled As Boolean

    ''' <summary>
    ''' LoadTableNamesAll fills this with the slips every version keeps. LoadTableNames never
    ''' removes these, and SayLiteReturns lists them in its message.
    ''' </summary>
    Public Shared SlipTablesRequired As New ArrayList
    ''' <summary>
    ''' LoadTableNames rebuilds this and the run-time lists below from the matching *All lists,
    ''' minus the slips that the version or the data file lacks.
    ''' </summary>
    Public Shared SlipTables As New ArrayList
    Public Shared DataTables As New ArrayList
    Public Shared AllTables As New ArrayList
    Public Shared ReturnTypes As New ArrayList
    Public Shared MMTypes As New ArrayList
    Public Shared ScheduleTablesT5013 As New ArrayList
    Public Shared ScheduleTablesR15 As New ArrayList
    Public Shared ScheduleTablesT3 As New ArrayList
    Public Shared ScheduleTablesR16 As New ArrayList

    ''' <summary>
    ''' LoadTableNamesAll fills these master lists by appending, and it clears only
    ''' SlipTablesRequired. They must therefore be emptied before each call, as ReloadTableNames
    ''' does, or every entry appears twice.
    ''' </summary>
    Public Shared SlipTablesAll As New ArrayList
    Public Shared DataTablesAll As New ArrayList
    Public Shared AllTablesAll As New ArrayList
    Public Shared ReturnTypesAll As New ArrayList
    Public Shared MMTypesAll As New ArrayList
    Public Shared ScheduleTablesT5013All As New ArrayList
    Public Shared ScheduleTablesR15All As New ArrayList
    Public Shared ScheduleTablesT3All As New ArrayList
    Public Shared ScheduleTablesR16All As New ArrayList
    ''' <summary>
    ''' This holds the return types the current version is licensed for, whether or not the data
    ''' file has their tables. LoadTableNames does not trim it.
    ''' </summary>
    Public Shared ReturnTypesAllForVersion As New ArrayList

    Public Shared UserName As String
    Public Shared CurrentCompanyNumber As String
    ''' <summary>
    ''' DoesTableExist, DoesTableExist2, DoesFieldExist and ReloadTableNames use this path when they
    ''' are given an empty one, and it is written into each detailed error-log entry.
    ''' </summary>
    Public Shared CurrentDataFile As String
    ' Global.CurrentDataFileOther = "" when actively editing a company; = path when importing from another file
    Public Shared CurrentDataFileOther As String
    Public Shared EditingAUserProfile As Boolean


    ' Internal settings
    Public Shared Elm_ConvertYearAlways As Boolean
    Public Shared Elm_CheckDBVersion As Boolean
    Public Shared Elm_TestEF As Boolean

    ' Version levels
    Public Shared IsDemo As Boolean = True
    ''' <summary>
    ''' IsDemo above starts True, and IsSlipTableInVersion treats a demo like the fullest version,
    ''' so T5013, R15, T3 and R16 stay listed until the version flags are set. Set the flags before
    ''' LoadTableNamesAll, which writes their effect into ReturnTypesAllForVersion.
    ''' </summary>
    Public Shared IsLite As Boolean
    Public Shared IsBasic As Boolean
    Public Shared IsPlus As Boolean
    Public Shared IsAdmin As Boolean
    Public Shared IsEnterprise As Boolean

    Public Shared ActiveFormName As String

    ' list of returns with changes since export, so user can be prompted to export/import.
    '   objets in colleciton are objects of ChangedReturnNode class
    Public Shared ReturnsModifiedThisSession As New ArrayList
    Public Shared QuickExit As Boolean = False

#End Region


#Region "Handle errors"

    Public Shared Event TheErrorHandler(ByVal ex As Object)

    Public Shared ReadOnly Property ErrorLogPathName() As String      ' stores full path to the Error Log
        Get
            Return Globals.UserSettingsDir & "Logs\ErrorLog.txt"

        End Get
    End Property

    Public Shared ReadOnly Property ErrorLogDir() As String      ' stores directory of the Error Log
        Get
            Return Globals.UserSettingsDir + "Logs\"
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' X is late-bound. Non-numeric input, including Nothing and an empty string, gives 0, and so
    ''' does any value outside the Int32 range, so "3000000000" returns 0 instead of overflowing.
    ''' Inside the range, CInt rounds halves to even: 2.5 gives 2 and 3.5 gives 4.
    ''' </summary>
    Public Shared Function CIntX(ByVal X) As Integer
        ' CIntX is CInt, modified to never overflow.

        If Not IsNumeric(X) Then Return 0
        If X > 2147483647.0 Or X < -2147483648.0 Then Return 0 Else Return CInt(X)

    End Function

    Public Shared Function CompactString(ByVal MyString As String, ByVal Width As Integer, ByVal Font As Font, ByVal FormatFlags As TextFormatFlags) As String
        ' Function makes string short enough to fit in a specified width.
        Dim CString As String = System.String.Copy(MyString)
        TextRenderer.MeasureText(CString, Font, New Size(Width, 0), FormatFlags Or TextFormatFlags.ModifyString)
        Return CString
    End Function

    ''' <summary>
    ''' The arguments travel to RemoteClass in a list, by position: 0 the question, 1 the check-box
    ''' text, 2 the check-box state, 3 the caption and 4 the answer. Afterwards slot 2 is copied
    ''' back into checkBoxDefault and slot 4 is returned, so the order of the Add calls must match
    ''' what SpecialFunction_ConfirmWithOption reads and writes.
    ''' </summary>
    Public Shared Function ConfirmWithOption(ByVal question As String, ByVal checkBoxQuestion As String, ByRef checkBoxDefault As Boolean, ByVal caption As String) As Boolean

        Dim checkBoxChecked As Boolean = False

        Dim al As New ArrayList
        al.Add(question)
        al.Add(checkBoxQuestion)
        al.Add(checkBoxDefault)
        al.Add(caption)
        al.Add(checkBoxChecked)
        RemoteClass.SpecialFunction_ConfirmWithOption(al)

        checkBoxDefault = CBool(al.Item(2))
        Return CBool(al.Item(4))

    End Function

    ''' <summary>
    ''' result starts as False and is returned as RemoteClass leaves it, so the answer depends on
    ''' ShowConfirmBox writing to it. ConfirmNo below differs only in the RemoteClass routine it
    ''' calls.
    ''' </summary>
    Public Shared Function Confirm(ByVal message As String, Optional ByVal caption As String = "") As Boolean

        Dim result As Boolean
        RemoteClass.ShowConfirmBox(message, caption, result)
        Return result

    End Function

    Public Shared Function ConfirmNo(ByVal message As String, Optional ByVal caption As String = "") As Boolean

        Dim result As Boolean
        RemoteClass.ShowConfirmBoxNo(message, caption, result)
        Return result

    End Function

    ''' <summary>
    ''' When dt is Nothing, the check is handed to DoesTableExist, which opens its own connection.
    ''' Otherwise it goes through the late-bound dt object, which must expose openconnection and an
    ''' OleDb DbConnection. An empty path falls back to CurrentDataFile, and a missing file is only
    ''' checked on the first route.
    ''' </summary>
    Public Shared Function DoesTableExist2(ByVal tblName As String, _
                                           ByVal dbFilePathAndName As String, _
                                           Optional ByVal dt As Object = Nothing) As Boolean
        Dim oleCn As OleDb.OleDbConnection

        If dbFilePathAndName = "" Then dbFilePathAndName = Globals.CurrentDataFile ' default to currently selected company

        If dt Is Nothing Then
            If Not File.Exists(dbFilePathAndName) Then
                Debug.Assert(False, "File does not exist or filename not passed to this function")
                Return False
            End If
            Return DoesTableExist(tblName, dbFilePathAndName)
        End If

        ' count starts at 1 and rises on each password error, so there are at most two tries: the
        ' first password error flips DoesTableExistTryWithPass and loops again, and a second one
        ' rethrows.
        Dim count As Int16 = 1
        Do
            Try
                ' openconnection and DbConnection are resolved on dt at run time, so a dt object
                ' without them raises an exception here, which the general catch rethrows.
                dt.openconnection()

                oleCn = CType(dt.DbConnection, OleDb.OleDbConnection)

                ' The GetSchema restrictions for Tables are catalog, schema, table name and table
                ' type. Only the name at index 2 is set, so a schema object of any type with that
                ' name counts as found.
                Dim rest(3) As String
                rest(2) = tblName

                Dim tblDataTable As DataTable = oleCn.GetSchema("Tables", rest)

                If tblDataTable.Rows.Count = 0 Then
                    ' GetSchema Returns No Rows
                    DoesTableExist2 = False
                Else
                    DoesTableExist2 = True
                End If

                tblDataTable.Dispose()


            Catch oleEx As OleDb.OleDbException

                ' The password test looks for "password" in the message as given and for "mot de
                ' passe" in lower case, which covers English and French provider messages. Any
                ' other OleDb error is rethrown at once.
                If oleEx.Message.Contains("password") Or oleEx.Message.ToLower.Contains("mot de passe") Then
                    ' flip the private property bool for this property to the opposite
                    DoesTableExistTryWithPass = Not (DoesTableExistTryWithPass)

                    ' Keep any eye on a possible endless loop
                    count += CShort(1)
                    If count <= 2 Then Continue Do
                End If
                Throw

            Catch exp As Exception
                ' Don't know the potential exceptions - pass them on
                Throw
            End Try
            ' This line is reached only after a check has completed, and it ends the retry loop;
            ' Continue Do above skips it.
            Exit Do
        Loop
    End Function

    ''' <summary>
    ''' This opens its own Jet connection on the file, with or without the database password as
    ''' DoesTableExistTryWithPass decides, and asks GetSchema for tables of that name. A password
    ''' error flips the flag and retries once, and the flag keeps its new value for later calls. A
    ''' missing file asserts in debug builds and returns False.
    ''' </summary>
    Public Shared Function DoesTableExist(ByVal tblName As String, _
                                          ByVal dbFilePathAndName As String) As Boolean

        If dbFilePathAndName = "" Then dbFilePathAndName = Globals.CurrentDataFile ' default to currently selected company

        If Not File.Exists(dbFilePathAndName) Then
            Debug.Assert(False, "File does not exist or filename not passed to this function")
            Return False
        End If

        Dim count As Int16 = 1
        Do
            Try
                Dim connectionString As String
                ' The Data Source value is quoted, so a path that contains a semicolon is not
                ' split into a new connection-string keyword.
                If DoesTableExistTryWithPass Then
                    connectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                        "Data Source=""" & dbFilePathAndName & """;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER"
                Else
                    connectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                        "Data Source=""" & dbFilePathAndName & """"
                End If
                ' Open the File. Use try to catch when bad, keep 
                Dim cn As New OleDb.OleDbConnection(connectionString)
                cn.Open()

                Dim rest(3) As String
                rest(2) = tblName

                Dim tblDataTable As DataTable = cn.GetSchema("Tables", rest)

                If tblDataTable.Rows.Count = 0 Then
                    ' GetSchema Returns No Rows
                    DoesTableExist = False
                Else
                    DoesTableExist = True
                End If

                tblDataTable.Dispose()
                cn.Close()
                cn.Dispose()
            Catch oleEx As OleDb.OleDbException

                If oleEx.Message.Contains("password") Or oleEx.Message.ToLower.Contains("mot de passe") Then
                    ' flip the private property bool for this property to the opposite
                    DoesTableExistTryWithPass = Not (DoesTableExistTryWithPass)

                    ' Keep any eye on a possible endless loop
                    count += CShort(1)
                    If count <= 2 Then Continue Do
                End If
                Throw

            Catch exp As Exception
                ' Don't know the potential exceptions - pass them on
                Throw
            End Try
            Exit Do
        Loop
    End Function

    ''' <summary>
    ''' This reads at most one row with a TOP 1 select and looks the column up by name in the filled
    ''' DataTable. Only the column list matters, so an empty table still reports its columns. It
    ''' connects without the password and does not retry, and a table that does not exist makes the
    ''' select throw.
    ''' </summary>
    Public Shared Function DoesFieldExist(ByVal tblName As String, ByVal fldName As String, ByVal dbFilePathAndName As String) As Boolean

        If dbFilePathAndName = "" Then dbFilePathAndName = Globals.CurrentDataFile ' default to currently selected company

        If Not File.Exists(dbFilePathAndName) Then
            Debug.Assert(False, "File does not exist or filename not passed to this function")
            Return False
        End If

        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
         "Data Source=" & dbFilePathAndName

        ' Open the File. Use try to catch when bad, keep 
        Dim cn As New OleDb.OleDbConnection(connectionString)
        cn.Open()
        ' The Finally block closes and disposes the connection whether the fill succeeds or
        ' throws.
        Try

        Dim tbl As New DataTable
        Dim sql As String = "Select TOP 1 * from " & tblName
        Dim da As New OleDb.OleDbDataAdapter(sql, cn)

        da.Fill(tbl)

        Dim idx As Integer = tbl.Columns.IndexOf(fldName)
        If idx = -1 Then
            DoesFieldExist = False
        Else
            DoesFieldExist = True
        End If

        tbl.Dispose()
        Finally
        cn.Close()
        cn.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' This reads back the text that EncodeColor writes. "Color [A=255, R=10, G=20, B=30]" loses
    ''' "Color", the brackets and the spaces, becomes "A=255,R=10,G=20,B=30", and is split on the
    ''' commas. A named form such as "Color [White]" leaves only one part, so parts(1) raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function DecodeColor(ByVal colour As String) As Color
        Dim R, G, B As Integer
        DecodeColor = New Color
        colour = colour.Replace("Color", "")
        colour = colour.Replace("[", "")
        colour = colour.Replace("]", "")
        colour = colour.Replace(" ", "")
        Dim parts() As String = colour.Split(","c)

        ' Index 0 holds the alpha part, which is skipped, so the result is always fully opaque.
        R = CInt(parts(1).Replace("R=", ""))
        G = CInt(parts(2).Replace("G=", ""))
        B = CInt(parts(3).Replace("B=", ""))
        DecodeColor = Color.FromArgb(R, G, B)
    End Function

    ''' <summary>
    ''' This builds the text that Color.ToString gives for an unnamed colour, always with A=255. Str
    ''' puts a leading space before non-negative numbers, hence each Trim. For example, R=10, G=20,
    ''' B=30 gives "Color [A=255, R=10, G=20, B=30]".
    ''' </summary>
    Public Shared Function EncodeColor(ByVal clr As Color) As String
        Dim R As Integer = clr.R
        Dim G As Integer = clr.G
        Dim B As Integer = clr.B
        Dim A As Integer = 255

        EncodeColor = "Color [A=" & Str(A).Trim & ", R=" & Str(R).Trim & ", G=" & Str(G).Trim & ", B=" & Str(B).Trim & "]"


    End Function

    '   EF
    '   (returns English or French text, as set by the user)
    Public Shared Function EF(ByVal EFNumber As Long, ByVal englishText As String, Optional ByVal frenchText As String = "") As String


        ' This is code to store french text in the EF program.
        If Elm_TestEF = True Then
            ' With Elm_TestEF on, every lookup is also recorded through EF_SaveToDb before the
            ' text is chosen, so each call opens a database; with it off, this is just a choice
            ' between the two strings.
            EF_SaveToDb(EFNumber, englishText, frenchText)
        End If

        ' Standard code to return the selected language to the user.
        If UILanguage = "E" Or frenchText = "" Then
            ' French is used only when UILanguage is not "E" and a French text was passed. An
            ' empty French text always falls back to English, so EF(1, "Save") gives "Save" in
            ' either language.
            Return englishText
        Else
            Return frenchText
        End If

    End Function

    ''' <summary>
    ''' This picks the text the same way as the numbered overload but never calls EF_SaveToDb.
    ''' </summary>
    Public Shared Function EF(ByVal englishText As String, Optional ByVal frenchText As String = "") As String

        ' This is during the early development phase and every thing is in english
        ' Have to have this function until we have entered all text.
        Dim EFNumber As Long


        If Elm_TestEF = True Then
            EFNumber = 1 ' Just dummy so we set okay to save to database so we have records.
        End If

        ' Standard code to return the selected language to the user.
        If UILanguage = "E" Or frenchText = "" Then
            Return englishText
        Else
            Return frenchText
        End If

    End Function

    ''' <summary>
    ''' This counts how often each text is used. It looks for a row with the same number, English
    ''' and French text. If there is none, it inserts one with Occurences set to 1; otherwise it
    ''' rewrites that row with the count raised by one and the current time, user and UI language. A
    ''' missing database file only asserts in debug builds, and nothing is recorded.
    ''' </summary>
    Public Shared Sub EF_SaveToDb(ByVal EFNumber As Long, ByVal english As String, ByVal french As String)

        Dim dbPath As String = "c:\t4net\Win32_pt\db\EFTest.mdb"

        Dim ds As New DataSet

        ' Check to see if a record already exists with the current set of data

        If Not File.Exists(dbPath) Then
            Debug.Assert(False, String.Format("File {0} does not exist", dbPath))
        Else

            ' Open the File. Use try to catch when bad, keep 
            Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                         "Data Source=" & dbPath
            Dim cn As New OleDb.OleDbConnection(connectionString)
            cn.Open()
            Try

            ' Quotes in the texts are doubled so that the lookup stays valid SQL. The insert and
            ' the update pass the same texts as ? parameters instead.
            Dim sql As String = "Select * From EFTest Where EFNumber=" & EFNumber.ToString & " AND English='" & english.Replace("'", "''") & "' AND French='" & french.Replace("'", "''") & "'"
            Dim cmd As New OleDb.OleDbCommand(sql, cn)
            Dim da As New OleDb.OleDbDataAdapter(sql, cn)

            da.Fill(ds, "EFTest")

            Dim defaultProcedure As String = ""

            Dim defaultLineNumber As Long = 0   ' to be forever zero
            Dim defaultOccurences As Long = 0

            If ds.Tables(0).Rows.Count = 0 Then
                defaultOccurences = 1

                ' Create a new record (English, French and user name are passed as parameters)
                sql = "Insert Into EFTest (EFNumber, English, French, DateTime1, [UserName], UILanguage, Occurences, [Procedure], [LineNo]) " &
                      " Values (" & EFNumber.ToString & "," &  ' Number
                              "?," &  ' English
                              "? ," &  ' French
                              "#" & Now & "#," &  ' Date
                              "?,""" &  ' Username
                              IIf(UILanguage = "F", "F", "E") & """," & _
                              defaultOccurences & "," & _
                              "'" & defaultProcedure & "'," & _
                              defaultLineNumber.ToString & ")"


            Else
                ' Update the record
                Dim dr As DataRow
                dr = ds.Tables(0).Rows(0)
                ' Nulls are fairly common
                defaultOccurences = CLng(IfNull(dr("Occurences"), 0) + 1)
                Dim ID As Long = CLng(dr("ID"))
                sql = "Update EFTest Set [EFNumber]=" & EFNumber.ToString & "," &
                            "[English]=?," &  ' English
                            "[French]=?," &  ' French
                            "[DateTime1]=" & "#" & Now & "#," &  ' Date
                            "[UserName]=?" & " ," &  ' Username
                            "[UILanguage]=" & """" & IIf(UILanguage = "F", "F", "E") & """" & " ," &
                            "[Occurences]=" & defaultOccurences.ToString & "," & _
                            "[Procedure]=" & "'" & defaultProcedure & "'," & _
                            "[LineNo]=" & defaultLineNumber.ToString & _
                            " Where Id=" & ID.ToString
            End If

            ' OleDb binds ? markers by position, not by name. These three AddWithValue calls must
            ' therefore stay in the order English, French, UserName that both the insert and the
            ' update use. A Nothing UserName is stored as an empty string.
            cmd = New OleDb.OleDbCommand(sql, cn)
            cmd.Parameters.AddWithValue("@English", english)
            cmd.Parameters.AddWithValue("@French", french)
            cmd.Parameters.AddWithValue("@UserName", IfNull(UserName, ""))
            cmd.ExecuteNonQuery()
            Finally
            cn.Close()
            cn.Dispose()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Unlike the rest of the class this method is not Shared, so it needs a Globals instance. It
    ''' rebuilds the whole list on every call and searches it linearly; the boxed Integers compare
    ''' by value, so EF_IsMissing(17) returns True.
    ''' </summary>
    Public Function EF_IsMissing(ByVal checkNumber As Integer) As Boolean

        Dim MissingNumbers As New ArrayList
        MissingNumbers = EF_MissingNum()

        Return MissingNumbers.IndexOf(checkNumber) <> -1

    End Function

    ''' <summary>
    ''' This builds a new list on every call, so a caller can change the list it receives without
    ''' affecting later calls. The fifth entry is MaxTabStops, so changing that constant changes
    ''' this list.
    ''' </summary>
    Public Shared Function EF_MissingNum() As ArrayList

        Dim MissingNumber As New ArrayList

        MissingNumber.Add(17)
        MissingNumber.Add(20)
        MissingNumber.Add(27)
        MissingNumber.Add(33)
        MissingNumber.Add(MaxTabStops)
        MissingNumber.Add(73)
        MissingNumber.Add(90)
        MissingNumber.Add(98)
        MissingNumber.Add(102)
        MissingNumber.Add(108)
        MissingNumber.Add(116)
        MissingNumber.Add(119)
        MissingNumber.Add(131)
        MissingNumber.Add(134)
        MissingNumber.Add(135)
        MissingNumber.Add(156)
        MissingNumber.Add(157)
        MissingNumber.Add(158)
        MissingNumber.Add(163)
        MissingNumber.Add(164)
        MissingNumber.Add(165)
        MissingNumber.Add(166)
        MissingNumber.Add(167)
        MissingNumber.Add(168)
        MissingNumber.Add(171)
        MissingNumber.Add(172)
        MissingNumber.Add(173)
        MissingNumber.Add(174)
        MissingNumber.Add(175)
        MissingNumber.Add(176)
        MissingNumber.Add(177)
        MissingNumber.Add(178)
        MissingNumber.Add(179)
        MissingNumber.Add(180)
        MissingNumber.Add(181)
        MissingNumber.Add(182)
        MissingNumber.Add(183)
        MissingNumber.Add(184)
        MissingNumber.Add(185)
        MissingNumber.Add(186)
        MissingNumber.Add(187)
        MissingNumber.Add(188)
        MissingNumber.Add(189)
        MissingNumber.Add(190)
        MissingNumber.Add(191)
        MissingNumber.Add(192)
        MissingNumber.Add(193)
        MissingNumber.Add(194)
        MissingNumber.Add(195)
        MissingNumber.Add(196)
        MissingNumber.Add(197)
        MissingNumber.Add(198)
        MissingNumber.Add(199)
        MissingNumber.Add(200)
        MissingNumber.Add(201)
        MissingNumber.Add(202)
        MissingNumber.Add(203)
        MissingNumber.Add(204)
        MissingNumber.Add(205)
        MissingNumber.Add(209)
        MissingNumber.Add(210)
        MissingNumber.Add(211)
        MissingNumber.Add(212)
        MissingNumber.Add(213)
        MissingNumber.Add(214)
        MissingNumber.Add(215)
        MissingNumber.Add(216)
        MissingNumber.Add(217)
        MissingNumber.Add(218)
        MissingNumber.Add(219)
        MissingNumber.Add(220)
        MissingNumber.Add(221)
        MissingNumber.Add(222)
        MissingNumber.Add(223)
        MissingNumber.Add(224)
        MissingNumber.Add(226)
        MissingNumber.Add(227)
        MissingNumber.Add(229)
        MissingNumber.Add(230)
        MissingNumber.Add(232)
        MissingNumber.Add(233)
        MissingNumber.Add(235)
        MissingNumber.Add(236)
        MissingNumber.Add(238)
        MissingNumber.Add(239)
        MissingNumber.Add(241)
        MissingNumber.Add(242)
        MissingNumber.Add(244)
        MissingNumber.Add(245)
        MissingNumber.Add(247)
        MissingNumber.Add(248)
        MissingNumber.Add(250)
        MissingNumber.Add(251)
        MissingNumber.Add(253)
        MissingNumber.Add(254)
        MissingNumber.Add(256)
        MissingNumber.Add(257)
        MissingNumber.Add(259)
        MissingNumber.Add(260)
        MissingNumber.Add(262)
        MissingNumber.Add(263)
        MissingNumber.Add(265)
        MissingNumber.Add(266)
        MissingNumber.Add(268)
        MissingNumber.Add(269)
        MissingNumber.Add(271)
        MissingNumber.Add(272)
        MissingNumber.Add(274)
        MissingNumber.Add(275)
        MissingNumber.Add(277)
        MissingNumber.Add(278)
        MissingNumber.Add(280)
        MissingNumber.Add(281)
        MissingNumber.Add(283)
        MissingNumber.Add(284)
        MissingNumber.Add(286)
        MissingNumber.Add(287)
        MissingNumber.Add(289)
        MissingNumber.Add(290)
        MissingNumber.Add(292)
        MissingNumber.Add(293)
        MissingNumber.Add(295)
        MissingNumber.Add(296)
        MissingNumber.Add(298)
        MissingNumber.Add(299)
        MissingNumber.Add(301)
        MissingNumber.Add(302)
        MissingNumber.Add(304)
        MissingNumber.Add(305)
        MissingNumber.Add(307)
        MissingNumber.Add(308)
        MissingNumber.Add(310)
        MissingNumber.Add(311)
        MissingNumber.Add(313)
        MissingNumber.Add(314)
        MissingNumber.Add(316)
        MissingNumber.Add(317)
        MissingNumber.Add(319)
        MissingNumber.Add(320)
        MissingNumber.Add(322)
        MissingNumber.Add(323)
        MissingNumber.Add(325)
        MissingNumber.Add(326)
        MissingNumber.Add(328)
        MissingNumber.Add(329)
        MissingNumber.Add(331)
        MissingNumber.Add(332)
        MissingNumber.Add(334)
        MissingNumber.Add(335)
        MissingNumber.Add(337)
        MissingNumber.Add(338)
        MissingNumber.Add(340)
        MissingNumber.Add(341)
        MissingNumber.Add(343)
        MissingNumber.Add(344)
        MissingNumber.Add(345)
        MissingNumber.Add(346)
        MissingNumber.Add(347)
        MissingNumber.Add(348)
        MissingNumber.Add(349)
        MissingNumber.Add(350)
        MissingNumber.Add(351)
        MissingNumber.Add(352)
        MissingNumber.Add(356)
        MissingNumber.Add(360)
        MissingNumber.Add(361)
        MissingNumber.Add(362)
        MissingNumber.Add(363)
        MissingNumber.Add(364)
        MissingNumber.Add(365)
        MissingNumber.Add(366)
        MissingNumber.Add(367)
        MissingNumber.Add(368)
        MissingNumber.Add(369)
        MissingNumber.Add(370)
        MissingNumber.Add(371)
        MissingNumber.Add(372)
        MissingNumber.Add(373)
        MissingNumber.Add(374)
        MissingNumber.Add(375)
        MissingNumber.Add(376)
        MissingNumber.Add(377)
        MissingNumber.Add(379)
        MissingNumber.Add(380)
        MissingNumber.Add(381)
        MissingNumber.Add(382)
        MissingNumber.Add(383)
        MissingNumber.Add(384)
        MissingNumber.Add(385)
        MissingNumber.Add(386)
        MissingNumber.Add(387)
        MissingNumber.Add(388)
        MissingNumber.Add(389)
        MissingNumber.Add(390)
        MissingNumber.Add(391)
        MissingNumber.Add(392)
        MissingNumber.Add(393)
        MissingNumber.Add(394)
        MissingNumber.Add(395)
        MissingNumber.Add(396)
        MissingNumber.Add(399)
        MissingNumber.Add(400)
        MissingNumber.Add(401)
        MissingNumber.Add(402)
        MissingNumber.Add(403)
        MissingNumber.Add(404)
        MissingNumber.Add(405)
        MissingNumber.Add(406)
        MissingNumber.Add(407)
        MissingNumber.Add(408)
        MissingNumber.Add(409)
        MissingNumber.Add(410)
        MissingNumber.Add(411)
        MissingNumber.Add(412)
        MissingNumber.Add(413)
        MissingNumber.Add(414)
        MissingNumber.Add(415)
        MissingNumber.Add(416)
        MissingNumber.Add(417)
        MissingNumber.Add(418)
        MissingNumber.Add(419)
        MissingNumber.Add(420)
        MissingNumber.Add(421)
        MissingNumber.Add(422)
        MissingNumber.Add(424)
        MissingNumber.Add(425)
        MissingNumber.Add(429)
        MissingNumber.Add(430)
        MissingNumber.Add(431)
        MissingNumber.Add(433)
        MissingNumber.Add(434)
        MissingNumber.Add(437)
        MissingNumber.Add(440)
        MissingNumber.Add(445)
        MissingNumber.Add(451)
        MissingNumber.Add(477)
        MissingNumber.Add(541)
        MissingNumber.Add(546)
        MissingNumber.Add(547)
        MissingNumber.Add(551)
        MissingNumber.Add(552)
        MissingNumber.Add(553)
        MissingNumber.Add(554)
        MissingNumber.Add(557)
        MissingNumber.Add(558)
        MissingNumber.Add(559)
        MissingNumber.Add(561)
        MissingNumber.Add(562)
        MissingNumber.Add(563)
        MissingNumber.Add(565)
        MissingNumber.Add(566)
        MissingNumber.Add(567)
        MissingNumber.Add(568)
        MissingNumber.Add(569)
        MissingNumber.Add(570)
        MissingNumber.Add(571)
        MissingNumber.Add(575)
        MissingNumber.Add(576)
        MissingNumber.Add(578)
        MissingNumber.Add(579)
        MissingNumber.Add(585)
        MissingNumber.Add(590)
        MissingNumber.Add(598)
        MissingNumber.Add(600)
        MissingNumber.Add(627)
        MissingNumber.Add(651)
        MissingNumber.Add(653)
        MissingNumber.Add(668)
        MissingNumber.Add(673)
        MissingNumber.Add(680)
        MissingNumber.Add(681)
        MissingNumber.Add(698)
        MissingNumber.Add(701)
        MissingNumber.Add(702)
        MissingNumber.Add(735)
        MissingNumber.Add(783)
        MissingNumber.Add(803)
        MissingNumber.Add(805)
        MissingNumber.Add(807)
        MissingNumber.Add(809)
        MissingNumber.Add(811)
        MissingNumber.Add(815)
        MissingNumber.Add(847)
        MissingNumber.Add(864)
        MissingNumber.Add(867)
        MissingNumber.Add(869)
        MissingNumber.Add(871)
        MissingNumber.Add(899)
        MissingNumber.Add(900)
        MissingNumber.Add(901)
        MissingNumber.Add(912)
        MissingNumber.Add(922)
        MissingNumber.Add(939)
        MissingNumber.Add(963)
        MissingNumber.Add(964)
        MissingNumber.Add(977)
        MissingNumber.Add(978)
        MissingNumber.Add(979)
        MissingNumber.Add(980)
        MissingNumber.Add(981)
        MissingNumber.Add(982)
        MissingNumber.Add(992)
        MissingNumber.Add(993)
        MissingNumber.Add(994)
        MissingNumber.Add(995)
        MissingNumber.Add(1002)
        MissingNumber.Add(1004)
        MissingNumber.Add(1013)
        MissingNumber.Add(1017)
        MissingNumber.Add(1019)
        MissingNumber.Add(1022)
        MissingNumber.Add(1025)
        MissingNumber.Add(1038)
        MissingNumber.Add(1040)
        MissingNumber.Add(1055)
        MissingNumber.Add(1061)
        MissingNumber.Add(1063)
        MissingNumber.Add(1065)
        MissingNumber.Add(1067)
        MissingNumber.Add(1080)
        MissingNumber.Add(1102)
        MissingNumber.Add(1106)
        MissingNumber.Add(1108)
        MissingNumber.Add(1116)
        MissingNumber.Add(1119)
        MissingNumber.Add(1122)
        MissingNumber.Add(1130)
        MissingNumber.Add(1134)
        MissingNumber.Add(1136)
        MissingNumber.Add(1139)
        MissingNumber.Add(1243)
        MissingNumber.Add(1287)
        MissingNumber.Add(1320)
        MissingNumber.Add(1322)
        MissingNumber.Add(1323)
        MissingNumber.Add(1326)
        MissingNumber.Add(1331)
        MissingNumber.Add(1336)
        MissingNumber.Add(1337)
        MissingNumber.Add(1395)
        MissingNumber.Add(1397)
        MissingNumber.Add(1399)
        MissingNumber.Add(1403)
        MissingNumber.Add(1421)
        MissingNumber.Add(1434)
        MissingNumber.Add(1458)
        MissingNumber.Add(1464)
        MissingNumber.Add(1466)
        MissingNumber.Add(1468)
        MissingNumber.Add(1469)
        MissingNumber.Add(1470)
        MissingNumber.Add(1471)
        MissingNumber.Add(1472)
        MissingNumber.Add(1473)
        MissingNumber.Add(1477)
        MissingNumber.Add(1478)
        MissingNumber.Add(1479)
        MissingNumber.Add(1480)
        MissingNumber.Add(1481)
        MissingNumber.Add(1487)
        MissingNumber.Add(1488)
        MissingNumber.Add(1489)
        MissingNumber.Add(1490)
        MissingNumber.Add(1491)
        MissingNumber.Add(1492)
        MissingNumber.Add(1493)
        MissingNumber.Add(1494)
        MissingNumber.Add(1495)
        MissingNumber.Add(1496)
        MissingNumber.Add(1497)
        MissingNumber.Add(1498)
        MissingNumber.Add(1499)
        MissingNumber.Add(1500)
        MissingNumber.Add(1510)
        MissingNumber.Add(1514)
        MissingNumber.Add(1535)
        MissingNumber.Add(1551)
        MissingNumber.Add(1567)
        MissingNumber.Add(1594)
        MissingNumber.Add(1600)
        MissingNumber.Add(1608)
        MissingNumber.Add(1613)
        MissingNumber.Add(1616)
        MissingNumber.Add(1619)
        MissingNumber.Add(1651)
        MissingNumber.Add(1655)
        MissingNumber.Add(1656)
        MissingNumber.Add(1657)
        MissingNumber.Add(1670)
        MissingNumber.Add(1677)
        MissingNumber.Add(1681)
        MissingNumber.Add(1682)
        MissingNumber.Add(1684)
        MissingNumber.Add(1688)
        MissingNumber.Add(1698)
        MissingNumber.Add(1706)
        MissingNumber.Add(1707)
        MissingNumber.Add(1717)
        MissingNumber.Add(1738)
        MissingNumber.Add(1766)
        MissingNumber.Add(1788)
        MissingNumber.Add(1790)
        MissingNumber.Add(1811)
        MissingNumber.Add(1854)
        MissingNumber.Add(1855)
        MissingNumber.Add(1860)
        MissingNumber.Add(1900)
        MissingNumber.Add(1901)
        MissingNumber.Add(1902)
        MissingNumber.Add(1903)
        MissingNumber.Add(1904)
        MissingNumber.Add(1905)
        MissingNumber.Add(1906)
        MissingNumber.Add(1907)
        MissingNumber.Add(1908)
        MissingNumber.Add(1909)
        MissingNumber.Add(1910)
        MissingNumber.Add(1911)
        MissingNumber.Add(1912)
        MissingNumber.Add(1913)
        MissingNumber.Add(1914)
        MissingNumber.Add(1915)
        MissingNumber.Add(1916)
        MissingNumber.Add(1917)
        MissingNumber.Add(1918)
        MissingNumber.Add(1919)
        MissingNumber.Add(1920)
        MissingNumber.Add(1921)
        MissingNumber.Add(1922)
        MissingNumber.Add(1923)
        MissingNumber.Add(1924)
        MissingNumber.Add(1925)
        MissingNumber.Add(1926)
        MissingNumber.Add(1927)
        MissingNumber.Add(1928)
        MissingNumber.Add(1929)
        MissingNumber.Add(1930)
        MissingNumber.Add(1931)
        MissingNumber.Add(1932)
        MissingNumber.Add(1933)
        MissingNumber.Add(1934)
        MissingNumber.Add(1935)
        MissingNumber.Add(1936)
        MissingNumber.Add(1937)
        MissingNumber.Add(1938)
        MissingNumber.Add(1939)
        MissingNumber.Add(1940)
        MissingNumber.Add(1941)
        MissingNumber.Add(1942)
        MissingNumber.Add(1943)
        MissingNumber.Add(1944)
        MissingNumber.Add(1945)
        MissingNumber.Add(1946)
        MissingNumber.Add(1947)
        MissingNumber.Add(1948)
        MissingNumber.Add(1949)
        MissingNumber.Add(1950)
        MissingNumber.Add(1951)
        MissingNumber.Add(1952)
        MissingNumber.Add(1953)
        MissingNumber.Add(1954)
        MissingNumber.Add(1955)
        MissingNumber.Add(1956)
        MissingNumber.Add(1957)
        MissingNumber.Add(1958)
        MissingNumber.Add(1959)
        MissingNumber.Add(1960)
        MissingNumber.Add(1961)
        MissingNumber.Add(1962)
        MissingNumber.Add(1963)
        MissingNumber.Add(1964)
        MissingNumber.Add(1965)
        MissingNumber.Add(1966)
        MissingNumber.Add(1967)
        MissingNumber.Add(1968)
        MissingNumber.Add(1969)
        MissingNumber.Add(1970)
        MissingNumber.Add(1971)
        MissingNumber.Add(1972)
        MissingNumber.Add(1973)
        MissingNumber.Add(1974)
        MissingNumber.Add(1975)
        MissingNumber.Add(1976)
        MissingNumber.Add(1977)
        MissingNumber.Add(1978)
        MissingNumber.Add(1979)
        MissingNumber.Add(1980)
        MissingNumber.Add(1981)
        MissingNumber.Add(1982)
        MissingNumber.Add(1983)
        MissingNumber.Add(1984)
        MissingNumber.Add(1985)
        MissingNumber.Add(1986)
        MissingNumber.Add(1987)
        MissingNumber.Add(1988)
        MissingNumber.Add(1989)
        MissingNumber.Add(1990)
        MissingNumber.Add(2014)

        Return MissingNumber

    End Function

    ''' <summary>
    ''' Unknown codes give an empty string. The empty code itself is a real status and maps to "Not
    ''' required".
    ''' </summary>
    Public Shared Function FilingStatusDescription(ByVal statusCode As String) As String

        Select Case statusCode
            Case ""
                Return EF(606, "Not required", "Non requis")
            Case "N"
                Return EF(607, "Need return", "Requis")
            Case "E"
                Return EF(608, "Entered", "Saisi")
            Case "C"
                Return EF(609, "Checked", "Vérifié")
            Case "F"
                Return EF(610, "Filed", "Déclaré")
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' This gives the same result as Math.Min for Integers: MinValue(3, 7) and MinValue(7, 3) both
    ''' return 3.
    ''' </summary>
    Public Shared Function MinValue(ByVal a As Integer, ByVal b As Integer) As Integer
        If a > b Then
            Return b
        Else
            Return a
        End If
    End Function

    ''' <summary>
    ''' UseShellExecute lets Windows open fileName with its associated program, so a document or a
    ''' folder works as well as a program. Failures are shown through RemoteClass and not rethrown;
    ''' the general catch also takes the Win32Exception raised when nothing is associated with the
    ''' file.
    ''' </summary>
    Public Shared Sub Start(ByVal fileName As String)
        Try
            Dim proc As New Process()
            proc.StartInfo.FileName = fileName
            proc.StartInfo.UseShellExecute = True
            proc.Start()

        Catch ex As IOException
            RemoteClass.ShowErrorMessage(ex, "")
        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' This points the provider at the program's help file and makes the form open the help's table
    ''' of contents.
    ''' </summary>
    Public Shared Sub SetContextHelp(ByVal frm As Form, ByVal hlp As System.Windows.Forms.HelpProvider, Optional ByVal topic As String = "")
        hlp.HelpNamespace = T4NHelpFile
        hlp.SetHelpNavigator(CType(frm, System.Windows.Forms.Control), System.Windows.Forms.HelpNavigator.TableOfContents)
    End Sub

    ''' <summary>
    ''' This releases the lock that FileInUse took. The stream is closed first because, while it
    ''' stays open with FileShare.None, File.Delete on it fails. When DBLockFile was never set
    ''' nothing is deleted and the result is still True; False means closing or deleting raised an
    ''' exception.
    ''' </summary>
    Public Shared Function DeleteLockFile(ByVal fileName) As Boolean

        Try
            Dim lockFileName As String = fileName & ".lck"
            If Not DBLockFile Is Nothing Then
                DBLockFile.Close()
                File.Delete(lockFileName)
            End If
            Return True

        Catch ex As IOException
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are late-bound. DivZ(10, 4) gives 2.5, while a zero divisor or any
    ''' non-numeric argument, "" included, leaves the Double result at its default of 0.
    ''' </summary>
    Public Shared Function DivZ(ByVal numerator, ByVal divisor) As Double
        ' Division, avoiding division-by-zero error
        ' Just returns 0 if divisor = 0

        If (IsNumeric(divisor) And IsNumeric(numerator)) Then            ' else return 0
            If divisor <> 0 Then
                DivZ = CDbl(numerator / divisor)
            End If
        End If

    End Function

    ''' <summary>
    ''' This tries to take the lock for a data file: it deletes any old ".lck" file, then creates a
    ''' new one with CreateNew and FileShare.None and keeps it open in DBLockFile. If another holder
    ''' still has the lock open, the delete or the create throws and the result is True, meaning in
    ''' use; any other failure, such as a read-only folder, also gives True. False means this
    ''' instance now owns the lock and releases it through DeleteLockFile.
    ''' </summary>
    Public Shared Function FileInUse(ByVal fileName) As Boolean

        Try
            Dim lockFileName As String = fileName & ".lck"
            File.Delete(lockFileName)
            DBLockFile = File.Open(lockFileName, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
            Return False

        Catch ex As IOException
            Return True
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' StrDigits keeps only the digits, and then the first three are kept: "(416)" gives "416" and
    ''' "41655" gives "416". Fewer than three digits gives "000". IIf returns an Object, hence the
    ''' CStr.
    ''' </summary>
    Public Shared Function FixAreaCode(ByVal areaCode) As String
        FixAreaCode = StrDigits(areaCode)
        FixAreaCode = Left(FixAreaCode, 3)
        FixAreaCode = CStr(IIf(FixAreaCode.Length <> 3, "000", FixAreaCode))
    End Function

    ''' <summary>
    ''' Only periods are replaced, using the current culture's currency decimal separator, so
    ''' "1234.5" becomes "1234,5" in a comma culture. Commas that are already there are left alone.
    ''' </summary>
    Public Shared Function FixDecimal(ByVal value As String) As String
        '   Fix decimal, to fix culture (comma versus period for decimal separator)
        Dim decimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        FixDecimal = value.Replace(".", decimalSeparator)
    End Function

    ''' <summary>
    ''' The first ten digits are kept. Exactly seven digits get "000" in front, so "123-4567" gives
    ''' "0001234567"; any other count of digits is returned as it is.
    ''' </summary>
    Public Shared Function FixPhone10(ByVal phone) As String
        phone = Left(StrDigits(phone), 10)
        If Len(phone) = 7 Then Return "000" & phone Else Return phone
    End Function

    ''' <summary>
    ''' The last seven digits are kept, so "416-123-4567" gives "1234567"; shorter input returns all
    ''' of its digits.
    ''' </summary>
    Public Shared Function FixPhone7(ByVal phone) As String
        Return Right(StrDigits(phone), 7)
    End Function

    Public Shared Function FormatPhone8(ByVal phone) As String
        '   Takes phone number as digits only (xxxxyyyy or 416-xxx-yyyy),
        '   returns xxx-yyyy.
        phone = Right(StrDigits(IfNull(phone, "")), 7)
        ' Fewer than seven digits come back without a hyphen. Nothing and DBNull become an empty
        ' string first.
        If Len(phone) = 7 Then Return Left(CStr(phone), 3) & "-" & Right(CStr(phone), 4) Else Return phone
    End Function

    Public Shared Function FormatPhoneWithAreaCode(ByVal phone) As String
        '   Takes phone number as digits only (416xxxyyyy or xxxyyyy),
        '   returns (416)xxx-yyyy.
        phone = Left(StrDigits(phone), 10)
        If Len(phone) = 10 Then
            Return "(" & Left(CStr(phone), 3) & ")" & Mid(CStr(phone), 4, 3) & "-" & Right(CStr(phone), 4)
        Else
            ' A 7-digit number gets "(000)" as its area code. Any other length comes back as bare
            ' digits; "12345", for example, stays "12345".
            If Len(phone) = 7 Then Return "(000)" & Left(CStr(phone), 3) & "-" & Right(CStr(phone), 4) Else Return phone
        End If
    End Function

    ''' <summary>
    ''' Nothing and DBNull count as 0, and any non-zero value, True included, gives "X".
    ''' FormatBitTo1or0 and FormatBitToNotX below use the same test to give "0"/"1" and the reverse
    ''' mark.
    ''' </summary>
    Public Shared Function FormatBitToX(ByVal myBit) As String
        Return CStr(IIf(IfNull(myBit, 0) = 0, "", "X"))
    End Function

    Public Shared Function FormatBitTo1or0(ByVal myBit) As String
        Return CStr(IIf(IfNull(myBit, 0) = 0, "0", "1"))
    End Function

    Public Shared Function FormatBitToNotX(ByVal myBit) As String
        Return CStr(IIf(IfNull(myBit, 0) = 0, "X", ""))
    End Function

    ''' <summary>
    ''' Nothing and DBNull become "", and the value is padded to 15 characters and grouped 5-4-6, so
    ''' "123456782RC0001" gives "12345 6789 RC0001". Characters past the fifteenth are dropped, and
    ''' short input keeps its padding, so the result is always 17 characters.
    ''' </summary>
    Public Shared Function FormatBN(ByVal myBN) As String
        FormatBN = IfNull(myBN, "").ToString.PadRight(15)
        FormatBN = FormatBN.Substring(0, 5) & " " & FormatBN.Substring(5, 4) & " " & FormatBN.Substring(9, 6)
    End Function

    ''' <summary>
    ''' "CAN", "CANADA" and "CDA" become empty after trimming and upper-casing, so only a foreign
    ''' country name is kept, in upper case.
    ''' </summary>
    Public Shared Function FormatCountry(ByVal myCountry) As String
        FormatCountry = Trim(CStr(IfNull(myCountry, ""))).ToUpper
        If FormatCountry = "CAN" Or FormatCountry = "CANADA" Or FormatCountry = "CDA" Then FormatCountry = ""
    End Function

    ''' <summary>
    ''' Non-numeric input gives 0, which becomes "" when BlankIfZero is set. Negative amounts are
    ''' shown in parentheses: -1234.5 gives "(1,234.50)" and 1234.5 gives "1,234.50", with
    ''' separators taken from the current culture.
    ''' </summary>
    Public Shared Function FormatCur(ByVal myCurrency As Object, Optional ByVal BlankIfZero As Boolean = False) As String
        ' Format string as currency, possibly formatted with zeros.

        ' This code works when changing from double to decimal. The reason it is here is to remind us that 
        ' if the user changes the - in front of a number to the left of decimal i.e. -22 then we
        ' get large numbers. This is the only way we found to work.
        Dim myCurrencyDecimal As Decimal

        ' In a culture whose decimal separator is a comma, periods in the input are turned into
        ' commas first, so that IsNumeric and CDec, which follow the current culture, read "12.5"
        ' as twelve and a half.
        If Format(1, "0.00").Contains(",") Then myCurrency = myCurrency.ToString.Replace(".", ",")

        If Not IsNumeric(myCurrency) Then
            myCurrencyDecimal = 0
        Else
            myCurrencyDecimal = CDec(myCurrency)
            myCurrencyDecimal = 100 * (myCurrencyDecimal / 100)
        End If

        If myCurrencyDecimal = 0 And BlankIfZero Then Return ""
        Return String.Format("{0:#,##0.00;(#,##0.00)}", myCurrencyDecimal)
    End Function

    Public Shared Function FormatCurrencyString(ByVal dblValue As Double) As String
        Dim sngTemp As Double
        ' The decimal point is always a literal period, whatever the culture. For 12.346 the
        ' amount in cents becomes 1234.6+0.5=1235.1, rounded down to 1235, so the result is "12.35".
        sngTemp = Math.Floor(Math.Abs(dblValue) * 100 + 0.5)
        ' The minus sign is added only when the rounded amount in cents is not zero, so -0.004
        ' gives "0.00" rather than "-0.00", and -12.346 gives "-12.35".
        FormatCurrencyString = CStr(IIf(dblValue < 0 And sngTemp > 0, "-", "")) & Math.Floor(sngTemp / 100).ToString.Trim & "."
        ' The two cent digits are taken one at a time, tens first and then units, so 1205 cents
        ' gives "12.05" with its leading zero kept.
        FormatCurrencyString = FormatCurrencyString & CStr(Math.Floor((sngTemp Mod 100) / 10))
        FormatCurrencyString = FormatCurrencyString & CStr(Math.Floor(sngTemp Mod 10))
    End Function

    ''' <summary>
    ''' Only digits are kept. No digits, or a value of zero, gives "". Otherwise the number is
    ''' padded to nine digits and grouped in threes, so "12-345" gives "000 012 345"; a value over
    ''' nine digits keeps the extra digits in its first group.
    ''' </summary>
    Public Shared Function FormatSerial(ByVal objData) As String
        objData = StrDigits(objData)
        Dim lngData As Long
        If Not IsNumeric(objData) Then
            lngData = 0
        Else
            lngData = CLng(objData)
        End If
        If lngData = 0 Then Return "" Else Return String.Format("{0:000 000 000}", lngData)
    End Function

    ''' <summary>
    ''' Hyphens and spaces are removed first. Nine digits are then grouped 3-3-3, so "123 456 789"
    ''' gives "123-456-789". Anything else is cut to its first nine characters and not checked
    ''' further.
    ''' </summary>
    Public Shared Function FormatSin(ByVal mySin) As String
        FormatSin = mySin.ToString.Replace("-", "")
        FormatSin = FormatSin.Replace(" ", "")
        If IsNumeric(FormatSin) And Len(FormatSin) = 9 Then
            FormatSin = Left(FormatSin, 3) + "-" + Mid(FormatSin, 4, 3) + "-" + Right(FormatSin, 3)
        Else
            FormatSin = Left(FormatSin, 9)
        End If
    End Function

    ''' <summary>
    ''' The format is chosen by shape once hyphens and spaces are gone. Nine digits are grouped as a
    ''' SIN; any 15 characters are grouped 5-4-6 as a business or RZ number; nine characters made of
    ''' a T (either case) and eight digits become "T12 3456 78". Input that fits none of these comes
    ''' back exactly as given.
    ''' </summary>
    Public Shared Function FormatSinBNTrust(ByVal myID) As String
        Dim tmpID As String
        tmpID = myID.ToString.Replace("-", "")
        tmpID = tmpID.ToString.Replace(" ", "")
        If IsNumeric(tmpID) And Len(tmpID) = 9 Then
            ' Sin
            Return Left(tmpID, 3) + "-" + Mid(tmpID, 4, 3) + "-" + Right(tmpID, 3)
        ElseIf Len(tmpID) = 15 Then
            ' BN or RZ
            Return tmpID.Substring(0, 5) & " " & tmpID.Substring(5, 4) & " " & tmpID.Substring(9, 6)
        ElseIf Len(tmpID) = 9 Then
            ' trust without hyphen (needs hyphen)
            tmpID = tmpID.ToUpper
            If tmpID.Substring(0, 1) = "T" And IsNumeric(tmpID.Substring(1, 8)) Then
                Return tmpID.Substring(0, 3) & " " & tmpID.Substring(3, 4) & " " & tmpID.Substring(7, 2)
            Else
                ' Doesn't meet required format to transfrom this ID, return callers value
                Return myID.ToString
            End If
        Else
            ' Doesn't meet format requirements, return caller's value
            Return myID.ToString
        End If
    End Function

    ''' <summary>
    ''' This works like FormatSin but joins the three groups with numberOfSpaces spaces, so 2 gives
    ''' "123  456  789" and 0 gives "123456789".
    ''' </summary>
    Public Shared Function FormatSinSpaces(ByVal mySin As Object, ByVal numberOfSpaces As Short) As String

        FormatSinSpaces = mySin.ToString.Replace("-", "")
        FormatSinSpaces = FormatSinSpaces.ToString.Replace(" ", "")
        If IsNumeric(FormatSinSpaces) And Len(FormatSinSpaces) = 9 Then
            FormatSinSpaces = Left(FormatSinSpaces, 3) + _
                              Space(numberOfSpaces) + _
                              Mid(FormatSinSpaces, 4, 3) + _
                              Space(numberOfSpaces) + _
                              Right(FormatSinSpaces, 3)
        Else
            FormatSinSpaces = Left(FormatSinSpaces, 9)
        End If

    End Function

    ''' <summary>
    ''' This adds or removes a single leading underscore: ("AB", True) gives "_AB" and ("_AB",
    ''' False) gives "AB". A name already in the wanted form is returned unchanged, and "__AB" loses
    ''' only one underscore.
    ''' </summary>
    Public Shared Function FixUnderscore(ByVal fieldName As String, ByVal needUnderscore As Boolean) As String

        If needUnderscore Then
            If Not fieldName.StartsWith("_") Then Return "_" & fieldName

        Else
            If fieldName.StartsWith("_") Then Return fieldName.Substring(1)

        End If

        ' if we got here, no action required
        Return fieldName

    End Function


    ' Returns the where clause used to select active slips for reports, etc.
    Public Shared Function GetIsActiveWhereClause(ByVal slipType As String)
        ' The slip type is checked only by the debug assertion, which needs ReturnTypes to be
        ' loaded or the type to be "T5013A". Every slip type gets the same clause, which starts
        ' with a space so it can follow WHERE or AND directly.
        Debug.Assert((ReturnTypes.Contains(slipType)) Or (slipType = "T5013A"), "Argument slipType=[" & slipType & "] is invalid")
        Return " IsActive"
    End Function


    Public Shared Function GetSlipStatusField(ByVal slipType As String) As String

        ' Every slip type uses this same column name.
        Return "SLIPSTATUS"

    End Function


    ''' <summary>
    ''' T5 slips compare ReportCode with the letter unchanged. The listed RL slips map A, C and O to
    ''' A, D and R in ReportCode, and R3 uses the same mapping in ReportCodeR3. Every other type
    ''' compares SlipStatus with the letter.
    ''' </summary>
    Public Shared Function GetSlipStatusWhereClause(ByVal slipType As String, ByVal statusType As String)

        ' Returns the where clause selecting slips with the given status.
        Debug.Assert("ACO".Contains(statusType), "The argument statusType must be A, C or O")

        Dim sql As String = ""


        Select Case slipType
            Case "T5"
                sql = "ReportCode='" & statusType & "'"

            Case "R2", "R25", "R17", "R15", "R8", "R16", "R18", "R11"
                ' A letter other than A, C or O matches none of these cases, so an RL slip then
                ' gets an empty clause; only debug builds assert on it.
                Select Case statusType
                    Case "A"
                        sql = "ReportCode='A'"
                    Case "C"
                        sql = "ReportCode='D'"
                    Case "O"
                        sql = "ReportCode='R'"
                End Select

            Case "R3"
                Select Case statusType
                    Case "A"
                        sql = "ReportCodeR3='A'"
                    Case "C"
                        sql = "ReportCodeR3='D'"
                    Case "O"
                        sql = "ReportCodeR3='R'"
                End Select

            Case Else
                sql = "SlipStatus='" & statusType & "'"
        End Select

        Return sql

    End Function

    ''' <summary>
    ''' Each writable folder is checked in turn through SetWritablePath, which may swap in an
    ''' alternate under BaseT4Directory. The function stops at the first folder that cannot be used
    ''' and returns False, and returns True only when all seven pass. ReadT4NetPaths must run first,
    ''' because SetWritablePath fails on a Nothing path.
    ''' </summary>
    Public Shared Function SetWritableT4NetPaths() As Boolean

        ' Each check passes the shared field ByRef, so an alternate chosen by SetWritablePath
        ' directly replaces BackupDir, UserSettingsDir, DefaultDataDir, PDFOutputDir or
        ' XmlOutputDir.
        If SetWritablePath(EF(611, "backups", "copies de sauvegarde"), BackupDir, BaseT4Directory & "Backups\") = False Then
            Exit Function
        End If

        If SetWritablePath(EF(612, "user settings", "paramètres utilisateur"), UserSettingsDir, BaseT4Directory & "User Settings\") = False Then
            Exit Function
        End If

        ' ErrorLogDir already set to UserSettingsDir & "Logs\"
        If SetWritablePath(EF(613, "error log", "journal d'erreurs"), ErrorLogDir, BaseT4Directory & "User Settings\Logs\") = False Then
            Exit Function
        End If

        If SetWritablePath(EF(614, "default data", "données par défaut"), DefaultDataDir, BaseT4Directory & "Data\") = False Then
            Exit Function
        End If

        If SetWritablePath(EF(615, "PDF output", "de sortie PDF"), PDFOutputDir, BaseT4Directory & "PDF Output\") = False Then
            Exit Function
        End If

        If SetWritablePath(EF(616, "XML output", "de sortie XML"), XmlOutputDir, BaseT4Directory & "XML Output\") = False Then
            Exit Function
        End If

        ' The Temp path here is an expression, so, as with ErrorLogDir, only the check and the
        ' folder creation take effect; XmlOutputDir itself is not changed by this call.
        If SetWritablePath(EF(617, "XML output temp", "de sortie XML temp"), XmlOutputDir & "Temp\", _
                           BaseT4Directory & "XML Output\Temp\") = False Then
            Exit Function

        End If

        SetWritableT4NetPaths = True
    End Function

    ''' <summary>
    ''' A path counts as usable when the folder can be created and a TestPath.txt file written and
    ''' deleted in it. If it is, the path is kept and True returned. If not, the Finally block
    ''' creates alternatePath and, when a file can be created there, stores that path in testPath
    ''' and returns True. testPath must end with a backslash, since file names are appended to it
    ''' directly.
    ''' </summary>
    Public Shared Function SetWritablePath(ByVal pathDescription As String, ByRef testPath As String, ByVal alternatePath As String) As Boolean

        Dim canUseAlternate As Boolean
        Dim logPath As String
        Dim msg As String
        Dim attempt As Short

        SetWritablePath = False

        ' The paths are compared trimmed and in upper case, so "c:\data\" and "C:\DATA\ " count as
        ' the same path and there is no alternate to fall back to.
        canUseAlternate = testPath.ToUpper.Trim <> alternatePath.ToUpper.Trim

        msg = String.Format(EF(618, "The {0} folder ({1})", "Dossier : {0} ({1})"), pathDescription, testPath)
        logPath = String.Format(EF(619, " It will be moved to an alternate path ({0}).", " Le dossier sera déplacé vers un autre chemin d'accès ({0})."), alternatePath)

        Do
            Try
                ' Create Directory if it doesn't exist 
                Directory.CreateDirectory(testPath)

                ' Try to create new file 
                Dim writeFile As Stream = File.Create(testPath & "TestPath.txt")
                writeFile.Close()

                ' Try to delete the file
                File.Delete(testPath & "TestPath.txt")

                ' else path good, exit, used original
                Try
                    writeFile.Dispose()
                    writeFile = Nothing

                Catch ex As Exception
                End Try

                SetWritablePath = True
                Exit Do

            Catch ex As UnauthorizedAccessException
                ' An access error is retried until the third one, which shows the message. After
                ' the first failure, though, the Finally block may already have moved testPath to
                ' the alternate; the next pass then tests the alternate, and if that works the
                ' loop ends with True.
                attempt += CShort(1)
                If attempt < 3 Then
                    Debug.Print("This is a debug message!")
                Else
                    RemoteClass.ShowMessageBox(msg & EF(620, " cannot be accessed by the current Windows user.", " L'utilisateur Windows actuel ne peut accéder au dossier.") & _
                                   IIf(canUseAlternate, logPath, ""), EF(621, "Unauthorized Access", "Accès non autorisé"))
                    Exit Do
                End If

            Catch ex As DirectoryNotFoundException
                ' A missing folder or drive, or any other error, ends the loop after a single
                ' message, and the Finally block then tries the alternate.
                RemoteClass.ShowMessageBox(msg & EF(622, " is invalid.", " est non valide.") & IIf(canUseAlternate, logPath, ""), EF(623, "Directory Not Found", "Répertoire introuvable"))
                Exit Do

            Catch ex As Exception
                RemoteClass.ShowMessageBox(msg & EF(624, " is invalid.", " est non valide.") & IIf(canUseAlternate, logPath, ""), EF(625, "Path Error", "Chemin d'accès erroné"))
                Exit Do

            Finally
                ' This block runs after every pass, including those left by Exit Do. Once
                ' SetWritablePath is True it does nothing, so the alternate is tried only while no
                ' path has worked yet.
                If Not SetWritablePath And canUseAlternate Then
                    Try

                        ' Create alternate Directory if it doesn't exist 
                        Directory.CreateDirectory(alternatePath)

                        ' Try to create new file 
                        Dim writeFile As Stream = File.Create(alternatePath & "TestAlternatePath.txt")
                        writeFile.Close()
                        testPath = alternatePath
                        SetWritablePath = True
                    Catch ex As Exception
                        RemoteClass.ShowErrorMessage(ex, String.Format(EF(626, "The alternate path for {0} ({1}) cannot be used. Contact your system administrator, or reinstall GarneDex eForms.", "Le chemin d'accès substitut pour {0} ({1}) ne peut être utilisé. Communiquez avec votre administrateur de système ou réinstallez GarneDex eForms."), pathDescription, alternatePath))

                    End Try
                End If
            End Try

        Loop

    End Function

    ''' <summary>
    ''' This runs the same create, write and delete test as SetWritablePath, without a fallback or a
    ''' message; any failure gives False. An empty or Nothing path makes CreateDirectory throw, so
    ''' ReadT4NetPaths keeps its default when the setting it reads is empty.
    ''' </summary>
    Public Shared Function IsWriteableFolder(ByVal testPath As String) As Boolean

        Dim writeFile As Stream
        Try
            ' Create Directory if it doesn't exist 
            Directory.CreateDirectory(testPath)

            ' Try to create new file 
            writeFile = File.Create(testPath & "TestPath.txt")
            writeFile.Close()

            ' Try to delete the file
            File.Delete(testPath & "TestPath.txt")

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' This is True only when a marker file with that name is in the start-up folder; its contents
    ''' are not read.
    ''' </summary>
    Public Shared Function IsDeveloper() As Boolean
        Return System.IO.File.Exists(AppHomeDir & "ELM_DeveloperMenu.txt")
    End Function

    ''' <summary>
    ''' File.OpenWrite opens the file or creates it, so asking about a file that does not exist yet
    ''' creates an empty one wherever the folder allows it, and the result is True. The Finally
    ''' block closes the stream whatever the outcome.
    ''' </summary>
    Public Shared Function IsWritableFile(ByVal fileName As String)

        Dim fs As FileStream = Nothing

        Try

            fs = File.OpenWrite(fileName)
            Return True
        Catch
            Return False
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Every writable folder is first set to its default under BaseT4Directory and then overridden
    ''' from the ini settings; as written, the function always returns True. User Settings is taken
    ''' from the shared paths ini only when IsWriteableFolder can write there. Each of the other
    ''' four folders comes from the user's ini when its "User Change" setting is exactly "True",
    ''' otherwise from the shared paths ini, and only if that folder already exists.
    ''' </summary>
    Public Shared Function ReadT4NetPaths() As Boolean
        ' This code has been moved here from Login.vb to aviod issues with error handling twightlight zone.

        ' If we get false returned then terminate the appliaction
        Dim functionReturnValue As Boolean = True

        ' PATHS ARE SET TO DEFAULT VALUES THEN OVER RIDDEN BY THE SETTINGS IN THE INI FILE
        UserSettingsDir = BaseT4Directory & "User Settings\"
        DefaultDataDir = BaseT4Directory & "Data\"
        PDFOutputDir = BaseT4Directory & "PDF Output\"
        XmlOutputDir = BaseT4Directory & "XML Output\"
        BackupDir = BaseT4Directory & "Backups\"

        Dim newPathToTest As String
        newPathToTest = Globals2.GetT4NetPathsIniSetting("Paths", Globals.FolderUserSettings)
        If IsWriteableFolder(newPathToTest) Then
            UserSettingsDir = newPathToTest
        End If

        ' New combined base user settings, log and archives set to user setting
        Directory.CreateDirectory(UserSettingsDir)  ' Avoid fault on poorly initialized massmailing or archives read-write command (16053)

        ' The four blocks below follow one pattern. A setting that names a folder that does not
        ' exist is ignored and the default kept, and a value that is used is taken as read,
        ' without a trailing backslash being added.
        If Globals2.GetT4NetPathsIniSetting("Settings", "User Change Data") = "True" Then
            If Directory.Exists(Globals2.GetUserIniSetting("Paths", Globals.FolderDefaultData)) Then
                DefaultDataDir = Globals2.GetUserIniSetting("Paths", Globals.FolderDefaultData)     ' 01.90
            End If
        Else
            If Directory.Exists(Globals2.GetT4NetPathsIniSetting("Paths", Globals.FolderDefaultData)) Then
                DefaultDataDir = Globals2.GetT4NetPathsIniSetting("Paths", Globals.FolderDefaultData)     ' 01.90
            End If
        End If


        If Globals2.GetT4NetPathsIniSetting("Settings", "User Change PDF Output") = "True" Then
            If Directory.Exists(Globals2.GetUserIniSetting("Paths", Globals.FolderPDFOutput)) Then
                PDFOutputDir = Globals2.GetUserIniSetting("Paths", Globals.FolderPDFOutput)
            End If
        Else
            If Directory.Exists(Globals2.GetT4NetPathsIniSetting("Paths", Globals.FolderPDFOutput)) Then
                PDFOutputDir = Globals2.GetT4NetPathsIniSetting("Paths", Globals.FolderPDFOutput)
            End If
        End If


        If Globals2.GetT4NetPathsIniSetting("Settings", "User Change Backups") = "True" Then
            If Directory.Exists(Globals2.GetUserIniSetting("Paths", Globals.FolderBackup)) Then
                BackupDir = Globals2.GetUserIniSetting("Paths", Globals.FolderBackup)
            End If
        Else
            If Directory.Exists(Globals2.GetT4NetPathsIniSetting("Paths", Globals.FolderBackup)) Then
                BackupDir = Globals2.GetT4NetPathsIniSetting("Paths", Globals.FolderBackup)
            End If
        End If

        If Globals2.GetT4NetPathsIniSetting("Settings", "User Change XML Output") = "True" Then
            If Directory.Exists(Globals2.GetUserIniSetting("Paths", Globals.FolderXMLOutput)) Then
                XmlOutputDir = Globals2.GetUserIniSetting("Paths", Globals.FolderXMLOutput)
            End If
        Else
            If Directory.Exists(Globals2.GetT4NetPathsIniSetting("Paths", Globals.FolderXMLOutput)) Then
                XmlOutputDir = Globals2.GetT4NetPathsIniSetting("Paths", Globals.FolderXMLOutput)
            End If
        End If

        ' Return results
        Return functionReturnValue
    End Function

    ''' <summary>
    ''' Anything IsDate accepts, whether a Date value or a date string, comes back rewritten through
    ''' CDate and CStr, so the text follows the current culture. Everything else returns
    ''' valueIfNotDate.
    ''' </summary>
    Public Shared Function IfNotDate(ByVal checkVar As Object, ByVal valueIfNotDate As String) As String
        If Not IsDate(checkVar) Then
            Return valueIfNotDate
        Else : Return CStr(CDate(checkVar))
        End If
    End Function

    ''' <summary>
    ''' DBNull and Nothing are treated alike and give valueIfNull, which defaults to an empty
    ''' string. An empty string is not null and is returned as it is.
    ''' </summary>
    Public Shared Function IfNull(ByVal checkVar As Object, Optional ByVal valueIfNull As Object = "") As Object

        If IsDBNull(checkVar) Or checkVar Is Nothing Then
            Return valueIfNull
        Else
            Return checkVar
        End If

    End Function

    ''' <summary>
    ''' Anything IsDate rejects is not valid, and neither is the date built as New Date(1900, 1, 1),
    ''' which is treated like having no date.
    ''' </summary>
    Public Shared Function IsValidDate(ByVal data) As Boolean
        If IfNotDate(data, "X") <> "X" Then
            If data <> New Date(1900, 1, 1) Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The text form is compared, so 0 or a single space are not empty. DBNull gives "" from
    ''' ToString and so returns valueIfZLS, while Nothing throws a NullReferenceException.
    ''' </summary>
    Public Shared Function IfZLS(ByVal checkVar As Object, Optional ByVal valueIfZLS As String = "") As String
        If checkVar.ToString() = "" Then
            Return valueIfZLS
        Else
            Return checkVar.ToString()
        End If
    End Function

    ''' <summary>
    ''' Once hyphens and spaces are gone, the first nine characters must pass IsValidSIN and the
    ''' next two must be "RZ"; the length and anything after those eleven characters are not
    ''' checked. A failure shows a message unless bShowMsg is False.
    ''' </summary>
    Public Shared Function IsValidBN_RZ(ByVal sSIN As String, Optional ByVal bShowMsg As Boolean = True) As Boolean
        ' Check for valid Business RZ Number
        '	function returns true if and only if sSIN is a valid BN for the program

        Dim bValidBN As Boolean
        bValidBN = False

        sSIN = UnFormatSIN(sSIN)

        If IsValidSIN(Left(sSIN, 9)) And Mid(sSIN, 10, 2) = "RZ" Then
            bValidBN = True
        End If

        If Not bValidBN And bShowMsg Then
            RemoteClass.ShowMessageBox(EF(628, "Business RZ number failed validation check.", "La validation du numéro d'entreprise RZ a échoué."), _
                           EF(629, "Invalid Business RZ Number", "Numéro d'entreprise RZ non valide"))

        End If
        Return bValidBN
    End Function

    ''' <summary>
    ''' This is the same test as IsValidBN_RZ, but any of nine two-letter program codes may follow
    ''' the nine digits. With the check-digit example 123456782, "123456782RC" passes and
    ''' "123456782XX" fails.
    ''' </summary>
    Public Shared Function IsValidBN(ByVal sSIN As String, Optional ByVal bShowMsg As Boolean = True) As Boolean
        ' Check for valid Business Number
        '	function returns true if and only if sSIN is a valid BN for the program

        Dim bValidBN As Boolean
        bValidBN = False

        sSIN = UnFormatSIN(sSIN)

        If IsValidSIN(Left(sSIN, 9)) And _
            (Mid(sSIN, 10, 2) = "RC" _
            Or Mid(sSIN, 10, 2) = "RM" _
            Or Mid(sSIN, 10, 2) = "RP" _
            Or Mid(sSIN, 10, 2) = "RT" _
            Or Mid(sSIN, 10, 2) = "MC" _
            Or Mid(sSIN, 10, 2) = "NP" _
            Or Mid(sSIN, 10, 2) = "RR" _
            Or Mid(sSIN, 10, 2) = "PG" _
            Or Mid(sSIN, 10, 2) = "RZ" _
            ) Then
            bValidBN = True
        End If

        If Not bValidBN And bShowMsg Then
            RemoteClass.ShowMessageBox(EF(630, "Business number failed validation check.", "La validation du numéro d'entreprise a échoué."), _
                           EF(631, "Invalid Business Number", "Numéro d'entreprise non valide"))

        End If
        Return bValidBN
    End Function

    ''' <summary>
    ''' This adds what IsValidBN leaves out: four digits after the program code and a total of
    ''' exactly 15 characters. It never shows a message. "123 456 782 RC 0001" passes once the
    ''' spaces are removed.
    ''' </summary>
    Public Shared Function IsValidBN15(ByVal sin) As Boolean
        ' Check for valid Business Number
        '	function returns true if and only if SIN is a valid BN for the program
        Dim bValidBN As Boolean

        sin = UnFormatSIN(sin)

        If IsValidSIN(Left(sin, 9)) And _
            (Mid(sin, 10, 2) = "RC" _
            Or Mid(sin, 10, 2) = "RM" _
            Or Mid(sin, 10, 2) = "RP" _
            Or Mid(sin, 10, 2) = "RT" _
            Or Mid(sin, 10, 2) = "MC" _
            Or Mid(sin, 10, 2) = "NP" _
            Or Mid(sin, 10, 2) = "RR" _
            Or Mid(sin, 10, 2) = "PG" _
            Or Mid(sin, 10, 2) = "RZ" _
            ) And Len(StrDigits(Mid(sin, 12, 4))) = 4 And Len(sin) = 15 Then
            bValidBN = True
        End If

        Return bValidBN

    End Function

    ''' <summary>
    ''' Empty text passes for every identifier type checked here except T5FilerID, whose check needs
    ''' nine characters. Money fails only when the unformatted amount is negative.
    ''' </summary>
    Public Shared Function IsValidData(ByVal data As String, ByVal boxType As BoxType) As Boolean
        Select Case boxType
            Case BoxType.Money_AllowNegative
                Return True

            Case BoxType.Money
                Dim numericData As Double = CDbl(ValidationAndFormatting.UnFormatMaster(data, Globals.BoxType.Money, "DE"))
                ' If the data is negative then it is no longer okay
                If numericData < 0 Then Return False
                Return True

            Case BoxType.Sin
                If IsValidSIN(data) Or data = "" Then Return True Else Return False

            Case BoxType.NEQ
                If IsValidNEQ(data) Or data = "" Then Return True Else Return False

            Case BoxType.QuebecFilerID
                If IsValidRLId(data) Or IsValidRL15Id(data) Or data = "" Then Return True Else Return False

            Case BoxType.BusinessNumber15
                If IsValidBN15(data) Or data = "" Then Return True Else Return False

            Case BoxType.SinOrBusinessNumber15
                If IsValidSIN(data) Or IsValidBN15(data) Or data = "" Then Return True Else Return False

            Case BoxType.SinOrBnOrTrust
                If IsValidSIN(data) Or IsValidBN15(data) Or IsValidTrust(data) Or data = "" Then Return True Else Return False

            Case BoxType.T5FilerID
                If IsValidT5FilerId(data) Then Return True Else Return False

            Case Else : Return True
        End Select

    End Function

    ''' <summary>
    ''' The ID must be two letters from A to Z followed by seven digits, as in "AB1234567"; anything
    ''' that is not exactly nine characters long fails at the first test.
    ''' </summary>
    Public Shared Function IsValidT5FilerId(ByVal myT5FilerId As String) As Boolean

        ' Make sure we have the right length
        If myT5FilerId.Length <> 9 Then Return False

        ' Validate 1st 2 are letters, the rest digits
        If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", myT5FilerId.Substring(0, 1)) = 0 Then Return False
        If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", myT5FilerId.Substring(1, 1)) = 0 Then Return False
        If InStr("0123456789", myT5FilerId.Substring(2, 1)) = 0 Then Return False
        If InStr("0123456789", myT5FilerId.Substring(3, 1)) = 0 Then Return False
        If InStr("0123456789", myT5FilerId.Substring(4, 1)) = 0 Then Return False
        If InStr("0123456789", myT5FilerId.Substring(5, 1)) = 0 Then Return False
        If InStr("0123456789", myT5FilerId.Substring(6, 1)) = 0 Then Return False
        If InStr("0123456789", myT5FilerId.Substring(7, 1)) = 0 Then Return False
        If InStr("0123456789", myT5FilerId.Substring(8, 1)) = 0 Then Return False
        Return True

    End Function

    ''' <summary>
    ''' An empty value passes. Otherwise Like needs ten digits, then "RS", then four digits, as in
    ''' "1234567890RS0001", with no spaces or hyphens. IsValidRL15Id below is the same test with
    ''' "SP" in place of "RS".
    ''' </summary>
    Public Shared Function IsValidRLId(ByVal myId) As Boolean
        If myId.ToString.Length = 0 Then Return True
        If (myId Like "##########RS####") Then Return True Else Return False
    End Function

    Public Shared Function IsValidRL15Id(ByVal myId) As Boolean
        If myId.ToString.Length = 0 Then Return True
        If (myId Like "##########SP####") Then Return True Else Return False
    End Function

    Public Shared Function IsValidNEQ(ByVal myNEQ) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The digits at positions 2, 4, 6 and 8 are doubled and written out with Str, whose leading
    ''' space reads as 0; the digits at 1, 3, 5 and 7 follow, and every single digit is summed. For
    ''' 123456782 the doubles give " 4 8 12 16", which sums to 22; adding 1+3+5+7 gives 38, so the
    ''' check digit must be 2, and it is. Input that is not nine digits leaves the result False.
    ''' </summary>
    Public Shared Function IsValidSIN(ByVal mySin) As Boolean
        Dim sTemp As String, i As Integer, iSum As Integer
        sTemp = ""
        mySin = Replace(mySin, "-", "") : mySin = Replace(mySin, " ", "")
        If IsNumeric(mySin) And Len(mySin) = 9 Then


            For i = 2 To 8 Step 2               ' multiply alternate values of 2-8 by two
                sTemp = sTemp & Str(Val(Mid(mySin, i, 1)) * 2)

            Next

            For i = 1 To 7 Step 2               ' copy alternate values of 1-7
                sTemp = sTemp & Mid(mySin, i, 1)
            Next

            iSum = 0
            For i = 1 To Len(sTemp)
                iSum = CInt(iSum + Val(Mid(sTemp, i, 1)))
            Next

            ' The sum is rounded up to the next multiple of ten and the difference taken, so 38
            ' gives 2, and a sum that is already a multiple of ten, such as 40, needs a check
            ' digit of 0.
            If iSum / 10 = Int(iSum / 10) Then iSum = 0 Else _
            iSum = CInt(Int(iSum / 10) * 10 + 10 - iSum)
            IsValidSIN = iSum = CInt(Mid(mySin, 9, 1))
        End If
    End Function

    ''' <summary>
    ''' This passes a T followed by eight digits once spaces and hyphens are removed, so the "T12
    ''' 3456 78" form from FormatSinBNTrust passes too.
    ''' </summary>
    Public Shared Function IsValidTrust(ByVal myTrust) As Boolean
        Return myTrust.ToString.Replace(" ", "").Replace("-", "") Like "T########"
    End Function

    ''' <summary>
    ''' Only the prefix and the digit count are tested: "NP123456" passes, and so does "NP12x3456",
    ''' because StrDigits drops the letter. Nothing and DBNull become "" and fail.
    ''' </summary>
    Public Shared Function IsValidXmitterNoRL(ByVal str) As Boolean
        str = IfNull(str, "")
        ' Return True if valid NR/RL Employer Account number, else return False.

        ' Just check for format: NPxxxxxx (6 digits only)
        ' on T4 & R1 returns w/ xml tranmitter no.
        Return Left(str, 2) = "NP" And Len(StrDigits(str)) = 6
    End Function

    Public Shared Function SayAdmin() As String
        Return EF(632, "You must restart the program as user ADMIN to access this function.",
                  "Vous devez redémarrer le programme en tant qu'utilisateur ADMIN pour accéder à cette fonction.")
    End Function

    ''' <summary>
    ''' The limits of 25 slips and 5 companies appear here only as values filled into the message;
    ''' this function does not enforce them.
    ''' </summary>
    Public Shared Function SayLite() As String
        Return String.Format(EF(633, "GarneDex eForms Lite is limited to entering {0} slips for each of {1} companies. For information about upgrading to the Basic, Plus or Enterprise version contact Example Software Ltd. at 1-800-555-0199 or www.vendor.example.",
               "GarneDex eForms Lite ne permet la saisie que de {0} feuillets pour chacune de {1} entreprises. Pour savoir comment faire une mise à niveau à la version Basic, Plus ou Enterprise communiquez avec Example Software Ltd. ou visitez le www.vendor.example."),
             25.ToString, 5.ToString)
    End Function

    ''' <summary>
    ''' The names in SlipTablesRequired are joined with commas and a final " and ". With T4, T4A,
    ''' T5, R1 and R3 the English text is "T4, T4A, T5, RL-1 and RL-3". Before LoadTableNamesAll
    ''' runs, the list is empty and the message names no returns.
    ''' </summary>
    Public Shared Function SayLiteReturns() As String
        Dim returnList As String = ""
        For k As Integer = 0 To SlipTablesRequired.Count - 1
            Dim slipName As String = CStr(SlipTablesRequired.Item(k))
            Dim addIn As String = ""
            If k = 0 Then
                addIn = ""
            ElseIf k = SlipTablesRequired.Count - 1 Then
                addIn = EF(2240, " and ", " et ")
            Else
                addIn = ", "
            End If
            returnList += addIn + slipName
        Next
        ' Replace works on the whole joined text, so any name that contains R1 or R3 is changed as
        ' well.
        returnList = returnList.Replace("R1", "RL-1").Replace("R3", "RL-3")
        Return String.Format(EF(634, "GarneDex eForms Lite is limited to {0} returns. For information about upgrading to the Basic, Plus or Enterprise version contact Example Software Ltd. at 1-800-555-0199 or www.vendor.example.",
                                "GarneDex eForms Lite ne permet que de produire les déclarations {0}. Pour savoir comment faire une mise à niveau à la version Basic, Plus ou Enterprise communiquez avec Example Software Ltd. ou visitez le www.vendor.example."), returnList)
    End Function

    Public Shared Function SayPlusOnly() As String
        Return EF(635, "This feature is available only in the Plus or Enterprise version of GarneDex eForms. For information about upgrading contact Example Software Ltd. at 1-800-555-0199 or www.vendor.example.",
                  "Cette composante n'est offerte que dans la version Plus ou Enterprise de GarneDex eForms. Pour savoir comment faire une mise à niveau communiquez avec Example Software Ltd. ou visitez le www.vendor.example.")
    End Function

    Public Shared Function SayPreProduction() As String
        Return EF(636, "This feature is unavailable in this release of GarneDex eForms.",
                  "Cette composante n'est pas offerte dans cette version de GarneDex eForms.")
    End Function

    Public Shared Function SayInitialProduction() As String
        Return EF(637, "This feature is unavailable in the initial-production release.",
                  "Cette composante n'est pas offerte dans cette version de GarneDex eForms.")
    End Function

    Public Shared Function SayDemo() As String
        Return EF(638, "This feature is available only to registered users. For registration information, contact Example Software Ltd. at 1-800-555-0199 or www.vendor.example.",
                  "Seuls les utilisateurs inscrits ont accès à cette composante. Pour en savoir plus sur l'inscription, communiquez avec Example Software Ltd. ou visitez le www.vendor.example.")
    End Function

    Public Shared Function SayDemoPlusEnterprise() As String
        Return EF(639, "This feature is available only to registered users of GarneDex eForms Plus and Enterprise. For registration information, contact Example Software Ltd. at 1-800-555-0199 or www.vendor.example.",
                  "Seuls les utilisateurs inscrits de GarneDex eForms Plus ou GarneDex eForms Enterprise ont accès à cette composante. Pour en savoir plus sur l'inscription, communiquez avec Example Software Ltd. ou visitez le www.vendor.example.")
    End Function

    Public Shared Function SayEditFileWarning() As String
        Return EF(640, "This feature will allow you to directly edit a file which contains settings used by GarneDex eForms. Improper changes to this file may adversely affect the function of the program. Changes should only be made under supervision of a qualified technician. Continue?",
                  "Cette composante vous permet de modifier directement un fichier contenant des paramètres qu'utilise GarneDex eForms. Des modifications incorrectes à ce fichier risquent d'avoir d'entraîner des conséquences non souhaitées sur le fonctionnement du programme. Toute modification ne devrait être faite que sous la supervision d'un technicien qualifié. Continuer?")
    End Function

    ''' <summary>
    ''' The name is upper-cased and split at its first space. For "ALPHA BETA GAMMA", F gives
    ''' "ALPHA" and L gives "BETA GAMMA"; a single word is all last name and gives an empty first
    ''' name. The chosen part is cut to maxLength characters.
    ''' </summary>
    Public Shared Function SplitContactName(ByVal name1 As Object, ByVal namePart As String, Optional ByVal maxLength As Integer = 999) As String
        '   namePart - "L" or "F"
        Debug.Assert(namePart = "L" Or namePart = "F", "SplitName() argument namePart is " & namePart & ". Must be L or F")

        Dim fullName As String = IfNull(name1, "").ToString.ToUpper.Trim
        fullName.Replace("  ", " ")
        Dim parts() As String = fullName.Split(CChar(" "))
        Dim accumulator As String

        '#1 First name is everything before the 1st space
        If namePart = "F" And parts.Length >= 2 Then
            accumulator = parts(0).Trim

            ' #1b - Is only the first name
        ElseIf namePart = "F" And parts.Length < 2 Then

            accumulator = ""

            '#2 Last name is only one word
        ElseIf namePart = "L" And parts.Length = 1 Then
            accumulator = fullName

            '#3 Last name is everything after the first name
        ElseIf namePart = "L" And parts.Length >= 2 Then
            accumulator = fullName.Substring(fullName.IndexOf(" ") + 1).Trim

        Else
            '   Must be L, no 1st space is all last name
            accumulator = fullName
        End If

        ' Truncate if too long.
        If accumulator.Length > maxLength Then
            Return accumulator.Substring(0, maxLength)
        Else
            Return accumulator
        End If

    End Function

    ''' <summary>
    ''' The name is expected as "Last, First". After titles are removed, the text before the first
    ''' comma is the last name and the text after it is the first name, so "LASTNAME, DR. FIRST"
    ''' gives L "LASTNAME" and F "FIRST". Without a comma, F is empty and L is the whole name. Only
    ''' parts(1) is used, so text after a second comma is dropped.
    ''' </summary>
    Public Shared Function SplitName(ByVal name1 As Object, ByVal namePart As String, Optional ByVal maxLength As Integer = 999) As String
        '   namePart - "L" or "F"
        Debug.Assert(namePart = "L" Or namePart = "F", "SplitName() argument namePart is " & namePart & ". Must be L or F")

        Dim fullName As String = IfNull(name1, "").ToString.ToUpper
        Dim parts() As String
        Dim accumulator As String

        '#1 Remove any title (ie..Mr Mrs Miss Ms Dr) because those are not legal
        For Each sTitle As String In {"MR", "MRS", "MS", "MISS", "DR"}
            ' Titles are removed wherever they are followed by a space or a period, not only at
            ' the start, so "XDR Y" becomes "XY".
            fullName = fullName.Replace(sTitle & " ", "")
            fullName = fullName.Replace(sTitle & ".", "")
        Next

        '#2 Split on the comma
        parts = fullName.Split(CChar(","))

        '#3 First name is everything after the comma if there is a comma
        If namePart = "F" And parts.Length >= 2 Then
            accumulator = parts(1).Trim

            ' #3b - Is only the last name
        ElseIf namePart = "F" And parts.Length < 2 Then

            accumulator = ""

            '#4 Last name is everything before the comma if there is one
        ElseIf namePart = "L" And parts.Length >= 1 Then
            accumulator = parts(0).Trim

        Else
            '   Must be L, no comma is all last name
            accumulator = fullName
        End If

        ' Truncate if too long.
        If accumulator.Length > maxLength Then
            Return accumulator.Substring(0, maxLength)
        Else
            Return accumulator
        End If

    End Function

    ''' <summary>
    ''' Only the last ten digits are used. Part "A" returns the area code only when ten digits
    ''' remain, and part "P" returns the last seven with a hyphen, so "1-416-123-4567" gives "416"
    ''' and "123-4567". Any other part gives "".
    ''' </summary>
    Public Shared Function SplitPhone(ByVal phoneIn As Object, ByVal part As String) As String
        Dim phone As String = StrDigits(phoneIn)
        Dim functionReturnValue As String

        functionReturnValue = ""
        If phone.Length > 10 Then
            phone = phone.Substring(phone.Length - 10)
        End If
        '   "A" or "P"
        If part = "A" Then
            If phone.Length = 10 Then
                functionReturnValue = phone.Substring(0, 3)
            End If
        ElseIf part = "P" Then
            ' PadLeft(10) lets Substring(3) work on short input: "12345" is padded with five
            ' spaces, and once the first three characters are dropped, StrDigits removes the
            ' spaces that are left.
            phone = StrDigits(phone.PadLeft(10).Substring(3))
            If phone.Length = 7 Then
                functionReturnValue = phone.Insert(3, "-")
            Else
                functionReturnValue = phone
            End If
        Else
            Debug.Assert(True, "Invalid parameter for SplitPhone() function")
        End If

        Return functionReturnValue

    End Function

    Public Shared Function RemoveFormVersionFromFormName(ByVal formName As String) As String
        '   "GO1(1)" --> "GO1"
        If formName.Contains("(") Then Return formName.Substring(0, formName.IndexOf("("))
        Return formName
    End Function

    Public Shared Function GetFormVersionFromFormName(ByVal formName As String) As String
        '   "GO1(1)" --> "1"
        '   "GO1" --> "1"
        If formName.Contains("(") Then
            '   Has an explicit form number, get it
            formName = formName.Substring(formName.IndexOf("("))
            ' Everything from the first "(" onward is kept and every parenthesis removed, so
            ' "GO1(12)" gives "12".
            formName = formName.Replace("(", "").Replace(")", "")
            Return formName
        Else
            '   No explicit form, return default "1" (meaning first form, or first form with this name)
            Return "1"
        End If
    End Function

    ''' <summary>
    ''' Non-numeric input gives 0. Math.Round's default rounds a half to the even digit, so a
    ''' Decimal 2.345 gives 2.34 and 2.355 gives 2.36.
    ''' </summary>
    Public Shared Function RoundCur(ByVal value) As Decimal
        If IsNumeric(value) Then
            Return Math.Round(value, 2)
        Else : Return 0
        End If
    End Function

    ''' <summary>
    ''' Passing useUserOverride as False ignores the user's own regional settings and gives the
    ''' fixed en-US formats. The UI-culture setters below pass True and so keep those settings.
    ''' </summary>
    Public Shared Sub SetCultureToEnglishUS()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)
    End Sub

    Public Shared Sub SetCultureToFrenchCA()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-CA", False)
    End Sub

    Public Shared Sub SetCultureToUser()
        Thread.CurrentThread.CurrentCulture = StartupCulture
    End Sub

    Public Shared Sub SetUICultureToEnCA()
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-CA", True)
    End Sub

    Public Shared Sub SetUICultureToFrCA()
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr-CA", True)
    End Sub

    Public Shared Sub SetUICultureToUser()
        Thread.CurrentThread.CurrentUICulture = StartupCulture
    End Sub

    ''' <summary>
    ''' The text is split at every backslash; the last piece is the file name, and the rest,
    ''' rejoined with a trailing backslash, is the path. "C:\a\b.exe" gives "C:\a\" and "b.exe";
    ''' with no backslash the path is "" and the whole text is the name. Any partToReturn other than
    ''' "P" returns the name.
    ''' </summary>
    Public Shared Function SplitOutFileName(ByVal completePath As String, ByVal partToReturn As String) As String
        '   completePath - 'C:\c4\win32_pt\general.exe' or 'c:\websites\dotnet\pagename.aspx'
        '   partToReturn - 'P' or 'F'
        Dim fileName As String = ""
        Dim filePath As String = ""
        Dim parts() As String = completePath.Split(CChar("\"))
        Dim delim As String = ""
        For k As Integer = 0 To UBound(parts)
            If k < UBound(parts) Then
                filePath = filePath & delim & parts(k)
                delim = "\"
            Else
                filePath += delim
                fileName = parts(k)
            End If
        Next
        If partToReturn = "P" Then Return filePath Else Return fileName
    End Function

    Public Shared Function StrDigits(ByVal str) As String
        '   Take either 123-4567 or 1234567 numbers, and return the digits 1234567.

        Dim c As String
        StrDigits = ""
        ' Nothing and DBNull become an empty string, so the result is "" instead of an exception,
        ' and only the characters 0 to 9 are kept.
        Dim strToSearch As String = CStr(Globals.IfNull(str, ""))
        For k As Integer = 1 To Len(strToSearch)
            c = Mid(strToSearch, k, 1)
            If c >= "0" And c <= "9" Then StrDigits = StrDigits & c
        Next k

    End Function

    ''' <summary>
    ''' The loop scans back to the last backslash. With none, it ends with k = 0 and Mid returns the
    ''' whole path; a path ending in a backslash gives "".
    ''' </summary>
    Public Shared Function StripPath(ByVal path As String) As String
        '   Take path and return filename.
        '   path like "c:\Windows\System\Driver\ntd4.dll" returns "ntd4.dll"
        Dim k As Integer
        For k = Len(path) To 1 Step -1
            If Mid(path, k, 1) = "\" Then Exit For
        Next
        Return Mid(path, k + 1)
    End Function

    ''' <summary>
    ''' Only hyphens and spaces are removed, so letters stay; the business-number checks read the
    ''' program code from those letters.
    ''' </summary>
    Public Shared Function UnFormatSIN(ByVal sin) As String
        '   create one point to unformat these types of business numbers
        UnFormatSIN = Replace(Replace(CStr(sin), "-", ""), " ", "")
    End Function


#End Region

#Region "Error Logging"

    ''' <summary>
    ''' This appends one entry to the log under UserSettingsDir. The title and message are always
    ''' written; the stack trace and program details follow unless stackTrace is "X" in either case;
    ''' the time and a separator line come last. The Logs folder must already exist, as
    ''' SetWritableT4NetPaths creates it, because FileStream does not create folders.
    ''' </summary>
    Public Shared Sub WriteToErrorLog(ByVal message As String, ByVal stackTrace As String, ByVal title As String)

        ' Create the error log if it doesn't exist
        Dim initStream As New System.IO.FileStream(ErrorLogPathName, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite)
        Dim logInit As New System.IO.StreamWriter(initStream)
        logInit.Close()
        initStream.Close()

        ' Open the file
        Dim fsErrorLog As New System.IO.FileStream(ErrorLogPathName, System.IO.FileMode.Append, System.IO.FileAccess.Write)
        Dim swErrorLog As New System.IO.StreamWriter(fsErrorLog)
        Try

        swErrorLog.Write("Title:       " & title & vbCrLf)
        swErrorLog.Write("Message:     " & message & vbCrLf)
        If stackTrace.ToUpper = "X" Then
            ' Do not save the verbose information on this error.
        Else
            swErrorLog.Write("StackTrace:  " & vbCrLf & stackTrace & vbCrLf)
            swErrorLog.Write("Database:    " & CurrentDataFile & vbCrLf)
            swErrorLog.Write("Company:     " & CurrentCompanyNumber & vbCrLf)
            ' These details are written outside the inner Try, so a failure here leaves the entry
            ' unfinished, and the exception reaches the caller after the Finally block closes the
            ' file.
            swErrorLog.Write("License:     " & Globals2.VersionName() & vbCrLf)
            swErrorLog.Write("Auth. code:  " & Globals2.GetAuthCode() & vbCrLf)
            swErrorLog.Write("Version:     " & My.Application.Info.Version.ToString & vbCrLf)
            swErrorLog.Write("OS:          " & My.Computer.Info.OSFullName & vbCrLf)

            ' Failures in this block are ignored, so the time stamp and the separator line are
            ' still written.
            Try
                swErrorLog.Write("Special1:     " & SpecialErrorMessages.SpecialMessage & vbCrLf)
                swErrorLog.Write("Special2:     " & SpecialErrorMessages.ErrorMessage & vbCrLf)
                swErrorLog.Write("Data dir:    " & Globals.DefaultDataDir & vbCrLf)
                swErrorLog.Write("Username:    " & Globals.UserName & vbCrLf)
                swErrorLog.Write("Usersettings:" & Globals.UserSettingsDir & vbCrLf)
                swErrorLog.Write("SysSettings: " & Globals.SystemSettingsDir & vbCrLf)
                swErrorLog.Write("Is Node:     " & IIf(Globals.IsNetworkNode, "Yes", "No") & vbCrLf)
                swErrorLog.Write("PDF Dir:     " & Globals.PDFOutputDir & vbCrLf)
                swErrorLog.Write("XML Dir:     " & Globals.XmlOutputDir & vbCrLf)
                swErrorLog.Write("App Dir:     " & Globals.AppHomeDir & vbCrLf)
                swErrorLog.Write("Metadata:    " & Globals.MetadataDir & vbCrLf)
            Catch ex As Exception
            End Try
        End If

        swErrorLog.Write("Date/Time:  " & Date.Now.ToString & vbCrLf)
        swErrorLog.Write("================================================" & vbCrLf)
        Finally
        swErrorLog.Close()
        fsErrorLog.Close()
        End Try
    End Sub

#End Region

#Region "Backup"

    ''' <summary>
    ''' RL returns get "RL-" in place of each R, so "R1" gives "RL-1" and "R18" gives "RL-18". Names
    ''' that already contain "L-" are left alone, and RRSP is not an RL return, so it is unchanged.
    ''' T4ANR and T4ARCA gain a hyphen; everything else comes back as given.
    ''' </summary>
    Public Shared Function FriendlyReturnName(ByVal returnType As String) As String

        If IsRLReturn(returnType) And Not returnType.Contains("L-") Then
            Return returnType.Replace("R", "RL-")

        Else
            Select Case returnType
                Case "T4ANR"
                    Return "T4A-NR"
                Case "T4ARCA"
                    Return "T4A-RCA"
                Case Else
                    Return returnType
            End Select
        End If

    End Function

    ''' <summary>
    ''' The country is returned only when the province is empty and the country's first three
    ''' letters, in any case, are neither USA nor CAN. So ("", "France") gives "France", while ("",
    ''' "Canada") gives "" and ("ON", "France") gives "ON".
    ''' </summary>
    Public Shared Function GetProvRLMM(ByVal prov As String, ByVal country As String) As String

        ' for moveTables & provMM columns

        prov = CStr(IfNull(prov, ""))
        country = CStr(IfNull(country, ""))

        If Globals.IfZLS(prov, "") = "" And _
            UCase(Left(country, 3)) <> "USA" And UCase(Left(country, 3)) <> "CAN" Then
            Return country

        Else : Return prov


        End If

    End Function

    ''' <summary>
    ''' This takes the file name without its folder, drops its last five characters and appends the
    ''' current time as "_[yyyy_MM_dd_HH-mm-ss]", which sorts in time order as text. No extension is
    ''' added, and a name shorter than five characters makes Substring throw.
    ''' </summary>
    Public Shared Function GetBackupFilename(ByVal databaseName As String) As String
        Dim filename As String

        filename = System.IO.Path.GetFileName(databaseName)
        filename = filename.Substring(0, filename.Length - 5)
        Dim dateString As String = Format(Now, "yyyy_MM_dd_HH-mm-ss")
        filename = filename & "_[" & dateString & "]"

        Return filename

    End Function

#End Region

#Region "User Interface Shared Functions"
    ''' <summary>
    ''' The measurement uses a Graphics made for the desktop window handle (IntPtr.Zero), so no form
    ''' is needed. The width comes back as a Single inside an Object, and Using disposes the
    ''' Graphics even though the Return comes first.
    ''' </summary>
    Public Shared Function WidthOfText(ByVal myText As String, ByVal myFont As Font)
        Dim objGraphic As Graphics
        objGraphic = Graphics.FromHwnd(IntPtr.Zero)
        Using objGraphic
            Return objGraphic.MeasureString(myText, myFont).Width
        End Using
    End Function

#End Region

#Region "Recalculate Bits and Pieces"

    ''' <summary>
    ''' Both levels of table lists are rebuilt. The master lists are emptied first because
    ''' LoadTableNamesAll only appends; LoadTableNames then filters them for the given data file, or
    ''' for CurrentDataFile when none is passed. The version flags, T3SchedulesON and SpareFormsOn
    ''' are read during this call, so they must be set beforehand.
    ''' </summary>
    Public Shared Sub ReloadTableNames(Optional ByVal dataFile As String = "")
        dataFile = CStr(IIf(dataFile = "", Globals.CurrentDataFile, dataFile))

        ' Reload table names from the DB (tables may have changed for another year)
        SlipTablesAll.Clear()
        ReturnTypesAll.Clear()
        DataTablesAll.Clear()
        ScheduleTablesT5013All.Clear()
        ScheduleTablesR15All.Clear()
        ScheduleTablesT3All.Clear()
        ScheduleTablesR16All.Clear()
        AllTablesAll.Clear()
        MMTypesAll.Clear()
        ReturnTypesAllForVersion.Clear()
        LoadTableNamesAll()

        ' Run-time table names
        SlipTables.Clear()
        ReturnTypes.Clear()
        DataTables.Clear()
        ScheduleTablesT5013.Clear()
        ScheduleTablesR15.Clear()
        ScheduleTablesT3.Clear()
        ScheduleTablesR16.Clear()
        AllTables.Clear()
        MMTypes.Clear()
        LoadTableNames(dataFile)
    End Sub

    ''' <summary>
    ''' Any name that starts with R, except those starting with RRSP, counts as an RL return, so
    ''' both "R1" and "RL-1" do.
    ''' </summary>
    Public Shared Function IsRLReturn(ByVal formName As String) As Boolean

        If formName.StartsWith("R") And Not formName.StartsWith("RRSP") Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function IsSlipTableInVersion(ByVal slipTable As String) As Boolean

        Select Case slipTable
            Case CStr(SlipTablesRequired.Contains(slipTable))
                Return True

            ' T5013 and R15 need Plus or Enterprise, T3 and R16 need Enterprise, and a demo
            ' includes all four; any other slip is left out only in Lite.
            Case "T5013", "R15"
                Return CBool(IIf(IsDemo Or Globals2.IsPlusOrIsEnterprise(), True, False))

            Case "T3", "R16"
                Return CBool(IIf(IsDemo Or IsEnterprise, True, False))

            Case Else
                Return CBool(IIf(IsLite, False, True))
        End Select

    End Function

    ''' <summary>
    ''' For each slip in SlipTablesAll, this decides once whether to drop it. Dropping removes the
    ''' slip from the return, data, all-table and mailing lists, together with its SUM table and,
    ''' for T5013, R15, T3 and R16, its schedule tables. Required slips always stay, and when the
    ''' data file does not exist every other slip is dropped. DoesTableExist opens the file once for
    ''' each slip, and any database error other than a password error propagates.
    ''' </summary>
    Public Shared Sub LoadTableNames(ByVal dataFile As String)  ' also test db if dataFile passed
        ' Copy the full table lists,
        ' then eliminate tables not used in this version or not in the data file.

        SlipTables.Clear()
        ReturnTypes.Clear()
        DataTables.Clear()
        ScheduleTablesT5013.Clear()
        ScheduleTablesR15.Clear()
        ScheduleTablesT3.Clear()
        ScheduleTablesR16.Clear()
        AllTables.Clear()
        MMTypes.Clear()

        ' The lists are copied from the master lists, so the removals below leave the *All lists
        ' intact for the next call.
        SlipTables.AddRange(SlipTablesAll)
        ReturnTypes.AddRange(ReturnTypesAll)
        DataTables.AddRange(DataTablesAll)
        ScheduleTablesT5013.AddRange(ScheduleTablesT5013All)
        ScheduleTablesR15.AddRange(ScheduleTablesR15All)
        ScheduleTablesT3.AddRange(ScheduleTablesT3All)
        ScheduleTablesR16.AddRange(ScheduleTablesR16All)
        AllTables.AddRange(AllTablesAll)
        MMTypes.AddRange(MMTypesAll)

        ' now remove ones that should not be in this version, (or do not exist in the data file)
        For j As Integer = 0 To SlipTablesAll.Count - 1
            Dim removeIt As Boolean = False
            Dim slipName As String = CStr(SlipTablesAll.Item(j))
            If SlipTablesRequired.Contains(slipName) Then
                '   required forms remain (R1, R3, T4, etc)
            ElseIf Not File.Exists(dataFile) Then
                '   file check (to test db on which folder is selected at signup)
                removeIt = True
            ElseIf Not DoesTableExist(slipName, dataFile) Then
                '   table not in the data file
                removeIt = True
            Else
                '   Remove name that should not be in this version (ie R15 in basic version)
                removeIt = Not IsSlipTableInVersion(slipName)
            End If

            '   Remove all references to a table not in this version 
            If removeIt Then
                ' ArrayList.Remove drops only the first match and does nothing for a name that is
                ' absent, so this also works for lists that never held the slip, such as MMTypes
                ' for T4PS.
                SlipTables.Remove(slipName)
                ReturnTypes.Remove(slipName)

                DataTables.Remove(slipName)
                DataTables.Remove(slipName & "SUM")
                AllTables.Remove(slipName)
                AllTables.Remove(slipName & "SUM")

                MMTypes.Remove(slipName)

                ' AllTables holds each schedule table on its own, so each one is removed from it
                ' before the schedule list itself is cleared.
                If slipName = "T5013" Then
                    For k As Integer = 0 To ScheduleTablesT5013.Count - 1
                        Dim tableName As String = CStr(ScheduleTablesT5013.Item(k))
                        AllTables.Remove(tableName)

                    Next
                    ScheduleTablesT5013.Clear()
                End If

                If slipName = "R15" Then
                    For k As Integer = 0 To ScheduleTablesR15.Count - 1
                        Dim tableName As String = CStr(ScheduleTablesR15.Item(k))
                        AllTables.Remove(tableName)

                    Next                                ' k
                    ScheduleTablesR15.Clear()
                End If

                If slipName = "T3" Then
                    For k As Integer = 0 To ScheduleTablesT3.Count - 1
                        Dim tableName As String = CStr(ScheduleTablesT3.Item(k))
                        AllTables.Remove(tableName)

                    Next                                ' k
                    ScheduleTablesT3.Clear()
                End If

                If slipName = "R16" Then
                    For k As Integer = 0 To ScheduleTablesR16.Count - 1
                        Dim tableName As String = CStr(ScheduleTablesR16.Item(k))
                        AllTables.Remove(tableName)
                    Next                                ' k
                    ScheduleTablesR16.Clear()
                End If
            End If
        Next    ' j
    End Sub

    ''' <summary>
    ''' The master lists are filled in a fixed order that later code depends on: required slips,
    ''' slips in display order, return types, data tables with every SUM table first, schedule
    ''' tables, then AllTablesAll built from those, then mailing types and the licensed return
    ''' types. Only SlipTablesRequired is cleared here.
    ''' </summary>
    Public Shared Sub LoadTableNamesAll()
        ' Enter the table names. LoadTableNames() selects those used in this environment later.

        ' These slips are required in every version
        SlipTablesRequired.Clear()
        SlipTablesRequired.Add("T4")
        SlipTablesRequired.Add("T4A")
        SlipTablesRequired.Add("T5")
        SlipTablesRequired.Add("R1")
        SlipTablesRequired.Add("R3")

        ' Slip tables, in the order they are displayed
        SlipTablesAll.Add("T4")
        SlipTablesAll.Add("NR4")
        SlipTablesAll.Add("RRSP")   ' RRSP must be before T3 summary to allow reports functionality
        SlipTablesAll.Add("T3")
        SlipTablesAll.Add("T4A")
        SlipTablesAll.Add("T4ANR")
        SlipTablesAll.Add("T4ARCA")
        SlipTablesAll.Add("T4PS")
        SlipTablesAll.Add("T4RIF")
        SlipTablesAll.Add("T4RSP")
        SlipTablesAll.Add("T5")
        SlipTablesAll.Add("T1204")
        SlipTablesAll.Add("T2200")
        SlipTablesAll.Add("T2202A")
        SlipTablesAll.Add("T5007")
        SlipTablesAll.Add("T5008")
        SlipTablesAll.Add("T5013")
        SlipTablesAll.Add("T5018")
        SlipTablesAll.Add("TFSA")
        SlipTablesAll.Add("R1")
        SlipTablesAll.Add("R2")
        SlipTablesAll.Add("R3")
        SlipTablesAll.Add("R8")
        ' R11 is listed only when RatesConstants.SuppressFutureFeatures is False.
        If Not RatesConstants.SuppressFutureFeatures Then SlipTablesAll.Add("R11")
        SlipTablesAll.Add("R15")
        SlipTablesAll.Add("R16")
        SlipTablesAll.Add("R17")
        SlipTablesAll.Add("R18")
        SlipTablesAll.Add("R25")
        ' The return types start as a copy of the slip list; only ReturnTypesAllForVersion is
        ' trimmed for the licence at the end.
        ReturnTypesAll.AddRange(SlipTablesAll)

        ' Summary tables must be listed first, before any slip data tables are added
        For Each dataTableName As String In SlipTablesAll
            DataTablesAll.Add(dataTableName & "SUM")
        Next
        ' Must be after summary tables for recalc to work
        DataTablesAll.AddRange(SlipTablesAll)

        ' ********** Schedule Tables (multiple entry form) **********
        ScheduleTablesT5013All.Add("T5013GB")
        ScheduleTablesT5013All.Add("T5013SUMTEMP")
        ScheduleTablesT5013All.Add("T5013SUMTEMP2")
        ScheduleTablesT5013All.Add("T5013FIN")
        ScheduleTablesT5013All.Add("T5013S1")
        ScheduleTablesT5013All.Add("T5013S2")
        ScheduleTablesT5013All.Add("T5013S2GB")
        ScheduleTablesT5013All.Add("T5013S2TEMP")
        ScheduleTablesT5013All.Add("T5013S5TEMP")
        ScheduleTablesT5013All.Add("T5013S6")
        ScheduleTablesT5013All.Add("T5013S6GB")
        ScheduleTablesT5013All.Add("T5013S6TEMP1")
        ScheduleTablesT5013All.Add("T5013S6TEMP2")
        ScheduleTablesT5013All.Add("T5013S6TEMP3")
        ScheduleTablesT5013All.Add("T5013S8")
        ScheduleTablesT5013All.Add("T5013S8GB")
        ScheduleTablesT5013All.Add("T5013S8TEMP")
        ScheduleTablesT5013All.Add("T5013S9GB")
        ScheduleTablesT5013All.Add("T5013S9TEMP")
        ScheduleTablesT5013All.Add("T5013S10")
        ScheduleTablesT5013All.Add("T5013S12")
        ScheduleTablesT5013All.Add("T5013S19")
        ScheduleTablesT5013All.Add("T5013S19GB")
        ScheduleTablesT5013All.Add("T5013S25")
        ScheduleTablesT5013All.Add("T5013S25GB")
        ScheduleTablesT5013All.Add("T5013S50")
        ScheduleTablesT5013All.Add("T5013S50TEMP1")
        ScheduleTablesT5013All.Add("T5013S52")
        ScheduleTablesT5013All.Add("T5013S52GB")
        ScheduleTablesT5013All.Add("T5013S52TEMP")
        ScheduleTablesT5013All.Add("T5013S100")
        ScheduleTablesT5013All.Add("T5013S100GB")
        ScheduleTablesT5013All.Add("T5013S100TEMP")
        ScheduleTablesT5013All.Add("T5013S125")
        ScheduleTablesT5013All.Add("T5013S125GB")
        ScheduleTablesT5013All.Add("T5013S125TEMP1")
        ScheduleTablesT5013All.Add("T5013S125TEMP2")
        ScheduleTablesT5013All.Add("T5013S141")

        ' ********** R15 ********
        ScheduleTablesR15All.Add("R15SA")
        ScheduleTablesR15All.Add("R15SB")
        ScheduleTablesR15All.Add("R15SBGB")
        ScheduleTablesR15All.Add("R15SBTEMP")
        ScheduleTablesR15All.Add("R15SC")
        ScheduleTablesR15All.Add("R15SD")
        ScheduleTablesR15All.Add("R15SDGB")
        ScheduleTablesR15All.Add("R15SDTEMP")
        ScheduleTablesR15All.Add("R15SE")
        ScheduleTablesR15All.Add("R15SEGB")
        ScheduleTablesR15All.Add("R15SETEMP")

        ' ********** T3 ********
        ScheduleTablesT3All.Add("T3RET")
        ' T3RET is always listed, while each provincial and numbered T3 schedule depends on
        ' T3SchedulesON.
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3BC")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3ON")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3SK")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3YT")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3NS")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3NT")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3NB")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3NL")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3PE")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3MB")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3AB")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3NU")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S1")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S1A")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S2")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S3")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S4")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S5")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S6")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S7")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S8")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S9")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S10")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S11")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S12")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S12A")
        If CBool(T3SchedulesON) Then ScheduleTablesT3All.Add("T3S1GB")

        ' ********** R16 ********
        ScheduleTablesR16All.Add("R16RET")
        ' These four spare schedules go into ScheduleTablesT3All, and only when both SpareFormsOn
        ' and T3SchedulesON are true; the R16 list holds only R16RET.
        If CBool(SpareFormsOn And T3SchedulesON) Then ScheduleTablesT3All.Add("OURSPARESCH001")
        If CBool(SpareFormsOn And T3SchedulesON) Then ScheduleTablesT3All.Add("OURSPARESCH002")
        If CBool(SpareFormsOn And T3SchedulesON) Then ScheduleTablesT3All.Add("OURSPARESCH003")
        If CBool(SpareFormsOn And T3SchedulesON) Then ScheduleTablesT3All.Add("OURSPARESCH004")

        ' ********** All tables, data tables first (for recalculate) ********
        AllTablesAll.Add("Control")
        AllTablesAll.Add("Company")
        AllTablesAll.AddRange(DataTablesAll)
        AllTablesAll.Add("ED400Temp")
        AllTablesAll.Add("UserData")
        AllTablesAll.Add("Event")
        AllTablesAll.Add("StatusType")
        AllTablesAll.Add("ReturnStatus")
        AllTablesAll.Add("CompanySummaryTemp")
        AllTablesAll.AddRange(ScheduleTablesT5013All)
        AllTablesAll.AddRange(ScheduleTablesR15All)
        AllTablesAll.AddRange(ScheduleTablesT3All)
        AllTablesAll.AddRange(ScheduleTablesR16All)
        AllTablesAll.Add("Adjustment_Totals")
        AllTablesAll.Add("TEMPLATESum")
        AllTablesAll.Add("TEMPLATE")
        AllTablesAll.Add("TranslateError")
        AllTablesAll.Add("XmlHistory")
        AllTablesAll.Add("TrustSetup")

        ' Slip types available for mass mailing
        MMTypesAll.Add("NR4")
        MMTypesAll.Add("RRSP")
        MMTypesAll.Add("T3")
        MMTypesAll.Add("T4")
        MMTypesAll.Add("T4A")
        MMTypesAll.Add("T4ANR")
        MMTypesAll.Add("T4RIF")
        MMTypesAll.Add("T4RSP")
        MMTypesAll.Add("T5")
        MMTypesAll.Add("T1204")
        MMTypesAll.Add("T5007")
        MMTypesAll.Add("T5008")
        MMTypesAll.Add("T5018")
        MMTypesAll.Add("TFSA")
        MMTypesAll.Add("R1")
        MMTypesAll.Add("R2")
        MMTypesAll.Add("R3")
        MMTypesAll.Add("R8")
        MMTypesAll.Add("R15")
        MMTypesAll.Add("R16")
        MMTypesAll.Add("R18")
        MMTypesAll.Add("R25")

        ' This starts from every return type and removes each non-required slip that this version
        ' does not include, so IsDemo, IsLite and the other version flags must be set before this
        ' runs.
        ReturnTypesAllForVersion.AddRange(ReturnTypesAll)
        For k As Integer = 0 To SlipTablesAll.Count - 1
            If Not SlipTablesRequired.Contains(SlipTablesAll.Item(k)) AndAlso Not IsSlipTableInVersion(CStr(SlipTablesAll.Item(k))) _
                Then ReturnTypesAllForVersion.Remove(SlipTablesAll.Item(k))
        Next

    End Sub

#End Region

End Class
