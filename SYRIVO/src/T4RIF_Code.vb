' Maps T4RIF slip and summary records to and from XML filing lines. On export, MMSum and MMSup
' choose a year-specific writer from Common.Globals.XMLYEAR. Each writer opens a section on
' XMLSlipLine, appends an ordered run of opening tags, field lines and closing tags to the
' XmlFiling object, and then ends the section. On import, ImportSlipXml and ImportSumXml are
' called once per XML element and grow SQL text held on the shared ImportXml object, returning
' False for tags they don't map. YearFieldName and GetPattern are lookup tables keyed by form name
' and field name.
Imports Common

''' <summary>
''' Holds no fields. GetPattern and the MMSum/MMSup writers are instance methods, while
''' YearFieldName and both import methods are Shared and work only through their arguments.
''' </summary>
Public Class T4RIF_Code
    ''' <summary>
    ''' Matching here is exact and case-sensitive, unlike GetPattern. Only formName "T4RIF" gives
    ''' "Year", and it does so for formType "SLIP" and also for "SUM". Every other combination
    ''' returns an empty string, including formName "T4RIFSUM" or formType "sum".
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "T4RIF"
                        Return "Year"
                    Case Else
                        Return ""
                End Select

            Case "SUM"
                Select Case formName
                    Case "T4RIF"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Gets the magneitc patttern type of the given field for this form.
    ''' </summary>
    ''' <remarks>Returns "" if field is not found.</remarks>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        ' Starts from "" so that an unknown form or field falls through both Select blocks with
        ' that value. Both keys are upper-cased, so "year" and "Year" hit the same Case. Slip
        ' fields are looked up under form "T4RIF" and summary fields under "T4RIFSUM".
        GetPattern = ""
        field = field.ToUpper
        formName = formName.ToUpper

        Select Case formName
            Case "T4RIF"
                ' The pattern strings are returned as they stand, and related fields can differ:
                ' SIN gives "sinType" while SPOUSESSIN gives "sinType_0".
                Select Case field
                    Case "NAME"
                        GetPattern = "NameType"
                    Case "ADDRESS1"
                        GetPattern = "char30Type_0"
                    Case "ADDRESS2"
                        GetPattern = "char30Type_0"
                    Case "CITY"
                        GetPattern = "char28Type_0"
                    Case "PROV"
                        GetPattern = "provinceStateType_0"
                    Case "COUNTRY"
                        GetPattern = "countryType_0"
                    Case "POSTAL"
                        GetPattern = "pcType_0"
                    Case "SIN"
                        GetPattern = "sinType"
                    Case "SPOUSESSIN"
                        GetPattern = "sinType_0"
                    Case "CONTRACT"
                        GetPattern = "char12Type"
                    Case "YEAR"
                        GetPattern = "yearType"
                End Select
            ' Summary fields are matched only under "T4RIFSUM". YEAR is the one field present in
            ' both lists, and it gives "yearType" either way.
            Case "T4RIFSUM"
                Select Case field
                    Case "CONTACTNAMETOPRINT"
                        GetPattern = "char22Type"
                    Case "CONTACTPHONEAREACODE"
                        GetPattern = "numeric3Type"
                    Case "CONTACTPHONE"
                        GetPattern = "phoneType"
                    Case "CONTACTPHONEEXT"
                        GetPattern = "int5Type_0"
                    Case "YEAR"
                        GetPattern = "yearType"
                End Select
        End Select

    End Function

