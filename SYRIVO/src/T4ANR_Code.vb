' Builds the T4A_NR XML filing and reads it back. MMSum and MMSup pick a year-specific writer from
' the shared xmlYear value. Each writer opens an XMLSlipLine section, then appends opening tags,
' data elements and closing tags to an XmlFiling object, and the order of those AddLine calls
' alone sets the tag nesting. ImportSlipXml and ImportSumXml go the other way: they take one
' parsed tag and its value per call and build SQL column and value text on an ImportXml object.
' YearFieldName and GetPattern are lookups keyed by form name.
Imports System.Data.SqlClient
Imports Common
Imports Common.Globals

''' <summary>
''' Has no fields. Its methods take their inputs from arguments or from shared globals such as
''' xmlYear and BTObjects.objUser, so calls do not depend on each other through instance state.
''' </summary>
Public Class T4ANR_Code

    ''' <summary>
    ''' Returns the column that holds the tax year for a form. The result is "Year" only when
    ''' formName is exactly "T4ANR" and formType is "SLIP" or "SUM"; every other pair gives "". The
    ''' match is case-sensitive, unlike GetPattern, so "t4anr" gives "".
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "T4ANR"
                        YearFieldName = "Year"
                    Case Else
                        YearFieldName = ""
                End Select
            Case "SUM"
                Select Case formName
                    Case "T4ANR"
                        YearFieldName = "Year"
                    Case Else
                        YearFieldName = ""
                End Select
            ' Any formType other than "SLIP" or "SUM" gives an empty name, whatever the form name.
            Case Else
                YearFieldName = ""
        End Select
    End Function

    ''' <summary>
    ''' Maps a field name to a pattern type name for the slip form "T4ANR" or the summary form
    ''' "T4ANRSUM". Both the field and the form name are upper-cased before matching, so
    ''' "daysInCanada" on "t4anr" gives "dayJulianType". An unknown field or form leaves the result
    ''' at "".
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
    Dim pattern As String = ""
    field = field.ToUpper
    Select Case UCase(formName)
        Case "T4ANR"
            Select Case UCase(field)
                ' Slip fields. Several map to names with a "_0" suffix and some without, so the
                ' suffix is part of the key and a change here must keep the exact spelling.
                Case "NAME"
                    pattern = "NameType"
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
                    pattern = "countryType_0"
                Case "SIN"
                    pattern = "sinType_0"
                Case "FOREIGNSIN"
                    pattern = "Char20Type_0"
                Case "TAX"
                    pattern = "decimal9Type"
                Case "TRAVEL"
                    pattern = "decimal9Type"
                Case "INCOME"
                    pattern = "decimal9Type"
                Case "REDUCTION"
                    pattern = "indicator1-2Type_0"
                Case "DAYSINCANADA"
                    pattern = "dayJulianType"
                Case "PROFNAME"
                    pattern = "char30Type_0"
                ' COUNTRYRES gives "countryType" while COUNTRY gives "countryType_0", even though
                ' the slip writers use countryRes for both the address country and the tax country
                ' element.
                Case "COUNTRYRES"
                    pattern = "countryType"
                Case "INDUSTRYCLASSCODE"
                    pattern = "IndustryClassCodeType_0"
                ' The slip form gives "yearType_0" for YEAR, but the summary form below gives
                ' "yearType".
                Case "YEAR"
                    pattern = "yearType_0"
            End Select
        ' Summary fields cover only the contact details, the year and the two SIN fields. Amount
        ' fields on the summary form fall through to "".
        Case "T4ANRSUM"
            Select Case UCase(field)
                Case "CONTACTNAMETOPRINT"
                    pattern = "char22Type"
                Case "CONTACTPHONEAREACODE"
                    pattern = "numeric3Type"
                Case "CONTACTPHONE"
                    pattern = "phoneType"
                Case "CONTACTPHONEEXT"
                    pattern = "int5Type_0"
                Case "YEAR"
                    pattern = "yearType"
                Case "SIN1"
                    pattern = "sinType_0"
                Case "SIN2"
                    pattern = "sinType_0"
            End Select
    End Select
    ' Returns "" when neither the form nor the field matched.
    Return pattern
    End Function

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates the summary portion of the XML report
    ''' </summary>
    ''' <param name="xmlFilingObj">An XmlFiling object</param>
    ''' <param name="summaryRow">A data row representing the summary</param>
    ''' <param name="companyRow">A data row representing the company</param>
    ''' <param name="numberOfSlips">The number of slips</param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub MMSum(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As System.Data.DataRow, ByVal companyRow As System.Data.DataRow, ByVal numberOfSlips As Integer)

        ' Dispatches on the two-character xmlYear global. "10" and "11" select a writer, and for
        ' any other value nothing is written and no section is started.
        Select Case xmlYear
            Case "10"
                MMSum10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSum11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub
    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates the summary portion of the XML report for 2010
    ''' </summary>
    ''' <param name="xmlFilingObj">An XmlFiling object</param>
    ''' <param name="summaryRow">A data row representing the summary</param>
    ''' <param name="companyRow">A data row representing the company</param>
    ''' <param name="numberOfSlips">The number of slips</param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub MMSum10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As System.Data.DataRow, ByVal companyRow As System.Data.DataRow, ByVal numberOfSlips As Integer)
        'output the start of new section
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T4A_NRSummary", "", summaryRow("T4ANRSUM_ID"), -1L)

        ' Section markers are passed with an empty code, length 0 and the value "xxxxx". Each
        ' opening name written here is later matched by the same name with a leading slash, so
        ' edits must keep these pairs in step.
        xmlFilingObj.AddLine("", "", "", True, "T4A_NRSummary", "", 0, "xxxxx", "")
        ' Writes the payer number from the company account number after UnFormatSIN, as a
        ' character element of width 15.
        xmlFilingObj.AddLine("M200", "COMPANY", "accountno", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M201", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M202", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M203", "COMPANY", "CareOf", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx", "")

        ' Emits the payer address group only when at least one of the six address fields is
        ' non-blank after Null becomes "" and trimming. When all six are blank, the whole group,
        ' tags included, is left out.
        If Not (Trim(IfNull(companyRow("Address1"), "")) = "" And Trim(IfNull(companyRow("Address2"), "")) = "" And Trim(IfNull(companyRow("City"), "")) = "" And Trim(IfNull(companyRow("Prov"), "")) = "" And Trim(IfNull(companyRow("Country"), "")) = "" And Trim(IfNull(companyRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M204", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M205", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M206", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
            xmlFilingObj.AddLine("M207", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M208", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            ' Removes every space from the postal code, so "A1B 2C3" is written as "A1B2C3". A
            ' Null value becomes "" before Replace runs.
            xmlFilingObj.AddLine("M209", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(companyRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        ' Writes the contact name trimmed, with Null turned into "", in a field of width 22.
        xmlFilingObj.AddLine("M210", "T4ANRSUM", "contactNameToPrint", True, "cntc_nm", "C", 22, Trim(IfNull(summaryRow("ContactNameToPrint"), "")), "")
        ' Area code and phone number go through FixAreaCode and FormatPhone8 before being written
        ' as a numeric width-3 and a character width-8 element.
        xmlFilingObj.AddLine("M211", "T4ANRSUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M212", "T4ANRSUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M219", "T4ANRSUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("contactphoneext"), "")

        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        ' The year comes straight from the summary row. Slip count is written as a width-7 numeric
        ' element, built from the numberOfSlips argument as text, so 25 becomes "25".
        xmlFilingObj.AddLine("M213", "T4ANRSUM", "year", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, Trim(IfNull(numberOfSlips, "")), "")
        ' The PPRTR_SIN group is emitted when either Sin1 or Sin2 is non-blank, because their
        ' trimmed values are joined before the empty test. When only one is filled, the other is
        ' still written inside the group with its raw row value.
        If Not (Trim(IfNull(summaryRow("Sin1"), "")) + Trim(IfNull(summaryRow("Sin2"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "PPRTR_SIN", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M214", "T4ANRSUM", "Sin1", False, "pprtr_1_sin", "N", 9, summaryRow("Sin1"), "")
            xmlFilingObj.AddLine("M215", "T4ANRSUM", "Sin2", False, "pprtr_2_sin", "N", 9, summaryRow("Sin2"), "")
            xmlFilingObj.AddLine("", "", "", True, "/PPRTR_SIN", "", 0, "xxxxx", "")
        End If
        ' The report type is "O" only when the current user's _MagDataType is "O". Every other
        ' value, blank included, gives "A".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(BTObjects.objUser._MagDataType = "O", "O", "A"), "Report type code")
        xmlFilingObj.AddLine("", "", "", True, "T4A_NR_TAMT", "", 0, "xxxxx", "")
        ' Summary totals use amount type "A" with width 11, wider than the width 9 used for the
        ' matching slip amounts.
        xmlFilingObj.AddLine("M216", "T4ANRSUM", "Income", False, "tot_gro_incamt", "A", 11, summaryRow("Income"), "")
        xmlFilingObj.AddLine("M217", "T4ANRSUM", "Tax", False, "tot_itx_ddct_amt", "A", 11, summaryRow("Tax"), "")
        xmlFilingObj.AddLine("M218", "T4ANRSUM", "Travel", False, "tot_trvl_examt", "A", 11, summaryRow("Travel"), "")

        xmlFilingObj.AddLine("", "", "", True, "/T4A_NR_TAMT", "", 0, "xxxxx", "")
        ' The summary section ends before the closing T4A_NR tag is added. That tag closes the
        ' enclosing form group, so the summary is the last part written for the form and nothing
        ' may follow it inside that group.
        xmlFilingObj.AddLine("", "", "", True, "/T4A_NRSummary", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T4A_NR", "", 0, "xxxxx", "")
    End Sub
    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates the summary portion of the XML report for 2011
    ''' </summary>
    ''' <param name="xmlFilingObj">An XmlFiling object</param>
    ''' <param name="summaryRow">A data row representing the summary</param>
    ''' <param name="companyRow">A data row representing the company</param>
    ''' <param name="numberOfSlips">The number of slips</param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub MMSum11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As System.Data.DataRow, ByVal companyRow As System.Data.DataRow, ByVal numberOfSlips As Integer)
        'output the start of new section
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T4A_NRSummary", "", summaryRow("T4ANRSUM_ID"), -1L)

        ' Emits the same lines, with the same codes, widths and order, as the 2010 summary writer.
        ' A change to the layout must be made in both methods to keep the two years alike.
        xmlFilingObj.AddLine("", "", "", True, "T4A_NRSummary", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M200", "COMPANY", "accountno", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M201", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M202", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M203", "COMPANY", "CareOf", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx", "")

        ' The same address test as the 2010 writer: the group appears when any one of the six
        ' company address fields is non-blank.
        If Not (Trim(IfNull(companyRow("Address1"), "")) = "" And Trim(IfNull(companyRow("Address2"), "")) = "" And Trim(IfNull(companyRow("City"), "")) = "" And Trim(IfNull(companyRow("Prov"), "")) = "" And Trim(IfNull(companyRow("Country"), "")) = "" And Trim(IfNull(companyRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M204", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M205", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M206", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
            xmlFilingObj.AddLine("M207", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M208", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            xmlFilingObj.AddLine("M209", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(companyRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M210", "T4ANRSUM", "contactNameToPrint", True, "cntc_nm", "C", 22, Trim(IfNull(summaryRow("ContactNameToPrint"), "")), "")
        ' Contact phone parts are normalised by FixAreaCode and FormatPhone8, as in the 2010
        ' writer.
        xmlFilingObj.AddLine("M211", "T4ANRSUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M212", "T4ANRSUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M219", "T4ANRSUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("contactphoneext"), "")

        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M213", "T4ANRSUM", "year", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, Trim(IfNull(numberOfSlips, "")), "")
        ' Sin1 and Sin2 are joined before the blank test, so one filled value is enough to emit
        ' the group.
        If Not (Trim(IfNull(summaryRow("Sin1"), "")) + Trim(IfNull(summaryRow("Sin2"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "PPRTR_SIN", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M214", "T4ANRSUM", "Sin1", False, "pprtr_1_sin", "N", 9, summaryRow("Sin1"), "")
            xmlFilingObj.AddLine("M215", "T4ANRSUM", "Sin2", False, "pprtr_2_sin", "N", 9, summaryRow("Sin2"), "")
            xmlFilingObj.AddLine("", "", "", True, "/PPRTR_SIN", "", 0, "xxxxx", "")
        End If
        ' "O" is written when the user's _MagDataType is "O"; otherwise "A".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(BTObjects.objUser._MagDataType = "O", "O", "A"), "Report type code")
        xmlFilingObj.AddLine("", "", "", True, "T4A_NR_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M216", "T4ANRSUM", "Income", False, "tot_gro_incamt", "A", 11, summaryRow("Income"), "")
        xmlFilingObj.AddLine("M217", "T4ANRSUM", "Tax", False, "tot_itx_ddct_amt", "A", 11, summaryRow("Tax"), "")
        xmlFilingObj.AddLine("M218", "T4ANRSUM", "Travel", False, "tot_trvl_examt", "A", 11, summaryRow("Travel"), "")

        xmlFilingObj.AddLine("", "", "", True, "/T4A_NR_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4A_NRSummary", "", 0, "xxxxx", "")
        ' The closing T4A_NR tag comes after EndSection, so it falls outside the summary section.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T4A_NR", "", 0, "xxxxx", "")
    End Sub
    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates the slip portion of the XML report
    ''' </summary>
    ''' <param name="xmlFilingObj">An XmlFiling object</param>
    ''' <param name="slipRow">A data row representing the slip</param>
    ''' <param name="companyRow">A data row representing the company</param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub MMSup(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As System.Data.DataRow, ByVal companyRow As System.Data.DataRow)
        ' Dispatches on xmlYear the same way MMSum does. Any year other than "10" or "11" writes
        ' no slip.
        Select Case xmlYear
            Case "10"
                MMSup10(xmlFilingObj, slipRow, companyRow)
            Case "11"
                MMSup11(xmlFilingObj, slipRow, companyRow)
        End Select
    End Sub
    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates the slip portion of the XML report 2010
    ''' </summary>
    ''' <param name="xmlFilingObj">An XmlFiling object</param>
    ''' <param name="slipRow">A data row representing the slip</param>
    ''' <param name="companyRow">A data row representing the company</param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub MMSup10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As System.Data.DataRow, ByVal companyRow As System.Data.DataRow)
        'output the start of new section
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T4A_NRSlip", IfNull(slipRow("SIN"), ""), slipRow("T4ANR_ID"), -1L)
        ' The section is keyed by the slip's T4ANR_ID, with the recipient print name and SIN
        ' passed in. A Null SIN is passed as "".
        xmlFilingObj.AddLine("", "", "", True, "T4A_NRSlip", "", 0, "xxxxx", "")
        ' The recipient type decides the name group. "1" writes surname, given name and initial.
        ' The "3", "4" and "5" types write a single enterprise name line.
        If IfNull(slipRow("RecType"), "") = "1" Then
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S317", "T4ANR", "LastName", True, "snm", "C", 20, slipRow("LastName"), "Individual recipient surname")
            xmlFilingObj.AddLine("", "", "", False, "gvn_nm", "C", 12, slipRow("FirstName"), "Individual recipient first name")
            xmlFilingObj.AddLine("", "", "", False, "init", "C", 1, slipRow("Initial"), "Individual recipient initial")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")
        ElseIf IfNull(slipRow("RecType"), "") = "3" Or IfNull(slipRow("RecType"), "") = "4" Or IfNull(slipRow("RecType"), "") = "5" Then
            If Not (Trim(IfNull(slipRow("Name"), "")) = "") Then
                xmlFilingObj.AddLine("", "", "", True, "ENTPRS_NM", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("", "", "", True, "l1_nm", "C", 30, slipRow("Name"), "")
                xmlFilingObj.AddLine("", "", "", True, "/ENTPRS_NM", "", 0, "xxxxx", "")
            End If
        Else
            ' Any other recipient type, including blank, Null and "2", shows a bilingual message
            ' naming the recipient and company. No name group is written, and execution goes on to
            ' the address and the rest of the slip.
            RemoteClass.ShowMessageBox(EF(357, "Recipient type is invalid", "Le type du bénéficiaire est non valide.") & vbNewLine + vbNewLine + EF(358, "Recipient: ", "Bénéficiaire :") + Trim(IfNull(slipRow("Name"), "")) + vbNewLine + vbNewLine + EF(359, "Company: ", "Entreprise : ") & companyRow("Name1"), RatesConstants.TextProcessingAborted)
        End If

        ' The recipient address group appears when any of the six fields is non-blank. Here the
        ' country test and element use countryRes, not a Country column.
        If Not (Trim(IfNull(slipRow("Address1"), "")) = "" And Trim(IfNull(slipRow("Address2"), "")) = "" And Trim(IfNull(slipRow("City"), "")) = "" And Trim(IfNull(slipRow("Prov"), "")) = "" And Trim(IfNull(slipRow("countryRes"), "")) = "" And Trim(IfNull(slipRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "T4ANR", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T4ANR", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S300", "T4ANR", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S301", "T4ANR", "Prov", False, "ste_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("S302", "T4ANR", "countryRes", False, "cntry_cd", "C", 3, slipRow("countryRes"), "")
            ' Spaces are stripped from the postal code, so "A1B 2C3" becomes "A1B2C3".
            xmlFilingObj.AddLine("S303", "T4ANR", "Postal", False, "fgn_pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")

            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "RCPNT_NBR", "", 0, "xxxxx", "")
        ' A blank or Null SIN is replaced by a nine-character string of zeros under code S304.
        ' Otherwise code S305 is used with the value cut to its first nine characters.
        If Trim(IfNull(slipRow("sIn"), "")) = "" Then
            xmlFilingObj.AddLine("S304", "T4ANR", "sin", True, "sin", "N", 9, "000000000", "")
        Else
            ' Left works on the untrimmed value, so an eleven-character entry keeps only its first
            ' nine characters, and a leading space would count as one of them.
            xmlFilingObj.AddLine("S305", "T4ANR", "sin", True, "sin", "N", 9, Left(IfNull(slipRow("sIn"), ""), 9), "")
        End If
        ' The recipient BN is written when its trimmed text is non-empty, since any non-empty
        ' string compares greater than "". Otherwise a fixed default string is written under S315.
        If Trim(IfNull(slipRow("BN"), "")) > "" Then
            xmlFilingObj.AddLine("S314", "T4ANR", "bn", True, "rcpnt_bn", "C", 20, slipRow("BN"), "")
        Else
            xmlFilingObj.AddLine("S315", "T4ANR", "bn", True, "rcpnt_bn", "C", 20, "000000000RP0000", "")
        End If
        ' A blank foreign SIN is replaced by twenty zeros under S307, so the element is always
        ' present inside RCPNT_NBR.
        If Trim(IfNull(slipRow("foreignSin"), "")) > "" Then
            xmlFilingObj.AddLine("S306", "T4ANR", "foreignSin", True, "fssn", "C", 20, slipRow("foreignSin"), "")
        Else
            xmlFilingObj.AddLine("S307", "T4ANR", "foreignSin", True, "fssn", "C", 20, "00000000000000000000", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NBR", "", 0, "xxxxx", "")
        ' The payer number is written inside every slip from the company account number.
        ' ImportSlipXml accepts this "bn" tag but stores nothing for it.
        xmlFilingObj.AddLine("", "COMPANY", "", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "Payer account number/BN")
        xmlFilingObj.AddLine("", "", "", True, "T4A_NR_AMT", "", 0, "xxxxx", "")
        ' Slip amounts are type "A" with width 9. Tax, travel and income are written in that order
        ' inside T4A_NR_AMT.
        xmlFilingObj.AddLine("S308", "T4ANR", "Tax", False, "itx_ddct_amt", "A", 9, slipRow("Tax"), "")
        xmlFilingObj.AddLine("S309", "T4ANR", "Travel", False, "trvl_examt", "A", 9, slipRow("Travel"), "")
        xmlFilingObj.AddLine("S310", "T4ANR", "Income", False, "gro_incamt", "A", 9, slipRow("Income"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4A_NR_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S311", "T4ANR", "Reduction", False, "redn_auth_cd", "N", 1, slipRow("Reduction"), "")
        xmlFilingObj.AddLine("S319", "T4ANR", "ServicesCity", False, "srvc_rndr_cty_nm", "C", 28, slipRow("ServicesCity"), "")
        xmlFilingObj.AddLine("S318", "T4ANR", "ServicesProv", False, "srvc_rndr_prov_cd", "C", 2, slipRow("ServicesProv"), "")
        ' The days-in-Canada element is left out only when the value is exactly "0". A Null value
        ' becomes "" and is still written.
        If Not (IfNull(slipRow("DaysInCanada"), "") = "0") Then xmlFilingObj.AddLine("", "T4ANR", "DaysInCanada", False, "rcpnt_pres_dy_cnt", "N", 3, slipRow("DaysInCanada"), "")
        xmlFilingObj.AddLine("", "T4ANR", "ProfName", False, "pro_nm_txt", "C", 30, slipRow("ProfName"), "")
        ' countryRes is written a second time, as the required tax country code. It already
        ' appeared in the address group when that group was emitted.
        xmlFilingObj.AddLine("S313", "T4ANR", "countryRes", True, "tx_cntry_cd", "C", 3, slipRow("countryRes"), "")
        xmlFilingObj.AddLine("S312", "T4ANR", "IndustryClassCode", True, "nr_indst_tcd", "N", 2, slipRow("IndustryClassCode"), "")
        ' The recipient type is always written as a one-digit numeric element, even when it failed
        ' the checks above.
        xmlFilingObj.AddLine("S316", "T4ANR", "RecType", True, "rcpnt_tcd", "N", 1, slipRow("RecType"), "")
        ' The slip status is upper-cased to form the report type, so "o" becomes "O".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "Report type code")
        xmlFilingObj.AddLine("", "", "", True, "/T4A_NRSlip", "", 0, "xxxxx", "")
        ' Each slip ends its own section. A caller writes slips one after another and the summary
        ' last.
        XMLSlipLine.EndSection()
    End Sub
    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates the slip portion of the XML report 2011
    ''' </summary>
    ''' <param name="xmlFilingObj">An XmlFiling object</param>
    ''' <param name="slipRow">A data row representing the slip</param>
    ''' <param name="companyRow">A data row representing the company</param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub MMSup11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As System.Data.DataRow, ByVal companyRow As System.Data.DataRow)
        'output the start of new section
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T4A_NRSlip", IfNull(slipRow("SIN"), ""), slipRow("T4ANR_ID"), -1L)
        ' Mirrors the 2010 slip writer line for line. Layout changes belong in both methods.
        xmlFilingObj.AddLine("", "", "", True, "T4A_NRSlip", "", 0, "xxxxx", "")
        If IfNull(slipRow("RecType"), "") = "1" Then
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S317", "T4ANR", "LastName", True, "snm", "C", 20, slipRow("LastName"), "Individual recipient surname")
            xmlFilingObj.AddLine("", "", "", False, "gvn_nm", "C", 12, slipRow("FirstName"), "Individual recipient first name")
            xmlFilingObj.AddLine("", "", "", False, "init", "C", 1, slipRow("Initial"), "Individual recipient initial")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")
        ElseIf IfNull(slipRow("RecType"), "") = "3" Or IfNull(slipRow("RecType"), "") = "4" Or IfNull(slipRow("RecType"), "") = "5" Then
            If Not (Trim(IfNull(slipRow("Name"), "")) = "") Then
                xmlFilingObj.AddLine("", "", "", True, "ENTPRS_NM", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("", "", "", True, "l1_nm", "C", 30, slipRow("Name"), "")
                xmlFilingObj.AddLine("", "", "", True, "/ENTPRS_NM", "", 0, "xxxxx", "")
            End If
        Else
            ' An unrecognised recipient type shows the bilingual message and continues without a
            ' name group, as in the 2010 writer.
            RemoteClass.ShowMessageBox(EF(357, "Recipient type is invalid", "Le type du bénéficiaire est non valide.") & vbNewLine + vbNewLine + EF(358, "Recipient: ", "Bénéficiaire :") + Trim(IfNull(slipRow("Name"), "")) + vbNewLine + vbNewLine + EF(359, "Company: ", "Entreprise : ") & companyRow("Name1"), RatesConstants.TextProcessingAborted)
        End If

        If Not (Trim(IfNull(slipRow("Address1"), "")) = "" And Trim(IfNull(slipRow("Address2"), "")) = "" And Trim(IfNull(slipRow("City"), "")) = "" And Trim(IfNull(slipRow("Prov"), "")) = "" And Trim(IfNull(slipRow("countryRes"), "")) = "" And Trim(IfNull(slipRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "T4ANR", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T4ANR", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S300", "T4ANR", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S301", "T4ANR", "Prov", False, "ste_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("S302", "T4ANR", "countryRes", False, "cntry_cd", "C", 3, slipRow("countryRes"), "")
            xmlFilingObj.AddLine("S303", "T4ANR", "Postal", False, "fgn_pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")

            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "RCPNT_NBR", "", 0, "xxxxx", "")
        ' A blank SIN is replaced by nine zeros; otherwise the first nine characters of the
        ' untrimmed value are used.
        If Trim(IfNull(slipRow("sIn"), "")) = "" Then
            xmlFilingObj.AddLine("S304", "T4ANR", "sin", True, "sin", "N", 9, "000000000", "")
        Else
            xmlFilingObj.AddLine("S305", "T4ANR", "sin", True, "sin", "N", 9, Left(IfNull(slipRow("sIn"), ""), 9), "")
        End If
        If Trim(IfNull(slipRow("BN"), "")) > "" Then
            xmlFilingObj.AddLine("S314", "T4ANR", "bn", True, "rcpnt_bn", "C", 20, slipRow("BN"), "")
        Else
            xmlFilingObj.AddLine("S315", "T4ANR", "bn", True, "rcpnt_bn", "C", 20, "000000000RP0000", "")
        End If
        If Trim(IfNull(slipRow("foreignSin"), "")) > "" Then
            xmlFilingObj.AddLine("S306", "T4ANR", "foreignSin", True, "fssn", "C", 20, slipRow("foreignSin"), "")
        Else
            xmlFilingObj.AddLine("S307", "T4ANR", "foreignSin", True, "fssn", "C", 20, "00000000000000000000", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NBR", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "COMPANY", "", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "Payer account number/BN")
        xmlFilingObj.AddLine("", "", "", True, "T4A_NR_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S308", "T4ANR", "Tax", False, "itx_ddct_amt", "A", 9, slipRow("Tax"), "")
        xmlFilingObj.AddLine("S309", "T4ANR", "Travel", False, "trvl_examt", "A", 9, slipRow("Travel"), "")
        xmlFilingObj.AddLine("S310", "T4ANR", "Income", False, "gro_incamt", "A", 9, slipRow("Income"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4A_NR_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S311", "T4ANR", "Reduction", False, "redn_auth_cd", "N", 1, slipRow("Reduction"), "")
        xmlFilingObj.AddLine("S319", "T4ANR", "ServicesCity", False, "srvc_rndr_cty_nm", "C", 28, slipRow("ServicesCity"), "")
        xmlFilingObj.AddLine("S318", "T4ANR", "ServicesProv", False, "srvc_rndr_prov_cd", "C", 2, slipRow("ServicesProv"), "")
        ' Days in Canada is left out only for the exact value "0".
        If Not (IfNull(slipRow("DaysInCanada"), "") = "0") Then xmlFilingObj.AddLine("", "T4ANR", "DaysInCanada", False, "rcpnt_pres_dy_cnt", "N", 3, slipRow("DaysInCanada"), "")
        xmlFilingObj.AddLine("", "T4ANR", "ProfName", False, "pro_nm_txt", "C", 30, slipRow("ProfName"), "")
        xmlFilingObj.AddLine("S313", "T4ANR", "countryRes", True, "tx_cntry_cd", "C", 3, slipRow("countryRes"), "")
        xmlFilingObj.AddLine("S312", "T4ANR", "IndustryClassCode", True, "nr_indst_tcd", "N", 2, slipRow("IndustryClassCode"), "")
        xmlFilingObj.AddLine("S316", "T4ANR", "RecType", True, "rcpnt_tcd", "N", 1, slipRow("RecType"), "")
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "Report type code")
        xmlFilingObj.AddLine("", "", "", True, "/T4A_NRSlip", "", 0, "xxxxx", "")
        ' Closes the slip section. No closing form tag is written here, unlike the summary
        ' writers.
        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Handles one slip tag per call. For a known tag it appends a bracketed column name to
    ''' SqlColumnsSlip and the ConvertData result to SqlValuesSlip, each followed by a comma.
    ''' Because both are appended in the same call, the column list and value list stay in matching
    ''' positions. The return value tells the caller whether the tag was recognised.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        'This sub should fill SQLColumnsSlip and SQLValuesSlip in the MyImportXML object
        'according to the following XML tag identifiers.
        Select Case TagName
            ' Every value is trimmed before ConvertData, so "  Smith " is passed as "Smith".
            Case "snm" 'LastName
                MyImportXml.SqlColumnsSlip += "[LastName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LastName", Trim(elementValue)) + ","
            Case "gvn_nm" 'FirstName
                MyImportXml.SqlColumnsSlip += "[FirstName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("FirstName", Trim(elementValue)) + ","
            Case "init" 'Initial
                MyImportXml.SqlColumnsSlip += "[Initial],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Initial", Trim(elementValue)) + ","
            Case "addr_l1_txt" 'Address1
                MyImportXml.SqlColumnsSlip += "[Address1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Address1", Trim(elementValue)) + ","
            Case "addr_l2_txt" 'Address2
                MyImportXml.SqlColumnsSlip += "[Address2],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Address2", Trim(elementValue)) + ","
            Case "cty_nm" 'City
                MyImportXml.SqlColumnsSlip += "[City],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("City", Trim(elementValue)) + ","
            Case "ste_cd" 'Prov
                MyImportXml.SqlColumnsSlip += "[Prov],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Prov", Trim(elementValue)) + ","
            Case "cntry_cd" 'Country
                MyImportXml.SqlColumnsSlip += "[Country],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Country", Trim(elementValue)) + ","
            Case "fgn_pstl_cd" 'Postal
                MyImportXml.SqlColumnsSlip += "[Postal],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Postal", Trim(elementValue)) + ","
            Case "sin" 'SIN
                MyImportXml.SqlColumnsSlip += "[SIN],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SIN", Trim(elementValue)) + ","
            Case "rcpnt_bn" 'BN 
                MyImportXml.SqlColumnsSlip += "[bn],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("bn", Trim(elementValue)) + ","
            ' fssn, the amount tags and the code tags follow the same pattern. The column name
            ' passed to ConvertData matches the bracketed column appended just before it.
            Case "fssn"
                MyImportXml.SqlColumnsSlip += "[foreignSin],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("foreignSin", Trim(elementValue)) + ","
            Case "itx_ddct_amt"
                MyImportXml.SqlColumnsSlip += "[Tax],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Tax", Trim(elementValue)) + ","
            Case "trvl_examt"
                MyImportXml.SqlColumnsSlip += "[Travel],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Travel", Trim(elementValue)) + ","
            Case "gro_incamt"
                MyImportXml.SqlColumnsSlip += "[Income],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Income", Trim(elementValue)) + ","
            Case "redn_auth_cd"
                MyImportXml.SqlColumnsSlip += "[Reduction],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Reduction", Trim(elementValue)) + ","
            Case "srvc_rndr_cty_nm"
                MyImportXml.SqlColumnsSlip += "[ServicesCity],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("ServicesCity", Trim(elementValue)) + ","
            Case "srvc_rndr_prov_cd"
                MyImportXml.SqlColumnsSlip += "[ServicesProv],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("ServicesProv", Trim(elementValue)) + ","
            Case "rcpnt_pres_dy_cnt"
                MyImportXml.SqlColumnsSlip += "[DaysInCanada],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("DaysInCanada", Trim(elementValue)) + ","
            Case "pro_nm_txt"
                MyImportXml.SqlColumnsSlip += "[ProfName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("ProfName", Trim(elementValue)) + ","
            Case "tx_cntry_cd"
                MyImportXml.SqlColumnsSlip += "[countryRes],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("countryRes", Trim(elementValue)) + ","
            Case "nr_indst_tcd"
                MyImportXml.SqlColumnsSlip += "[IndustryClassCode],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("IndustryClassCode", Trim(elementValue)) + ","
            Case "rcpnt_tcd"
                MyImportXml.SqlColumnsSlip += "[RecType],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RecType", Trim(elementValue)) + ","
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip += "[SlipStatus],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SlipStatus", Trim(elementValue)) + ","
            ' Inside a slip, l1_nm is the enterprise name line written for types "3" to "5", so it
            ' is stored in Name.
            Case "l1_nm" 'Name
                MyImportXml.SqlColumnsSlip += "[Name],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Name", Trim(elementValue)) + ","
            ' The payer "bn" written inside each slip is recognised, so True is returned, but no
            ' column or value is added.
            Case "bn"
            ' Any other tag, including the structural group names, returns False and leaves both
            ' lists unchanged.
            Case Else
                Return False
        End Select
        ' Reached for every recognised tag, including "bn", which added nothing.
        Return True
    End Function
    ''' <summary>
    ''' Handles one summary tag per call. For each stored tag it appends a "[Column]=value, "
    ''' fragment to SqlSummary. Every fragment ends with a comma and space, so the accumulated text
    ''' always ends with that separator. Returns False only for tags it does not know.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        'This sub should fill SQlSummary in the MyImportXML object, 
        'according to the following XML tag identifiers.
        Dim fieldName As String
        Dim fieldValue As String
        Dim tempString As String
        Dim pos As Integer
        Select Case TagName
            Case "cntc_nm" 'Contact'Name
                tempString = Trim(elementValue)
                ' The trimmed contact name is split at its first space. Trimming removes leading
                ' spaces, so a space can only appear after at least one other character.
                pos = InStr(tempString, " ")
                ' With no space, the first nine characters become Contactfirst and Contactlast is
                ' not touched. For example, "Alexandrina" is stored as "Alexandri".
                If pos = 0 Then
                    'No space found
                    fieldName = "[Contactfirst]"
                    fieldValue = MyImportXml.ConvertData("Contactfirst", (Left(tempString, 9))) + ", "
                    MyImportXml.SqlSummary += fieldName + "=" + fieldValue
                Else
                    'Space found
                    fieldName = "[Contactfirst]"
                    ' With a space at position pos, the first name is the text before it, limited
                    ' to nine characters. The last name is everything after it, limited to
                    ' sixteen. "Ann Lee" has pos 4, giving "Ann" and "Lee".
                    fieldValue = MyImportXml.ConvertData("Contactfirst", (Left(tempString, Math.Min((pos - 1), 9)))) + ", "
                    MyImportXml.SqlSummary += fieldName + "=" + fieldValue
                    fieldName = "[Contactlast]"
                    ' Mid keeps any further spaces, so "Ann Marie Lee" gives "Ann" as the first
                    ' name and "Marie Lee" as the last name.
                    fieldValue = MyImportXml.ConvertData("ContactLast", (Left(Mid(tempString, pos + 1), 16))) + ", "
                    MyImportXml.SqlSummary += fieldName + "=" + fieldValue
                End If
            Case "cntc_area_cd" 'Contact'Phone'Area'Code
                fieldName = "[ContactPhoneAreaCode]"
                fieldValue = MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) + ", "
                MyImportXml.SqlSummary += fieldName + "=" + fieldValue
            Case "cntc_phn_nbr" 'Contact'Phone'Number
                fieldName = "[ContactPhone]"
                fieldValue = MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) + ", "
                MyImportXml.SqlSummary += fieldName + "=" + fieldValue
            Case "cntc_extn_nbr" 'Contact'Phone'Extension
                fieldName = "[ContactPhoneExt]"
                ' Leading zeroes are stripped from the extension before conversion, so "00042" is
                ' passed on as "42".
                fieldValue = MyImportXml.ConvertData("ContactPhoneExt", ImportXml.StripLeadingZeroes(Trim(elementValue))) + ", "
                MyImportXml.SqlSummary += fieldName + "=" + fieldValue
            Case "pprtr_1_sin" 'Payer'SIN'or'BN
                fieldName = "[Sin1]"
                fieldValue = MyImportXml.ConvertData("Sin1", Trim(elementValue)) + ", "
                MyImportXml.SqlSummary += fieldName + "=" + fieldValue
            Case "pprtr_2_sin" 'Payer'SIN'or'BN
                fieldName = "[Sin2]"
                fieldValue = MyImportXml.ConvertData("Sin2", Trim(elementValue)) + ", "
                MyImportXml.SqlSummary += fieldName + "=" + fieldValue
            ' Total amounts and the year are stored in columns named as in the summary writer, so
            ' a value exported and imported again lands in the same column.
            Case "tot_gro_incamt"
                fieldName = "[Income]"
                fieldValue = MyImportXml.ConvertData("Income", Trim(elementValue)) + ", "
                MyImportXml.SqlSummary += fieldName + "=" + fieldValue
            Case "tot_itx_ddct_amt"
                fieldName = "[Tax]"
                fieldValue = MyImportXml.ConvertData("Tax", Trim(elementValue)) + ", "
                MyImportXml.SqlSummary += fieldName + "=" + fieldValue
            Case "tot_trvl_examt"
                fieldName = "[Travel]"
                fieldValue = MyImportXml.ConvertData("Travel", Trim(elementValue)) + ", "
                MyImportXml.SqlSummary += fieldName + "=" + fieldValue
            Case "tx_yr"
                fieldName = "[Year]"
                fieldValue = MyImportXml.ConvertData("Year", Trim(elementValue)) + ", "
                MyImportXml.SqlSummary += fieldName + "=" + fieldValue
            ' The report type tag is accepted, so True is returned, but nothing is added to
            ' SqlSummary. The slip count tag is not listed and falls through to False.
            Case "rpt_tcd"
            Case Else
                ' Unrecognised tags return False without changing SqlSummary.
                Return False 'Tag not recognized
        End Select
        ' Reached for every recognised tag, including rpt_tcd.
        Return True
    End Function
End Class
