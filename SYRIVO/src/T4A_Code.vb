' Builds T4A slip and summary lines for an XML filing, and reads such lines back in during import.
' On export, MMSUP and MMSUM choose a year-specific writer from XMLYEAR. Each writer opens a
' section on XMLSlipLine, appends tag lines and field lines to an XmlFiling in a fixed order, and
' then closes the section. GetPattern and YearFieldName answer per-field lookups keyed by form
' name. ImportSlipXml and ImportSumXml take one parsed element at a time and append SQL column and
' value text to an ImportXml. The summary writer ends with the closing /T4A line, so for one
' return every slip has to be written before the summary.
Imports Common.Globals
''' <summary>
''' Holds only shared and instance methods, with no fields. YearFieldName, ImportSlipXml and
''' ImportSumXml are Shared, while GetPattern and the MMSUP and MMSUM writers need an instance even
''' though they keep no state of their own.
''' </summary>
Public Class T4A_Code

    ''' <summary>
    ''' Returns the column name that holds the tax year for a form, or "" when the form is not
    ''' known. Only formName "T4A" gives "Year", with formType "SLIP" or "SUM". For example ("T4A",
    ''' "SUM") returns "Year", while ("T4ASUM", "SUM") and ("T4A", "OTHER") both return "". Unlike
    ''' GetPattern, this method does not change the case of either argument, so the values are
    ''' matched exactly as passed.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        ' The SLIP and SUM branches are the same today. They are kept apart so that one form type
        ' can map to a different year column without affecting the other.
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "T4A"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case "SUM"
                Select Case formName
                    Case "T4A"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            ' Any formType other than SLIP or SUM falls through to "", whatever the form name is.
            ' Callers therefore need to treat "" as "no year field".
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Maps a field name to the name of a pattern type for the given form, and returns "" when
    ''' either the form or the field is not listed. Both keys are upper-cased before matching, so
    ''' the lookup ignores case. For example, GetPattern("lumpsum", "t4a") returns "decimal9Type_0".
    ''' GetPattern("SIN", "T4ASUM") returns "" because the summary branch only knows SIN1 and SIN2.
    ''' Calling it with a field of Nothing throws, because ToUpper is called on it directly.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim result As String = ""
        ' The field is upper-cased here while the form name goes through UCase in the Select.
        ' Every Case label below is therefore written in upper case, and any new label must be
        ' too, or it will never match.
        field = field.ToUpper
        Select Case UCase(formName)
            Case "T4A"
                Select Case field
                    Case "INITIAL"
                        result = "char1Type_0"
                    Case "FIRSTNAME"
                        result = "char12Type_0"
                    Case "LASTNAME"
                        result = "char20Type_0"
                    Case "ADDRESS1"
                        result = "char30Type_0"
                    Case "ADDRESS2"
                        result = "char30Type_0"
                    Case "CITY"
                        result = "char28Type_0"
                    Case "PROV"
                        result = "provinceStateType_0"
                    Case "COUNTRY"
                        result = "countryType_0"
                    Case "POSTAL"
                        result = "pcType_0"
                    ' The slip SIN maps to "sinType" without the "_0" suffix, while the summary
                    ' SIN1 and SIN2 entries map to "sinType_0". The two strings are returned
                    ' exactly as written, so a caller comparing pattern names sees them as
                    ' different.
                    Case "SIN"
                        result = "sinType"
                    Case "RECBN"
                        result = "bnType_0"
                    Case "RECIPIENTNO"
                        result = "char20Type_0"
                    ' PensionNo uses the same "int7Type_0" pattern as the summary's RegNo1 to
                    ' RegNo3, matching the width of 7 that the writers pass for these numbers.
                    Case "PENSIONNO"
                        result = "int7Type_0"
                    Case "CORPNAME1"
                        result = "char30Type_0"
                    Case "CORPNAME2"
                        result = "char30Type_0"
                    ' Each box-code field maps to a pattern named after itself. These are the only
                    ' slip entries whose result is not a shared char, decimal or int type.
                    Case "BOX16CODE"
                        result = "BOX16CODE_0"
                    Case "BOX18CODE"
                        result = "BOX18CODE_0"
                    Case "BOX24CODE"
                        result = "BOX24CODE_0"
                    Case "BOX26CODE"
                        result = "BOX26CODE_0"
                    Case "BOX27CODE"
                        result = "BOX27CODE_0"
                    Case "BOX28CODE"
                        result = "BOX28CODE_0"
                    Case "BOX32CODE"
                        result = "BOX32CODE_0"
                    Case "BOX40CODE"
                        result = "BOX40CODE_0"
                    ' PENSION is the one slip amount that maps to "decimal7Type_0". Every other
                    ' amount field in this branch maps to "decimal9Type_0".
                    Case "PENSION"
                        result = "decimal7Type_0"
                    Case "SUPER"
                        result = "decimal9Type_0"
                    Case "UNREGPEN"
                        result = "decimal9Type_0"
                    Case "SIPENSION"
                        result = "decimal9Type_0"
                    Case "LUMPSUM"
                        result = "decimal9Type_0"
                    Case "LUMPSUMACC"
                        result = "decimal9Type_0"
                    Case "LUMPSUMSI"
                        result = "decimal9Type_0"
                    Case "LUMPSUMRPP"
                        result = "decimal9Type_0"
                    Case "LUMPSUMDPSP"
                        result = "decimal9Type_0"
                    Case "LUMPSUMNONRES"
                        result = "decimal9Type_0"
                    Case "LUMPSUMUNREG"
                        result = "decimal9Type_0"
                    Case "LUMPSUMNOTRANS"
                        result = "decimal9Type_0"
                    Case "SELF"
                        result = "decimal9Type_0"
                    Case "TAX"
                        result = "decimal9Type_0"
                    Case "ANNUITIES"
                        result = "decimal9Type_0"
                    Case "DPSPANNUITY"
                        result = "decimal9Type_0"
                    Case "IAACANNUITY"
                        result = "decimal9Type_0"
                    Case "RETIRING"
                        result = "decimal9Type_0"
                    Case "RETIRINGSI"
                        result = "decimal9Type_0"
                    Case "RETIRINGNON"
                        result = "decimal9Type_0"
                    Case "RETIRINGNONSI"
                        result = "decimal9Type_0"
                    Case "OTHER"
                        result = "decimal9Type_0"
                    Case "OTHERSI"
                        result = "decimal9Type_0"
                    Case "OTHERDPSP"
                        result = "decimal9Type_0"
                    Case "BOARDSITE"
                        result = "decimal9Type_0"
                    Case "MEDTRAVEL"
                        result = "decimal9Type_0"
                    Case "LOANBENEFIT"
                        result = "decimal9Type_0"
                    Case "MEDBENEFIT"
                        result = "decimal9Type_0"
                    Case "RESEARCH"
                        result = "decimal9Type_0"
                    Case "SCHOLARSHIP"
                        result = "decimal9Type_0"
                    Case "WAGELOSS"
                        result = "decimal9Type_0"
                    Case "DEATHBENEFIT"
                        result = "decimal9Type_0"
                    Case "DISABILITY"
                        result = "decimal9Type_0"
                    Case "GROUPTERMLIFE"
                        result = "decimal9Type_0"
                    Case "VETERANSBENEFIT"
                        result = "decimal9Type_0"
                    Case "TAXDEFPATDIVIDENDS"
                        result = "decimal9Type_0"
                    Case "APPRENTICESHIPINCENTIVE"
                        result = "decimal9Type_0"
                    Case "PATRONAGE"
                        result = "decimal9Type_0"
                    Case "PAST"
                        result = "decimal9Type_0"
                    Case "RPPPRE1990"
                        result = "decimal9Type_0"
                    Case "RESPACCUM"
                        result = "decimal9Type_0"
                    Case "RESPED"
                        result = "decimal9Type_0"
                    Case "CHARITABLE"
                        result = "decimal9Type_0"


                End Select
            ' The summary form is keyed as "T4ASUM" and knows only its registration numbers, its
            ' preparer SINs and its contact fields. Any slip field name looked up under this form
            ' returns "".
            Case "T4ASUM"
                Select Case field
                    Case "REGNO1"
                        result = "int7Type_0"
                    Case "REGNO2"
                        result = "int7Type_0"
                    Case "REGNO3"
                        result = "int7Type_0"
                    Case "SIN1"
                        result = "sinType_0"
                    Case "SIN2"
                        result = "sinType_0"
                    ' The contact name, area code and phone patterns have no "_0" suffix, while
                    ' the extension keeps it. Each string is returned exactly as written.
                    Case "CONTACTNAMETOPRINT"
                        result = "char22Type"
                    Case "CONTACTPHONEAREACODE"
                        result = "numeric3Type"
                    Case "CONTACTPHONE"
                        result = "phoneType"
                    Case "CONTACTPHONEEXT"
                        result = "int5Type_0"
                End Select
        End Select
        ' result starts as "" and is only set by a matching Case. An unknown form, or a known form
        ' with an unknown field, therefore returns "" rather than throwing.
        Return result
    End Function

    ''' <summary>
    ''' Writes one slip by choosing a year-specific writer from XMLYEAR. "10" goes to MMSUP10 and
    ''' "11" goes to MMSUP11. Any other value matches no Case, so nothing is written for the slip
    ''' and no error is raised.
    ''' </summary>
    Public Sub MMSUP(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        Select Case XMLYEAR
            Case "10"
                MMSUP10(xmlFilingObj, slipRow, companyRow)
            Case "11"
                MMSUP11(xmlFilingObj, slipRow, companyRow)
        End Select
    End Sub

    ''' <summary>
    ''' Appends the lines for one T4A slip. slipRow must have every column named below, because the
    ''' DataRow string indexer throws for a missing column, and companyRow must have Name1,
    ''' CompanyNumber and accountno. The lines go in this order: the opening T4ASlip tag, the
    ''' recipient identity (corporate or individual), an optional address group, account and pension
    ''' numbers, the report type, the T4A_AMT group, the OTH_INFO group, and finally the close tags.
    ''' Each opening tag line is matched by a closing line with a leading slash further down.
    ''' Footnote and box-code columns read by ImportSlipXml are not written here.
    ''' </summary>
    Public Sub MMSUP10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        ' Opens the XMLSlipLine section for this slip with the company name and number, the slip's
        ' printed name, the section name "T4ASlip", the SIN text and the slip id. CLng throws if
        ' T4A_ID is DBNull or not numeric, so every slip row needs an id before export. The
        ' matching EndSection call is the last statement of this method.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T4ASlip", IfNull(slipRow("SIN"), ""), CLng(slipRow("T4A_ID")), -1L)
        ' Tag lines pass empty code, table and column, an empty type, a length of 0, True and the
        ' fixed value "xxxxx". Only the tag text changes, and a leading slash marks the closing
        ' line.
        xmlFilingObj.AddLine("", "", "", True, "T4ASlip", "", 0, "xxxxx", "")
        ' A slip is treated as corporate when CorpName1 is non-blank after trimming. A value made
        ' only of spaces therefore gives an individual slip.
        Dim showCorpName As Boolean = False
        If Trim(IfNull(slipRow("CorpName1"), "")) <> "" Then showCorpName = True
        If showCorpName Then
            ' On a corporate slip the sin line always carries the fixed zero-filled value under
            ' code S150, and slipRow("sin") is ignored. The sin and business-number lines come
            ' before the name group here, whereas the individual branch writes the name group
            ' first.
            xmlFilingObj.AddLine("S150", "T4A", "sin", True, "sin", "N", 9, "000000000", "")
            ' The recipient business number is written under S153 with the row's own RecBN when
            ' one is present. When RecBN is blank, the fixed default is written under S152, the
            ' same line the individual branch writes.
            If Trim(IfNull(slipRow("RecBN"), "")) = "" Then
                xmlFilingObj.AddLine("S152", "T4A", "RecBN", True, "rcpnt_bn", "C", 15, "000000000RP0000", "")
            Else
                xmlFilingObj.AddLine("S153", "T4A", "RecBN", True, "rcpnt_bn", "C", 15, slipRow("RecBN"), "")
            End If
            ' The corporate name group holds two name lines. Only the first line carries True, and
            ' the second is written even when CorpName2 is empty.
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_CORP_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S213", "T4A", "CorpName1", True, "l1_nm", "C", 30, slipRow("CorpName1"), "")
            xmlFilingObj.AddLine("S155", "T4A", "CorpName2", False, "l2_nm", "C", 30, slipRow("CorpName2"), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_CORP_NM", "", 0, "xxxxx", "")
        Else
            ' On an individual slip the name group comes first. Only the surname carries True, and
            ' the given name and initial carry False, as the other optional fields do. These three
            ' are the only slip lines that pass a description argument.
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S230", "T4A", "LastName", True, "snm", "C", 20, slipRow("LastName"), "Individual recipient surname")
            xmlFilingObj.AddLine("S231", "T4A", "FirstName", False, "gvn_nm", "C", 12, slipRow("FirstName"), "Individual recipient first name")
            xmlFilingObj.AddLine("S232", "T4A", "Initial", False, "init", "C", 1, slipRow("Initial"), "Individual recipient initial")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")
            ' The SIN line is written in both cases. A blank SIN produces the fixed zero-filled
            ' value under S150, while a filled SIN produces the row value under S151, so the code
            ' shows which source was used.
            If Trim(IfNull(slipRow("sin"), "")) = "" Then
                xmlFilingObj.AddLine("S150", "T4A", "sin", True, "sin", "N", 9, "000000000", "")
            Else
                xmlFilingObj.AddLine("S151", "T4A", "sin", True, "sin", "N", 9, slipRow("sin"), "")
            End If
            ' Individuals always get the fixed default recipient business number under S152,
            ' whatever RecBN holds in the row.
            xmlFilingObj.AddLine("S152", "T4A", "RecBN", True, "rcpnt_bn", "C", 15, "000000000RP0000", "")
        End If
        ' The address group is left out entirely only when all six address fields are blank after
        ' trimming. VB's And does not short-circuit, so all six columns are read on every call,
        ' and each must exist in the row.
        If Trim(IfNull(slipRow("Address1"), "")) = "" And Trim(IfNull(slipRow("Address2"), "")) = "" And Trim(IfNull(slipRow("City"), "")) = "" And Trim(IfNull(slipRow("Prov"), "")) = "" And Trim(IfNull(slipRow("Country"), "")) = "" And Trim(IfNull(slipRow("Postal"), "")) = "" Then

        Else
            ' Once any one address field is filled, all six address lines are written, including
            ' the ones that are blank. The group open and close lines sit inside the same Else
            ' branch so that they always appear together.
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "T4A", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T4A", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S156", "T4A", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S157", "T4A", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("S209", "T4A", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            ' Spaces are removed from the postal code before it is written. For example "A1B 2C3"
            ' becomes "A1B2C3". The IfNull call keeps Replace from being handed a DBNull.
            xmlFilingObj.AddLine("S158", "T4A", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")

        End If
        ' The recipient number and pension number lines pass no code (""), but they still carry
        ' the table and column names.
        xmlFilingObj.AddLine("", "T4A", "RecipientNo", False, "rcpnt_nbr", "C", 20, slipRow("RecipientNo"), "")
        ' The payer account number comes from the company row, not the slip, and passes through
        ' UnFormatSIN before it is written with width 15. Every slip for one company therefore
        ' carries the same value.
        xmlFilingObj.AddLine("S159", "COMPANY", "AccountNo", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("", "T4A", "PensionNo", False, "ppln_dpsp_rgst_nbr", "N", 7, slipRow("PensionNo"), "")
        ' The report type code is copied directly from the slip's SlipStatus column with width 1.
        ' The summary writers instead derive this value from xmlFilingObj.MagDataType.
        ' ImportSlipXml reads rpt_tcd back into SlipStatus.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow("SlipStatus"), "Report Type Code")
        ' T4A_AMT holds six amounts: Super, LumpSum, self, Tax, Annuities and Fees. Every slip
        ' amount in this method uses type "A", width 11 and False.
        xmlFilingObj.AddLine("", "", "", True, "T4A_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S163", "T4A", "Super", False, "pens_spran_amt", "A", 11, slipRow("Super"), "")
        xmlFilingObj.AddLine("S166", "T4A", "LumpSum", False, "lsp_amt", "A", 11, slipRow("LumpSum"), "")
        xmlFilingObj.AddLine("S174", "T4A", "self", False, "self_empl_cmsn_amt", "A", 11, slipRow("self"), "")
        xmlFilingObj.AddLine("S175", "T4A", "Tax", False, "itx_ddct_amt", "A", 11, slipRow("Tax"), "")
        xmlFilingObj.AddLine("S176", "T4A", "Annuities", False, "annty_amt", "A", 11, slipRow("Annuities"), "")
        xmlFilingObj.AddLine("S233", "T4A", "Fees", False, "fee_or_oth_srvc_amt", "A", 11, slipRow("Fees"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4A_AMT", "", 0, "xxxxx", "")
        ' OTH_INFO holds every remaining amount. The lines are in neither code order nor the order
        ' of GetPattern. Moving a line changes where it appears in the output, so new amounts must
        ' go between this tag and its closing line.
        xmlFilingObj.AddLine("", "", "", True, "OTH_INFO", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S179", "T4A", "Retiring", False, "elg_rtir_amt", "A", 11, slipRow("Retiring"), "")
        xmlFilingObj.AddLine("S181", "T4A", "RetiringNon", False, "nelg_rtir_amt", "A", 11, slipRow("RetiringNon"), "")
        xmlFilingObj.AddLine("S183", "T4A", "Other", False, "oth_incamt", "A", 11, slipRow("Other"), "")
        xmlFilingObj.AddLine("S196", "T4A", "Patronage", False, "ptrng_aloc_amt", "A", 11, slipRow("Patronage"), "")
        xmlFilingObj.AddLine("S197", "T4A", "Past", False, "rpp_past_srvc_amt", "A", 11, slipRow("Past"), "")
        ' The PENSION column is written under the tag padj_amt inside OTH_INFO, and ImportSlipXml
        ' maps padj_amt back to PENSION.
        xmlFilingObj.AddLine("S162", "T4A", "PENSION", False, "padj_amt", "A", 11, slipRow("PENSION"), "")
        xmlFilingObj.AddLine("S199", "T4A", "RESPAccum", False, "resp_aip_amt", "A", 11, slipRow("RESPAccum"), "")
        xmlFilingObj.AddLine("S200", "T4A", "RESPEd", False, "resp_educt_ast_amt", "A", 11, slipRow("RESPEd"), "")
        xmlFilingObj.AddLine("S201", "T4A", "Charitable", False, "chrty_dons_amt", "A", 11, slipRow("Charitable"), "")
        xmlFilingObj.AddLine("S171", "T4A", "LumpSumNonRes", False, "nr_lsp_trnsf_amt", "A", 11, slipRow("LumpSumNonRes"), "")
        xmlFilingObj.AddLine("S190", "T4A", "Research", False, "rsch_grnt_amt", "A", 11, slipRow("Research"), "")
        xmlFilingObj.AddLine("S191", "T4A", "Scholarship", False, "brsy_amt", "A", 11, slipRow("Scholarship"), "")
        xmlFilingObj.AddLine("S193", "T4A", "DeathBenefit", False, "dth_ben_amt", "A", 11, slipRow("DeathBenefit"), "")
        xmlFilingObj.AddLine("S192", "T4A", "WageLoss", False, "wag_ls_incamt", "A", 11, slipRow("WageLoss"), "")
        xmlFilingObj.AddLine("S169", "T4A", "LumpSumRPP", False, "lsp_rpp_nelg_amt", "A", 11, slipRow("LumpSumRPP"), "")
        xmlFilingObj.AddLine("S164", "T4A", "UnregPen", False, "nrgst_ppln_amt", "A", 11, slipRow("UnregPen"), "")
        xmlFilingObj.AddLine("S167", "T4A", "LumpSumAcc", False, "pr_71_acr_lsp_amt", "A", 11, slipRow("LumpSumAcc"), "")
        xmlFilingObj.AddLine("S178", "T4A", "IAACAnnuity", False, "inc_avg_annty_amt", "A", 11, slipRow("IAACAnnuity"), "")
        xmlFilingObj.AddLine("S177", "T4A", "DPSPAnnuity", False, "dpsp_ins_pay_amt", "A", 11, slipRow("DPSPAnnuity"), "")
        xmlFilingObj.AddLine("S187", "T4A", "MedTravel", False, "med_trvl_amt", "A", 11, slipRow("MedTravel"), "")
        xmlFilingObj.AddLine("S188", "T4A", "LoanBenefit", False, "loan_ben_amt", "A", 11, slipRow("LoanBenefit"), "")
        xmlFilingObj.AddLine("S189", "T4A", "MedBenefit", False, "med_prem_ben_amt", "A", 11, slipRow("MedBenefit"), "")
        xmlFilingObj.AddLine("S195", "T4A", "GroupTermLife", False, "grp_trm_life_amt", "A", 11, slipRow("GroupTermLife"), "")
        xmlFilingObj.AddLine("S234", "T4A", "RESPPaymentsOther", False, "resp_aip_oth_amt", "A", 11, slipRow("RESPPaymentsOther"), "")
        xmlFilingObj.AddLine("S185", "T4A", "OtherDPSP", False, "ins_rvk_dpsp_amt", "A", 11, slipRow("OtherDPSP"), "")
        xmlFilingObj.AddLine("S186", "T4A", "BoardSite", False, "brd_wrk_site_amt", "A", 11, slipRow("BoardSite"), "")
        xmlFilingObj.AddLine("S194", "T4A", "Disability", False, "dsblt_ben_amt", "A", 11, slipRow("Disability"), "")
        xmlFilingObj.AddLine("S198", "T4A", "RPPPre1990", False, "pr_90_rpp_amt", "A", 11, slipRow("RPPPre1990"), "")
        xmlFilingObj.AddLine("S207", "T4A", "VeteransBenefit", False, "vtrn_ben_amt", "A", 11, slipRow("VeteransBenefit"), "")
        xmlFilingObj.AddLine("S208", "T4A", "TaxDefPatDividends", False, "tx_dfr_ptrng_dvamt", "A", 11, slipRow("TaxDefPatDividends"), "")
        xmlFilingObj.AddLine("S214", "T4A", "ApprenticeshipIncentive", False, "atp_inctv_grnt_amt", "A", 11, slipRow("ApprenticeshipIncentive"), "")
        xmlFilingObj.AddLine("S215", "T4A", "RegisteredDisability", False, "rdsp_amt", "A", 11, slipRow("RegisteredDisability"), "")
        xmlFilingObj.AddLine("S216", "T4A", "WageEarnerProtection", False, "wag_ptct_pgm_amt", "A", 11, slipRow("WageEarnerProtection"), "")
        xmlFilingObj.AddLine("S217", "T4A", "VariablePension", False, "var_pens_ben_amt", "A", 11, slipRow("VariablePension"), "")
        xmlFilingObj.AddLine("S218", "T4A", "TFSATaxAmount", False, "tfsa_tax_amt", "A", 11, slipRow("TFSATaxAmount"), "")
        xmlFilingObj.AddLine("S235", "T4A", "RecipientPaidHealthPlans", False, "rcpnt_pay_prem_phsp_amt", "A", 11, slipRow("RecipientPaidHealthPlans"), "")
        xmlFilingObj.AddLine("S180", "T4A", "RetiringSI", False, "indn_elg_rtir_amt", "A", 11, slipRow("RetiringSI"), "")
        xmlFilingObj.AddLine("S182", "T4A", "RetiringNonSI", False, "indn_nelg_rtir_amt", "A", 11, slipRow("RetiringNonSI"), "")
        xmlFilingObj.AddLine("S184", "T4A", "OtherSI", False, "indn_oth_incamt", "A", 11, slipRow("OtherSI"), "")
        xmlFilingObj.AddLine("S165", "T4A", "SIPension", False, "indn_xmpt_pens_amt", "A", 11, slipRow("SIPension"), "")
        xmlFilingObj.AddLine("S168", "T4A", "LumpSumSI", False, "indn_xmpt_lsp_amt", "A", 11, slipRow("LumpSumSI"), "")
        xmlFilingObj.AddLine("S236", "T4A", "LabourAdjustmentBenefits", False, "lbr_adj_ben_aprpt_act_amt", "A", 11, slipRow("LabourAdjustmentBenefits"), "")
        xmlFilingObj.AddLine("S237", "T4A", "SUBPQualified", False, "subp_qlf_amt", "A", 11, slipRow("SUBPQualified"), "")
        xmlFilingObj.AddLine("S238", "T4A", "CashAward", False, "csh_awrd_pze_payr_amt", "A", 11, slipRow("CashAward"), "")
        xmlFilingObj.AddLine("S239", "T4A", "Bankruptcy", False, "bkcy_sttl_amt", "A", 11, slipRow("Bankruptcy"), "")
        xmlFilingObj.AddLine("S173", "T4A", "LumpSumNoTrans", False, "lsp_nelg_trnsf_amt", "A", 11, slipRow("LumpSumNoTrans"), "")
        xmlFilingObj.AddLine("S170", "T4A", "LumpSumDPSP", False, "lsp_dpsp_nelg_amt", "A", 11, slipRow("LumpSumDPSP"), "")
        xmlFilingObj.AddLine("S172", "T4A", "LumpSumUnreg", False, "lsp_nrgst_pens_amt", "A", 11, slipRow("LumpSumUnreg"), "")
        ' The two closing lines must come in this order, OTH_INFO before T4ASlip, to mirror the
        ' order of the opening lines above.
        xmlFilingObj.AddLine("", "", "", True, "/OTH_INFO", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4ASlip", "", 0, "xxxxx", "")
        ' Closes the XMLSlipLine section opened at the start. Nothing is written after it, so the
        ' slip's lines all fall inside its section.
        XMLSlipLine.EndSection()

    End Sub

    ''' <summary>
    ''' Writes the same lines, with the same codes, widths and order, as MMSUP10, and is reached
    ''' when XMLYEAR is "11". A change meant for both years has to be made in both methods.
    ''' </summary>
    Public Sub MMSUP11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        ' As in MMSUP10, CLng throws on a DBNull or non-numeric T4A_ID. The section opened here is
        ' closed by the EndSection call at the end.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T4ASlip", IfNull(slipRow("SIN"), ""), CLng(slipRow("T4A_ID")), -1L)
        xmlFilingObj.AddLine("", "", "", True, "T4ASlip", "", 0, "xxxxx", "")
        Dim showCorpName As Boolean = False
        If Trim(IfNull(slipRow("CorpName1"), "")) <> "" Then showCorpName = True
        ' The corporate versus individual choice, and the fixed sin and business-number defaults,
        ' follow the same rules as in MMSUP10.
        If showCorpName Then
            xmlFilingObj.AddLine("S150", "T4A", "sin", True, "sin", "N", 9, "000000000", "")
            If Trim(IfNull(slipRow("RecBN"), "")) = "" Then
                xmlFilingObj.AddLine("S152", "T4A", "RecBN", True, "rcpnt_bn", "C", 15, "000000000RP0000", "")
            Else
                xmlFilingObj.AddLine("S153", "T4A", "RecBN", True, "rcpnt_bn", "C", 15, slipRow("RecBN"), "")
            End If
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_CORP_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S213", "T4A", "CorpName1", True, "l1_nm", "C", 30, slipRow("CorpName1"), "")
            xmlFilingObj.AddLine("S155", "T4A", "CorpName2", False, "l2_nm", "C", 30, slipRow("CorpName2"), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_CORP_NM", "", 0, "xxxxx", "")
        Else
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S230", "T4A", "LastName", True, "snm", "C", 20, slipRow("LastName"), "Individual recipient surname")
            xmlFilingObj.AddLine("S231", "T4A", "FirstName", False, "gvn_nm", "C", 12, slipRow("FirstName"), "Individual recipient first name")
            xmlFilingObj.AddLine("S232", "T4A", "Initial", False, "init", "C", 1, slipRow("Initial"), "Individual recipient initial")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")
            If Trim(IfNull(slipRow("sin"), "")) = "" Then
                xmlFilingObj.AddLine("S150", "T4A", "sin", True, "sin", "N", 9, "000000000", "")
            Else
                xmlFilingObj.AddLine("S151", "T4A", "sin", True, "sin", "N", 9, slipRow("sin"), "")
            End If
            xmlFilingObj.AddLine("S152", "T4A", "RecBN", True, "rcpnt_bn", "C", 15, "000000000RP0000", "")
        End If
        ' The address group is skipped only when all six fields are blank, and the postal code
        ' loses its spaces, the same as in MMSUP10.
        If Trim(IfNull(slipRow("Address1"), "")) = "" And Trim(IfNull(slipRow("Address2"), "")) = "" And Trim(IfNull(slipRow("City"), "")) = "" And Trim(IfNull(slipRow("Prov"), "")) = "" And Trim(IfNull(slipRow("Country"), "")) = "" And Trim(IfNull(slipRow("Postal"), "")) = "" Then

        Else
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "T4A", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T4A", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S156", "T4A", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S157", "T4A", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("S209", "T4A", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("S158", "T4A", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")

        End If
        xmlFilingObj.AddLine("", "T4A", "RecipientNo", False, "rcpnt_nbr", "C", 20, slipRow("RecipientNo"), "")
        xmlFilingObj.AddLine("S159", "COMPANY", "AccountNo", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("", "T4A", "PensionNo", False, "ppln_dpsp_rgst_nbr", "N", 7, slipRow("PensionNo"), "")
        ' The report type is copied from SlipStatus here as well, while the summary writers derive
        ' it from MagDataType.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, slipRow("SlipStatus"), "Report Type Code")
        xmlFilingObj.AddLine("", "", "", True, "T4A_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S163", "T4A", "Super", False, "pens_spran_amt", "A", 11, slipRow("Super"), "")
        xmlFilingObj.AddLine("S166", "T4A", "LumpSum", False, "lsp_amt", "A", 11, slipRow("LumpSum"), "")
        xmlFilingObj.AddLine("S174", "T4A", "self", False, "self_empl_cmsn_amt", "A", 11, slipRow("self"), "")
        xmlFilingObj.AddLine("S175", "T4A", "Tax", False, "itx_ddct_amt", "A", 11, slipRow("Tax"), "")
        xmlFilingObj.AddLine("S176", "T4A", "Annuities", False, "annty_amt", "A", 11, slipRow("Annuities"), "")
        xmlFilingObj.AddLine("S233", "T4A", "Fees", False, "fee_or_oth_srvc_amt", "A", 11, slipRow("Fees"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4A_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "OTH_INFO", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("S179", "T4A", "Retiring", False, "elg_rtir_amt", "A", 11, slipRow("Retiring"), "")
        xmlFilingObj.AddLine("S181", "T4A", "RetiringNon", False, "nelg_rtir_amt", "A", 11, slipRow("RetiringNon"), "")
        xmlFilingObj.AddLine("S183", "T4A", "Other", False, "oth_incamt", "A", 11, slipRow("Other"), "")
        xmlFilingObj.AddLine("S196", "T4A", "Patronage", False, "ptrng_aloc_amt", "A", 11, slipRow("Patronage"), "")
        xmlFilingObj.AddLine("S197", "T4A", "Past", False, "rpp_past_srvc_amt", "A", 11, slipRow("Past"), "")
        xmlFilingObj.AddLine("S162", "T4A", "PENSION", False, "padj_amt", "A", 11, slipRow("PENSION"), "")
        xmlFilingObj.AddLine("S199", "T4A", "RESPAccum", False, "resp_aip_amt", "A", 11, slipRow("RESPAccum"), "")
        xmlFilingObj.AddLine("S200", "T4A", "RESPEd", False, "resp_educt_ast_amt", "A", 11, slipRow("RESPEd"), "")
        xmlFilingObj.AddLine("S201", "T4A", "Charitable", False, "chrty_dons_amt", "A", 11, slipRow("Charitable"), "")
        xmlFilingObj.AddLine("S171", "T4A", "LumpSumNonRes", False, "nr_lsp_trnsf_amt", "A", 11, slipRow("LumpSumNonRes"), "")
        xmlFilingObj.AddLine("S190", "T4A", "Research", False, "rsch_grnt_amt", "A", 11, slipRow("Research"), "")
        xmlFilingObj.AddLine("S191", "T4A", "Scholarship", False, "brsy_amt", "A", 11, slipRow("Scholarship"), "")
        xmlFilingObj.AddLine("S193", "T4A", "DeathBenefit", False, "dth_ben_amt", "A", 11, slipRow("DeathBenefit"), "")
        xmlFilingObj.AddLine("S192", "T4A", "WageLoss", False, "wag_ls_incamt", "A", 11, slipRow("WageLoss"), "")
        xmlFilingObj.AddLine("S169", "T4A", "LumpSumRPP", False, "lsp_rpp_nelg_amt", "A", 11, slipRow("LumpSumRPP"), "")
        xmlFilingObj.AddLine("S164", "T4A", "UnregPen", False, "nrgst_ppln_amt", "A", 11, slipRow("UnregPen"), "")
        xmlFilingObj.AddLine("S167", "T4A", "LumpSumAcc", False, "pr_71_acr_lsp_amt", "A", 11, slipRow("LumpSumAcc"), "")
        xmlFilingObj.AddLine("S178", "T4A", "IAACAnnuity", False, "inc_avg_annty_amt", "A", 11, slipRow("IAACAnnuity"), "")
        xmlFilingObj.AddLine("S177", "T4A", "DPSPAnnuity", False, "dpsp_ins_pay_amt", "A", 11, slipRow("DPSPAnnuity"), "")
        xmlFilingObj.AddLine("S187", "T4A", "MedTravel", False, "med_trvl_amt", "A", 11, slipRow("MedTravel"), "")
        xmlFilingObj.AddLine("S188", "T4A", "LoanBenefit", False, "loan_ben_amt", "A", 11, slipRow("LoanBenefit"), "")
        xmlFilingObj.AddLine("S189", "T4A", "MedBenefit", False, "med_prem_ben_amt", "A", 11, slipRow("MedBenefit"), "")
        xmlFilingObj.AddLine("S195", "T4A", "GroupTermLife", False, "grp_trm_life_amt", "A", 11, slipRow("GroupTermLife"), "")
        xmlFilingObj.AddLine("S234", "T4A", "RESPPaymentsOther", False, "resp_aip_oth_amt", "A", 11, slipRow("RESPPaymentsOther"), "")
        xmlFilingObj.AddLine("S185", "T4A", "OtherDPSP", False, "ins_rvk_dpsp_amt", "A", 11, slipRow("OtherDPSP"), "")
        xmlFilingObj.AddLine("S186", "T4A", "BoardSite", False, "brd_wrk_site_amt", "A", 11, slipRow("BoardSite"), "")
        xmlFilingObj.AddLine("S194", "T4A", "Disability", False, "dsblt_ben_amt", "A", 11, slipRow("Disability"), "")
        xmlFilingObj.AddLine("S198", "T4A", "RPPPre1990", False, "pr_90_rpp_amt", "A", 11, slipRow("RPPPre1990"), "")
        xmlFilingObj.AddLine("S207", "T4A", "VeteransBenefit", False, "vtrn_ben_amt", "A", 11, slipRow("VeteransBenefit"), "")
        xmlFilingObj.AddLine("S208", "T4A", "TaxDefPatDividends", False, "tx_dfr_ptrng_dvamt", "A", 11, slipRow("TaxDefPatDividends"), "")
        xmlFilingObj.AddLine("S214", "T4A", "ApprenticeshipIncentive", False, "atp_inctv_grnt_amt", "A", 11, slipRow("ApprenticeshipIncentive"), "")
        xmlFilingObj.AddLine("S215", "T4A", "RegisteredDisability", False, "rdsp_amt", "A", 11, slipRow("RegisteredDisability"), "")
        xmlFilingObj.AddLine("S216", "T4A", "WageEarnerProtection", False, "wag_ptct_pgm_amt", "A", 11, slipRow("WageEarnerProtection"), "")
        xmlFilingObj.AddLine("S217", "T4A", "VariablePension", False, "var_pens_ben_amt", "A", 11, slipRow("VariablePension"), "")
        xmlFilingObj.AddLine("S218", "T4A", "TFSATaxAmount", False, "tfsa_tax_amt", "A", 11, slipRow("TFSATaxAmount"), "")
        xmlFilingObj.AddLine("S235", "T4A", "RecipientPaidHealthPlans", False, "rcpnt_pay_prem_phsp_amt", "A", 11, slipRow("RecipientPaidHealthPlans"), "")
        xmlFilingObj.AddLine("S180", "T4A", "RetiringSI", False, "indn_elg_rtir_amt", "A", 11, slipRow("RetiringSI"), "")
        xmlFilingObj.AddLine("S182", "T4A", "RetiringNonSI", False, "indn_nelg_rtir_amt", "A", 11, slipRow("RetiringNonSI"), "")
        xmlFilingObj.AddLine("S184", "T4A", "OtherSI", False, "indn_oth_incamt", "A", 11, slipRow("OtherSI"), "")
        xmlFilingObj.AddLine("S165", "T4A", "SIPension", False, "indn_xmpt_pens_amt", "A", 11, slipRow("SIPension"), "")
        xmlFilingObj.AddLine("S168", "T4A", "LumpSumSI", False, "indn_xmpt_lsp_amt", "A", 11, slipRow("LumpSumSI"), "")
        xmlFilingObj.AddLine("S236", "T4A", "LabourAdjustmentBenefits", False, "lbr_adj_ben_aprpt_act_amt", "A", 11, slipRow("LabourAdjustmentBenefits"), "")
        xmlFilingObj.AddLine("S237", "T4A", "SUBPQualified", False, "subp_qlf_amt", "A", 11, slipRow("SUBPQualified"), "")
        xmlFilingObj.AddLine("S238", "T4A", "CashAward", False, "csh_awrd_pze_payr_amt", "A", 11, slipRow("CashAward"), "")
        xmlFilingObj.AddLine("S239", "T4A", "Bankruptcy", False, "bkcy_sttl_amt", "A", 11, slipRow("Bankruptcy"), "")
        xmlFilingObj.AddLine("S173", "T4A", "LumpSumNoTrans", False, "lsp_nelg_trnsf_amt", "A", 11, slipRow("LumpSumNoTrans"), "")
        xmlFilingObj.AddLine("S170", "T4A", "LumpSumDPSP", False, "lsp_dpsp_nelg_amt", "A", 11, slipRow("LumpSumDPSP"), "")
        xmlFilingObj.AddLine("S172", "T4A", "LumpSumUnreg", False, "lsp_nrgst_pens_amt", "A", 11, slipRow("LumpSumUnreg"), "")
        xmlFilingObj.AddLine("", "", "", True, "/OTH_INFO", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4ASlip", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()

    End Sub

    ''' <summary>
    ''' Writes the summary by choosing the year writer from XMLYEAR, in the same way MMSUP does. Any
    ''' value other than "10" or "11" writes nothing, and in that case the closing /T4A line is not
    ''' written either.
    ''' </summary>
    Public Sub MMSUM(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        Select Case XMLYEAR
            Case "10"
                MMSUM10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSUM11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub

    ''' <summary>
    ''' Appends the T4A summary for one company. The order is: the account number, the payer name
    ''' group, an optional payer address group, the contact group, the year and slip count, the
    ''' optional registration-number and preparer-SIN groups, the report type and the totals group.
    ''' It then closes the summary section and writes the closing /T4A line. numberOfSlips is
    ''' supplied by the caller and is written as given, without being checked against any slip data.
    ''' </summary>
    Public Sub MMSUM10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' The summary section is opened with an empty recipient name and SIN, since neither
        ' applies at this level. CLng throws on a DBNull or non-numeric T4ASUM_ID.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T4ASummary", "", CLng(summaryRow("T4ASUM_ID")), -1L)
        xmlFilingObj.AddLine("", "", "", True, "T4ASummary", "", 0, "xxxxx", "")
        ' The summary's account number goes through UnFormatSIN in the same way as on each slip,
        ' but under code M100 instead of S159.
        xmlFilingObj.AddLine("M100", "COMPANY", "AccountNo", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "")
        ' The payer name group writes Name1, Name2 and CareOf from the company row, each with
        ' width 30. Only Name1 carries True.
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M101", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M102", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M103", "COMPANY", "CareOf", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx", "")
        ' The payer address group follows the same rule as the slip's recipient address: it is
        ' skipped only when all six company address fields are blank after trimming.
        If Trim(IfNull(companyRow("Address1"), "")) = "" And Trim(IfNull(companyRow("Address2"), "")) = "" And Trim(IfNull(companyRow("City"), "")) = "" And Trim(IfNull(companyRow("Prov"), "")) = "" And Trim(IfNull(companyRow("Country"), "")) = "" And Trim(IfNull(companyRow("Postal"), "")) = "" Then
        Else
            ' These two tag lines pass "COMPANY" as their table argument, while the other tag
            ' lines in this class pass "". Both lines stay inside the Else branch, so they are
            ' written together or not at all.
            xmlFilingObj.AddLine("", "COMPANY", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M104", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M105", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M106", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
            xmlFilingObj.AddLine("M107", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M108", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            ' Spaces are removed from the company postal code in the same way as on slips. For
            ' example "A1B 2C3" is written as "A1B2C3".
            xmlFilingObj.AddLine("M109", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(companyRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "COMPANY", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        End If
        ' The contact group writes four lines from the summary row: name, area code, phone and
        ' extension. The first three carry True.
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        ' The contact name is trimmed and written with width 22. When the field is null, the
        ' IfNull call passes "" to Trim.
        xmlFilingObj.AddLine("M110", "T4ASUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(IfNull(summaryRow("ContactNameToPrint"), "")), "")
        ' The area code goes through FixAreaCode and the phone number goes through FormatPhone8
        ' before writing. Their results are written with widths of 3 and 8.
        xmlFilingObj.AddLine("M111", "T4ASUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M112", "T4ASUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow("ContactPhone")), "")
        ' The extension is read from the column "contactphoneext" in lower case and written
        ' without conversion, with width 5.
        xmlFilingObj.AddLine("M113", "T4ASUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("contactphoneext"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        ' The tax year comes from the summary row's Year column, which is the column YearFieldName
        ' reports for the "T4A" and "SUM" pair.
        xmlFilingObj.AddLine("M114", "T4ASUM", "Year", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        ' Trim turns the integer slip count into text. For example 42 becomes "42", and it is
        ' written with type "N" and width 7.
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, Trim(IfNull(numberOfSlips, "")), "")
        ' The RPP_NBR opening line is written only when the three registration numbers joined
        ' together are non-blank after trimming. For example, with RegNo1 null, RegNo2 "1234567"
        ' and RegNo3 null the joined text is "1234567", so the group is opened.
        If Trim(IfNull(summaryRow("RegNo1"), "") & IfNull(summaryRow("RegNo2"), "") & IfNull(summaryRow("RegNo3"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "RPP_NBR", "", 0, "xxxxx", "")
        End If
        ' The three registration-number lines are written whether or not the group tag was opened,
        ' so they can appear outside RPP_NBR when all three are blank.
        xmlFilingObj.AddLine("M115", "T4ASUM", "RegNo1", False, "rpp_rgst_1_nbr", "N", 7, summaryRow("RegNo1"), "")
        xmlFilingObj.AddLine("M116", "T4ASUM", "RegNo2", False, "rpp_rgst_2_nbr", "N", 7, summaryRow("RegNo2"), "")
        xmlFilingObj.AddLine("M117", "T4ASUM", "RegNo3", False, "rpp_rgst_3_nbr", "N", 7, summaryRow("RegNo3"), "")
        ' This test repeats the opening test word for word, which keeps RPP_NBR opened and closed
        ' together. If either test is changed, the other must be changed to match.
        If Trim(IfNull(summaryRow("RegNo1"), "") & IfNull(summaryRow("RegNo2"), "") & IfNull(summaryRow("RegNo3"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "/RPP_NBR", "", 0, "xxxxx", "")
        End If
        ' PPRTR_SIN uses the same open, write and close pattern as RPP_NBR, based on Sin1 and Sin2
        ' joined together. Both SIN lines are written even when the group tag is not.
        If Trim(IfNull(summaryRow("Sin1"), "") & IfNull(summaryRow("Sin2"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "PPRTR_SIN", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("M118", "T4ASUM", "Sin1", False, "pprtr_1_sin", "N", 9, summaryRow("Sin1"), "")
        xmlFilingObj.AddLine("M119", "T4ASUM", "Sin2", False, "pprtr_2_sin", "N", 9, summaryRow("Sin2"), "")
        If Trim(IfNull(summaryRow("Sin1"), "") & IfNull(summaryRow("Sin2"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "/PPRTR_SIN", "", 0, "xxxxx", "")
        End If
        ' The summary report type is "O" only when MagDataType is exactly "O". Any other value,
        ' such as "A" or "", gives "A".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "Report type code")
        ' Thirteen totals follow, each with type "A", width 13 and False. Their codes skip M127
        ' and M128.
        xmlFilingObj.AddLine("", "", "", True, "T4A_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M120", "T4ASUM", "T4ASuper", False, "tot_pens_spran_amt", "A", 13, summaryRow("T4ASuper"), "")
        xmlFilingObj.AddLine("M121", "T4ASUM", "T4ALumpSum", False, "tot_lsp_amt", "A", 13, summaryRow("T4ALumpSum"), "")
        xmlFilingObj.AddLine("M122", "T4ASUM", "T4ASelf", False, "tot_self_cmsn_amt", "A", 13, summaryRow("T4ASelf"), "")
        xmlFilingObj.AddLine("M123", "T4ASUM", "T4APatronage", False, "tot_ptrng_aloc_amt", "A", 13, summaryRow("T4APatronage"), "")
        xmlFilingObj.AddLine("M124", "T4ASUM", "T4APast", False, "tot_past_srvc_amt", "A", 13, summaryRow("T4APast"), "")
        xmlFilingObj.AddLine("M125", "T4ASUM", "T4AAnnuities", False, "tot_annty_incamt", "A", 13, summaryRow("T4AAnnuities"), "")
        xmlFilingObj.AddLine("M126", "T4ASUM", "T4AOther", False, "totr_incamt", "A", 13, summaryRow("T4AOther"), "")
        xmlFilingObj.AddLine("M129", "T4ASUM", "T4ATax", False, "tot_itx_dedn_amt", "A", 13, summaryRow("T4ATax"), "")
        xmlFilingObj.AddLine("M130", "T4ASUM", "T4APension", False, "tot_padj_amt", "A", 13, summaryRow("T4APension"), "")
        xmlFilingObj.AddLine("M131", "T4ASUM", "T4ARESPAccum", False, "tot_resp_aip_amt", "A", 13, summaryRow("T4ARESPAccum"), "")
        xmlFilingObj.AddLine("M132", "T4ASUM", "T4ARESPEd", False, "tot_resp_amt", "A", 13, summaryRow("T4ARESPEd"), "")
        xmlFilingObj.AddLine("M133", "T4ASUM", "T4AFees", False, "rpt_tot_fee_srvc_amt", "A", 13, summaryRow("T4AFees"), "")
        xmlFilingObj.AddLine("M134", "T4ASUM", "T4AAllOther", False, "rpt_tot_oth_info_amt", "A", 13, summaryRow("T4AAllOther"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4A_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4ASummary", "", 0, "xxxxx", "")
        ' The summary section ends here, before the closing /T4A line, so that line is written
        ' outside any XMLSlipLine section.
        XMLSlipLine.EndSection()
        ' This class writes no matching opening line for /T4A. Any slip written for the same
        ' filing after this call would come after the close.
        xmlFilingObj.AddLine("", "", "", True, "/T4A", "", 0, "xxxxx", "")
    End Sub

    ''' <summary>
    ''' Writes the same lines, in the same order, as MMSUM10 and is reached when XMLYEAR is "11".
    ''' Changes meant for both years need to be made in both methods.
    ''' </summary>
    Public Sub MMSUM11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T4ASummary", "", CLng(summaryRow("T4ASUM_ID")), -1L)
        xmlFilingObj.AddLine("", "", "", True, "T4ASummary", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M100", "COMPANY", "AccountNo", True, "bn", "C", 15, UnFormatSIN(companyRow("accountno")), "")
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M101", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M102", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M103", "COMPANY", "CareOf", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx", "")
        ' The same all-six-blank rule decides whether the payer address group is written.
        If Trim(IfNull(companyRow("Address1"), "")) = "" And Trim(IfNull(companyRow("Address2"), "")) = "" And Trim(IfNull(companyRow("City"), "")) = "" And Trim(IfNull(companyRow("Prov"), "")) = "" And Trim(IfNull(companyRow("Country"), "")) = "" And Trim(IfNull(companyRow("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "COMPANY", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M104", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
            xmlFilingObj.AddLine("M105", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
            xmlFilingObj.AddLine("M106", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "")
            xmlFilingObj.AddLine("M107", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
            xmlFilingObj.AddLine("M108", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
            xmlFilingObj.AddLine("M109", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(IfNull(companyRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "COMPANY", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M110", "T4ASUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(IfNull(summaryRow("ContactNameToPrint"), "")), "")
        xmlFilingObj.AddLine("M111", "T4ASUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M112", "T4ASUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M113", "T4ASUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("contactphoneext"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M114", "T4ASUM", "Year", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, Trim(IfNull(numberOfSlips, "")), "")
        ' The RPP_NBR and PPRTR_SIN groups use the same paired tests as in MMSUM10, and each
        ' opening test must match its closing test.
        If Trim(IfNull(summaryRow("RegNo1"), "") & IfNull(summaryRow("RegNo2"), "") & IfNull(summaryRow("RegNo3"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "RPP_NBR", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("M115", "T4ASUM", "RegNo1", False, "rpp_rgst_1_nbr", "N", 7, summaryRow("RegNo1"), "")
        xmlFilingObj.AddLine("M116", "T4ASUM", "RegNo2", False, "rpp_rgst_2_nbr", "N", 7, summaryRow("RegNo2"), "")
        xmlFilingObj.AddLine("M117", "T4ASUM", "RegNo3", False, "rpp_rgst_3_nbr", "N", 7, summaryRow("RegNo3"), "")
        If Trim(IfNull(summaryRow("RegNo1"), "") & IfNull(summaryRow("RegNo2"), "") & IfNull(summaryRow("RegNo3"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "/RPP_NBR", "", 0, "xxxxx", "")
        End If
        If Trim(IfNull(summaryRow("Sin1"), "") & IfNull(summaryRow("Sin2"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "PPRTR_SIN", "", 0, "xxxxx", "")
        End If
        xmlFilingObj.AddLine("M118", "T4ASUM", "Sin1", False, "pprtr_1_sin", "N", 9, summaryRow("Sin1"), "")
        xmlFilingObj.AddLine("M119", "T4ASUM", "Sin2", False, "pprtr_2_sin", "N", 9, summaryRow("Sin2"), "")
        If Trim(IfNull(summaryRow("Sin1"), "") & IfNull(summaryRow("Sin2"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "/PPRTR_SIN", "", 0, "xxxxx", "")
        End If
        ' The report type again depends only on whether MagDataType equals "O".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"), "Report type code")
        xmlFilingObj.AddLine("", "", "", True, "T4A_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M120", "T4ASUM", "T4ASuper", False, "tot_pens_spran_amt", "A", 13, summaryRow("T4ASuper"), "")
        xmlFilingObj.AddLine("M121", "T4ASUM", "T4ALumpSum", False, "tot_lsp_amt", "A", 13, summaryRow("T4ALumpSum"), "")
        xmlFilingObj.AddLine("M122", "T4ASUM", "T4ASelf", False, "tot_self_cmsn_amt", "A", 13, summaryRow("T4ASelf"), "")
        xmlFilingObj.AddLine("M123", "T4ASUM", "T4APatronage", False, "tot_ptrng_aloc_amt", "A", 13, summaryRow("T4APatronage"), "")
        xmlFilingObj.AddLine("M124", "T4ASUM", "T4APast", False, "tot_past_srvc_amt", "A", 13, summaryRow("T4APast"), "")
        xmlFilingObj.AddLine("M125", "T4ASUM", "T4AAnnuities", False, "tot_annty_incamt", "A", 13, summaryRow("T4AAnnuities"), "")
        xmlFilingObj.AddLine("M126", "T4ASUM", "T4AOther", False, "totr_incamt", "A", 13, summaryRow("T4AOther"), "")
        xmlFilingObj.AddLine("M129", "T4ASUM", "T4ATax", False, "tot_itx_dedn_amt", "A", 13, summaryRow("T4ATax"), "")
        xmlFilingObj.AddLine("M130", "T4ASUM", "T4APension", False, "tot_padj_amt", "A", 13, summaryRow("T4APension"), "")
        xmlFilingObj.AddLine("M131", "T4ASUM", "T4ARESPAccum", False, "tot_resp_aip_amt", "A", 13, summaryRow("T4ARESPAccum"), "")
        xmlFilingObj.AddLine("M132", "T4ASUM", "T4ARESPEd", False, "tot_resp_amt", "A", 13, summaryRow("T4ARESPEd"), "")
        xmlFilingObj.AddLine("M133", "T4ASUM", "T4AFees", False, "rpt_tot_fee_srvc_amt", "A", 13, summaryRow("T4AFees"), "")
        xmlFilingObj.AddLine("M134", "T4ASUM", "T4AAllOther", False, "rpt_tot_oth_info_amt", "A", 13, summaryRow("T4AAllOther"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T4A_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T4ASummary", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()
        ' As in MMSUM10, /T4A is written after EndSection, at the end of the summary.
        xmlFilingObj.AddLine("", "", "", True, "/T4A", "", 0, "xxxxx", "")

    End Sub


    ''' <summary>
    ''' Handles one element read from a slip during import. A known tag appends "[Column]," to
    ''' SqlColumnsSlip and the converted value plus "," to SqlValuesSlip, then the method returns
    ''' True. An unknown tag changes nothing and returns False. Each branch appends to both strings,
    ''' so columns and values stay in the same positions, and any new branch must do the same. A tag
    ''' that appears twice is appended twice. Every append leaves a trailing comma.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        ' strSan holds the trimmed and shortened name for the two name tags only.
        Dim strSan As String
        Select Case TagName
            ' rpt_tcd is read into SlipStatus, the same column MMSUP10 and MMSUP11 write it from.
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip += "[SlipStatus],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SlipStatus", Trim(elementValue)) + ","
            Case "snm"
                ' Surname and given name are trimmed and then cut to their first 30 characters.
                ' For example, a 35-character surname keeps its first 30. Other text tags are
                ' trimmed but not shortened.
                strSan = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip += "[LastName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LastName", strSan) + ","
            Case "gvn_nm"
                strSan = Left(Trim(elementValue), 30)
                MyImportXml.SqlColumnsSlip += "[FirstName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("FirstName", strSan) + ","
            Case "init"
                MyImportXml.SqlColumnsSlip += "[Initial],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Initial", Trim(elementValue)) + ","
            ' The column is named "sIn" here, in both the bracketed column text and the
            ' ConvertData key.
            Case "sin"
                MyImportXml.SqlColumnsSlip += "[sIn],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("sIn", Trim(elementValue)) + ","
            Case "rcpnt_bn"
                MyImportXml.SqlColumnsSlip += "[RecBN],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RecBN", Trim(elementValue)) + ","
            ' In a slip, l1_nm and l2_nm are recipient corporate name lines and go to CorpName1
            ' and CorpName2. ImportSumXml has no case for l1_nm, so the payer name lines written
            ' by the summary return False there.
            Case "l1_nm"
                MyImportXml.SqlColumnsSlip += "[corpname1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("corpname1", Trim(elementValue)) + ","
            Case "l2_nm"
                MyImportXml.SqlColumnsSlip += "[CorpName2],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("CorpName2", Trim(elementValue)) + ","
            Case "addr_l1_txt"
                MyImportXml.SqlColumnsSlip += "[Address1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Address1", Trim(elementValue)) + ","
            Case "addr_l2_txt"
                MyImportXml.SqlColumnsSlip += "[Address2],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Address2", Trim(elementValue)) + ","
            Case "cty_nm"
                MyImportXml.SqlColumnsSlip += "[City],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("City", Trim(elementValue)) + ","
            Case "prov_cd"
                MyImportXml.SqlColumnsSlip += "[Prov],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Prov", Trim(elementValue)) + ","
            Case "cntry_cd"
                MyImportXml.SqlColumnsSlip += "[Country],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Country", Trim(elementValue)) + ","
            Case "pstl_cd"
                MyImportXml.SqlColumnsSlip += "[Postal],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Postal", Trim(elementValue)) + ","
            Case "rcpnt_nbr"
                MyImportXml.SqlColumnsSlip += "[RecipientNo],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RecipientNo", Trim(elementValue)) + ","
            ' bn is accepted and returns True but writes nothing, because the account number
            ' belongs to the company rather than the slip row.
            Case "bn"
                'do nothing
            Case "ppln_dpsp_rgst_nbr"
                MyImportXml.SqlColumnsSlip += "[PensionNo],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("PensionNo", Trim(elementValue)) + ","
            ' FTNT is accepted and returns True without writing anything. Its child tags ftnt_cd
            ' and ftnt_txt are handled separately below.
            Case "FTNT"
                'do nothing
            Case "ftnt_cd"
                MyImportXml.SqlColumnsSlip += "[FNoteCode],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("FNoteCode", Trim(elementValue)) + ","
            Case "ftnt_txt"
                MyImportXml.SqlColumnsSlip += "[FNoteDesc],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("FNoteDesc", Trim(elementValue)) + ","
            ' padj_amt maps back to PENSION, the reverse of the line MMSUP10 writes inside
            ' OTH_INFO.
            Case "padj_amt"
                MyImportXml.SqlColumnsSlip += "[PENSION],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("PENSION", Trim(elementValue)) + ","
            Case "pens_spran_amt"
                MyImportXml.SqlColumnsSlip += "[Super],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Super", Trim(elementValue)) + ","
            Case "nrgst_ppln_amt"
                MyImportXml.SqlColumnsSlip += "[UnregPen],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("UnregPen", Trim(elementValue)) + ","
            Case "indn_xmpt_pens_amt"
                MyImportXml.SqlColumnsSlip += "[SIPension],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SIPension", Trim(elementValue)) + ","
            Case "lsp_amt"
                MyImportXml.SqlColumnsSlip += "[LumpSum],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LumpSum", Trim(elementValue)) + ","
            Case "pr_71_acr_lsp_amt"
                MyImportXml.SqlColumnsSlip += "[LumpSumAcc],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LumpSumAcc", Trim(elementValue)) + ","
            Case "indn_xmpt_lsp_amt"
                MyImportXml.SqlColumnsSlip += "[LumpSumSI],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LumpSumSI", Trim(elementValue)) + ","
            Case "lsp_rpp_nelg_amt"
                MyImportXml.SqlColumnsSlip += "[LumpSumRPP],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LumpSumRPP", Trim(elementValue)) + ","
            Case "lsp_dpsp_nelg_amt"
                MyImportXml.SqlColumnsSlip += "[LumpSumDPSP],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LumpSumDPSP", Trim(elementValue)) + ","
            Case "nr_lsp_trnsf_amt"
                MyImportXml.SqlColumnsSlip += "[LumpSumNonRes],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LumpSumNonRes", Trim(elementValue)) + ","
            Case "lsp_nrgst_pens_amt"
                MyImportXml.SqlColumnsSlip += "[LumpSumUnreg],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LumpSumUnreg", Trim(elementValue)) + ","
            Case "lsp_nelg_trnsf_amt"
                MyImportXml.SqlColumnsSlip += "[LumpSumNoTrans],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LumpSumNoTrans", Trim(elementValue)) + ","
            Case "self_empl_cmsn_amt"
                MyImportXml.SqlColumnsSlip += "[self],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("self", Trim(elementValue)) + ","
            Case "itx_ddct_amt"
                MyImportXml.SqlColumnsSlip += "[Tax],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Tax", Trim(elementValue)) + ","
            Case "annty_amt"
                MyImportXml.SqlColumnsSlip += "[Annuities],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Annuities", Trim(elementValue)) + ","
            Case "dpsp_ins_pay_amt"
                MyImportXml.SqlColumnsSlip += "[DPSPAnnuity],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("DPSPAnnuity", Trim(elementValue)) + ","
            Case "inc_avg_annty_amt"
                MyImportXml.SqlColumnsSlip += "[IAACAnnuity],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("IAACAnnuity", Trim(elementValue)) + ","
            Case "elg_rtir_amt"
                MyImportXml.SqlColumnsSlip += "[Retiring],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Retiring", Trim(elementValue)) + ","
            Case "indn_elg_rtir_amt"
                MyImportXml.SqlColumnsSlip += "[RetiringSI],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RetiringSI", Trim(elementValue)) + ","
            Case "nelg_rtir_amt"
                MyImportXml.SqlColumnsSlip += "[RetiringNon],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RetiringNon", Trim(elementValue)) + ","
            Case "indn_nelg_rtir_amt"
                MyImportXml.SqlColumnsSlip += "[RetiringNonSI],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RetiringNonSI", Trim(elementValue)) + ","
            Case "oth_incamt"
                MyImportXml.SqlColumnsSlip += "[Other],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Other", Trim(elementValue)) + ","
            Case "indn_oth_incamt"
                MyImportXml.SqlColumnsSlip += "[OtherSI],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("OtherSI", Trim(elementValue)) + ","
            Case "ins_rvk_dpsp_amt"
                MyImportXml.SqlColumnsSlip += "[OtherDPSP],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("OtherDPSP", Trim(elementValue)) + ","
            Case "brd_wrk_site_amt"
                MyImportXml.SqlColumnsSlip += "[BoardSite],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("BoardSite", Trim(elementValue)) + ","
            Case "med_trvl_amt"
                MyImportXml.SqlColumnsSlip += "[MedTravel],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("MedTravel", Trim(elementValue)) + ","
            Case "loan_ben_amt"
                MyImportXml.SqlColumnsSlip += "[LoanBenefit],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LoanBenefit", Trim(elementValue)) + ","
            Case "med_prem_ben_amt"
                MyImportXml.SqlColumnsSlip += "[MedBenefit],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("MedBenefit", Trim(elementValue)) + ","
            Case "rsch_grnt_amt"
                MyImportXml.SqlColumnsSlip += "[Research],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Research", Trim(elementValue)) + ","
            Case "brsy_amt"
                MyImportXml.SqlColumnsSlip += "[Scholarship],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Scholarship", Trim(elementValue)) + ","
            Case "wag_ls_incamt"
                MyImportXml.SqlColumnsSlip += "[WageLoss],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("WageLoss", Trim(elementValue)) + ","
            Case "dth_ben_amt"
                MyImportXml.SqlColumnsSlip += "[DeathBenefit],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("DeathBenefit", Trim(elementValue)) + ","
            Case "dsblt_ben_amt"
                MyImportXml.SqlColumnsSlip += "[Disability],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Disability", Trim(elementValue)) + ","
            Case "grp_trm_life_amt"
                MyImportXml.SqlColumnsSlip += "[GroupTermLife],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("GroupTermLife", Trim(elementValue)) + ","
            Case "vtrn_ben_amt"
                MyImportXml.SqlColumnsSlip += "[VeteransBenefit],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("VeteransBenefit", Trim(elementValue)) + ","
            Case "atp_inctv_grnt_amt"
                MyImportXml.SqlColumnsSlip += "[ApprenticeshipIncentive],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("ApprenticeshipIncentive", Trim(elementValue)) + ","
            Case "rdsp_amt"
                MyImportXml.SqlColumnsSlip += "[RegisteredDisability],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RegisteredDisability", Trim(elementValue)) + ","
            Case "wag_ptct_pgm_amt"
                MyImportXml.SqlColumnsSlip += "[WageEarnerProtection],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("WageEarnerProtection", Trim(elementValue)) + ","
            Case "var_pens_ben_amt"
                MyImportXml.SqlColumnsSlip += "[VariablePension],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("VariablePension", Trim(elementValue)) + ","
            Case "tfsa_tax_amt"
                MyImportXml.SqlColumnsSlip += "[TFSATaxAmount],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("TFSATaxAmount", Trim(elementValue)) + ","
            Case "tx_dfr_ptrng_dvamt"
                MyImportXml.SqlColumnsSlip += "[TaxDefPatDividends],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("TaxDefPatDividends", Trim(elementValue)) + ","
            Case "ptrng_aloc_amt"
                MyImportXml.SqlColumnsSlip += "[Patronage],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Patronage", Trim(elementValue)) + ","
            Case "rpp_past_srvc_amt"
                MyImportXml.SqlColumnsSlip += "[Past],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Past", Trim(elementValue)) + ","
            Case "pr_90_rpp_amt"
                MyImportXml.SqlColumnsSlip += "[RPPPre1990],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RPPPre1990", Trim(elementValue)) + ","
            Case "resp_aip_amt"
                MyImportXml.SqlColumnsSlip += "[RESPAccum],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RESPAccum", Trim(elementValue)) + ","
            Case "resp_educt_ast_amt"
                MyImportXml.SqlColumnsSlip += "[RESPEd],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RESPEd", Trim(elementValue)) + ","
            Case "chrty_dons_amt"
                MyImportXml.SqlColumnsSlip += "[Charitable],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Charitable", Trim(elementValue)) + ","

            ' The eight box-code tags map to Box16Code through Box40Code. These are the same
            ' fields GetPattern lists as BOX16CODE and the others.
            Case "pens_spran_cd"
                MyImportXml.SqlColumnsSlip += "[Box16Code],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box16Code", Trim(elementValue)) + ","
            Case "lsp_cd"
                MyImportXml.SqlColumnsSlip += "[Box18Code],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box18Code", Trim(elementValue)) + ","
            Case "annty_cd"
                MyImportXml.SqlColumnsSlip += "[Box24Code],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box24Code", Trim(elementValue)) + ","
            Case "elg_rtir_cd"
                MyImportXml.SqlColumnsSlip += "[Box26Code],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box26Code", Trim(elementValue)) + ","
            Case "nelg_rtir_cd"
                MyImportXml.SqlColumnsSlip += "[Box27Code],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box27Code", Trim(elementValue)) + ","
            Case "oth_inc_cd"
                MyImportXml.SqlColumnsSlip += "[Box28Code],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box28Code", Trim(elementValue)) + ","
            Case "rpp_past_srvc_cd"
                MyImportXml.SqlColumnsSlip += "[Box32Code],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box32Code", Trim(elementValue)) + ","
            Case "resp_aip_cd"
                MyImportXml.SqlColumnsSlip += "[Box40Code],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box40Code", Trim(elementValue)) + ","

            ' Fees is imported here, and the writers emit it inside T4A_AMT.
            Case "fee_or_oth_srvc_amt"
                MyImportXml.SqlColumnsSlip += "[Fees],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Fees", Trim(elementValue)) + ","

            Case "lbr_adj_ben_aprpt_act_amt"
                MyImportXml.SqlColumnsSlip += "[LabourAdjustmentBenefits],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LabourAdjustmentBenefits", Trim(elementValue)) + ","
            Case "subp_qlf_amt"
                MyImportXml.SqlColumnsSlip += "[SUBPQualified],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SUBPQualified", Trim(elementValue)) + ","
            Case "csh_awrd_pze_payr_amt"
                MyImportXml.SqlColumnsSlip += "[CashAward],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("CashAward", Trim(elementValue)) + ","
            Case "bkcy_sttl_amt"
                MyImportXml.SqlColumnsSlip += "[Bankruptcy],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Bankruptcy", Trim(elementValue)) + ","
            Case "resp_aip_oth_amt"
                MyImportXml.SqlColumnsSlip += "[RESPPaymentsOther],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RESPPaymentsOther", Trim(elementValue)) + ","

            Case "rcpnt_pay_prem_phsp_amt"
                MyImportXml.SqlColumnsSlip += "[RecipientPaidHealthPlans],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RecipientPaidHealthPlans", Trim(elementValue)) + ","

            ' Any tag not listed, including every structural tag such as T4ASlip or T4A_AMT,
            ' returns False. In that case both SQL strings are left as they were.
            Case Else
                Return False
        End Select
        ' Reached by every handled tag, including bn and FTNT, which add nothing.
        Return True
    End Function


    ''' <summary>
    ''' Handles one element read from the summary during import. A known tag appends
    ''' "[Column]=value, " text to SqlSummary and returns True, and an unknown tag returns False
    ''' without changing anything. Unlike ImportSlipXml, each value is written next to its column in
    ''' the same string, so there is no separate column list to keep aligned. Every append ends with
    ''' ", ".
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Dim strPre, strSql, ContactFirstName As String
        Dim spaceInName As Integer
        Select Case TagName
            ' The contact name is split at its first space into Contactfirst and Contactlast. The
            ' first part is cut to 8 characters and the rest to 14.
            Case "cntc_nm"
                ContactFirstName = Trim(elementValue)
                ' InStr is 1-based and returns 0 when there is no space, and also when the trimmed
                ' name is empty.
                spaceInName = InStr(ContactFirstName, " ")
                ' Without a space, the whole trimmed name is cut to 8 characters and only
                ' Contactfirst is written. For example "ABCDEFGHIJ" gives "ABCDEFGH". An empty
                ' name writes an empty Contactfirst.
                If spaceInName = 0 Then
                    strPre = "[Contactfirst]"
                    strSql = MyImportXml.ConvertData("Contactfirst", Left(ContactFirstName, 8)) & ", "
                    MyImportXml.SqlSummary += strPre & "=" & strSql
                Else
                    strPre = "[Contactfirst]"
                    ' The first name takes the characters before the space, up to 8. For example,
                    ' with "ABCDEFGHIJ KL MN" the space is at 11, so Left takes Min(10, 8) = 8
                    ' characters and gives "ABCDEFGH".
                    strSql = MyImportXml.ConvertData("Contactfirst", Left(ContactFirstName, Math.Min((spaceInName - 1), 8))) & ", "
                    MyImportXml.SqlSummary += strPre & "=" & strSql
                    strPre = "[Contactlast]"
                    ' The last name is everything after the first space, cut to 14 characters. In
                    ' the same example Mid from position 12 gives "KL MN", which keeps any later
                    ' spaces. The ConvertData key here is "ContactLast" while the column text is
                    ' "[Contactlast]".
                    strSql = MyImportXml.ConvertData("ContactLast", Left(Mid(ContactFirstName, spaceInName + 1), 14)) & ", "
                    MyImportXml.SqlSummary += strPre & "=" & strSql
                End If
            ' The area code and phone number are stored trimmed, with no reverse of the
            ' FixAreaCode and FormatPhone8 steps the writers apply.
            Case "cntc_area_cd"
                strPre = "[ContactPhoneAreaCode]"
                strSql = MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary += strPre & "=" & strSql
            Case "cntc_phn_nbr"
                strPre = "[ContactPhone]"
                strSql = MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary += strPre & "=" & strSql
            ' The extension is trimmed and passed through ImportXml.StripLeadingZeroes before
            ' conversion.
            Case "cntc_extn_nbr"
                strPre = "[contactphoneext]"
                strSql = MyImportXml.ConvertData("Contactphoneext", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary += strPre & "=" & strSql
            ' The registration numbers and the preparer SINs each go to the column of the same
            ' name, with the summary's RegNo and Sin fields taken one tag at a time.
            Case "rpp_rgst_1_nbr"
                strPre = "[RegNo1]"
                strSql = MyImportXml.ConvertData("RegNo1", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary += strPre & "=" & strSql
            Case "rpp_rgst_2_nbr"
                strPre = "[RegNo2]"
                strSql = MyImportXml.ConvertData("RegNo2", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary += strPre & "=" & strSql
            Case "rpp_rgst_3_nbr"
                strPre = "[RegNo3]"
                strSql = MyImportXml.ConvertData("RegNo3", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary += strPre & "=" & strSql
            Case "pprtr_1_sin"
                strPre = "[Sin1]"
                strSql = MyImportXml.ConvertData("Sin1", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary += strPre & "=" & strSql
            Case "pprtr_2_sin"
                strPre = "[Sin2]"
                strSql = MyImportXml.ConvertData("Sin2", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary += strPre & "=" & strSql
            ' The tax year is appended in a single statement, but it follows the same
            ' "[Year]=value, " form as the other cases.
            Case "tx_yr"
                MyImportXml.SqlSummary += "[Year]=" & MyImportXml.ConvertData("Year", Trim(elementValue)) & ", "
            ' rpt_tcd is accepted and returns True but is not stored, unlike in ImportSlipXml,
            ' where it fills SlipStatus.
            Case "rpt_tcd"
                'do nothing
            Case Else
                ' Tags the summary writers emit but this method does not list, such as bn, l1_nm,
                ' slp_cnt and every total like tot_lsp_amt, return False.
                Return False
        End Select
        ' Reached by every handled tag, including rpt_tcd, which adds nothing.
        Return True
    End Function
End Class
