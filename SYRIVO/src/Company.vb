' Configures a record handler for the COMPANY table and provides shared routines that mark company
' rows as in use, release them, and refresh the active flags on every slip type. The constructor
' chooses the connection: direct instances are hidden and use either the persistent or the shared
' connection, while other instances always use the persistent one, register add handlers and may
' add the trust tab. The lock routines share the LockedBy and LockedWhen columns.
' LockCurrentCompany writes the user name and the current time. LockCompany writes a tag built
' from a time's seconds and milliseconds, and UnlockCompanies clears the rows that carry that tag.
Partial Public Class Company
    Inherits Company_Fields
    Private Loading As Boolean

    Public Event DataChangedEvent As DataChangedEventEventHandler
    Public Event MaintainPicklistEvent As MaintainPicklistEventEventHandler
    Public Event UpdateCompanyListEvent As UpdateCompanyListEventEventHandler
    Public Shared CheckAllSumCounter As Long

    ''' <summary>
    ''' isDirectPersistent is read only when isDirect is True. The non-direct branch ignores it and
    ''' always binds to the persistent connection.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        Me.TableName = "COMPANY"
        Me.KeyCount = 1 ' how many key fields (better put 0 for child tables)
        Me.Key1Name = "CompanyNumber"
        Me.Key2Name = "~~~~~~" ' optional (can be left blank), value to set the second level key to before inserting default values
        Me.IdentityField = "COMPANY_ID" ' autonum field
        Me.FormTitle = "company information" ' what user will see as name of the data he is managing
        Me.AutoAddAtEof = False
        Me.InitFields()

        ' The list is cleared before the trust check so that it holds at most the one entry added
        ' below.
        Me.AssociatedForms.Clear()
        If isDirect Then
            Me.ToBeDisplayed = False
            If isDirectPersistent Then
                '###Direct persistent Means permanent connection of a permanent ADO command object
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                Me.DTCrudx = DT.DataAccessInterface.DTMainP '###To be used for directly persistent data
            Else
                '###Direct just uses shared (not Dim'ed) connection object
                DT.DataAccessInterface.CreateTaxslipConnection()
                Me.DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            If TrustCode.isT3Active() Or TrustCode.isR16Active() Then
                ' "TRUSTSETUP" is the string Setup2 compares against to add a TRUSTSETUPSCHEDULE,
                ' under the same T3/R16 condition.
                Me.AssociatedForms.Add("TRUSTSETUP") 'note this draws the Trust tabsheet on form CompanyDetailsW
            End If
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            Me.DTCrudx = DT.DataAccessInterface.DTMainP '###To be used for directly persistent data
            ' Only non-direct instances subscribe to the base add events, so direct instances
            ' never run BeforeAdd or AfterAdd.
            AddHandler MyBase.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler MyBase.RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        ' Logs Hidden for every direct instance, because ToBeDisplayed is set to False only on
        ' that path.
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + Me.TableName + " " + IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    ''' <summary>
    ''' Points the record's key at the globally selected company, so it must run after that global
    ''' is set.
    ''' </summary>
    Public Sub Setup()

        ' Initialize fields that depend on inputs or that are non-data class variables
        ' e.g. if Me.CompanyNumber comes from a structure, a calling function, the user, etc.
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' deDriver is late-bound, so its Add is resolved at run time. Any string other than
    ''' "TRUSTSETUP", or an inactive trust module, leaves deDriver untouched.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        If str = "TRUSTSETUP" Then
            If TrustCode.isT3Active() Or TrustCode.isR16Active() Then
                deDriver.Add(New TRUSTSETUPSCHEDULE(True, False))
            End If
        End If
    End Sub

    Public Shared Sub LockCompany(ByVal companyNumber As String, ByVal lockTime As DateTime, Optional ByVal DataAcessToUse As String = "MAIN")

        ' The tag is the seconds followed by the unpadded milliseconds. For example, 10:15:05.030
        ' gives "5" & "30" = "530". UnlockCompanies builds the same tag, so it must receive the
        ' same lockTime.
        Dim lockTimeTest As String = lockTime.Second.ToString & lockTime.Millisecond.ToString

        ' "MAIN" writes through the shared connection and "MAINP" through the persistent one. Any
        ' other value only shows the message and writes nothing. Quotes in the company number are
        ' doubled; the tag holds only digits.
        If DataAcessToUse = "MAIN" Then
            DT.DataAccessInterface.CreateTaxslipConnection()
            Dim DTx As DT.DataAccess = DT.DataAccessInterface.DTMain
            DTx.ExecuteSQL("Update Company Set LockedBy='" & lockTimeTest & "', LockedWhen='" & CStr(lockTime) & "' Where CompanyNumber='" & Replace(companyNumber, "'", "''") & "'", False)
        ElseIf DataAcessToUse = "MAINP" Then
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            Dim DTx As DT.DataAccess = DT.DataAccessInterface.DTMainP
            DTx.ExecuteSQL("Update Company Set LockedBy='" & lockTimeTest & "', LockedWhen='" & CStr(lockTime) & "' Where CompanyNumber='" & Replace(companyNumber, "'", "''") & "'", False)
        Else
            MsgBox(Common.Globals.EF(2022, "Error in LockCompany", "Erreur dans LockCompany"))
        End If

    End Sub

    ''' <summary>
    ''' Unlocked rows get LockedBy cleared and LockedWhen set back to 1 Jan 1900, the value
    ''' LockCurrentCompany also uses when LockedWhen is null.
    ''' </summary>
    Public Shared Sub UnlockCompanies(ByVal lockTime As DateTime, Optional ByVal unlockAll As Boolean = False)

        Common.ProgrammersModeVariables.myDebugLine("LockUnlock", "Unlock all companies")

        Dim lockTimeTest As String = lockTime.Second.ToString & lockTime.Millisecond.ToString

        ' With unlockAll True the WHERE clause is dropped and every company row is cleared.
        ' Otherwise only rows whose LockedBy equals the tag are cleared, so rows locked by a user
        ' name are left alone.
        Dim comStr As String = "Update Company Set LockedBy='', LockedWhen='" & New DateTime(1900, 1, 1) & "'" & IIf(Not unlockAll, " Where LockedBy='" & lockTimeTest & "'", "")

        ' Both connections are created, but only the persistent one runs the statement.
        DT.DataAccessInterface.CreateTaxslipConnection()
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DT.DataAccessInterface.DTMainP.ExecuteSQL(comStr, False)
    End Sub

    ''' <summary>
    ''' Returns True when the caller now holds the lock. An empty company number returns False
    ''' without reading or writing anything.
    ''' </summary>
    Public Shared Function LockCurrentCompany(ByVal companyNumber As String, Optional ByVal askToOverride As Boolean = False) As Boolean

        If companyNumber = "" Then
            Return False
        End If

        Dim hasBeenLocked As Boolean
        ' Both reads go through the "MAIN" connection. A null LockedBy becomes "" and a null
        ' LockedWhen becomes 1 Jan 1900, which makes the row look free or stale.
        Dim LockedBy As String = CStr(Common.Globals.IfNull(DT.DataAccessInterface.DLookup("LockedBy", "Company", "CompanyNumber='" & Replace(companyNumber, "'", "''") & "'", "MAIN"), ""))
        Dim LockedWhen As DateTime = CDate(Common.Globals.IfNull(DT.DataAccessInterface.DLookup("LockedWhen", "Company", "CompanyNumber='" & Replace(companyNumber, "'", "''") & "'", "MAIN"), New DateTime(1900, 1, 1)))
        ' Same seconds-plus-milliseconds tag as LockCompany, so a row locked by LockCompany with
        ' CurrentXMLLockedWhen counts as this session's own.
        Dim lockTimeTest As String = Common.Globals.CurrentXMLLockedWhen.Second.ToString & Common.Globals.CurrentXMLLockedWhen.Millisecond.ToString

        ' The lock is taken when any one holds: the row is free, it carries this session's tag, it
        ' names this user with the exact LockedWhen this session last wrote (compared as strings),
        ' or it is over 12 hours old. For example, a lock set at 08:00 by another user is taken
        ' over at 21:00, since 13 h > 12 h.
        If LockedBy = "" Or LockedBy = lockTimeTest Or (LockedBy = Common.Globals.UserName And LockedWhen.ToString = Common.Globals.CurrentCompanyLockedWhen.ToString) Or ((DateTime.Now.Subtract(LockedWhen)) > TimeSpan.FromHours(12)) Then
            ' The global is updated before the write so that the same-user test above matches this
            ' session's own lock on the next call.
            Common.Globals.CurrentCompanyLockedWhen = DateTime.Now
            ' Writes through DTMain, which this function does not create, so the shared connection
            ' must already exist.
            DT.DataAccessInterface.DTMain.ExecuteSQL("Update Company Set LockedBy='" & Replace(Common.Globals.UserName, "'", "''") & "', LockedWhen='" & CStr(Common.Globals.CurrentCompanyLockedWhen) & "' Where CompanyNumber='" & Replace(companyNumber, "'", "''") & "'", False)
            hasBeenLocked = True
        Else
            ' The prompt names the current holder. Yes takes the lock exactly as the branch above
            ' does; No or askToOverride False returns False and leaves the row unchanged.
            If askToOverride Then
                If Common.Globals.Confirm(String.Format(Common.Globals.EF(144, "The company is marked as 'In Use' by user [{0}]. Click Yes to override this and open it anyway.", "L'entreprise est indiqué comme étant « en service » par l'utilisateur [{0}]. Cliquer Oui pour annuler cette indication et ouvrir le fichier."), LockedBy), Common.Globals.EF(145, "Open 'In Use' Company?", "Ouvrir l'entreprise « En service »?")) Then
                    Common.Globals.CurrentCompanyLockedWhen = DateTime.Now
                    DT.DataAccessInterface.DTMain.ExecuteSQL("Update Company Set LockedBy='" & Replace(Common.Globals.UserName, "'", "''") & "', LockedWhen='" & CStr(Common.Globals.CurrentCompanyLockedWhen) & "' Where CompanyNumber='" & Replace(companyNumber, "'", "''") & "'", False)
                    hasBeenLocked = True
                Else
                    hasBeenLocked = False
                End If
            Else
                hasBeenLocked = False
            End If
        End If

        Return hasBeenLocked

    End Function

    ''' <summary>
    ''' Acts only in Plus or Enterprise mode and for a non-empty number (any non-empty string
    ''' compares greater than "").
    ''' </summary>
    Public Shared Sub UnlockCurrentCompany(ByVal companyNumber As String)

        If Common.Globals2.IsPlusOrIsEnterprise() And companyNumber > "" Then
            ' Resetting the global means a later same-user test in LockCurrentCompany no longer
            ' matches the old LockedWhen.
            Common.Globals.CurrentCompanyLockedWhen = New DateTime(1900, 1, 1)
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DT.DataAccessInterface.DTMainP.ExecuteSQL("Update Company Set LockedBy='', LockedWhen='" & New DateTime(1900, 1, 1) & "' Where CompanyNumber='" & Replace(companyNumber, "'", "''") & "'", False)
        End If
    End Sub

    ''' <summary>
    ''' Runs three passes over the same slip types. The first two pass a blank company with modes
    ''' "ALL_1" and "ALL_2", closing the persistent connection after each. The third runs "ALL_3"
    ''' once per company number.
    ''' </summary>
    Public Shared Sub SetAllIsActive()
        Dim myDS As DataSet
        Try
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            myDS = New DataSet
            ' The company list is read before the passes and is not re-read afterwards, so
            ' companies added during the run are not included in the third pass.
            DT.DataAccessInterface.DTMainP.CreateDataSet(myDS, "Company", "Select Name1,CompanyNumber From Company")

            Dim i As Integer
            Dim j As Integer

            NR4Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            T4Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            T4ASlip.SetIsActiveForAllSlips("", True, "ALL_1")
            T4ANRSlip.SetIsActiveForAllSlips("", True, "ALL_1")
            T4PSSlip.SetIsActiveForAllSlips("", True, "ALL_1")
            T4ARCASlip.SetIsActiveForAllSlips("", True, "ALL_1")
            T5Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            T1204Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            T5018Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            R2Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            R16Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            R17Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            R25Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            T5013Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            R15Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            T2200Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            T2202ASlip.SetIsActiveForAllSlips("", True, "ALL_1")
            R8Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            T4RSPSlip.SetIsActiveForAllSlips("", True, "ALL_1")
            T4RIFSlip.SetIsActiveForAllSlips("", True, "ALL_1")
            T5007Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            R1Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            R3Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            R18Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            T5008Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            TFSASlip.SetIsActiveForAllSlips("", True, "ALL_1")
            RRSPSlip.SetIsActiveForAllSlips("", True, "ALL_1")
            ' R11 takes part in a pass only when SuppressFutureFeatures is False; the same test
            ' guards it in each pass.
            If Not Common.RatesConstants.SuppressFutureFeatures Then
                R11Slip.SetIsActiveForAllSlips("", True, "ALL_1")
            End If
            If Common.Globals.SpareFormsOn Then
            End If

            ' Closes the persistent connection between passes; the next pass's calls run after the
            ' close.
            DT.DataAccessInterface.CloseTaxslipConnectionP()

            NR4Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            T4Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            T4ASlip.SetIsActiveForAllSlips("", True, "ALL_2")
            T4ANRSlip.SetIsActiveForAllSlips("", True, "ALL_2")
            T4PSSlip.SetIsActiveForAllSlips("", True, "ALL_2")
            T4ARCASlip.SetIsActiveForAllSlips("", True, "ALL_2")
            T5Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            T1204Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            T5018Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            R2Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            R16Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            R17Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            R25Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            T5013Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            R15Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            T2200Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            T2202ASlip.SetIsActiveForAllSlips("", True, "ALL_2")
            R8Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            T4RSPSlip.SetIsActiveForAllSlips("", True, "ALL_2")
            T4RIFSlip.SetIsActiveForAllSlips("", True, "ALL_2")
            T5007Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            R1Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            R3Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            R18Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            T5008Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            TFSASlip.SetIsActiveForAllSlips("", True, "ALL_2")
            RRSPSlip.SetIsActiveForAllSlips("", True, "ALL_2")
            If Not Common.RatesConstants.SuppressFutureFeatures Then
                R11Slip.SetIsActiveForAllSlips("", True, "ALL_2")
            End If
            If Common.Globals.SpareFormsOn Then
            End If
            DT.DataAccessInterface.CloseTaxslipConnectionP()

            For i = 0 To myDS.Tables(0).Rows.Count - 1
                ' j is the truncated percent done before the current row. With 7 companies, i = 3
                ' gives Int(42.86) = 42, and i = 4 gives 57. With no rows the loop body never
                ' runs.
                j = Int(100 * i / myDS.Tables(0).Rows.Count)
                ' Only even percentages update the status bar: 42 is shown, 57 is skipped.
                If j / 2 = Int(j / 2) Then
                    Common.RemoteClass.ShowStatusMessage(Common.Globals.EF(146, "Checking active status on slip records: ", "Vérification des feuillets de données: ") & j.ToString & "%")
                End If
                ' The company number is passed as the raw row value from the Company query.
                NR4Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T4Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T4ASlip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T4ANRSlip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T4PSSlip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T4ARCASlip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T5Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T1204Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T5018Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                R2Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                R17Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                R16Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                R25Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T5013Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                R15Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T2200Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T2202ASlip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                R8Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T4RSPSlip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T4RIFSlip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T5007Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                R1Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                R3Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                R18Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                T5008Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                TFSASlip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                RRSPSlip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                If Not Common.RatesConstants.SuppressFutureFeatures Then
                    R11Slip.SetIsActiveForAllSlips(myDS.Tables(0).Rows(i)("CompanyNumber"), True, "ALL_3")
                End If
                If Common.Globals.SpareFormsOn Then
                End If
            Next
        Catch ex As Exception
            Common.RemoteClass.ShowErrorMessage(ex, "Error in SetAllIsActive")
        Finally
            ' Runs on success or failure: clears the progress message and closes the persistent
            ' connection.
            Common.RemoteClass.ShowStatusMessage("")
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End Try
    End Sub

#Region " snapshot-related "

    Private SS As Snapshot

#End Region

End Class
