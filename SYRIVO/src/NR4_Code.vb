' Builds the NR4 slip and NR4 summary sections of an XML filing from DataRows, and reads the same
' tags back into SQL text when a filing is imported. MMSum and MMSup pick a per-year writer from
' Globals.XMLYEAR. Each writer opens a section on XMLSlipLine, makes one xmlFilingObj.AddLine call
' per opening tag, field and closing tag in document order, then ends the section. ImportSlipXml
' and ImportSumXml map the tag names those writers emit back to table columns, building text up on
' the shared ImportXml object. YearFieldName and GetPattern are per-field lookups: the year column
' for a form, and a pattern name for context-sensitive output.
Imports Common

''' <summary>
''' Declares no fields, so instances carry no state between calls. Every method works only on its
''' arguments and on shared objects such as Globals, XMLSlipLine and BTObjects.objUser.
''' </summary>
Public Class NR4_Code

    ''' <summary>
    ''' Returns the column that holds the year for an NR4 form: "TaxYear" for a slip and "Year" for
    ''' a summary. These match the columns MMSup and MMSum read and the TAXYEAR and YEAR cases in
    ''' GetPattern.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String

        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "NR4"
                        Return "TaxYear"
                End Select
            Case "SUM"
                Select Case formName
                    Case "NR4"
                        Return "Year"
                End Select
        End Select
        ' Reached for any form type other than SLIP or SUM, and for any form name other than NR4
        ' under either. Callers get an empty string rather than an error, so they have to test for
        ' it.
        Return ""
    End Function

    'Given the field name (actual, not context sensitive), this function returns the pattern name that should be used for this field.
    ' Essentially, all data that are to be output as context sensitive form data must go through here.
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        ' Default result. The nested Select blocks have no Case Else, so a field or form name with
        ' no matching case leaves the function returning the empty string.
        GetPattern = ""
        ' Both names are upper-cased before matching. GetPattern("Address2", "nr4") therefore
        ' resolves the same as ("ADDRESS2", "NR4") and gives "char30Type_0".
        field = field.ToUpper
        ' Slip fields live under "NR4" and summary fields under "NR4SUM". A summary field such as
        ' YEAR asked for with form "NR4" finds no case and returns empty.
        Select Case UCase(formName)
            Case "NR4"
                Select Case UCase(field)
                    Case "NAME1"
                        Return "NameType"
                    Case "NAME2"
                        Return "NameType_0"
                    Case "INITIAL1"
                        Return "char1Type_0"
                    Case "FIRSTNAME1"
                        Return "char12Type_0"
                    Case "LASTNAME1"
                        Return "char20Type"
                    ' Both address lines share one pattern, as do the paired income code, currency
                    ' code and exemption code fields and all four amount fields below. Renaming a
                    ' pattern here changes the output for every field that returns it.
                    Case "ADDRESS1"
                        Return "char30Type_0"
                    Case "ADDRESS2"
                        Return "char30Type_0"
                    Case "CITY"
                        Return "char28Type_0"
                    Case "PROV"
                        Return "provinceStateType_0"
                    Case "COUNTRY"
                        Return "nr4CountryType_0"
                    Case "POSTAL"
                        Return "pcType_0"
                    Case "COUNTRYCODE"
                        Return "CountryType"
                    Case "SIN"
                        Return "char20Type_0"
                    Case "RECTYPE"
                        Return "indicator1-5Type"
                    Case "PAYERID"
                        Return "Char20Type_0"
                    Case "INCOMECODE1"
                        Return "NR4IncomeCodeType_0"
                    Case "CURRENCYCODE1"
                        Return "char3Type_0"
                    Case "EXEMPTIONCODE1"
                        Return "NR4ExemptionCodeType_0"
                    Case "INCOMECODE2"
                        Return "NR4IncomeCodeType_0"
                    Case "CURRENCYCODE2"
                        Return "char3Type_0"
                    Case "EXEMPTIONCODE2"
                        Return "NR4ExemptionCodeType_0"
                    Case "INCOME1"
                        Return "decimal11Type_0"
                    Case "TAX1"
                        Return "decimal11Type_0"
                    Case "INCOME2"
                        Return "decimal11Type_0"
                    Case "TAX2"
                        Return "decimal11Type_0"
                    ' TAXYEAR is the slip's year column, the name YearFieldName returns for SLIP
                    ' with NR4.
                    Case "TAXYEAR"
                        Return "YearTYpe"
                End Select

            Case "NR4SUM"
                Select Case UCase(field)
                    ' YEAR is the summary's year column, the name YearFieldName returns for SUM
                    ' with NR4.
                    Case "YEAR"
                        Return "yearType"
                    Case "CONTACTNAMETOPRINT"
                        Return "char22Type"
                    Case "CONTACTPHONEAREACODE"
                        Return "numeric3Type"
                    Case "CONTACTPHONE"
                        Return "phoneType"
                    Case "CONTACTPHONEEXT"
                        Return "int5Type_0"
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Entry point for the summary, dispatching on the two-character Globals.XMLYEAR so each filing
    ''' year keeps its own layout. Any value other than "10" or "11" writes nothing at all,
    ''' including the closing NR4 tag that the per-year writers emit.
    ''' </summary>
    Public Sub MMSum(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)

        Select Case Globals.XMLYEAR
            Case "10"
                MMSum10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSum11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select

    End Sub

    ''' <summary>
    ''' Writes the NR4 summary for one company. Each AddLine passes a code, source table, source
    ''' column, a flag, the XML tag, a type letter (C, N or A), a maximum length, the value and a
    ''' description. Container tags pass an empty code and length 0. The call order carries the
    ''' structure: StartSection first, groups opened and closed in nesting order, EndSection after
    ''' /NR4Summary, and /NR4 last.
    ''' </summary>
    Public Sub MMSum10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)

        ' Registers the section with the company name and number, an empty recipient name and SIN,
        ' the section kind and the summary row's NR4SUM_ID. CStr and CLng throw if Name1,
        ' CompanyNumber or NR4SUM_ID holds DBNull.
        XMLSlipLine.StartSection(CStr(companyRow("Name1")), CStr(companyRow("CompanyNumber")), "", "NR4Summary", "", CLng(summaryRow("NR4SUM_ID")), -1)

        xmlFilingObj.AddLine("", "", "", True, "NR4Summary", "", 0, "xxxxx", "")

        ' The non-resident account number comes from the company row at summary level. MMSup
        ' writes the same company value again on every slip.
        xmlFilingObj.AddLine("M250", "COMPANY", "AccountNoNR", True, "nr_acct_nbr", "C", 9, companyRow("AccountNoNR"), "")

        'payer name
        xmlFilingObj.AddLine("", "COMPANY", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        ' Only the first payer name line carries True. Name2 and CareOf pass False, the same flag
        ' the address fields use.
        xmlFilingObj.AddLine("M251", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M252", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M253", "COMPANY", "CareOf", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "COMPANY", "", True, "/PAYR_NM", "", 0, "xxxxx", "")

        'payer address
        If Trim(Globals.IfNull(companyRow("Address1"), "")) = "" And Trim(Globals.IfNull(companyRow("Address2"), "")) = "" _
            And Trim(Globals.IfNull(companyRow("City"), "")) = "" And Trim(Globals.IfNull(companyRow("Prov"), "")) = "" _
                And Trim(Globals.IfNull(companyRow("Country"), "")) = "" And Trim(Globals.IfNull(companyRow("Postal"), "")) = "" Then
            'do not print the address
        Else
            ' The PAYR_ADDR group is written only when at least one of the six address fields is
            ' non-blank after null-to-empty and Trim. With only City filled in, all six child
            ' elements are still emitted, the other five carrying whatever the row holds.
            xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M254", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M255", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M256", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
            xmlFilingObj.AddLine("M257", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M258", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            ' Spaces are stripped from the postal code before it is passed with the 10-character
            ' length, so "A1B 2C3" is written as "A1B2C3". A null is first turned into an empty
            ' string so CStr does not fail.
            xmlFilingObj.AddLine("M259", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(CStr(Globals.IfNull(companyRow("Postal"), "")), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        End If

        ' Contact group. The name is trimmed; the area code and phone number pass through
        ' Globals.FixAreaCode and Globals.FormatPhone8 before being sized to 3 and 8 characters.
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M260", "NR4SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(Globals.IfNull(summaryRow("ContactNameToPrint"), "")), "")

        xmlFilingObj.AddLine("M261", "NR4SUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M262", "NR4SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, Globals.FormatPhone8(summaryRow("ContactPhone")), "")
        ' The extension is passed straight from the row, without the IfNull or Trim used on the
        ' contact name. On import, ImportSumXml runs it through StripLeadingZeroes.
        xmlFilingObj.AddLine("M271", "NR4SUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("contactphoneext"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")

        ' The tax year is read from the summary row's Year column, the name YearFieldName gives
        ' for SUM with NR4.
        xmlFilingObj.AddLine("M263", "NR4SUM", "year", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        ' The slip count comes from the caller rather than from the summary row. It is written as
        ' text into a 7-digit numeric field.
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, Trim(Globals.IfNull(numberOfSlips, "")), "Total # supp. records")

        ' The summary report type depends on the current user's _MagDataType: "O" stays "O", and
        ' any other value, including empty, becomes "A". Slips instead take their own SlipStatus,
        ' so the two can differ within one filing.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(BTObjects.objUser._MagDataType = "O", "O", "A"), "Report type code")

        ' Totals group. Six amount fields of type A and length 13, two characters wider than the
        ' per-slip amounts MMSup writes, each passed straight from the summary row.
        xmlFilingObj.AddLine("", "", "", True, "NR4_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M265", "NR4SUM", "Income1Total", False, "tot_gro_1_incamt", "A", 13, summaryRow("Income1Total"), "")
        xmlFilingObj.AddLine("M266", "NR4SUM", "Tax1Total", False, "tot_nr_tx_1_amt", "A", 13, summaryRow("Tax1Total"), "")
        xmlFilingObj.AddLine("M267", "NR4SUM", "Income2Total", False, "tot_gro_2_incamt", "A", 13, summaryRow("Income2Total"), "")
        xmlFilingObj.AddLine("M268", "NR4SUM", "Tax2Total", False, "tot_nr_tx_2_amt", "A", 13, summaryRow("Tax2Total"), "")
        xmlFilingObj.AddLine("M269", "NR4SUM", "IncomeNotReported", False, "tot_nrpt_incamt", "A", 13, summaryRow("IncomeNotReported"), "")
        xmlFilingObj.AddLine("M270", "NR4SUM", "TaxNotReported", False, "tot_nr_nrpt_tx_amt", "A", 13, summaryRow("TaxNotReported"), "")

        xmlFilingObj.AddLine("", "", "", True, "/NR4_TAMT", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "/NR4Summary", "", 0, "xxxxx", "")

        ' EndSection comes after /NR4Summary but before /NR4, so the enclosing close tag falls
        ' outside the summary's section.
        XMLSlipLine.EndSection()


        ' Closes the NR4 element that the summary shares with the slips. Every MMSup call for this
        ' form has to come before this point, or its slip would land outside the element.
        xmlFilingObj.AddLine("", "", "", True, "/NR4", "", 0, "xxxxx", "")

    End Sub


    ''' <summary>
    ''' Writer selected when XMLYEAR is "11". It emits the same elements, flags, lengths and order
    ''' as MMSum10. A layout change meant for both years has to be made in both methods.
    ''' </summary>
    Public Sub MMSum11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)

        ' Same section registration as the 10 layout; it is paired with the EndSection near the
        ' end of this method.
        XMLSlipLine.StartSection(CStr(companyRow("Name1")), CStr(companyRow("CompanyNumber")), "", "NR4Summary", "", CLng(summaryRow("NR4SUM_ID")), -1)

        xmlFilingObj.AddLine("", "", "", True, "NR4Summary", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("M250", "COMPANY", "AccountNoNR", True, "nr_acct_nbr", "C", 9, companyRow("AccountNoNR"), "")

        'payer name
        xmlFilingObj.AddLine("", "COMPANY", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M251", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M252", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M253", "COMPANY", "CareOf", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "COMPANY", "", True, "/PAYR_NM", "", 0, "xxxxx", "")

        'payer address
        If Trim(Globals.IfNull(companyRow("Address1"), "")) = "" And Trim(Globals.IfNull(companyRow("Address2"), "")) = "" _
            And Trim(Globals.IfNull(companyRow("City"), "")) = "" And Trim(Globals.IfNull(companyRow("Prov"), "")) = "" _
                And Trim(Globals.IfNull(companyRow("Country"), "")) = "" And Trim(Globals.IfNull(companyRow("Postal"), "")) = "" Then
            'do not print the address
        Else
            ' The payer address is written as a whole when any of its six fields is non-blank, and
            ' skipped entirely when all are blank or null.
            xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M254", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M255", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M256", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
            xmlFilingObj.AddLine("M257", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M258", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            ' Postal code with spaces removed, so "A1B 2C3" becomes "A1B2C3".
            xmlFilingObj.AddLine("M259", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(CStr(Globals.IfNull(companyRow("Postal"), "")), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M260", "NR4SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(Globals.IfNull(summaryRow("ContactNameToPrint"), "")), "")

        ' Area code and phone number are normalised by the Globals helpers and sized 3 and 8. The
        ' extension that follows is passed raw with length 5.
        xmlFilingObj.AddLine("M261", "NR4SUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M262", "NR4SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, Globals.FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M271", "NR4SUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("contactphoneext"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("M263", "NR4SUM", "year", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        ' Slip count taken from the caller's numberOfSlips, written as text into a 7-digit numeric
        ' field.
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, Trim(Globals.IfNull(numberOfSlips, "")), "Total # supp. records")

        ' Report type "O" only when _MagDataType is "O", otherwise "A", as in the 10 layout.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(BTObjects.objUser._MagDataType = "O", "O", "A"), "Report type code")

        xmlFilingObj.AddLine("", "", "", True, "NR4_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M265", "NR4SUM", "Income1Total", False, "tot_gro_1_incamt", "A", 13, summaryRow("Income1Total"), "")
        xmlFilingObj.AddLine("M266", "NR4SUM", "Tax1Total", False, "tot_nr_tx_1_amt", "A", 13, summaryRow("Tax1Total"), "")
        xmlFilingObj.AddLine("M267", "NR4SUM", "Income2Total", False, "tot_gro_2_incamt", "A", 13, summaryRow("Income2Total"), "")
        xmlFilingObj.AddLine("M268", "NR4SUM", "Tax2Total", False, "tot_nr_tx_2_amt", "A", 13, summaryRow("Tax2Total"), "")
        xmlFilingObj.AddLine("M269", "NR4SUM", "IncomeNotReported", False, "tot_nrpt_incamt", "A", 13, summaryRow("IncomeNotReported"), "")
        xmlFilingObj.AddLine("M270", "NR4SUM", "TaxNotReported", False, "tot_nr_nrpt_tx_amt", "A", 13, summaryRow("TaxNotReported"), "")

        xmlFilingObj.AddLine("", "", "", True, "/NR4_TAMT", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "/NR4Summary", "", 0, "xxxxx", "")

        XMLSlipLine.EndSection()


        ' Final close of the NR4 element, so the summary is the last part of this form in the
        ' filing.
        xmlFilingObj.AddLine("", "", "", True, "/NR4", "", 0, "xxxxx", "")

    End Sub


    ''' <summary>
    ''' Entry point for one slip, dispatching on Globals.XMLYEAR like MMSum. Any year other than
    ''' "10" or "11" writes nothing for the slip.
    ''' </summary>
    Public Sub MMSup(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal summaryRow As DataRow, ByVal CompanyRow As DataRow)

        Select Case Globals.XMLYEAR
            Case "10"
                MMSup10(xmlFilingObj, slipRow, summaryRow, CompanyRow)
            Case "11"
                MMSup11(xmlFilingObj, slipRow, summaryRow, CompanyRow)
        End Select
    End Sub

    ''' <summary>
    ''' Writes one NR4Slip element for a recipient row. RecType "1" or "2" writes the individual
    ''' name group, and "3", "4" or "5" the entity name group. Any other value, including null,
    ''' writes neither group but still writes rcpnt_tcd below. The tag names here are the ones
    ''' ImportSlipXml reads back.
    ''' </summary>
    Public Sub MMSup10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal summaryRow As DataRow, ByVal CompanyRow As DataRow)

        ' Registers the slip section with the recipient's Name1ToPrint, the SIN with null turned
        ' to empty, and NR4_ID. A DBNull in Name1ToPrint or NR4_ID makes CStr or CLng throw.
        XMLSlipLine.StartSection(CStr(CompanyRow("Name1")), CStr(CompanyRow("CompanyNumber")), CStr(slipRow("Name1ToPrint")), "NR4Slip", CStr(Globals.IfNull(slipRow("SIN"), "")), CLng(slipRow("NR4_ID")), -1)

        xmlFilingObj.AddLine("", "", "", True, "NR4Slip", "", 0, "xxxxx", "")

        If Globals.IfNull(slipRow("RecType"), "") = "1" Or Globals.IfNull(slipRow("RecType"), "") = "2" Then
            ' The individual name group needs a non-blank first or last name. The two are joined
            ' before Trim, so a row with only a last name still qualifies.
            If Trim(Globals.IfNull(slipRow("FirstName1"), "") & Globals.IfNull(slipRow("LastName1"), "")) <> "" Then
                xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S373", "NR4", "LastName1", True, "snm", "C", 20, slipRow("LastName1"), "Individual recipient surname")
                xmlFilingObj.AddLine("S374", "NR4", "FirstName1", False, "gvn_nm", "C", 12, slipRow("FirstName1"), "Individual recipient first name")
                xmlFilingObj.AddLine("S375", "NR4", "Initial1", False, "init", "C", 1, slipRow("Initial1"), "Individual recipient initial")
                xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")
                ' A second recipient is written only for RecType "2" and only when its first or
                ' last name is non-blank. The outer test has already shown RecType is not null, so
                ' it is read directly here. These three lines pass empty table and column names,
                ' unlike the other slip fields.
                If slipRow("RecType") = "2" And Trim(Globals.IfNull(slipRow("FirstName2"), "") & Globals.IfNull(slipRow("LastName2"), "")) <> "" Then
                    xmlFilingObj.AddLine("", "", "", True, "SEC_RCPNT_NM", "", 0, "xxxxx", "")
                    xmlFilingObj.AddLine("S376", "", "", False, "sec_snm", "C", 20, slipRow("LastName2"), "Second individual recipient surname")
                    xmlFilingObj.AddLine("S377", "", "", False, "sec_gvn_nm", "C", 12, slipRow("FirstName2"), "Second individual recipient first name")
                    xmlFilingObj.AddLine("S378", "", "", False, "sec_init", "C", 1, slipRow("Initial2"), "Second individual recipient initial")
                    xmlFilingObj.AddLine("", "", "", True, "/SEC_RCPNT_NM", "", 0, "xxxxx", "")
                End If
            End If
        ElseIf Globals.IfNull(slipRow("RecType"), "") = "3" Or Globals.IfNull(slipRow("RecType"), "") = "4" Or Globals.IfNull(slipRow("RecType"), "") = "5" Then
            ' The entity group is written when either Name1 or Name2 is non-blank. Both lines are
            ' then emitted, each up to 35 characters.
            If Not (Trim(Globals.IfNull(slipRow("Name1"), "")) = "" And Trim(Globals.IfNull(slipRow("Name2"), "")) = "") Then
                xmlFilingObj.AddLine("", "", "", True, "ENTPRS_NM", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S350", "NR4", "Name1", False, "l1_nm", "C", 35, slipRow("Name1"), "")
                xmlFilingObj.AddLine("S351", "NR4", "Name2", False, "l2_nm", "C", 35, slipRow("Name2"), "")
                xmlFilingObj.AddLine("", "", "", True, "/ENTPRS_NM", "", 0, "xxxxx", "")
            End If
        End If

        If Trim(Globals.IfNull(slipRow("Address1"), "")) = "" And Trim(Globals.IfNull(slipRow("Address2"), "")) = "" _
        And Trim(Globals.IfNull(slipRow("City"), "")) = "" And Trim(Globals.IfNull(slipRow("Prov"), "")) = "" _
            And Trim(Globals.IfNull(slipRow("Country"), "")) = "" And Trim(Globals.IfNull(slipRow("Postal"), "")) = "" Then
            'do not print the address
        Else
            ' Same all-blank test as the payer address in MMSum. Here the province goes out under
            ' ste_cd and the postal code under fgn_pstl_cd, the tags ImportSlipXml maps back to
            ' Prov and Postal.
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S352", "NR4", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("S353", "NR4", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S354", "NR4", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S355", "NR4", "Prov", False, "ste_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("S356", "NR4", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("S357", "NR4", "Postal", False, "fgn_pstl_cd", "C", 10, Replace(CStr(Globals.IfNull(slipRow("Postal"), "")), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If

        ' CountryCode is a separate column from the address Country above, and it is written
        ' whether or not the address group appeared.
        xmlFilingObj.AddLine("S372", "NR4", "CountryCode", True, "tx_cntry_cd", "C", 3, slipRow("CountryCode"), "")

        ' A blank or null SIN is replaced by twenty zeros, which fill the 20-character fssn_nbr
        ' field, so the element is never empty.
        If Trim(Globals.IfNull(slipRow("sIn"), "")) = "" Then
            xmlFilingObj.AddLine("S358", "NR4", "sIn", True, "fssn_nbr", "C", 20, "00000000000000000000", "")
        Else
            xmlFilingObj.AddLine("S358", "NR4", "sIn", True, "fssn_nbr", "C", 20, slipRow("sIn"), "")
        End If
        ' The account number comes from the company row, which is why ImportSlipXml adds no column
        ' for nr_acct_nbr on the way back in.
        xmlFilingObj.AddLine("S359", "NR4", "AccountNoNR", True, "nr_acct_nbr", "C", 9, CompanyRow("AccountNoNR"), "")
        xmlFilingObj.AddLine("S360", "NR4", "RecType", True, "rcpnt_tcd", "C", 1, slipRow("RecType"), "")
        xmlFilingObj.AddLine("S361", "NR4", "PayerID", False, "payr_nbr", "C", 20, slipRow("PayerID"), "")

        ' Two parallel income sets follow. Each has an income code, currency code and exemption
        ' code here, plus an income and tax amount inside NR4_AMT. Only the income codes are typed
        ' N.
        xmlFilingObj.AddLine("S362", "NR4", "IncomeCode1", False, "inc_1_tcd", "N", 2, slipRow("IncomeCode1"), "")
        xmlFilingObj.AddLine("S363", "NR4", "CurrencyCode1", False, "crcy_1_cd", "C", 3, slipRow("CurrencyCode1"), "")
        xmlFilingObj.AddLine("S364", "NR4", "ExemptionCode1", False, "tx_xmpt_1_cd", "C", 1, slipRow("ExemptionCode1"), "")
        xmlFilingObj.AddLine("S365", "NR4", "IncomeCode2", False, "inc_2_tcd", "N", 2, slipRow("IncomeCode2"), "")
        xmlFilingObj.AddLine("S366", "NR4", "CurrencyCode2", False, "crcy_2_cd", "C", 3, slipRow("CurrencyCode2"), "")
        xmlFilingObj.AddLine("S367", "NR4", "ExemptionCode2", False, "tx_xmpt_2_cd", "C", 1, slipRow("ExemptionCode2"), "")
        xmlFilingObj.AddLine("", "", "", True, "NR4_AMT", "", 0, "xxxxx", "")
        ' Per-slip amounts use length 11, against 13 for the summary totals.
        xmlFilingObj.AddLine("S368", "NR4", "Income1", False, "gro_1_incamt", "A", 11, slipRow("Income1"), "")
        xmlFilingObj.AddLine("S369", "NR4", "Tax1", False, "nr_tx_1_amt", "A", 11, slipRow("Tax1"), "")
        xmlFilingObj.AddLine("S370", "NR4", "Income2", False, "gro_2_incamt", "A", 11, slipRow("Income2"), "")
        xmlFilingObj.AddLine("S371", "NR4", "Tax2", False, "nr_tx_2_amt", "A", 11, slipRow("Tax2"), "")
        xmlFilingObj.AddLine("", "", "", True, "/NR4_AMT", "", 0, "xxxxx", "")

        ' The slip's report type is its own SlipStatus upper-cased, so "o" is written as "O".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "Report type code")

        xmlFilingObj.AddLine("", "", "", True, "/NR4Slip", "", 0, "xxxxx", "")

        XMLSlipLine.EndSection()

    End Sub


    ''' <summary>
    ''' Writer for XMLYEAR "11". It mirrors MMSup10 element for element, so slip layout edits meant
    ''' for both years have to be repeated here.
    ''' </summary>
    Public Sub MMSup11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal summaryRow As DataRow, ByVal CompanyRow As DataRow)

        ' Section keyed on NR4_ID, with the recipient's print name and SIN (null turned to empty).
        XMLSlipLine.StartSection(CStr(CompanyRow("Name1")), CStr(CompanyRow("CompanyNumber")), CStr(slipRow("Name1ToPrint")), "NR4Slip", CStr(Globals.IfNull(slipRow("SIN"), "")), CLng(slipRow("NR4_ID")), -1)

        xmlFilingObj.AddLine("", "", "", True, "NR4Slip", "", 0, "xxxxx", "")

        ' RecType decides which name group, if any, appears. Values outside "1" to "5" get no name
        ' group.
        If Globals.IfNull(slipRow("RecType"), "") = "1" Or Globals.IfNull(slipRow("RecType"), "") = "2" Then
            If Trim(Globals.IfNull(slipRow("FirstName1"), "") & Globals.IfNull(slipRow("LastName1"), "")) <> "" Then
                xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S373", "NR4", "LastName1", True, "snm", "C", 20, slipRow("LastName1"), "Individual recipient surname")
                xmlFilingObj.AddLine("S374", "NR4", "FirstName1", False, "gvn_nm", "C", 12, slipRow("FirstName1"), "Individual recipient first name")
                xmlFilingObj.AddLine("S375", "NR4", "Initial1", False, "init", "C", 1, slipRow("Initial1"), "Individual recipient initial")
                xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")
                ' Second recipient only for RecType "2" with a non-blank second first or last
                ' name.
                If slipRow("RecType") = "2" And Trim(Globals.IfNull(slipRow("FirstName2"), "") & Globals.IfNull(slipRow("LastName2"), "")) <> "" Then
                    xmlFilingObj.AddLine("", "", "", True, "SEC_RCPNT_NM", "", 0, "xxxxx", "")
                    xmlFilingObj.AddLine("S376", "", "", False, "sec_snm", "C", 20, slipRow("LastName2"), "Second individual recipient surname")
                    xmlFilingObj.AddLine("S377", "", "", False, "sec_gvn_nm", "C", 12, slipRow("FirstName2"), "Second individual recipient first name")
                    xmlFilingObj.AddLine("S378", "", "", False, "sec_init", "C", 1, slipRow("Initial2"), "Second individual recipient initial")
                    xmlFilingObj.AddLine("", "", "", True, "/SEC_RCPNT_NM", "", 0, "xxxxx", "")
                End If
            End If
        ElseIf Globals.IfNull(slipRow("RecType"), "") = "3" Or Globals.IfNull(slipRow("RecType"), "") = "4" Or Globals.IfNull(slipRow("RecType"), "") = "5" Then
            If Not (Trim(Globals.IfNull(slipRow("Name1"), "")) = "" And Trim(Globals.IfNull(slipRow("Name2"), "")) = "") Then
                xmlFilingObj.AddLine("", "", "", True, "ENTPRS_NM", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S350", "NR4", "Name1", False, "l1_nm", "C", 35, slipRow("Name1"), "")
                xmlFilingObj.AddLine("S351", "NR4", "Name2", False, "l2_nm", "C", 35, slipRow("Name2"), "")
                xmlFilingObj.AddLine("", "", "", True, "/ENTPRS_NM", "", 0, "xxxxx", "")
            End If
        End If

        ' All six recipient address fields blank means no RCPNT_ADDR group at all.
        If Trim(Globals.IfNull(slipRow("Address1"), "")) = "" And Trim(Globals.IfNull(slipRow("Address2"), "")) = "" _
        And Trim(Globals.IfNull(slipRow("City"), "")) = "" And Trim(Globals.IfNull(slipRow("Prov"), "")) = "" _
            And Trim(Globals.IfNull(slipRow("Country"), "")) = "" And Trim(Globals.IfNull(slipRow("Postal"), "")) = "" Then
            'do not print the address
        Else
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S352", "NR4", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("S353", "NR4", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S354", "NR4", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S355", "NR4", "Prov", False, "ste_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("S356", "NR4", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("S357", "NR4", "Postal", False, "fgn_pstl_cd", "C", 10, Replace(CStr(Globals.IfNull(slipRow("Postal"), "")), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If

        xmlFilingObj.AddLine("S372", "NR4", "CountryCode", True, "tx_cntry_cd", "C", 3, slipRow("CountryCode"), "")

        ' A blank or null SIN becomes twenty zeros, as in the 10 layout.
        If Trim(Globals.IfNull(slipRow("sIn"), "")) = "" Then
            xmlFilingObj.AddLine("S358", "NR4", "sIn", True, "fssn_nbr", "C", 20, "00000000000000000000", "")
        Else
            xmlFilingObj.AddLine("S358", "NR4", "sIn", True, "fssn_nbr", "C", 20, slipRow("sIn"), "")
        End If
        ' Account number again taken from the company row, not the slip.
        xmlFilingObj.AddLine("S359", "NR4", "AccountNoNR", True, "nr_acct_nbr", "C", 9, CompanyRow("AccountNoNR"), "")
        xmlFilingObj.AddLine("S360", "NR4", "RecType", True, "rcpnt_tcd", "C", 1, slipRow("RecType"), "")
        xmlFilingObj.AddLine("S361", "NR4", "PayerID", False, "payr_nbr", "C", 20, slipRow("PayerID"), "")

        xmlFilingObj.AddLine("S362", "NR4", "IncomeCode1", False, "inc_1_tcd", "N", 2, slipRow("IncomeCode1"), "")
        xmlFilingObj.AddLine("S363", "NR4", "CurrencyCode1", False, "crcy_1_cd", "C", 3, slipRow("CurrencyCode1"), "")
        xmlFilingObj.AddLine("S364", "NR4", "ExemptionCode1", False, "tx_xmpt_1_cd", "C", 1, slipRow("ExemptionCode1"), "")
        xmlFilingObj.AddLine("S365", "NR4", "IncomeCode2", False, "inc_2_tcd", "N", 2, slipRow("IncomeCode2"), "")
        xmlFilingObj.AddLine("S366", "NR4", "CurrencyCode2", False, "crcy_2_cd", "C", 3, slipRow("CurrencyCode2"), "")
        xmlFilingObj.AddLine("S367", "NR4", "ExemptionCode2", False, "tx_xmpt_2_cd", "C", 1, slipRow("ExemptionCode2"), "")
        xmlFilingObj.AddLine("", "", "", True, "NR4_AMT", "", 0, "xxxxx", "")
        ' Four amounts in NR4_AMT at 11 characters each.
        xmlFilingObj.AddLine("S368", "NR4", "Income1", False, "gro_1_incamt", "A", 11, slipRow("Income1"), "")
        xmlFilingObj.AddLine("S369", "NR4", "Tax1", False, "nr_tx_1_amt", "A", 11, slipRow("Tax1"), "")
        xmlFilingObj.AddLine("S370", "NR4", "Income2", False, "gro_2_incamt", "A", 11, slipRow("Income2"), "")
        xmlFilingObj.AddLine("S371", "NR4", "Tax2", False, "nr_tx_2_amt", "A", 11, slipRow("Tax2"), "")
        xmlFilingObj.AddLine("", "", "", True, "/NR4_AMT", "", 0, "xxxxx", "")

        ' Slip report type from SlipStatus, upper-cased.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "Report type code")

        xmlFilingObj.AddLine("", "", "", True, "/NR4Slip", "", 0, "xxxxx", "")

        XMLSlipLine.EndSection()

    End Sub

    'Adds an NR4 slip value from the XML file to the slip columns and values
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        ' Tag names are the ones the MMSup writers emit. For example, ste_cd (the slip province
        ' tag) lands in Prov, and gro_1_incamt lands in Income1.
        Select Case TagName
            Case "snm"
                MyImportXml.SqlColumnsSlip &= "[LastName1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName1", Trim(elementValue)) & ","
            Case "gvn_nm"
                MyImportXml.SqlColumnsSlip &= "[FirstName1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName1", Trim(elementValue)) & ","
            Case "init"
                MyImportXml.SqlColumnsSlip &= "[Initial1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial1", Trim(elementValue)) & ","
            Case "sec_snm"
                MyImportXml.SqlColumnsSlip &= "[LastName2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName2", Trim(elementValue)) & ","
            Case "sec_gvn_nm"
                MyImportXml.SqlColumnsSlip &= "[FirstName2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName2", Trim(elementValue)) & ","
            Case "sec_init"
                MyImportXml.SqlColumnsSlip &= "[Initial2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial2", Trim(elementValue)) & ","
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
            Case "ste_cd"
                MyImportXml.SqlColumnsSlip &= "[Prov],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Prov", Trim(elementValue)) & ","
            Case "cntry_cd"
                MyImportXml.SqlColumnsSlip &= "[Country],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Country", Trim(elementValue)) & ","
            Case "fgn_pstl_cd"
                MyImportXml.SqlColumnsSlip &= "[Postal],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","
            Case "tx_cntry_cd"
                MyImportXml.SqlColumnsSlip &= "[CountryCode],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("CountryCode", Trim(elementValue)) & ","
            Case "fssn_nbr"
                MyImportXml.SqlColumnsSlip &= "[SIN],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
            ' Returns True without touching either list, so the tag counts as handled but adds no
            ' column and no value.
            Case "nr_acct_nbr"
                'nothing. Account number is in Company.
            Case "rcpnt_tcd"
                MyImportXml.SqlColumnsSlip &= "[RecType],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("RecType", Trim(elementValue)) & ","
            Case "PayerId"
                MyImportXml.SqlColumnsSlip &= "[payr_nbr],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("payr_nbr", Trim(elementValue)) & ","
            Case "inc_1_tcd"
                MyImportXml.SqlColumnsSlip &= "[IncomeCode1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("IncomeCode1", Trim(elementValue)) & ","
            Case "crcy_1_cd"
                MyImportXml.SqlColumnsSlip &= "[CurrencyCode1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("CurrencyCode1", Trim(elementValue)) & ","
            Case "tx_xmpt_1_cd"
                MyImportXml.SqlColumnsSlip &= "[ExemptionCode1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ExemptionCode1", Trim(elementValue)) & ","
            Case "inc_2_tcd"
                MyImportXml.SqlColumnsSlip &= "[IncomeCode2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("IncomeCode2", Trim(elementValue)) & ","
            Case "crcy_2_cd"
                MyImportXml.SqlColumnsSlip &= "[CurrencyCode2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("CurrencyCode2", Trim(elementValue)) & ","
            Case "tx_xmpt_2_cd"
                MyImportXml.SqlColumnsSlip &= "[ExemptionCode2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ExemptionCode2", Trim(elementValue)) & ","
            Case "gro_1_incamt"
                MyImportXml.SqlColumnsSlip &= "[Income1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Income1", Trim(elementValue)) & ","
            Case "nr_tx_1_amt"
                MyImportXml.SqlColumnsSlip &= "[Tax1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Tax1", Trim(elementValue)) & ","
            Case "gro_2_incamt"
                MyImportXml.SqlColumnsSlip &= "[Income2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Income2", Trim(elementValue)) & ","
            Case "nr_tx_2_amt"
                MyImportXml.SqlColumnsSlip &= "[Tax2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Tax2", Trim(elementValue)) & ","
            ' On a slip, rpt_tcd is stored as SlipStatus, the column MMSup upper-cases when
            ' writing it.
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip &= "[SlipStatus],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SlipStatus", Trim(elementValue)) & ","
            Case "payr_nbr"
                MyImportXml.SqlColumnsSlip &= "[PayerID],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("PayerID", Trim(elementValue)) & ","
            ' Any other tag returns False with both lists unchanged.
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Appends "[Column]=" plus the converted value and ", " to SqlSummary, building a
    ''' comma-separated list of column=value pairs. The six totals and the extension pass through
    ''' ImportXml.StripLeadingZeroes before conversion. Returns True for a recognised tag, even if
    ''' nothing is appended, and False otherwise.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName
            Case "cntc_nm"
                ' The contact name is split at its first space after trimming. "AB CDEFG" gives
                ' first name "AB" and last name "CDEFG". First names are cut to 8 characters and
                ' last names to 14, and anything after the first space, further spaces included,
                ' goes to the last name.
                Dim strTemp As String = Trim(elementValue)
                Dim intPosition As Integer = InStr(strTemp, " ")
                ' With no space, only Contactfirst is set, from the first 8 characters:
                ' "ABCDEFGHIJ" stores "ABCDEFGH" and the rest is dropped. An empty trimmed name
                ' also lands here and sets Contactfirst from an empty string.
                If intPosition = 0 Then
                    Dim columnName As String = "[Contactfirst]"
                    Dim elementValue2 As String = MyImportXml.ConvertData("Contactfirst", Left(strTemp, 8)) & ", "
                    MyImportXml.SqlSummary &= columnName & "=" & elementValue2
                Else
                    Dim columnName As String = "[Contactfirst]"
                    ' Math.Min keeps the first name within 8 characters. A space at position 12
                    ' would otherwise take the 11 characters before it.
                    Dim elementValue2 As String = MyImportXml.ConvertData("Contactfirst", Left(strTemp, Math.Min(intPosition - 1, 8))) & ", "
                    MyImportXml.SqlSummary &= columnName & "=" & elementValue2
                    columnName = "[Contactlast]"
                    ' Mid from one past the space yields the remainder, which Left then limits to
                    ' 14 characters.
                    elementValue2 = MyImportXml.ConvertData("ContactLast", Left(Mid(strTemp, intPosition + 1), 14)) & ", "
                    MyImportXml.SqlSummary &= columnName & "=" & elementValue2
                End If
            Case "cntc_area_cd"
                Dim columnName As String = "[ContactPhoneAreaCode]"
                Dim elementValue2 As String = MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= columnName & "=" & elementValue2
            Case "cntc_phn_nbr"
                Dim columnName As String = "[ContactPhone]"
                Dim elementValue2 As String = MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= columnName & "=" & elementValue2
            Case "cntc_extn_nbr"
                Dim columnName As String = "[contactphoneext]"
                ' The extension passes through StripLeadingZeroes before ConvertData, unlike the
                ' area code and phone number above.
                Dim elementValue2 As String = MyImportXml.ConvertData("Contactphoneext", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= columnName & "=" & elementValue2
            Case "tx_yr"
                ' The year goes to the Year column, the summary year column YearFieldName names.
                MyImportXml.SqlSummary &= "[Year]=" & MyImportXml.ConvertData("Year", Trim(elementValue)) & ", "
            ' The six totals are all trimmed and passed through StripLeadingZeroes before
            ' ConvertData.
            Case "tot_gro_1_incamt"
                Dim columnName As String = "[Income1Total]"
                Dim elementValue2 As String = MyImportXml.ConvertData("Income1Total", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= columnName & "=" & elementValue2
            Case "tot_nr_tx_1_amt"
                Dim columnName As String = "[Tax1Total]"
                Dim elementValue2 As String = MyImportXml.ConvertData("Tax1Total", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= columnName & "=" & elementValue2
            Case "tot_gro_2_incamt"
                Dim columnName As String = "[Income2Total]"
                Dim elementValue2 As String = MyImportXml.ConvertData("Income2Total", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= columnName & "=" & elementValue2
            Case "tot_nr_tx_2_amt"
                Dim columnName As String = "[Tax2Total]"
                Dim elementValue2 As String = MyImportXml.ConvertData("Tax2Total", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= columnName & "=" & elementValue2
            Case "tot_nrpt_incamt"
                Dim columnName As String = "[IncomeNotReported]"
                Dim elementValue2 As String = MyImportXml.ConvertData("IncomeNotReported", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= columnName & "=" & elementValue2
            Case "tot_nr_nrpt_tx_amt"
                Dim columnName As String = "[TaxNotReported]"
                Dim elementValue2 As String = MyImportXml.ConvertData("TaxNotReported", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= columnName & "=" & elementValue2
            ' rpt_tcd falls through to Return True with nothing appended, so the summary's report
            ' type is consumed but not stored. The slip's report type, by contrast, is saved as
            ' SlipStatus by ImportSlipXml.
            Case "rpt_tcd"
            Case Else
                Return False
        End Select
        Return True
    End Function


End Class
