' Turns stored T3 slip and summary rows into tag lines for an XML filing, and maps the tags of an
' imported filing back into SQL fragments. MMSUP and MMSUM pick a per-year writer from XMLYEAR.
' Each writer opens an XMLSlipLine section, makes one XmlFiling.AddLine call per opening tag,
' closing tag or value, and then ends the section. MMSUM also writes the closing /T3 tag, so the
' slips of a return go out before its summary. ImportSlipXml and ImportSumXml are called once per
' tag and build strings and counters kept on the ImportXml object, so tag order across calls
' matters. GetPattern and YearFieldName are lookups by form name, and DiagnosticsCore passes trust
' setup checks on to DiagnosticTools.
Imports System.Data.SqlClient
Imports DT.DataAccessInterface
Imports Common.XML
Imports Common.Globals

''' <summary>
''' Every method here works on its own arguments, on schedule objects it creates for the call, and
''' on XMLYEAR and XMLSlipLine. Nothing written by one call is read back by a later call except
''' through those objects.
''' </summary>
Public Class T3_Code

    ''' <summary>
    ''' Returns the name of the year column for slips and summaries. Only formName "T3" with
    ''' formType "SLIP" or "SUM" gives "Year". The match is case-sensitive, so "t3" or "slip"
    ''' gives "", as does every other pair.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        ' The outer Select tests formType and the inner one tests formName, and both branches give
        ' the same answer. A new form that should get "Year" therefore has to be added under both
        ' "SLIP" and "SUM". For example, ("T3", "SUM") gives "Year", while ("T3", "RET") falls to
        ' the outer Case Else and gives "".
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "T3"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case "SUM"
                Select Case formName
                    Case "T3"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' Returns the schema type name used to check a field, or "" when the form or field is not
    ''' listed. Both field and formName are compared in upper case, so callers may pass either
    ''' case.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        ' SPattern stays "" unless a case below sets it. That is how an unknown form, an unknown
        ' field and a case label with an empty body all end up as the same "" result.
        Dim SPattern As String = ""

        ' Upper-casing here lets every label below be written in upper case. For example,
        ' GetPattern("LastName1", "t3") matches "LASTNAME1" under "T3" and returns "char20Type_0".
        ' ToUpper is an instance call, so a Nothing field throws NullReferenceException before any
        ' lookup is made.
        field = field.ToUpper

        ' The form name is upper-cased as well, so "T3Sum" and "t3sum" both reach the "T3SUM"
        ' branch. The three form branches are separate tables. "SIN" gives "sinType" under both T3
        ' and T3SUM, but "CAPITALGAINS" gives an 11-digit type under T3 and a 13-digit type under
        ' T3SUM.
        Select Case UCase(formName)

            Case "T3"

                Select Case field

                    ' The name parts of both recipients share lengths: initial 1, first name 12
                    ' and last name 20. These are the lengths MMSUP10 and MMSUP11 pass to AddLine
                    ' for init, gvn_nm and snm and for their sec_ counterparts.
                    Case "INITIAL1"
                        SPattern = "char1Type_0"
                    Case "FIRSTNAME1"
                        SPattern = "char12Type_0"
                    Case "LASTNAME1"
                        SPattern = "char20Type_0"

                    Case "INITIAL2"
                        SPattern = "char1Type_0"
                    Case "FIRSTNAME2"
                        SPattern = "char12Type_0"
                    Case "LASTNAME2"
                        SPattern = "char20Type_0"

                    ' The address types follow the slip address lines: 30 for each street line and
                    ' 28 for the city, the same lengths the slip writers pass for addr_l1_txt,
                    ' addr_l2_txt and cty_nm. Province, country and postal code use named types
                    ' rather than a length.
                    Case "ADDRESS1"
                        SPattern = "char30Type_0"
                    Case "ADDRESS2"
                        SPattern = "char30Type_0"
                    Case "CITY"
                        SPattern = "char28Type_0"
                    Case "PROV"
                        SPattern = "provinceStateType_0"
                    Case "COUNTRY"
                        SPattern = "countryType_0"
                    Case "POSTAL"
                        SPattern = "pcType_0"

                    ' sinType is the only T3 entry without the _0 suffix, and the same name is
                    ' returned for SIN under T3SUM.
                    Case "SIN"
                        SPattern = "sinType"

                    ' Every T3 amount field maps to signedDecimal11Type_0. That covers the nine
                    ' fixed boxes here and the six OtherAmount columns below.
                    Case "ACTUAL_E"
                        SPattern = "signedDecimal11Type_0"
                    Case "TAXABLE_E"
                        SPattern = "signedDecimal11Type_0"
                    Case "CREDIT_E"
                        SPattern = "signedDecimal11Type_0"
                    Case "CAPITALGAINS"
                        SPattern = "signedDecimal11Type_0"
                    Case "CAPITALGAINS_E"
                        SPattern = "signedDecimal11Type_0"
                    Case "ACTUAL"
                        SPattern = "signedDecimal11Type_0"
                    Case "TAXABLE"
                        SPattern = "signedDecimal11Type_0"
                    Case "CREDIT"
                        SPattern = "signedDecimal11Type_0"
                    Case "OTHERINCOME"
                        SPattern = "signedDecimal11Type_0"
                    ' Visual Basic Select Case never falls through, so these empty cases
                    ' return "" rather than the type given for OtherAmount1.
                    Case "OTHERCODE1"
                    Case "OTHERCODE2"
                    Case "OTHERCODE3"
                    Case "OTHERCODE4"
                    Case "OTHERCODE5"
                    Case "OTHERCODE6"
                    Case "OTHERAMOUNT1"
                        SPattern = "signedDecimal11Type_0"
                    Case "OTHERAMOUNT2"
                        SPattern = "signedDecimal11Type_0"
                    Case "OTHERAMOUNT3"
                        SPattern = "signedDecimal11Type_0"
                    Case "OTHERAMOUNT4"
                        SPattern = "signedDecimal11Type_0"
                    Case "OTHERAMOUNT5"
                        SPattern = "signedDecimal11Type_0"
                    Case "OTHERAMOUNT6"
                        SPattern = "signedDecimal11Type_0"

                    ' Footnote, top-text and email fields are matched here although the slip
                    ' writers in this class write none of them. The list here is therefore wider
                    ' than the set of exported fields.
                    Case "FOOTNOTE1"
                        SPattern = "char30Type_0"
                    Case "FOOTNOTE2"
                        SPattern = "char30Type_0"
                    Case "FOOTNOTE3"
                        SPattern = "char30Type_0"
                    Case "TEXTATTOP"
                        SPattern = "char15Type_0"

                    Case "EMAILADDRESS"
                        SPattern = "char255Type_0"
                    Case "PDFFILENAME"
                        SPattern = "char255Type_0"
                    Case "EMAILSTATUS"
                        SPattern = "char30Type_0"

                End Select

            ' Summary amounts use the 13-digit types and slip amounts the 11-digit ones. These
            ' match the lengths passed to AddLine in MMSUM and MMSUP, so change both together.
            Case "T3SUM"

                ' Under T3SUM only SIN and the nine totals that share a name with a slip box get a
                ' type. FROMDATE, TODATE and T3SLIPS are matched but left "". Totals with no slip
                ' counterpart, such as LumpSumPension or Donations, are not listed at all and also
                ' give "".
                Select Case field
                    ' Empty cases leave the pattern as "".
                    Case "FROMDATE"
                    Case "TODATE"

                    Case "SIN"
                        SPattern = "sinType"

                    Case "T3SLIPS"
                    Case "CAPITALGAINS"
                        SPattern = "signedDecimal13Type_0"
                    Case "ACTUAL"
                        SPattern = "signedDecimal13Type_0"
                    Case "CAPITALGAINS_E"
                        SPattern = "signedDecimal13Type_0"
                    Case "TAXABLE"
                        SPattern = "signedDecimal13Type_0"
                    Case "ACTUAL_E"
                        SPattern = "signedDecimal13Type_0"
                    Case "CREDIT"
                        SPattern = "signedDecimal13Type_0"
                    Case "TAXABLE_E"
                        SPattern = "signedDecimal13Type_0"
                    Case "OTHERINCOME"
                        SPattern = "signedDecimal13Type_0"
                    Case "CREDIT_E"
                        SPattern = "signedDecimal13Type_0"

                End Select

            ' The T3RET types have no _0 suffix. Their lengths line up with MMSUM10: 30 for the
            ' trustee name, 3 for the area code, 8 for the phone and 9 for the account number.
            ' Both dates map to DateType.
            Case "T3RET"

                Select Case field

                    ' The .ToUpper on each case label keeps these labels comparable with the
                    ' upper-cased field.
                    Case "NameOfTrustee".ToUpper
                        SPattern = "char30Type"
                    Case "TrusteePhoneAreaCode".ToUpper
                        SPattern = "char3Type"
                    Case "TrusteePhone".ToUpper
                        SPattern = "char8Type"
                    Case "TrustAccountNumber".ToUpper
                        SPattern = "char9Type"
                    Case "FromDate".ToUpper
                        SPattern = "DateType"
                    Case "Todate".ToUpper
                        SPattern = "DateType"

                End Select

        End Select


        ' Callers get "" both for an unlisted field and for a listed field whose case sets
        ' nothing, so the result cannot tell those two apart.
        Return SPattern

    End Function

    ''' <summary>
    ''' Picks the record layout by XMLYEAR. Only "10" and "11" are handled. Any other value
    ''' writes no slip and opens no section.
    ''' </summary>
    Public Sub MMSUP(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        ' XMLYEAR is read at each call rather than passed in, so it has to be set before the first
        ' slip is written. The comparison is exact text, so "2011" or " 11" takes neither case.
        Select Case XMLYEAR
            Case "10"
                MMSUP10(xmlFilingObj, slipRow, companyRow)
            Case "11"
                MMSUP11(xmlFilingObj, slipRow, companyRow)
        End Select
    End Sub

    ''' <summary>
    ''' Writes one T3Slip element for slipRow. Every opening tag is closed in the same branch,
    ''' and StartSection and EndSection bracket every line of the slip.
    ''' </summary>
    Public Sub MMSUP10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)

        ' The trust account number written below comes from the T3RET record this company is
        ' positioned on after MoveFirst.
        Dim ret As New T3RETSchedule(True, False)
        ' The company number comes from companyRow, while MMSUM10 keys its records on summaryRow.
        ' A slip and its summary therefore read the same T3RET record only when both rows carry
        ' the same company number.
        ret.CompanyNumber = companyRow("companynumber")
        ret.RefreshMasterDataSet(False)
        Call ret.MoveFirst(False)
        ' StartSection receives the company name and number, the printed recipient name, the
        ' element name "T3Slip", the SIN with null turned into "", the slip's T3_ID, and -1. The
        ' summary writers pass ret.T3RET_ID in that last place instead. The GoTo jumps below only
        ' skip forward within this body, so every path that does not throw reaches EndSection at
        ' the end.
        Call XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T3Slip", IfNull(slipRow("SIN"), ""), slipRow("T3_ID"), -1)
        ' Tag-only lines pass an empty code, table and type, length 0 and the value "xxxxx". Each
        ' opening tag has a matching line with a leading slash later in the same branch, and the
        ' pair encloses the lines written between them.
        xmlFilingObj.AddLine("", "", "", True, "T3Slip", "", 0, "xxxxx", "")
        ' rectype picks the name block. 3, 4 or 5 write the two entity name lines, 1 and 2
        ' write the individual name, and 2 also adds the second recipient. Any other value,
        ' including empty or null, writes no name block and goes straight to the address.
        Select Case Trim(IfNull(slipRow("rectype"), ""))
            Case "3", "4", "5"
            Case Else
                GoTo COMP
        End Select
        ' The entity block carries no box codes. The second line is passed to AddLine whatever
        ' Name2 holds, including an empty value.
        xmlFilingObj.AddLine("", "", "", True, "ENTPRS_BNFY_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "T3", "Name1", True, "l1_nm", "C", 30, slipRow("Name1"), "")
        xmlFilingObj.AddLine("", "T3", "Name2", False, "l2_nm", "C", 30, slipRow("Name2"), "")
        xmlFilingObj.AddLine("", "", "", True, "/ENTPRS_BNFY_NM", "", 0, "xxxxx", "")

        ' This jump skips the individual-name labels entirely, so an entity slip never carries
        ' BNFY_NM or SEC_BNFY_NM.
        GoTo DONE
COMP:
        ' Reached only when rectype is not 3, 4 or 5.
        Select Case Trim(IfNull(slipRow("rectype"), ""))
            Case "1", "2"
            Case Else
                GoTo DONE
        End Select
        xmlFilingObj.AddLine("", "", "", True, "BNFY_NM", "", 0, "xxxxx", "")
        ' Only the six personal-name lines pass a description as the last argument. Every other
        ' AddLine call in this class passes "" there.
        xmlFilingObj.AddLine("S151", "T3", "LastName1", True, "snm", "C", 20, slipRow("LastName1"), "Individual recipient surname")
        xmlFilingObj.AddLine("S152", "T3", "FirstName1", False, "gvn_nm", "C", 12, slipRow("FirstName1"), "Individual recipient first name")
        xmlFilingObj.AddLine("S153", "T3", "Initial1", False, "init", "C", 1, slipRow("Initial1"), "Individual recipient initial")
        xmlFilingObj.AddLine("", "", "", True, "/BNFY_NM", "", 0, "xxxxx", "")

        Select Case Trim(IfNull(slipRow("rectype"), ""))
            Case "2"
                ' The second-recipient block comes after the closing /BNFY_NM line, so it is
                ' written as a sibling of BNFY_NM inside T3Slip rather than inside it.
                xmlFilingObj.AddLine("", "", "", True, "SEC_BNFY_NM", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S160", "T3", "LastName2", False, "sec_snm", "C", 20, slipRow("LastName2"), "Second recipient surname")
                xmlFilingObj.AddLine("S161", "T3", "FirstName2", False, "sec_gvn_nm", "C", 12, slipRow("FirstName2"), "Second recipient first name")
                xmlFilingObj.AddLine("S162", "T3", "Initial2", False, "sec_init", "C", 1, slipRow("Initial2"), "Second recipient initial")
                xmlFilingObj.AddLine("", "", "", True, "/SEC_BNFY_NM", "", 0, "xxxxx", "")
        End Select
' All rectype paths meet here, so the address and identifier lines are written for every slip.
DONE:

        ' The address block is written only when at least one of the six fields is non-blank
        ' after trimming. When all are blank or null, the whole BNFY_ADDR element is left out.
        If Trim(IfNull(slipRow("Address1"), "")) = "" And Trim(IfNull(slipRow("Address2"), "")) = "" And Trim(IfNull(slipRow("City"), "")) = "" And Trim(IfNull(slipRow("Prov"), "")) = "" And Trim(IfNull(slipRow("Country"), "")) = "" And Trim(IfNull(slipRow("Postal"), "")) = "" Then
        Else
            ' Once the block opens, all six address lines are written, blank ones included. For
            ' example, a slip with only City set still passes empty Address1, Address2, Prov,
            ' Country and Postal values to AddLine.
            xmlFilingObj.AddLine("", "", "", True, "BNFY_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S154", "T3", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("S155", "T3", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S156", "T3", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S157", "T3", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            ' Country (S159) is written before Postal (S158), so the output follows this call
            ' order and not the order of the box codes.
            xmlFilingObj.AddLine("S159", "T3", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            ' Spaces are removed from the postal code, so "A1B 2C3" becomes "A1B2C3".
            xmlFilingObj.AddLine("S158", "T3", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/BNFY_ADDR", "", 0, "xxxxx", "")
        End If

        ' The SIN column holds one of three identifiers. A value starting with "T" goes to
        ' bnfy_tr_acct_nbr, a value exactly 15 characters long goes to bn, and anything else
        ' goes to sin. All three elements are always written, and the two not used get fixed
        ' values.
        If slipRow("sin").ToString.ToString.StartsWith("T") Then
            ' These fixed values are exactly the ones ImportSlipXml skips for sin, bn and
            ' bnfy_tr_acct_nbr. Changing one here needs the same change there, or the fixed
            ' value would be imported into [SIN].
            xmlFilingObj.AddLine("S178", "T3", "sin", True, "sin", "N", 9, "000000000", "")
            ' All three identifier lines use box code S178 and field "sin", so each element
            ' reports against the same stored column.
            xmlFilingObj.AddLine("S178", "T3", "sin", True, "bn", "C", 15, "000000000RP0000", "")
            xmlFilingObj.AddLine("S178", "T3", "sin", True, "bnfy_tr_acct_nbr", "C", 9, slipRow("sin"), "")
        Else
            ' The length test counts characters as stored, so surrounding spaces count toward
            ' the 15.
            If slipRow("sin").ToString.Length = 15 Then
                ' A 15-character value that starts with "T" never reaches this test, because the
                ' first branch has already taken it.
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "sin", "N", 9, "000000000", "")
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "bn", "C", 15, slipRow("sin"), "")
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "bnfy_tr_acct_nbr", "C", 9, "T00000000", "")
            Else
                ' In this branch the real SIN is passed with type "C", while the other two
                ' branches pass the fixed "000000000" with type "N".
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "sin", "C", 9, slipRow("sin"), "")
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "bn", "C", 15, "000000000RP0000", "")
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "bnfy_tr_acct_nbr", "C", 9, "T00000000", "")
            End If
        End If
        Dim sTrust As String = ""
        CreateTaxslipConnectionP("")
        ' The value read is from the record MoveFirst chose at the start of the method. In Visual
        ' Basic a Nothing string compares equal to "", so a record without an account number takes
        ' the empty branch below and does not reach StartsWith.
        sTrust = ret._TrustAccountNumber
        ' A stored account number without the leading "T" gets one added, so "12345678"
        ' becomes "T12345678". An empty one is written as an empty element.
        If sTrust <> "" Then
            If sTrust.StartsWith("T") Then
                ' This test is on the untrimmed value, unlike the summary writers. An account
                ' number made only of spaces is therefore neither empty nor T-prefixed here, and
                ' it is written as "T" followed by the spaces.
                xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, sTrust, "")
            Else
                xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, "T" & sTrust, "")
            End If
        Else
            xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, "", "")
        End If
        ' SlipStatus is written as stored. The summary's rpt_tcd is derived from MagDataType
        ' instead.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow("SlipStatus"), "")

        ' bnfy_cd gets rectype as stored, untrimmed, while the name-block choice above used the
        ' trimmed value. A rectype of " 1" picks the individual block and is still passed as " 1"
        ' here.
        xmlFilingObj.AddLine("", "", "rectype", True, "bnfy_cd", "N", 1, slipRow("rectype"), "")
        xmlFilingObj.AddLine("S190", "T3", "ITCCode", False, "itc_cd", "N", 1, slipRow("ITCCode"), "")

        ' Slip amounts use length 11, matching the signedDecimal11Type_0 patterns for T3 in
        ' GetPattern.
        xmlFilingObj.AddLine("", "", "", True, "T3_AMT", "", 0, "xxxxx", "")
        ' The nine amount lines are written in this fixed order whatever their values, so the
        ' output order does not follow box order: S172, S174 and S177 come before S173.
        xmlFilingObj.AddLine("S172", "T3", "CapitalGains", False, "cgamt", "A", 11, slipRow("CapitalGains"), "")
        xmlFilingObj.AddLine("S174", "T3", "Actual", False, "actl_dvnd_amt", "A", 11, slipRow("Actual"), "")
        xmlFilingObj.AddLine("S177", "T3", "OtherIncome", False, "oth_incamt", "A", 11, slipRow("OtherIncome"), "")
        xmlFilingObj.AddLine("S173", "T3", "CapitalGains_E", False, "elg_dedn_cgamt", "A", 11, slipRow("CapitalGains_E"), "")
        xmlFilingObj.AddLine("S175", "T3", "Taxable", False, "tx_dvnd_amt", "A", 11, slipRow("Taxable"), "")
        xmlFilingObj.AddLine("S176", "T3", "Credit", False, "dvnd_tx_cr_amt", "A", 11, slipRow("Credit"), "")
        xmlFilingObj.AddLine("S169", "T3", "Actual_E", False, "actl_elg_dvamt", "A", 11, slipRow("Actual_E"), "")
        xmlFilingObj.AddLine("S170", "T3", "Taxable_E", False, "tx_elg_dvnd_pamt", "A", 11, slipRow("Taxable_E"), "")
        xmlFilingObj.AddLine("S171", "T3", "Credit_E", False, "enhn_dvtc_amt", "A", 11, slipRow("Credit_E"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T3_AMT", "", 0, "xxxxx", "")

        ' stemp keeps its value from one pass of the loop to the next. Every Select branch assigns
        ' it, though, so each written box uses the name chosen in its own pass.
        Dim stemp As String = ""
        ' OTH_INFO is opened and closed even when no code is set, so every slip has an OTH_INFO
        ' element, empty or not.
        xmlFilingObj.AddLine("", "", "", True, "OTH_INFO", "", 0, "xxxxx", "")
        ' Only boxes with a non-blank code are written, so a slip carries from zero to six
        ' OTH_INFO entries. The code picks the element name, and the amount comes from the
        ' OtherAmount column with the same number.
        For I As Integer = 1 To 6
            ' The column names OtherCode1 to OtherCode6 are built from I, and Format(I, "") gives
            ' "1" to "6". The amount is taken from the matching column whether or not it is blank
            ' or zero, so a code without an amount still produces an element.
            If IfZLS(Trim(IfNull(slipRow("OtherCode" & Format(I, "")), "")), "") <> "" Then
                ' For example, OtherCode2 holding " 34" and OtherAmount2 holding 150.00 produce an
                ' fgn_tx_amt element with that amount and field OtherAmount2. Matching is exact
                ' text after trimming, so "034" is not "34" and goes to Case Else.
                Select Case Trim(IfNull(slipRow("OtherCode" & Format(I, "")), ""))
                    ' Keep these code-to-element pairs in step with ImportSlipXml, which maps
                    ' each element name back to the same code.
                    Case "22"
                        stemp = "pens_lsp_amt"
                    Case "24"
                        stemp = "fgn_bus_incamt"
                    Case "25"
                        stemp = "fgn_nbus_incamt"
                    Case "31"
                        stemp = "elg_pens_incamt"
                    Case "33"
                        stemp = "fgn_bus_tx_amt"
                    Case "34"
                        stemp = "fgn_tx_amt"
                    Case "35"
                        stemp = "dth_ben_amt"
                    Case "37"
                        stemp = "insu_fnd_clamt"
                    Case "38"
                        stemp = "XII_2_tx_cr_amt"
                    Case "40"
                        stemp = "invs_cost_examt"
                    Case "41"
                        stemp = "itc_amt"
                    Case "42"
                        stemp = "amt_rslt_acb_amt"
                    Case "45"
                        stemp = "oth_cr_amt"
                    Case "46"
                        stemp = "pens_trnsf_amt"
                    Case "47"
                        stemp = "rtir_alwnc_amt"
                    Case "48"
                        stemp = "chrty_dons_amt"
                    ' A code not in this list still produces an element, named
                    ' "invalid_other_code" followed by the code. For example, "99" gives
                    ' "invalid_other_code99". ImportSlipXml has no case for such a name and
                    ' returns False for it.
                    Case Else
                        stemp = "invalid_other_code" & Trim(IfNull(slipRow("OtherCode" & Format(I, "")), ""))
                End Select
                ' All other-box lines share box code S189. Only the field argument, OtherAmount1
                ' to OtherAmount6, tells them apart.
                xmlFilingObj.AddLine("S189", "T3", "OtherAmount" & Format(I, ""), False, stemp, "A", 11, slipRow("OtherAmount" & Format(I, "")), "")
            End If
        Next I

        xmlFilingObj.AddLine("", "", "", True, "/OTH_INFO", "", 0, "xxxxx", "")
        ' /OTH_INFO and then /T3Slip close the last two open tags. EndSection follows them, so the
        ' section covers the whole slip element.
        xmlFilingObj.AddLine("", "", "", True, "/T3Slip", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()

    End Sub

    ''' <summary>
    ''' Same layout as MMSUP10. A change to the record made in one year method is not seen by
    ''' the other.
    ''' </summary>
    Public Sub MMSUP11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)

        ' This body repeats MMSUP10 statement for statement, including keying the T3RET lookup on
        ' companyRow. The notes in MMSUP10 on StartSection, tag pairing and output order hold here
        ' as well.
        Dim ret As New T3RETSchedule(True, False)
        ret.CompanyNumber = companyRow("companynumber")
        ret.RefreshMasterDataSet(False)
        Call ret.MoveFirst(False)
        Call XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T3Slip", IfNull(slipRow("SIN"), ""), slipRow("T3_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T3Slip", "", 0, "xxxxx", "")
        ' Name block choice by rectype is the same as for year 10. Values other than 1 to 5
        ' write no name block.
        Select Case Trim(IfNull(slipRow("rectype"), ""))
            Case "3", "4", "5"
            Case Else
                GoTo COMP
        End Select
        xmlFilingObj.AddLine("", "", "", True, "ENTPRS_BNFY_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "T3", "Name1", True, "l1_nm", "C", 30, slipRow("Name1"), "")
        xmlFilingObj.AddLine("", "T3", "Name2", False, "l2_nm", "C", 30, slipRow("Name2"), "")
        xmlFilingObj.AddLine("", "", "", True, "/ENTPRS_BNFY_NM", "", 0, "xxxxx", "")

        GoTo DONE
COMP:
        Select Case Trim(IfNull(slipRow("rectype"), ""))
            Case "1", "2"
            Case Else
                GoTo DONE
        End Select
        xmlFilingObj.AddLine("", "", "", True, "BNFY_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S151", "T3", "LastName1", True, "snm", "C", 20, slipRow("LastName1"), "Individual recipient surname")
        xmlFilingObj.AddLine("S152", "T3", "FirstName1", False, "gvn_nm", "C", 12, slipRow("FirstName1"), "Individual recipient first name")
        xmlFilingObj.AddLine("S153", "T3", "Initial1", False, "init", "C", 1, slipRow("Initial1"), "Individual recipient initial")
        xmlFilingObj.AddLine("", "", "", True, "/BNFY_NM", "", 0, "xxxxx", "")

        Select Case Trim(IfNull(slipRow("rectype"), ""))
            Case "2"
                xmlFilingObj.AddLine("", "", "", True, "SEC_BNFY_NM", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S160", "T3", "LastName2", False, "sec_snm", "C", 20, slipRow("LastName2"), "Second recipient surname")
                xmlFilingObj.AddLine("S161", "T3", "FirstName2", False, "sec_gvn_nm", "C", 12, slipRow("FirstName2"), "Second recipient first name")
                xmlFilingObj.AddLine("S162", "T3", "Initial2", False, "sec_init", "C", 1, slipRow("Initial2"), "Second recipient initial")
                xmlFilingObj.AddLine("", "", "", True, "/SEC_BNFY_NM", "", 0, "xxxxx", "")
        End Select
DONE:

        ' BNFY_ADDR is written only if at least one of the six address fields is non-blank.
        If Trim(IfNull(slipRow("Address1"), "")) = "" And Trim(IfNull(slipRow("Address2"), "")) = "" And Trim(IfNull(slipRow("City"), "")) = "" And Trim(IfNull(slipRow("Prov"), "")) = "" And Trim(IfNull(slipRow("Country"), "")) = "" And Trim(IfNull(slipRow("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "BNFY_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S154", "T3", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("S155", "T3", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S156", "T3", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S157", "T3", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("S159", "T3", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            ' With a null Postal, IfNull supplies "" first so that Replace gets a string. A code
            ' stored without spaces passes through unchanged.
            xmlFilingObj.AddLine("S158", "T3", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/BNFY_ADDR", "", 0, "xxxxx", "")
        End If

        ' Routes the identifier the same way as MMSUP10: a leading "T" goes to the trust
        ' account, 15 characters to bn, and anything else to sin. The fixed values must match
        ' what ImportSlipXml skips.
        If slipRow("sin").ToString.ToString.StartsWith("T") Then
            xmlFilingObj.AddLine("S178", "T3", "sin", True, "sin", "N", 9, "000000000", "")
            xmlFilingObj.AddLine("S178", "T3", "sin", True, "bn", "C", 15, "000000000RP0000", "")
            xmlFilingObj.AddLine("S178", "T3", "sin", True, "bnfy_tr_acct_nbr", "C", 9, slipRow("sin"), "")
        Else
            ' For example, a stored value of 15 characters that does not start with "T" goes to
            ' bn, and the other two elements get "000000000" and "T00000000".
            If slipRow("sin").ToString.Length = 15 Then
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "sin", "N", 9, "000000000", "")
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "bn", "C", 15, slipRow("sin"), "")
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "bnfy_tr_acct_nbr", "C", 9, "T00000000", "")
            Else
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "sin", "C", 9, slipRow("sin"), "")
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "bn", "C", 15, "000000000RP0000", "")
                xmlFilingObj.AddLine("S178", "T3", "sin", True, "bnfy_tr_acct_nbr", "C", 9, "T00000000", "")
            End If
        End If
        ' A "T" is added to the account number when it is missing, and an empty number stays
        ' empty.
        Dim sTrust As String = ""
        ' The account number is read after CreateTaxslipConnectionP, from the first T3RET record
        ' of companyRow's company as positioned by MoveFirst at the top of the method.
        CreateTaxslipConnectionP("")
        sTrust = ret._TrustAccountNumber
        If sTrust <> "" Then
            If sTrust.StartsWith("T") Then
                xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, sTrust, "")
            Else
                xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, "T" & sTrust, "")
            End If
        Else
            xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, "", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow("SlipStatus"), "")

        xmlFilingObj.AddLine("", "", "rectype", True, "bnfy_cd", "N", 1, slipRow("rectype"), "")
        xmlFilingObj.AddLine("S190", "T3", "ITCCode", False, "itc_cd", "N", 1, slipRow("ITCCode"), "")

        xmlFilingObj.AddLine("", "", "", True, "T3_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S172", "T3", "CapitalGains", False, "cgamt", "A", 11, slipRow("CapitalGains"), "")
        xmlFilingObj.AddLine("S174", "T3", "Actual", False, "actl_dvnd_amt", "A", 11, slipRow("Actual"), "")
        xmlFilingObj.AddLine("S177", "T3", "OtherIncome", False, "oth_incamt", "A", 11, slipRow("OtherIncome"), "")
        xmlFilingObj.AddLine("S173", "T3", "CapitalGains_E", False, "elg_dedn_cgamt", "A", 11, slipRow("CapitalGains_E"), "")
        xmlFilingObj.AddLine("S175", "T3", "Taxable", False, "tx_dvnd_amt", "A", 11, slipRow("Taxable"), "")
        xmlFilingObj.AddLine("S176", "T3", "Credit", False, "dvnd_tx_cr_amt", "A", 11, slipRow("Credit"), "")
        xmlFilingObj.AddLine("S169", "T3", "Actual_E", False, "actl_elg_dvamt", "A", 11, slipRow("Actual_E"), "")
        xmlFilingObj.AddLine("S170", "T3", "Taxable_E", False, "tx_elg_dvnd_pamt", "A", 11, slipRow("Taxable_E"), "")
        xmlFilingObj.AddLine("S171", "T3", "Credit_E", False, "enhn_dvtc_amt", "A", 11, slipRow("Credit_E"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T3_AMT", "", 0, "xxxxx", "")

        Dim stemp As String = ""
        xmlFilingObj.AddLine("", "", "", True, "OTH_INFO", "", 0, "xxxxx", "")
        ' Blank codes are skipped, and unknown codes are written under an "invalid_other_code"
        ' name.
        For I As Integer = 1 To 6
            ' For example, if only OtherCode4 and OtherCode6 are set, to "48" and "47", the loop
            ' writes chrty_dons_amt from OtherAmount4 and then rtir_alwnc_amt from OtherAmount6.
            ' Boxes 1, 2, 3 and 5 write nothing.
            If IfZLS(Trim(IfNull(slipRow("OtherCode" & Format(I, "")), "")), "") <> "" Then
                Select Case Trim(IfNull(slipRow("OtherCode" & Format(I, "")), ""))
                    Case "22"
                        stemp = "pens_lsp_amt"
                    Case "24"
                        stemp = "fgn_bus_incamt"
                    Case "25"
                        stemp = "fgn_nbus_incamt"
                    Case "31"
                        stemp = "elg_pens_incamt"
                    Case "33"
                        stemp = "fgn_bus_tx_amt"
                    Case "34"
                        stemp = "fgn_tx_amt"
                    Case "35"
                        stemp = "dth_ben_amt"
                    Case "37"
                        stemp = "insu_fnd_clamt"
                    Case "38"
                        stemp = "XII_2_tx_cr_amt"
                    Case "40"
                        stemp = "invs_cost_examt"
                    Case "41"
                        stemp = "itc_amt"
                    Case "42"
                        stemp = "amt_rslt_acb_amt"
                    Case "45"
                        stemp = "oth_cr_amt"
                    Case "46"
                        stemp = "pens_trnsf_amt"
                    Case "47"
                        stemp = "rtir_alwnc_amt"
                    Case "48"
                        stemp = "chrty_dons_amt"
                    Case Else
                        stemp = "invalid_other_code" & Trim(IfNull(slipRow("OtherCode" & Format(I, "")), ""))
                End Select
                ' On import, each of these tags fills the next free box, so codes exported from
                ' OtherCode4 and OtherCode6 come back in the first two free boxes rather than in
                ' boxes 4 and 6.
                xmlFilingObj.AddLine("S189", "T3", "OtherAmount" & Format(I, ""), False, stemp, "A", 11, slipRow("OtherAmount" & Format(I, "")), "")
            End If
        Next I

        xmlFilingObj.AddLine("", "", "", True, "/OTH_INFO", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T3Slip", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()

    End Sub


    ''' <summary>
    ''' Same year dispatch as MMSUP. Only "10" and "11" write a summary.
    ''' </summary>
    Public Sub MMSUM(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' As in MMSUP, the year is read from XMLYEAR at call time. When neither case matches, no
        ' summary section is opened and the closing /T3 tag is not written either.
        Select Case XMLYEAR
            Case "10"
                MMSUM10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSUM11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub

    ''' <summary>
    ''' Writes the T3Summary element from summaryRow plus the T3RET and trust setup records.
    ''' Both records are looked up by summaryRow's company number, while companyRow supplies
    ''' only the section name and number.
    ''' </summary>
    Public Sub MMSUM10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' ret and trust are both loaded for summaryRow's company and moved to their first record.
        ' Every T3RET and trust setup value written below comes from those two first records.
        Dim ret As New T3RETSchedule(True, False)
        ret.CompanyNumber = summaryRow("companynumber")
        ret.RefreshMasterDataSet(False)
        Call ret.MoveFirst(False)
        Dim trust As New TRUSTSETUPSCHEDULE(True, False)
        trust.CompanyNumber = summaryRow("companynumber")
        trust.RefreshMasterDataSet(False)
        Call trust.MoveFirst(False)

        ' The summary section is tied to both the T3SUM_ID and the T3RET_ID.
        Call XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T3Summary", "", summaryRow("T3SUM_ID"), ret.T3RET_ID)

        xmlFilingObj.AddLine("", "", "", True, "T3Summary", "", 0, "xxxxx", "")
        ' An empty or null account number writes an empty element. Others get a "T" prefix if
        ' they lack one.
        If Trim(IfNull(ret._TrustAccountNumber, "")) = "" Then
            xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, "", "")
        Else
            If ret._TrustAccountNumber.StartsWith("T") Then
                xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, ret._TrustAccountNumber, "")
            Else
                xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, "T" & ret._TrustAccountNumber, "")
            End If
        End If

        ' The trust names come from the trust setup record, not from T3RET. Both lines are passed
        ' whatever they hold.
        xmlFilingObj.AddLine("", "", "", True, "TR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M101", "TRUSTSETUP", "Name1", True, "l1_nm", "C", 30, trust._NameOFTrust1, "")
        xmlFilingObj.AddLine("M102", "TRUSTSETUP", "Name2", False, "l2_nm", "C", 30, trust._NameOFTrust2, "")
        xmlFilingObj.AddLine("", "", "", True, "/TR_NM", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("M777", "T3RET", "NameOfTrustee", True, "tre_exctr_admnr_nm", "C", 30, ret._NameOfTrustee, "")
        ' The trustee address block is left out when all six trust setup fields are blank or
        ' null after trimming.
        If _
        Trim(IfNull(trust._TrusteeAddress1, "")) = "" And _
        Trim(IfNull(trust._TrusteeAddress2, "")) = "" And _
        Trim(IfNull(trust._TrusteeCity, "")) = "" And Trim(IfNull(trust._TrusteeProvince, "")) = "" And _
        Trim(IfNull(trust._TrusteeCountry, "")) = "" And Trim(IfNull(trust._TrusteePostal, "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "TRE_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M104", "TRUSTSETUP", "Address1", False, "addr_l1_txt", "C", 30, trust._TrusteeAddress1, "")
            xmlFilingObj.AddLine("M105", "TRUSTSETUP", "Address2", False, "addr_l2_txt", "C", 30, trust._TrusteeAddress2, "")
            xmlFilingObj.AddLine("M106", "TRUSTSETUP", "City", False, "cty_nm", "C", 28, trust._TrusteeCity, "")
            xmlFilingObj.AddLine("M107", "TRUSTSETUP", "Prov", False, "prov_cd", "C", 2, trust._TrusteeProvince, "")
            xmlFilingObj.AddLine("M108", "TRUSTSETUP", "Country", False, "cntry_cd", "C", 3, trust._TrusteeCountry, "")
            xmlFilingObj.AddLine("M109", "TRUSTSETUP", "Postal", False, "pstl_cd", "C", 10, Replace(trust._TrusteePostal, " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/TRE_ADDR", "", 0, "xxxxx", "")
        End If

        ' The contact block is written whether or not the trustee name or phone is blank. The area
        ' code and phone pass through FixAreaCode and FormatPhone8 before AddLine gets them.
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        ' The contact name is the trustee name trimmed and written at 22 characters. The
        ' trustee element above takes the same value untrimmed at 30.
        xmlFilingObj.AddLine("M778", "T3RET", "NameOfTrustee", True, "cntc_nm", "C", 22, Trim(IfNull(ret._NameOfTrustee, "")), "")
        xmlFilingObj.AddLine("M779", "T3RET", "TrusteePhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(ret._TrusteePhoneAreaCode), "")
        xmlFilingObj.AddLine("M780", "T3RET", "TrusteePhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(ret._TrusteePhone), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        ' tx_yr comes from the summary row's Year column, the column YearFieldName names for T3
        ' summaries.
        xmlFilingObj.AddLine("", "T3SUM", "Year", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        ' Any MagDataType other than "O" is reported as "A".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "")

        ' The slip count written is the stored Slips column, not a count made here.
        xmlFilingObj.AddLine("M309", "T3SUM", "Slips", True, "slp_cnt", "N", 7, summaryRow("Slips"), "")

        Dim fromOK As Boolean = True
        Dim toOK As Boolean = True
        ' fromOK and toOK start True and become False only when a real date is written. A True
        ' value below means this block wrote nothing, and the fixed block is written instead.
        ' This way exactly one TR_TX_SDT and one TR_TX_NDT are always emitted.
        If Common.Globals.IfNotDate(ret._FromDate, "X") <> "X" Then
            ' 1/1/1900 is handled as no date, the same as a value for which IfNotDate returns
            ' the "X" marker.
            If ret._FromDate <> #1/1/1900# Then
                fromOK = False
                xmlFilingObj.AddLine("", "", "", True, "TR_TX_SDT", "", 0, "xxxxx", "")
                ' For a FromDate of 3/15/2011, the three lines get 15, 3 and 2011. Day and month
                ' are passed as numbers, so 3 is passed rather than "03".
                xmlFilingObj.AddLine("M305", "T3SUM", "FromDate", True, "dy", "N", 2, DateAndTime.Day(ret._FromDate), "")
                xmlFilingObj.AddLine("M305", "T3SUM", "FromDate", True, "mo", "N", 2, Month(ret._FromDate), "")
                xmlFilingObj.AddLine("M305", "T3SUM", "FromDate", True, "yr", "N", 4, Year(ret._FromDate), "")
                xmlFilingObj.AddLine("", "", "", True, "/TR_TX_SDT", "", 0, "xxxxx", "")
            End If
        End If
        ' The end date is tested on its own. A real start with a missing end gives a real
        ' TR_TX_SDT followed by the fixed TR_TX_NDT. When only the end is real, TR_TX_NDT is
        ' written before the fixed TR_TX_SDT, because both fixed blocks come after both real ones.
        If Common.Globals.IfNotDate(ret._ToDate, "X") <> "X" Then
            If ret._ToDate <> #1/1/1900# Then
                toOK = False
                xmlFilingObj.AddLine("", "", "", True, "TR_TX_NDT", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("M306", "T3SUM", "ToDate", True, "sec_dy", "N", 2, DateAndTime.Day(ret._ToDate), "")
                xmlFilingObj.AddLine("M306", "T3SUM", "ToDate", True, "sec_mo", "N", 2, Month(ret._ToDate), "")
                xmlFilingObj.AddLine("M306", "T3SUM", "ToDate", True, "sec_yr", "N", 4, Year(ret._ToDate), "")
                xmlFilingObj.AddLine("", "", "", True, "/TR_TX_NDT", "", 0, "xxxxx", "")
            End If
        End If
        ' Start date written as dy 0, mo 1, yr 2000, only when no start date was written
        ' above.
        If fromOK Then
            xmlFilingObj.AddLine("", "", "", True, "TR_TX_SDT", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M305", "T3RET", "FromDate", True, "dy", "N", 2, 0, "")
            xmlFilingObj.AddLine("M305", "T3RET", "FromDate", True, "mo", "N", 2, 1, "")
            ' ImportSumXml joins month, day and year with slashes, so these three parts come back
            ' as "1/0/2000" for FromDate.
            xmlFilingObj.AddLine("M305", "T3RET", "FromDate", True, "yr", "N", 4, 2000, "")
            xmlFilingObj.AddLine("", "", "", True, "/TR_TX_SDT", "", 0, "xxxxx", "")
        End If
        ' End date written with the same values, only when no end date was written above.
        If toOK Then
            xmlFilingObj.AddLine("", "", "", True, "TR_TX_NDT", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M306", "T3RET", "ToDate", True, "sec_dy", "N", 2, 0, "")
            xmlFilingObj.AddLine("M306", "T3RET", "ToDate", True, "sec_mo", "N", 2, 1, "")
            xmlFilingObj.AddLine("M306", "T3RET", "ToDate", True, "sec_yr", "N", 4, 2000, "")
            xmlFilingObj.AddLine("", "", "", True, "/TR_TX_NDT", "", 0, "xxxxx", "")
        End If
        ' Each total reads the summaryRow column named in its value argument. That column must
        ' exist in the row.
        xmlFilingObj.AddLine("", "", "", True, "T3_TAMT", "", 0, "xxxxx", "")
        ' Totals with a box code, M310 to M318, are mixed with totals passed an empty code. Their
        ' order in the output is this call order.
        xmlFilingObj.AddLine("M310", "T3SUM", "CapitalGains", False, "tot_cgamt", "A", 13, summaryRow("CapitalGains"), "")
        xmlFilingObj.AddLine("", "T3SUM", "LumpSumPension", False, "tot_pens_lsp_amt", "A", 13, summaryRow("LumpSumPension"), "")
        xmlFilingObj.AddLine("M311", "T3SUM", "Actual", False, "tot_actl_dvnd_amt", "A", 13, summaryRow("Actual"), "")
        xmlFilingObj.AddLine("M314", "T3SUM", "Actual_E", False, "tot_actl_elg_dvamt", "A", 13, summaryRow("Actual_E"), "")
        xmlFilingObj.AddLine("M316", "T3SUM", "Taxable_E", False, "tot_tx_elg_dvamt", "A", 13, summaryRow("Taxable_E"), "")
        xmlFilingObj.AddLine("M318", "T3SUM", "Credit_E", False, "tot_enhn_dvtc_amt", "A", 13, summaryRow("Credit_E"), "")
        xmlFilingObj.AddLine("", "T3SUM", "ForeignBusIncome", False, "tot_fgn_bus_incamt", "A", 13, summaryRow("ForeignBusIncome"), "")
        xmlFilingObj.AddLine("", "T3SUM", "ForeignNonBusIncome", False, "tot_fgn_nbus_amt", "A", 13, summaryRow("ForeignNonBusIncome"), "")
        xmlFilingObj.AddLine("M317", "T3SUM", "OtherIncome", False, "tot_oth_incamt", "A", 13, summaryRow("OtherIncome"), "")
        xmlFilingObj.AddLine("M312", "T3SUM", "CapitalGains_E", False, "tot_elg_dedn_cgamt", "A", 13, summaryRow("CapitalGains_E"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Pension_E", False, "tot_pens_incamt", "A", 13, summaryRow("Pension_E"), "")
        xmlFilingObj.AddLine("M313", "T3SUM", "Taxable", False, "tot_tx_dvnd_amt", "A", 13, summaryRow("Taxable"), "")
        ' For the two tax-paid totals and for Investment_E, the field argument is not the column
        ' read. ForeignBusIncomePaid reads ForeignBusIncomeTaxPaid, ForeignNonBusIncomePaid reads
        ' ForeignNonBusIncomeTaxPaid, and Investment_E reads Investmentcosts, so renaming a column
        ' means changing the value argument.
        xmlFilingObj.AddLine("", "T3SUM", "ForeignBusIncomePaid", False, "tot_fgn_bus_tx_amt", "A", 13, summaryRow("ForeignBusIncomeTaxPaid"), "")
        xmlFilingObj.AddLine("", "T3SUM", "ForeignNonBusIncomePaid", False, "tot_fgn_itx_amt", "A", 13, summaryRow("ForeignNonBusIncomeTaxPaid"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Death_E", False, "tot_dth_ben_amt", "A", 13, summaryRow("Death_E"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Pension60_E", False, "tot_pens_trnsf_amt", "A", 13, summaryRow("Pension60_E"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Retiring_E", False, "tot_rtir_alwnc_amt", "A", 13, summaryRow("Retiring_E"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Donations", False, "tot_chrty_dons_amt", "A", 13, summaryRow("Donations"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Insurance", False, "tot_insu_fnd_clamt", "A", 13, summaryRow("Insurance"), "")
        xmlFilingObj.AddLine("", "T3SUM", "XII", False, "tot_XII_2_cr_amt", "A", 13, summaryRow("XII"), "")
        xmlFilingObj.AddLine("M315", "T3SUM", "Credit", False, "tot_dvnd_tx_cr_amt", "A", 13, summaryRow("Credit"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Investment_E", False, "tot_elg_invs_amt", "A", 13, summaryRow("Investmentcosts"), "")
        xmlFilingObj.AddLine("", "T3SUM", "InvestmentTaxCredit", False, "tot_itc_amt", "A", 13, summaryRow("InvestmentTaxCredit"), "")
        xmlFilingObj.AddLine("", "T3SUM", "OtherCredit", False, "totr_cr_amt", "A", 13, summaryRow("OtherCredit"), "")

        xmlFilingObj.AddLine("", "", "", True, "/T3_TAMT", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "/T3Summary", "", 0, "xxxxx", "")

        XMLSlipLine.EndSection()
        ' The closing /T3 tag follows the summary section, so the summary must be the last
        ' record written for the return.
        xmlFilingObj.AddLine("", "", "", True, "/T3", "", 0, "xxxxx", "")

    End Sub

    ''' <summary>
    ''' Same layout as MMSUM10, built from the T3RET and trust setup records of summaryRow's
    ''' company.
    ''' </summary>
    Public Sub MMSUM11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' Setup repeats MMSUM10. Both schedules are keyed on summaryRow's company number, and
        ' companyRow supplies only what StartSection receives.
        Dim ret As New T3RETSchedule(True, False)
        ret.CompanyNumber = summaryRow("companynumber")
        ret.RefreshMasterDataSet(False)
        Call ret.MoveFirst(False)
        Dim trust As New TRUSTSETUPSCHEDULE(True, False)
        trust.CompanyNumber = summaryRow("companynumber")
        trust.RefreshMasterDataSet(False)
        Call trust.MoveFirst(False)

        Call XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T3Summary", "", summaryRow("T3SUM_ID"), ret.T3RET_ID)

        xmlFilingObj.AddLine("", "", "", True, "T3Summary", "", 0, "xxxxx", "")
        ' The empty, prefixed or as-stored rule for the account number is the same as in
        ' MMSUM10.
        If Trim(IfNull(ret._TrustAccountNumber, "")) = "" Then
            xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, "", "")
        Else
            If ret._TrustAccountNumber.StartsWith("T") Then
                xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, ret._TrustAccountNumber, "")
            Else
                xmlFilingObj.AddLine("M307", "T3RET", "TrustAccountNumber", True, "tr_acct_nbr", "C", 9, "T" & ret._TrustAccountNumber, "")
            End If
        End If

        xmlFilingObj.AddLine("", "", "", True, "TR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M101", "TRUSTSETUP", "Name1", True, "l1_nm", "C", 30, trust._NameOFTrust1, "")
        xmlFilingObj.AddLine("M102", "TRUSTSETUP", "Name2", False, "l2_nm", "C", 30, trust._NameOFTrust2, "")
        xmlFilingObj.AddLine("", "", "", True, "/TR_NM", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("M777", "T3RET", "NameOfTrustee", True, "tre_exctr_admnr_nm", "C", 30, ret._NameOfTrustee, "")
        If _
        Trim(IfNull(trust._TrusteeAddress1, "")) = "" And _
        Trim(IfNull(trust._TrusteeAddress2, "")) = "" And _
        Trim(IfNull(trust._TrusteeCity, "")) = "" And Trim(IfNull(trust._TrusteeProvince, "")) = "" And _
        Trim(IfNull(trust._TrusteeCountry, "")) = "" And Trim(IfNull(trust._TrusteePostal, "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "TRE_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M104", "TRUSTSETUP", "Address1", False, "addr_l1_txt", "C", 30, trust._TrusteeAddress1, "")
            xmlFilingObj.AddLine("M105", "TRUSTSETUP", "Address2", False, "addr_l2_txt", "C", 30, trust._TrusteeAddress2, "")
            xmlFilingObj.AddLine("M106", "TRUSTSETUP", "City", False, "cty_nm", "C", 28, trust._TrusteeCity, "")
            xmlFilingObj.AddLine("M107", "TRUSTSETUP", "Prov", False, "prov_cd", "C", 2, trust._TrusteeProvince, "")
            xmlFilingObj.AddLine("M108", "TRUSTSETUP", "Country", False, "cntry_cd", "C", 3, trust._TrusteeCountry, "")
            xmlFilingObj.AddLine("M109", "TRUSTSETUP", "Postal", False, "pstl_cd", "C", 10, Replace(trust._TrusteePostal, " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/TRE_ADDR", "", 0, "xxxxx", "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M778", "T3RET", "NameOfTrustee", True, "cntc_nm", "C", 22, Trim(IfNull(ret._NameOfTrustee, "")), "")
        xmlFilingObj.AddLine("M779", "T3RET", "TrusteePhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(ret._TrusteePhoneAreaCode), "")
        xmlFilingObj.AddLine("M780", "T3RET", "TrusteePhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(ret._TrusteePhone), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "T3SUM", "Year", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        ' Any MagDataType other than "O" is reported as "A".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "")

        xmlFilingObj.AddLine("M309", "T3SUM", "Slips", True, "slp_cnt", "N", 7, summaryRow("Slips"), "")

        Dim fromOK As Boolean = True
        Dim toOK As Boolean = True
        ' fromOK and toOK stay True only when no real date was written. In that case the fixed
        ' dates below are written, so each date element appears exactly once.
        If Common.Globals.IfNotDate(ret._FromDate, "X") <> "X" Then
            If ret._FromDate <> #1/1/1900# Then
                fromOK = False
                xmlFilingObj.AddLine("", "", "", True, "TR_TX_SDT", "", 0, "xxxxx", "")
                ' For a FromDate of 12/31/2011, the three lines carry 31, 12 and 2011.
                xmlFilingObj.AddLine("M305", "T3SUM", "FromDate", True, "dy", "N", 2, DateAndTime.Day(ret._FromDate), "")
                xmlFilingObj.AddLine("M305", "T3SUM", "FromDate", True, "mo", "N", 2, Month(ret._FromDate), "")
                xmlFilingObj.AddLine("M305", "T3SUM", "FromDate", True, "yr", "N", 4, Year(ret._FromDate), "")
                xmlFilingObj.AddLine("", "", "", True, "/TR_TX_SDT", "", 0, "xxxxx", "")
            End If
        End If
        If Common.Globals.IfNotDate(ret._ToDate, "X") <> "X" Then
            ' A ToDate of exactly 1/1/1900 counts as no end date even though it is a valid date,
            ' and the fixed end block is written instead.
            If ret._ToDate <> #1/1/1900# Then
                toOK = False
                xmlFilingObj.AddLine("", "", "", True, "TR_TX_NDT", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("M306", "T3SUM", "ToDate", True, "sec_dy", "N", 2, DateAndTime.Day(ret._ToDate), "")
                xmlFilingObj.AddLine("M306", "T3SUM", "ToDate", True, "sec_mo", "N", 2, Month(ret._ToDate), "")
                xmlFilingObj.AddLine("M306", "T3SUM", "ToDate", True, "sec_yr", "N", 4, Year(ret._ToDate), "")
                xmlFilingObj.AddLine("", "", "", True, "/TR_TX_NDT", "", 0, "xxxxx", "")
            End If
        End If
        ' Fixed start date of dy 0, mo 1, yr 2000, written only when no start date came from
        ' T3RET.
        If fromOK Then
            xmlFilingObj.AddLine("", "", "", True, "TR_TX_SDT", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M305", "T3RET", "FromDate", True, "dy", "N", 2, 0, "")
            xmlFilingObj.AddLine("M305", "T3RET", "FromDate", True, "mo", "N", 2, 1, "")
            xmlFilingObj.AddLine("M305", "T3RET", "FromDate", True, "yr", "N", 4, 2000, "")
            xmlFilingObj.AddLine("", "", "", True, "/TR_TX_SDT", "", 0, "xxxxx", "")
        End If
        ' The fixed end block uses the same sec_dy, sec_mo and sec_yr tags as a real one, so on
        ' import it is handled like any other end date.
        If toOK Then
            xmlFilingObj.AddLine("", "", "", True, "TR_TX_NDT", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M306", "T3RET", "ToDate", True, "sec_dy", "N", 2, 0, "")
            xmlFilingObj.AddLine("M306", "T3RET", "ToDate", True, "sec_mo", "N", 2, 1, "")
            xmlFilingObj.AddLine("M306", "T3RET", "ToDate", True, "sec_yr", "N", 4, 2000, "")
            xmlFilingObj.AddLine("", "", "", True, "/TR_TX_NDT", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "T3_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M310", "T3SUM", "CapitalGains", False, "tot_cgamt", "A", 13, summaryRow("CapitalGains"), "")
        xmlFilingObj.AddLine("", "T3SUM", "LumpSumPension", False, "tot_pens_lsp_amt", "A", 13, summaryRow("LumpSumPension"), "")
        xmlFilingObj.AddLine("M311", "T3SUM", "Actual", False, "tot_actl_dvnd_amt", "A", 13, summaryRow("Actual"), "")
        xmlFilingObj.AddLine("M314", "T3SUM", "Actual_E", False, "tot_actl_elg_dvamt", "A", 13, summaryRow("Actual_E"), "")
        xmlFilingObj.AddLine("M316", "T3SUM", "Taxable_E", False, "tot_tx_elg_dvamt", "A", 13, summaryRow("Taxable_E"), "")
        xmlFilingObj.AddLine("M318", "T3SUM", "Credit_E", False, "tot_enhn_dvtc_amt", "A", 13, summaryRow("Credit_E"), "")
        xmlFilingObj.AddLine("", "T3SUM", "ForeignBusIncome", False, "tot_fgn_bus_incamt", "A", 13, summaryRow("ForeignBusIncome"), "")
        xmlFilingObj.AddLine("", "T3SUM", "ForeignNonBusIncome", False, "tot_fgn_nbus_amt", "A", 13, summaryRow("ForeignNonBusIncome"), "")
        xmlFilingObj.AddLine("M317", "T3SUM", "OtherIncome", False, "tot_oth_incamt", "A", 13, summaryRow("OtherIncome"), "")
        xmlFilingObj.AddLine("M312", "T3SUM", "CapitalGains_E", False, "tot_elg_dedn_cgamt", "A", 13, summaryRow("CapitalGains_E"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Pension_E", False, "tot_pens_incamt", "A", 13, summaryRow("Pension_E"), "")
        xmlFilingObj.AddLine("M313", "T3SUM", "Taxable", False, "tot_tx_dvnd_amt", "A", 13, summaryRow("Taxable"), "")
        xmlFilingObj.AddLine("", "T3SUM", "ForeignBusIncomePaid", False, "tot_fgn_bus_tx_amt", "A", 13, summaryRow("ForeignBusIncomeTaxPaid"), "")
        xmlFilingObj.AddLine("", "T3SUM", "ForeignNonBusIncomePaid", False, "tot_fgn_itx_amt", "A", 13, summaryRow("ForeignNonBusIncomeTaxPaid"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Death_E", False, "tot_dth_ben_amt", "A", 13, summaryRow("Death_E"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Pension60_E", False, "tot_pens_trnsf_amt", "A", 13, summaryRow("Pension60_E"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Retiring_E", False, "tot_rtir_alwnc_amt", "A", 13, summaryRow("Retiring_E"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Donations", False, "tot_chrty_dons_amt", "A", 13, summaryRow("Donations"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Insurance", False, "tot_insu_fnd_clamt", "A", 13, summaryRow("Insurance"), "")
        xmlFilingObj.AddLine("", "T3SUM", "XII", False, "tot_XII_2_cr_amt", "A", 13, summaryRow("XII"), "")
        xmlFilingObj.AddLine("M315", "T3SUM", "Credit", False, "tot_dvnd_tx_cr_amt", "A", 13, summaryRow("Credit"), "")
        xmlFilingObj.AddLine("", "T3SUM", "Investment_E", False, "tot_elg_invs_amt", "A", 13, summaryRow("Investmentcosts"), "")
        xmlFilingObj.AddLine("", "T3SUM", "InvestmentTaxCredit", False, "tot_itc_amt", "A", 13, summaryRow("InvestmentTaxCredit"), "")
        xmlFilingObj.AddLine("", "T3SUM", "OtherCredit", False, "totr_cr_amt", "A", 13, summaryRow("OtherCredit"), "")

        xmlFilingObj.AddLine("", "", "", True, "/T3_TAMT", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "/T3Summary", "", 0, "xxxxx", "")

        XMLSlipLine.EndSection()
        ' The closing /T3 tag makes the summary the last record of the return.
        xmlFilingObj.AddLine("", "", "", True, "/T3", "", 0, "xxxxx", "")

    End Sub


    ''' <summary>
    ''' Maps one slip tag to a column and value, appending to SqlColumnsSlip and SqlValuesSlip
    ''' with a trailing comma each. Returns False only for unknown tags.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        ' tempstring1 is set only in the name cases that cut to 30 characters. The other cases
        ' trim inline.
        Dim tempstring1 As String
        ' Every stored tag appends one bracketed column to SqlColumnsSlip and one ConvertData
        ' result to SqlValuesSlip, each followed by a comma, so the two lists stay the same length
        ' and in the same order. For example, snm "  Lee " appends "[LastName1]," and
        ' ConvertData("LastName1", "Lee") & ",". Both lists end with a comma after their last
        ' pair.
        Select Case TagName
            ' Accepted but not stored for slips. The trust account number is stored by
            ' ImportSumXml.
            Case "tr_acct_nbr"
            Case "snm"
                ' Surnames and given names are cut to 30 characters after trimming. Other
                ' fields are stored as trimmed.
                tempstring1 = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[LastName1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName1", tempstring1) & ","
            Case "gvn_nm"
                tempstring1 = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[FirstName1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName1", tempstring1) & ","
            ' Initials are trimmed but not cut, and the export writes them at length 1.
            Case "init"
                MyImportXml.SqlColumnsSlip &= "[Initial1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial1", Trim(elementValue)) & ","
            Case "sec_snm"
                tempstring1 = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[LastName2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName2", tempstring1) & ","
            Case "sec_gvn_nm"
                tempstring1 = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip &= "[FirstName2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName2", tempstring1) & ","
            Case "sec_init"
                MyImportXml.SqlColumnsSlip &= "[Initial2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial2", Trim(elementValue)) & ","
            Case "sin"
                ' The fixed values the export writes for unused identifier elements are
                ' skipped, so only the real identifier is added as [SIN]. The comparison uses
                ' the untrimmed value.
                If elementValue <> "000000000" Then
                    MyImportXml.SqlColumnsSlip &= "[SIN],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
                End If
            ' A slip exported with a business number has sin "000000000" and bnfy_tr_acct_nbr
            ' "T00000000". Both are skipped while bn is stored, so that slip adds exactly one
            ' [SIN].
            Case "bn"
                If elementValue <> "000000000RP0000" Then
                    MyImportXml.SqlColumnsSlip &= "[SIN],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
                End If
            Case "bnfy_tr_acct_nbr"
                If elementValue <> "T00000000" Then
                    MyImportXml.SqlColumnsSlip &= "[SIN],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
                End If
            ' l1_nm and l2_nm are the entity name lines. They go to Name1 and Name2 without the
            ' 30-character cut applied to personal names.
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
            ' The postal code is stored trimmed, as it arrives, and the spaces removed on export
            ' are not put back.
            Case "pstl_cd"
                MyImportXml.SqlColumnsSlip &= "[Postal],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","

            ' The slip's rpt_tcd is stored as SlipStatus, whereas ImportSumXml accepts the
            ' summary's rpt_tcd without storing it.
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip &= "[SlipStatus],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SlipStatus", Trim(elementValue)) & ","
            ' bnfy_cd is stored as RecType, the value the writers trim and use to choose the name
            ' block.
            Case "bnfy_cd"
                MyImportXml.SqlColumnsSlip &= "[RecType],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("RecType", Trim(elementValue)) & ","
            Case "itc_cd"
                MyImportXml.SqlColumnsSlip &= "[ITCCode],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ITCCode", Trim(elementValue)) & ","

            ' Each of the nine fixed amount tags maps to the column the slip writers read for it.
            ' For example, cgamt goes to CapitalGains and enhn_dvtc_amt goes to Credit_E.
            Case "cgamt"
                MyImportXml.SqlColumnsSlip &= "[CapitalGains],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("CapitalGains", Trim(elementValue)) & ","
            Case "actl_dvnd_amt"
                MyImportXml.SqlColumnsSlip &= "[Actual],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Actual", Trim(elementValue)) & ","
            Case "oth_incamt"
                MyImportXml.SqlColumnsSlip &= "[OtherIncome],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherIncome", Trim(elementValue)) & ","
            Case "elg_dedn_cgamt"
                MyImportXml.SqlColumnsSlip &= "[CapitalGains_E],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("CapitalGains_E", Trim(elementValue)) & ","
            Case "tx_dvnd_amt"
                MyImportXml.SqlColumnsSlip &= "[Taxable],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Taxable", Trim(elementValue)) & ","
            Case "dvnd_tx_cr_amt"
                MyImportXml.SqlColumnsSlip &= "[Credit],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Credit", Trim(elementValue)) & ","
            Case "actl_elg_dvamt"
                MyImportXml.SqlColumnsSlip &= "[Actual_E],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Actual_E", Trim(elementValue)) & ","
            Case "tx_elg_dvnd_pamt"
                MyImportXml.SqlColumnsSlip &= "[Taxable_E],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Taxable_E", Trim(elementValue)) & ","
            Case "enhn_dvtc_amt"
                MyImportXml.SqlColumnsSlip &= "[Credit_E],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Credit_E", Trim(elementValue)) & ","
            Case "pens_lsp_amt"
                ' Only six other boxes exist, OtherCode1 to OtherCode6. Once T3OtherBoxCounter
                ' reaches 7, further other-box tags are dropped but still return True. Each
                ' tag fills the next box in arrival order, so box numbers follow tag order
                ' rather than the exported box numbers.
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    ' The code stored is fixed per tag and matches the mapping in MMSUP10 and
                    ' MMSUP11. Here it is "22" for pens_lsp_amt.
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "22") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    ' The counter moves on only after both pairs are appended, so the code and the
                    ' amount of one tag share a box number.
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            ' Each other-box case repeats the pens_lsp_amt steps with its own fixed code. For
            ' example, with the counter at 3, fgn_bus_incamt appends [OtherCode3] with "24" and
            ' [OtherAmount3] with the trimmed value, then moves the counter to 4.
            Case "fgn_bus_incamt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "24") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "fgn_nbus_incamt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "25") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "elg_pens_incamt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "31") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "fgn_bus_tx_amt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "33") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "fgn_tx_amt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "34") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "dth_ben_amt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "35") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "insu_fnd_clamt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "37") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "XII_2_tx_cr_amt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "38") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "invs_cost_examt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "40") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "itc_amt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "41") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "amt_rslt_acb_amt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "42") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "oth_cr_amt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "45") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "pens_trnsf_amt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "46") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            Case "rtir_alwnc_amt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "47") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            ' The sixteen other-box tags here match the sixteen codes the slip writers turn into
            ' element names, one tag per code.
            Case "chrty_dons_amt"
                If MyImportXml.T3OtherBoxCounter < 7 Then
                    MyImportXml.SqlColumnsSlip &= "[OtherCode" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherCode" & MyImportXml.T3OtherBoxCounter, "48") & ","
                    MyImportXml.SqlColumnsSlip &= "[OtherAmount" & MyImportXml.T3OtherBoxCounter & "],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherAmount" & MyImportXml.T3OtherBoxCounter, Trim(elementValue)) & ","
                    MyImportXml.T3OtherBoxCounter += 1
                End If
            ' Unknown tags return False so the caller can tell them apart. Every listed tag
            ' returns True, even one that stores nothing.
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Maps one summary tag. Summary columns go to SqlSummary and trust columns to SqlTrust,
    ''' each as "[Column]=value, ". Returns False only for unknown tags.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        ' tempstring1 to tempstring3 are used only by the cntc_nm case.
        Dim tempstring1 As String
        Dim tempstring2 As String
        Dim tempstring3 As String
        ' The trust name and trustee address tags that MMSUM10 writes, such as l1_nm and
        ' addr_l1_txt, have no case here and return False.
        Select Case TagName
            ' The trustee name element is accepted without storing anything. The trustee name
            ' is taken from cntc_nm instead.
            Case "tre_exctr_admnr_nm"

            ' Report type and contact extension are accepted and ignored.
            Case "rpt_tcd"
                ' GoTo done reaches the same Return True as the empty tre_exctr_admnr_nm case, so
                ' these tags behave exactly like an empty case.
                GoTo done

            Case "cntc_extn_nbr"
                GoTo done

            Case "tr_acct_nbr"
                ' DataTable is set to TrustSetup only around the ConvertData call for this
                ' trust column, then set back to T3Sum. T3Sum is therefore the state between
                ' tags.
                MyImportXml.DataTable = "TrustSetup"
                ' Mid(elementValue, 2) drops the first character, undoing the "T" the export adds, so
                ' "T12345678" is stored as "12345678". The first character is dropped whatever
                ' it is, and an empty value stays empty.
                MyImportXml.SqlTrust &= "[TrustAccountNumber]=" & MyImportXml.ConvertData("TrustAccountNumber", Trim(Mid(elementValue, 2))) & ", "
                MyImportXml.DataTable = "T3Sum"
            Case "cntc_nm"
                'split the name.. Trustee First Name here
                MyImportXml.DataTable = "TrustSetup"
                ' The contact name is split into first and last parts with SplitContactName.
                ' Only the last name is cut to 24 characters.
                tempstring1 = Trim(elementValue)
                ' SplitContactName is called twice on the same trimmed name, once with "F" and
                ' once with "L". The export wrote this name trimmed at length 22.
                tempstring2 = SplitContactName(tempstring1, "F", 999)
                tempstring3 = SplitContactName(tempstring1, "L", 999)
                MyImportXml.SqlTrust &= "[TrusteeFirstName]=" & MyImportXml.ConvertData("TrusteeFirstName", tempstring2) & ", "
                MyImportXml.SqlTrust &= "[TrusteeLastName]=" & MyImportXml.ConvertData("TrusteeLastName", Left(tempstring3, 24)) & ", "
                MyImportXml.DataTable = "T3Sum"
            Case "cntc_area_cd"
                MyImportXml.DataTable = "TrustSetup"
                MyImportXml.SqlTrust &= "[TrusteePhoneAreaCode]=" & MyImportXml.ConvertData("TrusteePhoneAreaCode", Trim(elementValue)) & ", "
                MyImportXml.DataTable = "T3Sum"
            Case "cntc_phn_nbr"
                MyImportXml.DataTable = "TrustSetup"
                MyImportXml.SqlTrust &= "[TrusteePhone]=" & MyImportXml.ConvertData("TrusteePhone", Trim(elementValue)) & ", "
                MyImportXml.DataTable = "T3Sum"
            Case "tx_yr"
                ' Year and Slips belong to the summary, so DataTable is left at T3Sum for them and
                ' the text goes to SqlSummary.
                MyImportXml.SqlSummary &= "[Year]=" & MyImportXml.ConvertData("Year", Trim(elementValue)) & ", "
            Case "slp_cnt"
                MyImportXml.SqlSummary &= "[Slips]=" & MyImportXml.ConvertData("Slips", Trim(elementValue)) & ", "
            ' dy, mo and yr share one DateCounter with sec_dy, sec_mo and sec_yr, and all six
            ' fill the same DayString, MonthString and YearString. A date is built when the
            ' counter reaches 3, whichever part came last. All three start-date parts must
            ' therefore arrive before any end-date part, or the two dates get mixed.
            Case "dy"
                ' DayString keeps the raw value, untrimmed, while the amounts and codes in this
                ' method are trimmed before ConvertData.
                MyImportXml.DayString = elementValue
                MyImportXml.DateCounter += 1
                If MyImportXml.DateCounter = 3 Then
                    MyImportXml.DataTable = "TrustSetup"
                    ' Built as month/day/year, so dy 15, mo 3 and yr 2011 give "3/15/2011".
                    ' DateCounter goes back to 0 so the next three parts form the next date.
                    MyImportXml.SqlTrust &= "[FromDate]=" & MyImportXml.ConvertData("FromDate", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ", "
                    MyImportXml.DateCounter = 0
                    MyImportXml.DataTable = "T3Sum"
                End If
            Case "mo"
                MyImportXml.MonthString = elementValue
                MyImportXml.DateCounter += 1
                If MyImportXml.DateCounter = 3 Then
                    MyImportXml.DataTable = "TrustSetup"
                    MyImportXml.SqlTrust &= "[FromDate]=" & MyImportXml.ConvertData("FromDate", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ", "
                    MyImportXml.DateCounter = 0
                    MyImportXml.DataTable = "T3Sum"
                End If
            Case "yr"
                MyImportXml.YearString = elementValue
                MyImportXml.DateCounter += 1
                If MyImportXml.DateCounter = 3 Then
                    MyImportXml.DataTable = "TrustSetup"
                    MyImportXml.SqlTrust &= "[FromDate]=" & MyImportXml.ConvertData("FromDate", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ", "
                    MyImportXml.DateCounter = 0
                    MyImportXml.DataTable = "T3Sum"
                End If
            ' Counting works as for the start date, but the result is stored in ToDate.
            Case "sec_dy"
                ' In export order TR_TX_SDT comes first, so the counter is back at 0 when sec_dy
                ' arrives. sec_dy, sec_mo and sec_yr then count 1, 2 and 3, and ToDate is built on
                ' sec_yr.
                MyImportXml.DayString = elementValue
                MyImportXml.DateCounter += 1
                If MyImportXml.DateCounter = 3 Then
                    MyImportXml.DataTable = "TrustSetup"
                    MyImportXml.SqlTrust &= "[ToDate]=" & MyImportXml.ConvertData("ToDate", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ", "
                    MyImportXml.DateCounter = 0
                    MyImportXml.DataTable = "T3Sum"
                End If
            Case "sec_mo"
                MyImportXml.MonthString = elementValue
                MyImportXml.DateCounter += 1
                If MyImportXml.DateCounter = 3 Then
                    MyImportXml.DataTable = "TrustSetup"
                    MyImportXml.SqlTrust &= "[ToDate]=" & MyImportXml.ConvertData("ToDate", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ", "
                    MyImportXml.DateCounter = 0
                    MyImportXml.DataTable = "T3Sum"
                End If
            Case "sec_yr"
                MyImportXml.YearString = elementValue
                MyImportXml.DateCounter += 1
                If MyImportXml.DateCounter = 3 Then
                    MyImportXml.DataTable = "TrustSetup"
                    MyImportXml.SqlTrust &= "[ToDate]=" & MyImportXml.ConvertData("ToDate", MyImportXml.MonthString & "/" & MyImportXml.DayString & "/" & MyImportXml.YearString) & ", "
                    MyImportXml.DateCounter = 0
                    MyImportXml.DataTable = "T3Sum"
                End If
            ' Each total tag stores one summary column, trimmed, and touches no trust setup
            ' column, so DataTable stays T3Sum throughout.
            Case "tot_cgamt"
                MyImportXml.SqlSummary &= "[CapitalGains]=" & MyImportXml.ConvertData("CapitalGains", Trim(elementValue)) & ", "
            Case "tot_pens_lsp_amt"
                MyImportXml.SqlSummary &= "[LumpSumPension]=" & MyImportXml.ConvertData("LumpSumPension", Trim(elementValue)) & ", "
            Case "tot_actl_dvnd_amt"
                MyImportXml.SqlSummary &= "[Actual]=" & MyImportXml.ConvertData("Actual", Trim(elementValue)) & ", "
            Case "tot_actl_elg_dvamt"
                MyImportXml.SqlSummary &= "[Actual_E]=" & MyImportXml.ConvertData("Actual_E", Trim(elementValue)) & ", "
            Case "tot_tx_elg_dvamt"
                MyImportXml.SqlSummary &= "[Taxable_E]=" & MyImportXml.ConvertData("Taxable_E", Trim(elementValue)) & ", "
            Case "tot_enhn_dvtc_amt"
                MyImportXml.SqlSummary &= "[Credit_E]=" & MyImportXml.ConvertData("Credit_E", Trim(elementValue)) & ", "

            Case "tot_fgn_bus_incamt"
                MyImportXml.SqlSummary &= "[ForeignBusIncome]=" & MyImportXml.ConvertData("ForeignBusIncome", Trim(elementValue)) & ", "
            Case "tot_fgn_nbus_amt"
                MyImportXml.SqlSummary &= "[ForeignNonBusIncome]=" & MyImportXml.ConvertData("ForeignNonBusIncome", Trim(elementValue)) & ", "
            Case "tot_oth_incamt"
                MyImportXml.SqlSummary &= "[OtherIncome]=" & MyImportXml.ConvertData("OtherIncome", Trim(elementValue)) & ", "
            Case "tot_elg_dedn_cgamt"
                MyImportXml.SqlSummary &= "[CapitalGains_E]=" & MyImportXml.ConvertData("CapitalGains_E", Trim(elementValue)) & ", "
            Case "tot_pens_incamt"
                MyImportXml.SqlSummary &= "[Pension_E]=" & MyImportXml.ConvertData("Pension_E", Trim(elementValue)) & ", "
            Case "tot_tx_dvnd_amt"
                MyImportXml.SqlSummary &= "[Taxable]=" & MyImportXml.ConvertData("Taxable", Trim(elementValue)) & ", "

            Case "tot_fgn_bus_tx_amt"
                MyImportXml.SqlSummary &= "[ForeignBusIncomeTaxPaid]=" & MyImportXml.ConvertData("ForeignBusIncomeTaxPaid", Trim(elementValue)) & ", "
            Case "tot_fgn_itx_amt"
                MyImportXml.SqlSummary &= "[ForeignNonBusIncomeTaxPaid]=" & MyImportXml.ConvertData("ForeignNonBusIncomeTaxPaid", Trim(elementValue)) & ", "
            Case "tot_dth_ben_amt"
                MyImportXml.SqlSummary &= "[Death_E]=" & MyImportXml.ConvertData("Death_E", Trim(elementValue)) & ", "
            Case "tot_pens_trnsf_amt"
                MyImportXml.SqlSummary &= "[Pension60_E]=" & MyImportXml.ConvertData("Pension60_E", Trim(elementValue)) & ", "
            Case "tot_rtir_alwnc_amt"
                MyImportXml.SqlSummary &= "[Retiring_E]=" & MyImportXml.ConvertData("Retiring_E", Trim(elementValue)) & ", "
            Case "tot_chrty_dons_amt"
                MyImportXml.SqlSummary &= "[Donations]=" & MyImportXml.ConvertData("Donations", Trim(elementValue)) & ", "
            Case "tot_insu_fnd_clamt"
                MyImportXml.SqlSummary &= "[Insurance]=" & MyImportXml.ConvertData("Insurance", Trim(elementValue)) & ", "
            Case "tot_XII_2_cr_amt"
                MyImportXml.SqlSummary &= "[XII]=" & MyImportXml.ConvertData("XII", Trim(elementValue)) & ", "
            Case "tot_dvnd_tx_cr_amt"
                MyImportXml.SqlSummary &= "[Credit]=" & MyImportXml.ConvertData("Credit", Trim(elementValue)) & ", "

            Case "tot_elg_invs_amt"
                MyImportXml.SqlSummary &= "[Investment_E]=" & MyImportXml.ConvertData("Investment_E", Trim(elementValue)) & ", "
            Case "tot_itc_amt"
                MyImportXml.SqlSummary &= "[InvestmentTaxCredit]=" & MyImportXml.ConvertData("InvestmentTaxCredit", Trim(elementValue)) & ", "

            Case "totr_cr_amt"
                MyImportXml.SqlSummary &= "[OtherCredit]=" & MyImportXml.ConvertData("OtherCredit", Trim(elementValue)) & ", "
            ' An unknown tag returns False without changing any string, counter or DataTable on
            ' MyImportXml.
            Case Else
                Return False
        End Select
done:
        Return True
    End Function

    ''' <summary>
    ''' Only table TRUSTSETUP with error links TS001 and TS002 is handled. Any other table or
    ''' link does nothing. t3thing must be a TRUSTSETUPSCHEDULE, or CType throws
    ''' InvalidCastException.
    ''' </summary>
    Public Sub DiagnosticsCore(ByVal tablename As String, ByVal forde As Boolean, ByVal t3thing As Object, ByVal errorlink As String, ByVal x As Common.CommonSpace.ControlInfoElement)
        ' tablename and errorlink are matched as exact text, so "TrustSetup" or "ts001" does
        ' nothing. forde, x and errorlink are passed on to DiagnosticTools.doThingy unchanged.
        Select Case tablename
            Case "TRUSTSETUP"
                ' The cast runs only inside the TRUSTSETUP case, so for any other table t3thing is
                ' never cast.
                Dim t3 As TRUSTSETUPSCHEDULE = CType(t3thing, TRUSTSETUPSCHEDULE)
                Select Case errorlink
                    Case "TS001"
                        ' Both checks are Critical and pass the current trustee name value to
                        ' be tested.
                        Call DiagnosticTools.doThingy(forde, x, t3, errorlink, DiagnosticErrorClass.Critical, "T", "TRUSTEELASTNAME", t3._TrusteeLastName, "", Common.Globals.EF("Trustee last name is missing", ""))
                    Case "TS002"
                        ' TS002 passes "TrusteeFirstName" and the trust's first name where TS001
                        ' passes "TRUSTEELASTNAME" and the last name. The remaining arguments are
                        ' the same in both calls.
                        Call DiagnosticTools.doThingy(forde, x, t3, errorlink, DiagnosticErrorClass.Critical, "T", "TrusteeFirstName", t3._TrusteeFirstName, "", Common.Globals.EF("Trustee first name is missing", ""))
                End Select

        End Select


    End Sub

End Class
