' Writes the RRSP contribution summary and slip records of a filing through XmlFiling.AddLine, and
' turns RRSP summary and slip tags read from an imported file back into SQL text. MMSUM and MMSUP
' pick a year-specific writer from Common.Globals.XMLYEAR. Each writer brackets its output between
' XMLSlipLine.StartSection and EndSection and emits paired open and close marker lines around
' groups of field lines. The summary writer also closes the enclosing RRSP element, so nothing for
' the same return can be written after it. On import, ImportSlipXml builds matching column and
' value lists, and ImportSumXml builds "column=value" assignments; both return False for any tag
' they do not handle.
Imports Common.Globals

Public Class RRSP_Code

    ''' <summary>
    ''' Returns "Year" for the "SLIP" and "SUM" form types and an empty string for any other type,
    ''' including a type given in another letter case, since Select Case here compares strings
    ''' exactly.
    ''' </summary>
    Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Select Case formType
            Case "SLIP"
                Return "Year"
            Case "SUM"
                Return "Year"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Maps a form and field to a pattern type name by uppercasing both before the comparisons, so
    ''' "lastname2" on form "rrsp" gives "char20Type_0". An unknown form, or a field not listed
    ''' under its form, returns the empty string set at the start.
    ''' </summary>
    Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim fieldTemp As String = ""
        field = field.ToUpper ' Convert to upper case for the following test statement

        Select Case UCase(formName)

            Case "COMPANY"
                Select Case field
                    ' The literal is uppercased here so that it matches the already-uppercased
                    ' field, which makes "accountnorz" and "AccountNoRZ" both map to "bntyperz_0".
                    Case "AccountNoRZ".ToUpper : fieldTemp = "bntyperz_0"
                End Select

            Case "RRSPSUM"
                Select Case field
                    Case "CONTACTNAMETOPRINT" : fieldTemp = "char22Type"
                    Case "CONTACTPHONEAREACODE" : fieldTemp = "numeric3Type"
                    Case "CONTACTPHONE" : fieldTemp = "phoneType"
                    Case "CONTACTPHONEEXT" : fieldTemp = "int5Type_0"
                    Case "YEAR" : fieldTemp = "yearType"
                End Select

            Case "RRSP"
                Select Case field
                    Case "INITIAL1" : fieldTemp = "char1Type_0"
                    Case "FIRSTNAME1" : fieldTemp = "char12Type_0"
                    Case "LASTNAME1" : fieldTemp = "char20Type"
                    Case "SIN1" : fieldTemp = "sinType"
                    Case "INITIAL2" : fieldTemp = "char1Type_0"
                    Case "FIRSTNAME2" : fieldTemp = "char12Type_0"
                    Case "LASTNAME2" : fieldTemp = "char20Type_0"
                    Case "SIN2" : fieldTemp = "sinType"
                    Case "ADDRESS1" : fieldTemp = "char30Type"
                    Case "ADDRESS2" : fieldTemp = "char30Type_0"
                    Case "CITY" : fieldTemp = "char28Type_0"
                    Case "PROV" : fieldTemp = "provinceStateType_0"
                    Case "POSTAL" : fieldTemp = "pcType_0"
                    Case "COUNTRY" : fieldTemp = "CountryType_0"
                    Case "PRIORAMOUNT" : fieldTemp = "decimal9Type_0"
                    Case "CURRENTAMOUNT" : fieldTemp = "decimal9Type_0"
                    Case "PLANNUMBER" : fieldTemp = "char20Type"
                    Case "CONTRACTNUMBER" : fieldTemp = "char12Type"
                    Case "YEAR" : fieldTemp = "yearType"
                    Case "CONTRIBUTORID" : fieldTemp = "indicator1-2Type"
                End Select

        End Select

        ' Only one branch can run per call, so fieldTemp is either the single matched type name or
        ' still empty.
        Return fieldTemp
    End Function


