' Converts T5 filing data between database rows and the XML return format, in both directions. For
' export, MMSUP is called for each slip row and MMSUM for the summary. Each one picks a
' year-specific writer from XMLYEAR. That writer brackets its output with XMLSlipLine.StartSection
' and EndSection and appends tagged elements in a fixed order through XmlFiling.AddLine;
' MMAccountNO supplies the account element to both. For import, the shared ImportSlipXml and
' ImportSumXml receive one tag and value at a time and grow SQL column, value and assignment text
' on an ImportXml object. GetPattern and YearFieldName are per-field lookups: a validation pattern
' name for a field, and the year column for a form type.
Imports Common

''' <summary>
''' Instance methods write XML through the XmlFiling passed to them, and the shared functions work
''' only on their arguments. The class declares no fields, so a single instance can serve every slip
''' and summary in a run.
''' </summary>
Public Class T5_Code
    Sub New()

    End Sub
    'static, no instance
    Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Select Case formType
            Case "SLIP"
                Return "TaxYear"
            Case "SUM"
                Return "T5Year"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the name of a validation pattern type for a field on a given form, or an empty
    ''' string when the form or field has no entry. Both inputs are compared in upper case. For
    ''' example, GetPattern("sin", "t5") returns "sinType" and GetPattern("AccountNoRZ", "Company")
    ''' returns "bntyperz_0".
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim ptrn As String = ""

        ' The field is uppercased once here so every inner Case label can be written in capitals.
        ' The COMPANY branch uppercases its mixed-case label at run time instead of spelling it in
        ' capitals.
        field = field.ToUpper

        '--------------------------------------------------
        'returns regEx pattern matching for special fields
        '--------------------------------------------------
        Select Case UCase(formName)
            Case "COMPANY"
                Select Case field
                    Case "AccountNoRZ".ToUpper
                        ptrn = "bntyperz_0"
                End Select
            ' Contact fields of the summary form. The extension's pattern is the only one here
            ' with the _0 suffix.
            Case "T5SUM"
                Select Case field
                    Case "CONTACTNAMETOPRINT"
                        ptrn = "char22Type"
                    Case "T5CONTACTPHONEAREACODE"
                        ptrn = "numeric3Type"
                    Case "T5CONTACTPHONE"
                        ptrn = "phoneType"
                    Case "T5CONTACTPHONEEXT"
                        ptrn = "int5Type_0" '"""(\d){1,5}"""
                    Case "T5YEAR"
                        ptrn = "yearType"
                End Select
            ' Slip fields. Most money fields share decimal11Type_0, and INTEREST alone maps to
            ' decimal13Type_0. This matches MMSUP, which writes cdn_int_amt with length 13 and the
            ' other slip amounts with length 11.
            Case "T5"
                Select Case field
                    Case "NAME1"
                        ptrn = "NameType"
                    Case "NAME2"
                        ptrn = "NameType_0"
                    Case "INITIAL"
                        ptrn = "char1Type_0"
                    Case "FIRSTNAME"
                        ptrn = "char12Type_0"
                    Case "LASTNAME"
                        ptrn = "char20Type"
                    ' MMSUP writes only the first nine characters of this column into the sin
                    ' element.
                    Case "SIN" '11 digits but first 9
                        ptrn = "sinType"
                    Case "ADDRESS1"
                        ptrn = "char30Type"
                    Case "ADDRESS2"
                        ptrn = "char30Type_0"
                    Case "CITY"
                        ptrn = "char28Type_0"
                    Case "PROV"
                        ptrn = "provinceStateType_0"
                    Case "POSTAL"
                        ptrn = "pcType_0"
                    Case "COUNTRY"
                        ptrn = "CountryType_0"
                    Case "TRANSIT"
                        ptrn = "char8Type_0"
                    Case "ACCOUNTNO"
                        ptrn = "char12Type_0"
                    ' RECTYPE drives the branching in MMSUP: 1 and 2 produce the individual name
                    ' block, and 3 to 5 the business name block.
                    Case "RECTYPE"
                        ptrn = "indicator1-5Type"
                    Case "CURRENCY"
                        ptrn = "char3AlphaType_0"

                    Case "ACTUAL"
                        ptrn = "decimal11Type_0"
                    Case "TAXABLE"
                        ptrn = "decimal11Type_0"
                    Case "CREDIT"
                        ptrn = "decimal11Type_0"
                    Case "ACTUAL_E"
                        ptrn = "decimal11Type_0"
                    Case "TAXABLE_E"
                        ptrn = "decimal11Type_0"
                    Case "CREDIT_E"
                        ptrn = "decimal11Type_0"
                    Case "INTEREST"
                        ptrn = "decimal13Type_0"
                    Case "OTHER"
                        ptrn = "decimal11Type_0"

                    Case "FORINC"
                        ptrn = "decimal11Type_0"
                    Case "FORTAX"
                        ptrn = "decimal11Type_0"
                    Case "ROYALTIES"
                        ptrn = "decimal11Type_0"
                    Case "CAPGAINS"
                        ptrn = "decimal11Type_0"
                    Case "ACCRUED"
                        ptrn = "decimal11Type_0"
                    Case "RESOURCE"
                        ptrn = "decimal11Type_0"

                    ' TAXYEAR is the slip-side year column that YearFieldName returns for the SLIP
                    ' form type.
                    Case "TAXYEAR"
                        ptrn = "yearType"
                End Select
        End Select
        ' Returns an empty string, never Nothing, when no case matched, so callers can test the
        ' result against an empty string.
        Return ptrn
    End Function
    ''' <summary>
    ''' Writes the 15-character bn element for the filer account. A non-empty AccountNoRZ from the
    ''' company row is written trimmed. A null or empty one is replaced by the fixed value in the
    ''' Else branch, so the required element is always present. The summary and every slip call
    ''' this, so each repeats the same company value.
    ''' </summary>
    Sub MMAccountNO(ByVal xmlFilingObj As XmlFiling _
                            , ByVal companyrow As DataRow _
                            , ByVal summaryrow As DataRow)
        With xmlFilingObj
            ' IfNull maps a database null to an empty string before the test, so null and empty
            ' values both take the Else branch.
            If IfNull(companyrow("AccountNoRZ"), "") <> "" Then
                .AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, companyrow("AccountNoRZ").ToString.Trim)
            Else
                .AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, "000000000RZ0000")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Writes the T5 summary by dispatching on XMLYEAR. Only "10" and "11" are handled; for any
    ''' other value nothing is emitted, not even the closing /T5 element. numberOfSlips is passed
    ''' through and written as the slp_cnt total.
    ''' </summary>
    Sub MMSUM(ByVal xmlFilingObj As XmlFiling _
                            , ByVal summaryRow As DataRow _
                            , ByVal companyRow As DataRow _
                            , ByVal numberOfSlips As Integer)
        'Add the Summary Lines
        Select Case XMLYEAR
            Case "10"
                MMSUM10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSUM11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub
    ''' <summary>
    ''' Emits the summary section in a fixed element order: the account number, then the filer name
    ''' and address from the company row, then the contact from the summary row. Transit, tax year,
    ''' slip count, report type and the totals block follow. Each opening structural tag is paired
    ''' with its slash-prefixed closing tag, and the pairs must stay nested in this order to keep
    ''' the output well-formed.
    ''' </summary>
    Sub MMSUM10(ByVal xmlFilingObj As XmlFiling _
                            , ByVal summaryRow As DataRow _
                            , ByVal companyRow As DataRow _
                            , ByVal numberOfSlips As Integer)

        ' Opens the section bracket for this summary, keyed on the company name and number and on
        ' T5SUM_ID. The recipient-name and SIN arguments are empty strings because a summary has
        ' no recipient. EndSection below must run after the last summary line.
        XMLSlipLine.StartSection(companyRow("Name1") _
            , companyRow("CompanyNumber") _
            , "" _
            , "T5Summary" _
            , "" _
            , summaryRow("T5SUM_ID") _
            , -1)

        With xmlFilingObj
            ' Structural lines pass an empty code, form and field, a zero length and True. Data
            ' lines carry a code, the source form and column, the element tag, a type letter (C, N
            ' or A), a length and the value.
            .AddLine("", "", "", True, "T5Summary", "", 0)
            MMAccountNO(xmlFilingObj, companyRow, summaryRow)
            .AddLine("", "", "", True, "FILR_NM", "", 0)

            'filer details selected in Company
            .AddLine("M151", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"))
            .AddLine("M152", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"))
            .AddLine("M153", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"))
            .AddLine("", "", "", True, "/FILR_NM", "", 0)
            .AddLine("", "", "", True, "FILR_ADDR", "", 0)

            .AddLine("M154", "COMPANY", "Address1", True, "addr_l1_txt", "C", 30, companyRow("Address1"))
            .AddLine("M155", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"))
            .AddLine("M156", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"))
            .AddLine("M157", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"))
            .AddLine("M158", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"))
            ' Spaces are removed from the postal code before writing, so "A1B 2C3" is written as
            ' "A1B2C3". IfNull first turns a null into an empty string, so Replace always gets
            ' text.
            .AddLine("M159", "COMPANY", "Postal", True, "pstl_cd", "C", 10, Replace(IfNull(companyRow("Postal"), ""), " ", ""))

            .AddLine("", "", "", True, "/FILR_ADDR", "", 0)

            'contact details from Summary
            '----------------------------
            .AddLine("", "", "", True, "CNTC", "", 0)
            .AddLine("M160", "T5SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, summaryRow("ContactNameToPrint"))
            ' The area code passes through FixAreaCode before it is written as a three-character
            ' numeric element. The number passes through Globals.FormatPhone8 before it fills the
            ' eight-character element on the next line.
            .AddLine("M161", "T5SUM", "T5ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("T5ContactPhoneAreaCode")))
            .AddLine("M162", "T5SUM", "T5ContactPhone", True, "cntc_phn_nbr", "C", 8, Globals.FormatPhone8(summaryRow("T5ContactPhone")))
            .AddLine("", "", "", True, "/CNTC", "", 0)

            ' The filer transit number on the summary is always eight zeros. ImportSumXml accepts
            ' the filr_fi_br_nbr tag but stores nothing for it.
            .AddLine("", "", "", True, "filr_fi_br_nbr", "C", 8, "00000000", "Payer bank transit number")

            ' Reads the column t5Year. DataRow lookup by name falls back to a case-insensitive
            ' match, so this finds the T5Year column that YearFieldName names for the SUM type.
            .AddLine("M163", "T5SUM", "T5Year", True, "tx_yr", "N", 4, summaryRow("t5Year"))

            'other info

            .AddLine("", "", "", True, "slp_cnt", "N", 7, Trim(IfNull(numberOfSlips, "")), "Total # supp. records")
            ' A MagDataType of "O" produces report type O, and every other value produces A.
            ' ImportSumXml reads this back and sets T5Amended to True only for A.
            .AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "Report type code")

            ' Totals block. T5Interest gets length 15 and each other total gets 13, in both cases
            ' two more than the matching slip amount. Every total is copied straight from the
            ' summary row without arithmetic here.
            .AddLine("", "", "", True, "T5_TAMT", "", 0)
            'Totals from Summary
            .AddLine("M165", "T5SUM", "T5Interest", False, "tot_cdn_int_amt", "A", 15, summaryRow("T5Interest"))
            .AddLine("M166", "T5SUM", "T5Actual", False, "tot_actl_dvnd_amt", "A", 13, summaryRow("T5Actual"))

            ' The three eligible-dividend totals are written with an empty code, unlike the
            ' M-coded totals around them.
            .AddLine("", "T5SUM", "T5Actual_E", False, "tot_actl_elg_dvamt", "A", 13, summaryRow("T5Actual_E"))
            .AddLine("", "T5SUM", "T5Taxable_E", False, "tot_tx_elg_dvamt", "A", 13, summaryRow("T5Taxable_E"))
            .AddLine("", "T5SUM", "T5Credit_E", False, "tot_enhn_dvtc_amt", "A", 13, summaryRow("T5Credit_E"))

            .AddLine("M167", "T5SUM", "T5Taxable", False, "tot_tx_dvnd_amt", "A", 13, summaryRow("T5Taxable"))
            .AddLine("M168", "T5SUM", "T5Credit", False, "tot_dvnd_tx_cr_amt", "A", 13, summaryRow("T5Credit"))
            .AddLine("M169", "T5SUM", "T5Other", False, "totr_cdn_incamt", "A", 13, summaryRow("T5Other"))
            .AddLine("M170", "T5SUM", "T5ForInc", False, "tot_fgn_incamt", "A", 13, summaryRow("T5ForInc"))
            .AddLine("M171", "T5SUM", "T5ForTax", False, "tot_fgn_tx_pay_amt", "A", 13, summaryRow("T5ForTax"))
            .AddLine("M172", "T5SUM", "T5Royalties", False, "tot_cdn_royl_amt", "A", 13, summaryRow("T5Royalties"))
            .AddLine("M173", "T5SUM", "T5CapGains", False, "tot_cgain_dvnd_amt", "A", 13, summaryRow("T5CapGains"))
            .AddLine("M174", "T5SUM", "T5Accrued", False, "tot_acr_annty_amt", "A", 13, summaryRow("T5Accrued"))
            .AddLine("M175", "T5SUM", "T5Resource", False, "tot_rsrc_alwnc_amt", "A", 13, summaryRow("T5Resource"))
            .AddLine("", "", "", True, "/T5_TAMT", "", 0)

            'T5 Slip Summary within Slip 

            .AddLine("", "", "", True, "/T5Summary", "", 0)

        End With
        ' Closes the section bracket opened before the first summary line. It runs after
        ' /T5Summary, so every summary element falls inside the bracket.
        XMLSlipLine.EndSection()

        ' The /T5 closing tag is written after EndSection, outside the bracket. The summary
        ' therefore has to be the last output for the T5 group, because a slip written after it
        ' would fall outside that element.
        xmlFilingObj.AddLine("", "", "", True, "/T5", "", 0)
    End Sub
    ''' <summary>
    ''' Writes the same element sequence, codes, lengths and sources as MMSUM10. MMSUM selects it
    ''' when XMLYEAR is "11".
    ''' </summary>
    Sub MMSUM11(ByVal xmlFilingObj As XmlFiling _
                            , ByVal summaryRow As DataRow _
                            , ByVal companyRow As DataRow _
                            , ByVal numberOfSlips As Integer)

        ' Uses the same section key as the other summary writer: company name and number,
        ' T5SUM_ID, and no recipient name or SIN.
        XMLSlipLine.StartSection(companyRow("Name1") _
            , companyRow("CompanyNumber") _
            , "" _
            , "T5Summary" _
            , "" _
            , summaryRow("T5SUM_ID") _
            , -1)

        With xmlFilingObj
            .AddLine("", "", "", True, "T5Summary", "", 0)
            MMAccountNO(xmlFilingObj, companyRow, summaryRow)
            .AddLine("", "", "", True, "FILR_NM", "", 0)

            'filer details selected in Company
            .AddLine("M151", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"))
            .AddLine("M152", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"))
            .AddLine("M153", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"))
            .AddLine("", "", "", True, "/FILR_NM", "", 0)
            .AddLine("", "", "", True, "FILR_ADDR", "", 0)

            .AddLine("M154", "COMPANY", "Address1", True, "addr_l1_txt", "C", 30, companyRow("Address1"))
            .AddLine("M155", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"))
            .AddLine("M156", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"))
            .AddLine("M157", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"))
            .AddLine("M158", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"))
            .AddLine("M159", "COMPANY", "Postal", True, "pstl_cd", "C", 10, Replace(IfNull(companyRow("Postal"), ""), " ", ""))

            .AddLine("", "", "", True, "/FILR_ADDR", "", 0)

            'contact details from Summary
            '----------------------------
            .AddLine("", "", "", True, "CNTC", "", 0)
            .AddLine("M160", "T5SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, summaryRow("ContactNameToPrint"))
            .AddLine("M161", "T5SUM", "T5ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("T5ContactPhoneAreaCode")))
            .AddLine("M162", "T5SUM", "T5ContactPhone", True, "cntc_phn_nbr", "C", 8, Globals.FormatPhone8(summaryRow("T5ContactPhone")))
            .AddLine("", "", "", True, "/CNTC", "", 0)

            ' As in the other summary writer, the filer transit is the fixed eight zeros rather
            ' than a column value.
            .AddLine("", "", "", True, "filr_fi_br_nbr", "C", 8, "00000000", "Payer bank transit number")

            .AddLine("M163", "T5SUM", "T5Year", True, "tx_yr", "N", 4, summaryRow("t5Year"))

            'other info

            .AddLine("", "", "", True, "slp_cnt", "N", 7, Trim(IfNull(numberOfSlips, "")), "Total # supp. records")
            ' The report type again comes from MagDataType, not from any summary column.
            .AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "Report type code")

            .AddLine("", "", "", True, "T5_TAMT", "", 0)
            'Totals from Summary
            .AddLine("M165", "T5SUM", "T5Interest", False, "tot_cdn_int_amt", "A", 15, summaryRow("T5Interest"))
            .AddLine("M166", "T5SUM", "T5Actual", False, "tot_actl_dvnd_amt", "A", 13, summaryRow("T5Actual"))

            .AddLine("", "T5SUM", "T5Actual_E", False, "tot_actl_elg_dvamt", "A", 13, summaryRow("T5Actual_E"))
            .AddLine("", "T5SUM", "T5Taxable_E", False, "tot_tx_elg_dvamt", "A", 13, summaryRow("T5Taxable_E"))
            .AddLine("", "T5SUM", "T5Credit_E", False, "tot_enhn_dvtc_amt", "A", 13, summaryRow("T5Credit_E"))

            .AddLine("M167", "T5SUM", "T5Taxable", False, "tot_tx_dvnd_amt", "A", 13, summaryRow("T5Taxable"))
            .AddLine("M168", "T5SUM", "T5Credit", False, "tot_dvnd_tx_cr_amt", "A", 13, summaryRow("T5Credit"))
            .AddLine("M169", "T5SUM", "T5Other", False, "totr_cdn_incamt", "A", 13, summaryRow("T5Other"))
            .AddLine("M170", "T5SUM", "T5ForInc", False, "tot_fgn_incamt", "A", 13, summaryRow("T5ForInc"))
            .AddLine("M171", "T5SUM", "T5ForTax", False, "tot_fgn_tx_pay_amt", "A", 13, summaryRow("T5ForTax"))
            .AddLine("M172", "T5SUM", "T5Royalties", False, "tot_cdn_royl_amt", "A", 13, summaryRow("T5Royalties"))
            .AddLine("M173", "T5SUM", "T5CapGains", False, "tot_cgain_dvnd_amt", "A", 13, summaryRow("T5CapGains"))
            .AddLine("M174", "T5SUM", "T5Accrued", False, "tot_acr_annty_amt", "A", 13, summaryRow("T5Accrued"))
            .AddLine("M175", "T5SUM", "T5Resource", False, "tot_rsrc_alwnc_amt", "A", 13, summaryRow("T5Resource"))
            .AddLine("", "", "", True, "/T5_TAMT", "", 0)

            'T5 Slip Summary within Slip 

            .AddLine("", "", "", True, "/T5Summary", "", 0)

        End With
        XMLSlipLine.EndSection()

        ' The closing /T5 again follows EndSection.
        xmlFilingObj.AddLine("", "", "", True, "/T5", "", 0)
    End Sub

    ''' <summary>
    ''' Writes one slip by dispatching on XMLYEAR to MMSUP10 or MMSUP11. For any other value nothing
    ''' is written for the slip. The caller passes the summary and company rows along with the slip
    ''' row because MMAccountNO and the section key need them.
    ''' </summary>
    Sub MMSUP(ByVal xmlFilingObj As XmlFiling _
                            , ByVal slipRow As DataRow _
                            , ByVal summaryRow As DataRow _
                            , ByVal CompanyRow As DataRow)
        Select Case XMLYEAR
            Case "10"
                MMSUP10(xmlFilingObj, slipRow, summaryRow, CompanyRow)
            Case "11"
                MMSUP11(xmlFilingObj, slipRow, summaryRow, CompanyRow)
        End Select
    End Sub

    ''' <summary>
    ''' Emits one T5Slip element. RecType 1 or 2 adds the individual name block, and type 2 may add
    ''' a secondary recipient. Types 3 to 5 add a business name block. The SIN, account, transit,
    ''' report type, record type, currency and amount elements follow for every type. The recipient
    ''' address block is skipped when all six address columns are blank.
    ''' </summary>
    Sub MMSUP10(ByVal xmlFilingObj As XmlFiling _
                            , ByVal slipRow As DataRow _
                            , ByVal summaryRow As DataRow _
                            , ByVal CompanyRow As DataRow)
        ' Opens the section bracket for this slip with the company name and number, the printed
        ' recipient name, the SIN (null becomes empty) and the T5_ID row key. EndSection at the
        ' end of the method pairs with it.
        XMLSlipLine.StartSection(CompanyRow("Name1") _
                            , CompanyRow("CompanyNumber") _
                            , slipRow("Name1ToPrint") _
                            , "T5Slip" _
                            , IfNull(slipRow("SIN"), "") _
                            , slipRow("T5_ID") _
                            , -1)

        With xmlFilingObj
            .AddLine("", "", "", True, "T5Slip", "", 0)

            'individual data ignores secondary name
            If slipRow("RecType") = "1" Or slipRow("RecType") = "2" Then
                .AddLine("", "", "", True, "RCPNT_NM", "", 0)
                'S283
                .AddLine("S283", "T5", "LastName1", True, "snm", "C", 20, slipRow("LastName1"), "Individual recipient surname")
                'S284
                .AddLine("S284", "T5", "FirstName1", False, "gvn_nm", "C", 12, slipRow("FirstName1"), "Individual recipient first name")
                'S285
                .AddLine("S285", "T5", "Initial1", False, "init", "C", 1, slipRow("Initial1"), "Individual recipient initial")
                .AddLine("", "", "", True, "/RCPNT_NM", "", 0)
                'SuperSEC For Low Income Persons
                If slipRow("RecType") = "2" Then
                    ''B - Blank secondary recipient
                    'Z - ignore 
                    'X - one Name1 as Name2 as transaction
                    'If secondindividual = 'X' the Name1 is taken from Name2
                    If Trim(slipRow("LastName2")) = "" Or Not slipRow("secondindividual") Then
                        Dim name1 As String
                        name1 = Trim(slipRow("Name2"))
                        If name1 <> "" Then
                            .AddLine("", "", "", True, "SEC_RCPNT_NM", "", 0)
                            .AddLine("S286", "T5", "Name1", True, "sec_snm", "C", 20, name1)
                            .AddLine("", "", "", True, "/SEC_RCPNT_NM", "", 0)
                        End If
                    Else
                        .AddLine("", "", "", True, "SEC_RCPNT_NM", "", 0)
                        'S286
                        .AddLine("S286", "T5", "LastName2", True, "sec_snm", "C", 20, slipRow("LastName2"))
                        'S287
                        .AddLine("S287", "T5", "FirstName2", False, "sec_gvn_nm", "C", 12, slipRow("FirstName2"))
                        'S288
                        .AddLine("S288", "T5", "Initial2", False, "sec_init", "C", 1, slipRow("Initial2"))
                        .AddLine("", "", "", True, "/SEC_RCPNT_NM", "", 0)
                    End If
                End If

            End If

            ' The SIN is treated as unusable when it is blank, or when StrDigits returns something
            ' different from its first nine characters. In that case both sin and sbrn_root are
            ' written as nine zeros. Otherwise the first nine characters go to both elements, so
            ' an eleven-character stored value is cut to nine.
            If Trim(IfNull(slipRow("sIn"), "")) = "" _
            Or StrDigits(Left(IfNull(slipRow("sin"), ""), 9)) <> Left(IfNull(slipRow("sin"), ""), 9) Then
                'S250
                .AddLine("S250", "T5", "sin", True, "sin", "N", 9, "000000000") 'Sin
                'S251
                .AddLine("S251", "T5", "sin", True, "sbrn_root", "N", 9, "000000000") 'Sin root

            Else
                'S252
                .AddLine("S252", "T5", "sin", True, "sin", "N", 9, Left(IfNull(slipRow("sin"), ""), 9))
                'S253
                .AddLine("S253", "T5", "sin", True, "sbrn_root", "N", 9, Left(IfNull(slipRow("sin"), ""), 9))
            End If

            'check for case like with "t********" or "t 34543534532"
            If slipRow("SIN").ToString.Replace(" ", "") Like "T########" Then
                .AddLine("S255", "T5", "SIN", False, "rcpnt_tr_acct_nbr", "C", 9, slipRow("SIN").ToString.Replace(" ", ""))
            End If


            'Business data
            If IfNull(slipRow("RecType"), "") = "3" Or IfNull(slipRow("RecType"), "") = "4" Or IfNull(slipRow("RecType"), "") = "5" Then
                .AddLine("", "", "", True, "BUS_NM", "", 0)
                'S254
                .AddLine("S254", "T5", "Name1", True, "l1_nm", "C", 30, slipRow("Name1"))
                'S255
                .AddLine("S255", "T5", "Name2", False, "l2_nm", "C", 30, slipRow("Name2"))
                .AddLine("", "", "", True, "/BUS_NM", "", 0)
            End If

            ' The empty Then branch means the address block is written only when at least one of
            ' the six address columns has non-blank text. The postal code is passed as not
            ' required here, while the filer postal code in the summary is passed as required.
            If Trim(IfNull(slipRow("Address1"), "")) = "" _
            And Trim(IfNull(slipRow("Address2"), "")) = "" _
            And Trim(IfNull(slipRow("City"), "")) = "" _
            And Trim(IfNull(slipRow("Prov"), "")) = "" _
            And Trim(IfNull(slipRow("Country"), "")) = "" _
            And Trim(IfNull(slipRow("Postal"), "")) = "" Then
            Else
                .AddLine("", "", "", True, "RCPNT_ADDR", "", 0)
                'S256
                .AddLine("S256", "T5", "Address1", True, "addr_l1_txt", "C", 30, slipRow("Address1"))
                'S257
                .AddLine("S257", "T5", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"))
                'S258
                .AddLine("S258", "T5", "City", False, "cty_nm", "C", 28, slipRow("City"))
                'S259
                .AddLine("S259", "T5", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"))
                'S260
                .AddLine("S260", "T5", "Country", False, "cntry_cd", "C", 3, slipRow("Country"))
                'S261
                .AddLine("S261", "T5", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""))
                .AddLine("", "", "", True, "/RCPNT_ADDR", "", 0)
            End If

            'Account No
            MMAccountNO(xmlFilingObj, CompanyRow, summaryRow)

            'S262
            If Trim(IfNull(slipRow("Transit"), "")) = "" Then
                ' A blank transit is written as eight zeros. ImportSlipXml turns exactly
                ' "00000000" back into an empty Transit, so a blank value survives a round trip.
                .AddLine("S262", "T5", "Transit", True, "rcpnt_fi_br_nbr", "C", 8, "00000000")
            Else
                'S263
                .AddLine("S263", "T5", "Transit", True, "rcpnt_fi_br_nbr", "C", 8, slipRow("Transit"))
            End If

            ' The account number follows the same rule with twelve zeros, which ImportSlipXml maps
            ' back to an empty accountno.
            If Trim(IfNull(slipRow("accountno"), "")) = "" Then
                'S264
                .AddLine("S264", "T5", "AccountNo", True, "rcpnt_fi_acct_nbr", "C", 12, "000000000000")
            Else
                'S265
                .AddLine("S265", "T5", "AccountNo", True, "rcpnt_fi_acct_nbr", "C", 12, slipRow("accountno"))
            End If

            ' The slip report type is copied from ReportCode as stored, without the O/A mapping
            ' that the summary derives from MagDataType.
            .AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow("ReportCode"))

            ' RecType is written as a one-character numeric code. It is the same value that chose
            ' the name blocks above.
            .AddLine("S266", "T5", "RecType", True, "rcpnt_tcd", "N", 1, slipRow("RecType"))
            'T-1970
            .AddLine("S267", "T5", "Currency", False, "fgn_crcy_ind", "C", 3, slipRow("Currency"))
            ' Slip amounts: Interest gets length 13 and every other amount 11. Each value is
            ' written from the slip column of the matching name; DataRow lookup is
            ' case-insensitive, so "taxable" and "Capgains" resolve.
            .AddLine("", "", "", True, "T5_AMT", "", 0)
            'S268
            .AddLine("S268", "T5", "Actual", False, "actl_dvnd_amt", "A", 11, slipRow("Actual"))
            'S269
            .AddLine("S269", "T5", "Taxable", False, "tx_dvnd_amt", "A", 11, slipRow("taxable"))
            'S270
            .AddLine("S270", "T5", "Credit", False, "dvnd_tx_cr_amt", "A", 11, slipRow("Credit"))
            'S271
            .AddLine("S271", "T5", "Interest", False, "cdn_int_amt", "A", 13, slipRow("Interest"))
            'S272
            .AddLine("S272", "T5", "Other", False, "oth_cdn_incamt", "A", 11, slipRow("Other"))
            'S273
            .AddLine("S273", "T5", "ForInc", False, "fgn_incamt", "A", 11, slipRow("ForInc"))
            'S274
            .AddLine("S274", "T5", "ForTax", False, "fgn_tx_pay_amt", "A", 11, slipRow("ForTax"))
            'S275
            .AddLine("S275", "T5", "ROYALTIES", False, "cdn_royl_amt", "A", 11, slipRow("ROYALTIES"))
            'S276
            .AddLine("S276", "T5", "CapGains", False, "cgain_dvnd_amt", "A", 11, slipRow("Capgains"))
            'S277
            .AddLine("S277", "T5", "Accrued", False, "acr_annty_amt", "A", 11, slipRow("Accrued"))
            'S278
            .AddLine("S278", "T5", "Resource", False, "rsrc_alwnc_amt", "A", 11, slipRow("Resource"))
            'S280 - Eligibile
            .AddLine("S280", "T5", "Actual_E", False, "actl_elg_dvamt", "A", 11, slipRow("Actual_E"))
            'S281 - Eligibile
            .AddLine("S281", "T5", "Taxable_E", False, "tx_elg_dvnd_pamt", "A", 11, slipRow("Taxable_E"))
            'S282
            .AddLine("S282", "T5", "Credit_E", False, "enhn_dvtc_amt", "A", 11, slipRow("Credit_E"))

            ' Closes T5_AMT and then T5Slip, in the reverse of their opening order.
            .AddLine("", "", "", True, "/T5_AMT", "", 0)
            .AddLine("", "", "", True, "/T5Slip", "", 0)
        End With

        ' Closes the bracket opened by StartSection. Unlike the summary writer, no /T5 tag follows
        ' a slip.
        XMLSlipLine.EndSection()
    End Sub

        ''' <summary>
        ''' Writes the same slip elements as MMSUP10 in the same order. MMSUP selects it when
        ''' XMLYEAR is "11".
        ''' </summary>
        Sub MMSUP11(ByVal xmlFilingObj As XmlFiling _
                            , ByVal slipRow As DataRow _
                            , ByVal summaryRow As DataRow _
                            , ByVal CompanyRow As DataRow)
        ' Uses the same slip section key as the other writer: company name and number, printed
        ' recipient name, SIN and T5_ID.
        XMLSlipLine.StartSection(CompanyRow("Name1") _
                            , CompanyRow("CompanyNumber") _
                            , slipRow("Name1ToPrint") _
                            , "T5Slip" _
                            , IfNull(slipRow("SIN"), "") _
                            , slipRow("T5_ID") _
                            , -1)

        With xmlFilingObj
            .AddLine("", "", "", True, "T5Slip", "", 0)

            'individual data ignores secondary name
            If slipRow("RecType") = "1" Or slipRow("RecType") = "2" Then
                .AddLine("", "", "", True, "RCPNT_NM", "", 0)
                'S283
                .AddLine("S283", "T5", "LastName1", True, "snm", "C", 20, slipRow("LastName1"), "Individual recipient surname")
                'S284
                .AddLine("S284", "T5", "FirstName1", False, "gvn_nm", "C", 12, slipRow("FirstName1"), "Individual recipient first name")
                'S285
                .AddLine("S285", "T5", "Initial1", False, "init", "C", 1, slipRow("Initial1"), "Individual recipient initial")
                .AddLine("", "", "", True, "/RCPNT_NM", "", 0)
                'SuperSEC For Low Income Persons
                If slipRow("RecType") = "2" Then
                    ''B - Blank secondary recipient
                    'Z - ignore 
                    'X - one Name1 as Name2 as transaction
                    'If secondindividual = 'X' the Name1 is taken from Name2
                    If Trim(slipRow("LastName2")) = "" Or Not slipRow("secondindividual") Then
                        Dim name1 As String
                        name1 = Trim(slipRow("Name2"))
                        If name1 <> "" Then
                            .AddLine("", "", "", True, "SEC_RCPNT_NM", "", 0)
                            .AddLine("S286", "T5", "Name1", True, "sec_snm", "C", 20, name1)
                            .AddLine("", "", "", True, "/SEC_RCPNT_NM", "", 0)
                        End If
                    Else
                        .AddLine("", "", "", True, "SEC_RCPNT_NM", "", 0)
                        'S286
                        .AddLine("S286", "T5", "LastName2", True, "sec_snm", "C", 20, slipRow("LastName2"))
                        'S287
                        .AddLine("S287", "T5", "FirstName2", False, "sec_gvn_nm", "C", 12, slipRow("FirstName2"))
                        'S288
                        .AddLine("S288", "T5", "Initial2", False, "sec_init", "C", 1, slipRow("Initial2"))
                        .AddLine("", "", "", True, "/SEC_RCPNT_NM", "", 0)
                    End If
                End If

            End If

            ' Blank or rejected SINs again become nine zeros in both the sin and sbrn_root
            ' elements.
            If Trim(IfNull(slipRow("sIn"), "")) = "" _
            Or StrDigits(Left(IfNull(slipRow("sin"), ""), 9)) <> Left(IfNull(slipRow("sin"), ""), 9) Then
                'S250
                .AddLine("S250", "T5", "sin", True, "sin", "N", 9, "000000000") 'Sin
                'S251
                .AddLine("S251", "T5", "sin", True, "sbrn_root", "N", 9, "000000000") 'Sin root

            Else
                'S252
                .AddLine("S252", "T5", "sin", True, "sin", "N", 9, Left(IfNull(slipRow("sin"), ""), 9))
                'S253
                .AddLine("S253", "T5", "sin", True, "sbrn_root", "N", 9, Left(IfNull(slipRow("sin"), ""), 9))
            End If

            'check for case like with "t********" or "t 34543534532"
            If slipRow("SIN").ToString.Replace(" ", "") Like "T########" Then
                .AddLine("S255", "T5", "SIN", False, "rcpnt_tr_acct_nbr", "C", 9, slipRow("SIN").ToString.Replace(" ", ""))
            End If


            'Business data
            If IfNull(slipRow("RecType"), "") = "3" Or IfNull(slipRow("RecType"), "") = "4" Or IfNull(slipRow("RecType"), "") = "5" Then
                .AddLine("", "", "", True, "BUS_NM", "", 0)
                'S254
                .AddLine("S254", "T5", "Name1", True, "l1_nm", "C", 30, slipRow("Name1"))
                'S255
                .AddLine("S255", "T5", "Name2", False, "l2_nm", "C", 30, slipRow("Name2"))
                .AddLine("", "", "", True, "/BUS_NM", "", 0)
            End If

            ' The recipient address block is again written only when some address column is
            ' non-blank.
            If Trim(IfNull(slipRow("Address1"), "")) = "" _
            And Trim(IfNull(slipRow("Address2"), "")) = "" _
            And Trim(IfNull(slipRow("City"), "")) = "" _
            And Trim(IfNull(slipRow("Prov"), "")) = "" _
            And Trim(IfNull(slipRow("Country"), "")) = "" _
            And Trim(IfNull(slipRow("Postal"), "")) = "" Then
            Else
                .AddLine("", "", "", True, "RCPNT_ADDR", "", 0)
                'S256
                .AddLine("S256", "T5", "Address1", True, "addr_l1_txt", "C", 30, slipRow("Address1"))
                'S257
                .AddLine("S257", "T5", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"))
                'S258
                .AddLine("S258", "T5", "City", False, "cty_nm", "C", 28, slipRow("City"))
                'S259
                .AddLine("S259", "T5", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"))
                'S260
                .AddLine("S260", "T5", "Country", False, "cntry_cd", "C", 3, slipRow("Country"))
                'S261
                .AddLine("S261", "T5", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""))
                .AddLine("", "", "", True, "/RCPNT_ADDR", "", 0)
            End If

            'Account No
            MMAccountNO(xmlFilingObj, CompanyRow, summaryRow)

            'S262
            If Trim(IfNull(slipRow("Transit"), "")) = "" Then
                ' The zero-filled transit here is what the importer converts back to an empty
                ' value.
                .AddLine("S262", "T5", "Transit", True, "rcpnt_fi_br_nbr", "C", 8, "00000000")
            Else
                'S263
                .AddLine("S263", "T5", "Transit", True, "rcpnt_fi_br_nbr", "C", 8, slipRow("Transit"))
            End If

            If Trim(IfNull(slipRow("accountno"), "")) = "" Then
                'S264
                .AddLine("S264", "T5", "AccountNo", True, "rcpnt_fi_acct_nbr", "C", 12, "000000000000")
            Else
                'S265
                .AddLine("S265", "T5", "AccountNo", True, "rcpnt_fi_acct_nbr", "C", 12, slipRow("accountno"))
            End If

            ' ReportCode is written unmapped, as in the other slip writer.
            .AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow("ReportCode"))

            .AddLine("S266", "T5", "RecType", True, "rcpnt_tcd", "N", 1, slipRow("RecType"))
            'T-1970
            .AddLine("S267", "T5", "Currency", False, "fgn_crcy_ind", "C", 3, slipRow("Currency"))
            .AddLine("", "", "", True, "T5_AMT", "", 0)
            'S268
            .AddLine("S268", "T5", "Actual", False, "actl_dvnd_amt", "A", 11, slipRow("Actual"))
            'S269
            .AddLine("S269", "T5", "Taxable", False, "tx_dvnd_amt", "A", 11, slipRow("taxable"))
            'S270
            .AddLine("S270", "T5", "Credit", False, "dvnd_tx_cr_amt", "A", 11, slipRow("Credit"))
            'S271
            .AddLine("S271", "T5", "Interest", False, "cdn_int_amt", "A", 13, slipRow("Interest"))
            'S272
            .AddLine("S272", "T5", "Other", False, "oth_cdn_incamt", "A", 11, slipRow("Other"))
            'S273
            .AddLine("S273", "T5", "ForInc", False, "fgn_incamt", "A", 11, slipRow("ForInc"))
            'S274
            .AddLine("S274", "T5", "ForTax", False, "fgn_tx_pay_amt", "A", 11, slipRow("ForTax"))
            'S275
            .AddLine("S275", "T5", "ROYALTIES", False, "cdn_royl_amt", "A", 11, slipRow("ROYALTIES"))
            'S276
            .AddLine("S276", "T5", "CapGains", False, "cgain_dvnd_amt", "A", 11, slipRow("Capgains"))
            'S277
            .AddLine("S277", "T5", "Accrued", False, "acr_annty_amt", "A", 11, slipRow("Accrued"))
            'S278
            .AddLine("S278", "T5", "Resource", False, "rsrc_alwnc_amt", "A", 11, slipRow("Resource"))
            'S280 - Eligibile
            .AddLine("S280", "T5", "Actual_E", False, "actl_elg_dvamt", "A", 11, slipRow("Actual_E"))
            'S281 - Eligibile
            .AddLine("S281", "T5", "Taxable_E", False, "tx_elg_dvnd_pamt", "A", 11, slipRow("Taxable_E"))
            'S282
            .AddLine("S282", "T5", "Credit_E", False, "enhn_dvtc_amt", "A", 11, slipRow("Credit_E"))

            .AddLine("", "", "", True, "/T5_AMT", "", 0)
            .AddLine("", "", "", True, "/T5Slip", "", 0)
        End With

        ' EndSection closes the bracket after /T5Slip, with no /T5 after it.
        XMLSlipLine.EndSection()
    End Sub

    ''' <summary>
    ''' Maps one slip XML element onto a database column. For a recognized tag it appends the
    ''' bracketed column name to SqlColumnsSlip and the ConvertData result to SqlValuesSlip, each
    ''' followed by a comma, and returns True. The two lists grow in step, so the n-th column always
    ''' pairs with the n-th value. Unknown tags return False and append nothing.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml _
                                     , ByVal TagName As String _
                                     , ByVal elementValue As String) As Boolean
        Dim s As String

        Select Case TagName
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip &= "[ReportCode],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ReportCode", Trim(elementValue)) & ","
            Case "snm"
                ' Surnames and given names are trimmed and cut to 30 characters before conversion,
                ' so a 35-character surname keeps its first 30. Initials and the other text fields
                ' are only trimmed.
                s = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[LastName1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName1", s) & ","
            Case "gvn_nm"
                s = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[FirstName1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName1", s) & ","
            Case "init"
                'SPEC TO POPULATE BN 
                MyImportXml.SqlColumnsSlip &= "[Initial1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial1", Trim(elementValue)) & ","
            Case "sec_snm"
                s = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[LastName2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName2", s) & ","
            Case "sec_gvn_nm"
                s = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[FirstName2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName2", s) & ","
            Case "sec_init"
                MyImportXml.SqlColumnsSlip &= "[Initial2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial2", Trim(elementValue)) & ","
            Case "sin"
                MyImportXml.SqlColumnsSlip &= "[sIn],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("sIn", Trim(elementValue)) & ","
            ' sbrn_root and bn are recognized but store nothing: they return True and leave both
            ' lists unchanged. The SIN column is filled from the sin element alone.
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
            Case "rcpnt_fi_br_nbr"
                MyImportXml.SqlColumnsSlip &= "[Transit],"
                ' A value of exactly eight zeros after trimming, which is what the exporter writes
                ' for a blank transit, is stored as an empty string literal and skips ConvertData.
                ' Any other value, such as "00012345", is converted normally.
                If Trim(elementValue) = "00000000" Then
                    MyImportXml.SqlValuesSlip &= "'',"
                Else
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Transit", Trim(elementValue)) & ","
                End If
            Case "rcpnt_fi_acct_nbr"
                MyImportXml.SqlColumnsSlip &= "[accountno],"
                ' The account number works the same way: twelve zeros become an empty string, and
                ' anything else goes through ConvertData.
                If Trim(elementValue) = "000000000000" Then
                    MyImportXml.SqlValuesSlip &= "'',"
                Else
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("accountno", Trim(elementValue)) & ","
                End If
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip &= "[REPORTCODE],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("REPORTCODE", Trim(elementValue)) & ","
            Case "rcpnt_tcd"
                ' rcpnt_tcd fills RecType, the column the exporter uses to choose between the
                ' individual and business name blocks.
                MyImportXml.SqlColumnsSlip &= "[RecType],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("RecType", Trim(elementValue)) & ","
            Case "fgn_crcy_ind"
                MyImportXml.SqlColumnsSlip &= "[Currency],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Currency", Trim(elementValue)) & ","
            ' The amount tags here mirror the slip amount elements written by MMSUP. Each value is
            ' trimmed and passed to ConvertData under its column name.
            Case "actl_elg_dvamt"
                MyImportXml.SqlColumnsSlip &= "[Actual_E],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Actual_E", Trim(elementValue)) & ","
            Case "tx_elg_dvnd_pamt"
                MyImportXml.SqlColumnsSlip &= "[Taxable_E],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Taxable_E", Trim(elementValue)) & ","
            Case "enhn_dvtc_amt"
                MyImportXml.SqlColumnsSlip &= "[Credit_E],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Credit_E", Trim(elementValue)) & ","
            Case "actl_dvnd_amt"
                MyImportXml.SqlColumnsSlip &= "[Actual],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Actual", Trim(elementValue)) & ","
            Case "tx_dvnd_amt"
                MyImportXml.SqlColumnsSlip &= "[Taxable],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Taxable", Trim(elementValue)) & ","
            Case "dvnd_tx_cr_amt"
                MyImportXml.SqlColumnsSlip &= "[Credit],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Credit", Trim(elementValue)) & ","
            Case "cdn_int_amt"
                MyImportXml.SqlColumnsSlip &= "[Interest],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Interest", Trim(elementValue)) & ","
            Case "oth_cdn_incamt"
                MyImportXml.SqlColumnsSlip &= "[Other],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Other", Trim(elementValue)) & ","
            Case "fgn_incamt"
                MyImportXml.SqlColumnsSlip &= "[ForInc],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ForInc", Trim(elementValue)) & ","
            Case "fgn_tx_pay_amt"
                MyImportXml.SqlColumnsSlip &= "[ForTax],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ForTax", Trim(elementValue)) & ","
            Case "cdn_royl_amt"
                MyImportXml.SqlColumnsSlip &= "[ROYALTIES],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ROYALTIES", Trim(elementValue)) & ","
            Case "cgain_dvnd_amt"
                MyImportXml.SqlColumnsSlip &= "[Capgains],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Capgains", Trim(elementValue)) & ","
            Case "acr_annty_amt"
                MyImportXml.SqlColumnsSlip &= "[Accrued],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Accrued", Trim(elementValue)) & ","
            Case "rsrc_alwnc_amt"
                MyImportXml.SqlColumnsSlip &= "[Resource],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Resource", Trim(elementValue)) & ","
            ' Unknown tag: nothing is appended and False is returned.
            Case Else
                Return False
        End Select

        Return True
    End Function
    ''' <summary>
    ''' Builds the summary update text. For each recognized tag it appends a "[Column]=value, " pair
    ''' to SqlSummary and returns True, so after all tags the string is a comma-separated assignment
    ''' list ending in ", ". Unknown tags return False and leave SqlSummary unchanged.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml _
                                     , ByVal TagName As String _
                                     , ByVal elementValue As String) As Boolean
        Dim field As String, value As String
        Dim i As Integer
        Dim s As String

        Select Case TagName
            Case "filr_nbr"
                field = "[T5FilerID]"
                value = MyImportXml.ConvertData("T5FilerID", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= field & "=" & value
            ' The single contact name written by MMSUM is split at its first space. Up to 8
            ' characters before the space go to Contactfirst, and up to 14 after it go to
            ' ContactLast. For "Jo Ann Lee", i = 3, so the first name is "Jo" and the last name is
            ' "Ann Lee". For "Alexandria Lee", i = 11 and Min(10, 8) = 8, so the first name is
            ' "Alexandr" and the last name is "Lee".
            Case "cntc_nm" 'field is 22
                s = Trim(elementValue)
                i = InStr(s, " ")
                ' With no space, the whole trimmed name is treated as a first name and cut to 8
                ' characters, and no ContactLast pair is appended. An empty value also takes this
                ' branch, because InStr returns 0.
                If i = 0 Then
                    field = "[Contactfirst]"
                    value = MyImportXml.ConvertData("Contactfirst", Left(s, 8)) & ", "
                    MyImportXml.SqlSummary &= field & "=" & value
                Else
                    field = "[Contactfirst]"
                    value = MyImportXml.ConvertData("Contactfirst", Left(s, Math.Min(i - 1, 8))) & ", "
                    MyImportXml.SqlSummary &= field & "=" & value
                    field = "[Contactlast]" 'field is 14
                    value = MyImportXml.ConvertData("ContactLast", Left(Mid(s, i + 1), 14)) & ", "
                    MyImportXml.SqlSummary &= field & "=" & value
                End If
            Case "cntc_area_cd"
                field = "[T5ContactPhoneAreaCode]"
                value = MyImportXml.ConvertData("T5ContactPhoneAreaCode", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= field & "=" & value
            Case "cntc_phn_nbr"
                field = "[T5ContactPhone]"
                value = MyImportXml.ConvertData("T5ContactPhone", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= field & "=" & value
            Case "cntc_extn_nbr"
                field = "[T5ContactPhoneExt]"
                ' The extension passes through ImportXml.StripLeadingZeroes after trimming and
                ' before ConvertData.
                value = MyImportXml.ConvertData("T5ContactPhoneExt", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= field & "=" & value
            ' filr_fi_br_nbr is recognized but adds nothing. The exporter always writes it as
            ' eight zeros.
            Case "filr_fi_br_nbr"
            Case "tx_yr"
                ' tx_yr fills T5Year, the column MMSUM reads when exporting.
                MyImportXml.SqlSummary &= "[T5Year]=" & MyImportXml.ConvertData("T5Year", Trim(elementValue)) & ", "
            Case "rpt_tcd"
                ' Only an exact, untrimmed "A" sets T5Amended to True; "O" or " A" with a leading
                ' space gives False. The exporter writes A whenever MagDataType is not "O".
                MyImportXml.SqlSummary &= "[T5Amended]=" & IIf(elementValue = "A", "True", "False") & ", "
            Case Else
                ' Unknown tag: SqlSummary is left as it was and False is returned.
                Return False
        End Select

        Return True
    End Function
End Class
