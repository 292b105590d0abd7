''' <summary>
''' Maps the program's T4RSP slip and summary rows to and from the filing XML in both directions. On
''' export, MMSum and MMSup choose a writer from Common.Globals.XMLYEAR. Each writer brackets its
''' output with XMLSlipLine.StartSection and EndSection and emits a fixed sequence of
''' xmlFilingObj.AddLine calls, one per element or opening/closing tag. On import, ImportSlipXml and
''' ImportSumXml take one XML tag and its text at a time and append a column/value fragment to the
''' shared ImportXml object. For a field to survive a round trip, the tag names in the writers and
''' the importers must stay in step. YearFieldName, MessageIndex and GetPattern are lookup tables
''' keyed by form, message key and field.
''' </summary>
Public Class T4RSP_Code
    ''' <summary>
    ''' Returns "Year" only when formName is exactly "T4RSP" and formType is "SLIP" or "SUM"; every
    ''' other pair, including different letter case such as "t4rsp", returns an empty string,
    ''' because Select Case on strings here is case-sensitive.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "T4RSP"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case "SUM"
                Select Case formName
                    Case "T4RSP"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Turns the message keys used as the first AddLine argument in the writers below (M0xx for
    ''' summary lines, S0xx for slip lines) into readable field descriptions. Matching is exact and
    ''' case-sensitive, and an unknown key yields an empty string, as does M000. M001 and M051 both
    ''' map to "report type code".
    ''' </summary>
    Public Shared Function MessageIndex(ByVal key As String) As String
        Select Case key
            Case "S050"
                Return "recipient city"
            Case "S051"
                Return "recipient province or territory code"
            Case "S052"
                Return "recipient postal code"
            Case "S053"
                Return "recipient social insurance number"
            Case "S054"
                Return "contract number"
            Case "S055"
                Return "business number"
            Case "S056"
                Return "contributor spouse or common-law partner"
            Case "S057"
                Return "spouse's or common-law partner's SIN"
            ' M000 is listed but maps to the same empty string as an unknown key, so callers
            ' cannot tell it apart from a missing entry.
            Case "M000"
                Return ""
            Case "M001"
                Return "report type code"
            Case "M002"
                Return "account number in summary"
            Case "M003"
                Return "payer name line 1"
            Case "M004"
                Return "payer name line 2"
            Case "M005"
                Return "employer 'care of' line"
            Case "M006"
                Return "payer address line 1"
            Case "M007"
                Return "payer address line 2"
            Case "M008"
                Return "payer city"
            Case "M009"
                Return "payer province code"
            Case "M010"
                Return "payer country code"
            Case "M011"
                Return "payer postal code"
            Case "M012"
                Return "contact name"
            Case "M013"
                Return "contact phone area code in summary"
            Case "M014"
                Return "contact phone number in summary"
            Case "M050"
                Return "contact phone extension in summary"
            Case "M051"
                Return "report type code"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Instance method, unlike the two lookups above. It returns the name of the type pattern for a
    ''' field on either the slip form "T4RSP" or the summary form "T4RSPSUM", and an empty string
    ''' for any form or field not listed. For example, ("spousessin", "t4rsp") becomes "sinType_0",
    ''' while ("SIN", "T4RSPSUM") falls through to "".
    ''' </summary>
    Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim ReturnVal As String = ""
        ' Both inputs are uppercased before matching, so lookups here ignore case, unlike
        ' YearFieldName and MessageIndex. A Nothing argument would throw at ToUpper.
        field = field.ToUpper
        formName = formName.ToUpper

        Select Case formName
            Case "T4RSP"

                Select Case field
                    Case "NAME"
                        ReturnVal = "NameType"
                    Case "ADDRESS1"
                        ReturnVal = "char30Type_0"
                    Case "ADDRESS2"
                        ReturnVal = "char30Type_0"
                    Case "CITY"
                        ReturnVal = "char28Type_0"
                    Case "PROV"
                        ReturnVal = "provinceStateType_0"
                    Case "COUNTRY"
                        ReturnVal = "countryType_0"
                    Case "POSTAL"
                        ReturnVal = "pcType_0"

                    Case "SIN"
                        ReturnVal = "sinType"
                    ' The recipient SIN and the spouse SIN map to different pattern names,
                    ' "sinType" and "sinType_0", so the two are not interchangeable in this table.
                    Case "SPOUSESSIN"
                        ReturnVal = "sinType_0"
                    Case "CONTRACT"
                        ReturnVal = "char12Type"
                    Case "YEAR"
                        ReturnVal = "yearType"
                End Select
            Case "T4RSPSUM"
                Select Case field
                    Case "CONTACTNAMETOPRINT"
                        ReturnVal = "char22Type"
                    Case "CONTACTPHONEAREACODE"
                        ReturnVal = "numeric3Type"
                    Case "CONTACTPHONE"
                        ReturnVal = "phoneType"
                    Case "CONTACTPHONEEXT"
                        ReturnVal = "int5Type_0"
                    Case "YEAR"
                        ReturnVal = "yearType"

                End Select
        End Select
        ' ReturnVal starts as an empty string and is assigned at most once, so any combination not
        ' listed returns "".
        Return ReturnVal
    End Function

    ''' <summary>
    ''' Chooses the summary writer from the global XMLYEAR string: "10" calls MMSum10 and "11" calls
    ''' MMSum11. For any other value, including Nothing, no case matches, nothing is written and no
    ''' error is raised. New filing years need a new case here and in MMSup.
    ''' </summary>
    Public Sub MMSum(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        Select Case Common.Globals.XMLYEAR
            Case "10"
                MMSum10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSum11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub

    ''' <summary>
    ''' Writes one T4RSPSummary element. The order is: business number, payer name group, an
    ''' optional payer address group, the contact group, tax year, slip count, report type, and then
    ''' the totals group. The body is line-for-line the same as MMSum11. Keep the order of AddLine
    ''' calls, because each call appends in sequence and the opening and closing tag lines must nest
    ''' correctly.
    ''' </summary>
    Public Sub MMSum10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' Opens a section keyed by the company name and number plus the summary row's T4RSPSUM_ID.
        ' The recipient name and SIN arguments are empty because a summary has no recipient.
        ' EndSection further down must be reached to close it.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T4RSPSummary", "", summaryRow("T4RSPSUM_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4RSPSummary", , , "xxxxx", "")
        ' The company's accountno is passed through UnFormatSIN before being written as the bn
        ' element, with a width of 15.
        xmlFilingObj.AddLine("M002", "COMPANY", "AccountNo", True, "bn", "C", 15, Common.Globals.UnFormatSIN(companyRow("accountno")), "") 'bn 
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", , , "xxxxx", "")
        xmlFilingObj.AddLine("M003", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M004", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M005", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", , , "xxxxx", "")

        ' The PAYR_ADDR group is emitted only if at least one of Address1, Address2, City, Prov,
        ' Country or Postal is non-blank. Each field is passed through IfNull with an empty
        ' default and then trimmed. If all six are blank, the whole group, including its opening
        ' and closing tags, is skipped rather than written empty.
        If Not (Trim(Common.Globals.IfNull(companyRow("Address1"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Address2"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("City"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Prov"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Country"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", , , "xxxxx", "")
            xmlFilingObj.AddLine("M006", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M007", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M008", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "x")
            xmlFilingObj.AddLine("M009", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M010", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            ' Every space is removed from the postal code, not just outer ones, so "A1A 1A1" is
            ' written as "A1A1A1" within the 10-character width.
            xmlFilingObj.AddLine("M011", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", , , "xxxxx", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "CNTC", , , "xxxxx", "")
        ' The contact name is trimmed, and IfNull supplies an empty default. On import,
        ' ImportSumXml splits this single element back into first and last name columns.
        xmlFilingObj.AddLine("M012", "T4RSPSUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(Common.Globals.IfNull(summaryRow("ContactNameToPrint"), "")), "")
        xmlFilingObj.AddLine("M013", "T4RSPSUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, Common.Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M014", "T4RSPSUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, Common.Globals.FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M050", "T4RSPSUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("ContactPhoneExt"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", , , "xxxxx", "")
        ' The tax year comes from the summary row, but the slip count comes from the numberOfSlips
        ' argument, not from any column. The caller therefore decides what the count covers.
        xmlFilingObj.AddLine("", "", "", True, "tx_yr", "N", 4, summaryRow("Year"), "Taxation year")
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, numberOfSlips, "Total # slips")
        ' The report type code is "O" only when the current user's _MagDataType is exactly "O";
        ' any other value, including lowercase "o", is written as "A". Slip lines write their own
        ' code from SlipStatus instead.
        xmlFilingObj.AddLine("M051", "T4RSPSUM", "MagDataType", True, "rpt_tcd", "C", 1, IIf(BTObjects.objUser._MagDataType = "O", "O", "A"))

        ' Each summary total is written with a width of 13, compared with 9 for the matching
        ' per-slip amounts in MMSup. All twelve are marked False, unlike the tag lines around
        ' them, which are True. ImportSumXml maps each of these tag names back to the same column.
        xmlFilingObj.AddLine("", "", "", True, "T4RSP_TAMT", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "Annuity", False, "tot_annty_pay_amt", "A", 13, summaryRow("Annuity"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "RefundPremiums", False, "tot_sps_rfnd_amt", "A", 13, summaryRow("RefundPremiums"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "RefundExcess", False, "tot_rfnd_excs_amt", "A", 13, summaryRow("RefundExcess"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "Commutation", False, "tot_wdrw_pay_amt", "A", 13, summaryRow("Commutation"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "Deregistration", False, "tot_deem_drgst_amt", "A", 13, summaryRow("Deregistration"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "OtherIncome", False, "totr_inc_dedn_amt", "A", 13, summaryRow("OtherIncome"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "IncomeTax", False, "tot_itx_ddct_amt", "A", 13, summaryRow("IncomeTax"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "Death", False, "tot_deem_dth_amt", "A", 13, summaryRow("Death"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "TaxPaid", False, "tot_tx_pay_amt", "A", 13, summaryRow("TaxPaid"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "LLPWithdrawal", False, "tot_llp_wdrw_amt", "A", 13, summaryRow("LLPWithdrawal"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "HBPWithdrawal", False, "tot_hbp_wdrw_amt", "A", 13, summaryRow("HBPWithdrawal"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "Transfers", False, "tot_mrrg_tramt", "A", 13, summaryRow("Transfers"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RSP_TAMT", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RSPSummary", , , "xxxxx", "")
        ' The section is closed after the summary's closing tag, so everything from StartSection
        ' to here is attributed to this summary row.
        XMLSlipLine.EndSection()
        ' Closes the outer T4RSP element, which none of the methods shown here open. Anything
        ' written to the filing after this call lands outside that element, so the summary has to
        ' be the last T4RSP output for a filing.
        xmlFilingObj.AddLine("", "", "", True, "/T4RSP", , , "xxxxx", "")
    End Sub

    ''' <summary>
    ''' Writes the summary for XMLYEAR "11". Its sequence of AddLine calls, tags, widths and values
    ''' is the same as MMSum10, so a change to the summary layout has to be made in both methods to
    ''' keep the two years alike.
    ''' </summary>
    Public Sub MMSum11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T4RSPSummary", "", summaryRow("T4RSPSUM_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4RSPSummary", , , "xxxxx", "")
        xmlFilingObj.AddLine("M002", "COMPANY", "AccountNo", True, "bn", "C", 15, Common.Globals.UnFormatSIN(companyRow("accountno")), "") 'bn 
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", , , "xxxxx", "")
        xmlFilingObj.AddLine("M003", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M004", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M005", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", , , "xxxxx", "")

        If Not (Trim(Common.Globals.IfNull(companyRow("Address1"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Address2"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("City"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Prov"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Country"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", , , "xxxxx", "")
            xmlFilingObj.AddLine("M006", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M007", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M008", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "x")
            xmlFilingObj.AddLine("M009", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M010", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            xmlFilingObj.AddLine("M011", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", , , "xxxxx", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "CNTC", , , "xxxxx", "")
        xmlFilingObj.AddLine("M012", "T4RSPSUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(Common.Globals.IfNull(summaryRow("ContactNameToPrint"), "")), "")
        xmlFilingObj.AddLine("M013", "T4RSPSUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, Common.Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M014", "T4RSPSUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, Common.Globals.FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M050", "T4RSPSUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("ContactPhoneExt"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "tx_yr", "N", 4, summaryRow("Year"), "Taxation year")
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, numberOfSlips, "Total # slips")
        xmlFilingObj.AddLine("M051", "T4RSPSUM", "MagDataType", True, "rpt_tcd", "C", 1, IIf(BTObjects.objUser._MagDataType = "O", "O", "A"))

        xmlFilingObj.AddLine("", "", "", True, "T4RSP_TAMT", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "Annuity", False, "tot_annty_pay_amt", "A", 13, summaryRow("Annuity"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "RefundPremiums", False, "tot_sps_rfnd_amt", "A", 13, summaryRow("RefundPremiums"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "RefundExcess", False, "tot_rfnd_excs_amt", "A", 13, summaryRow("RefundExcess"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "Commutation", False, "tot_wdrw_pay_amt", "A", 13, summaryRow("Commutation"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "Deregistration", False, "tot_deem_drgst_amt", "A", 13, summaryRow("Deregistration"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "OtherIncome", False, "totr_inc_dedn_amt", "A", 13, summaryRow("OtherIncome"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "IncomeTax", False, "tot_itx_ddct_amt", "A", 13, summaryRow("IncomeTax"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "Death", False, "tot_deem_dth_amt", "A", 13, summaryRow("Death"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "TaxPaid", False, "tot_tx_pay_amt", "A", 13, summaryRow("TaxPaid"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "LLPWithdrawal", False, "tot_llp_wdrw_amt", "A", 13, summaryRow("LLPWithdrawal"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "HBPWithdrawal", False, "tot_hbp_wdrw_amt", "A", 13, summaryRow("HBPWithdrawal"), "")
        xmlFilingObj.AddLine("", "T4RSPSUM", "Transfers", False, "tot_mrrg_tramt", "A", 13, summaryRow("Transfers"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RSP_TAMT", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RSPSummary", , , "xxxxx", "")
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T4RSP", , , "xxxxx", "")
    End Sub

    ''' <summary>
    ''' Chooses the slip writer from XMLYEAR, in the same way as MMSum. Only "10" and "11" write
    ''' anything, and any other value silently produces no slip.
    ''' </summary>
    Public Sub MMSup(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        Select Case Common.Globals.XMLYEAR
            Case "10"
                MMSup10(xmlFilingObj, slipRow, companyRow)
            Case "11"
                MMSup11(xmlFilingObj, slipRow, companyRow)
        End Select
    End Sub

    ''' <summary>
    ''' Writes one T4RSPSlip element from a slip row. The order is: recipient name group, an
    ''' optional recipient address group, SIN, contract number, the payer's business number from
    ''' companyRow, the spouse-contributor indicator, spouse SIN, report type, and the amounts
    ''' group. Unlike the summary writer, it does not close the outer T4RSP element, so any number
    ''' of slips can be written before the summary. The body matches MMSup11.
    ''' </summary>
    Public Sub MMSup10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        ' Opens a section for this slip, keyed by the company name and number, the recipient's
        ' Name1ToPrint, the SIN (an empty default through IfNull) and the row's T4RSP_ID, so
        ' output can be tied back to the slip row.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T4RSPSlip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("T4RSP_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4RSPSlip", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", , , "xxxxx", "")
        ' The recipient name is written from three separate columns with widths of 20, 12 and 1.
        ' Only the last-name line is marked True.
        xmlFilingObj.AddLine("", "", "", True, "snm", "C", 20, slipRow("LastName"), "Recipient last name")
        xmlFilingObj.AddLine("", "", "", False, "gvn_nm", "C", 12, slipRow("FirstName"), "Recipient first name")
        xmlFilingObj.AddLine("", "", "", False, "init", "C", 1, slipRow("Initial"), "")
        xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", , , "xxxxx", "")
        ' As in the summary, the RCPNT_ADDR group is written only when at least one of the six
        ' address fields is non-blank after IfNull and Trim. Otherwise the whole group is omitted.
        If Not (Trim(Common.Globals.IfNull(slipRow("Address1"), "")) = "" And Trim(Common.Globals.IfNull(slipRow("Address2"), "")) = "" And Trim(Common.Globals.IfNull(slipRow("City"), "")) = "" And Trim(Common.Globals.IfNull(slipRow("Prov"), "")) = "" And Trim(Common.Globals.IfNull(slipRow("Country"), "")) = "" And Trim(Common.Globals.IfNull(slipRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "T4RSP", "", True, "RCPNT_ADDR", , , "xxxxx", "")
            xmlFilingObj.AddLine("", "T4RSP", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T4RSP", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S050", "T4RSP", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S051", "T4RSP", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("", "T4RSP", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("S052", "T4RSP", "Postal", False, "pstl_cd", "C", 10, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", , , "xxxxx", "")
        End If
        ' A blank or null SIN is written as nine zeros with type "C". A present SIN is passed
        ' through unchanged with type "N", so a value containing separators reaches AddLine as it
        ' is.
        If Trim(Common.Globals.IfNull(slipRow("SIN"), "")) = "" Then
            xmlFilingObj.AddLine("S053", "T4RSP", "sin", True, "sin", "C", 9, "000000000")
        Else
            xmlFilingObj.AddLine("S053", "T4RSP", "sin", True, "sin", "N", 9, slipRow("SIN"))
        End If
        xmlFilingObj.AddLine("S054", "T4RSP", "Contract", True, "ctrct_nbr", "C", 12, slipRow("Contract"), "") 'contract
        xmlFilingObj.AddLine("S055", "COMPANY", "AccountNo", True, "bn", "C", 15, Common.Globals.UnFormatSIN(companyRow("accountno"))) ' bn
        ' A true ContributorSpouse value becomes 2 and false becomes 1. ImportSlipXml reverses
        ' this: 2 becomes 1 and anything else becomes 0.
        xmlFilingObj.AddLine("S056", "T4RSP", "ContributorSpouse", True, "sps_cntrb_ind", "N", 1, IIf(slipRow("ContributorSpouse"), 2, 1)) 'sps cont_ind

        ' The spouse SIN follows the same rule as the recipient SIN: blank or null gives nine
        ' zeros as "C", otherwise the raw column value goes out as "N".
        If Trim(Common.Globals.IfNull(slipRow("SpousesSIN"), "")) = "" Then
            xmlFilingObj.AddLine("S057", "T4RSP", "SpousesSin", True, "sps_sin", "C", 9, "000000000")
        Else
            xmlFilingObj.AddLine("S057", "T4RSP", "SpousesSin", True, "sps_sin", "N", 9, slipRow("SpousesSIN"))
        End If
        ' The slip's report type is the SlipStatus column uppercased, so "o" is written as "O". It
        ' is not taken from the user setting that the summary uses.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "")
        ' Twelve slip amounts follow, each with a width of 9 and marked False. Their order differs
        ' slightly from the summary totals (Death comes before Deregistration here), and the tag
        ' names differ from the summary's tot_ names. ImportSlipXml must list these exact tags.
        xmlFilingObj.AddLine("", "", "", True, "T4RSP_AMT", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "T4RSP", "Annuity", False, "annty_pay_amt", "A", 9, slipRow("Annuity"), "")
        xmlFilingObj.AddLine("", "T4RSP", "RefundPremiums", False, "rfnd_prem_amt", "A", 9, slipRow("RefundPremiums"), "")
        xmlFilingObj.AddLine("", "T4RSP", "RefundExcess", False, "rfnd_excs_amt", "A", 9, slipRow("RefundExcess"), "")
        xmlFilingObj.AddLine("", "T4RSP", "Commutation", False, "wdrw_pay_amt", "A", 9, slipRow("Commutation"), "")
        xmlFilingObj.AddLine("", "T4RSP", "Death", False, "deem_rcpt_dth_amt", "A", 9, slipRow("Death"), "")
        xmlFilingObj.AddLine("", "T4RSP", "Deregistration", False, "deem_drgst_amt", "A", 9, slipRow("Deregistration"), "")
        xmlFilingObj.AddLine("", "T4RSP", "OtherIncome", False, "oth_inc_dedn_amt", "A", 9, slipRow("OtherIncome"), "")
        xmlFilingObj.AddLine("", "T4RSP", "IncomeTax", False, "tx_ddct_amt", "A", 9, slipRow("IncomeTax"), "")
        xmlFilingObj.AddLine("", "T4RSP", "TaxPaid", False, "tx_pay_amt", "A", 9, slipRow("TaxPaid"), "")
        xmlFilingObj.AddLine("", "T4RSP", "LLPWithdrawal", False, "llp_wdrw_amt", "A", 9, slipRow("LLPWithdrawal"), "")
        xmlFilingObj.AddLine("", "T4RSP", "HBPWithdrawal", False, "hbp_rrsp_wdrw_amt", "A", 9, slipRow("HBPWithdrawal"), "")
        xmlFilingObj.AddLine("", "T4RSP", "Transfers", False, "mrrg_bkdn_tramt", "A", 9, slipRow("Transfers"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RSP_AMT", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RSPSlip", , , "xxxxx", "")
        ' Only the section is closed here. The outer T4RSP element stays open for further slips
        ' and is closed by the summary writer.
        XMLSlipLine.EndSection()
    End Sub

    ''' <summary>
    ''' Writes a slip for XMLYEAR "11". Its output is the same as MMSup10, so a change to the slip
    ''' layout has to be made in both.
    ''' </summary>
    Public Sub MMSup11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T4RSPSlip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("T4RSP_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4RSPSlip", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "snm", "C", 20, slipRow("LastName"), "Recipient last name")
        xmlFilingObj.AddLine("", "", "", False, "gvn_nm", "C", 12, slipRow("FirstName"), "Recipient first name")
        xmlFilingObj.AddLine("", "", "", False, "init", "C", 1, slipRow("Initial"), "")
        xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", , , "xxxxx", "")
        If Not (Trim(Common.Globals.IfNull(slipRow("Address1"), "")) = "" And Trim(Common.Globals.IfNull(slipRow("Address2"), "")) = "" And Trim(Common.Globals.IfNull(slipRow("City"), "")) = "" And Trim(Common.Globals.IfNull(slipRow("Prov"), "")) = "" And Trim(Common.Globals.IfNull(slipRow("Country"), "")) = "" And Trim(Common.Globals.IfNull(slipRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "T4RSP", "", True, "RCPNT_ADDR", , , "xxxxx", "")
            xmlFilingObj.AddLine("", "T4RSP", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T4RSP", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S050", "T4RSP", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S051", "T4RSP", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("", "T4RSP", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("S052", "T4RSP", "Postal", False, "pstl_cd", "C", 10, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", , , "xxxxx", "")
        End If
        If Trim(Common.Globals.IfNull(slipRow("SIN"), "")) = "" Then
            xmlFilingObj.AddLine("S053", "T4RSP", "sin", True, "sin", "C", 9, "000000000")
        Else
            xmlFilingObj.AddLine("S053", "T4RSP", "sin", True, "sin", "N", 9, slipRow("SIN"))
        End If
        xmlFilingObj.AddLine("S054", "T4RSP", "Contract", True, "ctrct_nbr", "C", 12, slipRow("Contract"), "") 'contract
        xmlFilingObj.AddLine("S055", "COMPANY", "AccountNo", True, "bn", "C", 15, Common.Globals.UnFormatSIN(companyRow("accountno"))) ' bn
        xmlFilingObj.AddLine("S056", "T4RSP", "ContributorSpouse", True, "sps_cntrb_ind", "N", 1, IIf(slipRow("ContributorSpouse"), 2, 1)) 'sps cont_ind
        If Trim(Common.Globals.IfNull(slipRow("SpousesSIN"), "")) = "" Then
            xmlFilingObj.AddLine("S057", "T4RSP", "SpousesSin", True, "sps_sin", "C", 9, "000000000")
        Else
            xmlFilingObj.AddLine("S057", "T4RSP", "SpousesSin", True, "sps_sin", "N", 9, slipRow("SpousesSIN"))
        End If
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "")
        xmlFilingObj.AddLine("", "", "", True, "T4RSP_AMT", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "T4RSP", "Annuity", False, "annty_pay_amt", "A", 9, slipRow("Annuity"), "")
        xmlFilingObj.AddLine("", "T4RSP", "RefundPremiums", False, "rfnd_prem_amt", "A", 9, slipRow("RefundPremiums"), "")
        xmlFilingObj.AddLine("", "T4RSP", "RefundExcess", False, "rfnd_excs_amt", "A", 9, slipRow("RefundExcess"), "")
        xmlFilingObj.AddLine("", "T4RSP", "Commutation", False, "wdrw_pay_amt", "A", 9, slipRow("Commutation"), "")
        xmlFilingObj.AddLine("", "T4RSP", "Death", False, "deem_rcpt_dth_amt", "A", 9, slipRow("Death"), "")
        xmlFilingObj.AddLine("", "T4RSP", "Deregistration", False, "deem_drgst_amt", "A", 9, slipRow("Deregistration"), "")
        xmlFilingObj.AddLine("", "T4RSP", "OtherIncome", False, "oth_inc_dedn_amt", "A", 9, slipRow("OtherIncome"), "")
        xmlFilingObj.AddLine("", "T4RSP", "IncomeTax", False, "tx_ddct_amt", "A", 9, slipRow("IncomeTax"), "")
        xmlFilingObj.AddLine("", "T4RSP", "TaxPaid", False, "tx_pay_amt", "A", 9, slipRow("TaxPaid"), "")
        xmlFilingObj.AddLine("", "T4RSP", "LLPWithdrawal", False, "llp_wdrw_amt", "A", 9, slipRow("LLPWithdrawal"), "")
        xmlFilingObj.AddLine("", "T4RSP", "HBPWithdrawal", False, "hbp_rrsp_wdrw_amt", "A", 9, slipRow("HBPWithdrawal"), "")
        xmlFilingObj.AddLine("", "T4RSP", "Transfers", False, "mrrg_bkdn_tramt", "A", 9, slipRow("Transfers"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RSP_AMT", , , "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RSPSlip", , , "xxxxx", "")
        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Handles one imported slip element. It appends a bracketed column name to SqlColumnsSlip and
    ''' the converted value to SqlValuesSlip, each followed by a comma, so the two lists grow in
    ''' step and keep the same order. It returns True for every tag it recognises, including "bn",
    ''' which adds nothing. For any other tag it returns False and leaves both lists untouched.
    ''' Values are trimmed before ConvertData.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName
            Case "rpt_tcd"
                ' The slip's report type code is stored in the SlipStatus column, reversing the
                ' UCase(SlipStatus) that MMSup writes.
                MyImportXml.SqlColumnsSlip += "[SlipStatus],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SlipStatus", Trim(elementValue)) & ","
            Case "snm" 'Recipient last name   
                MyImportXml.SqlColumnsSlip += "[LastName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","
            Case "gvn_nm" 'Recipient first name
                MyImportXml.SqlColumnsSlip += "[FirstName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","
            Case "init"
                MyImportXml.SqlColumnsSlip += "[Initial],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Initial", Trim(elementValue)) & ","
            Case "addr_l1_txt"
                MyImportXml.SqlColumnsSlip += "[Address1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Address1", Trim(elementValue)) & ","
            Case "addr_l2_txt"
                MyImportXml.SqlColumnsSlip += "[Address2],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Address2", Trim(elementValue)) & ","
            Case "cty_nm"
                MyImportXml.SqlColumnsSlip += "[City],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("City", Trim(elementValue)) & ","
            Case "prov_cd"
                MyImportXml.SqlColumnsSlip += "[Prov],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Prov", Trim(elementValue)) & ","
            Case "cntry_cd"
                MyImportXml.SqlColumnsSlip += "[Country],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Country", Trim(elementValue)) & ","
            Case "pstl_cd"
                MyImportXml.SqlColumnsSlip += "[Postal],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","
            Case "sin" 'Recipient sin num
                MyImportXml.SqlColumnsSlip += "[SIN],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
            Case "ctrct_nbr" 'contract
                MyImportXml.SqlColumnsSlip += "[Contract],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Contract", Trim(elementValue)) & ","
            ' The business number is recognised so that the method returns True, but no column is
            ' added for it.
            Case "bn" 'company number   
                Exit Select
            ' Maps the exported indicator back to a flag: "2" becomes 1 and any other value, such
            ' as "1", becomes 0. The comparison is between a string and the number 2, so a
            ' non-numeric value would fail to convert here before anything is appended.
            Case "sps_cntrb_ind"
                If elementValue = 2 Then
                    elementValue = 1
                Else
                    elementValue = 0
                End If
                MyImportXml.SqlColumnsSlip += "[ContributorSpouse],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("ContributorSpouse", Trim(elementValue)) & ","
            Case "sps_sin" 'SpousesSin
                MyImportXml.SqlColumnsSlip += "[SpousesSin],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SpousesSin", Trim(elementValue)) & ","
            ' The slip amounts are passed to ConvertData after trimming only. Unlike the summary
            ' totals in ImportSumXml, they do not go through StripLeadingZeroes.
            Case "annty_pay_amt"
                MyImportXml.SqlColumnsSlip += "[Annuity],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Annuity", Trim(elementValue)) & ","
            Case "rfnd_prem_amt"
                MyImportXml.SqlColumnsSlip += "[RefundPremiums],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RefundPremiums", Trim(elementValue)) & ","
            Case "rfnd_excs_amt"
                MyImportXml.SqlColumnsSlip += "[RefundExcess],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RefundExcess", Trim(elementValue)) & ","
            Case "wdrw_pay_amt"
                MyImportXml.SqlColumnsSlip += "[Commutation],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Commutation", Trim(elementValue)) & ","
            Case "deem_rcpt_dth_amt"
                MyImportXml.SqlColumnsSlip += "[Death],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Death", Trim(elementValue)) & ","
            Case "deem_drgst_amt"
                MyImportXml.SqlColumnsSlip += "[Deregistration],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Deregistration", Trim(elementValue)) & ","
            Case "oth_inc_dedn_amt"
                MyImportXml.SqlColumnsSlip += "[OtherIncome],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("OtherIncome", Trim(elementValue)) & ","
            Case "tx_ddct_amt"
                MyImportXml.SqlColumnsSlip += "[IncomeTax],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("IncomeTax", Trim(elementValue)) & ","
            Case "tx_pay_amt"
                MyImportXml.SqlColumnsSlip += "[TaxPaid],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("TaxPaid", Trim(elementValue)) & ","
            Case "llp_wdrw_amt"
                MyImportXml.SqlColumnsSlip += "[LLPWithdrawal],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LLPWithdrawal", Trim(elementValue)) & ","
            Case "hbp_rrsp_wdrw_amt"
                MyImportXml.SqlColumnsSlip += "[HBPWithdrawal],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("HBPWithdrawal", Trim(elementValue)) & ","
            Case "mrrg_bkdn_tramt"
                MyImportXml.SqlColumnsSlip += "[Transfers],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Transfers", Trim(elementValue)) & ","
            ' Unrecognised tags return False without changing either list, so no stray comma is
            ' added.
            Case Else
                Return False
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Handles one imported summary element. It appends a "[Column]=value, " fragment to
    ''' SqlSummary, so each recognised tag contributes one assignment, or two for cntc_nm. It
    ''' returns True for recognised tags, including "rpt_tcd", which adds nothing, and False for
    ''' anything else, which leaves SqlSummary unchanged.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Dim strFindLength As String
        Dim intSpace As Integer
        Select Case TagName
            Case "cntc_nm"
                ' The contact name is trimmed so that a leading space cannot make InStr find a
                ' split at position 1. Spaces between words are not collapsed, so "Ann  Lee"
                ' leaves a leading space on the last name.
                strFindLength = Trim(elementValue) 'do not allow leading spaces
                intSpace = InStr(strFindLength, " ")

                ' With no space, the whole name goes to Contactfirst, cut to 9 characters, and
                ' Contactlast is not set. For example, "Alexandrina" becomes "Alexandri".
                If intSpace = 0 Then
                    MyImportXml.SqlSummary += "[Contactfirst]" & "=" & MyImportXml.ConvertData("Contactfirst", Left(strFindLength, 9)) & ", "
                Else
                    ' The first name is everything before the first space, capped at 9 characters
                    ' by Math.Min. For "Christopher Lee", InStr gives 12, so Left takes
                    ' Math.Min(11, 9) = 9 characters, giving "Christoph".
                    MyImportXml.SqlSummary += "[Contactfirst]" & "=" & MyImportXml.ConvertData("Contactfirst", Left(strFindLength, Math.Min(intSpace - 1, 9))) & ", "
                    ' The last name is everything after the first space, capped at 16 characters.
                    ' For "John Smith", intSpace is 5, Mid starts at 6 and gives "Smith".
                    MyImportXml.SqlSummary += "[Contactlast]" & "=" & MyImportXml.ConvertData("ContactLast", Left(Mid(strFindLength, intSpace + 1), 16)) & ", "
                End If
            Case "cntc_area_cd"
                MyImportXml.SqlSummary += "[ContactPhoneAreaCode]" & "=" & MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) & ", "
            Case "cntc_phn_nbr"
                MyImportXml.SqlSummary += "[ContactPhone]" & "=" & MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) & ", "
            Case "cntc_extn_nbr"
                ' The extension has its leading zeroes stripped before conversion, while the area
                ' code and phone number above are only trimmed.
                MyImportXml.SqlSummary += "[ContactPhoneExt]" & "=" & MyImportXml.ConvertData("ContactPhoneExt", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tx_yr"
                MyImportXml.SqlSummary += "[Year]" & "=" & MyImportXml.ConvertData("Year", Trim(elementValue)) & ", "
            Case "tot_annty_pay_amt"
                ' Every summary total goes through Trim and then StripLeadingZeroes before
                ' ConvertData. The tag names here must match the tot_ names that MMSum writes.
                MyImportXml.SqlSummary += "[Annuity]" & "=" & MyImportXml.ConvertData("Annuity", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tot_sps_rfnd_amt"
                MyImportXml.SqlSummary += "[RefundPremiums]" & "=" & MyImportXml.ConvertData("RefundPremiums", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tot_rfnd_excs_amt"
                MyImportXml.SqlSummary += "[RefundExcess]" & "=" & MyImportXml.ConvertData("RefundExcess", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tot_wdrw_pay_amt"
                MyImportXml.SqlSummary += "[Commutation]" & "=" & MyImportXml.ConvertData("Commutation", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tot_deem_drgst_amt"
                MyImportXml.SqlSummary += "[Deregistration]" & "=" & MyImportXml.ConvertData("Deregistration", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "totr_inc_dedn_amt"
                MyImportXml.SqlSummary += "[OtherIncome]" & "=" & MyImportXml.ConvertData("OtherIncome", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tot_itx_ddct_amt"
                MyImportXml.SqlSummary += "[IncomeTax]" & "=" & MyImportXml.ConvertData("IncomeTax", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tot_deem_dth_amt"
                MyImportXml.SqlSummary += "[Death]" & "=" & MyImportXml.ConvertData("Death", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tot_tx_pay_amt"
                MyImportXml.SqlSummary += "[TaxPaid]" & "=" & MyImportXml.ConvertData("TaxPaid", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tot_llp_wdrw_amt"
                MyImportXml.SqlSummary += "[LLPWithdrawal]" & "=" & MyImportXml.ConvertData("LLPWithdrawal", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tot_hbp_wdrw_amt"
                MyImportXml.SqlSummary += "[HBPWithdrawal]" & "=" & MyImportXml.ConvertData("HBPWithdrawal", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
            Case "tot_mrrg_tramt"
                MyImportXml.SqlSummary += "[Transfers]" & "=" & MyImportXml.ConvertData("Transfers", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "

            ' The summary report type tag is accepted and the method returns True, but nothing is
            ' added to SqlSummary for it.
            Case "rpt_tcd"

            ' Any other tag returns False, so the caller can tell that the tag was not handled
            ' here.
            Case Else
                Return False
        End Select

        Return True
    End Function
End Class
