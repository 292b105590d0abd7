' Keeps the program's database handles in shared fields and provides create, open, close and
' dispose helpers for each of them. The handles cover the main data file, a second Manual handle
' on it used while printing, the user settings file, and two metadata files whose names get a tag
' suffix derived from a form name. Create methods only build a DataAccess object and record its
' path and name; opening is left to the Open helpers or to DataAccess itself. Lookup helpers in
' the style of DCount, DLookup, DMax and DSum choose a handle from a database name string and run
' a one-value query on it. CloseAllConnections commits the printing handle, closes the main and
' user settings handles and then the spare connection, with the spare system switched off in the
' meantime.
Imports System.Data.OleDb
Imports System.IO

Imports Common.Globals
Imports Common.ProgrammersModeVariables

Namespace DT
''' <summary>
''' Every member is Shared and the constructor is private, so the handles below are process-wide
''' state that all callers read and replace.
''' </summary>
Public NotInheritable Class DataAccessInterface

    ''' <summary>
    ''' Bound to the value of CurrentDataFile at the moment it is created; a later change to
    ''' CurrentDataFile only takes effect after DisposeTaxslipConnection and a new create, which is
    ''' the sequence IsWriteableDB uses.
    ''' </summary>
    Public Shared DTMain As DataAccess
    Public Shared DTMainP As DataAccess  'For callbacks during printing. "P" is printing
    Public Shared DTOther As DataAccess  'For other uses, like Events Calendar.
    ''' <summary>
    ''' The file behind each metadata handle is chosen by the tag current at creation, and the
    ''' Create method disposes the handle whenever the tag changes.
    ''' </summary>
    Public Shared DTMetadataD As DataAccess
    Public Shared DTMetadataR As DataAccess
    Public Shared DTUser As DataAccess  'for user settings database

    ''' <summary>
    ''' CommitTaxSlipConnectionP reads and clears this flag; while it is False, a call without the
    ''' force argument leaves DTMainP untouched.
    ''' </summary>
    Public Shared DTMainP_NeedsCommit As Boolean

    'My test flag for running different code paths
    'rather than waiting 45 seconds for a test.
    Public Shared MyTestFlag As Boolean = True

    ''' <summary>
    ''' Both tags start at "X", which neither GetCorrectMetaData*Tag function returns, so the first
    ''' Create*Connection call sees a mismatch. It then runs the dispose, which does nothing while
    ''' the handle is Nothing, and stores the real tag.
    ''' </summary>
    Public Shared CurrentMetaDataRTag As String = "X"
    Public Shared CurrentMetaDataDTag As String = "X"

    Private Sub New()
        'prevent instantiation
    End Sub

    '================================
    ' Connection Open/Close Checks
    '================================


    '===========================
    'Taxslip (Main) Connection
    '===========================
    '
    'One Spare connection is maintained for working with queries.

    Public Shared SpareCnxSystemEnabled As Boolean = True
    ''' <summary>
    ''' CnxSpare is the raw spare connection. The close routines wait in 10 ms steps while
    ''' MakingSpareCnx is True. SpareCnxUsedBy holds "X" when nobody holds the spare, and any other
    ''' value stops the close routines from dropping it.
    ''' </summary>
    Public Shared CnxSpare As IDbConnection = Nothing
    Public Shared MakingSpareCnx As Boolean = False
    Public Shared SpareCnxUsedBy As String = "X"
    Public Shared DateSpareConnectionLastUsed As Date = Now

    '==================================================
    'Special Version to Open Taxslip Exclusively
    '==================================================
    Public Shared Sub CreateTaxslipConnectionExclusive(Optional ByVal connectionStateType As DataAccess.ConnectionStateType = DataAccess.ConnectionStateType.Automatic)
        ' Only the call that builds DTMain sets the Exclusive flag; if DTMain already exists, only
        ' its connection type changes, so a handle built by CreateTaxslipConnection keeps its
        ' settings until it is disposed and rebuilt.
        If DTMain Is Nothing Then
            Dim fileName As String = CurrentDataFile
            DTMain = New DataAccess(fileName, DataAccess.DatabaseType.Access)
            DTMain.Exclusive = True
            DTMain.ConnectionType = connectionStateType
            DTMain.CurrentDatabasePath = fileName
            ' Create methods leave the handle marked closed; opening happens later through
            ' OpenTaxslipConnection or inside DataAccess.
            DTMain.IsConnectionOpen = False
            DTMain.Name = "DTMAIN"
        Else
            DTMain.ConnectionType = connectionStateType
        End If
    End Sub

    '=================================
    'Regular Taxslip Connection
    '=================================
    Public Shared Sub CreateTaxslipConnection(Optional ByVal connectionStateType As DataAccess.ConnectionStateType = DataAccess.ConnectionStateType.Automatic)
        ' Same as the exclusive version but without the Exclusive flag; repeated calls reuse the
        ' existing DTMain and only update its connection type.
        If DTMain Is Nothing Then
            Dim fileName As String = CurrentDataFile
            DTMain = New DataAccess(fileName, DataAccess.DatabaseType.Access)
            DTMain.ConnectionType = connectionStateType
            DTMain.CurrentDatabasePath = fileName
            DTMain.IsConnectionOpen = False
            DTMain.Name = "DTMAIN"
        Else
            DTMain.ConnectionType = connectionStateType
        End If
    End Sub

    Public Shared Sub OpenTaxslipConnection()
        ' DTMain must already exist, so call CreateTaxslipConnection first. OpenConnection runs
        ' only when the handle reports closed, so repeated calls do not reopen it.
        If DTMain.IsConnectionOpen = False Then
            DTMain.OpenConnection()
        End If
    End Sub

    ''' <summary>
    ''' Closes this program's own connections first so that its own locks do not make the test fail.
    ''' It then opens the file for reading with FileShare.None, and that open succeeds only if no
    ''' other handle has the file open at that moment.
    ''' </summary>
    Public Shared Function TestOpenDatabaseExclusive(ByVal FileToTest) As Boolean
        'This Closes all connections to the open database!!
        CloseAllConnections(False)

        Dim fs As IO.FileStream = Nothing
        Try
            ' Both catch blocks return False, so a lock held elsewhere, a missing file and a bad
            ' path all read as "cannot open exclusively".
            fs = IO.File.Open(FileToTest, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
            fs.Close()
            fs.Dispose()
            fs = Nothing
            Return True
        Catch ex As IO.IOException
            Return False
        Catch ex As Exception
            Return False
        Finally
            ' On success fs is already Nothing here, and when the open failed it was never set;
            ' either way the empty catch absorbs the exception from Close, so the Finally block
            ' cannot replace the returned value.
            Try
                fs.Close()
                fs.Dispose()
                fs = Nothing
            Catch ex As Exception
            End Try
        End Try
    End Function


    ''' <summary>
    ''' Closing keeps the DataAccess object, so a later open reuses the same path and settings;
    ''' DisposeTaxslipConnection is the call that forgets them.
    ''' </summary>
    Public Shared Sub CloseTaxslipConnection()
        If DTMain Is Nothing Then
            Exit Sub
        End If

        If DTMain.IsConnectionOpen Then
            DTMain.CloseConnection()
        End If
    End Sub

    ''' <summary>
    ''' Dropping DTMain makes the next CreateTaxslipConnection read CurrentDataFile again.
    ''' </summary>
    Public Shared Sub DisposeTaxslipConnection()
        If DTMain Is Nothing Then Exit Sub
        DTMain.CloseConnection()
        DTMain = Nothing
    End Sub

    Public Shared Function DefaultTaxSlipConnectionType() As DataAccess.ConnectionStateType
        Return DataAccess.ConnectionStateType.Automatic
    End Function

    '=======================================================
    'Taxslip connection - Printing connection (DTMainP)
    '=======================================================
    'CreateTaxslipConnectionP
    'OpenTaxslipConnectionP
    'CloseTaxslipConnectionP
    'DisposeTaxslipConnectionP
    'CommitTaxslipConnectionP

    Public Shared Sub CreateTaxslipConnectionP(Optional ByVal fileName As String = "")
        ' DTMainP is built only once, so a later call with a different file name is ignored until
        ' DisposeTaxslipConnectionP runs. The handle is set to Manual here, unlike the Automatic
        ' default used for DTMain.
        If DTMainP Is Nothing Then
            'Added later to be the default if no file was specified in calling sub
            fileName = IIf(fileName = "", CurrentDataFile, fileName)
            DTMainP = New DataAccess(fileName, DataAccess.DatabaseType.Access)
            DTMainP.ConnectionType = DataAccess.ConnectionStateType.Manual
            DTMainP.CurrentDatabasePath = fileName
            DTMainP.IsConnectionOpen = False
            DTMainP.Name = "DTMAINP"
        End If
    End Sub

    Public Shared Sub OpenTaxslipConnectionP()
        If DTMainP Is Nothing Then Exit Sub
        If DTMainP.IsConnectionOpen = False Then
            DTMainP.OpenConnection()
        End If
    End Sub

    Public Shared Sub CloseTaxslipConnectionP()
        If DTMainP Is Nothing Then Exit Sub
        If DTMainP.IsConnectionOpen Then
            'Note that DTMainP only connects after first getdatatable statement.
            DTMainP.CloseConnection()
        End If
    End Sub

    Public Shared Sub DisposeTaxslipConnectionP()
        If DTMainP Is Nothing Then Exit Sub
        DTMainP.CloseConnection()
        DTMainP = Nothing
    End Sub

    Public Shared Function DefaultTaxSlipConnectionTypeP() As DataAccess.ConnectionStateType
        Return DataAccess.ConnectionStateType.Manual
    End Function

    ''' <summary>
    ''' The only action this method takes is CloseConnection on DTMainP. With always False it acts
    ''' only when DTMainP_NeedsCommit is True, and it clears the flag before closing.
    ''' CloseAllConnections passes True so that the printing handle is closed whatever the flag
    ''' says.
    ''' </summary>
    Public Shared Sub CommitTaxSlipConnectionP(Optional ByVal always As Boolean = False)
        If DTMainP Is Nothing Then
            Exit Sub
        End If

        If always = False Then
            If DTMainP_NeedsCommit = False Then
                Exit Sub
            End If
        End If
        DTMainP_NeedsCommit = False
        DTMainP.CloseConnection()
    End Sub


    '========================================================================
    ' UserSettings database Connection
    '========================================================================


    Public Shared Sub CreateUserSettingsConnectionExclusive(Optional ByVal connectionStateType As DataAccess.ConnectionStateType = DataAccess.ConnectionStateType.Automatic)
        ' UserSettingsDir is joined directly to the file name, so it must end with a path
        ' separator. As with the main file, only a newly built handle gets the Exclusive flag.
        If DTUser Is Nothing Then
            Dim fileName As String = UserSettingsDir & "UserSettings.mdb"
            DTUser = New DataAccess(fileName, DataAccess.DatabaseType.Access)
            DTUser.Exclusive = True
            DTUser.ConnectionType = connectionStateType
            DTUser.CurrentDatabasePath = fileName
            DTUser.IsConnectionOpen = False
            DTUser.Name = "DTUSER"
        Else
            DTUser.ConnectionType = connectionStateType
        End If
    End Sub

    Public Shared Sub CreateUserSettingsConnection(Optional ByVal connectionStateType As DataAccess.ConnectionStateType = DataAccess.ConnectionStateType.Automatic)
        If DTUser Is Nothing Then
            Dim fileName As String = UserSettingsDir & "UserSettings.mdb"
            DTUser = New DataAccess(fileName, DataAccess.DatabaseType.Access)
            DTUser.ConnectionType = connectionStateType
            DTUser.CurrentDatabasePath = fileName
            DTUser.IsConnectionOpen = False
            DTUser.Name = "DTUSER"
        Else
            DTUser.ConnectionType = connectionStateType
        End If
    End Sub

    Public Shared Sub OpenUserSettingsConnection()
        If DTUser Is Nothing Then Exit Sub
        If DTUser.IsConnectionOpen = False Then
            DTUser.OpenConnection()
        End If
    End Sub

    Public Shared Sub CloseUserSettingsConnection()
        If DTUser Is Nothing Then Exit Sub
        If DTUser.IsConnectionOpen Then
            DTUser.CloseConnection()
        End If
    End Sub

    ''' <summary>
    ''' Closes through CloseUserSettingsConnection and then drops the object, so the next create
    ''' builds a new handle from UserSettingsDir.
    ''' </summary>
    Public Shared Sub DisposeUserSettingsConnection()
        CloseUserSettingsConnection()
        DTUser = Nothing
    End Sub

    '================================
    'MetadataR Connection
    '================================
    Public Shared Function FindMetadataR() As String
        Dim PossibleMetadataPath As String

        ' The default is MetaDataR.mdb under MetadataDir. When AppHomeDir contains one of the
        ' three debug build folder fragments, fixed local copies take over in this order: a
        ' _Renamed copy first, then a Temp_ copy, then the plain local copy. Picking either of the
        ' first two shows a message box.
        PossibleMetadataPath = MetadataDir & "MetaDataR.mdb"


        '-----------------------------------------------
        'Use local directory metavalues if in winfpdesigner and not on host.
        'To develop certain things, like Metadata with Tags.
        'Windows in forms designer are in
        '       C:\T4NET\Win32PT\Form Creator\bin\x86\Debug
        '       C:\T4NET\Win32PT\Form Creator\bin\Debug
        '       C:\T4NET\Win32PT\WIN32_PT\bin\Debug
        'We want C:\T4NET\Win32PT\
        '-----------------------------------------------
        If AppHomeDir.ToUpper.Contains("WIN32_PT\BIN\DEBUG") Or _
            AppHomeDir.ToUpper.Contains("Form Creator\bin\x86\Debug".ToUpper) Or _
            AppHomeDir.ToUpper.Contains("Form Creator\bin\Debug".ToUpper) Then

            If IO.File.Exists("c:\t4net\Win32_pt\db\MetaDataR.mdb") Then
                PossibleMetadataPath = "c:\t4net\Win32_pt\db\MetaDataR.mdb"
            End If
            If IO.File.Exists("c:\t4net\Win32_pt\db\MetaDataR_Renamed.mdb") Then
                PossibleMetadataPath = "c:\t4net\Win32_pt\db\MetaDataR_Renamed.mdb"
                MsgBox("You are using MetaDataR_Renamed")
            ElseIf IO.File.Exists("c:\t4net\Win32_pt\db\MetaDataRTemp_.mdb") Then
                PossibleMetadataPath = "c:\t4net\Win32_pt\db\MetaDataRTemp_.mdb"
                MsgBox("You are using MetaDataRTemp_")
            End If
        End If
        Return PossibleMetadataPath
    End Function


    ''' <summary>
    ''' Maps a form name prefix, ignoring case, to the tag inserted into the R metadata file name.
    ''' For example, "t3abc" gives "Trust" and so MetaDataRTrust.mdb, "R15x" gives "Partnership",
    ''' and a blank or unmatched name gives "", which leaves MetaDataR.mdb. formName must not be
    ''' Nothing, because Trim is called on it.
    ''' </summary>
    Public Shared Function GetCorrectMetaDataRTag(ByVal formName As String) As String

        If formName.Trim = "" Then
            Return ""
        ElseIf formName.ToUpper.StartsWith("T3") Then
            Return "Trust"
        ElseIf formName.ToUpper.StartsWith("T5013") Then
            Return "Partnership"
        ElseIf formName.ToUpper.StartsWith("R16") Then
            Return "Trust"
        ElseIf formName.ToUpper.StartsWith("R15") Then
            Return "Partnership"
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' String.Replace is case-sensitive and replaces every occurrence, including any in the folder
    ''' part of the path. With the tag "Trust", ...\MetaDataR.mdb becomes ...\MetaDataRTrust.mdb,
    ''' and the local _Renamed copy becomes MetaDataRTrust_Renamed.mdb. The Silent argument plays no
    ''' part in the result.
    ''' </summary>
    Public Shared Function FindMetadataRWithTag(ByVal Silent As Boolean)
        Dim s As String = FindMetadataR()
        s = s.Replace("MetaDataR", "MetaDataR" & CurrentMetaDataRTag)
        myDebugLine("METADATAD", "Find with tag: " & s)
        Return s
    End Function

    ''' <summary>
    ''' When the tag for formName differs from the current one, the old handle is disposed first, so
    ''' a handle opened for one tag is not reused for another. A new handle is then built if none
    ''' exists; otherwise only its connection type changes. The shared DTMetadataR reference itself
    ''' is returned.
    ''' </summary>
    Public Shared Function CreateMetadataRConnection(ByVal formname_ As String, ByVal connectionStateType As DataAccess.ConnectionStateType) As DataAccess
        Dim formName As String = formname_  'Can only be R16 or T5013
        If CurrentMetaDataRTag <> GetCorrectMetaDataRTag(formName) Then
            DisposeMetadataRConnection()
        End If
        CurrentMetaDataRTag = GetCorrectMetaDataRTag(formName)

        If DTMetadataR Is Nothing Then
            Dim FileName As String = FindMetadataR()
            FileName = FileName.Replace("MetaDataR", "MetaDataR" & CurrentMetaDataRTag)
            myDebugLine("METADATAD", "Create " & FileName)
            DTMetadataR = New DataAccess(FileName, DataAccess.DatabaseType.Access)
            DTMetadataR.ConnectionType = connectionStateType
            DTMetadataR.CurrentDatabasePath = FileName
            DTMetadataR.IsConnectionOpen = False
            DTMetadataR.Name = "DTMETADATAR"
        Else
            DTMetadataR.ConnectionType = connectionStateType
        End If

        Return DTMetadataR
    End Function

    ''' <summary>
    ''' Returns without opening when DTMetadataR is Nothing; otherwise it opens the handle passed
    ''' in, but only when DTMetadataR reports closed.
    ''' </summary>
    Public Shared Sub OpenMetadataRConnection(ByVal dataAccess As DataAccess)
        If DTMetadataR Is Nothing Then Exit Sub
        If DTMetadataR.IsConnectionOpen = False Then
            dataAccess.OpenConnection()
        End If
    End Sub

    Public Shared Sub CloseMetaDataRConnection()
        If DTMetadataR Is Nothing Then Exit Sub
        If DTMetadataR.IsConnectionOpen Then
            DTMetadataR.CloseConnection()
            ' Logging after the close still works because the handle and its path are kept.
            myDebugLine("METADATAD", "Close " & DTMetadataR.CurrentDatabasePath)
        End If
    End Sub

    Public Shared Sub DisposeMetadataRConnection()
        If DTMetadataR Is Nothing Then Exit Sub
        ' The path is read before the handle is dropped so that the log line can still name the
        ' file that was released.
        Dim s As String = DTMetadataR.CurrentDatabasePath
        CloseMetaDataRConnection()
        DTMetadataR = Nothing
        myDebugLine("METADATAD", "Dispose " & s)
    End Sub

    '================================================
    'MetadataD Connection
    '================================================
    Public Shared Function FindMetadataD(Optional ByVal silent As Boolean = False) As String
        Dim PossibleMetadataPath As String

        ' The returned paths spell MetaDataD with exactly this casing because FindMetadataDWithTag
        ' and CreateMetadataDConnection insert the tag with a case-sensitive Replace on that
        ' spelling. The existence checks use a different casing, which the Windows file system
        ' ignores.
        PossibleMetadataPath = MetadataDir & "MetaDataD.mdb"

        '-----------------------------------------------
        'Use local directory metavalues if in winfpdesigner and not on host.
        'To develop certain things, like Metadata with Tags.
        'Windows in forms designer are in
        '       C:\T4NET\Win32PT\Form Creator\bin\x86\Debug
        '       C:\T4NET\Win32PT\Form Creator\bin\Debug
        '       C:\T4NET\Win32PT\WIN32_PT\bin\Debug
        'We want C:\T4NET\Win32PT\
        '-----------------------------------------------
        If AppHomeDir.ToUpper.Contains("WIN32_PT\BIN\DEBUG") Or _
            AppHomeDir.ToUpper.Contains("Form Creator\bin\x86\Debug".ToUpper) Or _
            AppHomeDir.ToUpper.Contains("Form Creator\bin\Debug".ToUpper) Then

            If IO.File.Exists("c:\t4net\Win32_pt\db\metadataD.mdb") Then
                PossibleMetadataPath = "c:\t4net\Win32_pt\db\MetaDataD.mdb"
            End If

            If IO.File.Exists("c:\t4net\Win32_pt\db\metadataD_Renamed.mdb") Then
                PossibleMetadataPath = "c:\t4net\Win32_pt\db\MetaDataD_Renamed.mdb"
                ' silent only suppresses the message box; the same file is chosen either way.
                If Not silent Then MsgBox("You are using MetaDataD_Renamed")
            ElseIf IO.File.Exists("c:\t4net\Win32_pt\db\metadataDTemp_.mdb") Then
                PossibleMetadataPath = "c:\t4net\Win32_pt\db\MetaDataDTemp_.mdb"
                If Not silent Then MsgBox("You are using MetaDataDTemp_")
            End If
        End If
        Return PossibleMetadataPath
    End Function

    ''' <summary>
    ''' The order of the tests matters. An exact "T3" gives TRUSTSETUP before the StartsWith("T3")
    ''' test can give Trust, and "TRUSTSETUP..." is tested before "TRUST...". Examples: "T3" gives
    ''' TRUSTSETUP, "T3SCH1" gives Trust, "TrustSetupX" gives TRUSTSETUP, "trustee" gives Trust, and
    ''' "OurSpare1" gives SPARE, which makes the file MetaDataDSPARE.mdb.
    ''' </summary>
    Public Shared Function GetCorrectMetaDataDTag(ByVal formName As String) As String
        If formName.Trim = "" Then
            Return ""
        ElseIf formName.ToUpper.StartsWith("TRUSTSETUP") Then
            Return "TRUSTSETUP"
        ElseIf formName.ToUpper = "T3" Then
            Return "TRUSTSETUP"
        ElseIf formName.ToUpper.StartsWith("T3") Then
            Return "Trust"
        ElseIf formName.ToUpper.StartsWith("TRUST") Then
            Return "Trust"
        ElseIf formName.ToUpper.StartsWith("T5013") Then
            Return "Partnership"
        ElseIf formName.ToUpper.StartsWith("R16") Then
            Return "Trust"
        ElseIf formName.ToUpper.StartsWith("R15") Then
            Return "Partnership"
        ElseIf formName.ToUpper.StartsWith("OURSPARE") Then
            Return "SPARE"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Uses CurrentMetaDataDTag, so the path reflects the most recent CreateMetadataDConnection
    ''' rather than any particular form. Silent is passed through only to suppress the message
    ''' boxes.
    ''' </summary>
    Public Shared Function FindMetadataDWithTag(ByVal Silent As Boolean)
        Dim s As String = FindMetadataD(Silent)
        s = s.Replace("MetaDataD", "MetaDataD" & CurrentMetaDataDTag)
        myDebugLine("METADATAD", "Find with tag: " & s)
        Return s
    End Function

    ''' <summary>
    ''' Works like CreateMetadataRConnection but returns nothing, so callers use DTMetadataD.
    ''' FindMetadataD is called without silent, so a message box can appear when a local _Renamed or
    ''' Temp_ copy is picked.
    ''' </summary>
    Public Shared Sub CreateMetadataDConnection(ByVal formName As String, Optional ByVal connectionStateType As DataAccess.ConnectionStateType = DataAccess.ConnectionStateType.Automatic)
        'If we are opening a form other than the form attached to the original call for this
        '    connection, it means we must close and re-open the connection.
        If CurrentMetaDataDTag <> GetCorrectMetaDataDTag(formName) Then
            DisposeMetadataDConnection()
        End If
        CurrentMetaDataDTag = GetCorrectMetaDataDTag(formName)

        If DTMetadataD Is Nothing Then
            Dim FileName As String = FindMetadataD()
            FileName = FileName.Replace("MetaDataD", "MetaDataD" & CurrentMetaDataDTag)
            myDebugLine("METADATAD", "Create " & FileName)
            DTMetadataD = New DataAccess(FileName, DataAccess.DatabaseType.Access)
            DTMetadataD.ConnectionType = connectionStateType
            DTMetadataD.CurrentDatabasePath = FileName
            DTMetadataD.IsConnectionOpen = False
            DTMetadataD.Name = "DTMETADATAD"
        Else
            DTMetadataD.ConnectionType = connectionStateType
        End If

    End Sub

    Public Shared Sub OpenMetadataDConnection()
        If DTMetadataD Is Nothing Then Exit Sub
        If DTMetadataD.IsConnectionOpen = False Then
            DTMetadataD.OpenConnection()
        End If
    End Sub

    Public Shared Sub CloseMetadataDConnection()
        If DTMetadataD Is Nothing Then Exit Sub
        If DTMetadataD.IsConnectionOpen Then
            DTMetadataD.CloseConnection()
            myDebugLine("METADATAD", "Close " & DTMetadataD.CurrentDatabasePath)
        End If
    End Sub

    Public Shared Sub DisposeMetadataDConnection()
        If DTMetadataD Is Nothing Then Exit Sub
        Dim s As String = DTMetadataD.CurrentDatabasePath
        CloseMetadataDConnection()
        DTMetadataD = Nothing
        myDebugLine("METADATAD", "Dispose " & s)
    End Sub

    ''' <summary>
    ''' whichDB is matched case-insensitively and must be one of METADATAR, METADATAD, MAIN or
    ''' MAINP. MAIN and MAINP create their handle on demand, while the two metadata handles must
    ''' already have been created by their Create methods.
    ''' </summary>
    Public Shared Function DCount(ByVal fieldName As String, ByVal table As String, Optional ByVal criteria As String = "True", Optional ByVal whichDB As String = "MAIN")
        Dim cn As DataAccess = Nothing
        Dim RRS As New DataSet
        whichDB = whichDB.ToUpper

        If whichDB = "METADATAR" Then
            cn = DataAccessInterface.DTMetadataR
        ElseIf whichDB = "METADATAD" Then
            cn = DataAccessInterface.DTMetadataD
        ElseIf whichDB = "MAIN" Then
            DataAccessInterface.CreateTaxslipConnection()
            cn = DataAccessInterface.DTMain
        ElseIf whichDB = "MAINP" Then
            DataAccessInterface.CreateTaxslipConnectionP()
            cn = DataAccessInterface.DTMainP
        Else
        End If

        ' The SQL is built by plain concatenation, and criteria defaults to "True", so callers
        ' pass a ready WHERE expression. For example, DCount("ID", "T1") runs Select Count(ID)
        ' From T1 where True.
        cn.CreateDataSet(RRS, table, "Select Count(" & fieldName & ") From " & table & " where " & criteria, ConnectionAction.None)
        ' Count returns a single row and column; IfNull turns a null value into 0.
        Return IfNull(RRS.Tables(0).Rows(0).Item(0), 0)
    End Function

    Public Shared Function DCountDR(ByVal fieldName As String, ByVal table As String, Optional ByVal criteria As String = "True", Optional ByVal whichDB As String = "MAIN") As Object
        'Same as DCount, but doesn't use a recordset.  Closes the datareader on the way out.
        Dim cn As DataAccess = Nothing
        whichDB = whichDB.ToUpper

        If whichDB = "METADATAR" Then
            cn = DataAccessInterface.DTMetadataR
        ElseIf whichDB = "METADATAD" Then
            cn = DataAccessInterface.DTMetadataD
        ElseIf whichDB = "MAIN" Then
            DataAccessInterface.CreateTaxslipConnection()
            cn = DataAccessInterface.DTMain
        ElseIf whichDB = "MAINP" Then
            DataAccessInterface.CreateTaxslipConnectionP()
            cn = DataAccessInterface.DTMainP
        Else
        End If
        Dim RSR As IDataReader = cn.GetDR_("Select Count(" & fieldName & ") From " & table & " where " & criteria)
        ' An aggregate without GROUP BY always returns one row, so the result of Read is not
        ' checked.
        RSR.Read()
        Dim temp As Object = (IfNull(RSR(0), 0))
        cn.CloseDR_(RSR)
        Return temp
    End Function

    ''' <summary>
    ''' Unlike DCount, this method also accepts DTUSER, which creates the user settings handle on
    ''' demand.
    ''' </summary>
    Public Shared Function DLookup(ByVal fieldName As String, ByVal table As String, Optional ByVal criteria As String = "True", Optional ByVal whichDB As String = "MAIN") As Object
        Dim cn As DataAccess = Nothing
        Dim RRS As New DataSet
        whichDB = whichDB.ToUpper

        If whichDB = "METADATAR" Then
            'This creates DTMetadataR when it does not exist yet
            If DataAccessInterface.DTMetadataR Is Nothing Then
                ' The table name is passed where a form name is expected, so a new handle's tag
                ' comes from the table prefix; for example, a table starting with "T5013" selects
                ' the Partnership file. An existing handle is used whatever its tag.
                DataAccessInterface.CreateMetadataRConnection(table, DataAccess.ConnectionStateType.Manual)
            End If
            cn = DataAccessInterface.DTMetadataR
        ElseIf whichDB = "METADATAD" Then
            cn = DataAccessInterface.DTMetadataD
        ElseIf whichDB = "MAIN" Then
            DataAccessInterface.CreateTaxslipConnection()
            cn = DataAccessInterface.DTMain
        ElseIf whichDB = "MAINP" Then
            DataAccessInterface.CreateTaxslipConnectionP()
            cn = DataAccessInterface.DTMainP
        ElseIf whichDB = "DTUSER" Then
            DataAccessInterface.CreateUserSettingsConnection()
            cn = DataAccessInterface.DTUser
        Else
        End If

        ' The DataTable is named after table so it can be fetched by that name below. Only the
        ' first matching row is read, and Nothing is returned when no row matches.
        cn.CreateDataSet(RRS, table, "Select " & fieldName & " From " & table & " where " & criteria, ConnectionAction.None)
        If RRS.Tables(table).Rows.Count = 0 Then
            Return Nothing
        Else
            Return RRS.Tables(table).Rows(0).Item(fieldName)
        End If
    End Function


    ''' <summary>
    ''' Reader version of DLookup: it returns column 0 of the first row, or Nothing, and closes the
    ''' reader through CloseDR_ before returning. It has no DTUSER choice.
    ''' </summary>
    Public Shared Function DLookupDR(ByVal fieldName As String, ByVal table As String, Optional ByVal criteria As String = "True", Optional ByVal whichDB As String = "MAIN") As Object
        Dim cn As DataAccess = Nothing
        Dim RSR As IDataReader
        whichDB = whichDB.ToUpper

        If whichDB = "METADATAR" Then
            'This creates DTMetadataR when it does not exist yet
            If DataAccessInterface.DTMetadataR Is Nothing Then
                DataAccessInterface.CreateMetadataRConnection(table, DataAccess.ConnectionStateType.Manual)
            End If
            cn = DataAccessInterface.DTMetadataR
        ElseIf whichDB = "METADATAD" Then
            cn = DataAccessInterface.DTMetadataD
        ElseIf whichDB = "MAIN" Then
            DataAccessInterface.CreateTaxslipConnection()
            cn = DataAccessInterface.DTMain
        ElseIf whichDB = "MAINP" Then
            DataAccessInterface.CreateTaxslipConnectionP()
            cn = DataAccessInterface.DTMainP
        Else
        End If

        RSR = cn.GetDR_("Select " & fieldName & " From " & table & " where " & criteria)
        If RSR.Read Then
            ' Assigning to the function name sets the value that the Return below passes back.
            DLookupDR = RSR(0)
        Else
            DLookupDR = Nothing
        End If
        cn.CloseDR_(RSR)
        Return DLookupDR
    End Function


    ''' <summary>
    ''' No Create call is made here, so the chosen handle must already exist. Max over no matching
    ''' rows is null, and IfNull turns it into 0, so an empty match and a real maximum of 0 look the
    ''' same.
    ''' </summary>
    Public Shared Function DMax(ByVal fieldName As String, ByVal table As String, Optional ByVal criteria As String = "True", Optional ByVal whichDB As String = "MAIN") As Object
        Dim cn As DataAccess = Nothing
        Dim RRS As New DataSet
        whichDB = whichDB.ToUpper

        If whichDB = "METADATAR" Then
            cn = DataAccessInterface.DTMetadataR
        ElseIf whichDB = "METADATAD" Then
            cn = DataAccessInterface.DTMetadataD
        ElseIf whichDB = "MAIN" Then
            cn = DataAccessInterface.DTMain
        ElseIf whichDB = "MAINP" Then
            cn = DataAccessInterface.DTMainP
        Else
        End If

        cn.CreateDataSet(RRS, table, "Select Max(" & fieldName & ") As MySum From " & table & " where " & criteria, ConnectionAction.None)
        Return IfNull(RRS.Tables(0).Rows(0).Item(0), 0)

    End Function

    ''' <summary>
    ''' Same handle rules as DMax. Sum over no matching rows is null and comes back as 0.
    ''' </summary>
    Public Shared Function DSum(ByVal fieldName As String, ByVal table As String, Optional ByVal criteria As String = "True", Optional ByVal whichDB As String = "MAIN") As Object
        Dim cn As DataAccess = Nothing
        Dim RRS As New DataSet
        whichDB = whichDB.ToUpper

        If whichDB = "METADATAR" Then
            cn = DataAccessInterface.DTMetadataR
        ElseIf whichDB = "METADATAD" Then
            cn = DataAccessInterface.DTMetadataD
        ElseIf whichDB = "MAIN" Then
            cn = DataAccessInterface.DTMain
        ElseIf whichDB = "MAINP" Then
            cn = DataAccessInterface.DTMainP
        Else
        End If

        cn.CreateDataSet(RRS, table, "Select Sum(" & fieldName & ") As MySum From " & table & " where " & criteria, ConnectionAction.None)
        Return IfNull(RRS.Tables(0).Rows(0).Item(0), 0)

    End Function

    'These could be moved to common
    Public Shared Function FileExists(ByVal fullPath As String) As Boolean
        ' FileInfo.Exists is False for a directory path, and also when the file cannot be reached.
        Dim fInfo As New IO.FileInfo(fullPath)
        Return fInfo.Exists
    End Function

    Public Shared Function FolderExists(ByVal folderPath As String) As Boolean
        ' DirectoryInfo.Exists is False for a path that names a file rather than a folder.
        Dim fInfo As New IO.DirectoryInfo(folderPath)
        Return fInfo.Exists
    End Function

    '===========================
    'Spare Connection
    '===========================

    Public Shared Sub CloseSpareConnection()
        'Just used for last second cleanup by closeallconnections and
        '   formdisposal code.  This is the major exit cleanups.
        If CnxSpare Is Nothing Then Exit Sub

        ' Waits while MakingSpareCnx is True so that a spare connection is not dropped while it is
        ' still being created.
        Do While MakingSpareCnx
            Threading.Thread.Sleep(10)
        Loop

        ' A spare held by someone, meaning SpareCnxUsedBy is not "X", is kept and only logged; an
        ' unused one is closed if open and then dropped.
        If SpareCnxUsedBy = "X" Then ' Only dump the spare connection if not used.
            If CnxSpare.State = ConnectionState.Open Then
                CnxSpare.Close()
            End If
            CnxSpare = Nothing
            myDebugLine("Connection_Close", "Dump spare Connection - in closespareconnection.")
        Else
            myDebugLine("Connection_Close", "Retain spare Connection - Used by " & SpareCnxUsedBy & ".")
        End If
    End Sub

    ''' <summary>
    ''' The spare system is switched off during the close sequence and then set back to its previous
    ''' value, not forced on. The printing handle is committed first, with force, before the main,
    ''' user settings and spare connections are closed.
    ''' </summary>
    Public Shared Sub CloseAllConnections(Optional ByVal leaveSpareOpen As Boolean = False)
        myDebugLine("Connection_Close", "----- Close all connections.")
        Dim wasEnabled As Boolean = SpareCnxSystemEnabled
        SpareCnxSystemEnabled = False

        CommitTaxSlipConnectionP(True)
        CloseTaxslipConnection()
        CloseUserSettingsConnection()
        CloseSpareConnection()

        SpareCnxSystemEnabled = wasEnabled

    End Sub

    ''' <summary>
    ''' Temporarily points CurrentDataFile at fileName and rebuilds DTMain so the test runs against
    ''' that file. The Finally block disposes the test handle, closes the spare, restores
    ''' CurrentDataFile and rebuilds DTMain for the original file, so the caller gets a closed main
    ''' handle back in either outcome.
    ''' </summary>
    Public Shared Function IsWriteableDB(ByVal fileName As String) As Boolean
        'This tests if the DB has correct permissions.
        Dim origFile As String = CurrentDataFile
        CurrentDataFile = fileName
        Try
            'Close any open Connections
            DisposeTaxslipConnection()
            CreateTaxslipConnection()
            ' Setting Creator to itself changes no data but still needs write access; any
            ' exception from the statement turns into a False result.
            DTMain.ExecuteSQLNoErrorHandling("Update Control Set Creator=Creator")
            Return True
        Catch ex As Exception
            Return False
        Finally
            DisposeTaxslipConnection()
            CloseSpareConnection()
            CurrentDataFile = origFile
            CreateTaxslipConnection()
        End Try
    End Function

    Public Shared Function IsWriteableUserDB(ByVal fileName As String) As Boolean
        'Ignore the filename. ony written for user settings version for now.
        Try
            CreateUserSettingsConnection()
            ' Setting ProgramUpdateFrequency to itself needs write permission on UserSettings
            ' without changing any value. The handle is closed afterwards but kept for reuse.
            DTUser.ExecuteSQL("Update UserSettings Set ProgramUpdateFrequency=ProgramUpdateFrequency", False)
            Return True
        Catch ex As Exception
            Return False
        Finally
            CloseUserSettingsConnection()
        End Try
    End Function

    Public Shared Sub TurnOnSpareCnxSystem()
        SpareCnxSystemEnabled = True
    End Sub

    ''' <summary>
    ''' Switches the spare system off, waits out any creation in progress, and then closes and drops
    ''' the spare only if it is unused and open. An unused spare that is already closed stays
    ''' assigned, and CloseSpareConnection is what clears it in that case.
    ''' </summary>
    Public Shared Sub TurnOffSpareCnxSystem()
        SpareCnxSystemEnabled = False
        Do While MakingSpareCnx
            Threading.Thread.Sleep(10)
        Loop

        If SpareCnxUsedBy = "X" Then
            If Not CnxSpare Is Nothing Then
                If CnxSpare.State = ConnectionState.Open Then
                    CnxSpare.Close()
                    CnxSpare = Nothing
                End If
            End If
        End If

    End Sub


End Class
End Namespace
