' Writes T5018 summary and slip records as a sequence of XmlFiling.AddLine calls, and parses
' imported XML elements back into SQL text on an ImportXml object. On output, MMSum and MMSup pick
' a builder by the value of XMLYEAR. Each builder opens a section with XMLSlipLine.StartSection
' and closes it with EndSection. Inside that section it emits each opening and closing tag as its
' own AddLine call, so tags stay balanced only if those calls stay paired. On input, the two
' shared Import functions are called once per element. They append column and value text to
' ImportXml and return False for tags they do not handle. The summary importer also keeps date
' parts and a counter on ImportXml across calls.
Imports Common.Globals

Public Class T5018_Code
    ''' <summary>
    ''' Returns an empty string on every path: each Case and Case Else of both nested selects
    ''' returns "", and so does the fall-through after the outer Select for any other formType.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "T5018"
                        Return ""
                    Case Else
                        Return ""
                End Select
            Case "SUM"
                Select Case formName
                    Case "T5018"
                        Return ""
                    Case Else
                        Return ""
                End Select
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Maps a field name to a pattern name, but only when formName is "T5018SUM" in any letter
    ''' case; any other form, or an unlisted field, leaves pattern at "" and that is returned.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim pattern As String = ""
        ' Both field and formName are compared in upper case, so "city" and "City" both match the
        ' "CITY" case; Address1 and Address2 share one pattern.
        field = field.ToUpper
        Select Case UCase(formName)
            Case "T5018SUM"
                Select Case UCase(field)
                    Case "NAME"
                        pattern = "NameType"
                    Case "SIN"
                        pattern = "sinType"
                    Case "ADDRESS1"
                        pattern = "char30Type_0"
                    Case "ADDRESS2"
                        pattern = "char30Type_0"
                    Case "CITY"
                        pattern = "char28Type_0"
                    Case "PROV"
                        pattern = "provinceStateType_0"
                    Case "POSTAL"
                        pattern = "pcType_0"
                    Case "COUNTRY"
                        pattern = "CountryType_0"
                    Case "PARTNERSHIPID"
                        pattern = "finType_0"
                End Select

        End Select
        Return pattern
    End Function


    ''' <summary>
    ''' Any XMLYEAR other than "10" or "11" falls through the Select, so nothing at all is written
    ''' for the summary.
    ''' </summary>
    Public Sub MMSum(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        Select Case XMLYEAR
            Case "10"
                MMSum10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)

            Case "11"
                MMSum11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)

        End Select

    End Sub

    ''' <summary>
    ''' Emits the payer summary: account, name, optional address, contact, period end, slip count,
    ''' total and report type, in that order, between the T5018Summary tags.
    ''' </summary>
    Public Sub MMSum10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' Registers the section with XMLSlipLine before any line is added; EndSection further down
        ' must run after the closing summary tag so the section covers every summary line.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), "", "T5018Summary", "", summaryRow.Item("T5018SUM_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T5018Summary", "", 0, "xxxxx", "")

        ' When the company has an account value it is passed through UnFormatSIN; when it is empty
        ' the fixed 15-character literal is written instead, so the bn element is always present.
        If Not companyRow.Item("AccountNoRZ_T5018") = "" Then
            xmlFilingObj.AddLine("M364", "COMPANY", "AccountNoRZ_T5018", True, "bn", "C", 15, UnFormatSIN(companyRow.Item("AccountNoRZ_T5018")), "")
        Else
            xmlFilingObj.AddLine("M364", "COMPANY", "AccountNoRZ_T5018", True, "bn", "C", 15, "000000000RZ0000", "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M003", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow.Item("Name1"), "")
        xmlFilingObj.AddLine("M004", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow.Item("Name2"), "")
        xmlFilingObj.AddLine("M005", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow.Item("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx", "")

        ' The PAYR_ADDR group is written only if at least one of the six address fields is
        ' non-blank after IfNull and Trim; a company whose fields are all blank or null gets no
        ' address element at all.
        If Not (Trim(IfNull(companyRow.Item("Address1"), "")) = "" And _
                Trim(IfNull(companyRow.Item("Address2"), "")) = "" And _
                Trim(IfNull(companyRow.Item("City"), "")) = "" And _
                Trim(IfNull(companyRow.Item("Prov"), "")) = "" And _
                Trim(IfNull(companyRow.Item("Country"), "")) = "" And _
                Trim(IfNull(companyRow.Item("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M351", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow.Item("Address1"), "")
            xmlFilingObj.AddLine("M352", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow.Item("Address2"), "")
            xmlFilingObj.AddLine("M353", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow.Item("City"), "")
            xmlFilingObj.AddLine("M354", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow.Item("Prov"), "")
            xmlFilingObj.AddLine("M355", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow.Item("Country"), "")
            ' Spaces are removed from the postal value before it is written, so "A1B 2C3" becomes
            ' "A1B2C3", which fits the 10-character width.
            xmlFilingObj.AddLine("M356", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(companyRow.Item("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        ' The contact name is trimmed and null becomes "", so the element is always written; area
        ' code and number go through FixAreaCode and FormatPhone8 before output.
        xmlFilingObj.AddLine("M357", "T5018SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(IfNull(summaryRow.Item("ContactNameToPrint"), "")), "")
        xmlFilingObj.AddLine("M358", "T5018SUM", "ContactPhone", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow.Item("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M359", "T5018SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow.Item("ContactPhone")), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")

        ' A full numeric day, month and four-digit year is written only when the value is a date
        ' and not equal to #1/1/1900#; that date, null or non-date text takes the Else branch.
        If (IsDate(summaryRow.Item("periodendDate")) AndAlso summaryRow.Item("PeriodEndDate") <> #1/1/1900#) Then
            xmlFilingObj.AddLine("", "", "", True, "PRD_END_DT", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M361", "T5018SUM", "periodenddate", True, "dy", "N", 2, DateAndTime.Day(summaryRow.Item("periodendDate")), "")
            xmlFilingObj.AddLine("M362", "T5018SUM", "periodenddate", False, "mo", "N", 2, Month(summaryRow.Item("periodendDate")), "")
            xmlFilingObj.AddLine("M363", "T5018SUM", "periodenddate", False, "yr", "N", 4, Year(summaryRow.Item("periodendDate")), "")
            xmlFilingObj.AddLine("", "", "", True, "/PRD_END_DT", "", 0, "xxxxx", "")
        Else
            ' In this branch the group's opening line carries "M365" and the three date parts are
            ' written as empty character values.
            xmlFilingObj.AddLine("M365", "", "", True, "PRD_END_DT", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M361", "T5018SUM", "periodenddate", True, "dy", "C", 2, "", "")
            xmlFilingObj.AddLine("M362", "T5018SUM", "periodenddate", True, "mo", "C", 2, "", "")
            xmlFilingObj.AddLine("M363", "T5018SUM", "periodenddate", True, "yr", "C", 2, "", "")
            xmlFilingObj.AddLine("", "", "", True, "/PRD_END_DT", "", 0, "xxxxx", "")
        End If

        ' The slip count comes from the caller's numberOfSlips, not from this row, so the caller
        ' must count the slips it emitted before calling.
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, numberOfSlips, "Total # supp. records")
        xmlFilingObj.AddLine("M360", "T5018SUM", "payments", True, "tot_sbctrcr_amt", "A", 14, summaryRow.Item("payments"), "")
        ' Report type is "O" only when MagDataType is exactly "O"; any other value, such as "X" or
        ' "", is written as "A".
        xmlFilingObj.AddLine("", "T5018SUM", "MagDataType", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "")

        xmlFilingObj.AddLine("", "", "", True, "/T5018Summary", "", 0, "xxxxx", "")
        ' The section ends before the closing /T5018 line is written. That line therefore falls
        ' outside the XMLSlipLine section, and any slip lines added after it fall outside the
        ' T5018 element.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T5018", "", 0, "xxxxx", "")
    End Sub

    ''' <summary>
    ''' Writes the same lines, in the same order and with the same conditions, as MMSum10; it is
    ''' reached when XMLYEAR is "11".
    ''' </summary>
    Public Sub MMSum11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), "", "T5018Summary", "", summaryRow.Item("T5018SUM_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T5018Summary", "", 0, "xxxxx", "")

        ' Uses the same account fallback as the other builders: UnFormatSIN output when present,
        ' the fixed literal when empty.
        If Not companyRow.Item("AccountNoRZ_T5018") = "" Then
            xmlFilingObj.AddLine("M364", "COMPANY", "AccountNoRZ_T5018", True, "bn", "C", 15, UnFormatSIN(companyRow.Item("AccountNoRZ_T5018")), "")
        Else
            xmlFilingObj.AddLine("M364", "COMPANY", "AccountNoRZ_T5018", True, "bn", "C", 15, "000000000RZ0000", "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M003", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow.Item("Name1"), "")
        xmlFilingObj.AddLine("M004", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow.Item("Name2"), "")
        xmlFilingObj.AddLine("M005", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow.Item("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx", "")

        ' Address group is skipped only when all six company address fields are blank after IfNull
        ' and Trim.
        If Not (Trim(IfNull(companyRow.Item("Address1"), "")) = "" And _
                Trim(IfNull(companyRow.Item("Address2"), "")) = "" And _
                Trim(IfNull(companyRow.Item("City"), "")) = "" And _
                Trim(IfNull(companyRow.Item("Prov"), "")) = "" And _
                Trim(IfNull(companyRow.Item("Country"), "")) = "" And _
                Trim(IfNull(companyRow.Item("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M351", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow.Item("Address1"), "")
            xmlFilingObj.AddLine("M352", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow.Item("Address2"), "")
            xmlFilingObj.AddLine("M353", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow.Item("City"), "")
            xmlFilingObj.AddLine("M354", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow.Item("Prov"), "")
            xmlFilingObj.AddLine("M355", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow.Item("Country"), "")
            xmlFilingObj.AddLine("M356", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(companyRow.Item("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M357", "T5018SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(IfNull(summaryRow.Item("ContactNameToPrint"), "")), "")
        xmlFilingObj.AddLine("M358", "T5018SUM", "ContactPhone", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow.Item("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M359", "T5018SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow.Item("ContactPhone")), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")

        ' Same period-end rule as in MMSum10: a real date other than #1/1/1900# gives numeric
        ' parts, otherwise empty values under an "M365" group line.
        If (IsDate(summaryRow.Item("periodendDate")) AndAlso summaryRow.Item("PeriodEndDate") <> #1/1/1900#) Then
            xmlFilingObj.AddLine("", "", "", True, "PRD_END_DT", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M361", "T5018SUM", "periodenddate", True, "dy", "N", 2, DateAndTime.Day(summaryRow.Item("periodendDate")), "")
            xmlFilingObj.AddLine("M362", "T5018SUM", "periodenddate", False, "mo", "N", 2, Month(summaryRow.Item("periodendDate")), "")
            xmlFilingObj.AddLine("M363", "T5018SUM", "periodenddate", False, "yr", "N", 4, Year(summaryRow.Item("periodendDate")), "")
            xmlFilingObj.AddLine("", "", "", True, "/PRD_END_DT", "", 0, "xxxxx", "")
        Else
            xmlFilingObj.AddLine("M365", "", "", True, "PRD_END_DT", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M361", "T5018SUM", "periodenddate", True, "dy", "C", 2, "", "")
            xmlFilingObj.AddLine("M362", "T5018SUM", "periodenddate", True, "mo", "C", 2, "", "")
            xmlFilingObj.AddLine("M363", "T5018SUM", "periodenddate", True, "yr", "C", 2, "", "")
            xmlFilingObj.AddLine("", "", "", True, "/PRD_END_DT", "", 0, "xxxxx", "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, numberOfSlips, "Total # supp. records")
        xmlFilingObj.AddLine("M360", "T5018SUM", "payments", True, "tot_sbctrcr_amt", "A", 14, summaryRow.Item("payments"), "")
        ' Only "O" passes through; every other MagDataType is reported as "A".
        xmlFilingObj.AddLine("", "T5018SUM", "MagDataType", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "")

        xmlFilingObj.AddLine("", "", "", True, "/T5018Summary", "", 0, "xxxxx", "")
        ' EndSection runs before the /T5018 closing line, the same order as MMSum10.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T5018", "", 0, "xxxxx", "")

    End Sub


    ''' <summary>
    ''' Dispatches one slip row on XMLYEAR; as with MMSum, values other than "10" and "11" write
    ''' nothing for the slip.
    ''' </summary>
    Public Sub MMSup(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        Select Case XMLYEAR
            Case "10"
                MMSup10(xmlFilingObj, slipRow, companyRow)

            Case "11"
                MMSup11(xmlFilingObj, slipRow, companyRow)

        End Select
    End Sub

    ''' <summary>
    ''' Emits one slip. RecType 1 gets an individual name group, and any other RecType gets a
    ''' corporation or partnership name group. Both the sin and rcpnt_bn elements are always
    ''' written, with a fixed value standing in for whichever one does not apply.
    ''' </summary>
    Public Sub MMSup10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        ' The section is keyed on the slip's print name, its SIN column (null becomes "") and
        ' T5018_ID, so each slip is a separate XMLSlipLine section.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), slipRow.Item("Name1ToPrint"), "T5018Slip", IfNull(slipRow.Item("SIN"), ""), slipRow.Item("T5018_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T5018Slip", "", 0, "xxxxx", "")

        ' The Else branch is empty here, because non-individual names are written further down,
        ' after the sin and rcpnt_bn elements.
        If slipRow.Item("Rectype") = 1 Then 'Individual

            xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
            ' Surname and first name are limited to 20 and 12 characters and the initial to 1, per
            ' the length argument.
            xmlFilingObj.AddLine("", "", "", True, "snm", "C", 20, slipRow.Item("LastName"), "Individual recipient surname")
            xmlFilingObj.AddLine("", "", "", False, "gvn_nm", "C", 12, slipRow.Item("FirstName"), "Individual recipient first name")
            xmlFilingObj.AddLine("", "", "", False, "init", "C", 1, slipRow.Item("Initial"), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")

        Else
        End If


        ' A real sin is written only for RecType 1 with a non-blank SIN column. Any other
        ' combination writes the nine-zero literal, which ImportSlipXml skips on the way back in.
        If slipRow.Item("RecType") = 1 And Not Trim(IfNull(slipRow.Item("sin"), "")) = "" Then
            xmlFilingObj.AddLine("S004", "T5018", "sin", True, "sin", "N", 9, slipRow.Item("sIn"), "")
        Else
            xmlFilingObj.AddLine("S001", "T5018", "sin", True, "sin", "C", 9, "000000000", "")
        End If

        ' For RecType 2 or 3, the same SIN column is written as rcpnt_bn. RecType 1, any other
        ' type, or a blank SIN gets the fixed 15-character literal, which ImportSlipXml also
        ' skips.
        If (slipRow.Item("RecType") = 2 Or slipRow.Item("RecType") = 3) And Not Trim(IfNull(slipRow.Item("sin"), "")) = "" Then
            xmlFilingObj.AddLine("S006", "T5018", "bn", True, "rcpnt_bn", "C", 15, slipRow.Item("sin"), "")
        Else
            xmlFilingObj.AddLine("S005", "T5018", "bn", True, "rcpnt_bn", "C", 15, "000000000RZ0000", "")
        End If


        If slipRow.Item("Rectype") = 1 Then 'Individual

        Else

            xmlFilingObj.AddLine("", "", "", True, "CORP_PTNRP_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "l1_nm", "C", 30, slipRow.Item("Name"), "Recipient corporation or partnership name-line 1")
            xmlFilingObj.AddLine("", "", "", False, "l2_nm", "C", 30, "", "Recipient corporation or partnership name-line 2")
            xmlFilingObj.AddLine("", "", "", True, "/CORP_PTNRP_NM", "", 0, "xxxxx", "")
        End If

        ' The raw RecType value is written as a one-digit numeric code and read back by
        ' ImportSlipXml into [RecType].
        xmlFilingObj.AddLine("Recipient type code", "T5018", "RecType", True, "rcpnt_tcd", "N", 1, slipRow.Item("RecType"), "")


        ' The recipient address group follows the same rule as the payer address: it is omitted
        ' only when all six fields are blank after IfNull and Trim.
        If Not (Trim(IfNull(slipRow.Item("Address1"), "")) = "" And _
                Trim(IfNull(slipRow.Item("Address2"), "")) = "" And _
                Trim(IfNull(slipRow.Item("City"), "")) = "" And _
                Trim(IfNull(slipRow.Item("Prov"), "")) = "" And _
                Trim(IfNull(slipRow.Item("Country"), "")) = "" And _
                Trim(IfNull(slipRow.Item("Postal"), "")) = "") Then

            xmlFilingObj.AddLine("", "T5018", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S002", "T5018", "Address1", False, "addr_l1_txt", "C", 30, slipRow.Item("Address1"), "")
            xmlFilingObj.AddLine("", "T5018", "Address2", False, "addr_l2_txt", "C", 30, slipRow.Item("Address2"), "")

            xmlFilingObj.AddLine("S007", "T5018", "City", False, "cty_nm", "C", 28, slipRow.Item("City"), "")
            xmlFilingObj.AddLine("S008", "T5018", "Prov", False, "prov_cd", "C", 2, slipRow.Item("Prov"), "")
            xmlFilingObj.AddLine("S012", "T5018", "Country", False, "cntry_cd", "C", 3, slipRow.Item("Country"), "")
            ' Postal spaces are stripped here as well, so ImportSlipXml receives the compact form.
            xmlFilingObj.AddLine("S009", "T5018", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow.Item("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If

        ' Each slip repeats the payer account from the company row under a "bn" tag; ImportSlipXml
        ' matches "bn" but stores nothing from it.
        If Not companyRow.Item("AccountNoRZ_T5018") = "" Then
            xmlFilingObj.AddLine("S010", "COMPANY", "AccountNoRZ_T5018", True, "bn", "C", 15, UnFormatSIN(companyRow.Item("AccountNoRZ_T5018")), "")
        Else
            xmlFilingObj.AddLine("S010", "COMPANY", "AccountNoRZ_T5018", True, "bn", "C", 15, "000000000RZ0000", "")
        End If

        ' Payments is written with a 12-character amount width, narrower than the 14 used for the
        ' summary total.
        xmlFilingObj.AddLine("", "", "", False, "sbctrcr_amt", "A", 12, slipRow.Item("payments"), "")

        xmlFilingObj.AddLine("S011", "T5018", "partnershipID", False, "ptnrp_filr_id", "C", 9, slipRow.Item("PartnershipId"), "")
        ' Unlike the summary, the report type here is the slip's own SlipStatus value, written
        ' without mapping.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow.Item("SlipStatus"), "Report type code")
        xmlFilingObj.AddLine("", "", "", True, "/T5018Slip", "", 0, "xxxxx", "")

        ' Closes the section opened at the top; no closing /T5018 line is written for slips.
        XMLSlipLine.EndSection()

    End Sub

    ''' <summary>
    ''' Writes the same slip lines, in the same order and with the same RecType and blank-value
    ''' rules, as MMSup10; it is reached when XMLYEAR is "11".
    ''' </summary>
    Public Sub MMSup11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), slipRow.Item("Name1ToPrint"), "T5018Slip", IfNull(slipRow.Item("SIN"), ""), slipRow.Item("T5018_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T5018Slip", "", 0, "xxxxx", "")

        ' Individual name group only for RecType 1; the corporation group is written further down
        ' for other types.
        If slipRow.Item("Rectype") = 1 Then 'Individual

            xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "snm", "C", 20, slipRow.Item("LastName"), "Individual recipient surname")
            xmlFilingObj.AddLine("", "", "", False, "gvn_nm", "C", 12, slipRow.Item("FirstName"), "Individual recipient first name")
            xmlFilingObj.AddLine("", "", "", False, "init", "C", 1, slipRow.Item("Initial"), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")

        Else
        End If


        ' A real sin needs RecType 1 and a non-blank SIN; otherwise the nine-zero literal is
        ' written.
        If slipRow.Item("RecType") = 1 And Not Trim(IfNull(slipRow.Item("sin"), "")) = "" Then
            xmlFilingObj.AddLine("S004", "T5018", "sin", True, "sin", "N", 9, slipRow.Item("sIn"), "")
        Else
            xmlFilingObj.AddLine("S001", "T5018", "sin", True, "sin", "C", 9, "000000000", "")
        End If

        ' rcpnt_bn carries the SIN column only for RecType 2 or 3 with a value; otherwise the
        ' fixed literal is written.
        If (slipRow.Item("RecType") = 2 Or slipRow.Item("RecType") = 3) And Not Trim(IfNull(slipRow.Item("sin"), "")) = "" Then
            xmlFilingObj.AddLine("S006", "T5018", "bn", True, "rcpnt_bn", "C", 15, slipRow.Item("sin"), "")
        Else
            xmlFilingObj.AddLine("S005", "T5018", "bn", True, "rcpnt_bn", "C", 15, "000000000RZ0000", "")
        End If


        If slipRow.Item("Rectype") = 1 Then 'Individual

        Else

            xmlFilingObj.AddLine("", "", "", True, "CORP_PTNRP_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "l1_nm", "C", 30, slipRow.Item("Name"), "Recipient corporation or partnership name-line 1")
            xmlFilingObj.AddLine("", "", "", False, "l2_nm", "C", 30, "", "Recipient corporation or partnership name-line 2")
            xmlFilingObj.AddLine("", "", "", True, "/CORP_PTNRP_NM", "", 0, "xxxxx", "")
        End If

        xmlFilingObj.AddLine("Recipient type code", "T5018", "RecType", True, "rcpnt_tcd", "N", 1, slipRow.Item("RecType"), "")

        ' Address group omitted only when all six recipient fields are blank.
        If Not (Trim(IfNull(slipRow.Item("Address1"), "")) = "" And _
                Trim(IfNull(slipRow.Item("Address2"), "")) = "" And _
                Trim(IfNull(slipRow.Item("City"), "")) = "" And _
                Trim(IfNull(slipRow.Item("Prov"), "")) = "" And _
                Trim(IfNull(slipRow.Item("Country"), "")) = "" And _
                Trim(IfNull(slipRow.Item("Postal"), "")) = "") Then

            xmlFilingObj.AddLine("", "T5018", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S002", "T5018", "Address1", False, "addr_l1_txt", "C", 30, slipRow.Item("Address1"), "")
            xmlFilingObj.AddLine("", "T5018", "Address2", False, "addr_l2_txt", "C", 30, slipRow.Item("Address2"), "")
            xmlFilingObj.AddLine("S007", "T5018", "City", False, "cty_nm", "C", 28, slipRow.Item("City"), "")
            xmlFilingObj.AddLine("S008", "T5018", "Prov", False, "prov_cd", "C", 2, slipRow.Item("Prov"), "")
            xmlFilingObj.AddLine("S012", "T5018", "Country", False, "cntry_cd", "C", 3, slipRow.Item("Country"), "")
            xmlFilingObj.AddLine("S009", "T5018", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow.Item("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If
        ' The payer account from the company row is repeated on every slip, with the same
        ' empty-value fallback as the summary.
        If Not companyRow.Item("AccountNoRZ_T5018") = "" Then
            xmlFilingObj.AddLine("S010", "COMPANY", "AccountNoRZ_T5018", True, "bn", "C", 15, UnFormatSIN(companyRow.Item("AccountNoRZ_T5018")), "")
        Else
            xmlFilingObj.AddLine("S010", "COMPANY", "AccountNoRZ_T5018", True, "bn", "C", 15, "000000000RZ0000", "")
        End If
        xmlFilingObj.AddLine("", "", "", False, "sbctrcr_amt", "A", 12, slipRow.Item("payments"), "")

        xmlFilingObj.AddLine("S011", "T5018", "partnershipID", False, "ptnrp_filr_id", "C", 9, slipRow.Item("PartnershipId"), "")
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow.Item("SlipStatus"), "Report type code")
        xmlFilingObj.AddLine("", "", "", True, "/T5018Slip", "", 0, "xxxxx", "")

        ' Ends the slip's XMLSlipLine section; it must follow the /T5018Slip line so the section
        ' holds the whole slip.
        XMLSlipLine.EndSection()
    End Sub


    ''' <summary>
    ''' Handles one slip element by appending a bracketed column name to SqlColumnsSlip and its
    ''' converted value to SqlValuesSlip. Each has a trailing comma, so the two lists stay in the
    ''' same order. Returns True for every listed tag, including those that add nothing, and False
    ''' for any other tag.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName

            ' Every value is trimmed before ConvertData, which receives the target column name
            ' along with the text.
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip &= "[SlipStatus],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SlipStatus", Trim(elementValue)) & ","

                'Name Individual
            Case "snm"
                MyImportXml.SqlColumnsSlip &= "[LastName],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","
            Case "gvn_nm"
                MyImportXml.SqlColumnsSlip &= "[FirstName],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","
            Case "init"
                MyImportXml.SqlColumnsSlip &= "[Initial],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial", Trim(elementValue)) & ","

                'Address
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

            ' The skip test compares the untrimmed element with the nine-zero literal, so a padded
            ' copy of it would still be stored.
            Case "sin"
                If elementValue <> "000000000" Then
                    MyImportXml.SqlColumnsSlip &= "[SIN],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
                End If
            ' RecType is stored as read, so a round trip through MMSup keeps the type that chose
            ' the name and number groups.
            Case "rcpnt_tcd"
                MyImportXml.SqlColumnsSlip &= "[RecType],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("RecType", Trim(elementValue)) & ","
            Case "ptnrp_filr_id"
                MyImportXml.SqlColumnsSlip &= "[PartnershipID],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("PartnershipID", Trim(elementValue)) & ","
            ' The slip's "bn" element holds the payer account, which is not a slip column; it is
            ' accepted and returns True with nothing appended.
            Case "bn"


            Case "sbctrcr_amt"
                MyImportXml.SqlColumnsSlip &= "[Payments],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Payments", Trim(elementValue)) & ","
            Case "l1_nm"
                MyImportXml.SqlColumnsSlip &= "[Name],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name", Trim(elementValue)) & ","
            ' Both sin and rcpnt_bn feed the [SIN] column. Each non-default value is stored, and
            ' output from MMSup has a non-default value in at most one of them, so a round-tripped
            ' slip lists [SIN] once at most.
            Case "rcpnt_bn"
                If elementValue <> "000000000RZ0000" Then
                    MyImportXml.SqlColumnsSlip &= "[SIN],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
                End If

            ' False tells the caller this tag was not consumed here, leaving it free to handle or
            ' ignore the element itself.
            Case Else
                Return False
        End Select
        Return True
    End Function


    ''' <summary>
    ''' Handles one summary element by appending "[Column]=value, " text to SqlSummary. Each pair
    ''' ends in a comma and space, so pairs from later calls join into one comma-separated list.
    ''' Unknown tags return False; CNTC and rpt_tcd are accepted with nothing appended.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Dim Sql As String
        Dim SqlValue As String
        Select Case TagName
            Case "CNTC"
            Case "cntc_nm"
                ' The trimmed contact name is split at its first space: with no space, up to 9
                ' characters go to Contactfirst; otherwise the text before the space, capped at 9,
                ' becomes the first name and up to 16 characters after it the last name.
                Dim temp As String = Trim(elementValue)
                Dim pos As Integer = InStr(temp, " ")
                If pos = 0 Then
                    Sql = "[Contactfirst]"
                    SqlValue = MyImportXml.ConvertData("Contactfirst", Left(temp, 9)) & ", "
                    MyImportXml.SqlSummary &= Sql & "=" & SqlValue
                Else
                    Sql = "[Contactfirst]"
                    ' For "Ab Cdef", InStr gives 3, so Contactfirst gets Left(temp, 2) = "Ab" and
                    ' Contactlast gets Mid(temp, 4) = "Cdef".
                    SqlValue = MyImportXml.ConvertData("Contactfirst", Left(temp, Math.Min(pos - 1, 9))) & ", "
                    MyImportXml.SqlSummary &= Sql & "=" & SqlValue

                    Sql = "[Contactlast]"
                    SqlValue = MyImportXml.ConvertData("ContactLast", Left(Mid(temp, pos + 1), 16)) & ", "
                    MyImportXml.SqlSummary &= Sql & "=" & SqlValue
                End If
            Case "cntc_area_cd"
                Sql = "[ContactPhoneAreaCode]"
                SqlValue = MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= Sql & "=" & SqlValue
            Case "cntc_phn_nbr"
                Sql = "[ContactPhone]"
                SqlValue = MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= Sql & "=" & SqlValue
            Case "cntc_extn_nbr"
                Sql = "[ContactPhoneExt]"
                ' Leading zeroes are stripped from the extension before ConvertData, unlike the
                ' area code and phone number, which are only trimmed.
                SqlValue = MyImportXml.ConvertData("ContactPhoneExt", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= Sql & "=" & SqlValue
            Case "tot_sbctrcr_amt"
                Sql = "[Payments]"
                ' The total is also stripped of leading zeroes before conversion, so zero-padded
                ' amounts reach ConvertData without the padding.
                SqlValue = MyImportXml.ConvertData("Payments", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= Sql & "=" & SqlValue

            ' Day, month and year may arrive in any order. Each stores its part and bumps
            ' DateCounter, and whichever part arrives third builds "month/day/year" text and
            ' resets the counter to 0.
            Case "dy"
                MyImportXml.DayString = elementValue
                MyImportXml.DateCounter += 1
                ' If a group arrives with only two parts, or with one part twice, the counter does
                ' not line up with the group. Its count carries into the next date parts, which
                ' then mix stored values from both.
                If MyImportXml.DateCounter = 3 Then
                    Sql = "[PeriodEndDate]"
                    ' The stored strings are used as read, so month "06", day "30" and a year
                    ' value give "06/30/" followed by the year before ConvertData sees it.
                    SqlValue = MyImportXml.ConvertData("PeriodEndDate", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ", "
                    MyImportXml.SqlSummary &= Sql & "=" & SqlValue
                    MyImportXml.DateCounter = 0
                End If
            Case "mo"
                MyImportXml.MonthString = elementValue
                MyImportXml.DateCounter += 1
                If MyImportXml.DateCounter = 3 Then
                    Sql = "[PeriodEndDate]"
                    SqlValue = MyImportXml.ConvertData("PeriodEndDate", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ", "
                    MyImportXml.SqlSummary &= Sql & "=" & SqlValue
                    MyImportXml.DateCounter = 0
                End If
            Case "yr"
                MyImportXml.YearString = elementValue
                MyImportXml.DateCounter += 1
                If MyImportXml.DateCounter = 3 Then
                    Sql = "[PeriodEndDate]"
                    SqlValue = MyImportXml.ConvertData("PeriodEndDate", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ", "
                    MyImportXml.SqlSummary &= Sql & "=" & SqlValue
                    MyImportXml.DateCounter = 0
                End If

            ' The summary report type is accepted but not stored, so a True return here means the
            ' tag was handled and adds nothing to SqlSummary.
            Case "rpt_tcd"
            Case Else
                Return False
        End Select

        Return True
    End Function

End Class
