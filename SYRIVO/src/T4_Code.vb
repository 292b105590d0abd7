' Turns T4 slip and summary rows into an ordered stream of tagged lines, and reads parsed XML
' elements back into SQL text. MMSUP and MMSum pick a year variant from the shared XMLYEAR value.
' Each variant opens an XMLSlipLine section, writes opening tags, values and slash-prefixed
' closing tags through XmlFiling.AddLine in a fixed nesting order, then ends the section.
' SpecialSlipValidation checks a slip's six other-code slots before export. ImportSlipXml and
' ImportSumXml take one element per call and append to buffers on the ImportXml object, using the
' reverse of the export's code-to-tag table.
Imports Common.Globals

''' <summary>
''' Holds shared lookups and import handlers, which need no instance, alongside instance methods for
''' validation and export. The class declares no fields, so everything these methods share travels
''' through their XmlFiling, ImportXml and DataRow arguments or through shared values such as
''' XMLYEAR.
''' </summary>
Public Class T4_Code
    ''' <summary>
    ''' Returns the name of the year column for a form, matching both arguments case-sensitively.
    ''' formType "SLIP" with "T4" or "R1" gives "TaxYear", and formType "SUM" gives "T4Year" or
    ''' "R1Year". Any other combination, including lower-case input such as "t4", falls through to
    ''' an empty string, so a caller has to test for "" before using the result as a column name.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Select Case formType
            Case "SLIP"
                Select Case formName
                    ' Slips of both forms share one column name, so this result alone does not
                    ' tell a T4 slip from an R1 slip.
                    Case "T4", "R1"
                        Return "TaxYear"
                    Case Else
                        Return ""
                End Select

            ' Summaries use a form-specific column, unlike slips.
            Case "SUM"
                Select Case formName
                    Case "T4"
                        Return "T4Year"
                    Case "R1"
                        Return "R1Year"
                    Case Else
                        Return ""
                End Select
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Looks up the pattern name for a field of form "T4" or "T4SUM". Both arguments are
    ''' upper-cased first, so "Income" and "INCOME" match alike, but the returned pattern text comes
    ''' back exactly as written in the table. Any other form, and any field not listed, leaves
    ''' Pattern at its initial empty string. For example, ("Income", "T4SUM") returns "" because the
    ''' summary table has no INCOME entry.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim Pattern As String = ""
        ' Upper-casing lets every Case label below be written in capitals. The caller's string is
        ' unchanged because field is passed ByVal.
        field = field.ToUpper
        Select Case UCase(formName)
            Case "T4"
                Select Case field
                    ' Slip fields. Several fields share one pattern name, such as ADDRESS1 and
                    ' ADDRESS2, or the CPP, QPP, EI and PPIP amounts. Each row holds its own copy
                    ' of the string, so editing one row does not change its siblings.
                    Case "INITIAL"
                        Pattern = "char1Type_0"
                    Case "FIRSTNAME"
                        Pattern = "char12Type_0"
                    Case "LASTNAME"
                        Pattern = "char20Type"
                    Case "ADDRESS1"
                        Pattern = "char30Type_0"
                    Case "ADDRESS2"
                        Pattern = "char30Type_0"
                    Case "CITY"
                        Pattern = "char28Type_0"
                    Case "PROV"
                        Pattern = "provinceStateType_0"
                    Case "POSTAL"
                        Pattern = "pcType_0"
                    Case "COUNTRY"
                        Pattern = "countryType_0"
                    Case "SIN"
                        Pattern = "sinType"
                    Case "INCOME"
                        Pattern = "decimal10Type"
                    Case "CPP"
                        Pattern = "decimal6Type"
                    Case "QPP"
                        Pattern = "decimal6Type"
                    Case "CPPEARN"
                        Pattern = "decimal9Type"
                    Case "EI"
                        Pattern = "decimal6Type"
                    Case "EIEARN"
                        Pattern = "decimal7Type"
                    Case "PPIP"
                        Pattern = "decimal6Type"
                    Case "PPIPEARN"
                        Pattern = "decimal7Type"
                    Case "TAX"
                        Pattern = "decimal10Type"
                    Case "RPP"
                        Pattern = "decimal7Type"
                    Case "CPPEXEMPT"
                        Pattern = "indicator0-1Type"
                    Case "EIEXEMPT"
                        Pattern = "indicator0-1Type"
                    Case "PPIPEXEMPT"
                        Pattern = "indicator0-1Type"
                    Case "UNION"
                        Pattern = "decimal9Type"
                    Case "CHARITABLE"
                        Pattern = "decimal9Type"
                    ' The key carries the suffix itself, so a caller passing "PensionNo" gets "".
                    ' Only "PensionNo_0", in any letter case, matches.
                    Case "PENSIONNO_0"
                        Pattern = "int7Type"
                    Case "PENSION"
                        Pattern = "decimal7Type"
                    Case "PROVEMP"
                        Pattern = "provinceType"
                    Case "EMPCODE"
                        Pattern = "EmpCodeType_0"
                    Case "EMPNUM"
                        Pattern = "char20Type_0"
                    Case "NETPAYOTHER"
                        Pattern = "decimal15Type"
                    Case "CPPWEEKS"
                        Pattern = "CPPWEEKS_0"
                    ' The six numbered OTHERCODE/OTHERAMT pairs line up with the six OtherCode and
                    ' OtherAmt slots that SpecialSlipValidation and the export loops walk.
                    Case "OTHERCODE1"
                        Pattern = "OtherCodeType_0"
                    Case "OTHERAMT1"
                        Pattern = "decimal9Type"
                    Case "OTHERCODE2"
                        Pattern = "OtherCodeType_0"
                    Case "OTHERAMT2"
                        Pattern = "decimal9Type"
                    Case "OTHERCODE3"
                        Pattern = "OtherCodeType_0"
                    Case "OTHERAMT3"
                        Pattern = "decimal9Type"
                    Case "OTHERCODE4"
                        Pattern = "OtherCodeType_0"
                    Case "OTHERAMT4"
                        Pattern = "decimal9Type"
                    Case "OTHERCODE5"
                        Pattern = "OtherCodeType_0"
                    Case "OTHERAMT5"
                        Pattern = "decimal9Type"
                    Case "OTHERCODE6"
                        Pattern = "OtherCodeType_0"
                    Case "OTHERAMT6"
                        Pattern = "decimal9Type"
                    ' The unnumbered OTHERAMT key returns the same pattern as the numbered amount
                    ' keys.
                    Case "OTHERAMT"
                        Pattern = "decimal9Type"
                    Case "TAXYEAR"
                        Pattern = "yearType"
                    ' An unmatched slip field leaves Pattern empty.
                    Case Else
                End Select
            ' Summary fields. The form name must be exactly "T4SUM" after upper-casing, so "SUM"
            ' or "T4 SUM" match no case here and return "".
            Case "T4SUM"
                Select Case field
                    ' The summary table has no Case Else, but the effect is the same as in the
                    ' slip table: an unlisted field leaves Pattern empty.
                    Case "T4YEAR"
                        Pattern = "YearType"
                    Case "SIN1"
                        Pattern = "SinType_0"
                    Case "SIN2"
                        Pattern = "sinType_0"
                    Case "CONTACTNAMETOPRINT"
                        Pattern = "char22Type"
                    Case "CONTACTPHONEAREACODE"
                        Pattern = "numeric3Type"
                    Case "CONTACTPHONE"
                        Pattern = "phoneType"
                    Case "CONTACTPHONEEXT"
                        Pattern = "int5Type_0"
                    Case "T4INCOME"
                        Pattern = "decimal13Type"
                    Case "T4EMPECPP"
                        Pattern = "decimal11Type"
                    Case "T4EMPEEI"
                        Pattern = "decimal11Type"
                    Case "T4RPP"
                        Pattern = "decimal11Type"
                    Case "T4TAX"
                        Pattern = "decimal11Type"
                    Case "T4PENSION"
                        Pattern = "decimal13Type"
                    Case "T4EMPRCPP"
                        Pattern = "decimal11Type"
                    Case "T4EMPREI"
                        Pattern = "decimal11Type"

                End Select
        End Select
        ' An empty result means no pattern exists for this form and field pair.
        Return Pattern


    End Function

    ''' <summary>
    ''' Checks a slip row's six OtherCode/OtherAmt slots for two kinds of problem, reports each
    ''' through xmlFilingObj.DoATableRow, and adds one to errors for each report. name and
    ''' previousName are ByRef so that, across successive calls, the first row reported for a name
    ''' is sent with True and every later row for that same name with False. previousName is set to
    ''' name after that first report. A row with no problems changes none of the ByRef arguments.
    ''' </summary>
    Public Sub SpecialSlipValidation(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, _
            ByRef name As String, ByRef previousName As String, ByRef errors As Integer)

        ' Starts False and, once set, is never cleared within this call, so a later iteration
        ' cannot undo a duplicate already found.
        Dim ThereAreDups As Boolean
        ' Compares each slot with every later slot. i runs from 1 to 5 and j from i+1 to 6, which
        ' covers all 15 unordered pairs without comparing a slot with itself.
        For i As Integer = 1 To 5
            For j As Integer = i + 1 To 6
                ' Codes are compared after null-to-empty replacement and trimming, and a pair
                ' counts only when slot i is not blank, so two empty slots never count. Example:
                ' OtherCode2 = "40" and OtherCode5 = " 40" both trim to "40" and set the flag,
                ' while OtherCode1 = "" and OtherCode3 = "" do not.
                If Trim(IfNull(slipRow("OtherCode" & Format(i, "")), "")) = Trim(IfNull(slipRow("OtherCode" & Format(j, "")), "")) And Trim(IfNull(slipRow("othercode" & Format(i, "")), "")) <> "" Then
                    ThereAreDups = True
                    ' Leaves the j loop at the first matching pair, since one duplicate is enough
                    ' to report.
                    Exit For
                End If
                If ThereAreDups Then Exit For
            Next j
        Next i
        ' However many pairs match, at most one duplicate message is reported per call, and errors
        ' rises by exactly one for it.
        If ThereAreDups Then
            If previousName <> name Then
                ' Lets the application process pending window messages before each report row,
                ' which keeps the interface responsive while many rows are checked.
                Application.DoEvents()
                xmlFilingObj.DoATableRow(True, name, "Duplicate Other Code in T4", "")
                previousName = name
            Else
                Application.DoEvents()
                xmlFilingObj.DoATableRow(False, name, "Duplicate Other Code in T4", "")
            End If
            errors = errors + 1

        End If
        ' The second check runs even after a duplicate was found. Each slot whose code is blank
        ' but whose amount is nonzero is reported on its own, so one row can add up to six errors
        ' here and seven in total.
        For j As Integer = 1 To 6
            ' Val of the trimmed amount text serves as the condition, so any nonzero number counts
            ' as True. Example: OtherCode3 empty with OtherAmt3 "125.50" gives Val 125.5 and is
            ' reported. An amount of "0", "" or null gives 0 and is not, and neither is text Val
            ' cannot read from its start, such as "abc".
            If Trim(IfNull(slipRow("OtherCode" & Format(j, "")), "")) = "" And Val(Trim(IfNull(slipRow("OtherAMt" & Format(j, "")), ""))) Then
                errors = errors + 1
                ' Same first-versus-later rule as the duplicate report above: a second problem on
                ' the same name is sent with False.
                If previousName <> name Then
                    Application.DoEvents()
                    xmlFilingObj.DoATableRow(True, name, "Amount without Other Code in T4", "")
                    previousName = name
                Else
                    Application.DoEvents()
                    xmlFilingObj.DoATableRow(False, name, "Amount without Other Code in T4", "")
                End If
            End If
        Next j
    End Sub

    ''' <summary>
    ''' Writes one slip, choosing the year layout from the shared XMLYEAR string. Only "10" and "11"
    ''' have layouts, so any other value writes nothing for the slip and raises no error.
    ''' </summary>
    Public Sub MMSUP(ByVal xmlFilingObj As XmlFiling, ByVal sliprow As DataRow, ByVal companyRow As DataRow)
        Select Case XMLYEAR
            Case "10"
                MMSup10(xmlFilingObj, sliprow, companyRow)
            Case "11"
                MMSup11(xmlFilingObj, sliprow, companyRow)
        End Select
    End Sub
    ''' <summary>
    ''' Writes one T4 slip as a nested sequence of AddLine calls. Every container is opened by a
    ''' line whose tag is the element name, with width 0 and value "xxxxx", and is closed by the
    ''' same name with a leading slash. The nesting is T4Slip holding EMPE_NM, an optional
    ''' EMPE_ADDR, the leaf values, T4_AMT and OTH_INFO. Leaf lines pass a code, form name, column
    ''' name, a flag, the tag, a type letter (C, N or A), a width, the value and a label. Reordering
    ''' calls reorders the elements written.
    ''' </summary>
    Public Sub MMSup10(ByVal xmlFilingObj As XmlFiling, ByVal rowslip As DataRow, ByVal companyRow As DataRow)
        ' Opens the per-slip section before any line is written. It receives the company name and
        ' number, the employee's print name, the "T4Slip" label, the SIN (empty when null) and the
        ' slip's T4_ID, and EndSection closes it at the end of this method.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), rowslip("Name1ToPrint"), "T4Slip", IfNull(rowslip("SIN"), ""), rowslip("T4_ID"), -1)
        ' Opens the slip container; the matching "/T4Slip" line is written just before EndSection.
        xmlFilingObj.AddLine("", "", "", True, "T4Slip", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "EMPE_NM", "", 0, "xxxxx", "")
        ' The surname carries the flag True, while the first name and initial carry False. Widths
        ' 20, 12 and 1 match the char20Type, char12Type_0 and char1Type_0 pattern names GetPattern
        ' returns for these fields.
        xmlFilingObj.AddLine("S430", "T4", "LastName", True, "snm", "C", 20, rowslip("LastName"), "Employee surname")
        xmlFilingObj.AddLine("S431", "T4", "FirstName", False, "gvn_nm", "C", 12, rowslip("FirstName"), "Employee first name")
        xmlFilingObj.AddLine("S432", "T4", "Initial", False, "init", "C", 1, rowslip("Initial"), "Employee initial")
        xmlFilingObj.AddLine("", "", "", True, "/EMPE_NM", "", 0, "xxxxx", "")
        ' The address container is written only when at least one of the six address fields is
        ' non-blank after trimming. When all six are blank, the whole EMPE_ADDR block, tags
        ' included, is left out. Once the block is written, all six leaf lines follow even if some
        ' of them are empty.
        If Trim(IfNull(rowslip("Address1"), "")) = "" And Trim(IfNull(rowslip("Address2"), "")) = "" And _
            Trim(IfNull(rowslip("City"), "")) = "" And Trim(IfNull(rowslip("Prov"), "")) = "" And _
            Trim(IfNull(rowslip("Country"), "")) = "" And Trim(IfNull(rowslip("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "EMPE_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S400", "T4", "Address1", False, "addr_l1_txt", "C", 30, rowslip("Address1"), "")
            xmlFilingObj.AddLine("S401", "T4", "Address2", False, "addr_l2_txt", "C", 30, rowslip("Address2"), "")
            xmlFilingObj.AddLine("S402", "T4", "City", False, "cty_nm", "C", 28, rowslip("City"), "")
            xmlFilingObj.AddLine("S403", "T4", "Prov", False, "prov_cd", "C", 2, rowslip("Prov"), "")
            xmlFilingObj.AddLine("S404", "T4", "Country", False, "cntry_cd", "C", 3, rowslip("Country"), "")
            ' Only the postal code is null-replaced before use. Its spaces are then removed, so
            ' "A1B 2C3" is written as "A1B2C3".
            xmlFilingObj.AddLine("S405", "T4", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(rowslip("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/EMPE_ADDR", "", 0, "xxxxx", "")
        End If
        ' A blank or null SIN is written as nine zeros under code S406. A present SIN is written
        ' as stored under code S407, so the code shows which case applied.
        If Trim(IfNull(rowslip("Sin"), "")) = "" Then
            xmlFilingObj.AddLine("S406", "T4", "SIN", True, "sin", "N", 9, "000000000", "")
        Else
            xmlFilingObj.AddLine("S407", "T4", "SIN", True, "sin", "N", 9, rowslip("sIn"), "")
        End If
        ' The employee number, pension registration number and employment code are passed raw,
        ' null included, and each carries the flag False.
        xmlFilingObj.AddLine("S408", "T4", "EmpNum", False, "empe_nbr", "C", 20, rowslip("EmpNum"), "")
        ' The business number comes from the company row, not from the slip, and passes through
        ' UnFormatSIN before being written with width 15.
        xmlFilingObj.AddLine("S409", "T4", "AccountNo", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("S410", "T4", "PensionNo", False, "rpp_dpsp_rgst_nbr", "N", 7, rowslip("PensionNo"), "")
        ' The three exemption flags become 1 or 0 through IIf. Their columns must hold values
        ' convertible to Boolean, because a null cannot be evaluated as the IIf condition.
        xmlFilingObj.AddLine("S411", "T4", "CPPExempt", True, "cpp_qpp_xmpt_cd", "N", 1, IIf(rowslip("CPPExempt"), 1, 0), "")
        xmlFilingObj.AddLine("S412", "T4", "EIExempt", True, "ei_xmpt_cd", "N", 1, IIf(rowslip("EIExempt"), 1, 0), "")
        xmlFilingObj.AddLine("S427", "T4", "PPIPExempt", True, "prov_pip_xmpt_cd", "N", 1, IIf(rowslip("PPIPExempt"), 1, 0), "")
        xmlFilingObj.AddLine("S413", "T4", "EMPCODE", False, "empt_cd", "N", 2, rowslip("EmpCode"), "")
        ' This line has an empty column name but a fixed code. The slip status goes out under
        ' rpt_tcd, and ImportSlipXml reads that tag back into SlipStatus.
        xmlFilingObj.AddLine("S414", "T4", "", True, "rpt_tcd", "C", 1, rowslip("SlipStatus"), "")
        ' The province of employment carries True and a label, unlike the address province above,
        ' which carries False.
        xmlFilingObj.AddLine("S415", "T4", "ProvEmp", True, "empt_prov_cd", "C", 2, rowslip("ProvEmp"), "Province of Employment")
        ' Amount block. Most amounts come from columns with a Use suffix (IncomeUse, CPPUse,
        ' TaxUse and so on), while RPP, CPPEarn, Union, Charitable and Pension are read directly.
        ' On import, each tag lands in the plain column instead, such as empt_incamt into Income.
        xmlFilingObj.AddLine("", "", "", True, "T4_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S416", "T4", "Income", False, "empt_incamt", "A", 10, rowslip("IncomeUse"), "")
        xmlFilingObj.AddLine("S417", "T4", "CPP", False, "cpp_cntrb_amt", "A", 6, rowslip("CPPUse"), "")
        xmlFilingObj.AddLine("S418", "T4", "QPP", False, "qpp_cntrb_amt", "A", 6, rowslip("QPPUse"), "")
        xmlFilingObj.AddLine("S419", "T4", "EI", False, "empe_eip_amt", "A", 6, rowslip("EIUse"), "")
        xmlFilingObj.AddLine("S420", "T4", "RPP", False, "rpp_cntrb_amt", "A", 7, rowslip("RPP"), "")
        xmlFilingObj.AddLine("S421", "T4", "tax", False, "itx_ddct_amt", "A", 10, rowslip("TaxUse"), "")
        ' In this layout the EI and CPP earnings lines carry the flag False; the "11" layout sends
        ' True for the same two lines.
        xmlFilingObj.AddLine("S422", "T4", "eiearn", False, "ei_insu_ern_amt", "A", 7, rowslip("EIEarnUse"), "")
        xmlFilingObj.AddLine("S423", "T4", "cppearn", False, "cpp_qpp_ern_amt", "A", 9, rowslip("CPPEarn"), "")
        xmlFilingObj.AddLine("S424", "T4", "union", False, "unn_dues_amt", "A", 9, rowslip("Union"), "")
        xmlFilingObj.AddLine("S425", "T4", "charitable", False, "chrty_dons_amt", "A", 9, rowslip("Charitable"), "")
        xmlFilingObj.AddLine("S426", "T4", "Pension", False, "padj_amt", "A", 7, rowslip("Pension"), "")
        xmlFilingObj.AddLine("S428", "T4", "PPIP", False, "prov_pip_amt", "A", 6, rowslip("PPIPUse"), "")
        xmlFilingObj.AddLine("S429", "T4", "PPIPEarn", False, "prov_insu_ern_amt", "A", 7, rowslip("PPIPEarnUse"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4_AMT", "", 0, "xxxxx", "")

        ' OTH_INFO is opened and closed even when every code slot is empty, so an empty container
        ' is written in that case.
        xmlFilingObj.AddLine("", "", "", True, "OTH_INFO", "", 0, "xxxxx", "")
        ' Holds the tag for the current slot. Every branch of the Select below assigns it, so no
        ' value carries over from the previous slot.
        Dim rompe As String = ""
        ' Walks the same six slots SpecialSlipValidation checks, in slot order, so the other
        ' amounts are written in slot order rather than code order.
        For i As Integer = 1 To 6
            ' Skips any slot whose trimmed code is empty. Its amount is not written even when
            ' nonzero, which is the case SpecialSlipValidation reports.
            If IfZLS(Trim(IfNull(rowslip("OtherCode" & Format(i, "")), "")), "") <> "" Then
                ' Maps each two-digit code to its element tag. Codes are compared as trimmed text,
                ' so "30" matches but "030" goes to Case Else.
                Select Case Trim(IfNull(rowslip("OtherCode" & Format(i, "")), ""))
                    Case "30"
                        rompe = "hm_brd_lodg_amt"
                    Case "31"
                        rompe = "spcl_wrk_site_amt"
                    Case "32"
                        rompe = "prscb_zn_trvl_amt"
                    Case "33"
                        rompe = "med_trvl_amt"
                    Case "34"
                        rompe = "prsnl_vhcl_amt"
                    Case "35"
                        rompe = "rsn_per_km_amt"
                    Case "36"
                        rompe = "low_int_loan_amt"
                    Case "37"
                        rompe = "empe_hm_loan_amt"
                    Case "38"
                        rompe = "sob_a00_feb_amt"
                    Case "39"
                        rompe = "sod_d_a00_feb_amt"
                    Case "40"
                        rompe = "oth_tx_ben_amt"
                    Case "41"
                        rompe = "sod_d1_a00_feb_amt"
                    Case "42"
                        rompe = "empt_cmsn_amt"
                    Case "43"
                        rompe = "cfppa_amt"
                    Case "53"
                        rompe = "dfr_sob_amt"
                    Case "66"
                        rompe = "elg_rtir_amt"
                    Case "67"
                        rompe = "nelg_rtir_amt"
                    Case "68"
                        rompe = "indn_elg_rtir_amt"
                    Case "69"
                        rompe = "indn_nelg_rtir_amt"
                    Case "70"
                        rompe = "mun_ofcr_examt"
                    Case "71"
                        rompe = "indn_empe_amt"
                    Case "72"
                        rompe = "oc_incamt"
                    Case "73"
                        rompe = "oc_dy_cnt"
                    Case "74"
                        rompe = "pr_90_cntrbr_amt"
                    Case "75"
                        rompe = "pr_90_ncntrbr_amt"
                    Case "77"
                        rompe = "cmpn_rpay_empr_amt"
                    Case "78"
                        rompe = "fish_gro_ern_amt"
                    Case "79"
                        rompe = "fish_net_ptnr_amt"
                    Case "80"
                        rompe = "fish_shr_prsn_amt"
                    Case "81"
                        rompe = "plcmt_emp_agcy_amt"
                    Case "82"
                        rompe = "drvr_taxis_oth_amt"
                    Case "83"
                        rompe = "brbr_hrdrssr_amt"
                    Case "84"
                        rompe = "pub_trnst_pass_amt"
                    Case "85"
                        rompe = "epaid_hlth_pln_amt"
                    Case "86"
                        rompe = "stok_opt_csh_out_eamt"
                    Case "97"
                        rompe = "stok_opt_ben_amt"
                    Case "98"
                        rompe = "shr_opt_d_ben_amt"
                    Case "99"
                        rompe = "shr_opt_d1_ben_amt"
                    ' An unlisted code is not dropped. It becomes a tag with the code appended, so
                    ' code "44" gives "invalid_other_code_44", and ImportSlipXml returns False for
                    ' such a tag.
                    Case Else
                        rompe = "invalid_other_code_" & Trim(IfNull(rowslip("OtherCode" & Format(i, "")), ""))
                End Select
                ' Code 73 is the one slot written as type N with width 3, instead of an amount
                ' with width 9.
                If Trim(IfNull(rowslip("OtherCode" & Format(i, "")), "")) = "73" Then
                    ' CLng turns the stored amount into a whole number, rounding halves to even,
                    ' so "12.5" becomes 12 and "13.5" becomes 14. A null amount becomes "" first,
                    ' which CLng cannot convert, so a code-73 slot needs a numeric amount.
                    xmlFilingObj.AddLine("S433", "T4", "OtherAmt", False, rompe, "N", 3, CLng(IfNull(rowslip("OtherAmt" & Format(i, "")), "")), "")
                Else
                    ' All other codes pass the raw column value, null included, as a width-9
                    ' amount.
                    xmlFilingObj.AddLine("S433", "T4", "OtherAmt", False, rompe, "A", 9, rowslip("OtherAmt" & Format(i, "")), "")
                End If
            End If
        Next i
        xmlFilingObj.AddLine("", "", "", True, "/OTH_INFO", "", 0, "xxxxx", "")
        ' Closes the slip container opened at the top. OTH_INFO has to be closed before this line
        ' to keep the nesting intact.
        xmlFilingObj.AddLine("", "", "", True, "/T4Slip", "", 0, "xxxxx", "")
        ' Ends the XMLSlipLine section begun at the start, after the last line for this slip.
        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Same slip layout as MMSup10, with two differences: the EI and CPP earnings lines carry True,
    ''' and code "87" has its own tag instead of falling to the invalid-code branch. A change to the
    ''' shared parts of the layout has to be made in both methods.
    ''' </summary>
    Public Sub MMSup11(ByVal xmlFilingObj As XmlFiling, ByVal rowslip As DataRow, ByVal companyRow As DataRow)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), rowslip("Name1ToPrint"), "T4Slip", IfNull(rowslip("SIN"), ""), rowslip("T4_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4Slip", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "EMPE_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S430", "T4", "LastName", True, "snm", "C", 20, rowslip("LastName"), "Employee surname")
        xmlFilingObj.AddLine("S431", "T4", "FirstName", False, "gvn_nm", "C", 12, rowslip("FirstName"), "Employee first name")
        xmlFilingObj.AddLine("S432", "T4", "Initial", False, "init", "C", 1, rowslip("Initial"), "Employee initial")
        xmlFilingObj.AddLine("", "", "", True, "/EMPE_NM", "", 0, "xxxxx", "")
        If Trim(IfNull(rowslip("Address1"), "")) = "" And Trim(IfNull(rowslip("Address2"), "")) = "" And _
            Trim(IfNull(rowslip("City"), "")) = "" And Trim(IfNull(rowslip("Prov"), "")) = "" And _
            Trim(IfNull(rowslip("Country"), "")) = "" And Trim(IfNull(rowslip("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "EMPE_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S400", "T4", "Address1", False, "addr_l1_txt", "C", 30, rowslip("Address1"), "")
            xmlFilingObj.AddLine("S401", "T4", "Address2", False, "addr_l2_txt", "C", 30, rowslip("Address2"), "")
            xmlFilingObj.AddLine("S402", "T4", "City", False, "cty_nm", "C", 28, rowslip("City"), "")
            xmlFilingObj.AddLine("S403", "T4", "Prov", False, "prov_cd", "C", 2, rowslip("Prov"), "")
            xmlFilingObj.AddLine("S404", "T4", "Country", False, "cntry_cd", "C", 3, rowslip("Country"), "")
            xmlFilingObj.AddLine("S405", "T4", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(rowslip("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/EMPE_ADDR", "", 0, "xxxxx", "")
        End If
        If Trim(IfNull(rowslip("Sin"), "")) = "" Then
            xmlFilingObj.AddLine("S406", "T4", "SIN", True, "sin", "N", 9, "000000000", "")
        Else
            xmlFilingObj.AddLine("S407", "T4", "SIN", True, "sin", "N", 9, rowslip("sIn"), "")
        End If
        xmlFilingObj.AddLine("S408", "T4", "EmpNum", False, "empe_nbr", "C", 20, rowslip("EmpNum"), "")
        xmlFilingObj.AddLine("S409", "T4", "AccountNo", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("S410", "T4", "PensionNo", False, "rpp_dpsp_rgst_nbr", "N", 7, rowslip("PensionNo"), "")
        xmlFilingObj.AddLine("S411", "T4", "CPPExempt", True, "cpp_qpp_xmpt_cd", "N", 1, IIf(rowslip("CPPExempt"), 1, 0), "")
        xmlFilingObj.AddLine("S412", "T4", "EIExempt", True, "ei_xmpt_cd", "N", 1, IIf(rowslip("EIExempt"), 1, 0), "")
        xmlFilingObj.AddLine("S427", "T4", "PPIPExempt", True, "prov_pip_xmpt_cd", "N", 1, IIf(rowslip("PPIPExempt"), 1, 0), "")
        xmlFilingObj.AddLine("S413", "T4", "EMPCODE", False, "empt_cd", "N", 2, rowslip("EmpCode"), "")
        xmlFilingObj.AddLine("S414", "T4", "", True, "rpt_tcd", "C", 1, rowslip("SlipStatus"), "")
        xmlFilingObj.AddLine("S415", "T4", "ProvEmp", True, "empt_prov_cd", "C", 2, rowslip("ProvEmp"), "Province of Employment")
        xmlFilingObj.AddLine("", "", "", True, "T4_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S416", "T4", "Income", False, "empt_incamt", "A", 10, rowslip("IncomeUse"), "")
        xmlFilingObj.AddLine("S417", "T4", "CPP", False, "cpp_cntrb_amt", "A", 6, rowslip("CPPUse"), "")
        xmlFilingObj.AddLine("S418", "T4", "QPP", False, "qpp_cntrb_amt", "A", 6, rowslip("QPPUse"), "")
        xmlFilingObj.AddLine("S419", "T4", "EI", False, "empe_eip_amt", "A", 6, rowslip("EIUse"), "")
        xmlFilingObj.AddLine("S420", "T4", "RPP", False, "rpp_cntrb_amt", "A", 7, rowslip("RPP"), "")
        xmlFilingObj.AddLine("S421", "T4", "tax", False, "itx_ddct_amt", "A", 10, rowslip("TaxUse"), "")
        ' True here, False in the "10" layout.
        xmlFilingObj.AddLine("S422", "T4", "eiearn", True, "ei_insu_ern_amt", "A", 7, rowslip("EIEarnUse"), "")
        xmlFilingObj.AddLine("S423", "T4", "cppearn", True, "cpp_qpp_ern_amt", "A", 9, rowslip("CPPEarn"), "")
        xmlFilingObj.AddLine("S424", "T4", "union", False, "unn_dues_amt", "A", 9, rowslip("Union"), "")
        xmlFilingObj.AddLine("S425", "T4", "charitable", False, "chrty_dons_amt", "A", 9, rowslip("Charitable"), "")
        xmlFilingObj.AddLine("S426", "T4", "Pension", False, "padj_amt", "A", 7, rowslip("Pension"), "")
        xmlFilingObj.AddLine("S428", "T4", "PPIP", False, "prov_pip_amt", "A", 6, rowslip("PPIPUse"), "")
        xmlFilingObj.AddLine("S429", "T4", "PPIPEarn", False, "prov_insu_ern_amt", "A", 7, rowslip("PPIPEarnUse"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4_AMT", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "OTH_INFO", "", 0, "xxxxx", "")
        Dim rompe As String = ""
        For i As Integer = 1 To 6
            If IfZLS(Trim(IfNull(rowslip("OtherCode" & Format(i, "")), "")), "") <> "" Then
                Select Case Trim(IfNull(rowslip("OtherCode" & Format(i, "")), ""))
                    Case "30"
                        rompe = "hm_brd_lodg_amt"
                    Case "31"
                        rompe = "spcl_wrk_site_amt"
                    Case "32"
                        rompe = "prscb_zn_trvl_amt"
                    Case "33"
                        rompe = "med_trvl_amt"
                    Case "34"
                        rompe = "prsnl_vhcl_amt"
                    Case "35"
                        rompe = "rsn_per_km_amt"
                    Case "36"
                        rompe = "low_int_loan_amt"
                    Case "37"
                        rompe = "empe_hm_loan_amt"
                    Case "38"
                        rompe = "sob_a00_feb_amt"
                    Case "39"
                        rompe = "sod_d_a00_feb_amt"
                    Case "40"
                        rompe = "oth_tx_ben_amt"
                    Case "41"
                        rompe = "sod_d1_a00_feb_amt"
                    Case "42"
                        rompe = "empt_cmsn_amt"
                    Case "43"
                        rompe = "cfppa_amt"
                    Case "53"
                        rompe = "dfr_sob_amt"
                    Case "66"
                        rompe = "elg_rtir_amt"
                    Case "67"
                        rompe = "nelg_rtir_amt"
                    Case "68"
                        rompe = "indn_elg_rtir_amt"
                    Case "69"
                        rompe = "indn_nelg_rtir_amt"
                    Case "70"
                        rompe = "mun_ofcr_examt"
                    Case "71"
                        rompe = "indn_empe_amt"
                    Case "72"
                        rompe = "oc_incamt"
                    Case "73"
                        rompe = "oc_dy_cnt"
                    Case "74"
                        rompe = "pr_90_cntrbr_amt"
                    Case "75"
                        rompe = "pr_90_ncntrbr_amt"
                    Case "77"
                        rompe = "cmpn_rpay_empr_amt"
                    Case "78"
                        rompe = "fish_gro_ern_amt"
                    Case "79"
                        rompe = "fish_net_ptnr_amt"
                    Case "80"
                        rompe = "fish_shr_prsn_amt"
                    Case "81"
                        rompe = "plcmt_emp_agcy_amt"
                    Case "82"
                        rompe = "drvr_taxis_oth_amt"
                    Case "83"
                        rompe = "brbr_hrdrssr_amt"
                    Case "84"
                        rompe = "pub_trnst_pass_amt"
                    Case "85"
                        rompe = "epaid_hlth_pln_amt"
                    Case "86"
                        rompe = "stok_opt_csh_out_eamt"
                    ' Code 87 is mapped only in this layout; under "10" it is written as
                    ' invalid_other_code_87.
                    Case "87"
                        rompe = "vlntr_firefighter_xmpt_amt"
                    Case "97"
                        rompe = "stok_opt_ben_amt"
                    Case "98"
                        rompe = "shr_opt_d_ben_amt"
                    Case "99"
                        rompe = "shr_opt_d1_ben_amt"
                    Case Else
                        rompe = "invalid_other_code_" & Trim(IfNull(rowslip("OtherCode" & Format(i, "")), ""))
                End Select
                If Trim(IfNull(rowslip("OtherCode" & Format(i, "")), "")) = "73" Then
                    xmlFilingObj.AddLine("S433", "T4", "OtherAmt", False, rompe, "N", 3, CLng(IfNull(rowslip("OtherAmt" & Format(i, "")), "")), "")
                Else
                    xmlFilingObj.AddLine("S433", "T4", "OtherAmt", False, rompe, "A", 9, rowslip("OtherAmt" & Format(i, "")), "")
                End If
            End If
        Next i
        xmlFilingObj.AddLine("", "", "", True, "/OTH_INFO", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4Slip", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Writes the summary using the same XMLYEAR choice as MMSUP; a value other than "10" or "11"
    ''' writes no summary.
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
    ''' Writes one T4Summary block in this order: business number, employer name, optional employer
    ''' address, contact, tax year, slip count, preparer SINs, report type and totals. It then ends
    ''' the section and writes a closing /T4 line. numberOfSlips is written as given, so the caller
    ''' has to count the slips it wrote before calling.
    ''' </summary>
    Public Sub MMSum10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' The section gets an empty employee name and an empty SIN, plus the summary row's
        ' T4SUM_ID in place of a slip id.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T4Summary", "", summaryRow("T4SUM_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4Summary", "", 0, "xxxxx", "")


        ' The business number is written first, outside EMPR_NM, and is taken from the company row
        ' just as on each slip.
        xmlFilingObj.AddLine("M300", "COMPANY", "AccountNo", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("", "", "", True, "EMPR_NM", "", 0, "xxxxx", "")
        ' Name1 and the two optional name lines come from the company row, although their form
        ' name is T4SUM.
        xmlFilingObj.AddLine("M301", "T4SUM", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M302", "T4SUM", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M303", "T4SUM", "CareOf", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/EMPR_NM", "", 0, "xxxxx", "")
        ' Same rule as the slip address: the EMPR_ADDR block is left out only when all six company
        ' address fields are blank.
        If Trim(IfNull(companyRow("Address1"), "")) = "" And Trim(IfNull(companyRow("Address2"), "")) = "" And _
            Trim(IfNull(companyRow("City"), "")) = "" And Trim(IfNull(companyRow("Prov"), "")) = "" And _
            Trim(IfNull(companyRow("Country"), "")) = "" And Trim(IfNull(companyRow("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "EMPR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M304", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M305", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M306", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
            xmlFilingObj.AddLine("M307", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M308", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            ' Unlike on the slip, the postal code goes through Format with an empty format string
            ' rather than IfNull, before its spaces are stripped, so "A1B 2C3" becomes "A1B2C3".
            xmlFilingObj.AddLine("M309", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(Format(companyRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/EMPR_ADDR", "", 0, "xxxxx", "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        ' The contact name is trimmed but not shortened. ImportSumXml later splits this single
        ' value back into a first and a last name.
        xmlFilingObj.AddLine("M310", "T4SUM", "contactNameToPrint", True, "cntc_nm", "C", 22, Trim(IfNull(summaryRow("ContactNameToPrint"), "")), "")
        ' The area code and phone number pass through FixAreaCode and FormatPhone8 before being
        ' written with widths 3 and 8.
        xmlFilingObj.AddLine("M311", "T4SUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M312", "T4SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow("ContactPhone")), "")
        ' The extension is written as stored; on import it passes through StripLeadingZeroes.
        xmlFilingObj.AddLine("M313", "T4SUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("contactphoneext"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        ' The tax year comes from the summary row's t4year column, the same column YearFieldName
        ' names for a T4 summary.
        xmlFilingObj.AddLine("M314", "T4SUM", "t4Year", True, "tx_yr", "N", 4, summaryRow("t4year"), "")
        ' The slip count has no code or column, so it is tied to no row field. The Integer is
        ' turned into text, so 37 becomes "37", and is written as N with width 7.
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, Trim(IfNull(numberOfSlips, "")), "Total # supp. records")
        xmlFilingObj.AddLine("", "", "", True, "PPRTR_SIN", "", 0, "xxxxx", "")
        ' A blank or null first preparer SIN is written as nine zeros, while the second SIN is
        ' written as stored, even when empty.
        xmlFilingObj.AddLine("M315", "T4SUM", "Sin1", True, "pprtr_1_sin", "N", 9, IIf(Trim(IfNull(summaryRow("Sin1"), "")) = "", "000000000", summaryRow("Sin1")), "")
        xmlFilingObj.AddLine("M316", "T4SUM", "Sin2", False, "pprtr_2_sin", "N", 9, summaryRow("Sin2"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PPRTR_SIN", "", 0, "xxxxx", "")

        ' The report type depends only on the filing object: "O" when MagDataType is "O", and "A"
        ' for any other value, empty included.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "")


        ' Totals are written in the order of the calls, which differs from the order of their M
        ' codes (M317, M321, M322, M320, M323, M324, M319, M318). Keep this sequence to keep the
        ' same element order. The income, tax and pension totals use width 13; the rest use width
        ' 11.
        xmlFilingObj.AddLine("", "", "", True, "T4_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M317", "T4SUM", "T4Income", False, "tot_empt_incamt", "A", 13, summaryRow("T4Income"), "")

        xmlFilingObj.AddLine("M321", "T4SUM", "T4EmpeCPP", False, "tot_empe_cpp_amt", "A", 11, summaryRow("T4EmpeCPP"), "")
        xmlFilingObj.AddLine("M322", "T4SUM", "T4EmpeEI", False, "tot_empe_eip_amt", "A", 11, summaryRow("T4EmpeEI"), "")
        xmlFilingObj.AddLine("M320", "T4SUM", "T4Rpp", False, "tot_rpp_cntrb_amt", "A", 11, summaryRow("T4Rpp"), "")
        xmlFilingObj.AddLine("M323", "T4SUM", "T4Tax", False, "tot_itx_ddct_amt", "A", 13, summaryRow("T4Tax"), "")
        xmlFilingObj.AddLine("M324", "T4SUM", "T4Pension", False, "tot_padj_amt", "A", 13, summaryRow("T4Pension"), "")
        xmlFilingObj.AddLine("M319", "T4SUM", "T4EmprCPP", False, "tot_empr_cpp_amt", "A", 11, summaryRow("T4EmprCPP"), "")
        xmlFilingObj.AddLine("M318", "T4SUM", "T4EmprEI", False, "tot_empr_eip_amt", "A", 11, summaryRow("T4EmprEI"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4Summary", "", 0, "xxxxx", "")

        ' The section ends before the /T4 line, so that closing line falls outside the summary's
        ' section, and the summary becomes the last thing written for its T4 group.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T4", "", 0, "xxxxx", "")
    End Sub
    ''' <summary>
    ''' Writes the same sequence as MMSum10, line for line. If both years should keep the same
    ''' layout, a change to one method must be copied to the other.
    ''' </summary>
    Public Sub MMSum11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T4Summary", "", summaryRow("T4SUM_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T4Summary", "", 0, "xxxxx", "")


        xmlFilingObj.AddLine("M300", "COMPANY", "AccountNo", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("", "", "", True, "EMPR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M301", "T4SUM", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M302", "T4SUM", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M303", "T4SUM", "CareOf", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/EMPR_NM", "", 0, "xxxxx", "")
        If Trim(IfNull(companyRow("Address1"), "")) = "" And Trim(IfNull(companyRow("Address2"), "")) = "" And _
            Trim(IfNull(companyRow("City"), "")) = "" And Trim(IfNull(companyRow("Prov"), "")) = "" And _
            Trim(IfNull(companyRow("Country"), "")) = "" And Trim(IfNull(companyRow("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "EMPR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M304", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M305", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M306", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
            xmlFilingObj.AddLine("M307", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M308", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            xmlFilingObj.AddLine("M309", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(Format(companyRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/EMPR_ADDR", "", 0, "xxxxx", "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M310", "T4SUM", "contactNameToPrint", True, "cntc_nm", "C", 22, Trim(IfNull(summaryRow("ContactNameToPrint"), "")), "")
        xmlFilingObj.AddLine("M311", "T4SUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M312", "T4SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M313", "T4SUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("contactphoneext"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M314", "T4SUM", "t4Year", True, "tx_yr", "N", 4, summaryRow("t4year"), "")
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, Trim(IfNull(numberOfSlips, "")), "Total # supp. records")
        xmlFilingObj.AddLine("", "", "", True, "PPRTR_SIN", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M315", "T4SUM", "Sin1", True, "pprtr_1_sin", "N", 9, IIf(Trim(IfNull(summaryRow("Sin1"), "")) = "", "000000000", summaryRow("Sin1")), "")
        xmlFilingObj.AddLine("M316", "T4SUM", "Sin2", False, "pprtr_2_sin", "N", 9, summaryRow("Sin2"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PPRTR_SIN", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "")


        xmlFilingObj.AddLine("", "", "", True, "T4_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M317", "T4SUM", "T4Income", False, "tot_empt_incamt", "A", 13, summaryRow("T4Income"), "")

        xmlFilingObj.AddLine("M321", "T4SUM", "T4EmpeCPP", False, "tot_empe_cpp_amt", "A", 11, summaryRow("T4EmpeCPP"), "")
        xmlFilingObj.AddLine("M322", "T4SUM", "T4EmpeEI", False, "tot_empe_eip_amt", "A", 11, summaryRow("T4EmpeEI"), "")
        xmlFilingObj.AddLine("M320", "T4SUM", "T4Rpp", False, "tot_rpp_cntrb_amt", "A", 11, summaryRow("T4Rpp"), "")
        xmlFilingObj.AddLine("M323", "T4SUM", "T4Tax", False, "tot_itx_ddct_amt", "A", 13, summaryRow("T4Tax"), "")
        xmlFilingObj.AddLine("M324", "T4SUM", "T4Pension", False, "tot_padj_amt", "A", 13, summaryRow("T4Pension"), "")
        xmlFilingObj.AddLine("M319", "T4SUM", "T4EmprCPP", False, "tot_empr_cpp_amt", "A", 11, summaryRow("T4EmprCPP"), "")
        xmlFilingObj.AddLine("M318", "T4SUM", "T4EmprEI", False, "tot_empr_eip_amt", "A", 11, summaryRow("T4EmprEI"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4Summary", "", 0, "xxxxx", "")

        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T4", "", 0, "xxxxx", "")
    End Sub

    ''' <summary>
    ''' Handles one parsed slip element per call. For a tag that maps to a column, it appends the
    ''' bracketed column name and a comma to SqlColumnsSlip, and the ConvertData result and a comma
    ''' to SqlValuesSlip, keeping both lists in the same order and length. Tags it lists but ignores
    ''' append nothing. Both kinds return True. Any tag not listed, such as T4Slip or EMPE_NM,
    ''' returns False and leaves both lists unchanged. OtherIndex is ByRef and numbers the
    ''' other-code slots within the current slip.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String, ByRef OtherIndex As Integer) As Boolean
        Select Case TagName
            'XML Slip import

                'employee name
            Case "snm"
                ' Columns and values are always appended as a pair. Appending to only one list
                ' would shift every later value into the wrong column.
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[LastName],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","
            Case "gvn_nm"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[FirstName],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","

            Case "init"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Initial],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Initial", Trim(elementValue)) & ","

                'employee address
            Case "/EMPE_NM" 'to ignore
            Case "EMPE_ADDR"   'to ignore
            Case "addr_l1_txt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Address1],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Address1", Trim(elementValue)) & ","
            Case "addr_l2_txt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Address2],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Address2", Trim(elementValue)) & ","
            Case "cty_nm"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[City],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("City", Trim(elementValue)) & ","
            Case "prov_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Prov],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Prov", Trim(elementValue)) & ","
            Case "cntry_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Country],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Country", Trim(elementValue)) & ","
            Case "pstl_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Postal],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","
            Case "/EMPE_ADDR" 'to ignore


                'employee misc
            Case "sin"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[sin],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("sin", Trim(elementValue)) & ","
            Case "empe_nbr"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[EmpNum],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("EmpNum", Trim(elementValue)) & ","
            ' The business number on a slip is not stored by this method, although the export
            ' writes it from the company row.
            Case "bn" ' to ignore - account no
            Case "rpp_dpsp_rgst_nbr"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[PensionNo],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("PensionNo", Trim(elementValue)) & ","

            Case "cpp_qpp_xmpt_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[CPPExempt],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("CPPExempt", Trim(elementValue)) & ","
            Case "prov_pip_xmpt_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[PPIPExempt],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("PPIPExempt", Trim(elementValue)) & ","
            Case "ei_xmpt_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[EIExempt],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("EIExempt", Trim(elementValue)) & ","
            Case "empt_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[EmpCode],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("EmpCode", Trim(elementValue)) & ","
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[SlipStatus],"
                ' Unlike every other slip value, the status text reaches ConvertData without Trim.
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("SlipStatus", elementValue) & ","
            Case "empt_prov_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[ProvEmp],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("ProvEmp", Trim(elementValue)) & ","
                'employee amounts
            Case "T4_AMT"
                'ignore
            Case "empt_incamt"
                ' Amounts land in the plain columns (Income, CPP, Tax and so on), not in the
                ' Use-suffixed columns the export reads from.
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Income],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Income", Trim(elementValue)) & ","
            Case "cpp_cntrb_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[CPP],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("CPP", Trim(elementValue)) & ","
            Case "qpp_cntrb_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[QPP],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("QPP", Trim(elementValue)) & ","
            Case "empe_eip_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[EI],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("EI", Trim(elementValue)) & ","
            Case "rpp_cntrb_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[RPP],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("RPP", Trim(elementValue)) & ","

            Case "itx_ddct_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Tax],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Tax", Trim(elementValue)) & ","

            Case "ei_insu_ern_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[EIEarn],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("EIEarn", Trim(elementValue)) & ","
            Case "cpp_qpp_ern_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[CPPEarn],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("CPPEarn", Trim(elementValue)) & ","
            Case "unn_dues_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Union],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Union", Trim(elementValue)) & ","
            Case "chrty_dons_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Charitable],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Charitable", Trim(elementValue)) & ","
            Case "padj_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[PENSION],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("PENSION", Trim(elementValue)) & ","

            Case "prov_pip_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[PPIP],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("PPIP", Trim(elementValue)) & ","
            Case "prov_insu_ern_amt"
                ' PPIP earnings go to the ppipearn column; bracketed names are written in exactly
                ' the letter case shown here.
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[ppipearn],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("ppipearn", Trim(elementValue)) & ","
            Case "/T4_AMT"
                'ignore
                'other info
            Case "hm_brd_lodg_amt"
                ' Each other-info tag fills the next slot, numbered from the caller's OtherIndex:
                ' the code goes into OtherCodeN as a literal and the amount into OtherAmtN.
                ' Example: with OtherIndex 1, an hm_brd_lodg_amt element of "250" appends
                ' "[OtherCode1],[OtherAmt1]," to the columns and "30," followed by the converted
                ' "250" and a comma to the values, after which OtherIndex becomes 2. The export
                ' reads only slots 1 to 6.
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                ' The code is appended as a bare literal, without going through ConvertData.
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "30,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                ' The increment comes after both appends, so the code and amount always share one
                ' slot number.
                OtherIndex = OtherIndex + 1
            Case "spcl_wrk_site_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "31,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "prscb_zn_trvl_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "32,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "med_trvl_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "33,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "prsnl_vhcl_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "34,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "rsn_per_km_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "35,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "low_int_loan_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "36,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "empe_hm_loan_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "37,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "sob_a00_feb_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "38,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "sod_d_a00_feb_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "39,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "oth_tx_ben_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "40,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "sod_d1_a00_feb_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "41,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "empt_cmsn_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "42,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "cfppa_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "43,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "dfr_sob_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "53,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "elg_rtir_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "66,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "nelg_rtir_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "67,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "indn_elg_rtir_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "68,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "indn_nelg_rtir_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "69,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "mun_ofcr_examt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "70,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "indn_empe_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "71,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "oc_incamt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "72,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            ' Code 73 goes through the same amount conversion as the other codes, though the
            ' export writes it as a width-3 whole number.
            Case "oc_dy_cnt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "73,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "pr_90_cntrbr_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "74,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "pr_90_ncntrbr_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "75,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "cmpn_rpay_empr_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "77,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "fish_gro_ern_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "78,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","

                OtherIndex = OtherIndex + 1
            Case "fish_net_ptnr_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "79,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "fish_shr_prsn_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "80,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "plcmt_emp_agcy_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "81,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "drvr_taxis_oth_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "82,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1

            Case "brbr_hrdrssr_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "83,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "pub_trnst_pass_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "84,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "epaid_hlth_pln_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "85,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "stok_opt_csh_out_eamt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "86,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            ' The tag for code 87 is accepted here, but only the "11" export layout writes it.
            Case "vlntr_firefighter_xmpt_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "87,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "stok_opt_ben_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "97,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "shr_opt_d_ben_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "98,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1
            Case "shr_opt_d1_ben_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherCode" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & "99,"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[OtherAmt" & Format(OtherIndex, "") & "],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("OtherAmt" & Format(OtherIndex, ""), Trim(elementValue)) & ","
                OtherIndex = OtherIndex + 1

            ' Unrecognised tags return False, including the invalid_other_code_ tags the export
            ' writes for unlisted codes.
            Case Else
                Return False
        End Select
        ' Every listed tag, stored or ignored, reaches this line.
        Return True

    End Function

    ''' <summary>
    ''' Handles one parsed summary element per call by appending "[Column]=value, " to SqlSummary,
    ''' so the buffer grows as a comma-separated list of assignments ending in ", ". Ignored tags
    ''' return True without appending. Any other tag returns False, including the total tags the
    ''' summary export writes, such as tot_empt_incamt.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        ' Each is set and used within a single Case; nothing is kept between calls.
        Dim SqlFieldName As String
        Dim SqlFieldValue As String
        Select Case TagName
                '<T4SUM>
                'prepared by
            Case "CNTC"  'to ignore
            Case "cntc_nm"
                ' The single contact name from the file is split at its first space into a first
                ' name of at most 9 characters and a last name of at most 16.
                Dim FullName As String = Trim(elementValue)
                ' InStr is 1-based and returns 0 when there is no space. After Trim, a space can
                ' only sit between words, never at position 1.
                Dim searchSpace As Integer = InStr(FullName, " ")
                ' With no space, the whole name, cut to 9 characters, becomes the first name and
                ' Contactlast is not set, so "ABCDEFGHIJKL" stores "ABCDEFGHI". An empty name also
                ' takes this branch and stores an empty first name.
                If searchSpace = 0 Then
                    SqlFieldName = "[Contactfirst]"
                    ' ConvertData receives the column name and the cut text, and the trailing ", "
                    ' separates this assignment from the next one.
                    SqlFieldValue = MyImportXml.ConvertData("Contactfirst", Left(FullName, 9)) & ", "
                    MyImportXml.SqlSummary = MyImportXml.SqlSummary & SqlFieldName & "=" & SqlFieldValue
                Else
                    SqlFieldName = "[Contactfirst]"
                    ' Example: "ABCDEFGHIJK LMN" has its space at 12, so Left takes Min(11, 9) = 9
                    ' characters, giving "ABCDEFGHI". A short first word, as in "AB CD", gives
                    ' Min(2, 9) = 2, so "AB".
                    SqlFieldValue = MyImportXml.ConvertData("Contactfirst", Left(FullName, Math.Min(searchSpace - 1, 9))) & ", "
                    MyImportXml.SqlSummary = MyImportXml.SqlSummary & SqlFieldName & "=" & SqlFieldValue
                    SqlFieldName = "[Contactlast]"
                    ' Everything after the first space becomes the last name, so "AB CD EF" stores
                    ' "CD EF". Longer remainders are cut to 16 characters.
                    SqlFieldValue = MyImportXml.ConvertData("ContactLast", Left(Mid(FullName, searchSpace + 1), 16)) & ", "
                    MyImportXml.SqlSummary = MyImportXml.SqlSummary & SqlFieldName & "=" & SqlFieldValue
                End If
            Case "cntc_area_cd"
                SqlFieldName = "[ContactPhoneAreaCode]"
                ' The area code is trimmed and converted as read, without the FixAreaCode step the
                ' export applies.
                SqlFieldValue = MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary = MyImportXml.SqlSummary & SqlFieldName & "=" & SqlFieldValue
            Case "cntc_phn_nbr"
                SqlFieldName = "[ContactPhone]"
                SqlFieldValue = MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary = MyImportXml.SqlSummary & SqlFieldName & "=" & SqlFieldValue
            Case "cntc_extn_nbr"
                SqlFieldName = "[contactphoneext]"
                ' The extension is the only summary value that goes through
                ' ImportXml.StripLeadingZeroes, which receives the trimmed text before conversion.
                SqlFieldValue = MyImportXml.ConvertData("Contactphoneext", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary = MyImportXml.SqlSummary & SqlFieldName & "=" & SqlFieldValue
            ' The year and slip count are accepted but not stored. The export takes them from the
            ' summary row's t4year column and from the numberOfSlips argument.
            Case "tx_yr"  'to ignore
                'number of supp. slips - to ignore
            Case "slp_cnt"  'to ignore
                '<PPRTR_SIN>
            Case "PPRTR_SIN"  'to ignore
            ' Preparer SINs are trimmed and passed to ConvertData as read, so the nine zeros the
            ' export writes for a blank first SIN arrive here as that text.
            Case "pprtr_1_sin"
                SqlFieldName = "[Sin1]"
                SqlFieldValue = MyImportXml.ConvertData("Sin1", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary = MyImportXml.SqlSummary & SqlFieldName & "=" & SqlFieldValue
            Case "pprtr_2_sin"
                SqlFieldName = "[Sin2]"
                SqlFieldValue = MyImportXml.ConvertData("Sin2", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary = MyImportXml.SqlSummary & SqlFieldName & "=" & SqlFieldValue
                'ignore </PPRTR_SIN>
            Case "fyhp_ind"  'to ignore

            ' The report type is not stored, in line with the export, which derives it from
            ' MagDataType rather than from a column.
            Case "rpt_tcd"  'to ignore
            ' Any tag that reaches this branch leaves SqlSummary unchanged.
            Case Else
                'Totals 

                Return False
        End Select
        ' Every listed tag, stored or ignored, returns True.
        Return True

    End Function


End Class