#Region "Code For XML Filing"

    ''' <summary>
    ''' Dispatches on Common.Globals.XMLYEAR: "10" goes to MMSum10 and "11" to MMSum11. Any other
    ''' value writes nothing and raises no error, so a further year value produces no summary until
    ''' it has its own Case here and in MMSup.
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
    ''' Writes the summary record in a fixed order: payer account and name, an optional payer
    ''' address, contact details, year, slip count, report type and the totals block. Each opening
    ''' tag line such as "PAYR_NM" is paired with a later "/PAYR_NM" line. Lines must therefore be
    ''' added in exactly this sequence, and moving a field outside its pair changes which element it
    ''' lands in.
    ''' </summary>
    Public Sub MMSum10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)

        ' Opens the XMLSlipLine section before the first line, keyed by the summary's T4RIFSUM_ID.
        ' CLng throws if that column is DBNull or not numeric.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T4RIFSummary", "", CLng(summaryRow("T4RIFSUM_ID")), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4RIFSummary", "", 0, "xxxxx", "")
        ' The business number comes from the company row, not the summary row, after passing
        ' through Globals.UnFormatSIN. Company fields carry "COMPANY" in the second argument,
        ' while summary fields carry "T4RIFSUM".
        xmlFilingObj.AddLine("M002", "COMPANY", "AccountNo", True, "bn", "C", 15, Globals.UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M003", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M004", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M005", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx", "")
        ' The Then branch is empty, so the PAYR_ADDR element is skipped only when all six address
        ' columns are null or blank after trimming. If any one of them has text, all six AddLine
        ' calls are made, blank ones included.
        If Trim(Globals.IfNull(companyRow("Address1"), "")) = "" And Trim(Globals.IfNull(companyRow("Address2"), "")) = "" And Trim(Globals.IfNull(companyRow("City"), "")) = "" And Trim(Globals.IfNull(companyRow("Prov"), "")) = "" And Trim(Globals.IfNull(companyRow("Country"), "")) = "" And Trim(Globals.IfNull(companyRow("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("M006", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M007", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M008", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "x")
            xmlFilingObj.AddLine("M009", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M010", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            ' IfNull turns a DBNull into "" so that Replace always gets a string. All spaces are
            ' then removed, so "A1B 2C3" is written as "A1B2C3".
            xmlFilingObj.AddLine("M011", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(Globals.IfNull(companyRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        ' The contact name is trimmed and null-guarded before writing. Its width of 22 matches the
        ' char22Type pattern that GetPattern returns for CONTACTNAMETOPRINT.
        xmlFilingObj.AddLine("M012", "T4RIFSUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(Globals.IfNull(summaryRow("ContactNameToPrint"), "")), "") 'M012
        ' The area code and phone go through Globals.FixAreaCode and Globals.FormatPhone8 before
        ' writing. The extension two lines down is passed raw, and ImportSumXml strips its leading
        ' zeroes on the way back in.
        xmlFilingObj.AddLine("M013", "T4RIFSUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M014", "T4RIFSUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, Globals.FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M050", "T4RIFSUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("ContactPhoneExt"), "") 'M050
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        ' The year and slip count come straight from the summary row and the caller's
        ' numberOfSlips. ImportSumXml reads tx_yr back, but it has no Case for slp_cnt, so the
        ' count is not imported.
        xmlFilingObj.AddLine("", "", "", True, "tx_yr", "N", 4, summaryRow("Year"), "Taxation year")
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, numberOfSlips, "Total # slips")
        ' The report type is "O" only when objUser._MagDataType is exactly "O". Any other value,
        ' lower-case "o" included, is written as "A".
        xmlFilingObj.AddLine("M051", "T4RIFSUM", "MagDataType", True, "rpt_tcd", "C", 1, IIf(objUser._MagDataType = "O", "O", "A"), "")
        xmlFilingObj.AddLine("", "", "", True, "T4RIF_TAMT", "", 0, "xxxxx", "")
        ' Summary totals use type "A" with width 13, while the matching slip amounts in MMSup10
        ' and MMSup11 use width 9. Each tag here is read back by the Case with the same name in
        ' ImportSumXml.
        xmlFilingObj.AddLine("", "T4RIFSUM", "Taxable", False, "tot_tx_amt", "A", 13, summaryRow("Taxable"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "Deceased", False, "tot_deem_dces_amt", "A", 13, summaryRow("Deceased"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "Deregistration", False, "tot_deem_drgst_amt", "A", 13, summaryRow("Deregistration"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "OtherIncome", False, "totr_inc_dedn_amt", "A", 13, summaryRow("OtherIncome"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "Excess", False, "tot_excs_amt", "A", 13, summaryRow("Excess"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "TaxPaid", False, "tot_tx_pay_amt", "A", 13, summaryRow("TaxPaid"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "IncomeTax", False, "tot_tx_ddct_amt", "A", 13, summaryRow("IncomeTax"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "Transfers", False, "tot_mrrg_tramt", "A", 13, summaryRow("Transfers"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RIF_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RIFSummary", "", 0, "xxxxx", "")
        ' EndSection comes after "/T4RIFSummary" but before "/T4RIF". That last closing tag is
        ' therefore written outside the section opened at the top of this method, whereas in
        ' MMSup10 and MMSup11 EndSection is the final call.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T4RIF", "", 0, "xxxxx", "")

    End Sub
    ''' <summary>
    ''' Adds the same lines, with the same arguments and in the same order, as MMSum10. A change to
    ''' one summary writer has to be repeated in the other to keep the two years alike.
    ''' </summary>
    Public Sub MMSum11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)

        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T4RIFSummary", "", CLng(summaryRow("T4RIFSUM_ID")), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4RIFSummary", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M002", "COMPANY", "AccountNo", True, "bn", "C", 15, Globals.UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M003", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M004", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M005", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx", "")
        If Trim(Globals.IfNull(companyRow("Address1"), "")) = "" And Trim(Globals.IfNull(companyRow("Address2"), "")) = "" And Trim(Globals.IfNull(companyRow("City"), "")) = "" And Trim(Globals.IfNull(companyRow("Prov"), "")) = "" And Trim(Globals.IfNull(companyRow("Country"), "")) = "" And Trim(Globals.IfNull(companyRow("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("M006", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M007", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M008", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "x")
            xmlFilingObj.AddLine("M009", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M010", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            xmlFilingObj.AddLine("M011", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(Globals.IfNull(companyRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M012", "T4RIFSUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(Globals.IfNull(summaryRow("ContactNameToPrint"), "")), "") 'M012
        xmlFilingObj.AddLine("M013", "T4RIFSUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M014", "T4RIFSUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, Globals.FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M050", "T4RIFSUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("ContactPhoneExt"), "") 'M050
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "tx_yr", "N", 4, summaryRow("Year"), "Taxation year")
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, numberOfSlips, "Total # slips")
        xmlFilingObj.AddLine("M051", "T4RIFSUM", "MagDataType", True, "rpt_tcd", "C", 1, IIf(objUser._MagDataType = "O", "O", "A"), "")
        xmlFilingObj.AddLine("", "", "", True, "T4RIF_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "Taxable", False, "tot_tx_amt", "A", 13, summaryRow("Taxable"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "Deceased", False, "tot_deem_dces_amt", "A", 13, summaryRow("Deceased"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "Deregistration", False, "tot_deem_drgst_amt", "A", 13, summaryRow("Deregistration"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "OtherIncome", False, "totr_inc_dedn_amt", "A", 13, summaryRow("OtherIncome"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "Excess", False, "tot_excs_amt", "A", 13, summaryRow("Excess"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "TaxPaid", False, "tot_tx_pay_amt", "A", 13, summaryRow("TaxPaid"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "IncomeTax", False, "tot_tx_ddct_amt", "A", 13, summaryRow("IncomeTax"), "")
        xmlFilingObj.AddLine("", "T4RIFSUM", "Transfers", False, "tot_mrrg_tramt", "A", 13, summaryRow("Transfers"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RIF_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RIFSummary", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T4RIF", "", 0, "xxxxx", "")

    End Sub
    ''' <summary>
    ''' Uses the same XMLYEAR dispatch as MMSum, but each call writes one recipient's T4RIFSlip
    ''' element. An XMLYEAR other than "10" or "11" writes nothing for the slip.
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
    ''' Writes one slip: recipient name, optional address, SIN, contract, payer business number,
    ''' spousal flag and spouse SIN, report type, optional death date and the amounts block. Each
    ''' group is bracketed by paired opening and closing tag lines, so call order defines the
    ''' element nesting.
    ''' </summary>
    Public Sub MMSup10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        'reporting comment apepars at the top of the slips
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T4RIFSlip", Globals.IfNull(slipRow("SIN"), ""), CLng(slipRow("T4RIF_ID")), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4RIFSlip", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
        ' Name fields go out untrimmed with widths 20, 12 and 1. On import, ImportSlipXml trims
        ' each of snm, gvn_nm and init before conversion.
        xmlFilingObj.AddLine("", "", "", True, "snm", "C", 20, slipRow("LastName"), "Recipient last name")
        xmlFilingObj.AddLine("", "", "", False, "gvn_nm", "C", 12, slipRow("FirstName"), "Recipient first name")
        xmlFilingObj.AddLine("", "", "", False, "init", "C", 1, slipRow("Initial"), "")
        xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")

        ' Uses the same rule as the payer address: RCPNT_ADDR is omitted only when all six
        ' recipient address columns are null or blank after trimming. Otherwise all six lines are
        ' added.
        If Trim(Globals.IfNull(slipRow("Address1"), "")) = "" And Trim(Globals.IfNull(slipRow("Address2"), "")) = "" And Trim(Globals.IfNull(slipRow("City"), "")) = "" And Trim(Globals.IfNull(slipRow("Prov"), "")) = "" And Trim(Globals.IfNull(slipRow("Country"), "")) = "" And Trim(Globals.IfNull(slipRow("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "T4RIF", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "T4RIF", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T4RIF", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S050", "T4RIF", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S051", "T4RIF", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("", "T4RIF", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("S052", "T4RIF", "Postal", False, "pstl_cd", "C", 10, Replace(Globals.IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If
        ' A null or blank SIN is written as nine zeros typed "C", and a real SIN is written as
        ' stored with type "N". On import, the sin Case passes the zeros through ConvertData like
        ' any other text.
        If Trim(Globals.IfNull(slipRow("SIN"), "")) = "" Then
            xmlFilingObj.AddLine("S053", "T4RIF", "sin", True, "sin", "C", 9, "000000000", "Recipient social insurance number")
        Else
            xmlFilingObj.AddLine("S053", "T4RIF", "sin", True, "sin", "N", 9, slipRow("SIN"), "Recipient social insurance number")
        End If

        xmlFilingObj.AddLine("S054", "T4RIF", "Contract", True, "ctrct_nbr", "C", 12, slipRow("Contract"), "contract number")

        xmlFilingObj.AddLine("S055", "COMPANY", "AccountNo", True, "bn", "C", 15, Globals.UnFormatSIN(companyRow("accountno")), "")

        ' The Boolean SpousalRRIF column becomes 2 when True and 1 when False. ImportSlipXml
        ' reverses this mapping. A DBNull in the column cannot be converted to Boolean and throws
        ' InvalidCastException.
        Dim SpousalRRIF As Integer = IIf(slipRow("SpousalRRIF"), 2, 1)
        xmlFilingObj.AddLine("S056", "T4RIF", "SpousalRRIF", True, "sps_cntrb_ind", "N", 1, SpousalRRIF, "")

        ' The spouse SIN is forced to nine zeros when the flag is 1, even if a SpousesSIN is
        ' stored, and also when the stored value is blank. Only a slip with flag 2 and a non-blank
        ' spouse SIN sends the real number.
        If SpousalRRIF = 1 Or Trim(Globals.IfNull(slipRow("SpousesSIN"), "")) = "" Then
            xmlFilingObj.AddLine("S057", "T4RIF", "SpousesSin", True, "sps_sin", "C", 9, "000000000", "")
        Else
            xmlFilingObj.AddLine("S057", "T4RIF", "SpousesSin", True, "sps_sin", "N", 9, slipRow("SpousesSIN"), "")
        End If

        ' SlipStatus is upper-cased before writing, so "o" goes out as "O". ImportSlipXml stores
        ' the rpt_tcd value back into SlipStatus.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "")
        ' The death-date block is written only when IfNotDate does not return the "X" fallback and
        ' the date differs from 1/1/1900. The "dd" and "MM" formats zero-pad, so day 5 and month 3
        ' give "05" and "03", and the year is written as four digits.
        If Common.Globals.IfNotDate(slipRow("DateDeath"), "X") <> "X" Then
            If slipRow("DateDeath") <> #1/1/1900# Then
                xmlFilingObj.AddLine("", "", "", True, "DTH_DT", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("", "", "", False, "dy", "N", 2, Format(slipRow("DateDeath"), "dd"), "")
                xmlFilingObj.AddLine("", "", "", False, "mo", "N", 2, Format(slipRow("DateDeath"), "MM"), "")
                xmlFilingObj.AddLine("", "", "", False, "yr", "N", 4, Format(slipRow("DateDeath"), "yyyy"), "")
                xmlFilingObj.AddLine("", "", "", True, "/DTH_DT", "", 0, "xxxxx", "")
            End If
        End If

        ' Slip amounts use type "A", width 9 and codes S058 to S065. IncomeTax precedes TaxPaid
        ' here, the reverse of the summary order. Each tag maps back to its own column in
        ' ImportSlipXml.
        xmlFilingObj.AddLine("", "", "", True, "T4RIF_AMT", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("S058", "T4RIF", "Taxable", False, "tx_amt", "A", 9, slipRow("Taxable"), "")
        xmlFilingObj.AddLine("S059", "T4RIF", "Deceased", False, "deem_dces_amt", "A", 9, slipRow("Deceased"), "")
        xmlFilingObj.AddLine("S060", "T4RIF", "Deregistration", False, "deem_drgst_amt", "A", 9, slipRow("Deregistration"), "")
        xmlFilingObj.AddLine("S061", "T4RIF", "OtherIncome", False, "oth_inc_dedn_amt", "A", 9, slipRow("OtherIncome"), "")
        xmlFilingObj.AddLine("S062", "T4RIF", "Excess", False, "excs_amt", "A", 9, slipRow("Excess"), "")
        xmlFilingObj.AddLine("S063", "T4RIF", "IncomeTax", False, "tx_ddct_amt", "A", 9, slipRow("IncomeTax"), "")
        xmlFilingObj.AddLine("S064", "T4RIF", "TaxPaid", False, "tx_pay_amt", "A", 9, slipRow("TaxPaid"), "")
        xmlFilingObj.AddLine("S065", "T4RIF", "Transfers", False, "mrrg_bkdn_tramt", "A", 9, slipRow("Transfers"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RIF_AMT", "", 0, "xxxxx", "")

        ' "/T4RIFSlip" is added before EndSection, so every line of the slip falls inside the
        ' section opened at the top of this method.
        xmlFilingObj.AddLine("", "", "", True, "/T4RIFSlip", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()

    End Sub
    ''' <summary>
    ''' Adds the same lines, with the same arguments and in the same order, as MMSup10.
    ''' </summary>
    Public Sub MMSup11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        'reporting comment apepars at the top of the slips
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T4RIFSlip", Globals.IfNull(slipRow("SIN"), ""), CLng(slipRow("T4RIF_ID")), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4RIFSlip", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "snm", "C", 20, slipRow("LastName"), "Recipient last name")
        xmlFilingObj.AddLine("", "", "", False, "gvn_nm", "C", 12, slipRow("FirstName"), "Recipient first name")
        xmlFilingObj.AddLine("", "", "", False, "init", "C", 1, slipRow("Initial"), "")
        xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")

        If Trim(Globals.IfNull(slipRow("Address1"), "")) = "" And Trim(Globals.IfNull(slipRow("Address2"), "")) = "" And Trim(Globals.IfNull(slipRow("City"), "")) = "" And Trim(Globals.IfNull(slipRow("Prov"), "")) = "" And Trim(Globals.IfNull(slipRow("Country"), "")) = "" And Trim(Globals.IfNull(slipRow("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "T4RIF", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "T4RIF", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T4RIF", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S050", "T4RIF", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S051", "T4RIF", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("", "T4RIF", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("S052", "T4RIF", "Postal", False, "pstl_cd", "C", 10, Replace(Globals.IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If
        If Trim(Globals.IfNull(slipRow("SIN"), "")) = "" Then
            xmlFilingObj.AddLine("S053", "T4RIF", "sin", True, "sin", "C", 9, "000000000", "Recipient social insurance number")
        Else
            xmlFilingObj.AddLine("S053", "T4RIF", "sin", True, "sin", "N", 9, slipRow("SIN"), "Recipient social insurance number")
        End If

        xmlFilingObj.AddLine("S054", "T4RIF", "Contract", True, "ctrct_nbr", "C", 12, slipRow("Contract"), "contract number")

        xmlFilingObj.AddLine("S055", "COMPANY", "AccountNo", True, "bn", "C", 15, Globals.UnFormatSIN(companyRow("accountno")), "")

        Dim SpousalRRIF As Integer = IIf(slipRow("SpousalRRIF"), 2, 1)
        xmlFilingObj.AddLine("S056", "T4RIF", "SpousalRRIF", True, "sps_cntrb_ind", "N", 1, SpousalRRIF, "")

        If SpousalRRIF = 1 Or Trim(Globals.IfNull(slipRow("SpousesSIN"), "")) = "" Then
            xmlFilingObj.AddLine("S057", "T4RIF", "SpousesSin", True, "sps_sin", "C", 9, "000000000", "")
        Else
            xmlFilingObj.AddLine("S057", "T4RIF", "SpousesSin", True, "sps_sin", "N", 9, slipRow("SpousesSIN"), "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "")
        If Common.Globals.IfNotDate(slipRow("DateDeath"), "X") <> "X" Then
            If slipRow("DateDeath") <> #1/1/1900# Then
                xmlFilingObj.AddLine("", "", "", True, "DTH_DT", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("", "", "", False, "dy", "N", 2, Format(slipRow("DateDeath"), "dd"), "")
                xmlFilingObj.AddLine("", "", "", False, "mo", "N", 2, Format(slipRow("DateDeath"), "MM"), "")
                xmlFilingObj.AddLine("", "", "", False, "yr", "N", 4, Format(slipRow("DateDeath"), "yyyy"), "")
                xmlFilingObj.AddLine("", "", "", True, "/DTH_DT", "", 0, "xxxxx", "")
            End If
        End If

        xmlFilingObj.AddLine("", "", "", True, "T4RIF_AMT", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("S058", "T4RIF", "Taxable", False, "tx_amt", "A", 9, slipRow("Taxable"), "")
        xmlFilingObj.AddLine("S059", "T4RIF", "Deceased", False, "deem_dces_amt", "A", 9, slipRow("Deceased"), "")
        xmlFilingObj.AddLine("S060", "T4RIF", "Deregistration", False, "deem_drgst_amt", "A", 9, slipRow("Deregistration"), "")
        xmlFilingObj.AddLine("S061", "T4RIF", "OtherIncome", False, "oth_inc_dedn_amt", "A", 9, slipRow("OtherIncome"), "")
        xmlFilingObj.AddLine("S062", "T4RIF", "Excess", False, "excs_amt", "A", 9, slipRow("Excess"), "")
        xmlFilingObj.AddLine("S063", "T4RIF", "IncomeTax", False, "tx_ddct_amt", "A", 9, slipRow("IncomeTax"), "")
        xmlFilingObj.AddLine("S064", "T4RIF", "TaxPaid", False, "tx_pay_amt", "A", 9, slipRow("TaxPaid"), "")
        xmlFilingObj.AddLine("S065", "T4RIF", "Transfers", False, "mrrg_bkdn_tramt", "A", 9, slipRow("Transfers"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4RIF_AMT", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "/T4RIFSlip", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()

    End Sub
#End Region
    ''' <summary>
    ''' Handles one slip element per call. It appends a bracketed column name to SqlColumnsSlip and
    ''' the converted value to SqlValuesSlip, each followed by a comma, so the two lists stay
    ''' parallel and in element order. Values are trimmed before MyImportXml.ConvertData receives
    ''' them together with the column name. Every appended entry ends in a comma, the last one
    ''' included. The method returns True for listed tags and False otherwise.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName

            'T4RIF
            Case "snm"
                MyImportXml.SqlColumnsSlip &= "[LastName],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","
            Case "gvn_nm"
                MyImportXml.SqlColumnsSlip &= "[FirstName],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","
            Case "init"
                MyImportXml.SqlColumnsSlip &= "[Initial],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial", Trim(elementValue)) & ","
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
            Case "sin"
                MyImportXml.SqlColumnsSlip &= "[SIN],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
            Case "ctrct_nbr"
                MyImportXml.SqlColumnsSlip &= "[Contract],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Contract", Trim(elementValue)) & ","
            ' The business number belongs to the company record. The tag is accepted and returns
            ' True, but the slip SQL is left untouched.
            Case "bn" 'This is a company field.
            Case "sps_cntrb_ind"
                ' elementValue is a String compared with the Integer 2, which Visual Basic
                ' performs by converting the string to a number. "2" becomes 1 and "1" becomes 0,
                ' while a blank or non-numeric value throws InvalidCastException. This undoes the
                ' writer's True to 2, False to 1 mapping.
                If elementValue = 2 Then
                    elementValue = 1 'SpousalRRIF is currently Yes/No
                Else
                    elementValue = 0
                End If
                MyImportXml.SqlColumnsSlip &= "[SpousalRRIF],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SpousalRRIF", Trim(elementValue)) & ","
            Case "sps_sin"
                MyImportXml.SqlColumnsSlip &= "[SpousesSin],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SpousesSin", Trim(elementValue)) & ","
            Case "tx_amt"
                MyImportXml.SqlColumnsSlip &= "[Taxable],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Taxable", Trim(elementValue)) & ","
            Case "deem_dces_amt"
                MyImportXml.SqlColumnsSlip &= "[Deceased],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Deceased", Trim(elementValue)) & ","
            Case "deem_drgst_amt"
                MyImportXml.SqlColumnsSlip &= "[Deregistration],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Deregistration", Trim(elementValue)) & ","
            Case "oth_inc_dedn_amt"
                MyImportXml.SqlColumnsSlip &= "[OtherIncome],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherIncome", Trim(elementValue)) & ","
            Case "excs_amt"
                MyImportXml.SqlColumnsSlip &= "[Excess],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Excess", Trim(elementValue)) & ","
            Case "tx_ddct_amt"
                MyImportXml.SqlColumnsSlip &= "[IncomeTax],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("IncomeTax", Trim(elementValue)) & ","
            Case "tx_pay_amt"
                MyImportXml.SqlColumnsSlip &= "[TaxPaid],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("TaxPaid", Trim(elementValue)) & ","
            Case "mrrg_bkdn_tramt"
                MyImportXml.SqlColumnsSlip &= "[Transfers],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Transfers", Trim(elementValue)) & ","
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip &= "[SlipStatus],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SlipStatus", Trim(elementValue)) & ","
                'death date is special.
            Case "dy"
                MyImportXml.DayString = elementValue
                MyImportXml.DateCounter += 1
                ' DateCounter lives on the shared ImportXml object and counts across calls. It
                ' reaches 3 only after all three parts have been seen, and resetting it to 0
                ' readies it for the next date.
                If MyImportXml.DateCounter = 3 Then
                    MyImportXml.SqlColumnsSlip &= "[DateDeath],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("DateDeath", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ","
                    MyImportXml.DateCounter = 0
                End If
            ' Takes the same counting step as dy, but for the month part.
            Case "mo"
                MyImportXml.MonthString = elementValue
                MyImportXml.DateCounter += 1
                If MyImportXml.DateCounter = 3 Then
                    MyImportXml.SqlColumnsSlip &= "[DateDeath],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("DateDeath", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ","
                    MyImportXml.DateCounter = 0
                End If
            ' Takes the same counting step as dy, but for the year part.
            Case "yr"
                MyImportXml.YearString = elementValue
                MyImportXml.DateCounter += 1
                If MyImportXml.DateCounter = 3 Then
                    MyImportXml.SqlColumnsSlip &= "[DateDeath],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("DateDeath", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ","
                    MyImportXml.DateCounter = 0
                End If
            ' Any tag not listed returns False and leaves both SQL lists unchanged. This includes
            ' summary-only tags such as "cntc_nm" or "tx_yr".
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Handles one summary element per call by appending "[Column]=value, " to
    ''' MyImportXml.SqlSummary. The pairs accumulate in element order as an assignment list, and
    ''' each one ends in ", ", the last included. The method returns False for tags not listed, such
    ''' as "slp_cnt" and "bn", and True otherwise.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Dim shortString As String
        Dim startLastName As Integer
        Dim col, val As String
        Select Case TagName
            'T4RIFSUM
            Case "cntc_nm"
                ' The contact name is split at its first space. Text before the space goes to
                ' Contactfirst, cut to 9 characters, and everything after it goes to Contactlast,
                ' cut to 16. For "Abc Defgh", InStr gives 4, so the first name is "Abc" and the
                ' last name is Mid from 5, "Defgh". Trimming first prevents a leading space from
                ' putting the split at position 1.
                shortString = Trim(elementValue)
                startLastName = InStr(shortString, " ")
                ' With no space, the whole name, up to 9 characters, becomes Contactfirst. No
                ' Contactlast pair is appended, so that column is absent from the SQL.
                If startLastName = 0 Then
                    col = "[Contactfirst]"
                    val = MyImportXml.ConvertData("Contactfirst", Left(shortString, 9)) & ", "
                    MyImportXml.SqlSummary &= col & "=" & val
                Else
                    col = "[Contactfirst]"
                    ' Math.Min caps the first name at 9 characters even when the space comes
                    ' later. For "Abcdefghijkl Mn" the space is at 13, so Left takes 9 characters
                    ' and the last name is "Mn".
                    val = MyImportXml.ConvertData("Contactfirst", Left(shortString, Math.Min(startLastName - 1, 9))) & ", "
                    MyImportXml.SqlSummary &= col & "=" & val

                    col = "[Contactlast]"
                    ' Any later spaces stay inside the last name, so "Ab Cd Ef" gives first "Ab"
                    ' and last "Cd Ef".
                    val = MyImportXml.ConvertData("ContactLast", Left(Mid(shortString, startLastName + 1), 16)) & ", "
                    MyImportXml.SqlSummary &= col & "=" & val
                End If
            Case "cntc_area_cd"
                col = "[ContactPhoneAreaCode]"
                val = MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            Case "cntc_phn_nbr"
                col = "[ContactPhone]"
                val = MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            Case "cntc_extn_nbr"
                col = "[ContactPhoneExt]"
                ' Only the extension passes through ImportXml.StripLeadingZeroes before
                ' ConvertData. The other contact values are only trimmed.
                val = MyImportXml.ConvertData("ContactPhoneExt", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
                'T4RIF_AMT
            Case "tot_tx_amt"
                ' Summary totals use the same column names as the slip amounts in ImportSlipXml,
                ' but under "tot_" tags. Their pairs go into SqlSummary rather than the slip
                ' lists.
                col = "[Taxable]"
                val = MyImportXml.ConvertData("Taxable", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            Case "tot_deem_dces_amt"
                col = "[Deceased]"
                val = MyImportXml.ConvertData("Deceased", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            Case "tot_deem_drgst_amt"
                col = "[Deregistration]"
                val = MyImportXml.ConvertData("Deregistration", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            Case "totr_inc_dedn_amt"
                col = "[OtherIncome]"
                val = MyImportXml.ConvertData("OtherIncome", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            Case "tot_excs_amt"
                col = "[Excess]"
                val = MyImportXml.ConvertData("Excess", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            Case "tot_tx_pay_amt"
                col = "[TaxPaid]"
                val = MyImportXml.ConvertData("TaxPaid", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            Case "tot_tx_ddct_amt"
                col = "[IncomeTax]"
                val = MyImportXml.ConvertData("IncomeTax", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            Case "tot_mrrg_tramt"
                col = "[Transfers]"
                val = MyImportXml.ConvertData("Transfers", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            ' ImportSlipXml has no tx_yr Case, so the year is imported only through the summary.
            Case "tx_yr"
                col = "[Year]"
                val = MyImportXml.ConvertData("Year", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= col & "=" & val
            ' rpt_tcd is accepted and returns True, but nothing is appended to SqlSummary. The
            ' report type that MMSum10 and MMSum11 write is therefore not read back here.
            Case "rpt_tcd"
            Case Else
                Return False
        End Select
        Return True
    End Function

End Class
