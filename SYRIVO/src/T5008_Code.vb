' Writes the XML lines for a T5008 summary and for each slip record through XmlFiling.AddLine, and
' turns elements of such XML back into SQL fragments held on an ImportXml object. On export, a
' caller uses MMSUM for the summary and MMSUP for each slip. Each one picks a version-specific
' writer from Common.Globals.XMLYEAR. Every writer brackets its output with
' XMLSlipLine.StartSection and EndSection, and all of them reuse MMAccountNo. On import,
' ImportSlipXml or ImportSumXml is called once per element and appends to the shared ImportXml
' strings; it returns False for a tag it does not handle. GetPattern and YearFieldName are lookup
' helpers keyed by field and form names.
Imports Common

Public Class T5008_Code

    ''' <summary>
    ''' Shared stop count handed to ImportXml.BuildSqlDateManyTags by both the "mo" and "dy" import
    ''' cases. Nothing in this class changes it, so it is a constant for every import.
    ''' </summary>
    Private Shared DateCounterStop As Integer = 2


    ''' <summary>
    ''' Only formType decides the result: exactly "SUM" gives "Year", and any other value gives the
    ''' empty string. That includes "sum" in lower case, because Select Case compares strings
    ''' exactly. formName is accepted but never read.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String

        Select Case formType
            Case "SUM"
                YearFieldName = "Year"
            Case Else
                YearFieldName = ""
        End Select

    End Function


    ''' <summary>
    ''' Maps a field of a given form to a named validation pattern group and returns the empty
    ''' string when no pair matches. Matching ignores case for both arguments, because each is
    ''' upper-cased before the Select Case statements run.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String

        Dim groupName As String = ""

        ' Every Case label below is upper case, so the field must be upper-cased before matching;
        ' e.g. "ContactPhone" becomes "CONTACTPHONE" and hits the "phoneType" branch.
        field = field.ToUpper
        ' UCase is used on formName, while field is upper-cased with the String method, so only
        ' field would raise an error if passed Nothing.
        Select Case UCase(formName)
            Case "COMPANY"
                Select Case field
                    ' The label is upper-cased at run time to "ACCOUNTNORZ", so it matches the
                    ' already upper-cased field.
                    Case "AccountNoRZ".ToUpper
                        groupName = "bntyperz_0"
                End Select

            ' Summary contact and year fields. Any other summary field, such as PROCEEDSAMOUNT,
            ' falls through and returns "".
            Case "T5008SUM"
                Select Case field
                    Case "CONTACTNAMETOPRINT"
                        groupName = "char22Type"
                    Case "CONTACTPHONEAREACODE"
                        groupName = "numeric3Type"
                    Case "CONTACTPHONE"
                        groupName = "phoneType"
                    Case "CONTACTPHONEEXT"
                        groupName = "int5Type_0"
                    Case "YEAR"
                        groupName = "yearType"
                End Select


            ' Slip fields. Paired fields share one group, e.g. SECURITYQUANTITY and
            ' SETTLEMENTSECURITYQUANTITY both map to "decimal9Fraction4Type_0", and ISIN and
            ' ACCOUNTNO both map to "char12Type_0". Fields not listed here return "".
            Case "T5008"
                ' dispenstion record
                Select Case field
                    Case "NAME1"
                        groupName = "NameType_0"
                    Case "NAME2"
                        groupName = "NameType_0"
                    Case "INITIAL1"
                        groupName = "char1Type_0"
                    Case "FIRSTNAME1"
                        groupName = "char12Type_0"
                    Case "INITIAL2"
                        groupName = "char1Type_0"
                    Case "FIRSTNAME2"
                        groupName = "char12Type_0"
                    Case "LASTNAME2"
                        groupName = "char20Type_0"
                    Case "SIN"
                        groupName = "sinType"
                    Case "ADDRESS1"
                        groupName = "char30Type_0"
                    Case "ADDRESS2"
                        groupName = "char30Type_0"
                    Case "CITY"
                        groupName = "char28Type_0"
                    Case "PROV"
                        groupName = "provinceStateType_0"
                    Case "POSTAL"
                        groupName = "pcType_0"
                    Case "COUNTRY"
                        groupName = "CountryType_0"
                    Case "ACCOUNTNO"
                        groupName = "char12Type_0"
                    Case "RECTYPE"
                        groupName = "indicator1-5Type"
                    Case "CURRENCY"
                        groupName = "char3AlphaType_0"
                    Case "SECURITYQUANTITY"
                        groupName = "decimal9Fraction4Type_0"
                    Case "SETTLEMENTSECURITYQUANTITY"
                        groupName = "decimal9Fraction4Type_0"
                    Case "SECURITYID"
                        groupName = "char60Type_0"
                    Case "SETTLEMENTSECURITYID"
                        groupName = "char60Type_0"
                    Case "SECURITYCODE"
                        groupName = "char3ANType_0"
                    Case "SETTLEMENTSECURITYCODE"
                        groupName = "char3ANType_0"
                    Case "ISIN"
                        groupName = "char12Type_0"
                    Case "SETTLEMENTISIN"
                        groupName = "char12Type_0"
                    Case "ISININDICATOR"
                        groupName = "indicator1-3Type_0"
                    Case "SETTLEMENTISININDICATOR"
                        groupName = "indicator1-3Type_0"
                End Select
            ' Unknown form names are matched here on purpose and leave groupName as "", so the
            ' caller always gets a string back.
            Case Else
        End Select

        Return groupName

    End Function


    ''' <summary>
    ''' Writes the company account number line with code M177 and tag "bn", 15 characters wide. Both
    ''' the summary writers and the slip writers call it, and each slip writer calls it twice, so a
    ''' change here affects every record that is written.
    ''' </summary>
    Public Sub MMAccountNo(ByVal xmlFilingObj As XmlFiling, _
                             ByVal companyrow As DataRow, _
                             ByVal summaryrow As DataRow)


        ' The stored value is used only when IfNull yields a non-empty string for the AccountNoRZ
        ' column; the value is trimmed before it is written.
        If IfNull(companyrow("AccountNoRZ"), "") <> "" Then
            xmlFilingObj.AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, companyrow("AccountNoRZ").ToString.Trim, "")
        Else
            ' When the column is empty or null, the fixed 15-character literal is written so that
            ' the required "bn" element still appears.
            xmlFilingObj.AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, "000000000RZ0000", "")
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the global XML year setting: "10" goes to MMSUM10 and "11" goes to MMSUM11.
    ''' Any other value writes nothing for the summary, so adding a year means adding a Case here
    ''' and in MMSUP.
    ''' </summary>
    Public Sub MMSUM(ByVal xmlFilingObj As XmlFiling, _
                            ByVal summaryRow As DataRow, _
                            ByVal companyRow As DataRow, _
                            ByVal numberOfSlips As Integer)

        ' XMLYEAR is a string, so the Case labels must match it exactly, e.g. "11" and not 11 or
        ' "2011".
        Select Case Common.Globals.XMLYEAR
            Case "10"
                MMSUM10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSUM11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub

    ''' <summary>
    ''' Writes one T5008Summary element. It opens a slip section, adds the account number, the
    ''' dealer name, address and contact groups, then the totals, and closes the section. After that
    ''' it writes the closing "/T5008" tag.
    ''' </summary>
    Public Sub MMSUM10(ByVal xmlFilingObj As XmlFiling, _
                        ByVal summaryRow As DataRow, _
                        ByVal companyRow As DataRow, _
                        ByVal numberOfSlips As Integer)


        ' The section is keyed by the company's Name1 and CompanyNumber plus the summary's
        ' T5008SUM_ID. The empty name and SIN slots hold the places that MMSUP10 fills with
        ' recipient data.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T5008Summary", _
                         "", summaryRow("T5008SUM_ID"), -1)


        ' Calls that pass a bare tag, width 0 and the value "xxxxx" open an element, and the same
        ' call with a slash-prefixed tag closes it. These pairs must stay balanced and in this
        ' order, or the nesting of the written XML breaks.
        xmlFilingObj.AddLine("", "", "", True, "T5008Summary", "", 0, "xxxxx", "")

        ' M177
        MMAccountNo(xmlFilingObj, companyRow, summaryRow)

        ' The dealer name group holds up to three 30-character lines. Only Name1 is passed True
        ' for the required flag, so Name2 and CareOf may be blank.
        xmlFilingObj.AddLine("", "", "", True, "TRD_DEALR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M151", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M152", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M153", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/TRD_DEALR_NM", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "TRD_DEALR_ADDR", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M154", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
        xmlFilingObj.AddLine("M155", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
        xmlFilingObj.AddLine("M156", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
        xmlFilingObj.AddLine("M157", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
        xmlFilingObj.AddLine("M158", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")

        ' Spaces are removed from the postal code before it is written, e.g. "A1B 2C3" becomes
        ' "A1B2C3". IfNull supplies "" so that Replace never receives a null value.
        xmlFilingObj.AddLine("M159", "COMPANY", "Postal", True, "pstl_cd", "C", 10, Replace(IfNull(companyRow("Postal"), ""), " ", ""), "")
        xmlFilingObj.AddLine("", "", "", True, "/TRD_DEALR_ADDR", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M160", "T5008SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, summaryRow("ContactNameToPrint"), "")
        ' The area code and phone number pass through FixAreaCode and FormatPhone8 before they are
        ' written as 3 numeric and 8 character positions.
        xmlFilingObj.AddLine("M161", "T5008SUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M162", "T5008SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow("ContactPhone")), "")
        ' The extension reuses code M162 from the phone number line and is the only optional line
        ' in the contact group.
        xmlFilingObj.AddLine("M162", "T5008SUM", "ContactPhoneExt", False, "cntc_extn_nbr", "C", 5, summaryRow("ContactPhoneExt"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        ' The tax year comes straight from the summary row and is written as 4 numeric positions.
        ' It is the same "Year" column that YearFieldName names for SUM forms.
        xmlFilingObj.AddLine("M163", "T5008SUM", "Year", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        ' Type "N-" is used here and for the other proceeds amounts, while the face and book
        ' values use plain "N". Proceeds lines are therefore the only amount lines that carry this
        ' signed numeric type.
        xmlFilingObj.AddLine("M164", "T5008SUM", "ProceedsAmount", True, "tot_sttl_amt", "N-", 15, summaryRow("ProceedsAmount"), "Total proceeds amount")
        ' The slip count is taken from the SlipIdentificationRecords column of the summary row and
        ' not from the numberOfSlips argument.
        xmlFilingObj.AddLine("M165", "", "", True, "slp_cnt", "N", 7, summaryRow("SlipIdentificationRecords"), "Total # slip identification records")
        ' The report type code is "O" only when the filing's MagDataType is "O"; every other
        ' value, including an empty one, gives "A".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "Report type code")

        xmlFilingObj.AddLine("", "", "", True, "/T5008Summary", "", 0, "xxxxx", "")
        ' The section is ended only after the closing summary tag, so everything from StartSection
        ' down to here belongs to one section.
        XMLSlipLine.EndSection()

        ' This closing tag is written after the section has ended, and its opening tag is not
        ' written anywhere in this class.
        xmlFilingObj.AddLine("", "", "", True, "/T5008", "", 0, "xxxxx", "")

    End Sub

    ''' <summary>
    ''' Same output, line for line, as MMSUM10 for the "11" setting. A change to one of these
    ''' writers must be copied to the other, or the two year settings will produce different files.
    ''' </summary>
    Public Sub MMSUM11(ByVal xmlFilingObj As XmlFiling, _
                        ByVal summaryRow As DataRow, _
                        ByVal companyRow As DataRow, _
                        ByVal numberOfSlips As Integer)

        ' Section key for the summary, matching the one used in MMSUM10.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T5008Summary", _
                         "", summaryRow("T5008SUM_ID"), -1)


        xmlFilingObj.AddLine("", "", "", True, "T5008Summary", "", 0, "xxxxx", "")


        ' M177
        MMAccountNo(xmlFilingObj, companyRow, summaryRow)


        xmlFilingObj.AddLine("", "", "", True, "TRD_DEALR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M151", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M152", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M153", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/TRD_DEALR_NM", "", 0, "xxxxx", "")


        xmlFilingObj.AddLine("", "", "", True, "TRD_DEALR_ADDR", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M154", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
        xmlFilingObj.AddLine("M155", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
        xmlFilingObj.AddLine("M156", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
        xmlFilingObj.AddLine("M157", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
        xmlFilingObj.AddLine("M158", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")

        ' Spaces are removed from the postal code exactly as in MMSUM10.
        xmlFilingObj.AddLine("M159", "COMPANY", "Postal", True, "pstl_cd", "C", 10, Replace(IfNull(companyRow("Postal"), ""), " ", ""), "")


        xmlFilingObj.AddLine("", "", "", True, "/TRD_DEALR_ADDR", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M160", "T5008SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, summaryRow("ContactNameToPrint"), "")
        xmlFilingObj.AddLine("M161", "T5008SUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M162", "T5008SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M162", "T5008SUM", "ContactPhoneExt", False, "cntc_extn_nbr", "C", 5, summaryRow("ContactPhoneExt"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")


        xmlFilingObj.AddLine("M163", "T5008SUM", "Year", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        xmlFilingObj.AddLine("M164", "T5008SUM", "ProceedsAmount", True, "tot_sttl_amt", "N-", 15, summaryRow("ProceedsAmount"), "Total proceeds amount")
        xmlFilingObj.AddLine("M165", "", "", True, "slp_cnt", "N", 7, summaryRow("SlipIdentificationRecords"), "Total # slip identification records")
        ' "O" when MagDataType is "O", otherwise "A", as in MMSUM10.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "Report type code")

        xmlFilingObj.AddLine("", "", "", True, "/T5008Summary", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()

        ' Closes the outer T5008 element outside the section, as in MMSUM10.
        xmlFilingObj.AddLine("", "", "", True, "/T5008", "", 0, "xxxxx", "")

    End Sub


    ''' <summary>
    ''' Dispatches each slip row by the same XMLYEAR rule as MMSUM; a value other than "10" or "11"
    ''' writes no slip at all.
    ''' </summary>
    Public Sub MMSUP(ByVal xmlFilingObj As XmlFiling, _
                        ByVal slipRow As DataRow, _
                        ByVal summaryRow As DataRow, _
                        ByVal CompanyRow As DataRow)

        Select Case Common.Globals.XMLYEAR
            Case "10"
                MMSUP10(xmlFilingObj, slipRow, summaryRow, CompanyRow)
            Case "11"
                MMSUP11(xmlFilingObj, slipRow, summaryRow, CompanyRow)
        End Select
    End Sub

    ''' <summary>
    ''' Writes one T5008Slip holding two records. The disp_record part covers the SIN, account
    ''' number, disposition date, amounts and securities. The ident_record part covers the recipient
    ''' name and address, the SIN again, the account number again and the totals. The lines for the
    ''' SIN, the account number and the status are written in both records.
    ''' </summary>
    Public Sub MMSUP10(ByVal xmlFilingObj As XmlFiling, _
                        ByVal slipRow As DataRow, _
                        ByVal summaryRow As DataRow, _
                        ByVal CompanyRow As DataRow)

        ' The section is keyed by company, the recipient's Name1ToPrint, the SIN with null mapped
        ' to "" and T5008_ID, so each slip gets its own section.
        XMLSlipLine.StartSection(CompanyRow("Name1"), CompanyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T5008Slip", _
                        IfNull(slipRow("SIN"), ""), slipRow("T5008_ID"), -1)

        xmlFilingObj.AddLine("", "", "", True, "T5008Slip", "", 0, "xxxxx", "")
        ' Everything up to the closing disp_record tag belongs to the disposition record.
        xmlFilingObj.AddLine("", "", "", True, "disp_record", "", 0, "xxxxx", "")


        ' The SIN is written only when it is not blank after trimming and its first nine
        ' characters come back unchanged from StrDigits. Otherwise both the sin and sbrn_root
        ' lines get nine zeros.
        If Trim(IfNull(slipRow("SIN"), "")) = "" Or _
            Not StrDigits(Left(IfNull(slipRow("sin"), ""), 9)) = Left(IfNull(slipRow("sin"), ""), 9) Then
            ' The nine-zero value keeps the required numeric elements filled. ImportSlipXml skips
            ' exactly this value, so it is not stored back as a SIN.
            xmlFilingObj.AddLine("S250", "T5008", "sin", True, "sin", "N", 9, "000000000", "")
            xmlFilingObj.AddLine("S251", "T5008", "sin", True, "sbrn_root", "N", 9, "000000000", "")
        Else
            xmlFilingObj.AddLine("S250", "T5008", "sin", True, "sin", "N", 9, Left(IfNull(slipRow("sin"), ""), 9), "")
            xmlFilingObj.AddLine("S251", "T5008", "sin", True, "sbrn_root", "N", 9, Left(IfNull(slipRow("sin"), ""), 9), "")
        End If


        ' After spaces are removed, the value must be "T" followed by exactly eight digits, e.g.
        ' "T 1234 5678" becomes "T12345678" and matches. Only then is the optional
        ' rcpnt_tr_acct_nbr line added. A null SIN turns into "" through ToString and never
        ' matches.
        If slipRow("SIN").ToString.Replace(" ", "") Like "T########" Then
            xmlFilingObj.AddLine("S252", "T5008", "SIN", False, "rcpnt_tr_acct_nbr", "C", 9, slipRow("SIN").ToString.Replace(" ", ""), "")
        End If

        ' The company account number is repeated inside the disposition record.
        MMAccountNo(xmlFilingObj, CompanyRow, summaryRow)

        ' Spaces are removed from the recipient postal code here, exactly as in the address group
        ' further down.
        xmlFilingObj.AddLine("", "T5008", "Postal", False, "rcpnt_pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")
        ' XmlFiling builds the DISPN_DT group from the row's Date column with "mo" and "dy"
        ' subtags. These are the same two tags that ImportSlipXml combines through
        ' BuildSqlDateManyTags.
        xmlFilingObj.BuildDateAfterValidation("DISPN_DT", slipRow, "S254", "T5008", "Date", True, "", "mo", "dy", False, False)

        ' The amounts group. All three amounts are optional and 11 positions wide, and only the
        ' proceeds amount uses the signed "N-" type.
        xmlFilingObj.AddLine("", "", "", True, "T5008_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S284", "T5008", "FaceAmount", False, "fval_amt", "N", 11, slipRow("FaceAmount"), "")
        xmlFilingObj.AddLine("S285", "T5008", "BookValue", False, "cost_bok_val_amt", "N", 11, slipRow("BookValue"), "")
        xmlFilingObj.AddLine("S286", "T5008", "ProceedsAmount", False, "dispn_amt", "N-", 11, slipRow("ProceedsAmount"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T5008_AMT", "", 0, "xxxxx", "")
        ' Settlement (received) security lines come before the disposed security lines. Quantities
        ' use type "A4" at width 14, and identifiers allow up to 60 characters.
        xmlFilingObj.AddLine("", "T5008", "SettlementSecurityCode", False, "rcv_scty_tcd", "C", 3, slipRow("SettlementSecurityCode"), "")
        xmlFilingObj.AddLine("S288", "T5008", "SettlementSecurityQuantity", False, "scty_rcv_cnt", "A4", 14, slipRow("SettlementSecurityQuantity"), "")
        xmlFilingObj.AddLine("", "T5008", "SettlementISIN", False, "rcv_cusip_nbr", "C", 12, slipRow("SettlementISIN"), "")
        xmlFilingObj.AddLine("", "T5008", "SettlementISINIndicator", False, "rcv_cusip_cd", "C", 1, slipRow("SettlementISINIndicator"), "")
        xmlFilingObj.AddLine("", "T5008", "SettlementSecurityID", False, "id_scty_sttl_txt", "C", 60, slipRow("SettlementSecurityID"), "")
        xmlFilingObj.AddLine("", "T5008", "SecurityCode", False, "dsps_scty_tcd", "C", 3, slipRow("SecurityCode"), "")
        xmlFilingObj.AddLine("S287", "T5008", "SecurityQuantity", False, "dsps_scty_cnt", "A4", 14, slipRow("SecurityQuantity"), "")
        xmlFilingObj.AddLine("", "T5008", "ISIN", False, "dsps_cusip_nbr", "C", 12, slipRow("ISIN"), "")
        xmlFilingObj.AddLine("", "T5008", "ISINIndicator", False, "dsps_cusip_cd", "C", 1, slipRow("ISINIndicator"), "")
        xmlFilingObj.AddLine("", "T5008", "SecurityID", False, "id_scty_dsps_txt", "C", 60, slipRow("SecurityID"), "")
        xmlFilingObj.AddLine("S267", "T5008", "Currency", False, "fgn_crcy_cd", "C", 3, slipRow("Currency"), "")
        ' Unlike the summary writers, the slip's report type code is copied from the row's
        ' SlipStatus column. It is written again in ident_record.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow("SlipStatus"), "")
        xmlFilingObj.AddLine("", "", "", True, "/disp_record", "", 0, "xxxxx", "")
        ' The identification record starts here and repeats several disposition values for the
        ' same recipient.
        xmlFilingObj.AddLine("", "", "", True, "ident_record", "", 0, "xxxxx", "")

        ' RecType "1" or "2" writes an individual's name group; any other value, including an
        ' empty one, writes a two-line entity name. The comparison is done on the row's value as
        ' an Object against a string.
        If slipRow("RecType") = "1" Or slipRow("RecType") = "2" Then
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S283", "T5008", "LastName1", True, "snm", "C", 20, slipRow("LastName1"), "Individual recipient surname")
            xmlFilingObj.AddLine("", "T5008", "FirstName1", False, "gvn_nm", "C", 12, slipRow("FirstName1"), "Individual recipient first name")
            xmlFilingObj.AddLine("", "T5008", "Initial1", False, "init", "C", 1, slipRow("Initial1"), "Individual recipient initial")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")

            ' Only RecType "2" adds the second recipient name group, and all of its lines are
            ' optional.
            If slipRow("RecType") = "2" Then
                xmlFilingObj.AddLine("", "", "", True, "SEC_RCPNT_NM", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("", "T5008", "LastName2", False, "sec_snm", "C", 20, slipRow("LastName2"), "")
                xmlFilingObj.AddLine("", "T5008", "FirstName2", False, "sec_gvn_nm", "C", 12, slipRow("FirstName2"), "")
                xmlFilingObj.AddLine("", "T5008", "Initial2", False, "sec_init", "C", 1, slipRow("Initial2"), "")
                xmlFilingObj.AddLine("", "", "", True, "/SEC_RCPNT_NM", "", 0, "xxxxx", "")
            End If

        Else
            ' Entity recipients use Name1, which is required, and Name2, which is optional, in
            ' place of the surname and given name lines.
            xmlFilingObj.AddLine("", "", "", True, "ENTPRS_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "T5008", "Name1", True, "l1_nm", "C", 30, slipRow("Name1"), "")
            xmlFilingObj.AddLine("", "T5008", "Name2", False, "l2_nm", "C", 30, slipRow("Name2"), "")
            xmlFilingObj.AddLine("", "", "", True, "/ENTPRS_NM", "", 0, "xxxxx", "")
        End If

        ' The whole RCPNT_ADDR group is left out when all six address fields are blank after
        ' trimming. One non-blank field, e.g. only Country, is enough to write the group with all
        ' six lines.
        If Trim(IfNull(slipRow("Address1"), "")) = "" And
                Trim(IfNull(slipRow("Address2"), "")) = "" And
                Trim(IfNull(slipRow("City"), "")) = "" And
                Trim(IfNull(slipRow("Prov"), "")) = "" And
                Trim(IfNull(slipRow("Country"), "")) = "" And
                Trim(IfNull(slipRow("Postal"), "")) = "" Then

        Else
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "T5008", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T5008", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("", "T5008", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("", "T5008", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("", "T5008", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("", "T5008", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If

        ' The same SIN rule as in disp_record, but these lines have no field code, so only the
        ' disposition copy carries S250 and S251.
        If Trim(IfNull(slipRow("SIN"), "")) = "" Or _
             Not StrDigits(Left(IfNull(slipRow("sin"), ""), 9)) = Left(IfNull(slipRow("sin"), ""), 9) Then
            xmlFilingObj.AddLine("", "T5008", "sin", True, "sin", "N", 9, "000000000", "")
            xmlFilingObj.AddLine("", "T5008", "sin", True, "sbrn_root", "N", 9, "000000000", "")
        Else
            xmlFilingObj.AddLine("", "T5008", "sin", True, "sin", "N", 9, Left(IfNull(slipRow("sin"), ""), 9), "")
            xmlFilingObj.AddLine("", "T5008", "sin", True, "sbrn_root", "N", 9, Left(IfNull(slipRow("sin"), ""), 9), "")
        End If

        If slipRow("SIN").ToString.Replace(" ", "") Like "T########" Then
            xmlFilingObj.AddLine("", "T5008", "SIN", False, "rcpnt_tr_acct_nbr", "C", 9, slipRow("SIN").ToString.Replace(" ", ""), "")
        End If

        ' The account number appears a second time, now within the identification record.
        MMAccountNo(xmlFilingObj, CompanyRow, summaryRow)

        xmlFilingObj.AddLine("", "T5008", "RecipientAccountNumber", False, "rcpnt_acct_nbr", "C", 12, slipRow("RecipientAccountNumber"), "")
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow("SlipStatus"), "")
        xmlFilingObj.AddLine("", "T5008", "RecType", True, "rcpnt_tcd", "C", 1, slipRow("RecType"), "")
        ' The transaction count is always the literal 1, so each slip row counts as one
        ' disposition.
        xmlFilingObj.AddLine("", "T5008", "RecipientTotalTransactions", True, "dispn_trans_cnt", "N", 7, 1, "")
        ' The recipient total is the row's ProceedsAmount again, but written 13 wide instead of
        ' the 11 used for dispn_amt.
        xmlFilingObj.AddLine("", "T5008", "RecipientTotalProceeds", True, "sttl_amt", "N-", 13, slipRow("ProceedsAmount"), "")
        xmlFilingObj.AddLine("", "", "", True, "/ident_record", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T5008Slip", "", 0, "xxxxx", "")
        ' Ends the section that was opened at the start of this slip, after the closing slip tag.
        XMLSlipLine.EndSection()

    End Sub

    ''' <summary>
    ''' Same output, line for line, as MMSUP10 for the "11" setting. A change to one of these
    ''' writers must be copied to the other.
    ''' </summary>
    Public Sub MMSUP11(ByVal xmlFilingObj As XmlFiling, _
                       ByVal slipRow As DataRow, _
                       ByVal summaryRow As DataRow, _
                       ByVal CompanyRow As DataRow)

        XMLSlipLine.StartSection(CompanyRow("Name1"), CompanyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T5008Slip", _
                        IfNull(slipRow("SIN"), ""), slipRow("T5008_ID"), -1)

        xmlFilingObj.AddLine("", "", "", True, "T5008Slip", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "disp_record", "", 0, "xxxxx", "")

        ' The SIN rule in disp_record matches MMSUP10: blank or not digits in the first nine
        ' characters gives nine zeros.
        If Trim(IfNull(slipRow("SIN"), "")) = "" Or _
            Not StrDigits(Left(IfNull(slipRow("sin"), ""), 9)) = Left(IfNull(slipRow("sin"), ""), 9) Then
            xmlFilingObj.AddLine("S250", "T5008", "sin", True, "sin", "N", 9, "000000000", "")
            xmlFilingObj.AddLine("S251", "T5008", "sin", True, "sbrn_root", "N", 9, "000000000", "")
        Else
            xmlFilingObj.AddLine("S250", "T5008", "sin", True, "sin", "N", 9, Left(IfNull(slipRow("sin"), ""), 9), "")
            xmlFilingObj.AddLine("S251", "T5008", "sin", True, "sbrn_root", "N", 9, Left(IfNull(slipRow("sin"), ""), 9), "")
        End If

        If slipRow("SIN").ToString.Replace(" ", "") Like "T########" Then
            xmlFilingObj.AddLine("S252", "T5008", "SIN", False, "rcpnt_tr_acct_nbr", "C", 9, slipRow("SIN").ToString.Replace(" ", ""), "")
        End If

        MMAccountNo(xmlFilingObj, CompanyRow, summaryRow)

        xmlFilingObj.AddLine("", "T5008", "Postal", False, "rcpnt_pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")
        xmlFilingObj.BuildDateAfterValidation("DISPN_DT", slipRow, "S254", "T5008", "Date", True, "", "mo", "dy", False, False)

        xmlFilingObj.AddLine("", "", "", True, "T5008_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S284", "T5008", "FaceAmount", False, "fval_amt", "N", 11, slipRow("FaceAmount"), "")
        xmlFilingObj.AddLine("S285", "T5008", "BookValue", False, "cost_bok_val_amt", "N", 11, slipRow("BookValue"), "")
        xmlFilingObj.AddLine("S286", "T5008", "ProceedsAmount", False, "dispn_amt", "N-", 11, slipRow("ProceedsAmount"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T5008_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "T5008", "SettlementSecurityCode", False, "rcv_scty_tcd", "C", 3, slipRow("SettlementSecurityCode"), "")
        xmlFilingObj.AddLine("S288", "T5008", "SettlementSecurityQuantity", False, "scty_rcv_cnt", "A4", 14, slipRow("SettlementSecurityQuantity"), "")
        xmlFilingObj.AddLine("", "T5008", "SettlementISIN", False, "rcv_cusip_nbr", "C", 12, slipRow("SettlementISIN"), "")
        xmlFilingObj.AddLine("", "T5008", "SettlementISINIndicator", False, "rcv_cusip_cd", "C", 1, slipRow("SettlementISINIndicator"), "")
        xmlFilingObj.AddLine("", "T5008", "SettlementSecurityID", False, "id_scty_sttl_txt", "C", 60, slipRow("SettlementSecurityID"), "")
        xmlFilingObj.AddLine("", "T5008", "SecurityCode", False, "dsps_scty_tcd", "C", 3, slipRow("SecurityCode"), "")
        xmlFilingObj.AddLine("S287", "T5008", "SecurityQuantity", False, "dsps_scty_cnt", "A4", 14, slipRow("SecurityQuantity"), "")
        xmlFilingObj.AddLine("", "T5008", "ISIN", False, "dsps_cusip_nbr", "C", 12, slipRow("ISIN"), "")
        xmlFilingObj.AddLine("", "T5008", "ISINIndicator", False, "dsps_cusip_cd", "C", 1, slipRow("ISINIndicator"), "")
        xmlFilingObj.AddLine("", "T5008", "SecurityID", False, "id_scty_dsps_txt", "C", 60, slipRow("SecurityID"), "")
        xmlFilingObj.AddLine("S267", "T5008", "Currency", False, "fgn_crcy_cd", "C", 3, slipRow("Currency"), "")
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow("SlipStatus"), "")
        xmlFilingObj.AddLine("", "", "", True, "/disp_record", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "ident_record", "", 0, "xxxxx", "")

        ' RecType "1" or "2" gives individual name groups and any other value gives the entity
        ' name, as in MMSUP10.
        If slipRow("RecType") = "1" Or slipRow("RecType") = "2" Then
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S283", "T5008", "LastName1", True, "snm", "C", 20, slipRow("LastName1"), "Individual recipient surname")
            xmlFilingObj.AddLine("", "T5008", "FirstName1", False, "gvn_nm", "C", 12, slipRow("FirstName1"), "Individual recipient first name")
            xmlFilingObj.AddLine("", "T5008", "Initial1", False, "init", "C", 1, slipRow("Initial1"), "Individual recipient initial")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")

            If slipRow("RecType") = "2" Then
                xmlFilingObj.AddLine("", "", "", True, "SEC_RCPNT_NM", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("", "T5008", "LastName2", False, "sec_snm", "C", 20, slipRow("LastName2"), "")
                xmlFilingObj.AddLine("", "T5008", "FirstName2", False, "sec_gvn_nm", "C", 12, slipRow("FirstName2"), "")
                xmlFilingObj.AddLine("", "T5008", "Initial2", False, "sec_init", "C", 1, slipRow("Initial2"), "")
                xmlFilingObj.AddLine("", "", "", True, "/SEC_RCPNT_NM", "", 0, "xxxxx", "")
            End If

        Else
            xmlFilingObj.AddLine("", "", "", True, "ENTPRS_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "T5008", "Name1", True, "l1_nm", "C", 30, slipRow("Name1"), "")
            xmlFilingObj.AddLine("", "T5008", "Name2", False, "l2_nm", "C", 30, slipRow("Name2"), "")
            xmlFilingObj.AddLine("", "", "", True, "/ENTPRS_NM", "", 0, "xxxxx", "")
        End If

        ' The address group is skipped only when all six fields are blank after trimming.
        If Trim(IfNull(slipRow("Address1"), "")) = "" And
                 Trim(IfNull(slipRow("Address2"), "")) = "" And
                 Trim(IfNull(slipRow("City"), "")) = "" And
                 Trim(IfNull(slipRow("Prov"), "")) = "" And
                 Trim(IfNull(slipRow("Country"), "")) = "" And
                 Trim(IfNull(slipRow("Postal"), "")) = "" Then

        Else
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "T5008", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T5008", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("", "T5008", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("", "T5008", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("", "T5008", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("", "T5008", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If

        ' A second SIN pair without field codes for ident_record, using the same rule as above.
        If Trim(IfNull(slipRow("SIN"), "")) = "" Or _
             Not StrDigits(Left(IfNull(slipRow("sin"), ""), 9)) = Left(IfNull(slipRow("sin"), ""), 9) Then
            xmlFilingObj.AddLine("", "T5008", "sin", True, "sin", "N", 9, "000000000", "")
            xmlFilingObj.AddLine("", "T5008", "sin", True, "sbrn_root", "N", 9, "000000000", "")
        Else
            xmlFilingObj.AddLine("", "T5008", "sin", True, "sin", "N", 9, Left(IfNull(slipRow("sin"), ""), 9), "")
            xmlFilingObj.AddLine("", "T5008", "sin", True, "sbrn_root", "N", 9, Left(IfNull(slipRow("sin"), ""), 9), "")
        End If

        If slipRow("SIN").ToString.Replace(" ", "") Like "T########" Then
            xmlFilingObj.AddLine("", "T5008", "SIN", False, "rcpnt_tr_acct_nbr", "C", 9, slipRow("SIN").ToString.Replace(" ", ""), "")
        End If

        MMAccountNo(xmlFilingObj, CompanyRow, summaryRow)

        xmlFilingObj.AddLine("", "T5008", "RecipientAccountNumber", False, "rcpnt_acct_nbr", "C", 12, slipRow("RecipientAccountNumber"), "")
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow("SlipStatus"), "")
        xmlFilingObj.AddLine("", "T5008", "RecType", True, "rcpnt_tcd", "C", 1, slipRow("RecType"), "")
        ' The transaction count is fixed at 1 per slip.
        xmlFilingObj.AddLine("", "T5008", "RecipientTotalTransactions", True, "dispn_trans_cnt", "N", 7, 1, "")
        xmlFilingObj.AddLine("", "T5008", "RecipientTotalProceeds", True, "sttl_amt", "N-", 13, slipRow("ProceedsAmount"), "")
        xmlFilingObj.AddLine("", "", "", True, "/ident_record", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T5008Slip", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()

    End Sub

    ''' <summary>
    ''' Called once per slip element during import. It maps the XML tag to a slip column and appends
    ''' a converted value to MyImportXml, and returns False only for tags it does not know. Name,
    ''' address, SIN and type tags add "[Column]=value," pairs to MLXMLSql. Currency, amounts and
    ''' securities add the column to SqlColumnsSlip and the value to SqlValuesSlip.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Dim Str As String
        Select Case TagName
            ' sbrn_root, rcpnt_pstl_cd and bn are accepted but nothing is stored, so the function
            ' still returns True and the caller treats them as handled.
            Case "sbrn_root"
            Case "rcpnt_pstl_cd"
            Case "bn"
            Case "snm"
                ' Names are trimmed and cut to 30 characters before conversion; e.g. a
                ' 35-character surname keeps its first 30 characters.
                Str = Left(Trim(elementValue), 30)
                MyImportXml.MLXMLSql &= " [LastName1]=" & MyImportXml.ConvertData("LastName1", Str) & ","
            Case "gvn_nm"
                Str = Left(Trim(elementValue), 30)
                MyImportXml.MLXMLSql &= " [FirstName1]=" & MyImportXml.ConvertData("FirstName1", Str) & ","
            Case "init"
                ' The initials are passed to ConvertData untrimmed, unlike the names.
                MyImportXml.MLXMLSql &= " [Initial1]=" & MyImportXml.ConvertData("Initial1", elementValue) & ","
            Case "sec_snm"
                Str = Left(Trim(elementValue), 30)
                MyImportXml.MLXMLSql &= " [LastName2]=" & MyImportXml.ConvertData("LastName2", Str) & ","
            Case "sec_gvn_nm"
                Str = Left(Trim(elementValue), 30)
                MyImportXml.MLXMLSql &= " [FirstName2]=" & MyImportXml.ConvertData("FirstName2", Str) & ","
            Case "sec_init"
                MyImportXml.MLXMLSql &= " [Initial2]=" & MyImportXml.ConvertData("Initial2", elementValue) & ","
            Case "sin"
                ' The nine-zero SIN that the writers use as a filler is skipped, so it never
                ' overwrites the SIN column.
                If elementValue <> "000000000" Then
                    MyImportXml.MLXMLSql &= " [SIN]=" & MyImportXml.ConvertData("SIN", elementValue) & ","
                End If
            Case "rcpnt_tr_acct_nbr"
                ' A recipient account number of "T00000000" is skipped; any other value is stored
                ' in the same SIN column that the sin tag fills.
                If elementValue <> "T00000000" Then
                    MyImportXml.MLXMLSql &= " [SIN]=" & MyImportXml.ConvertData("SIN", elementValue) & ","
                End If
            ' The enterprise name, address, status and recipient type tags fill slip columns,
            ' whichever group of the XML they come from.
            Case "l1_nm"
                MyImportXml.MLXMLSql &= " [Name1]=" & MyImportXml.ConvertData("Name1", elementValue) & ","
            Case "l2_nm"
                MyImportXml.MLXMLSql &= " [Name2]=" & MyImportXml.ConvertData("Name2", elementValue) & ","
            Case "addr_l1_txt"
                MyImportXml.MLXMLSql &= " [Address1]=" & MyImportXml.ConvertData("Address1", elementValue) & ","
            Case "addr_l2_txt"
                MyImportXml.MLXMLSql &= " [Address2]=" & MyImportXml.ConvertData("Address2", elementValue) & ","
            Case "cty_nm"
                MyImportXml.MLXMLSql &= " [City]=" & MyImportXml.ConvertData("City", elementValue) & ","
            Case "prov_cd"
                MyImportXml.MLXMLSql &= " [Prov]=" & MyImportXml.ConvertData("Prov", elementValue) & ","
            Case "cntry_cd"
                MyImportXml.MLXMLSql &= " [Country]=" & MyImportXml.ConvertData("Country", elementValue) & ","
            Case "pstl_cd"
                MyImportXml.MLXMLSql &= " [Postal]=" & MyImportXml.ConvertData("Postal", elementValue) & ","
            Case "rpt_tcd"
                MyImportXml.MLXMLSql &= " [SlipStatus]=" & MyImportXml.ConvertData("SlipStatus", elementValue) & ","
            Case "rcpnt_tcd"
                MyImportXml.MLXMLSql &= " [RecType]=" & MyImportXml.ConvertData("RecType", elementValue) & ","
            Case "rcpnt_acct_nbr"
                MyImportXml.MLXMLSql &= " [RecipientAccountNumber]=" & MyImportXml.ConvertData("RecipientAccountNumber", elementValue) & ","
            Case "dispn_trans_cnt"
                MyImportXml.MLXMLSql &= " [RecipientTotalTransactions]=" & MyImportXml.ConvertData("RecipientTotalTransactions", elementValue) & ","
            Case "sttl_amt"
                MyImportXml.MLXMLSql &= " [RecipientTotalProceeds]=" & MyImportXml.ConvertData("RecipientTotalProceeds", elementValue) & ","
            ' From here on, column names and values are appended in lockstep to two separate
            ' strings, each followed by a comma. Both appends in a case must stay together, or the
            ' column list and the value list go out of step.
            Case "fgn_crcy_cd"
                MyImportXml.SqlColumnsSlip &= "[Currency],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Currency", Trim(elementValue)) & ","
            ' The day and the month arrive as separate tags. Each one saves its part on
            ' MyImportXml and calls BuildSqlDateManyTags with the shared stop count and the
            ' "tx_yr" tag name, so the date is built from parts that may arrive in either order.
            Case "dy"
                MyImportXml.DayString = elementValue
                MyImportXml.BuildSqlDateManyTags("Date", DateCounterStop, "tx_yr")
            ' Saves the month part and makes the same call as the "dy" case.
            Case "mo"
                MyImportXml.MonthString = elementValue
                MyImportXml.BuildSqlDateManyTags("Date", DateCounterStop, "tx_yr")
            Case "fval_amt"
                MyImportXml.SqlColumnsSlip &= "[FaceAmount],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FaceAmount", Trim(elementValue)) & ","
            Case "cost_bok_val_amt"
                MyImportXml.SqlColumnsSlip &= "[BookValue],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("BookValue", Trim(elementValue)) & ","
            Case "dispn_amt"
                MyImportXml.SqlColumnsSlip &= "[ProceedsAmount],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ProceedsAmount", Trim(elementValue)) & ","
            Case "rcv_scty_tcd"
                MyImportXml.SqlColumnsSlip &= "[SettlementSecurityCode],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SettlementSecurityCode", Trim(elementValue)) & ","
            Case "scty_rcv_cnt"
                MyImportXml.SqlColumnsSlip &= "[SettlementSecurityQuantity],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SettlementSecurityQuantity", Trim(elementValue)) & ","
            Case "rcv_cusip_nbr"
                MyImportXml.SqlColumnsSlip &= "[SettlementISIN],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SettlementISIN", Trim(elementValue)) & ","
            Case "rcv_cusip_cd"
                MyImportXml.SqlColumnsSlip &= "[SettlementISINIndicator],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SettlementISINIndicator", Trim(elementValue)) & ","
            Case "id_scty_sttl_txt"
                MyImportXml.SqlColumnsSlip &= "[SettlementSecurityID],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SettlementSecurityID", Trim(elementValue)) & ","
            Case "dsps_scty_tcd"
                MyImportXml.SqlColumnsSlip &= "[SecurityCode],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SecurityCode", Trim(elementValue)) & ","
            Case "dsps_scty_cnt"
                MyImportXml.SqlColumnsSlip &= "[SecurityQuantity],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SecurityQuantity", Trim(elementValue)) & ","
            Case "dsps_cusip_nbr"
                MyImportXml.SqlColumnsSlip &= "[ISIN],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ISIN", Trim(elementValue)) & ","
            Case "dsps_cusip_cd"
                MyImportXml.SqlColumnsSlip &= "[ISINIndicator],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ISINIndicator", Trim(elementValue)) & ","
            Case "id_scty_dsps_txt"
                MyImportXml.SqlColumnsSlip &= "[SecurityID],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SecurityID", Trim(elementValue)) & ","
            ' Any other tag, such as the summary's tx_yr, is reported as unhandled so the caller
            ' can send it elsewhere.
            Case Else
                Return False
        End Select
        Return True

    End Function
    ''' <summary>
    ''' Called once per summary element during import. It appends "[Column]=value, " pairs to
    ''' MyImportXml.SqlSummary and returns False for tags outside this list.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        ' The read-ahead value is cleared on every call, before the tag is checked, including
        ' calls that end up returning False.
        MyImportXml.ReadaheadValue = ""
        Dim ColumnName As String
        Dim ColumnValue As String
        Dim ColumnLen As Integer
        Dim FinalString As String
        Select Case TagName
            ' The contact name is split at its first space into a first part of at most 8
            ' characters and a last part of at most 14. A name with no space goes entirely to
            ' Contactfirst.
            Case "cntc_nm"
                FinalString = Trim(elementValue)
                ' InStr is 1-based and gives 0 when there is no space. An empty trimmed name also
                ' gives 0, so only Contactfirst is written, with an empty value.
                ColumnLen = InStr(FinalString, " ")
                If ColumnLen = 0 Then ' no blanks... Company name is one piece
                    ColumnName = "[Contactfirst]"
                    ColumnValue = MyImportXml.ConvertData("Contactfirst", Left(FinalString, 8)) & ", "
                    MyImportXml.SqlSummary &= ColumnName & "=" & ColumnValue
                Else
                    ColumnName = "[Contactfirst]"
                    ' The first part takes the characters before the space, capped at 8; e.g.
                    ' "ABCDEFGHIJ KLM" has its space at 11, so min(10, 8) = 8 gives "ABCDEFGH".
                    ColumnValue = MyImportXml.ConvertData("Contactfirst", Left(FinalString, Math.Min(ColumnLen - 1, 8))) & ", "
                    MyImportXml.SqlSummary &= ColumnName & "=" & ColumnValue
                    ColumnName = "[Contactlast]"
                    ' Mid starts just after the space, so "ABCDEFGHIJ KLM" gives "KLM". Longer
                    ' remainders are cut to 14 characters, and any later spaces stay in the last
                    ' name.
                    ColumnValue = MyImportXml.ConvertData("ContactLast", Left(Mid(FinalString, ColumnLen + 1), 14)) & ", "
                    MyImportXml.SqlSummary &= ColumnName & "=" & ColumnValue
                End If
            Case "cntc_area_cd"
                ColumnName = "[ContactPhoneAreaCode]"
                ColumnValue = MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= ColumnName & "=" & ColumnValue
            Case "cntc_phn_nbr"
                ColumnName = "[ContactPhone]"
                ColumnValue = MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= ColumnName & "=" & ColumnValue
            Case "cntc_extn_nbr"
                ColumnName = "[ContactPhoneExt]"
                ' Leading zeros are stripped from the extension before conversion, and the result
                ' is stored in ContactPhoneExt.
                ColumnValue = MyImportXml.ConvertData("ContactPhoneExt", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= ColumnName & "=" & ColumnValue
            Case "tx_yr"
                ' The raw year is kept on MyImportXml as well as being added to the SQL, so the
                ' same ImportXml object carries it for later use.
                MyImportXml.YearString = elementValue
                MyImportXml.SqlSummary &= "[Year]" & "=" & MyImportXml.ConvertData("Year", Trim(elementValue)) & ", "
            ' The report type code is accepted and ignored, because the summary writers compute it
            ' from MagDataType.
            Case "rpt_tcd"
            Case "tot_sttl_amt"
                MyImportXml.SqlSummary &= "[ProceedsAmount]" & "=" & MyImportXml.ConvertData("ProceedsAmount", Trim(elementValue)) & ", "
            Case "slp_cnt"
                ' The slip count tag fills the summary's Slips column.
                MyImportXml.SqlSummary &= "[Slips]" & "=" & MyImportXml.ConvertData("Slips", Trim(elementValue)) & ", "
            ' Tags not listed here, such as the dealer name and address tags, return False.
            Case Else
                Return False
        End Select
        Return True


    End Function
End Class
