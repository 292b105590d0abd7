' Maintains the one trust setup record kept for each company and keeps it in step with the company
' record and with the T3 (T3RET) and Quebec (R16RET) trust returns. The constructor picks between
' a hidden direct instance for code-only work and a displayed instance that links the active
' return forms and hooks the add events. DoCalculationsOnThisDataEntryForm copies company names
' and addresses into the trust fields, sets which controls are enabled, normalises values, raises
' DataChangedEvent and saves. UpdateDependentData does the same when a Company record pushes
' changes. The shared TrustSetupSetup first inserts a setup row for each company that lacks one,
' then fills those rows from existing T3RET and R16RET rows.
Imports Common
Imports Common.Globals
Public Class TRUSTSETUPSCHEDULE
    Inherits TRUSTSETUP_Schedule_Fields
    Private Loading As Boolean

    ''' <summary>
    ''' isDirect builds an instance for code-only use: it is never displayed, links no forms and
    ''' hooks no add events. isDirectPersistent then chooses between the DTMainP and DTMain
    ''' connections. A displayed instance (isDirect False) always takes the DTMainP connection,
    ''' which Deactivated and Closing later commit through CommitTaxSlipConnectionP.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "TRUSTSETUP" ' Force table to be read

        ' Records are keyed by company number alone. This matches TrustSetupSetup, which only
        ' inserts a row for a company that has none.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "TRUSTSETUP_ID"
        FormTitle = "Trustsetup Summary"

        AutoAddAtEof = False
        InitFields()
        ' The list starts empty, so a direct instance links no forms and a displayed one links
        ' only the returns added below.
        AssociatedForms.Clear()
        If (isDirect) Then
            ToBeDisplayed = False

            If (isDirectPersistent) Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()


                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' Stuff to fix up screens
            UseBackgroundWorkerOnUpdate = True

            ' The names added here are the ones Setup2 recognises, so each active return gets a
            ' matching schedule object.
            If TrustCode.isT3Active() Then
                AssociatedForms.Add("T3RET")
            End If

            If TrustCode.isR16Active() Then
                AssociatedForms.Add("R16RET")
            End If

            DT.DataAccessInterface.CreateTaxslipConnectionP("")

            DTCrudx = DT.DataAccessInterface.DTMainP

            ' BeforeAdd resets the fields and applies defaults before a new record is added. Only
            ' displayed instances listen for these events.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()
        ' Binds the instance to the company currently selected in the application.
        CompanyNumber = CurrentCompanyNumber

    End Sub

    ''' <summary>
    ''' Called with one associated form name at a time. deDriver is typed Object, so Add is resolved
    ''' at run time. A name other than T3RET or R16RET adds nothing. The schedules are built in
    ''' direct mode, so they stay hidden.
    ''' </summary>
    Public Sub Setup2(deDriver As Object, str As String)
        If str = "T3RET" Then
            deDriver.Add(New T3RETSchedule(True, False))

        End If
        If str = "R16RET" Then
            deDriver.Add(New R16RETSCHEDULE(True, False))

        End If
    End Sub

    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Runs in two passes over every company. The first pass inserts a blank setup row for each
    ''' company that has none. The second pass reloads each row and copies in values from T3RET
    ''' and/or R16RET when t3InUse or r16InUse is set. When dataAccess is Nothing, the persistent
    ''' connection is opened and used. All reads and writes share that one connection.
    ''' </summary>
    Public Shared Sub TrustSetupSetup(ByVal dataAccess As DT.DataAccess, ByVal t3InUse As Boolean, ByVal r16InUse As Boolean)
        ' Put this here for data conversion only!

        Dim C = New DataSet
        Dim T As DataSet
        Dim TS As TRUSTSETUPSCHEDULE
        Dim RDR As IDataReader
        Dim RDR2 As IDataReader

        If dataAccess Is Nothing Then
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            dataAccess = DT.DataAccessInterface.DTMainP
        End If
        ' These company columns are the ones later copied into the trust name and trustee address
        ' fields.
        dataAccess.CreateDataSet(C, "company", "Select companynumber,name1,name2,careof,address1,address2,city,prov,postal,country from company")
        Dim found As Boolean = False
        T = New DataSet
        dataAccess.CreateDataSet(T, "trustsetup", "Select companynumber from trustsetup")
        Dim found2 As Boolean
        ' A nested scan compares every company with every existing setup row. For example, if the
        ' companies are 100 and 200 and trustsetup holds only 100, only company 200 gets a new
        ' row.
        For i = 0 To C.Tables(0).Rows.Count - 1
            found2 = False
            For j = 0 To T.Tables(0).Rows.Count - 1
                If T.Tables(0).Rows(j)("companynumber") = C.Tables(0).Rows(i)("companynumber") Then
                    found2 = True
                    Exit For
                End If
            Next j
            If Not found2 Then
                ' A direct instance is used so no form is involved. DTCrudx is replaced by the
                ' caller's connection so the insert goes through the same connection as the
                ' queries.
                TS = New TRUSTSETUPSCHEDULE(True)
                TS.DTCrudx = dataAccess
                TS.CompanyNumber = C.Tables(0).Rows(i)("companynumber")
                TS.NewSlipDirect(dataAccess)

            End If
        Next
        ' The connection is closed between passes. The second pass then issues its queries through
        ' the same dataAccess object.
        dataAccess.CloseConnection()


        For i = 0 To C.Tables(0).Rows.Count - 1
            ' Each company is wrapped in its own Try, so an exception for one company is caught
            ' and the loop goes on with the next.
            Try
                Dim TS2 As New TRUSTSETUPSCHEDULE(True)
                If True Then
                    TS2.DTCrudx = dataAccess

                    ' Single quotes in the company number are doubled so the value stays inside
                    ' the SQL literal. For example, O'B becomes 'O''B'.
                    RDR = TS2.DTCrudx.GetDR("Select * from  TRUSTSETUP where companynumber = '" + C.Tables(0).Rows(i)("companynumber").ToString().Replace("'", "''") + "'")

                    Try
                        RDR.Read()

                        ' The setup row is expected here because the first pass inserted one for
                        ' any company that was missing it.
                        TS2.LoadFromDataReader(RDR)
                    Finally
                        ' Closing in Finally frees the reader even if loading fails, before the
                        ' next query runs on the same connection.
                        RDR.Close()
                    End Try
                End If
                If t3InUse Then
                    Dim t3sch = New T3RETSchedule(True, False)
                    t3sch.DTCrudx = dataAccess

                    RDR2 = t3sch.DTCrudx.GetDR("Select * from T3RET where companynumber = '" + C.Tables(0).Rows(i)("companynumber").ToString().Replace("'", "''") + "'")

                    Dim t3Loaded As Boolean = False
                    Try
                        ' Read returns False when the company has no T3RET row. In that case
                        ' nothing is loaded and the whole T3 copy below is skipped.
                        t3Loaded = RDR2.Read()
                        If t3Loaded Then t3sch.LoadFromDataReader(RDR2)
                    Finally
                        RDR2.Close()
                    End Try

                    If t3Loaded Then
                        Dim TR = TS2
                        ' The trust name and trustee address come from the company row rather than
                        ' from the T3 return.
                        TR._NameOFTrust1 = C.Tables(0).Rows(i)("name1")
                        TR._NameOFTrust2 = C.Tables(0).Rows(i)("name2")
                        ' Setting this makes later calculation passes keep overwriting the trustee
                        ' address with the company address.
                        TR._UseCompanyInformation = True
                        TR._TrusteeAddress1 = C.Tables(0).Rows(i)("address1")
                        TR._TrusteeAddress2 = C.Tables(0).Rows(i)("address2")
                        TR._TrusteeCity = C.Tables(0).Rows(i)("city")
                        TR._TrusteePostal = C.Tables(0).Rows(i)("postal")
                        TR._TrusteeProvince = C.Tables(0).Rows(i)("prov")
                        TR._TrusteeCountry = C.Tables(0).Rows(i)("country")

                        ' Figure out the setup3 T3
                        TR._ContactName = t3sch._ContactAddress1
                        TR._ContactAddress1 = t3sch._ContactAddress2

                        TR._ContactPostal = t3sch._ContactPostalCode
                        TR._ContactPhoneAreaCode = t3sch._ContactPhoneAreaCode
                        TR._ContactPhone = t3sch._ContactPhone
                        TR._TrustAccountNumber = t3sch._TrustAccountNumber
                        TR._TrusteeFirstName = SplitName(t3sch._NameOfTrustee, "F", 19)
                        TR._TrusteeLastName = SplitName(t3sch._NameOfTrustee, "L", 24)
                        TR._ResidenceOfTrust = t3sch._ResidenceOfTrust
                        TR._ProvinceOfTrust = t3sch._ProvinceOfTrust
                        TR._TrusteePhone = t3sch._TrusteePhone
                        TR._TrusteePhoneAreaCode = t3sch._TrusteePhoneAreaCode
                        TR._SIN = t3sch._SIN
                        TR._DateOfDeath = t3sch._DateOfDeath
                        TR._English = t3sch._English
                        TR._French = t3sch._French
                        TR._Aboriginal = t3sch._Aboriginal
                        TR._AboriginalNo = t3sch._AboriginalNo
                        TR._SettlementName = t3sch._SettlementName
                        TR._SettlementNumber = t3sch._SettlementNumber
                        TR._Amended = t3sch._Amended
                        TR._AmendedNo = t3sch._AmendedNo
                        TR._FromDate = t3sch._FromDate
                        TR._ToDate = t3sch._ToDate
                        TR._DateTrustCreated = t3sch._DateTrustCreated
                        TR._OtherInterVivos = t3sch._OtherInterVivos
                        TR._OtherIVCode = t3sch._OtherIVCode
                        TR._NonProfitBN = t3sch._NonProfitBN
                        TR._LastAddressSame = t3sch._LastAddressSame
                        ' The No flag is the negation of the copied Yes flag, so the pair always
                        ' disagrees after conversion.
                        TR._LastAddressSameNo = Not t3sch._LastAddressSame
                        ' The three previous-address lines are blanked whatever the T3 return
                        ' held.
                        TR._LastAddress1 = ""
                        TR._LastAddress2 = ""
                        TR._LastAddress3 = ""
                        TR._FinalReturn = t3sch._FinalReturn
                        TR._FinalReturnNo = t3sch._FinalReturnNo
                        TR._DateWindUp = t3sch._DateWindUp
                        TR._FirstYear = t3sch._FirstYear
                        TR._FirstYearNo = t3sch._FirstYearNo
                        TR._LastYearFiled = t3sch._LastYearFiled
                        TR._DocumentAttachedT1 = t3sch._DocumentAttachedT1
                        TR._DocumentAttachedT3 = t3sch._DocumentAttachedT3
                        TR._DateBecameResident = t3sch._DateBecameResident
                        TR._DateCeasedToBeResident = t3sch._DateCeasedToBeResident
                        TR._DeemedResident = t3sch._DeemedResident
                        TR._DeemedResidentTrustCountry = t3sch._OtherResidentCountries
                        TR._IncomeProvinces = "" ' Not yet in t3

                        ' Every flag that is set overwrites the type, so the last set flag in this
                        ' list wins. For example, if both _TSpousal and _IVUnit are set, the type
                        ' ends as IV-2. If no flag is set, the type keeps whatever the loaded
                        ' setup row held.
                        If (t3sch._TSpousal) Then TR._TypeOfTrust = "T-1"
                        If (t3sch._TOther) Then TR._TypeOfTrust = "T-2"
                        If (t3sch._IVAlterEgo) Then TR._TypeOfTrust = "IV-14"
                        If (t3sch._IVCommunalOrganization) Then TR._TypeOfTrust = "IV-4"
                        If (t3sch._IVEmployeeBenefitPlan) Then TR._TypeOfTrust = "IV-5"
                        If (t3sch._IVEmployeeTrust) Then TR._TypeOfTrust = "IV-11"
                        If (t3sch._IVFullOrPartRegistered) Then TR._TypeOfTrust = "IV-8"
                        If (t3sch._IVJointTrust) Then TR._TypeOfTrust = "IV-13"
                        If (t3sch._IVLifeAndHealth) Then TR._TypeOfTrust = "IV-15"
                        If (t3sch._IVMutualFund) Then TR._TypeOfTrust = "IV-3"
                        If (t3sch._IVNonProfit) Then TR._TypeOfTrust = "IV-10"
                        If (t3sch._IVNonRegistered) Then TR._TypeOfTrust = "IV-9"
                        If (t3sch._IVOtherType) Then TR._TypeOfTrust = "IV-16"
                        If (t3sch._IVPersonalTrust) Then TR._TypeOfTrust = "IV-12"
                        If (t3sch._IVSift) Then TR._TypeOfTrust = "IV-6"
                        If (t3sch._IVSpousal) Then TR._TypeOfTrust = "IV-1"
                        If (t3sch._IVTFSA) Then TR._TypeOfTrust = "IV-7"
                        If (t3sch._IVUnit) Then TR._TypeOfTrust = "IV-2"
                        ' found only controls whether UpdateRow runs for the row after both
                        ' copies.
                        found = True
                    End If
                End If
                If r16InUse Then

                    Dim r16 = New R16RETSCHEDULE(True, False)
                    r16.DTCrudx = dataAccess

                    RDR = r16.DTCrudx.GetDR("Select * from  R16RET where companynumber = '" + C.Tables(0).Rows(i)("companynumber").ToString().Replace("'", "''") + "'")

                    Dim r16Loaded As Boolean = False
                    Try
                        r16Loaded = RDR.Read()
                        If r16Loaded Then r16.LoadFromDataReader(RDR)
                    Finally
                        RDR.Close()
                    End Try

                    ' The R16 copy runs after the T3 copy. It always overwrites the Quebec names
                    ' and the trustee address. Most other fields are copied only when the R16
                    ' value is not blank, so a value filled from T3 survives a blank R16 field.
                    ' For example, a T3 SIN with an empty R16 SIN keeps the T3 SIN.
                    If r16Loaded Then
                        Dim TR = TS2
                        TR._NameOFTrustQC1 = C.Tables(0).Rows(i)("name1")
                        TR._NameOFTrustQC2 = C.Tables(0).Rows(i)("name2")
                        TR._UseCompanyInformation = True
                        TR._TrusteeAddress1 = C.Tables(0).Rows(i)("address1")
                        TR._TrusteeAddress2 = C.Tables(0).Rows(i)("address2")
                        TR._TrusteeCity = C.Tables(0).Rows(i)("city")
                        TR._TrusteePostal = C.Tables(0).Rows(i)("postal")
                        TR._TrusteeProvince = C.Tables(0).Rows(i)("prov")
                        TR._TrusteeCountry = C.Tables(0).Rows(i)("country")

                        ' Setup Page 1 RQ-REV 
                        If r16._IdentificationNumber <> "" Then
                            TR._IdentificationNumber = r16._IdentificationNumber
                        End If
                        If r16._TrustBusinessName <> "" Then
                            TR._TrustBusinessName = r16._TrustBusinessName
                        End If
                        If r16._TrusteeLastName <> "" Then
                            TR._TrusteeLastName = r16._TrusteeLastName
                        End If
                        If r16._TrusteeFirstName <> "" Then
                            TR._TrusteeFirstName = r16._TrusteeFirstName
                        End If
                        If r16._TrusteeAddressNumber <> "" Then
                            TR._TrusteeAddressNumber = r16._TrusteeAddressNumber
                        End If
                        If r16._TrusteeAddress <> "" Then
                            TR._TrusteeAddress = r16._TrusteeAddress
                        End If
                        If r16._TrusteePhone <> "" Then
                            TR._TrusteePhone = r16._TrusteePhone
                        End If
                        If r16._TrusteePhoneExt <> "" Then
                            TR._TrusteePhoneExt = r16._TrusteePhoneExt
                        End If
                        If r16._TrusteePhoneAreaCode <> "" Then
                            TR._TrusteePhoneAreaCode = r16._TrusteePhoneAreaCode
                        End If
                        TR._InterVivosTrust = r16._InterVivosTrust
                        TR._TestamentaryTrust = r16._TestamentaryTrust
                        If r16._SIN <> "" Then
                            TR._SIN = r16._SIN
                        End If
                        ' The date 1/1/1900 is treated as unset, so such a date never replaces a
                        ' value already in place.
                        If r16._DateOfDeath <> #1/1/1900# Then
                            TR._DateOfDeath = r16._DateOfDeath
                        End If
                        ' The language is taken from R16 only when neither English nor French was
                        ' set by the T3 copy or the loaded row.
                        If TR._English = False And TR._French = False Then
                            TR._English = r16._English
                            TR._French = r16._French
                        End If

                        If r16._TaxationYearFrom <> #1/1/1900# Then
                            TR._FromDate = r16._TaxationYearFrom
                        End If
                        If r16._TaxationYearTo <> #1/1/1900# Then
                            TR._ToDate = r16._TaxationYearTo
                        End If
                        If r16._DateTrustCreated <> #1/1/1900# Then
                            TR._DateTrustCreated = r16._DateTrustCreated
                        End If
                        If r16._TypeOfTrustOtherSpecify <> "" Then
                            TR._TypeOfTrustOtherSpecify = r16._TypeOfTrustOtherSpecify
                        End If
                        If r16._TypeOfTrustOtherSpecify2 <> "" Then
                            TR._TypeOfTrustOtherSpecify2 = r16._TypeOfTrustOtherSpecify2
                        End If
                        If r16._PrevAddress1 <> "" Then
                            TR._AddressRQPreviouReturn1 = r16._PrevAddress1
                        End If
                        If r16._PrevAddress2 <> "" Then
                            TR._AddressRQPreviouReturn2 = r16._PrevAddress2
                        End If
                        TR._FirstYearRQ = r16._FirstReturn
                        TR._FirstYearRQNo = r16._FirstReturnNo
                        If r16._PrevTrustYearFrom <> #1/1/1900# Then
                            TR._FromDateRQPreviousReturn = r16._PrevTrustYearFrom
                        End If
                        If r16._PrevTrustYearTo <> #1/1/1900# Then
                            TR._ToDateRQPreviousReturn = r16._PrevTrustYearTo
                        End If
                        ' Deemed residence becomes True exactly when R16 names a country. This
                        ' replaces any value copied from T3.
                        TR._DeemedResident = IIf(r16._DeemedResidentTrustCountry <> "", True, False)
                        TR._FinalReturn = r16._FinalReturn

                        TR._DateWindUp = r16._DateTrustWoundUp

                        ' Uses the same last-flag-wins rule as the T3 type. A trust flagged both
                        ' Spousal and Other ends as L.
                        If (r16._SpousalTrust) Then TR._TypeOfTrustRQ = "A"
                        If (r16._JointSpousalTrust) Then TR._TypeOfTrustRQ = "B"
                        If (r16._AlterEgoTrust) Then TR._TypeOfTrustRQ = "C"
                        If (r16._PersonalTrust) Then TR._TypeOfTrustRQ = "D"
                        If (r16._MutualFundTrust) Then TR._TypeOfTrustRQ = "E"
                        If (r16._UnitTrust) Then TR._TypeOfTrustRQ = "F"
                        If (r16._EmployeeBenefitPlan) Then TR._TypeOfTrustRQ = "G"
                        If (r16._EmployeeTrust) Then TR._TypeOfTrustRQ = "H"
                        If (r16._NonProfitOrganization) Then TR._TypeOfTrustRQ = "I"
                        If (r16._ReligiousOrganization) Then TR._TypeOfTrustRQ = "J"
                        If (r16._SegregatedFund) Then TR._TypeOfTrustRQ = "K"
                        If (r16._Other) Then TR._TypeOfTrustRQ = "L"
                        found = True
                    End If
                End If
                If found Then
                    ' The row is written back only after at least one return was copied.
                    TS2.UpdateRow()
                End If
            Catch ex As Exception
                Debug.Print("HI")
            End Try
        Next
        ' Closes the connection after all companies have been processed.
        dataAccess.CloseConnection()
    End Sub
    ''' <summary>
    ''' Passes this setup instance to the T3 return's own UpdateDependentData as an Update action.
    ''' It always returns True.
    ''' </summary>
    Public Shared Function GetTrustSetupT3(R As T3RETSchedule, T As TRUSTSETUPSCHEDULE) As Boolean
        R.UpdateDependentData(T, Globals3.ActionType.Update)
        Return True
    End Function
    ''' <summary>
    ''' Does the same for the Quebec return and likewise always returns True.
    ''' </summary>
    Public Shared Function GetTrustSetupR16(R As R16RETSCHEDULE, T As TRUSTSETUPSCHEDULE) As Boolean
        R.UpdateDependentData(T, Globals3.ActionType.Update)
        Return True
    End Function

    ''' <summary>
    ''' Empty, so the call to it in DoCalculationsOnThisDataEntryForm changes nothing.
    ''' </summary>
    Public Sub InternalCalcuations()

    End Sub

    Public Sub ZeroTotals()

    End Sub

    ''' <summary>
    ''' Returns True for any input, so the isValid(True) call during calculations never blocks a
    ''' pass or changes a field.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        Return True

    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        ' Every property name gets the same "X" setting.
        Return "X"

    End Function

    ''' <summary>
    ''' Matching ignores case because both the argument and each label are upper-cased. For example,
    ''' nameoftrustqc1 maps to company.name1 as TEXT. Any field not listed maps to the Trustsetup
    ''' marker _INTERNAL_ with an empty type.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper
            Case "NameOFTrustQC1".ToUpper, "NameOFTrust1".ToUpper
                Return New Common.Globals2.CalculationMappings("company", "name1", "TEXT") '1

            Case "NameOFTrustQC2".ToUpper, "NameOFTrust2".ToUpper
                Return New Common.Globals2.CalculationMappings("company", "name2", "TEXT") ' 2

            Case Else
                Return New Common.Globals2.CalculationMappings("Trustsetup", "_INTERNAL_", "")

        End Select

    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        ' Leaves the sort combo empty, so this form offers no sort choices.
        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()
        ' Loop through each page (already created as a page object) and call printthispage
        RemoteClass.PrintThisForm(Me)

    End Sub

    Public Sub Revert()
        ' Passes False through to RevertSlip.
        RevertSlip(False)
    End Sub

    Public Sub Reverting()

    End Sub

    ''' <summary>
    '''     InitFieldsDef
    ''' </summary>
    Public Sub InitFieldsDef()

        ' BeforeAdd runs this right after InitFields. A new record therefore belongs to the
        ' current company and starts with the last address marked as the same.
        CompanyNumber = CurrentCompanyNumber
        _LastAddressSame = True
        _LastAddressSameNo = False
    End Sub

    Public Sub Dispose()
        ' Suspended is set before DisposeMe. DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData both exit early while it is set.
        Suspended = True
        DisposeMe()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()
        ' Clears the snapshot flag, as Opening and each calculation pass also do.
        SS.Enabled = False


    End Sub

    ''' <summary>
    ''' DataChangedEvent is raised at the end of every full calculation pass, with the action
    ''' DataChanged.
    ''' </summary>
    Public Event DataChangedEvent(tableName As String, e As Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    ''' <summary>
    ''' Control flow: return early when lose-focus is ignored, when there is no current company, or
    ''' when suspended. Otherwise validate, load the company, enforce single elections, copy company
    ''' data, set control states, clean the postal code, refresh, raise DataChangedEvent, then save.
    ''' PageChanging, Deactivated and UpdateDependentData all run this pass.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Do calculations from first line to last line
        ' We want to copy from section A (automatic) to fields on the page

        If Me.IgnoreLoseFocus Then
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim MyTimer = New Common.OurTimer

        MyTimer.StartTimer()
        MyTimer.RestartTimer()
        ' Both the company number control and this instance can suspend the pass. Only a debug
        ' line is written in that case.
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ShowRequiredTip()
        isValid(True)

        ' The company object is loaded here because the name and address copies below read
        ' CompanyObject.
        CheckCompanyObject(True)

        If ToBeDisplayed Then
            UControlByElmNameManyPages("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If


        DiagnosticTools.diagnosticsDE(Me)

        ' The election rules run only when T3 schedules are on. Otherwise the income and gains
        ' flags are left as entered.
        If T3SchedulesON Then
            MakeSureOnlyOneElectionIsMade()
        End If

        ' With company information on, the trustee address is replaced on every pass, so any edit
        ' to those six fields is lost.
        If _UseCompanyInformation Then

            _TrusteeAddress1 = CompanyObject._Address1
            _TrusteeAddress2 = CompanyObject._Address2
            _TrusteeCity = CompanyObject._City
            _TrusteePostal = CompanyObject._Postal
            _TrusteeProvince = CompanyObject._Prov
            _TrusteeCountry = CompanyObject._Country

        End If
        ' A name that is not overridden always follows the company. An overridden first name that
        ' is left blank still falls back to the company name. An overridden second name may stay
        ' blank.
        If Not Me.IsOverridden("_NameOFTrust1") Then

            _NameOFTrust1 = CompanyObject._Name1
        Else
            If _NameOFTrust1.Trim = "" Then
                _NameOFTrust1 = CompanyObject._Name1
            End If
        End If
        If Not Me.IsOverridden("_NameOFTrust2") Then

            _NameOFTrust2 = CompanyObject._Name2
        End If

        If ToBeDisplayed Then
            If TrustCode.isT3Active() Then
                ' The T3 controls on page 1 can be edited only when the company address is not
                ' used. The R16 block below does the same on page 2.
                UControlOnPage("_TRUSTEEADDRESS1", "enabled", Not _UseCompanyInformation, 1)
                UControlOnPage("_TRUSTEEADDRESS2", "enabled", Not _UseCompanyInformation, 1)
                UControlOnPage("_TRUSTEECITY", "enabled", Not _UseCompanyInformation, 1)
                UControlOnPage("_TRUSTEEPOSTAL", "enabled", Not _UseCompanyInformation, 1)
                HideElement("_TRUSTEEPROVINCE", Not _UseCompanyInformation, 1, "ENABLED")
                HideElement("_TRUSTEECOUNTRY", Not _UseCompanyInformation, 1, "ENABLED")

            End If

            If TrustCode.isR16Active() Then
                UControlOnPage("_TRUSTEECITY", "enabled", Not _UseCompanyInformation, 2)
                UControlOnPage("_TRUSTEEPOSTAL", "enabled", Not _UseCompanyInformation, 2)
                HideElement("_TRUSTEEPROVINCE", Not _UseCompanyInformation, 2, "ENABLED")
                HideElement("_TRUSTEECOUNTRY", Not _UseCompanyInformation, 2, "ENABLED")
                ' The two trustee address lines are also shown on the R16 page through the
                ' T3ADDRESS elements, with -1 passed as the page number.
                UControlByElmName("T3ADDRESS1", "TEXT", _TrusteeAddress1, -1)
                UControlByElmName("T3ADDRESS2", "TEXT", _TrusteeAddress2, -1)


            End If
            If TrustCode.isR16Active() Then
                ' The free-text type fields are enabled only for Quebec type L. For any other type
                ' they are disabled and cleared, so a switch away from L erases the text.
                If _TypeOfTrustRQ <> "L" Then
                    UControl("_TypeOfTrustOtherSpecify", "enabled", False)
                    UControl("_TypeOfTrustOtherSpecify2", "enabled", False)
                    _TypeOfTrustOtherSpecify = ""
                    _TypeOfTrustOtherSpecify2 = ""
                Else
                    UControl("_TypeOfTrustOtherSpecify", "enabled", True)
                    UControl("_TypeOfTrustOtherSpecify2", "enabled", True)

                End If
            End If

            ' Each call takes a pair of related checkboxes by field name.
            FixRelatedCheckBoxes("_Aboriginal", "_AboriginalNo")
            FixRelatedCheckBoxes("_DeemedResident", "_DeemedResidentNo")
            FixRelatedCheckBoxes("_FirstYear", "_FirstYearNo")
            FixRelatedCheckBoxes("_Amended", "_AmendedNo")
            FixRelatedCheckBoxes("_FinalReturn", "_FinalReturnNo")
            FixRelatedCheckBoxes("_French", "_English")
            FixRelatedCheckBoxes("_DocumentAttachedT3", "_DocumentAttachedT1")
            FixRelatedCheckBoxes("_InterVivosTrust", "_TestamentaryTrust")
            If TrustCode.isT3Active Then
                ' The three previous-address lines can be edited only when the last address is
                ' marked as not the same.
                If _LastAddressSame Then
                    UControl("_LastAddress1", "enabled", False)
                    UControl("_LastAddress2", "enabled", False)
                    UControl("_LastAddress3", "enabled", False)
                Else
                    UControl("_LastAddress1", "enabled", True)
                    UControl("_LastAddress2", "enabled", True)
                    UControl("_LastAddress3", "enabled", True)
                End If
            End If
        End If
        ' Do Postal Code fix up
        _TrusteePostal = _TrusteePostal.Replace(" ", "")


        InternalCalcuations()
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus) ' Shows the totals and subtotals that have been calculated
        End If

        ' This type is used when we want to dirty a parent document when a child document is created
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.DataChanged)

        ' The snapshot flag is cleared before the save below.
        SS.Enabled = False
        UpdateRow(Me) ' this is a parent document and we probably want to do a save
        ', let us assume we will do one at the same time as the child so we don't want more than one server call
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & MyTimer.ElapsedTimeAsString() & ")")

    End Sub

    ''' <summary>
    ''' Keeps the income election, and likewise the gains election, to a single choice. A flag counts
    ''' as a new choice only when it is on now and was off in OrigValues, and a new choice clears the
    ''' other four of its group. For example, if the saved value was All and the user ticks
    ''' Percentage, only Percentage stays on. If two flags of a group were switched on since the last
    ''' save, the one tested first wins, because it clears the later one before that one is tested.
    ''' </summary>
    Public Sub MakeSureOnlyOneElectionIsMade()
        'AT least 1 should be made
        If _IncomeAllTaxedInTrust And Not [GetOrigValue]("_IncomeAllTaxedInTrust", OrigValues) Then
            _IncomeNotTaxedInTrust = False
            _IncomeFixedAmountOnT3Slips = False
            _IncomeFixedAmountTaxedInTrust = False
            _IncomePercentageTaxedInTrust = False
        End If
        If _IncomeNotTaxedInTrust And Not [GetOrigValue]("_IncomeNotTaxedInTrust", OrigValues) Then
            _IncomeAllTaxedInTrust = False
            _IncomeFixedAmountOnT3Slips = False
            _IncomeFixedAmountTaxedInTrust = False
            _IncomePercentageTaxedInTrust = False
        End If
        If _IncomeFixedAmountOnT3Slips And Not [GetOrigValue]("_IncomeFixedAmountOnT3Slips", OrigValues) Then
            _IncomeAllTaxedInTrust = False
            _IncomeNotTaxedInTrust = False
            _IncomeFixedAmountTaxedInTrust = False
            _IncomePercentageTaxedInTrust = False
        End If
        If _IncomeFixedAmountTaxedInTrust And Not [GetOrigValue]("_IncomeFixedAmountTaxedInTrust", OrigValues) Then
            _IncomeAllTaxedInTrust = False
            _IncomeNotTaxedInTrust = False
            _IncomeFixedAmountOnT3Slips = False
            _IncomePercentageTaxedInTrust = False
        End If
        If _IncomePercentageTaxedInTrust And Not [GetOrigValue]("_IncomePercentageTaxedInTrust", OrigValues) Then
            _IncomeAllTaxedInTrust = False
            _IncomeNotTaxedInTrust = False
            _IncomeFixedAmountOnT3Slips = False
            _IncomeFixedAmountTaxedInTrust = False
        End If

        If Not _IncomeAllTaxedInTrust And Not _IncomeNotTaxedInTrust And Not _IncomeFixedAmountOnT3Slips And Not _IncomeFixedAmountTaxedInTrust And Not _IncomePercentageTaxedInTrust Then
            _IncomeNotTaxedInTrust = True

        End If
        'AT least 1 should be made
        If _GainsAllTaxedInTrust And Not [GetOrigValue]("_GainsAllTaxedInTrust", OrigValues) Then
            _GainsNotTaxedInTrust = False
            _GainsFixedAmountOnT3Slips = False
            _GainsFixedAmountTaxedInTrust = False
            _GainsPercentageTaxedInTrust = False
        End If
        If _GainsNotTaxedInTrust And Not [GetOrigValue]("_GainsNotTaxedInTrust", OrigValues) Then
            _GainsAllTaxedInTrust = False
            _GainsFixedAmountOnT3Slips = False
            _GainsFixedAmountTaxedInTrust = False
            _GainsPercentageTaxedInTrust = False
        End If
        If _GainsFixedAmountOnT3Slips And Not [GetOrigValue]("_GainsFixedAmountOnT3Slips", OrigValues) Then
            _GainsAllTaxedInTrust = False
            _GainsNotTaxedInTrust = False
            _GainsFixedAmountTaxedInTrust = False
            _GainsPercentageTaxedInTrust = False
        End If
        If _GainsFixedAmountTaxedInTrust And Not [GetOrigValue]("_GainsFixedAmountTaxedInTrust", OrigValues) Then
            _GainsAllTaxedInTrust = False
            _GainsNotTaxedInTrust = False
            _GainsFixedAmountOnT3Slips = False
            _GainsPercentageTaxedInTrust = False
        End If
        If _GainsPercentageTaxedInTrust And Not [GetOrigValue]("_GainsPercentageTaxedInTrust", OrigValues) Then
            _GainsAllTaxedInTrust = False
            _GainsNotTaxedInTrust = False
            _GainsFixedAmountOnT3Slips = False
            _GainsFixedAmountTaxedInTrust = False
        End If

        If Not _GainsAllTaxedInTrust And Not _GainsNotTaxedInTrust And Not _GainsFixedAmountOnT3Slips And Not _GainsFixedAmountTaxedInTrust And Not _GainsPercentageTaxedInTrust Then
            _GainsNotTaxedInTrust = True

        End If
    End Sub
    ''' <summary>
    ''' Called when another record that this one depends on changes. Only a SYRIVO.Company record is
    ''' handled. It fills in any trust name, Quebec name, IDNOQ, NEQ and (with company information
    ''' on) address field that is not overridden. Every caller then gets a full calculation pass and
    ''' a save.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim MyTimer = New Common.OurTimer

        MyTimer.StartTimer()
        MyTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' The flag is reset before any field is compared. Each PerformChangeInUDD result is stored
        ' back into it.
        SomeThingWasChangedInUDD = False
        ' The full type name is compared, so only the exact SYRIVO.Company type takes the copy
        ' branch.
        Dim dec As String = declass.GetType.ToString.ToUpper


        If dec = "SYRIVO.COMPANY".ToUpper Then
            Dim P = CType(declass, SYRIVO.Company)
            If Not Me.IsOverridden("_NameOFTrust1") Then
                SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _NameOFTrust1, P._Name1)
            End If
            If Not Me.IsOverridden("_NameOFTrust2") Then
                SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _NameOFTrust2, P._Name2)
            End If
            If Not Me.IsOverridden("_NameOFTrustQC1") Then
                SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _NameOFTrustQC1, P._Name1)
            End If
            If Not Me.IsOverridden("_NameOFTrustQC2") Then
                SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _NameOFTrustQC2, P._Name2)
            End If
            ' IDNOQ and NEQ are copied from the company only here, not during calculation passes.
            If Not Me.IsOverridden("_IDNOQ") Then
                SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _IDNOQ, P._IdNoQ)
            End If
            If Not Me.IsOverridden("_NEQ") Then
                SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _NEQ, P._NEQ)
            End If
            ' The address fields follow the company only when company information is on. Each
            ' field can also be excluded on its own by overriding it.
            If _UseCompanyInformation Then
                If Not Me.IsOverridden("_TrusteeAddress1") Then
                    SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeAddress1, P._Address1)
                End If
                If Not Me.IsOverridden("_TrusteeAddress2") Then
                    SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeAddress2, P._Address2)
                End If

                If Not Me.IsOverridden("_TRUSTEECITY") Then
                    SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeCity, P._City)
                End If
                If Not Me.IsOverridden("_Trusteeprovince") Then
                    SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeProvince, P._Prov)
                End If
                If Not Me.IsOverridden("_TrusteePOSTAL") Then
                    SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteePostal, P._Postal)
                End If
                If Not Me.IsOverridden("_TrusteeCOUNTRY") Then
                    SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeCountry, P._Country)
                End If
            End If
        End If


        ' The calculation pass saves, and the save on the next line writes the row again.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me) ' this is a child document so lets assume we want to call this save here

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & MyTimer.ElapsedTimeAsString() & ")")

    End Sub

    Public Sub Activated(ByVal declass)
        ' The flag skips exactly one activation and is then cleared, so the next activation runs
        ' normally.
        If IgnoreLoseFocus Then ' used when filters change like Sort by 3previous check numbers 
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If
        ' The company object is refreshed first, so the reload and later calculations see current
        ' company data.
        RefreshCompanyObject(CompanyNumber, False)


        UpdatePositionIndicator("")


        ProgrammersModeStatusMessage()
        ' The record is reloaded from the database only when data was already loaded into this
        ' instance.
        If DataLoadedInClass Then

            RefreshFromDatabase()
        End If

    End Sub

    Public Sub Deactivated(ByVal declass)

        ' Leaving the form runs a final calculation pass, which saves. The persistent connection
        ' is then committed.
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing()
        ' The closing flag is set before the commit.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()
        SS.Enabled = False

    End Sub
    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeNavigate()
    End Sub
    Public Sub BeforeAdd()
        ' InitFieldsDef runs second, so its defaults replace whatever InitFields gave those
        ' fields.
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()

    End Sub


    ''' <summary>
    ''' Holds only the Enabled flag. CompanyNumberChanged2, Opening and each calculation pass set it
    ''' to False.
    ''' </summary>
    Dim SS As Snapshot

    Private Structure Snapshot
        Dim Enabled As Boolean

    End Structure
    Public Sub PageChanging()
        ' Changing pages runs a full calculation pass, which also saves.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub



#Region "Code32"
    Public Sub CodeBlock1(sender As System.Object, e As System.EventArgs)
        ' Opens the T3 form on page 1. The same pattern below opens the T3 summary, T3 return,
        ' R16, R16 summary and R16 return.
        RemoteClass.OpenFormRequest("T3", 1, -1)

    End Sub

    Public Sub CodeBlock13(sender As System.Object, e As System.EventArgs)
        ' Starts the filing status dialog for this company, with TRUSTSETUP passed as the form
        ' name.
        Dim F As New FilingStatusUpdateDialog
        F.Startup(Me.CompanyNumber, "TRUSTSETUP")

    End Sub

#End Region

#Region "CodeModule"
    Public Sub CodeBlock2(sender As System.Object, e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3SUM", 1, -1)

    End Sub

    Public Sub CodeBlock3(sender As System.Object, e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3RET", 1, -1)
    End Sub

    Public Sub CodeBlock4(sender As System.Object, e As System.EventArgs)
        RemoteClass.OpenFormRequest("R16", 1, -1)
    End Sub


    Public Sub CodeBlock5(sender As System.Object, e As System.EventArgs)
        RemoteClass.OpenFormRequest("R16SUM", 1, -1)
    End Sub
    Public Sub CodeBlock6(sender As System.Object, e As System.EventArgs)
        RemoteClass.OpenFormRequest("R16RET", 1, -1)
    End Sub

    Public Sub CodeBlock11(sender As System.Object, e As System.EventArgs)
        ' Passes the current setup to the T3 return class, refreshes the screen if it is
        ' displayed, then reports that the calculations are complete.
        GetTrustSetupT3(getT3ReturnClass(), Me)
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        ' Closes the form that shows this record.
        VBForm.close()
    End Sub

    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The sender's Tag holds FORM.field or FORM.field.page. For example, company.name1.2
            ' gives form COMPANY, control _NAME1 and page 2. Without a page part, page 1 is used.
            Dim s() = Split(sender.Tag, ".")
            Dim formName As String = s(0).ToString.ToUpper
            Dim item As String = s(1).ToString.ToUpper
            If Not item.StartsWith("_") Then
                item = "_" & item
            End If
            Dim num As Integer = 1
            If s.Length = 3 Then
                ' A page part that is not numeric throws here. The catch below then shows the
                ' message.
                num = s(2)
            End If

            RemoteClass.OpenFormRequest(formName, num, -1)
            ' Focus is moved only for the TRUSTSETUP and COMPANY forms. Any other form name is
            ' opened but no control is focused.
            If formName = "TRUSTSETUP" Then
                Dim f = New TRUSTSETUPSCHEDULE(True)
                f = GetAssociatedDeClass(formName)
                Dim C As Control
                C = CType(f.GControl(item), Control)
                C.Focus()
            ElseIf formName = "COMPANY" Then
                Dim f = New Company(True)
                f = GetAssociatedDeClass(formName)
                Dim C As Control
                C = CType(f.GControl(item), Control)
                C.Focus()
            End If
        Catch ex As Exception
            ' Any failure, such as a Tag with no dot or a control that cannot be found, ends here
            ' with this message.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region

End Class