#Region "MMSum"
    ''' <summary>
    ''' Writes the company's RZ account number as field M001 inside whatever group is open when it
    ''' is called. The summary and both slip writers share it, so each summary and each slip carries
    ''' the same account number.
    ''' </summary>
    Sub MMAccountNO(ByVal xmlFilingObj As XmlFiling, ByVal companyrow As DataRow, ByVal summaryrow As DataRow)
        ' A column that IfNull turns into an empty string falls to the default below; any other
        ' value is written trimmed.
        If IfNull(companyrow("AccountNoRZ"), "") <> "" Then
            xmlFilingObj.AddLine("M001", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, companyrow("AccountNoRZ").ToString.Trim, "")
        Else
            ' With no stored account number, a fixed fifteen-character value is written, so the
            ' required field is never sent empty.
            xmlFilingObj.AddLine("M001", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, "000000000RZ0000", "")
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the two-character filing year; for any XMLYEAR other than "10" or "11",
    ''' nothing at all is written for the summary.
    ''' </summary>
    Sub MMSUM(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        Select Case Common.Globals.XMLYEAR
            Case "10" : MMSUM10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11" : MMSUM11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub
    Sub MMSUM10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' Opens the section that groups the lines that follow under the company. The recipient
        ' name and SIN slots are empty because a summary has no recipient. CLng fails on a null
        ' RRSPSUM_ID, so the summary row must already have its ID.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "RRSP_CNTRB_SUMM", "", CLng(summaryRow("RRSPSUM_ID")), -1)

        ' Lines with length 0 and value "xxxxx" act as group markers; this one opens the summary
        ' group, and the slash-prefixed name written later closes it. Every group opened here is
        ' closed in reverse order.
        xmlFilingObj.AddLine("", "", "", True, "RRSP_CNTRB_SUMM", "", 0, "xxxxx", "")

        ' The account number is written before the report type code, inside the summary group.
        MMAccountNO(xmlFilingObj, companyRow, summaryRow)

        ' The report type code is "O" only when the filing's MagDataType is "O"; any other value,
        ' including an empty one, gives "A".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "")

        'Year 
        xmlFilingObj.AddLine("M002", "RRSPSUM", "Year", True, "tx_yr", "N", 4, summaryRow("Year"), "")

        'RRSPPlanNumber
        xmlFilingObj.AddLine("M004", "RRSPSUM", "RRSPPlanNumber", True, "rrsp_spcmn_nbr", "C", 20, summaryRow("RRSPPlanNumber"), "")

        ' The slip count comes from the summary row's stored Slips column.
        xmlFilingObj.AddLine("M005", "RRSPSUM", "Slips", True, "slp_cnt", "N", 7, summaryRow("Slips"), "")

        ' Opens the issuer name group, which is closed after the three company name lines. Only
        ' Name1 is marked as required.
        xmlFilingObj.AddLine("", "", "", True, "RRSP_ISU_NM", "", 0, "xxxxx", "")
        'Company Name1
        xmlFilingObj.AddLine("", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")

        'Company Name2
        xmlFilingObj.AddLine("", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")

        xmlFilingObj.AddLine("M153", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/RRSP_ISU_NM", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "RRSP_ISU_ADDR", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("M154", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
        xmlFilingObj.AddLine("M155", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
        xmlFilingObj.AddLine("M156", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
        xmlFilingObj.AddLine("M157", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
        xmlFilingObj.AddLine("M158", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")

        ' Null becomes an empty string and every space is removed before writing, so "A1B 2C3" is
        ' sent as "A1B2C3".
        xmlFilingObj.AddLine("M159", "COMPANY", "Postal", True, "pstl_cd", "C", 10, Replace(IfNull(companyRow("Postal"), ""), " ", ""), "")
        xmlFilingObj.AddLine("", "", "", True, "/RRSP_ISU_ADDR", "", 0, "xxxxx", "")

        ' Opens the contact group. Area code, phone and extension each pass through a formatter
        ' before being written.
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")

        'contact
        xmlFilingObj.AddLine("M015", "RRSPSUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, summaryRow("ContactNameToPrint"), "")

        ' The area code is marked numeric with length 3 and required.
        xmlFilingObj.AddLine("M016", "RRSPSUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M017", "RRSPSUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow("ContactPhone")), "")
        ' The extension goes through the same FormatPhone8 formatter as the main phone number,
        ' with a five-character limit.
        xmlFilingObj.AddLine("M018", "RRSPSUM", "ContactPhoneExt", False, "cntc_extn_nbr", "C", 5, FormatPhone8(summaryRow("ContactPhoneExt")), "")

        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")


        'Totals
        xmlFilingObj.AddLine("", "", "", True, "RRSP_TAMT", "", 0, "xxxxx", "")

        'Total prior amount
        xmlFilingObj.AddLine("M019", "RRSPSUM", "RRSPPriorAmount", False, "tot_rrsp_pyr_amt", "A", 15, summaryRow("RRSPPriorAmount"), "")
        'Total current amount
        xmlFilingObj.AddLine("M020", "RRSPSUM", "RRSPCurrentAmount", False, "tot_rrsp_cyr_amt", "A", 15, summaryRow("RRSPCurrentAmount"), "")

        ' Closes the totals group, which holds only the two optional prior-year and current-year
        ' amount lines.
        xmlFilingObj.AddLine("", "", "", True, "/RRSP_TAMT", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "/RRSP_CNTRB_SUMM", "", 0, "xxxxx", "")
        ' The section is ended before the closing RRSP marker, so that marker line falls outside
        ' the summary's section.
        XMLSlipLine.EndSection()

        ' Closing the RRSP element here means the summary must be the last record written for this
        ' return, after all its slips.
        xmlFilingObj.AddLine("", "", "", True, "/RRSP", "", 0, "xxxxx", "")
    End Sub
    ''' <summary>
    ''' Emits exactly the same sequence of lines as MMSUM10, with the same field codes, lengths and
    ''' required flags.
    ''' </summary>
    Sub MMSUM11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "RRSP_CNTRB_SUMM", "", CLng(summaryRow("RRSPSUM_ID")), -1)

        xmlFilingObj.AddLine("", "", "", True, "RRSP_CNTRB_SUMM", "", 0, "xxxxx", "")

        MMAccountNO(xmlFilingObj, companyRow, summaryRow)

        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "")

        'Year 
        xmlFilingObj.AddLine("M002", "RRSPSUM", "Year", True, "tx_yr", "N", 4, summaryRow("Year"), "")

        'RRSPPlanNumber
        xmlFilingObj.AddLine("M004", "RRSPSUM", "RRSPPlanNumber", True, "rrsp_spcmn_nbr", "C", 20, summaryRow("RRSPPlanNumber"), "")

        'Slips
        xmlFilingObj.AddLine("M005", "RRSPSUM", "Slips", True, "slp_cnt", "N", 7, summaryRow("Slips"), "")

        xmlFilingObj.AddLine("", "", "", True, "RRSP_ISU_NM", "", 0, "xxxxx", "")
        'Company Name1
        xmlFilingObj.AddLine("", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")

        'Company Name2
        xmlFilingObj.AddLine("", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")

        xmlFilingObj.AddLine("M153", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/RRSP_ISU_NM", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "RRSP_ISU_ADDR", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("M154", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
        xmlFilingObj.AddLine("M155", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
        xmlFilingObj.AddLine("M156", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
        xmlFilingObj.AddLine("M157", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
        xmlFilingObj.AddLine("M158", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")

        xmlFilingObj.AddLine("M159", "COMPANY", "Postal", True, "pstl_cd", "C", 10, Replace(IfNull(companyRow("Postal"), ""), " ", ""), "")
        xmlFilingObj.AddLine("", "", "", True, "/RRSP_ISU_ADDR", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")

        'contact
        xmlFilingObj.AddLine("M015", "RRSPSUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, summaryRow("ContactNameToPrint"), "")

        xmlFilingObj.AddLine("M016", "RRSPSUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M017", "RRSPSUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M018", "RRSPSUM", "ContactPhoneExt", False, "cntc_extn_nbr", "C", 5, FormatPhone8(summaryRow("ContactPhoneExt")), "")

        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")

        'Totals
        xmlFilingObj.AddLine("", "", "", True, "RRSP_TAMT", "", 0, "xxxxx", "")

        'Total prior amount
        xmlFilingObj.AddLine("M019", "RRSPSUM", "RRSPPriorAmount", False, "tot_rrsp_pyr_amt", "A", 15, summaryRow("RRSPPriorAmount"), "")
        'Total current amount
        xmlFilingObj.AddLine("M020", "RRSPSUM", "RRSPCurrentAmount", False, "tot_rrsp_cyr_amt", "A", 15, summaryRow("RRSPCurrentAmount"), "")

        xmlFilingObj.AddLine("", "", "", True, "/RRSP_TAMT", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "/RRSP_CNTRB_SUMM", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()

        ' Like the version-10 writer, this closes the RRSP element after the section ends.
        xmlFilingObj.AddLine("", "", "", True, "/RRSP", "", 0, "xxxxx", "")

    End Sub
#End Region

#Region "MMSlip"
    ''' <summary>
    ''' Dispatches each slip on XMLYEAR in the same way as MMSUM; a slip under any other year value
    ''' writes nothing.
    ''' </summary>
    Sub MMSUP(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal summaryRow As DataRow, ByVal CompanyRow As DataRow)
        Select Case Common.Globals.XMLYEAR
            Case "10" : MMSUP10(xmlFilingObj, slipRow, summaryRow, CompanyRow)
            Case "11" : MMSUP11(xmlFilingObj, slipRow, summaryRow, CompanyRow)
        End Select
    End Sub
    Sub MMSUP10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal summaryRow As DataRow, ByVal CompanyRow As DataRow)


        ' Opens the slip's section with the company, the recipient print name, the first SIN (null
        ' becomes empty) and the slip ID. CLng fails on a null RRSP_ID.
        XMLSlipLine.StartSection(CompanyRow("Name1"), CompanyRow("CompanyNumber"), slipRow("Name1ToPrint"), "RRSP_CNTRB_SLP", IfNull(slipRow("SIN1"), ""), CLng(slipRow("RRSP_ID")), -1)
        xmlFilingObj.AddLine("", "", "", True, "RRSP_CNTRB_SLP", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")

        ' The surname is required, while the first name and initial are optional. These three
        ' lines are the only ones here that pass a description text.
        xmlFilingObj.AddLine("S250", "RRSP", "LastName1", True, "snm", "C", 20, slipRow("LastName1"), "Individual recipient surname")
        xmlFilingObj.AddLine("S251", "RRSP", "FirstName1", False, "gvn_nm", "C", 12, slipRow("FirstName1"), "Individual recipient first name")
        xmlFilingObj.AddLine("S252", "RRSP", "Initial1", False, "init", "C", 1, slipRow("Initial1"), "Individual recipient initial")
        xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")

        ' The SIN is cut to its first nine characters, so "123456789X" is written as "123456789".
        ' A null SIN is written as an empty string.
        xmlFilingObj.AddLine("S253", "RRSP", "SIN1", True, "sin", "N", 9, Left(IfNull(slipRow("SIN1"), ""), 9), "")

        ' The recipient address group is left out only when all six address fields are empty after
        ' trimming. If any one of them has text, the whole group is written, with the empty fields
        ' included.
        If Trim(IfNull(slipRow("Address1"), "")) = "" And
            Trim(IfNull(slipRow("Address2"), "")) = "" And
            Trim(IfNull(slipRow("City"), "")) = "" And
            Trim(IfNull(slipRow("Prov"), "")) = "" And
            Trim(IfNull(slipRow("Country"), "")) = "" And
            Trim(IfNull(slipRow("Postal"), "")) = "" Then
            'don't add xml section
        Else
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("S254", "RRSP", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("S255", "RRSP", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")

            xmlFilingObj.AddLine("S256", "RRSP", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S257", "RRSP", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("S258", "RRSP", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")

            ' Spaces are removed from the recipient postal code just as for the company's, but
            ' here the field is optional.
            xmlFilingObj.AddLine("S259", "RRSP", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")

            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If

        ' When SameIndividual is False, a second name group and a second SIN are written. When it
        ' is True, neither appears.
        If Not slipRow("SameIndividual") Then
            xmlFilingObj.AddLine("", "", "", True, "SEC_RCPNT_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S260", "RRSP", "LastName2", True, "sec_snm", "C", 20, slipRow("LastName2"), "")
            xmlFilingObj.AddLine("S261", "RRSP", "FirstName2", False, "sec_gvn_nm", "C", 12, slipRow("FirstName2"), "")
            xmlFilingObj.AddLine("S263", "RRSP", "Initial2", False, "sec_init", "C", 1, slipRow("Initial2"), "")
            xmlFilingObj.AddLine("", "", "", True, "/SEC_RCPNT_NM", "", 0, "xxxxx", "")
            ' The second SIN is truncated to nine characters in the same way as the first and is
            ' written under the annuit_sin tag.
            xmlFilingObj.AddLine("S263", "RRSP", "SIN2", True, "annuit_sin", "N", 9, Left(IfNull(slipRow("SIN2"), ""), 9), "")
        End If

        'rrspplannumber
        xmlFilingObj.AddLine("S264", "RRSP", "PlanNumber", True, "rrsp_spcmn_nbr", "C", 20, slipRow("PlanNumber"), "")

        'contract
        xmlFilingObj.AddLine("S265", "RRSP", "ContractNumber", True, "ctrct_nbr", "C", 20, slipRow("ContractNumber"), "")

        'Slip Status
        xmlFilingObj.AddLine("S266", "RRSP", "SlipStatus", True, "rpt_tcd", "C", 20, slipRow("SlipStatus"), "")

        'Account Numbers
        MMAccountNO(xmlFilingObj, CompanyRow, summaryRow)

        'Contributor ID
        xmlFilingObj.AddLine("S268", "RRSP", "ContributorID", True, "sps_cntrb_ind", "C", 20, slipRow("ContributorId"), "")

        ' Opens the amounts group. Unlike the summary totals, both slip amounts are marked as
        ' required.
        xmlFilingObj.AddLine("", "", "", True, "RRSP_AMT", "", 0, "xxxxx", "")

        'prior amount
        xmlFilingObj.AddLine("S269", "RRSP", "PriorAmount", True, "rrsp_pyr_amt", "A", 20, slipRow("PriorAmount"), "")

        'current amount
        xmlFilingObj.AddLine("S270", "RRSP", "CurrentAmount", True, "rrsp_cyr_amt", "A", 20, slipRow("CurrentAmount"), "")

        xmlFilingObj.AddLine("", "", "", True, "/RRSP_AMT", "", 0, "xxxxx", "")
        ' The slip group is closed before the section ends, so the close marker belongs to this
        ' slip's section.
        xmlFilingObj.AddLine("", "", "", True, "/RRSP_CNTRB_SLP", "", 0, "xxxxx", "")

        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Emits exactly the same lines as MMSUP10, including the address-skip and second-individual
    ''' rules.
    ''' </summary>
    Sub MMSUP11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal summaryRow As DataRow, ByVal CompanyRow As DataRow)
        XMLSlipLine.StartSection(CompanyRow("Name1"), CompanyRow("CompanyNumber"), slipRow("Name1ToPrint"), "RRSP_CNTRB_SLP", IfNull(slipRow("SIN1"), ""), CLng(slipRow("RRSP_ID")), -1)
        xmlFilingObj.AddLine("", "", "", True, "RRSP_CNTRB_SLP", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("S250", "RRSP", "LastName1", True, "snm", "C", 20, slipRow("LastName1"), "Individual recipient surname")
        xmlFilingObj.AddLine("S251", "RRSP", "FirstName1", False, "gvn_nm", "C", 12, slipRow("FirstName1"), "Individual recipient first name")
        xmlFilingObj.AddLine("S252", "RRSP", "Initial1", False, "init", "C", 1, slipRow("Initial1"), "Individual recipient initial")
        xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("S253", "RRSP", "SIN1", True, "sin", "N", 9, Left(IfNull(slipRow("SIN1"), ""), 9), "")

        If Trim(IfNull(slipRow("Address1"), "")) = "" And
        Trim(IfNull(slipRow("Address2"), "")) = "" And
        Trim(IfNull(slipRow("City"), "")) = "" And
        Trim(IfNull(slipRow("Prov"), "")) = "" And
        Trim(IfNull(slipRow("Country"), "")) = "" And
        Trim(IfNull(slipRow("Postal"), "")) = "" Then
            'don't add xml section
        Else
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("S254", "RRSP", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("S255", "RRSP", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")

            xmlFilingObj.AddLine("S256", "RRSP", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S257", "RRSP", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("S258", "RRSP", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")

            xmlFilingObj.AddLine("S259", "RRSP", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")

            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If

        ' As in MMSUP10, this choice decides whether the second-individual lines appear.
        If Not slipRow("SameIndividual") Then
            xmlFilingObj.AddLine("", "", "", True, "SEC_RCPNT_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S260", "RRSP", "LastName2", True, "sec_snm", "C", 20, slipRow("LastName2"), "")
            xmlFilingObj.AddLine("S261", "RRSP", "FirstName2", False, "sec_gvn_nm", "C", 12, slipRow("FirstName2"), "")
            xmlFilingObj.AddLine("S263", "RRSP", "Initial2", False, "sec_init", "C", 1, slipRow("Initial2"), "")
            xmlFilingObj.AddLine("", "", "", True, "/SEC_RCPNT_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S263", "RRSP", "SIN2", True, "annuit_sin", "N", 9, Left(IfNull(slipRow("SIN2"), ""), 9), "")
        End If

        'rrspplannumber

        xmlFilingObj.AddLine("S264", "RRSP", "PlanNumber", True, "rrsp_spcmn_nbr", "C", 20, slipRow("PlanNumber"), "")


        'contract
        xmlFilingObj.AddLine("S265", "RRSP", "ContractNumber", True, "ctrct_nbr", "C", 20, slipRow("ContractNumber"), "")

        'Slip Status
        xmlFilingObj.AddLine("S266", "RRSP", "SlipStatus", True, "rpt_tcd", "C", 20, slipRow("SlipStatus"), "")

        'Account Numbers
        MMAccountNO(xmlFilingObj, CompanyRow, summaryRow)

        'Contributor ID
        xmlFilingObj.AddLine("S268", "RRSP", "ContributorID", True, "sps_cntrb_ind", "C", 20, slipRow("ContributorId"), "")

        xmlFilingObj.AddLine("", "", "", True, "RRSP_AMT", "", 0, "xxxxx", "")

        'prior amount
        xmlFilingObj.AddLine("S269", "RRSP", "PriorAmount", True, "rrsp_pyr_amt", "A", 20, slipRow("PriorAmount"), "")

        'current amount
        xmlFilingObj.AddLine("S270", "RRSP", "CurrentAmount", True, "rrsp_cyr_amt", "A", 20, slipRow("CurrentAmount"), "")

        xmlFilingObj.AddLine("", "", "", True, "/RRSP_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/RRSP_CNTRB_SLP", "", 0, "xxxxx", "")

        XMLSlipLine.EndSection()
    End Sub
#End Region

#Region "ImportData"
    ''' <summary>
    ''' Each handled tag appends a bracketed column name and a trailing comma to SqlColumnsSlip. It
    ''' appends the converted value and a comma to SqlValuesSlip in the same call, so the two lists
    ''' stay aligned position for position. The tag is handled when the function returns True.
    ''' </summary>
    Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Dim firstTemp As String
        Select Case TagName
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip &= "[SlipStatus],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SlipStatus", Trim(elementValue)) & ","

            Case "snm"
                ' Names are trimmed and then cut to 30 characters, so a 35-character surname keeps
                ' only its first 30.
                firstTemp = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[LastName1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName1", firstTemp) & ","

            Case "gvn_nm"
                firstTemp = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[FirstName1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName1", firstTemp) & ","

            Case "init"

                MyImportXml.SqlColumnsSlip &= "[Initial1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial1", Trim(elementValue)) & ","

            Case "sec_snm"
                firstTemp = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[LastName2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName2", firstTemp) & ","
                ' Seeing a second surname is what marks the imported slip as having a different
                ' second individual. A slip without sec_snm leaves RRSPSameIndividual as it was.
                MyImportXml.RRSPSameIndividual = False


            Case "sec_gvn_nm"
                firstTemp = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[FirstName2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName2", firstTemp) & ","

            Case "sec_init"

                MyImportXml.SqlColumnsSlip &= "[Initial2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial2", Trim(elementValue)) & ","

            ' The sin and annuit_sin tags fill the first and second SIN columns, mirroring the
            ' tags the slip writers use.
            Case "sin"
                MyImportXml.SqlColumnsSlip &= "[sIn1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("sIn1", Trim(elementValue)) & ","
            Case "annuit_sin"

                MyImportXml.SqlColumnsSlip &= "[sIn2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("sIn2", Trim(elementValue)) & ","
            ' sbrn_root, bn and rrsp_spcmn_nbr are accepted and return True, but they add no
            ' column or value. An empty Case branch does not fall through to the next branch in
            ' Visual Basic.
            Case "sbrn_root"

            Case "l1_nm"

                MyImportXml.SqlColumnsSlip &= "[Name1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name1", Trim(elementValue)) & ","

            Case "l2_nm"
                MyImportXml.SqlColumnsSlip &= "[Name2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name2", Trim(elementValue)) & ","


            Case "addr_l1_txt"
                MyImportXml.SqlColumnsSlip &= "[Address1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Address1", Trim(elementValue)) & ","

            Case "addr_l2_txt"
                MyImportXml.SqlColumnsSlip &= "[Address2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Address2", Trim(elementValue)) & ","


            Case "cty_nm"

                MyImportXml.SqlColumnsSlip &= "[City],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("City", Trim(elementValue)) & ","


            Case "prov_cd"
                MyImportXml.SqlColumnsSlip &= "[Prov],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Prov", Trim(elementValue)) & ","


            Case "cntry_cd"
                MyImportXml.SqlColumnsSlip &= "[Country],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Country", Trim(elementValue)) & ","

            Case "pstl_cd"
                MyImportXml.SqlColumnsSlip &= "[Postal],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","

            Case "bn"

            Case "rrsp_spcmn_nbr"

            Case "ctrct_nbr"

                ' Only the contract number is stored from the slip's identifiers; the plan number
                ' tag above is accepted without being stored.
                MyImportXml.SqlColumnsSlip &= "[Contractnumber],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ContractNumber", Trim(elementValue)) & ","

            Case "sps_cntrb_ind"
                MyImportXml.SqlColumnsSlip &= "[ContributorID],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ContributorID", Trim(elementValue)) & ","

            Case "rrsp_pyr_amt"
                MyImportXml.SqlColumnsSlip &= "[PriorAmount],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("PriorAmount", Trim(elementValue)) & ","

            Case "rrsp_cyr_amt"
                MyImportXml.SqlColumnsSlip &= "[CurrentAmount],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("CurrentAmount", Trim(elementValue)) & ","
            ' Any other tag returns False and leaves both SQL lists untouched.
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Each handled tag appends a "[Column]=value, " assignment to SqlSummary, so the text grows in
    ''' the order the tags arrive and ends with a separator.
    ''' </summary>
    Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Dim Separator As String
        Dim Separator1 As String
        Dim firstTemp As String
        Dim InStrPosition As Integer
        Select Case TagName

            ' The two local strings hold the column name and the converted value plus separator,
            ' which are joined with "=".
            Case "filr_nbr"
                Separator = "[RRSPFilerID]"
                Separator1 = MyImportXml.ConvertData("RRSPFilerID", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= Separator & "=" & Separator1
            ' The contact name is split at its first space after trimming. "Ann Smithers" has
            ' InStr 4, which gives first name "Ann" (at most 8 characters) and last name
            ' "Smithers" (at most 14).
            Case "cntc_nm"
                firstTemp = Trim(elementValue)
                InStrPosition = InStr(firstTemp, " ")

                ' With no space, only a first name is stored, cut to 8 characters, so
                ' "Administrator" becomes "Administ" and no last-name assignment is written.
                If InStrPosition = 0 Then
                    MyImportXml.SqlSummary &= "[Contactfirst]=" & MyImportXml.ConvertData("Contactfirst", Left(firstTemp, 8)) & ", "

                Else
                    MyImportXml.SqlSummary &= "[Contactfirst]=" & MyImportXml.ConvertData("Contactfirst", Left(firstTemp, Math.Min(InStrPosition - 1, 8))) & ", "
                    ' Mid starts just past the first space, so any further spaces stay inside the
                    ' last name before it is cut to 14 characters.
                    MyImportXml.SqlSummary &= "[Contactlast]=" & MyImportXml.ConvertData("Contactlast", Left(Mid(firstTemp, InStrPosition + 1), 14)) & ", "
                End If


            Case "cntc_area_cd"

                MyImportXml.SqlSummary &= "[ContactPhoneAreaCode]=" & MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) & ", "

            Case "cntc_phn_nbr"

                MyImportXml.SqlSummary &= "[ContactPhone]=" & MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) & ", "

            Case "cntc_extn_nbr"

                ' Leading zeroes are stripped from the extension before conversion, so "00123" is
                ' stored from "123".
                MyImportXml.SqlSummary &= "[ContactPhoneExt]=" & MyImportXml.ConvertData("ContactPhoneExt", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tx_yr"

                MyImportXml.SqlSummary &= "[Year]=" & MyImportXml.ConvertData("Year", Trim(elementValue)) & ", "

            ' The report type code is accepted without writing anything, so it does not change the
            ' summary.
            Case "rpt_tcd"

            Case "rrsp_spcmn_nbr"
                MyImportXml.SqlSummary &= "[RRSPPlanNumber]=" & MyImportXml.ConvertData("RRSPPlanNumber", Trim(elementValue)) & ", "
            ' Unhandled tags return False and leave SqlSummary unchanged.
            Case Else
                Return False
        End Select
        Return True
    End Function
#End Region


End Class
