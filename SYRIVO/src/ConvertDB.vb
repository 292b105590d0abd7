' Converts and upgrades the Access tax-slip databases. The shared methods upgrade the open
' database in place: CheckDBVersion compares the Control table's DBVersion with the running
' application version and, when it is older, runs CheckAllTables, the null pass and
' version-specific data moves such as building R1/R3 rows out of T4/T5. ConvertDatabase is an
' instance method that builds a fresh target file from a source file. It creates the table
' structures, copies each table through a Temp table, applies roll-forward resets and writes the
' Control row. It then points the global DTMain/DTMainP at the target to rebuild print fields and
' summaries. SourceFileName, TargetFileName, SourceFileNames and the Initialize/Clear options must
' be set before ConvertDatabase runs, and UserCancelled is polled between its steps.
Imports DT
Imports DT.Tables
Imports Common
Imports Common.Globals
Imports OleDb
Imports DT.DataAccessInterface

Public Class ConvertDB
    Dim dbNumber_ As Integer ' how many databases have already been converted in this run - first db = 1
    ''' <summary>
    ''' Connection to the database being converted from. CreateSourceConnection creates it only when
    ''' it is Nothing, and ConvertDatabase sets it back to Nothing at the end, so each run opens its
    ''' own SourceFileName.
    ''' </summary>
    Dim DTSource As DataAccess
    ''' <summary>
    ''' Connection to the newly created target file. Its ConnectionType starts as NONE, and late in
    ''' ConvertDatabase it is also assigned to the globals DTMain and DTMainP so that shared
    ''' routines act on the target.
    ''' </summary>
    Dim DTTarget As DataAccess
    ''' <summary>
    ''' Names of the tables the current conversion creates. GetTablesNeededInTarget fills it, and
    ''' ConvertDatabase then prunes the tables that are set up but not copied row by row.
    ''' ConvertSetNeedFields and the print-field pass read the pruned list.
    ''' </summary>
    Dim TargetTables As New ArrayList


    ''' <summary>
    ''' Upgrades the currently open database in place. With checkVersion True it reads DBVersion
    ''' from Control and applies each migration whose threshold the stored version does not exceed.
    ''' With checkVersion False only the table setup pass runs. allPossibleTables selects
    ''' AllTablesAll instead of AllTables for that pass.
    ''' </summary>
    Public Shared Sub CheckAllTables(Optional ByVal checkVersion As Boolean = True, Optional ByVal allPossibleTables As Boolean = False)
        Dim convertingFromVersion1 As Boolean = False
        If checkVersion Then
            ' A missing Control row yields "", which compares below every threshold that follows,
            ' so such a database receives every migration.
            Dim ControlVersion As String = CStr(IfNull(DLookup("DBVersion", "Control", "True"), ""))
            ' Versions are compared as strings, character by character, not as numbers. For
            ' example, "2008.1.1.99" is below "2008.1.2.105" because at the eighth character '1'
            ' precedes '2'.
            If ControlVersion <= "2008.1.2.105" Then
                CreateTaxslipConnectionP()
                Dim Sql As String
                ' Report codes in R2 and R25 are rewritten from digits to letters: '0' becomes 'R'
                ' and '1' becomes 'A'. Rows already holding letters match neither WHERE clause, so
                ' repeating these statements changes nothing.
                Sql = "Update R2 set reportcode = 'R' where reportcode = '0'"
                DTMainP.ExecuteSQL(Sql, False)
                Sql = "Update R2 set reportcode = 'A' where reportcode = '1'"
                DTMainP.ExecuteSQL(Sql, False)
                Sql = "Update R25 set reportcode = 'R' where reportcode = '0'"
                DTMainP.ExecuteSQL(Sql, False)
                Sql = "Update R25 set reportcode = 'A' where reportcode = '1'"
                DTMainP.ExecuteSQL(Sql, False)
                ' Remembered so that the R17 report codes can be rewritten after the table setup
                ' pass further down.
                convertingFromVersion1 = True
                CloseAllConnections()
                ' Once the R2/R25 codes have changed and the connections are closed, print fields
                ' are rebuilt for T5, R2 and R25.
                BTObjects.PopulatePrintFields("T5", , True, True, True, True)
                BTObjects.PopulatePrintFields("R2", , True, True, True, True)
                BTObjects.PopulatePrintFields("R25", , True, True, True, True)
            End If
            CloseAllConnections()
            If ControlVersion <= "2008.1.2.00" Then
                Dim DBASetup As New AccessDatabaseSetup
                DBASetup.Setup("CURRENT") ' use the current db filename
                DBASetup.DropAllFancyStuff(, "")
                DBASetup.Dispose()
            End If
            CloseAllConnections()
            If ControlVersion <= "2008.1.3.111" Then
                Dim DBASetup As New AccessDatabaseSetup
                DBASetup.Setup("CURRENT") ' use the current db filename
                DBASetup.DropTable("T5013SUMTEMP")
                DBASetup.Dispose()
            End If
            CloseAllConnections()
            ' This block runs on every call with checkVersion True, whatever the stored version,
            ' so R15SBTEMP is dropped each time.
            If True Then ' always drop it
                Dim DBASetup As New AccessDatabaseSetup
                DBASetup.Setup("CURRENT") ' use the current db filename
                DBASetup.DropTable("R15SBTEMP")
                DBASetup.Dispose()
            End If
            CloseAllConnections()
            ' Besides DropAllFancyStuff, this step makes sure the required status type codes
            ' exist. It also deletes ReturnStatus rows whose CompanyNumber has no matching Company
            ' row.
            If ControlVersion <= "2009.1.1.115" Then
                Dim DBASetup As New AccessDatabaseSetup
                DBASetup.Setup("CURRENT") ' use the current db filename
                DBASetup.DropAllFancyStuff(, "")
                DBASetup.Dispose()

                CloseAllConnections()
                CreateTaxslipConnectionP()

                BTObjects.CheckRequiredStatusTypeCodes(DTMainP)

                Dim Sql = "delete from returnstatus where not companynumber in (select companynumber from company)"
                DTMainP.ExecuteSQL(Sql, True)
            End If

        End If
        CloseAllConnections()
        ' Table setup runs on every call, with or without the version check. Each listed table
        ' goes to TableSetup with 1 and 1, the same database number and count used for a
        ' single-database run elsewhere in this class.
        Dim DBSetup As New AccessDatabaseSetup
        DBSetup.Setup("CURRENT")
        If allPossibleTables Then
            For Each sTable As String In AllTablesAll
                DBSetup.TableSetup(sTable, 1, 1)
            Next
        Else
            For Each sTable As String In AllTables
                DBSetup.TableSetup(sTable, 1, 1)
            Next
        End If
        ' R17 codes are derived from SLIPSTATUS only when the R2/R25 migration ran in this same
        ' call: 'C' gives 'D', 'O' gives 'R' and 'A' gives 'A'. This happens after the table setup
        ' pass.
        If checkVersion AndAlso convertingFromVersion1 Then
            CreateTaxslipConnectionP()
            CloseAllConnections()
            Dim Sql As String
            Sql = "Update R17 set reportcode = 'D' where SLIPSTATUS = 'C'"
            DTMainP.ExecuteSQL(Sql, False)
            Sql = "Update R17 set reportcode = 'R' where SLIPSTATUS = 'O'"
            DTMainP.ExecuteSQL(Sql, False)
            Sql = "Update R17 set reportcode = 'A' where SLIPSTATUS = 'A'"
            DTMainP.ExecuteSQL(Sql, False)
            CloseAllConnections()
        End If

        DBSetup.DisposeConnection()
    End Sub


    ''' <summary>
    ''' Reports whether the file's stored version equals the running version. The only change it can
    ''' make is adding a missing Control row. It returns False when the file does not exist (Exit
    ''' Function leaves the Boolean default), when the Control row had to be created, when
    ''' Elm_CheckDBVersion is set, or when the stored version is older. A newer stored version also
    ''' sets Globals3.DowngradeAttemptDetected.
    ''' </summary>
    Public Shared Function IsDBVersionOK(ByVal fileName As String) As Boolean
        Dim controlCreated As Boolean
        If Not System.IO.File.Exists(fileName) Then ' there must be a new database, so don't check the version
            Exit Function
        End If

        CreateTaxslipConnection()

        ' set up version number first time
        If IfNull(DCount("*", "Control", "True"), 0) = 0 Then
            ' An empty Control table gets one row stamped with the running application version.
            ' controlCreated then forces a False result, and it skips the downgrade test because
            ' the row was just written.
            DTMain.ExecuteInsert("Insert Into Control (DBVersion) Values ('" & My.Application.Info.Version.ToString & "')")
            controlCreated = True
        End If

        ' a database from a newer version must not be opened
        If Not controlCreated Then
            ' Also a string comparison. A stored "2012.1.1.100" against a running "2011.1.3.122"
            ' is greater at the fourth character, so the file is flagged as a downgrade and False
            ' is returned.
            If IfNull(DLookup("DBVersion", "Control", "True"), "") > My.Application.Info.Version.ToString Then
                Globals3.DowngradeAttemptDetected = True
                Return False
            End If
        End If

        ' See if the versions match or the control is changed
        If Elm_CheckDBVersion Or controlCreated Or IfNull(DLookup("DBVersion", "Control", "True"), "") < My.Application.Info.Version.ToString Then
            ' False tells the caller that an upgrade pass is needed. Elm_CheckDBVersion forces it,
            ' a Control row created in this call forces it, and an older stored version triggers
            ' it, for example "2010.1.1.102" against a running "2011.1.3.122".
            Return False
        End If

        Return True
    End Function


    ' Check the database version for the PayrollSlips database
    Public Shared Function CheckDBVersion(ByVal fileName As String) As Boolean
        ' Returns True once the file is at the running version, running the upgrade first when
        ' needed. It returns False when the file does not exist, and also after an exception,
        ' because the Catch shows the error and falls through to the end of the Function with the
        ' Boolean default.
        Try
            Dim controlCreated As Boolean
            If Not System.IO.File.Exists(fileName) Then ' there must be a new database, so don't check the version
                Return False
            End If

            CreateTaxslipConnection()

            ReloadTableNames()

            ' set up version number first time?
            If IfNull(DCount("*", "Control", "True"), 0) = 0 Then
                DTMain.ExecuteInsert("Insert Into Control (DBVersion) Values ('" & My.Application.Info.Version.ToString & "')")
                controlCreated = True
            End If


            ' See if the versions match or the control is changed
            If Globals3.DowngradeAttemptDetected Or Elm_CheckDBVersion Or controlCreated Or IfNull(DLookup("DBVersion", "Control", "True"), "") < My.Application.Info.Version.ToString Then
                ' The upgrade runs when IsDBVersionOK flagged a downgrade, when Elm_CheckDBVersion
                ' is set, when Control was just created, or when the stored version is older. The
                ' downgrade flag is cleared at once, so it triggers only one pass.
                Globals3.DowngradeAttemptDetected = False
                ' The old version is captured before Control is rewritten below. The
                ' version-specific steps at the end compare against this value, not the new one.
                Dim fromVersion As String = CStr(IfNull(DLookup("DBVersion", "Control", "True"), ""))
                ' CheckAllTables closes all connections, so the main connection is created again
                ' before the summaries are checked.
                CheckAllTables() ' this may add tables to a migrated database (created at an earlier version).
                CreateTaxslipConnection()
                Company.CheckAllSummaries(DTMain)
                FixNullsInDatabase()

                ' A Control row created in this call already holds the running version, so only a
                ' pre-existing row needs the update.
                If Not controlCreated Then
                    CreateTaxslipConnection()
                    DTMain.ExecuteSQL("Update Control Set DBVersion='" & My.Application.Info.Version.ToString & "'", False)
                End If

                ' Add any further version checks here, e.g., data conversions when column headings change
                ' 2010.1.1.102 changed R1/R3s to be Slips
                If fromVersion <= "2010.1.1.102" Then
                    ' Each split runs with all connections closed before and after it. For a
                    ' Control row created in this call, fromVersion already holds the running
                    ' version, so these thresholds are compared against that version.
                    CloseAllConnections()
                    splitoutR1sAndR3s("R1")
                    CloseAllConnections()
                    splitoutR1sAndR3s("R3")
                    CloseAllConnections()
                End If
                If fromVersion <= "2011.1.1.113" Then
                    BTObjects.UpdateEmptyDates()
                End If
                If fromVersion <= "2011.1.3.122" Then
                    BTObjects.UpdateT4EarningsOverrides()
                End If
            End If

            Return True
        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds R1 or R3 rows in the open main database out of T4 or T5 rows. For "R1" the source is
    ''' T4 rows with ProvEmp='QC'; for "R3" it is T5 rows whose NeedR3 column is true. Each selected
    ''' source row gets two new GUIDs and a matching row with the same CompanyNumber and Slipnum in
    ''' the target table. Every convertible field of the source definition is then copied across by
    ''' joining on SLIPNUM. tableName has no declared type, so it arrives as Object and is compared
    ''' as a string.
    ''' </summary>
    Private Shared Sub splitoutR1sAndR3s(tableName)
        Dim TableProvEmp As String
        TableProvEmp = IIf(tableName = "R1", "T4", "T5")
        Dim sExtraWhere As String
        sExtraWhere = IIf(tableName = "R1", "ProvEmp='QC'", "NeedR3")
        Dim TargetTables As New ArrayList
        Dim Targetvariables As New ArrayList
        Dim SourceTables As New ArrayList
        Dim SourceVariables As New ArrayList
        ' The field definitions loaded here describe the source table, T4 or T5, and drive the
        ' column-by-column copy below.
        LoadTable(TableProvEmp, TargetTables, Targetvariables, SourceTables, SourceVariables)

        Dim Join As String = ""
        Dim DS2 As New DataSet()
        CreateTaxslipConnectionP()
        ' The selected rows are read into DS2 before any update. After that, every T4 or T5 row,
        ' not only the selected ones, gets slipNUM equal to its own identity column. For example,
        ' the T4 row with T4_ID 57 gets slipNUM 57, and the R1 row inserted for it later carries
        ' 57 as well, which the SLIPNUM joins rely on.
        DTMainP.CreateDataSet(DS2, TableProvEmp, "Select * From " & TableProvEmp & " Where " & sExtraWhere)

        ' add a slipguid to the target table, set it into both and set the slipnum in the source qc
        DTMainP.ExecuteUpdate("Update " & TableProvEmp & " set slipNUM = " & TableProvEmp & "_ID")
        CloseAllConnections()

        Dim slipguid As String
        Dim R1guid As String

        For i As Long = 0 To DS2.Tables(0).Rows.Count - 1
            With DS2.Tables(0).Rows(i)
                ' Two fresh GUIDs per source row: SlipGuid for the T4/T5 row itself, and a second
                ' one (R1SlipGuid or R3SlipGuid) naming the new slip. The field loop below
                ' cross-links them.
                slipguid = System.Guid.NewGuid.ToString
                R1guid = System.Guid.NewGuid.ToString
                Join = "Update " & TableProvEmp & " Set SlipGuid='" & slipguid & "'," & tableName & "SlipGuid='" & R1guid & "'" & " Where " & TableProvEmp & "_ID=" & .Item(TableProvEmp & "_ID")
                DTMainP.ExecuteUpdate(Join)
            End With
        Next
        CloseAllConnections()

        ' insert values needed into other table
        Join = "Insert into " & tableName & " Select CompanyNumber, Slipnum From " & TableProvEmp & " Where CompanyNumber In (Select CompanyNumber From Company) And " & sExtraWhere
        ' Rows whose CompanyNumber is not in Company are not inserted, so their field updates find
        ' nothing to join to.
        DTMainP.ExecuteInsert(Join)
        CloseAllConnections()

        ' set other values
        Dim TargetfieldDef As CommonSpace.FieldDefinition
        For Each TargetFieldDef In TargetTables
            ' CompanyNumber, identity columns, SLIPNUM and IsActive flags are left alone because
            ' the insert or the target table supplies them. Fields whose ConvertFieldName is "X"
            ' are not converted at all.
            If (TargetFieldDef.FieldName.ToUpper <> "COMPANYNUMBER" And _
             Not TargetFieldDef.FieldName.ToUpper.EndsWith("_ID") And _
             TargetFieldDef.FieldName.ToUpper <> "SLIPNUM" And _
             Not TargetFieldDef.FieldName.ToUpper.StartsWith("ISACTIVE") And _
             TargetFieldDef.ConvertFieldName <> "X") Then
                Dim ConvertField As String
                Dim OriginalField As String
                ConvertField = TargetFieldDef.ConvertFieldName
                OriginalField = TargetFieldDef.FieldName
                ' In R3 these columns carry an R3 suffix, so for example T5.Interest is written to
                ' R3.InterestR3.
                If tableName = "R3" Then
                    Select Case OriginalField.ToUpper
                        Case "CapGains".ToUpper : OriginalField = "CapGainsR3" : ConvertField = "Capgains"
                        Case "ForTax".ToUpper : OriginalField = "ForTaxR3" : ConvertField = "ForTax"
                        Case "Forinc".ToUpper : OriginalField = "ForIncR3" : ConvertField = "ForInc"
                        Case "Accrued".ToUpper : OriginalField = "AccruedR3" : ConvertField = "Accrued"
                        Case "Interest".ToUpper : OriginalField = "InterestR3" : ConvertField = "Interest"
                        Case "Royalties".ToUpper : OriginalField = "RoyaltiesR3" : ConvertField = "Royalties"
                        Case "Actual".ToUpper : OriginalField = "ActualR3" : ConvertField = "Actual"
                        Case "Actual_E".ToUpper : OriginalField = "ActualR3_E" : ConvertField = "Actual_E"
                        Case "ReportCode".ToUpper : OriginalField = "ReportCodeR3" : ConvertField = "ReportCode"
                        Case "Other".ToUpper : OriginalField = "OtherR3" : ConvertField = "Other"
                    End Select

                End If
                ' An empty ConvertFieldName means the column has the same name on both sides.
                If ConvertField = "" Then ConvertField = OriginalField
                ' GUID cross-link for tableName "R1": T4.SlipGuid is written to R1.T4SLIPGUID and
                ' T4.R1SlipGuid to R1.SLIPGUID. As a result, the R1 row's own GUID equals the
                ' value stored on its T4 row, and vice versa.
                If ConvertField.ToUpper = "SLIPGUID" Then
                    OriginalField = TableProvEmp & "SLIPGUID"
                ElseIf ConvertField.ToUpper = tableName & "SLIPGUID" Then
                    OriginalField = "SLIPGUID"
                End If
                Dim Value As String

                ' The WHERE skips nulls in the source, so a null in T4/T5 leaves the target column
                ' at whatever value the insert gave it.
                Value = tableName & "." & OriginalField & "=" & TableProvEmp & "." & ConvertField & _
                 " WHERE " & TableProvEmp & "." & ConvertField & " Is Not NULL"

                Dim FromWhere As String
                FromWhere = tableName & ".SLIPNUM=" & TableProvEmp & ".SLIPNUM"
                ' One Access join update per field, for example "Update R1 Inner Join T4 On
                ' R1.SLIPNUM=T4.SLIPNUM Set R1.X=T4.X WHERE T4.X Is Not NULL".
                Join = "Update " & tableName & " Inner Join " & TableProvEmp & " On " & FromWhere & " Set " & Value
                DTMainP.ExecuteSQL(Join, True)
            End If
        Next
        If (tableName = "R3") Then
            DTMainP.CloseConnection()
            ' "O"=>"R"; "C"=>"D"
            Join = "Update R3 set ReportCodeR3 = 'R' where ReportCodeR3='O'"
            ' Old R3 report codes are mapped 'O' to 'R' and 'C' to 'D'.
            DTMainP.ExecuteSQL(Join, True)
            Join = "Update R3 set ReportCodeR3 = 'D' where ReportCodeR3='C'"
            DTMainP.ExecuteSQL(Join, True)
            ' move actuals into other3
            Join = "Update R3 set OtherR3 = OtherR3 + ActualR3 + ActualR3_E  where RecTypeR3='3'"
            ' For record type '3' the two actual amounts are added into OtherR3 before being
            ' cleared. For example, Other 10, Actual 5 and Actual_E 2 give Other 17, then both
            ' actuals become 0. Running the clearing statement first would lose the amounts.
            DTMainP.ExecuteSQL(Join, True)
            DTMainP.CloseConnection()
            Join = "Update R3 set ActualR3 = 0,ActualR3_E=0 where RecTypeR3='3'"
            DTMainP.ExecuteSQL(Join, True)
            ' Print fields are rebuilt for R3, and each company that has R3 rows gets its R3 slips
            ' totalled into its summary with "A".
            BTObjects.PopulatePrintFields(tableName)
            Dim DS As New DataSet
            DTMainP.CreateDataSet(DS, tableName, "SELECT distinct companynumber from R3")
            For i As Integer = 0 To DS.Tables(0).Rows.Count - 1
                BTObjects.TotalSlipsToSummary("R3", DS.Tables(0).Rows(i).Item("companynumber"), "A")
            Next
        End If

    End Sub



    ''' <summary>
    ''' Starts from every table in AllTablesAll and drops the slip tables the target does not need.
    ''' A slip table is kept when it is in SlipTablesRequired, or when it exists in the source with
    ''' at least one row. Otherwise the table, its "SUM" table and, for T5013, R15, T3 and R16, its
    ''' schedule tables are removed. It queries through DTSource, so CreateSourceConnection must
    ''' already have run.
    ''' </summary>
    Private Function GetTablesNeededInTarget(ByVal sourceFilename As Object) As ArrayList
        Dim TargetTableLoop As New ArrayList
        TargetTableLoop.AddRange(Common.Globals.AllTablesAll)
        For Each Stable As String In SlipTablesAll
            Dim KeepTable As Boolean = False

            ' keep table if it is a required table
            If Common.Globals.SlipTablesRequired.Contains(Stable) Then
                KeepTable = True
                ' if not one of the required tables, keep it if it has any rows

            ElseIf Not DoesTableExist(Stable, sourceFilename) Then
                KeepTable = False
            Else
                Dim DS As New DataSet()
                ' A missing table was ruled out above, so the count query only runs on tables
                ' present in the source. A null count is treated as 0.
                DTSource.CreateDataSet(DS, Stable, "Select Count(*) From " & Stable)
                If IfNull(DS.Tables(0).Rows(0).Item(0), 0) > 0 Then
                    KeepTable = True
                Else
                    KeepTable = False
                End If
            End If

            If Not KeepTable Then
                ' ArrayList.Remove deletes the first matching entry and does nothing when none
                ' matches, so removing an absent name leaves the list as it was. For example,
                ' dropping T4 also removes "T4SUM".
                TargetTableLoop.Remove(Stable)
                TargetTableLoop.Remove(Stable & "SUM")
                If Stable = "T5013" Then
                    For i As Integer = 0 To ScheduleTablesT5013All.Count - 1
                        TargetTableLoop.Remove(ScheduleTablesT5013All.Item(i))
                    Next
                ElseIf Stable = "R15" Then
                    For i As Integer = 0 To ScheduleTablesR15All.Count - 1
                        TargetTableLoop.Remove(ScheduleTablesR15All.Item(i))
                    Next
                ElseIf Stable = "T3" Then
                    For i As Integer = 0 To ScheduleTablesT3All.Count - 1
                        TargetTableLoop.Remove(ScheduleTablesT3All.Item(i))
                    Next
                ElseIf Stable = "R16" Then
                    For i As Integer = 0 To ScheduleTablesR16All.Count - 1
                        TargetTableLoop.Remove(ScheduleTablesR16All.Item(i))
                    Next
                End If
            End If
        Next
        Return TargetTableLoop
    End Function

    ''' <summary>
    ''' Convert from the previous database to this one.
    ''' </summary>
    ''' <param name="dbNumber">how many databases have already been converted in this run - first db = 1</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertDatabase(Optional ByVal dbNumber As Integer = 1) As Boolean
        ' Clears the per-run flags. The function returns True only when every step finishes
        ' without cancellation. Each early exit, a cancellation and any exception return False
        ' (the Function default), and failures also set ConversionFailed. dbNumber is kept for
        ' status messages and passed to TableSetup and the table copies.
        UserCancelled = False
        CancelBatch = False
        ConversionFailed = False
        dbNumber_ = dbNumber
        If Not System.IO.File.Exists(SourceFileName) Then
            RemoteClass.ShowMessageBox(EF(3, "The source database cannot be found.", "La base de données source est introuvable.") & " (" & SourceFileName & ")", EF(4, "Conversion Failed", "Échec de la conversion"))
            ConversionFailed = True
            Exit Function
        End If
        ' The target file is deleted up front, so a run never adds to an existing target. A lock
        ' file that cannot be removed, or a target that cannot be deleted, stops the run before
        ' anything is created.
        If Not DeleteLockFile(TargetFileName) Then
            RemoteClass.ShowMessageBox(EF(5, "The database appears to be opened by another user and cannot be overwritten.", "La base de données est en cours d'utilisation par un autre utilisateur et ne peut être écrasé.") & " (" & TargetFileName & ")", EF(6, "Conversion Failed", "Échec de la conversion"))
            ConversionFailed = True
            Exit Function
        End If
        Try
            IO.File.Delete(TargetFileName)
        Catch ex As UnauthorizedAccessException
            RemoteClass.ShowMessageBox(TargetFileName & EF(7, " cannot be overwritten. It may be a read only file or opened by another user or another program. Correct this and try again.", " ne peut être écrasé. Fichier en lecture seule ou en cours d'utilisation par un autre utilisateur ou un autre programme. Corriger et réessayer."), EF(8, "Unable to Convert Database", "Échec de la conversion"))
            ConversionFailed = True
            Exit Function
        Catch ex As IO.IOException
            RemoteClass.ShowMessageBox(TargetFileName & EF(9, " cannot be overwritten. It may be opened by another user or another program. Correct this and try again.", " ne peut être écrasé. Il est en cours d'utilisation par un autre utilisateur ou un autre programme. Corriger et réessayer."), EF(10, "Unable to Convert Database", "Échec de la conversion"))
            ConversionFailed = True
            Exit Function
        End Try

        Try
            ' The wait cursor is turned off in Finally, so every exit path restores it.
            Application.UseWaitCursor = True
            Application.DoEvents()

            CreateSourceConnection()
            OpenSourceConnection()

            ' Create new MDB
            AccessDatabaseSetup.CreateNewAccessDB(TargetFileName)
            ' The empty target file is created and its table structures are set up before any data
            ' moves. TableSetup receives dbNumber and the total number of source files.
            Dim DBASetup As New AccessDatabaseSetup
            DBASetup.Setup(TargetFileName) ' use the filename we just created


            TargetTables.Clear()
            TargetTables = GetTablesNeededInTarget(SourceFileName)
            If Not TargetTables.Contains("UserData") Then TargetTables.Add("UserData") ' make sure that userdata is set up because items may be put in there when creating UserSettings
            For Each sTable As String In TargetTables

                ' set up the source table structure in the target database
                DBASetup.TableSetup(sTable, dbNumber, SourceFileNames.Length)


            Next

            ' close database created by DBA, convert data
            DBASetup.Conn.Close()
            ' DTTarget starts with ConnectionType NONE, so OpenTargetConnection does not open it
            ' here.
            CreateTargetConnection()
            OpenTargetConnection()

            If UserCancelled Then
                GoTo CleanUp
            End If
            ' Company is copied first and on its own because the slip and schedule inserts in
            ' Convert1Table keep only rows whose CompanyNumber is already in Company. Only its
            ' CompanyNumber column is inserted; its other columns are filled by the field-by-field
            ' updates that follow.
            If SourceFileType = "T4NET" Then

                Convert1Table("Company", dbNumber)
                If UserCancelled Then
                    GoTo CleanUp
                End If
            Else
                Debug.Assert(False, "Code for Original T4 should no longer be called.")
            End If

            ' These tables are set up in the target but not copied by the loop below.
            ' GetCorrectCasing returns the list's own spelling because ArrayList.Remove matches
            ' case exactly, so "UserDatA" still removes "UserData". ReturnStatus is copied only
            ' when KeepReturnStatus is True. The temporary tables after these are removed by their
            ' literal names.
            TargetTables.Remove(GetCorrectCasing(TargetTables, "Control"))
            TargetTables.Remove(GetCorrectCasing(TargetTables, "Company"))
            TargetTables.Remove(GetCorrectCasing(TargetTables, "ED400Temp"))
            TargetTables.Remove(GetCorrectCasing(TargetTables, "UserDatA"))
            TargetTables.Remove(GetCorrectCasing(TargetTables, "Event"))
            TargetTables.Remove(GetCorrectCasing(TargetTables, "StatusType"))
            If Not KeepReturnStatus Then TargetTables.Remove(GetCorrectCasing(TargetTables, "ReturnStatus"))
            TargetTables.Remove(GetCorrectCasing(TargetTables, "CompanySummaryTemp"))
            TargetTables.Remove(GetCorrectCasing(TargetTables, "Adjustment_Totals")) ' obsolete table
            TargetTables.Remove(GetCorrectCasing(TargetTables, "TEMPLATESum"))
            TargetTables.Remove(GetCorrectCasing(TargetTables, "TEMPLATE"))
            TargetTables.Remove(GetCorrectCasing(TargetTables, "TranslateError"))
            TargetTables.Remove(GetCorrectCasing(TargetTables, "XmlHistory"))
            TargetTables.Remove("T5013SUMTEMP")
            TargetTables.Remove("T5013SUMTEMP2")
            TargetTables.Remove("T5013S2TEMP")
            TargetTables.Remove("T5013S6TEMP1")
            TargetTables.Remove("T5013S6TEMP2")
            TargetTables.Remove("T5013S6TEMP3")
            TargetTables.Remove("T5013S8TEMP")
            TargetTables.Remove("T5013S52TEMP")
            TargetTables.Remove("T5013S100TEMP")
            TargetTables.Remove("T5013S125TEMP1")
            TargetTables.Remove("T5013S125TEMP2")
            TargetTables.Remove("R15SBTEMP")
            TargetTables.Remove("R15SDTEMP")
            TargetTables.Remove("R15SETEMP")
            TargetTables.Remove("")


            Dim ConvertFromVer1 As Boolean = False
            Dim Ds As New DataSet()
            ' ConvertFromVer1 is True when the source's DBVersion has four dot-separated parts and
            ' the first is 2007, 2008 or 2009. "2009.1.1.115" qualifies; "2010.1.1.102" does not.
            ' The first Control row is read directly, so an empty Control table raises an error
            ' that the outer Catch reports.
            DTSource.CreateDataSet(Ds, "Control", "Select dbversion from control")
            Dim strArray As String() = Split(Ds.Tables(0).Rows(0).Item("dbversion"), ".")
            If strArray.Length = 4 Then
                If strArray(0) = "2007" Or strArray(0) = "2008" Or strArray(0) = "2009" Then
                    ConvertFromVer1 = True
                End If
            End If

            ' Each table is probed with a Count query in the target and, on the general path, in
            ' the source. An OleDbException in the probe or anywhere in the copy is caught without
            ' a message, the table is skipped, and it stays empty.
            For Each sTable As String In TargetTables
                Try
                    DTTarget.ExecuteSQLNoErrorHandling("Select Count(*) From " & sTable)
                    ' For a source from 2007 to 2009, R1 and R3 are not copied. They are built
                    ' from the T4 and T5 rows already in the target, so they only receive rows if
                    ' T4/T5 were copied earlier in this loop.
                    If (sTable = "R1" Or sTable = "R3") And ConvertFromVer1 Then
                        Convert1TableR1R3(sTable, dbNumber)
                        If UserCancelled Then GoTo CleanUp
                    Else
                        DTSource.ExecuteSQLNoErrorHandling("Select Count(*) From " & sTable)
                        Convert1Table(sTable, dbNumber)
                        If UserCancelled Then GoTo CleanUp
                    End If
                Catch ex As OleDbException
                End Try
            Next
            ' Only for T4NET sources whose file name ends in T10N: the trust schedule setup runs
            ' when T3RET or R16RET exists in the target.
            If SourceFileType = "T4NET" And SourceFileName.ToUpper.EndsWith("T10N") Then
                Dim HasT3ret As Boolean = False
                Dim HasR16ret As Boolean = False
                If DoesTableExist2("T3RET", TargetFileName, DTTarget) Then HasT3ret = True
                If DoesTableExist2("R16RET", TargetFileName, DTTarget) Then HasR16ret = True

                If HasT3ret OrElse HasR16ret Then
                    DTTarget.CloseConnection()

                    TRUSTSETUPSCHEDULE.TrustSetupSetup(DTTarget, HasT3ret, HasR16ret)
                End If
            End If


            If True Then

                DTTarget.CloseConnection()
                ' The culture is switched to English (US) so that Format writes MM/dd/yyyy for the
                ' #...# date literals, and it is restored afterwards. Every date column holding
                ' 1990-01-01 is reset to 1900-01-01; for example, #01/01/1990# becomes
                ' #01/01/1900#.
                If SourceFileType = "T4NET" And SourceFileName.ToUpper.EndsWith("T10N") Then
                    ' when importing T4NET population reset the default dates
                    Common.Globals.SetCultureToEnglishUS()
                    For Each sTable As String In AllTablesAll
                        If DoesTableExist2(sTable, TargetFileName, DTTarget) Then
                            ' check which fields need to be converted
                            Dim Table As String = sTable
                            ' Inside this block these locals shadow the class field TargetTables.
                            ' Here the list holds the field definitions of sTable, not table
                            ' names.
                            Dim TargetTables As New ArrayList
                            Dim Targetvariables As New ArrayList
                            Dim SourceTables As New ArrayList
                            Dim SourceVariables As New ArrayList
                            LoadTable(Table, TargetTables, Targetvariables, SourceTables, SourceVariables)

                            For Each TargetFieldDef As CommonSpace.FieldDefinition In TargetTables
                                If TargetFieldDef.DataType = CommonSpace.EFT.DateType Then
                                    Dim sSql As String = ""
                                    sSql = "Update " & sTable & " set [" & TargetFieldDef.FieldName & "] =  #" & Format(DateSerial(1900, 1, 1), "MM/dd/yyyy") & "# where [" & TargetFieldDef.FieldName & "] = #" & Format(DateSerial(1990, 1, 1), "MM/dd/yyyy") & "#"
                                    DTTarget.ExecuteUpdate(sSql, 0)
                                End If
                            Next
                        End If
                    Next
                    DTTarget.CloseConnection()
                    Common.Globals.SetCultureToUser()
                End If
            End If

            ' T5 - set capital start = capital end and set late funds into late
            ' T5 - set slip flag from filed whether to include or not in summary
            If SourceFileType = "T4NET" Then
                DTTarget.CloseConnection()
                ' The roll-forward runs only when both InitializeFields and InitializePartnership
                ' are set. For T5013 and R15, opening capital takes the last closing capital,
                ' which is then cleared: capitalend 5000 becomes capitalstart 5000 and capitalend
                ' 0. Undepreciated amounts move the same way, period amounts are zeroed and the
                ' detail schedules are emptied.
                If InitializeFields And InitializePartnership Then
                    If TargetTables.Contains("T5013") Then
                        Dim Sql As String
                        Sql = "Update T5013 set capitalstart = capitalend, capitalend = 0"
                        DTTarget.ExecuteSQL(Sql, True)
                        Sql = "Update T5013S8GB set CostOfAdditions=0, NetAdjustments=0, CostOrProceeds=0, Recapture=0, TerminalLoss=0"
                        DTTarget.ExecuteSQL(Sql, True)
                        DTTarget.CloseConnection()
                        ' Undepreciated takes UndepreciatedEnd in its own statement, and
                        ' UndepreciatedEnd is zeroed only in the next one, so the value is carried
                        ' over before it is cleared.
                        Sql = "Update T5013S8GB set Undepreciated=UndepreciatedEnd"
                        DTTarget.ExecuteSQL(Sql, True)
                        DTTarget.CloseConnection()
                        Sql = "Update T5013S8GB set UndepreciatedEnd=0"
                        DTTarget.ExecuteSQL(Sql, True)
                        DTTarget.CloseConnection()
                        Sql = "Delete from T5013S19GB"
                        DTTarget.ExecuteSQL(Sql, True)
                        Sql = "Delete from T5013S6GB"
                        DTTarget.ExecuteSQL(Sql, True)
                        Sql = "Delete from T5013S25GB"
                        DTTarget.ExecuteSQL(Sql, True)
                        Sql = "Delete from T5013S52GB"
                        DTTarget.ExecuteSQL(Sql, True)
                        Sql = "Delete from T5013S100GB"
                        DTTarget.ExecuteSQL(Sql, True)
                        Sql = "Delete from T5013S125GB"
                        DTTarget.ExecuteSQL(Sql, True)
                        Sql = "Delete from T5013S2GB"
                        DTTarget.ExecuteSQL(Sql, True)
                        DTTarget.CloseConnection()
                    End If
                    If TargetTables.Contains("R15") Then
                        Dim Sql As String
                        Sql = "Update R15 set capitalstart = capitalend, capitalend = 0"
                        DTTarget.ExecuteSQL(Sql, True)
                        Sql = "Update R15SBGB set CostOfAdditions=0, NetAdjustments=0, CostOrProceeds=0, TerminalLoss=0"
                        DTTarget.ExecuteSQL(Sql, True)
                        DTTarget.CloseConnection()
                        Sql = "Update R15SBGB Set Undepreciated=UndepreciatedEnd"
                        DTTarget.ExecuteSQL(Sql, True)
                        DTTarget.CloseConnection()
                        Sql = "Update R15SBGB set UndepreciatedEnd=0"
                        DTTarget.ExecuteSQL(Sql, True)
                        DTTarget.CloseConnection()
                        ' Line200 takes the old Line210 value before Line210 is zeroed in the
                        ' following statement.
                        Sql = "Update R15SC Set Line200=Line210"
                        DTTarget.ExecuteSQL(Sql, True)
                        DTTarget.CloseConnection()
                        Sql = "Update R15SC Set Line210=0"
                        DTTarget.ExecuteSQL(Sql, True)
                        DTTarget.CloseConnection()
                        Sql = "Delete from R15SDGB"
                        DTTarget.ExecuteSQL(Sql, True)
                        Sql = "Delete from R15SEGB"
                        DTTarget.ExecuteSQL(Sql, True)
                    End If
                End If
            End If

            ' Set the DB version
            DTTarget.ExecuteInsert("Insert Into Control (DBVersion,DataIntegrityStatus) Values ('" & My.Application.Info.Version.ToString & "','OK')")

            ' Control was left out of the copy, so the insert just above gives the target its row
            ' with the running version and status 'OK'. ConvertSetNeedFields then marks each
            ' copied slip table's summary for rebuilding.
            ConvertSetNeedFields()
            If UserCancelled Then
                GoTo CleanUp
            End If

            BTObjects.CheckRequiredStatusTypeCodes(DTTarget)

            If True Then
                ' turn on target direct connections
                DTTarget.CloseConnection()
                ' The global main connections are disposed and replaced by DTTarget, so the shared
                ' routines below (print fields, IsActive, summaries, R3 totals) read and write the
                ' target file. CleanUp disposes them again and reconnects to the current data
                ' file.
                CloseAllConnections()
                DisposeTaxslipConnection()
                DisposeTaxslipConnectionP()
                DTMain = DTTarget
                DTMainP = DTTarget

                ' Print fields are rebuilt only for slip tables that have at least one row. The
                ' reader is closed for empty tables too.
                For Each sTable As String In TargetTables
                    If SlipTablesAll.Contains(sTable) Then
                        Dim dr As IDataReader
                        dr = DTTarget.GetDR_("Select * from " & sTable)
                        If dr.Read Then
                            showStatusMessage(EF(11, "Checking slip data: ", "Vérification des feuillets de données:") & sTable)
                            If UserCancelled Then
                                GoTo CleanUp
                            End If
                            BTObjects.PopulatePrintFields(sTable)
                        End If
                        DTTarget.CloseDR_(dr)
                    End If
                Next
                showStatusMessage("")

                DTTarget.CloseConnection()
                showStatusMessage(EF(12, "Checking slip records... (See progress below)", "Vérification des feuillets de données… (Détails ci-dessous)"))
                If UserCancelled Then
                    GoTo CleanUp
                End If
                Company.SetAllIsActive()

                DTTarget.CloseConnection()
                showStatusMessage(EF(13, "Checking summary records... (See progress below)", "Vérification des données sommaires… (Détails ci-dessous)"))
                If UserCancelled Then
                    GoTo CleanUp
                End If
                ' CheckAllSummaries runs with DTTarget switched to PRIME, and the previous
                ' connection type is restored afterwards.
                Dim wasConnectionP As DataAccess.ConnectionStateType = DTTarget.ConnectionType
                DTTarget.ConnectionType = DataAccess.ConnectionStateType.PRIME
                Company.CheckAllSummaries(DTTarget)
                DTTarget.ConnectionType = wasConnectionP
                CloseAllConnections()
                ' Every company with R3 rows gets its R3 slips totalled into its summary, as the
                ' in-place R1/R3 split does.
                Dim DSR3 As New DataSet
                DTMainP.CreateDataSet(DSR3, "R3", "SELECT distinct companynumber from R3")
                For i As Integer = 0 To DSR3.Tables(0).Rows.Count - 1
                    BTObjects.TotalSlipsToSummary("R3", DSR3.Tables(0).Rows(i).Item("companynumber"), "A")
                Next
                CloseAllConnections()
            End If
' Reached at the end of a normal run and by every GoTo taken after UserCancelled. In both cases
' connections are closed and the target file is compacted.
CleanUp:
            CloseAllConnections()

            ' Close the access DB
            DTSource.CloseConnection()
            DTSource = Nothing
            DTTarget.CloseConnection()
            DTTarget = Nothing
            DisposeTaxslipConnection()
            DisposeTaxslipConnectionP()
            CloseSpareConnection()
            ' Optimize the database
            DBASetup = New AccessDatabaseSetup()
            DBASetup.CompactDatabase(TargetFileName)
            DBASetup.Dispose()
            ' Don't reconnect if before startup
            If CurrentDataFile <> "" Then
                ' An empty CurrentDataFile means no database is open yet, so the main connections
                ' are recreated only when one is.
                CreateTaxslipConnection()
                CreateTaxslipConnectionP()
            End If

            ' On cancellation the partly built target is deleted and False is returned; otherwise
            ' the result is True.
            ConvertDatabase = True
            ConversionFailed = False
            If UserCancelled Then
                If System.IO.File.Exists(TargetFileName) Then Kill(TargetFileName)
                MsgBox(EF(14, "Partly converted file deleted. Conversion Cancelled.", "Fichier partiellement converti supprimé. Conversion annulée."))
                ConvertDatabase = False
            End If
        Catch ex As Exception
            ' Any failure is shown, ConversionFailed is set, both connections are closed if they
            ' exist, and the function returns its default False.
            RemoteClass.ShowErrorMessage(ex)
            ConversionFailed = True
            If DTSource IsNot Nothing Then DTSource.CloseConnection()
            DTSource = Nothing
            If DTTarget IsNot Nothing Then DTTarget.CloseConnection()
            DTTarget = Nothing
        Finally
            Application.UseWaitCursor = False
        End Try
    End Function


    ''' <summary>
    ''' Returns the entry of TargetTables that equals Test when case is ignored; for example, Test
    ''' "UserDatA" returns "UserData" if that is in the list. When nothing matches, Test comes back
    ''' unchanged, and a Remove that uses it has no effect.
    ''' </summary>
    Public Function GetCorrectCasing(ByVal TargetTables As ArrayList, ByVal Test As String) As String
        For Each s As String In TargetTables
            If s.ToUpper = Test.ToUpper Then
                Return s
            End If
        Next
        Return Test
    End Function

    ''' <summary>
    ''' For every slip table among the target tables, its summary table (the name plus "sum", e.g.
    ''' T4sum) is set to InitRecordMethod 'C' with needtotals true.
    ''' </summary>
    Private Sub ConvertSetNeedFields()
        Dim Sql As String = ""
        For Each sTable As String In TargetTables
            If SlipTablesAll.Contains(sTable) Then
                Sql = "Update " & sTable & "sum Set InitRecordMethod='C',needtotals=true"
                DTTarget.ExecuteSQL(Sql, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies one table from the source into the target in three stages. First the whole source
    ''' table is copied into the target file as Temp. Next, rows are inserted with only their key
    ''' columns. Finally, each other field is filled by one join update between Temp and the target
    ''' table. The key depends on the table: SLIPNUM when a slip number exists, CompanyNumber plus
    ''' GB key columns for the listed GB tables, and CompanyNumber alone otherwise.
    ''' </summary>
    Private Sub Convert1Table(ByVal tableName As String, ByVal dbNumber As Integer)
        Dim Sql As String = ""
        showStatusMessage(EF(15, "Table: ", "Table : ") & tableName)

        ' Make a temp table here and then append it to the target table
        DTTarget.ExecuteSQL("Drop Table Temp", True) ' temp table should have been created by access setup
        DTTarget.CloseConnection()
        DTTarget.OpenConnection()
        ' Temp from the previous table was dropped just before this, since SELECT INTO cannot
        ' create a table that already exists. Run on the source connection, this Jet statement
        ' creates Temp inside the target file named by the IN clause and copies every source row
        ' into it.
        Sql = "Select * into Temp IN ''[;Database=" & TargetFileName & "] From " & tableName
        DTSource.ExecuteSQL(Sql, False)

        ' Add values, just copy the stuff across.
        DTTarget.CloseConnection()
        DTTarget.OpenConnection()

        ' Exactly "USERDATA", and "RETURNSTATUS" in any casing, are copied with a fixed column
        ' list straight from Temp, without the field loop.
        If tableName = "USERDATA" Then
            Sql = "Insert into UserData Select RecordType,DataName,UserName,Data From Temp"
            DTTarget.ExecuteSQL(Sql, False)
        ElseIf tableName.ToUpper = "RETURNSTATUS" Then
            Sql = "INSERT INTO ReturnStatus SELECT CompanyNumber, ReturnType, StatusTypeCode, DateEntered, DateChecked, DateFiled, DateSlipsPrinted, DateSumPrinted, DateXMLCreated, FilingMethod, EFileInfo, EFileName FROM Temp"
            DTTarget.ExecuteSQL(Sql, False)
        Else
            ' determine if has slipnum
            Dim TargetTables As New ArrayList
            Dim Targetvariables As New ArrayList
            Dim SourceTables As New ArrayList
            Dim SourceVariables As New ArrayList
            LoadTable(tableName, TargetTables, Targetvariables, SourceTables, SourceVariables)
            Dim fieldDef As CommonSpace.FieldDefinition
            Dim hasSlipNum As Boolean
            ' hasSlipNum is set when any field name contains SLIPNUM.
            For Each fieldDef In TargetTables
                If fieldDef.FieldName.ToUpper.Contains("SLIPNUM") Then
                    hasSlipNum = True
                    Exit For
                End If
            Next

            Dim hasGbCode As Boolean = True
            Dim sFieldNames As String = ""
            ' Company gets only CompanyNumber inserted. Its remaining columns are filled by the
            ' field loop below, joined on CompanyNumber.
            If tableName.ToUpper = "COMPANY" Then ' special case - only want companynumber for now
                Sql = "Insert into " & tableName & " Select CompanyNumber From Temp"
                DTTarget.ExecuteInsert(Sql)
                hasGbCode = False
            Else

                ' T2200 gets a Slipnum column added to Temp. An error here is ignored, so a Temp
                ' that already has the column still proceeds.
                If tableName = "T2200" Then
                    Try
                        Sql = "ALTER Table Temp add Slipnum Long"
                        DTTarget.ExecuteSQL(Sql, True)
                        DTTarget.CloseConnection()
                    Catch ex As Exception

                    End Try
                End If
                If hasSlipNum Then
                    ' Temp's slipnum is set to the table's old identity value, and that slipnum is
                    ' inserted with each row. A target row with slipnum 57 therefore joins back to
                    ' the Temp row whose ID was 57.
                    Sql = "UPDATE Temp set slipnum = " & tableName & "_ID"
                    DTTarget.ExecuteInsert(Sql)
                    DTTarget.CloseConnection()
                End If
                ' The primary key order is different for these old hierarchical tables
                ' T5013S__GB,T5013GB, and R15SB, R15SD, R15SE still have the same primary key
                Select Case tableName.ToUpper
                    ' These GB tables are inserted with their full key: company plus GB code, or
                    ' company plus line number and section code where present. Every other table
                    ' inserts CompanyNumber alone, and hasGbCode becomes False.
                    Case "T5013GB"
                        sFieldNames = "CompanyNumber, GBCode"
                    Case "T5013S2GB", "T5013S6GB", "T5013S52GB", "T5013S100GB", "T5013S125GB"
                        sFieldNames = "CompanyNumber, LineNumber, SectionCode"
                    Case "T5013S8GB"
                        sFieldNames = "CompanyNumber, LineNumber, SectionCode"
                    Case "T5013S19GB", "T5013S25GB"
                        sFieldNames = "CompanyNumber, LineNumber"
                    Case "R15SBGB", "R15SDGB", "R15SEGB"
                        sFieldNames = "CompanyNumber, LineNumber, SectionCode"
                    Case Else
                        sFieldNames = "CompanyNumber"
                        hasGbCode = False
                End Select

                Dim SlipnumSql As String
                SlipnumSql = IIf(hasSlipNum, ", SlipNum", "")
                ' Rows of companies missing from Company are not inserted, so the field updates
                ' for them match nothing.
                Sql = "Insert into " & tableName & " Select " & sFieldNames & SlipnumSql & " From Temp Where CompanyNumber In (Select CompanyNumber From Company)"
                DTTarget.ExecuteInsert(Sql)
            End If

            ' Set other values in target table
            Dim g As Integer ' counts the fields done
            Dim TargetfieldDef As CommonSpace.FieldDefinition
            For Each TargetFieldDef In TargetTables
                If (TargetFieldDef.FieldName.ToUpper <> "COMPANYNUMBER" And _
                 Not TargetFieldDef.FieldName.ToUpper.EndsWith("_ID") And _
                 TargetFieldDef.FieldName.ToUpper <> "SLIPNUM" And _
                 Not TargetFieldDef.FieldName.ToUpper.StartsWith("ISACTIVE") And _
                 TargetFieldDef.ConvertFieldName <> "X") Then ' do not update slipnum or companynumber or NoConvert fields

                    ' If the table has a GBcode then skip those three fields just assigned

                    If hasGbCode AndAlso (TargetFieldDef.FieldName.ToUpper = "GBCODE" _
                    OrElse TargetFieldDef.FieldName.ToUpper = "LINENUMBER" _
                    OrElse TargetFieldDef.FieldName.ToUpper = "SECTIONCODE") Then
                        Continue For
                    End If

                    Dim ConvertField As String
                    Dim OriginalField As String
                    ConvertField = TargetFieldDef.ConvertFieldName
                    OriginalField = TargetFieldDef.FieldName
                    If ConvertField = "" Then ConvertField = OriginalField
                    g += 1
                    ' A status message appears every fifth field. g / 5 equals Int(g / 5) only for
                    ' multiples of 5: g=10 gives 2 = 2, while g=11 gives 2.2 against 2.
                    If (g / 5 = Int(g / 5)) Then showStatusMessage(EF(16, "Table: ", "Table : ") & tableName & " | " & EF(17, "Field ", "Champ ") & g.ToString & RatesConstants.TextOf & TargetTables.Count.ToString)
                    Dim Value As String

                    Value = tableName & "." & OriginalField & "=Temp." & ConvertField & _
                     " WHERE Temp." & ConvertField & " Is Not NULL"
                    ' With InitializeFields, a field gets its default instead of the copied value
                    ' when it is not marked ConvertKeepValue, or when it is one of the four CPP/EI
                    ' flags whose Clear option is set. Company fields are always copied. T5013 and
                    ' R15 tables keep copied values unless InitializePartnership is set.
                    If InitializeFields = True And tableName.ToUpper <> "COMPANY" Then
                        If Not TargetFieldDef.ConvertKeepValue OrElse _
                        (OriginalField.ToUpper = "CPPEXEMPT" And ClearCPPExempt) OrElse _
                        (OriginalField.ToUpper = "EIEXEMPT" And ClearEIExempt) OrElse _
                        (OriginalField.ToUpper = "NOCPPADJUST" And ClearCPPNoAdjust) OrElse _
                         (OriginalField.ToUpper = "NOEIADJUST" And ClearEINoAdjust) Then
                            If (tableName.StartsWith("T5013") Or tableName.StartsWith("R15")) AndAlso Not Me.InitializePartnership Then
                            Else
                                Dim sDefault As String = ""
                                ' The default is written to suit the column type. Text, memo and
                                ' GUID values go in single quotes, so a text default N gives
                                ' T4.X='N'. Dates go in #...#, or become Null when there is no
                                ' default. Other types are written as they stand.
                                Select Case TargetFieldDef.DataType
                                    Case CommonSpace.EFT.ChrType, CommonSpace.EFT.MemoType, CommonSpace.EFT.GuidType
                                        sDefault = "'" & TargetFieldDef.DefaultValue & "'"
                                    Case CommonSpace.EFT.DateType
                                        If TargetFieldDef.DefaultValue <> "" Then
                                            sDefault = "#" & TargetFieldDef.DefaultValue & "#"
                                        Else
                                            sDefault = "Null"
                                        End If
                                    Case Else
                                        sDefault = TargetFieldDef.DefaultValue
                                End Select
                                ' A default has no WHERE clause, so every joined row receives it,
                                ' including rows whose Temp value was null.
                                Value = tableName & "." & OriginalField & "=" & sDefault
                            End If
                        End If
                    End If
                    ' Without initialization, Elm_ConvertYearAlways still resets any field whose
                    ' name contains YEAR and that is not marked ConvertKeepValue to its default.
                    If Elm_ConvertYearAlways And InitializeFields = False And tableName.ToUpper <> "COMPANY" Then
                        If Not TargetFieldDef.ConvertKeepValue Then
                            If OriginalField.ToUpper.Contains("YEAR") Then
                                Value = tableName & "." & OriginalField & "=" & TargetFieldDef.DefaultValue
                            End If
                        End If
                    End If
                    ' do the update on joint records (slipnum is primary for slip joint and salessum(for T5s, sales only
                    Dim FromWhere As String = ""
                    ' The join mirrors the inserted key: SLIPNUM for slip tables, the key in
                    ' sFieldNames for GB tables, and CompanyNumber alone otherwise. For example,
                    ' T5013S19GB with "CompanyNumber, LineNumber" joins on CompanyNumber and
                    ' LineNumber.
                    If hasSlipNum Then ' has slipnums
                        FromWhere = tableName & ".SLIPNUM=Temp.SLIPNUM"
                    ElseIf hasGbCode Then
                        If sFieldNames.ToUpper.Contains("GBCODE") Then
                            FromWhere = tableName & ".CompanyNumber=Temp.CompanyNumber and " & tableName & ".GBCode=Temp.GBCode"
                        ElseIf sFieldNames.ToUpper.Contains("SECTIONCODE") And sFieldNames.ToUpper.Contains("LINENUMBER") Then
                            FromWhere = tableName & ".CompanyNumber=Temp.CompanyNumber and " & tableName & ".SectionCode=Temp.SectionCode and " & tableName & ".LineNumber=Temp.LineNumber"
                        ElseIf sFieldNames.ToUpper.Contains("LINENUMBER") And Not sFieldNames.ToUpper.Contains("SECTIONCODE") Then
                            FromWhere = tableName & ".CompanyNumber=Temp.CompanyNumber and " & tableName & ".LineNumber=Temp.LineNumber"
                        Else
                            ' Reached only when hasGbCode is True but sFieldNames has neither
                            ' GBCode nor LineNumber. The remaining fields of the table are then
                            ' left unset.
                            RemoteClass.ShowMessageBox("Error in JOIN statement of database conversion. Table name: " & tableName, "ERROR")
                            Exit Sub
                        End If
                    Else
                        FromWhere = tableName & ".CompanyNumber=Temp.CompanyNumber"
                    End If
                    ' One statement per field, for example "Update Temp Inner Join T4 On
                    ' T4.SLIPNUM=Temp.SLIPNUM Set T4.X=Temp.X WHERE Temp.X Is Not NULL".
                    Sql = "Update Temp Inner Join " & tableName & " On " & FromWhere & " Set " & Value
                    DTTarget.ExecuteSQL(Sql, True)
                End If
            Next
        End If

        ' close from whence you came
        DTTarget.CloseConnection()
        ' After each table the target connection is closed and reopened, and the table part of the
        ' status line is cleared.
        DTTarget.OpenConnection()
        showStatusMessage("")
    End Sub

    ' for conversion from T4Net only
    '(R3 in 2010 is now a superset of R1. These do not have the imported table with R3 so when joining to T5, only SC50 rec (from slipsum) are matched.)
    ' The only difference is that the extra fields of R3, e.g., actual, are transferred to other3, and actual set to 0.

    Private Sub Convert1TableR1R3(ByVal tableName As String, ByVal dbNumber As Integer)
        ' Performs the same R1/R3 build as splitoutR1sAndR3s, but inside a conversion: it reads
        ' and writes T4/T5 through DTTarget. It also applies the InitializeFields and
        ' Elm_ConvertYearAlways defaults. It does not rebuild print fields or R3 totals, which
        ' ConvertDatabase does later for the whole target.
        System.Diagnostics.Debug.Assert(tableName = "R1" Or tableName = "R3", "Wrong tablename--only R1 and R3 allowed")
        Dim TableProvEmp As String
        TableProvEmp = IIf(tableName = "R1", "T4", "T5")
        Dim sExtraWhere As String
        sExtraWhere = IIf(tableName = "R1", "ProvEmp='QC'", "NeedR3")
        showStatusMessage(EF(18, "Table: ", "Table : ") & tableName)
        Dim TargetTables As New ArrayList
        Dim Targetvariables As New ArrayList
        Dim SourceTables As New ArrayList
        Dim SourceVariables As New ArrayList
        LoadTable(TableProvEmp, TargetTables, Targetvariables, SourceTables, SourceVariables)

        Dim Join As String = ""
        Dim DS As New DataSet()
        ' The selected rows are read before every T4/T5 row gets slipNUM equal to its ID, which
        ' the SLIPNUM join below relies on.
        DTTarget.CreateDataSet(DS, TableProvEmp, "Select * From " & TableProvEmp & " Where " & sExtraWhere)

        ' add a slipguid to the target table, set it into both and set the slipnum in the source qc
        DTTarget.ExecuteUpdate("Update " & TableProvEmp & " set slipNUM = " & TableProvEmp & "_ID")
        DTTarget.CloseConnection()
        Dim slipguid As String
        Dim R1guid As String

        For i As Long = 0 To DS.Tables(0).Rows.Count - 1
            With DS.Tables(0).Rows(i)
                slipguid = System.Guid.NewGuid.ToString
                R1guid = System.Guid.NewGuid.ToString
                Join = "Update " & TableProvEmp & " Set SlipGuid='" & slipguid & "'," & tableName & "SlipGuid='" & R1guid & "'" & " Where " & TableProvEmp & "_ID=" & .Item(TableProvEmp & "_ID")
                DTTarget.ExecuteUpdate(Join)
            End With
        Next
        DTTarget.CloseConnection()
        DTTarget.OpenConnection()

        ' insert values needed into other table
        Join = "Insert into " & tableName & " Select CompanyNumber, Slipnum From " & TableProvEmp & " Where CompanyNumber In (Select CompanyNumber From Company) And " & sExtraWhere
        DTTarget.ExecuteInsert(Join)

        ' set other values
        Dim g As Integer ' counts the fields done

        For Each TargetFieldDef As CommonSpace.FieldDefinition In TargetTables
            If (TargetFieldDef.FieldName.ToUpper <> "COMPANYNUMBER" And _
             Not TargetFieldDef.FieldName.ToUpper.EndsWith("_ID") And _
             TargetFieldDef.FieldName.ToUpper <> "SLIPNUM" And _
             Not TargetFieldDef.FieldName.ToUpper.StartsWith("ISACTIVE") And _
             TargetFieldDef.ConvertFieldName <> "X") Then
                Dim ConvertField As String
                Dim OriginalField As String
                ConvertField = TargetFieldDef.ConvertFieldName
                OriginalField = TargetFieldDef.FieldName
                If tableName = "R3" Then
                    Select Case OriginalField.ToUpper
                        Case "CapGains".ToUpper : OriginalField = "CapGainsR3" : ConvertField = "Capgains"
                        Case "ForTax".ToUpper : OriginalField = "ForTaxR3" : ConvertField = "ForTax"
                        Case "Forinc".ToUpper : OriginalField = "ForIncR3" : ConvertField = "ForInc"
                        Case "Accrued".ToUpper : OriginalField = "AccruedR3" : ConvertField = "Accrued"
                        Case "Interest".ToUpper : OriginalField = "InterestR3" : ConvertField = "Interest"
                        Case "Royalties".ToUpper : OriginalField = "RoyaltiesR3" : ConvertField = "Royalties"
                        Case "Actual".ToUpper : OriginalField = "ActualR3" : ConvertField = "Actual"
                        Case "Actual_E".ToUpper : OriginalField = "ActualR3_E" : ConvertField = "Actual_E"
                        Case "ReportCode".ToUpper : OriginalField = "ReportCodeR3" : ConvertField = "ReportCode"
                        Case "Other".ToUpper : OriginalField = "OtherR3" : ConvertField = "Other"
                    End Select

                End If
                If ConvertField = "" Then ConvertField = OriginalField
                If ConvertField.ToUpper = "SLIPGUID" Then
                    OriginalField = TableProvEmp & "SLIPGUID"
                ElseIf ConvertField.ToUpper = tableName & "SLIPGUID" Then
                    OriginalField = "SLIPGUID"
                End If
                g += 1
                If (g / 5 = Int(g / 5)) Then showStatusMessage(EF(19, "Table: ", "Tableau : ") & tableName & " | " & EF(20, "Field ", "Champ ") & g.ToString & RatesConstants.TextOf & TargetTables.Count.ToString)
                Dim Value As String

                Value = tableName & "." & OriginalField & "=" & TableProvEmp & "." & ConvertField & _
                 " WHERE " & TableProvEmp & "." & ConvertField & " Is Not NULL"
                ' Here DefaultValue is placed into the SQL as it stands. The reset applies to
                ' R1/R3 whatever the InitializePartnership setting.
                If InitializeFields = True Then
                    If Not TargetFieldDef.ConvertKeepValue OrElse _
                     (OriginalField.ToUpper = "CPPEXEMPT" And ClearCPPExempt) OrElse _
                     (OriginalField.ToUpper = "EIEXEMPT" And ClearEIExempt) OrElse _
                     (OriginalField.ToUpper = "NOCPPADJUST" And ClearCPPNoAdjust) OrElse _
                     (OriginalField.ToUpper = "NOEIADJUST" And ClearEINoAdjust) Then
                        Value = tableName & "." & OriginalField & "=" & TargetFieldDef.DefaultValue
                    End If
                End If
                If Elm_ConvertYearAlways And Not InitializeFields Then
                    If Not TargetFieldDef.ConvertKeepValue Then
                        If OriginalField.ToUpper.Contains("YEAR") Then
                            Value = tableName & "." & OriginalField & "=" & TargetFieldDef.DefaultValue
                        End If

                    End If
                End If
                Dim FromWhere As String = ""
                FromWhere = tableName & ".SLIPNUM" & "=" & TableProvEmp & ".SLIPNUM"
                Join = "Update " & tableName & " Inner Join " & TableProvEmp & " On " & FromWhere & " Set " & Value
                DTTarget.ExecuteSQL(Join, True)
            End If
        Next
        ' R3 codes are mapped 'O' to 'R' and 'C' to 'D'. For record type '3' the actual amounts
        ' are added into OtherR3 before they are zeroed.
        If (tableName = "R3") Then
            DTTarget.CloseConnection()
            ' "O"=>"R"; "C"=>"D"
            Join = "Update R3 set ReportCodeR3 = 'R' where ReportCodeR3='O'"
            DTTarget.ExecuteSQL(Join, True)
            Join = "Update R3 set ReportCodeR3 = 'D' where ReportCodeR3='C'"
            DTTarget.ExecuteSQL(Join, True)
            ' move actuals into other3
            Join = "Update R3 set OtherR3 = OtherR3 + ActualR3 + ActualR3_E  where RecTypeR3='3'"
            DTTarget.ExecuteSQL(Join, True)
            DTTarget.CloseConnection()
            Join = "Update R3 set ActualR3 = 0,ActualR3_E=0 where RecTypeR3='3'"
            DTTarget.ExecuteSQL(Join, True)
        End If
    End Sub

    ''' <summary>
    '''  City Prov are put on same line in UK. Splitting them up is difficult, as we don't know how many words are city
    '''  So assume (wrongly, but we have no information) that last word is the province code (must be 2 letters!)
    '''  If sType is "Prov", return the 2 letter code, if not return the city
    ''' </summary>
    ''' <param name="sType"></param>
    ''' <param name="CityProv"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetCityProv(ByVal sType As String, ByVal CityProv As Object) As String
        ' Worked example: "Toronto, ON" becomes "Toronto  ON" and then "Toronto ON". The last word
        ' "ON" is two letters and in the list, so sType "Prov" returns "ON" and any other sType
        ' returns "Toronto". A single word, or a last word that fails the test, gives an empty
        ' code, and the city is the original text as passed in. The city is cut to 28 characters.
        Dim Prov As String = ""
        Dim City As String
        Dim Temp As String = IfNull(CityProv, "").ToString.Trim
        Temp = Temp.Replace(",", " ")
        Temp = Temp.Replace("  ", " ")
        Dim words As Integer = Temp.Split(" ").Length
        If words > 1 Then
            Prov = Temp.Substring(Temp.LastIndexOf(" ")).ToUpper.Trim
            ' The candidate must be exactly two characters long and be found in the dotted list;
            ' otherwise no province code is returned.
            If Len(Prov) <> 2 Or Not "BC.AB.SK.MB.ON.QC.PQ.NB.NS.PE.NL.YT.NT.NU".Contains(Prov) Then
                Prov = ""
            End If
        End If
        If sType = "Prov" Then
            GetCityProv = Prov
        Else
            If Prov.Length > 0 Then
                City = Microsoft.VisualBasic.Left(Temp, Temp.Length - Prov.Length).Trim
            Else
                City = CStr(IfNull(CityProv, ""))
            End If
            GetCityProv = Microsoft.VisualBasic.Left(City, 28)
        End If
    End Function

    ''' <summary>
    ''' The prefix reads "Converting database n of m" from dbNumber_ and the SourceFileNames count,
    ''' or just "Converting database" for a single run (1 of 1). Without a StatusControl, the shared
    ''' status line shows the prefix with fixed text in place of message. With one, its late-bound
    ''' text and refresh members are used, and DoEvents lets pending interface events run before
    ''' UserCancelled is checked.
    ''' </summary>
    Public Sub showStatusMessage(ByVal message As String)

        Dim sMessage As String = String.Format(EF(2019, "Converting database {0} of {1}: ", "Conversion de la base de données {0} de {1}: "), dbNumber_.ToString, SourceFileNames.Length.ToString)
        If dbNumber_ = 1 And dbNumber_ = SourceFileNames.Length Then
            sMessage = EF(21, "Converting database: ", "Conversion de la base de données: ")
        End If
        If StatusControl Is Nothing Then
            Common.RemoteClass.ShowStatusMessage(sMessage & EF(22, "Checking Slip Data ...", ""))
            Application.DoEvents()
        Else
            StatusControl.text = sMessage & message
            StatusControl.refresh()
            Application.DoEvents()
            If UserCancelled Then
                StatusControl.text = EF(23, "Cancelling. Please wait...", "En cours d'annulation. Veuiller patienter.")
                StatusControl.refresh()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies each row of the usersettings table in fileName into UserSettings.mdb in
    ''' UserSettingsDir, creating that file and its table first if the file is absent. Each row is
    ''' looked up by USERNAME: a RecordCount of 0 writes a new record through DTUser, and otherwise
    ''' the existing record is updated. Any exception is swallowed.
    ''' </summary>
    Public Sub ConvertUserSettingsDB_DN(ByVal fileName As String)
        Try
            Dim DS As IDataReader
            Dim DTSourceU As New DataAccess(fileName, DataAccess.DatabaseType.ACCESS) ' The old one is a straight T4W file
            DTSourceU.Name = "DTSOURCEU"
            DTSourceU.ConnectionType = DataAccess.ConnectionStateType.PRIME
            DTSourceU.CurrentDatabasePath = fileName
            DTSourceU.IsConnectionOpen = False
            DS = DTSourceU.GetDR("Select * from [usersettings]")

            Dim newFileName As String = UserSettingsDir & "UserSettings.mdb"
            If Not System.IO.File.Exists(newFileName) Then
                AccessDatabaseSetup.CreateNewAccessDB(newFileName)
                Dim DBASetup As New AccessDatabaseSetup
                DBASetup.Setup(newFileName) ' use the filename we just created
                DBASetup.TableSetup("USERSETTINGS", 1, 1) ' set up the userSettings table
                DBASetup.Dispose()

            End If
            While DS.Read
                CreateUserSettingsConnection()
                Dim ed As UserSettings = New UserSettings(True)
                ed.UserName = DS.Item("USERNAME")
                ed.RefreshMasterDataSet()
                Dim RC As Integer = ed.RecordCount
                ed.LoadFromDataReader(DS)
                ' RecordCount is taken before the row's values are loaded, so it reflects whether
                ' this user already had settings.
                If RC = 0 Then
                    ed.NewSlipDirect(DTUser)
                Else
                    ed.UpdateRow()
                End If
            End While
            DTSourceU.CloseConnection()
            DTSourceU = Nothing
            DTUser.CloseConnection()

            ' Afterwards dbNumber_ is 1 and SourceFileNames has one element (ReDim to upper bound
            ' 0), so later status messages use the single-database wording.
            dbNumber_ = 1
            ReDim SourceFileNames(0)
            RemoteClass.ShowStatusMessage("")
        Catch ex As Exception
            Debug.Print("hi")
        End Try
    End Sub

    ''' <summary>
    ''' Creates DTSource for SourceFileName only when none exists, as a PRIME connection marked
    ''' closed. OpenSourceConnection then opens it.
    ''' </summary>
    Private Sub CreateSourceConnection()
        If DTSource Is Nothing Then
            Dim fileName As String = SourceFileName
            DTSource = New DataAccess(fileName, DataAccess.DatabaseType.ACCESS) ' The old one is a straight T4W file
            DTSource.Name = "DTSOURCE"
            DTSource.ConnectionType = DataAccess.ConnectionStateType.PRIME
            DTSource.CurrentDatabasePath = fileName
            DTSource.IsConnectionOpen = False
        End If
    End Sub

    ''' <summary>
    ''' Target counterpart, created with ConnectionType NONE.
    ''' </summary>
    Private Sub CreateTargetConnection()
        If DTTarget Is Nothing Then
            Dim fileName As String = TargetFileName
            DTTarget = New DataAccess(fileName, DataAccess.DatabaseType.ACCESS) ' The new one is a new database
            DTTarget.ConnectionType = DataAccess.ConnectionStateType.NONE
            DTTarget.CurrentDatabasePath = fileName
            DTTarget.IsConnectionOpen = False
        End If
    End Sub

    ''' <summary>
    ''' Opens only PRIME connections that are not already open, so a second call does nothing.
    ''' </summary>
    Private Sub OpenSourceConnection()
        If DTSource.ConnectionType = DataAccess.ConnectionStateType.PRIME Then
            If Not DTSource.IsConnectionOpen Then
                DTSource.OpenConnection()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Because DTTarget is created as NONE, this opens nothing unless its type has been changed to
    ''' PRIME.
    ''' </summary>
    Private Sub OpenTargetConnection()
        If DTTarget.ConnectionType = DataAccess.ConnectionStateType.PRIME Then
            If Not DTTarget.IsConnectionOpen Then
                DTTarget.OpenConnection()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Find strings in fields that should be Null and convert them
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub FixNullsInDatabase()
        ' Runs FixNullsInTable on every table in AllTables of the current database.
        ' FixNullsInAnotherDatabase below does the same for a named file.
        Dim DBSetup As New AccessDatabaseSetup
        DBSetup.Setup("CURRENT")
        For Each sTable As String In AllTables
            DBSetup.FixNullsInTable(sTable)
        Next
        DBSetup.DisposeConnection()
    End Sub

    Public Shared Sub FixNullsInAnotherDatabase(ByVal FileName As String)
        Dim DBSetup As New AccessDatabaseSetup
        DBSetup.Setup(FileName)
        For Each sTable As String In AllTables
            DBSetup.FixNullsInTable(sTable)
        Next
        DBSetup.DisposeConnection()
    End Sub

    ''' <summary>
    ''' Options read by the table copies: each Clear flag forces the default onto its matching
    ''' CPP/EI field, but only while InitializeFields is set.
    ''' </summary>
    Private m_ClearCPPExempt As Boolean
    Private m_ClearEIExempt As Boolean
    Private m_ClearCPPNoAdjust As Boolean
    Private m_ClearEINoAdjust As Boolean
    Private m_ClearPartnershipDetails As Boolean
    Private m_ConversionCanceled As Boolean
    Private m_ErrorMessages As String
    Private m_InitializeFields As Boolean
    Private m_InitializePartnership As Boolean
    Private m_PartnershipsOnly As Boolean
    Private m_SourceFileNames As String()
    Private m_SourceFileName As String
    Private m_TargetFileName As String
    Private m_TargetDir As String
    Private m_SourceFileType As String
    ''' <summary>
    ''' Late-bound status target. showStatusMessage sets its text and calls refresh, so any object
    ''' exposing those members can be assigned.
    ''' </summary>
    Private m_StatusControl As Object = Nothing
    Private m_UserCancelled As Boolean = False
    Private m_CancelBatch As Boolean = False
    Private m_ConversionFailed As Boolean = False
    Public Property StatusControl() As Object
        Get
            Return m_StatusControl
        End Get
        Set(ByVal value As Object)
            m_StatusControl = value
        End Set
    End Property
    ''' <summary>
    ''' Cleared at the start of ConvertDatabase and set again by every failure path, including a
    ''' missing source and an undeletable target.
    ''' </summary>
    Public Property ConversionFailed() As Boolean
        Get
            Return m_ConversionFailed
        End Get
        Set(ByVal Value As Boolean)
            m_ConversionFailed = Value
        End Set
    End Property

    Public Property CancelBatch() As Boolean
        Get
            Return m_CancelBatch
        End Get
        Set(ByVal Value As Boolean)
            m_CancelBatch = Value
        End Set
    End Property
    ''' <summary>
    ''' Cleared at the start of ConvertDatabase and polled between steps. When True, the run jumps
    ''' to CleanUp, deletes the partial target and returns False.
    ''' </summary>
    Public Property UserCancelled() As Boolean
        Get
            Return m_UserCancelled
        End Get
        Set(ByVal Value As Boolean)
            m_UserCancelled = Value
        End Set
    End Property

    Public Property ClearCPPNoAdjust() As Boolean
        Get
            Return m_ClearCPPNoAdjust
        End Get
        Set(ByVal Value As Boolean)
            m_ClearCPPNoAdjust = Value
        End Set
    End Property
    Public Property ClearEINoAdjust() As Boolean
        Get
            Return m_ClearEINoAdjust
        End Get
        Set(ByVal Value As Boolean)
            m_ClearEINoAdjust = Value
        End Set
    End Property
    Public Property ClearCPPExempt() As Boolean
        Get
            Return m_ClearCPPExempt
        End Get
        Set(ByVal Value As Boolean)
            m_ClearCPPExempt = Value
        End Set
    End Property
    Public Property ClearEIExempt() As Boolean
        Get
            Return m_ClearEIExempt
        End Get
        Set(ByVal Value As Boolean)
            m_ClearEIExempt = Value
        End Set
    End Property


    Public Property ClearPartnershipDetails() As Boolean
        Get
            Return m_ClearPartnershipDetails
        End Get
        Set(ByVal Value As Boolean)
            m_ClearPartnershipDetails = Value
        End Set
    End Property
    Public Property ConversionCanceled() As Boolean
        Get
            Return m_ConversionCanceled
        End Get
        Set(ByVal Value As Boolean)
            m_ConversionCanceled = Value
        End Set
    End Property
    Public Property ErrorMessages() As String
        Get
            Return m_ErrorMessages
        End Get
        Set(ByVal Value As String)
            m_ErrorMessages = Value
        End Set
    End Property


    ''' <summary>
    ''' When True, non-kept fields take their defaults during the copy, and together with
    ''' InitializePartnership it enables the T5013/R15 roll-forward.
    ''' </summary>
    Public Property InitializeFields() As Boolean
        Get
            Return m_InitializeFields
        End Get
        Set(ByVal Value As Boolean)
            m_InitializeFields = Value
        End Set
    End Property
    Public Property PartnershipsOnly() As Boolean
        Get
            Return m_PartnershipsOnly
        End Get
        Set(ByVal Value As Boolean)
            m_PartnershipsOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Lets T5013 and R15 fields be reset to defaults and enables the capital and undepreciated
    ''' roll-forward; without it those tables keep copied values.
    ''' </summary>
    Public Property InitializePartnership() As Boolean
        Get
            Return m_InitializePartnership
        End Get
        Set(ByVal Value As Boolean)
            m_InitializePartnership = Value
        End Set
    End Property

    ''' <summary>
    ''' Only its length is read here, as the total in status messages and as the count passed to
    ''' TableSetup. The file actually converted is SourceFileName.
    ''' </summary>
    Public Property SourceFileNames() As String()
        Get
            Return m_SourceFileNames
        End Get
        Set(ByVal Value As String())
            m_SourceFileNames = Value

        End Set
    End Property
    Public Property SourceFileName() As String
        Get
            Return m_SourceFileName
        End Get
        Set(ByVal Value As String)
            m_SourceFileName = Value

        End Set
    End Property
    ''' <summary>
    ''' Compared with "T4NET". Only that type copies Company, and only it gets the T10N and
    ''' roll-forward steps.
    ''' </summary>
    Public Property SourceFileType() As String
        Get
            Return m_SourceFileType
        End Get
        Set(ByVal Value As String)
            m_SourceFileType = Value

        End Set
    End Property
    Public Property TargetDir() As String
        Get
            Return m_TargetDir
        End Get
        Set(ByVal Value As String)
            m_TargetDir = Value
        End Set
    End Property
    Public Property TargetFileName() As String
        Get
            Return m_TargetFileName
        End Get
        Set(ByVal Value As String)
            m_TargetFileName = Value
        End Set
    End Property
    Private m_KeepReturnStatus As Boolean
    ''' <summary>
    ''' When False, ConvertDatabase leaves ReturnStatus out of the copy, so the target's
    ''' ReturnStatus gets no rows from the source.
    ''' </summary>
    Public Property KeepReturnStatus() As Boolean
        Get
            Return m_KeepReturnStatus
        End Get
        Set(ByVal Value As Boolean)
            m_KeepReturnStatus = Value
        End Set
    End Property
End Class
