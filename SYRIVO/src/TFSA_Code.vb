''' <summary>
''' Writes TFSA summary and slip data from DataRows into an XmlFiling as nested tagged lines, and
''' maps tag names read back from such XML onto database columns through an ImportXml. MMSum and
''' MMSup each pick a year-specific writer from Common.Globals.XMLYEAR. Each writer brackets its
''' output with XMLSlipLine.StartSection and EndSection and emits opening and closing group tags
''' around its field lines. Slip writes share state through xmlFilingObj.MultiOccuringLastType,
''' which lets several consecutive slip rows add transaction groups to one open TFSA_SLP until a row
''' with RecipientFlag set writes the holder identification and closes it. The private shared tag
''' strings serve as element names on export and as Case keys on import, while GetPattern and
''' YearFieldName give per-field lookup strings by form name.
''' </summary>
Public Class TFSA_Code
    'Tags for magnetic media
    'Sum
    Private Shared BusinessNumber As String = "bn"
    ''' <summary>
    ''' These strings are the element names the summary writers emit. Year, IdentificationNumber and
    ''' the contact fields are also the Case keys in ImportSumXml, so changing one of those alters
    ''' both export and import for that field.
    ''' </summary>
    Private Shared Year As String = "rpt_yr"
    Private Shared IdentificationNumber As String = "tfsa_pln_id"
    Private Shared Slips As String = "slp_cnt"
    Private Shared ContactLast As String = "filr_cntc_snm"
    Private Shared ContactFirst As String = "filr_cntc_gvn_nm"
    Private Shared ContactPhoneAreaCode As String = "cntc_area_cd"
    Private Shared ContactPhone As String = "cntc_phn_nbr"
    Private Shared ContactPhoneExt As String = "cntc_extn_nbr"
    Private Shared ContactEmail As String = "filr_cntc_ema"
    Private Shared TotalContributions As String = "rtot_cnamt"
    Private Shared TotalWithdrawals As String = "rtot_wdamt"
    Private Shared TotalCalendarYear As String = "rtot_cye_fmv_amt"
    Private Shared TotalTransfersOut As String = "rtot_mbk_out_amt"
    Private Shared TotalTransfersIn As String = "rtot_mbk_in_amt"

    'Sup
    Private Shared TransactionDateYear As String = "trans_dt_yr"
    ''' <summary>
    ''' Slip-level element names. The transaction-date parts through WithdrawalOfNonQualified are
    ''' written inside TFSA_TRANS and the rest inside TFSA_IDENT. Year, month and day of each date
    ''' are separate elements, which is why ImportSlipXml assembles dates part by part.
    ''' </summary>
    Private Shared TransactionDateMonth As String = "trans_dt_mo"
    Private Shared TransactionDateDay As String = "trans_dt_dy"
    Private Shared ContributionAmount As String = "cnamt"
    Private Shared WithdrawalAmount As String = "wdamt"
    Private Shared MarriageBreakdownTransferOut As String = "mbk_trnsf_out_amt"
    Private Shared MarriageBreakdownTransferIn As String = "mbk_trnsf_in_amt"
    Private Shared FormerSpouseLastName As String = "frmr_sps_snm"
    Private Shared FormerSpouseFirstName As String = "frmr_sps_gvn_nm"
    Private Shared FormerSpouseSIN As String = "frmr_sps_sin"
    Private Shared AcquisitionOfNonQualified As String = "aqstn_nqlf_fmv_amt"
    Private Shared WithdrawalOfNonQualified As String = "dispn_nqlf_fmv_amt"
    Private Shared ContractNumber As String = "tfsa_ctrct_nbr"
    Private Shared SIN As String = "tfsa_hldr_sin"
    Private Shared LastName As String = "tfsa_hldr_snm"
    Private Shared FirstName As String = "tfsa_hldr_gvn_nm"
    Private Shared Initial As String = "tfsa_hldr_init"
    Private Shared Address1 As String = "tfsa_hldr_addr_l1_txt"
    Private Shared Address2 As String = "tfsa_hldr_addr_l2_txt"
    Private Shared City As String = "tfsa_hldr_cty_nm"
    Private Shared Prov As String = "tfsa_hldr_pvst_cd"
    Private Shared Country As String = "tfsa_hldr_cntry_cd"
    Private Shared Postal As String = "hldr_pstl_zip_cd"
    Private Shared BirthDateYear As String = "tfsa_hldr_brth_dt_yr"
    Private Shared BirthDateMonth As String = "tfsa_hldr_brth_dt_mo"
    Private Shared BirthDateDay As String = "tfsa_hldr_brth_dt_dy"
    Private Shared DeathDateYear As String = "tfsa_hldr_dth_dt_yr"
    Private Shared DeathDateMonth As String = "tfsa_hldr_dth_dt_mo"
    Private Shared DeathDateDay As String = "tfsa_hldr_dth_dt_dy"
    Private Shared FairMarketValueAtDeath As String = "fmv_at_dthamt"
    Private Shared NewAccountThisYear As String = "tfsa_new_ctrct_ind"
    Private Shared AccountClosedThisYear As String = "ctrct_trmnt_ind"
    Private Shared ClosedDateYear As String = "tfsa_trmnt_dt_yr"
    Private Shared ClosedDateMonth As String = "tfsa_trmnt_dt_mo"
    Private Shared ClosedDateDay As String = "tfsa_trmnt_dt_dy"
    Private Shared SuccessorHolder As String = "tfsa_scsr_ind"
    Private Shared DeceasedLastName As String = "dces_tfsa_snm"
    Private Shared DeceasedFirstName As String = "dces_tfsa_gvn_nm"
    Private Shared DeceasedInitial As String = "dces_tfsa_init"
    Private Shared DeceasedSIN As String = "dces_tfsa_sin"
    Private Shared DeceasedDateYear As String = "dces_tfsa_dth_dt_yr"
    Private Shared DeceasedDateMonth As String = "dces_tfsa_dth_dt_mo"
    Private Shared DeceasedDateDay As String = "dces_tfsa_dth_dt_dy"
    Private Shared CalendarYearEndFairMarketValue As String = "cye_fmv_amt"
    Private Shared TotalNumberOfTransaction As String = "stot_trans_cnt"
    Private Shared TotalHolderContributions As String = "stot_cnamt"
    Private Shared TotalHolderWithdrawals As String = "stot_wdamt"
    Private Shared TotalHolderTransferOut As String = "stot_mbk_out_amt"
    Private Shared TotalHolderTransferIn As String = "stot_mbk_in_amt"
    Private Shared SlipStatus As String = "slip_type_code"
    ''' <summary>
    ''' Passed as the second argument to every BuildSqlDateManyTags call in ImportSlipXml. Its value
    ''' 3 matches the three separate year, month and day tags that each imported date arrives in.
    ''' </summary>
    Private Shared DateCounterStop As Int32 = 3

    ''' <summary>
    ''' Shared lookup of the column holding the tax year. Only formName "TFSA" gives "Year", with
    ''' either formType "SLIP" or "SUM". The comparisons are exact and case-sensitive, so "tfsa" or
    ''' "TFSASUM" return "", as does any other formType.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        ' Starts from "" so every path that matches no inner Case still returns an empty string
        ' rather than Nothing.
        YearFieldName = ""
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "TFSA"
                        YearFieldName = "Year"
                End Select
            Case "SUM"
                Select Case formName
                    Case "TFSA"
                        YearFieldName = "Year"
                End Select
            Case Else
                YearFieldName = ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the pattern name for a field on the slip form "TFSA" or the summary form "TFSASUM",
    ''' or "" for any field not listed. Field and form are upper-cased before matching, so
    ''' GetPattern("contributionAmount", "tfsa") gives "decimal11Type". Fields are matched by their
    ''' column names such as "Address1", not by the element strings above.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        GetPattern = ""
        field = field.ToUpper
        ' The form name picks the field set. BusinessNumber and IdentificationNumber appear under
        ' both forms with the same result, so those two give the same pattern whichever form is
        ' passed.
        Select Case UCase(formName)
            Case "TFSA"
                Select Case UCase(field)
                    ' Initial gets a one-character pattern, matching the width 1 used when the
                    ' writers emit it.
                    Case "INITIAL"
                        GetPattern = "char1Type_0"
                    Case "SIN", "FORMERSPOUSESIN", "DECEASEDSIN"
                        GetPattern = "char20Type_0"
                    Case "ADDRESS1"
                        GetPattern = "char30Type"
                    Case "ADDRESS2"
                        GetPattern = "char30Type_0"
                    Case "CITY"
                        GetPattern = "char28Type"
                    Case "PROV"
                        GetPattern = "provinceStateType_0"
                    Case "POSTAL"
                        GetPattern = "pcType_0"
                    ' Only TransactionDate and BirthDate map to dateType. DeathDate, ClosedDate
                    ' and DeceasedDate are not listed and fall through to "".
                    Case "TRANSACTIONDATE"
                        GetPattern = "dateType"
                    Case "BIRTHDATE"
                        GetPattern = "dateType"
                    Case "CONTRIBUTIONAMOUNT", "WITHDRAWALAMOUNT", "MARRIAGEBREAKDOWNTRANSFEROUT", "MARRIAGEBREAKDOWNTRANSFERIN", "ACQUISITIONOFNONQUALIFIED", "WITHDRAWALOFNONQUALIFIED"
                        GetPattern = "decimal11Type"
                    Case "CONTRACTNUMBER"
                        GetPattern = "char30Type"
                    Case "BUSINESSNUMBER"
                        GetPattern = "char15Type"
                    Case "IDENTIFICATIONNUMBER"
                        GetPattern = "char8Type"
                    Case "FAIRMARKETVALUEATDEATH", "CALENDARYEARENDFAIRMARKETVALUE"
                        GetPattern = "decimal11Type"
                    Case "TOTALNUMBEROFTRANSACTION"
                        GetPattern = "int4Type"
                    Case "TOTALHOLDERCONTRIBUTIONS", "TOTALHOLDERWITHDRAWALS", "TOTALHOLDERTRANSFEROUT", "TOTALHOLDERTRANSFERIN"
                        GetPattern = "decimal11Type"
                End Select
            Case "TFSASUM"
                Select Case UCase(field)
                    Case "YEAR"
                        GetPattern = "yearType"
                    Case "BUSINESSNUMBER"
                        GetPattern = "char15Type"
                    Case "IDENTIFICATIONNUMBER"
                        GetPattern = "char8Type"
                    Case "SLIPS"
                        GetPattern = "int7Type"
                    ' Summary totals use decimal15Type while per-holder slip amounts use
                    ' decimal11Type, matching the width 15 versus 11 passed for those fields in
                    ' the writers.
                    Case "TOTALCONTRIBUTIONS", "TOTALWITHDRAWALS", "TOTALCALENDARYEAR", "TOTALTRANSFERSOUT", "TOTALTRANSFERSIN"
                        GetPattern = "decimal15Type"
                    Case "CONTACTFIRST", "CONTACTLAST"
                        GetPattern = "char30Type"
                    Case "CONTACTPHONEAREACODE"
                        GetPattern = "numeric3Type"
                    Case "CONTACTPHONE"
                        GetPattern = "phoneType"
                    Case "CONTACTPHONEEXT"
                        GetPattern = "int5Type_0"
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Entry point for the summary record. Dispatches on Common.Globals.XMLYEAR: "10" and "11"
    ''' choose their writer, and any other value writes nothing and raises no error. A new year
    ''' value therefore needs its own Case here and in MMSup.
    ''' </summary>
    Public Sub MMSum(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Int32)
        Select Case Common.Globals.XMLYEAR
            Case "10"
                MMSum10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSum11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub
    ''' <summary>
    ''' Writes the TFSA_SUMM group in a fixed order: filer identifiers, filer name, optional filer
    ''' address, contact block, then totals. It then ends the section and closes /TFSA. Values come
    ''' from companyRow (AccountNoRZ_TFSA, Name1, Address1 and so on) and from summaryRow (the
    ''' TFSASUM columns).
    ''' </summary>
    Public Sub MMSum10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Int32)
        ' Opens a section keyed by company name and number with the summary id. The recipient and
        ' SIN arguments are empty because a summary has no holder. It must stay paired with the
        ' EndSection call near the end of the method.
        Call XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "TFSASummary", "", summaryRow("TFSASUM_ID"), -1)

        ' A call with three empty strings and only a tag name writes a group marker, and a leading
        ' "/" closes it. Each opening name here therefore needs its matching closing call, as
        ' TFSA_SUMM is closed just before EndSection.
        xmlFilingObj.AddLine("", "", "", True, "TFSA_SUMM")

        ' The business number comes from the company's AccountNoRZ_TFSA column, not from the
        ' summary row, with width 15 to match GetPattern's char15Type.
        xmlFilingObj.AddLine("M001", "COMPANY", "AccountNoRZ_TFSA", True, BusinessNumber, "C", 15, companyRow("AccountNoRZ_TFSA"))
        ' Summary type code: "O" when MagDataType is "O". A MagDataType of "A" or any other text
        ' gives "A".
        xmlFilingObj.AddLine("", "", "", True, "summ_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"))
        xmlFilingObj.AddLine("M003", "TFSASUM", "Year", True, Year, "N", 4, summaryRow("Year"))
        xmlFilingObj.AddLine("M004", "TFSASUM", "IdentificationNumber", True, IdentificationNumber, "C", 8, summaryRow("IdentificationNumber"))
        ' The slip count written under the Slips tag is read from the SlipIdentificationRecords
        ' column of the summary row.
        xmlFilingObj.AddLine("M005", "TFSASUM", "Slips", True, Slips, "N", 7, summaryRow("SlipIdentificationRecords"))

        'Financial Institution Contact Information (Message Level)
        xmlFilingObj.AddLine("", "", "", True, "FLR_NM")
        ' The filer name lines use the literal tags l1_nm to l3_nm. Name1 is flagged True, while
        ' Name2 and CareOf are flagged False.
        xmlFilingObj.AddLine("M011", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"))
        xmlFilingObj.AddLine("M012", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"))
        xmlFilingObj.AddLine("M013", "COMPANY", "CareOf", False, "l3_nm", "C", 30, companyRow("CareOf"))
        xmlFilingObj.AddLine("", "", "", True, "/FLR_NM")
        'Financial Institution Account Address (Message Level)
        If Not (Trim(Common.Globals.IfNull(companyRow("Address1"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Address2"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("City"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Prov"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Country"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "FLR_ADDR")
            xmlFilingObj.AddLine("M014", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"))
            xmlFilingObj.AddLine("M015", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"))
            xmlFilingObj.AddLine("M016", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"))
            xmlFilingObj.AddLine("M017", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"))
            xmlFilingObj.AddLine("M018", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"))
            ' Spaces are removed from the postal code before writing, so "A1B 2C3" becomes
            ' "A1B2C3". A null column becomes an empty value instead of passing DBNull to Replace.
            xmlFilingObj.AddLine("M019", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "", "", True, "/FLR_ADDR")
        End If

        'Summary
        xmlFilingObj.AddLine("", "", "", True, "CNTC")
        ' Only the contact names are null-guarded and trimmed here. The area code and phone number
        ' go through FixAreaCode and FormatPhone8 before being written with widths 3 and 8, while
        ' the extension and email are passed as stored.
        xmlFilingObj.AddLine("M020", "TFSASUM", "ContactLast", True, ContactLast, "C", 30, Trim(Common.Globals.IfNull(summaryRow("ContactLast"), "")))
        xmlFilingObj.AddLine("M021", "TFSASUM", "ContactFirst", False, ContactFirst, "C", 30, Trim(Common.Globals.IfNull(summaryRow("ContactFirst"), "")))
        xmlFilingObj.AddLine("M022", "TFSASUM", "ContactPhoneAreaCode", True, ContactPhoneAreaCode, "N", 3, Common.Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")))
        xmlFilingObj.AddLine("M023", "TFSASUM", "ContactPhone", True, ContactPhone, "C", 8, Common.Globals.FormatPhone8(summaryRow("ContactPhone")))
        xmlFilingObj.AddLine("M024", "TFSASUM", "ContactPhoneExt", False, ContactPhoneExt, "N", 5, summaryRow("ContactPhoneExt"))
        xmlFilingObj.AddLine("M025", "TFSASUM", "ContactEmail", True, ContactEmail, "C", 60, summaryRow("ContactEmail"))
        xmlFilingObj.AddLine("", "", "", True, "/CNTC")

        'TFSAHoldersTotal (SUM)
        xmlFilingObj.AddLine("", "", "", True, "TFSA_TAMT")
        ' All five totals are written unconditionally. This differs from the slip-level holder
        ' totals, which MMSup writes only when one of them is above zero.
        xmlFilingObj.AddLine("M006", "TFSASUM", "TotalContributions", False, TotalContributions, "A", 15, summaryRow("TotalContributions"))
        xmlFilingObj.AddLine("M007", "TFSASUM", "TotalWithdrawals", False, TotalWithdrawals, "A", 15, summaryRow("TotalWithdrawals"))
        xmlFilingObj.AddLine("M008", "TFSASUM", "TotalCalendarYear", False, TotalCalendarYear, "A", 15, summaryRow("TotalCalendarYear"))
        xmlFilingObj.AddLine("M009", "TFSASUM", "TotalTransfersOut", False, TotalTransfersOut, "A", 15, summaryRow("TotalTransfersOut"))
        xmlFilingObj.AddLine("M010", "TFSASUM", "TotalTransfersIn", False, TotalTransfersIn, "A", 15, summaryRow("TotalTransfersIn"))
        xmlFilingObj.AddLine("", "", "", True, "/TFSA_TAMT")
        xmlFilingObj.AddLine("", "", "", True, "/TFSA_SUMM")

        ' Ends the section opened at the top of the method. /TFSA follows it outside that section.
        XMLSlipLine.EndSection()

        ' /TFSA closes the outermost TFSA group, so anything written for this return after MMSum
        ' would land outside that group.
        xmlFilingObj.AddLine("", "", "", True, "/TFSA")

    End Sub
    ''' <summary>
    ''' Writes the same lines, in the same order and from the same columns, as MMSum10, and is
    ''' selected when XMLYEAR is "11". A change to the summary layout has to be made in both methods
    ''' unless one year is meant to differ.
    ''' </summary>
    Public Sub MMSum11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Int32)
        Call XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "TFSASummary", "", summaryRow("TFSASUM_ID"), -1)

        xmlFilingObj.AddLine("", "", "", True, "TFSA_SUMM")

        xmlFilingObj.AddLine("M001", "COMPANY", "AccountNoRZ_TFSA", True, BusinessNumber, "C", 15, companyRow("AccountNoRZ_TFSA"))
        xmlFilingObj.AddLine("", "", "", True, "summ_tcd", "C", 1, IIf(xmlFilingObj.MagDataType = "O", "O", "A"))
        xmlFilingObj.AddLine("M003", "TFSASUM", "Year", True, Year, "N", 4, summaryRow("Year"))
        xmlFilingObj.AddLine("M004", "TFSASUM", "IdentificationNumber", True, IdentificationNumber, "C", 8, summaryRow("IdentificationNumber"))
        xmlFilingObj.AddLine("M005", "TFSASUM", "Slips", True, Slips, "N", 7, summaryRow("SlipIdentificationRecords"))
        xmlFilingObj.AddLine("", "", "", True, "FLR_NM")
        xmlFilingObj.AddLine("M011", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"))
        xmlFilingObj.AddLine("M012", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"))
        xmlFilingObj.AddLine("M013", "COMPANY", "CareOf", False, "l3_nm", "C", 30, companyRow("CareOf"))
        xmlFilingObj.AddLine("", "", "", True, "/FLR_NM")
        'Financial Institution Account Address (Message Level)
        If Not (Trim(Common.Globals.IfNull(companyRow("Address1"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Address2"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("City"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Prov"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Country"), "")) = "" And Trim(Common.Globals.IfNull(companyRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "FLR_ADDR")
            xmlFilingObj.AddLine("M014", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"))
            xmlFilingObj.AddLine("M015", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"))
            xmlFilingObj.AddLine("M016", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"))
            xmlFilingObj.AddLine("M017", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"))
            xmlFilingObj.AddLine("M018", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"))
            xmlFilingObj.AddLine("M019", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "", "", True, "/FLR_ADDR")
        End If

        'Summary
        xmlFilingObj.AddLine("", "", "", True, "CNTC")
        ' Contact names are trimmed, so a name stored with trailing padding, such as "Smith  ", is
        ' written as "Smith".
        xmlFilingObj.AddLine("M020", "TFSASUM", "ContactLast", True, ContactLast, "C", 30, Trim(Common.Globals.IfNull(summaryRow("ContactLast"), "")))
        xmlFilingObj.AddLine("M021", "TFSASUM", "ContactFirst", False, ContactFirst, "C", 30, Trim(Common.Globals.IfNull(summaryRow("ContactFirst"), "")))
        xmlFilingObj.AddLine("M022", "TFSASUM", "ContactPhoneAreaCode", True, ContactPhoneAreaCode, "N", 3, Common.Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")))
        xmlFilingObj.AddLine("M023", "TFSASUM", "ContactPhone", True, ContactPhone, "C", 8, Common.Globals.FormatPhone8(summaryRow("ContactPhone")))
        xmlFilingObj.AddLine("M024", "TFSASUM", "ContactPhoneExt", False, ContactPhoneExt, "N", 5, summaryRow("ContactPhoneExt"))
        xmlFilingObj.AddLine("M025", "TFSASUM", "ContactEmail", True, ContactEmail, "C", 60, summaryRow("ContactEmail"))
        xmlFilingObj.AddLine("", "", "", True, "/CNTC")
        'TFSAHoldersTotal (SUM)
        xmlFilingObj.AddLine("", "", "", True, "TFSA_TAMT")
        xmlFilingObj.AddLine("M006", "TFSASUM", "TotalContributions", False, TotalContributions, "A", 15, summaryRow("TotalContributions"))
        xmlFilingObj.AddLine("M007", "TFSASUM", "TotalWithdrawals", False, TotalWithdrawals, "A", 15, summaryRow("TotalWithdrawals"))
        xmlFilingObj.AddLine("M008", "TFSASUM", "TotalCalendarYear", False, TotalCalendarYear, "A", 15, summaryRow("TotalCalendarYear"))
        xmlFilingObj.AddLine("M009", "TFSASUM", "TotalTransfersOut", False, TotalTransfersOut, "A", 15, summaryRow("TotalTransfersOut"))
        xmlFilingObj.AddLine("M010", "TFSASUM", "TotalTransfersIn", False, TotalTransfersIn, "A", 15, summaryRow("TotalTransfersIn"))
        xmlFilingObj.AddLine("", "", "", True, "/TFSA_TAMT")
        xmlFilingObj.AddLine("", "", "", True, "/TFSA_SUMM")

        XMLSlipLine.EndSection()

        ' As in MMSum10, /TFSA is written after EndSection and closes the outer group.
        xmlFilingObj.AddLine("", "", "", True, "/TFSA")


    End Sub
    ''' <summary>
    ''' Entry point for one slip row. Like MMSum, it dispatches on Common.Globals.XMLYEAR and writes
    ''' nothing for values other than "10" and "11". Callers pass one slipRow at a time, and the
    ''' writers rely on xmlFilingObj.MultiOccuringLastType carrying over between calls to group
    ''' consecutive rows.
    ''' </summary>
    Public Sub MMSup(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal summaryRow As DataRow, ByVal CompanyRow As DataRow)

        Select Case Common.Globals.XMLYEAR
            Case "10"
                MMSup10(xmlFilingObj, slipRow, summaryRow, CompanyRow)
            Case "11"
                MMSup11(xmlFilingObj, slipRow, summaryRow, CompanyRow)
        End Select
    End Sub
    ''' <summary>
    ''' Writes one slip row as an optional TFSA_TRANS group and, when RecipientFlag is set, the
    ''' TFSA_IDENT group and the close of the slip. Take rows A (RecipientFlag False), B (True) and
    ''' C in that order. A opens TFSA_SLP and adds a transaction. B adds a transaction, the
    ''' identification and /TFSA_SLP. C opens a new slip.
    ''' </summary>
    Public Sub MMSup10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal summaryRow As DataRow, ByVal CompanyRow As DataRow)
        ' The section carries the holder name to print and the SIN for this slip, with a null SIN
        ' passed as "". It is paired with the EndSection at the end, which runs whether or not
        ' this row closed the slip.
        Call XMLSlipLine.StartSection(CompanyRow("Name1"), CompanyRow("CompanyNumber"), slipRow("Name1ToPrint"), "TFSASlip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("TFSA_ID"), -1)

        ' TFSA_SLP is opened only when the previous slip call did not leave the marker
        ' "TFSA_TRANS", that is, at the first row or after a row that closed its slip.
        ' MultiOccuringLastType must already hold a string before the first call, since Contains
        ' is called on it directly.
        If Not xmlFilingObj.MultiOccuringLastType.Contains("TFSA_TRANS") Then xmlFilingObj.AddLine("", "", "", True, "TFSA_SLP")
        'If we do have transactions...
        If Not slipRow("IdentInactive") Then

            'Transactions 
            xmlFilingObj.AddLine("", "", "", True, "TFSA_TRANS")
            ' The transaction date is written through BuildDateAfterValidation as the TRANS_DT
            ' group, from the TransactionDate column, using the separate year, month and day
            ' element names.
            xmlFilingObj.BuildDateAfterValidation("TRANS_DT", slipRow, "S009", "TFSA", "TransactionDate", True, TransactionDateYear, TransactionDateMonth, TransactionDateDay, True, True)
            xmlFilingObj.AddLine("S012", "TFSA", "ContributionAmount", False, ContributionAmount, "A", 11, slipRow("ContributionAmount"))
            xmlFilingObj.AddLine("S013", "TFSA", "WithdrawalAmount", False, WithdrawalAmount, "A", 11, slipRow("WithdrawalAmount"))
            xmlFilingObj.AddLine("S014", "TFSA", "MarriageBreakdownTransferOut", False, MarriageBreakdownTransferOut, "A", 11, slipRow("MarriageBreakdownTransferOut"))
            xmlFilingObj.AddLine("S015", "TFSA", "MarriageBreakdownTransferIn", False, MarriageBreakdownTransferIn, "A", 11, slipRow("MarriageBreakdownTransferIn"))
            ' The former spouse name group is written only when last and first name together are
            ' non-blank after trimming. For example, a null last name and a first name of " " trim
            ' to "" and skip the group. The former spouse SIN below is written either way.
            If Not (Trim(Common.Globals.IfNull(slipRow("FormerSpouseLastName"), "") & Common.Globals.IfNull(slipRow("FormerSpouseFirstName"), "")) = "") Then
                ' Former Spouse Name - Group
                xmlFilingObj.AddLine("", "", "", True, "FRMR_SPS_NM")
                xmlFilingObj.AddLine("S016", "TFSA", "FormerSpouseLastName", False, FormerSpouseLastName, "C", 30, slipRow("FormerSpouseLastName"))
                xmlFilingObj.AddLine("S017", "TFSA", "FormerSpouseFirstName", False, FormerSpouseFirstName, "C", 30, slipRow("FormerSpouseFirstName"))
                xmlFilingObj.AddLine("", "", "", True, "/FRMR_SPS_NM")
            End If
            xmlFilingObj.AddLine("S018", "TFSA", "FormerSpouseSIN", False, FormerSpouseSIN, "C", 9, slipRow("FormerSpouseSIN"))
            xmlFilingObj.AddLine("S019", "TFSA", "AcquisitionOfNonQualified", False, AcquisitionOfNonQualified, "A", 11, slipRow("AcquisitionOfNonQualified"))
            xmlFilingObj.AddLine("S020", "TFSA", "WithdrawalOfNonQualified", False, WithdrawalOfNonQualified, "A", 11, slipRow("WithdrawalOfNonQualified"))
            xmlFilingObj.AddLine("", "", "", True, "/TFSA_TRANS")
        End If
        ' Set after every slip row, even when IdentInactive skipped the transactions, so the next
        ' call sees that a slip is still open. If RecipientFlag is set below, this value is
        ' overwritten with TFSA_IDENT before the method returns.
        xmlFilingObj.MultiOccuringLastType = "TFSA_TRANS"

        ' RecipientFlag decides whether this row closes the slip: TFSA_IDENT and /TFSA_SLP are
        ' written only then. Like IdentInactive, it is read directly as a Boolean.
        If slipRow("RecipientFlag") Then
            'if anyting beyond this point is matched to an existing record we will make the whole group an import
            xmlFilingObj.AddLine("", "", "", True, "TFSA_IDENT")
            ' Each identification group repeats the company business number and the summary
            ' identification number, the same values MMSum writes into TFSA_SUMM.
            xmlFilingObj.AddLine("M001", "COMPANY", "AccountNoRZ_TFSA", True, BusinessNumber, "C", 15, CompanyRow("AccountNoRZ_TFSA"))
            xmlFilingObj.AddLine("M004", "TFSASUM", "IdentificationNumber", True, IdentificationNumber, "C", 8, summaryRow("IdentificationNumber"))
            xmlFilingObj.AddLine("S021", "TFSA", "ContractNumber", True, ContractNumber, "C", 30, slipRow("ContractNumber"))
            xmlFilingObj.AddLine("S002", "TFSA", "SIN", True, SIN, "C", 9, slipRow("SIN"))
            xmlFilingObj.AddLine("", "", "", True, "HLDR_NM")
            xmlFilingObj.AddLine("S001", "TFSA", "LastName", True, LastName, "C", 30, slipRow("LastName"))
            xmlFilingObj.AddLine("S046", "TFSA", "FirstName", True, FirstName, "C", 30, slipRow("FirstName"))
            xmlFilingObj.AddLine("S047", "TFSA", "Initial", False, Initial, "C", 1, slipRow("Initial"))
            xmlFilingObj.AddLine("", "", "", True, "/HLDR_NM")
            xmlFilingObj.AddLine("", "", "", True, "HLDR_ADDR")
            xmlFilingObj.AddLine("S003", "TFSA", "Address1", True, Address1, "C", 30, slipRow("Address1"))
            xmlFilingObj.AddLine("S004", "TFSA", "Address2", False, Address2, "C", 30, slipRow("Address2"))
            xmlFilingObj.AddLine("S005", "TFSA", "City", True, City, "C", 28, slipRow("City"))
            xmlFilingObj.AddLine("S006", "TFSA", "Prov", True, Prov, "C", 2, slipRow("Prov"))
            xmlFilingObj.AddLine("S007", "TFSA", "Country", False, Country, "C", 3, slipRow("Country"))
            ' The holder postal code loses its spaces the same way the company postal code does in
            ' MMSum.
            xmlFilingObj.AddLine("S008", "TFSA", "Postal", True, Postal, "C", 10, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "", "", True, "/HLDR_ADDR")
            ' The birth date is passed with the sixth argument True and the death date with False,
            ' the same flag position AddLine uses. The lines below that depend on death are gated
            ' separately by Common.Globals.IsValidDate on the DeathDate column.
            xmlFilingObj.BuildDateAfterValidation("TFSA_HLDR_BRTH_DT", slipRow, "S024", "TFSA", "BirthDate", True, BirthDateYear, BirthDateMonth, BirthDateDay, True, True)
            xmlFilingObj.BuildDateAfterValidation("TFSA_HLDR_DTH_DT", slipRow, "S025", "TFSA", "DeathDate", False, DeathDateYear, DeathDateMonth, DeathDateDay, True, True)
            ' VB's And evaluates both sides, so SuccessorHolder is read even when DeathDate is not
            ' a valid date.
            If (Common.Globals.IsValidDate(slipRow("DeathDate")) And slipRow("SuccessorHolder")) Then
                'Sec 11.1.3 only needed it the SuccessorHolder = True and IsValidDate(DeathDate)
                xmlFilingObj.AddLine("S030", "TFSA", "FairMarketValueAtDeath", False, FairMarketValueAtDeath, "A", 11, slipRow("FairMarketValueAtDeath"))
            End If
            ' The new-account and account-closed indicators are written for every identification
            ' group, as "Y" when the column is True and "N" otherwise. The column-name argument is
            ' empty for these lines.
            If slipRow("NewAccountThisYear") Then
                xmlFilingObj.AddLine("S031", "TFSA", "", False, NewAccountThisYear, "C", 1, "Y")
            Else
                xmlFilingObj.AddLine("S031", "TFSA", "", False, NewAccountThisYear, "C", 1, "N")
            End If
            If slipRow("AccountClosedThisYear") Then
                xmlFilingObj.AddLine("S032", "TFSA", "", False, AccountClosedThisYear, "C", 1, "Y")
            Else
                xmlFilingObj.AddLine("S032", "TFSA", "", False, AccountClosedThisYear, "C", 1, "N")
            End If
            ' The closing date group is written only for accounts closed this year. A row with
            ' AccountClosedThisYear False writes no termination date at all.
            If slipRow("AccountClosedThisYear") Then xmlFilingObj.BuildDateAfterValidation("TFSA_TRMNT_DT", slipRow, "S033", "TFSA", "ClosedDate", False, ClosedDateYear, ClosedDateMonth, ClosedDateDay, True, True)

            ' The successor indicator and the deceased holder details appear only when the
            ' holder's DeathDate is a valid date. With a valid date and SuccessorHolder False,
            ' only S036 "N" is written. With True, "Y" is followed by the deceased name group, SIN
            ' and date.
            If Common.Globals.IsValidDate(slipRow("DeathDate")) Then
                If slipRow("SuccessorHolder") Then
                    xmlFilingObj.AddLine("S036", "TFSA", "", False, SuccessorHolder, "C", 1, "Y")
                Else
                    xmlFilingObj.AddLine("S036", "TFSA", "", False, SuccessorHolder, "C", 1, "N")

                End If
                'sec 11.1.6 is required only if SuccessorHolder = true and IsValiDate(DeathDate)
                If slipRow("SuccessorHolder") Then
                    ' The deceased name group is written only when first name, last name and
                    ' initial together are non-blank after trimming. The deceased SIN and date
                    ' below are written whenever SuccessorHolder is True, even if the name group
                    ' was skipped.
                    If Not (Trim(Common.Globals.IfNull(slipRow("DeceasedFirstName"), "") & Common.Globals.IfNull(slipRow("DeceasedLastName"), "") & Common.Globals.IfNull(slipRow("DeceasedInitial"), "")) = "") Then
                        xmlFilingObj.AddLine("", "", "", True, "DCES_TFSA_NM")
                        xmlFilingObj.AddLine("S050", "TFSA", "DeceasedLastName", False, DeceasedLastName, "C", 30, slipRow("DeceasedLastName"))
                        xmlFilingObj.AddLine("S051", "TFSA", "DeceasedFirstName", False, DeceasedFirstName, "C", 30, slipRow("DeceasedFirstName"))
                        xmlFilingObj.AddLine("S052", "TFSA", "DeceasedInitial", False, DeceasedInitial, "C", 1, slipRow("DeceasedInitial"))
                        xmlFilingObj.AddLine("", "", "", True, "/DCES_TFSA_NM")
                    End If
                    xmlFilingObj.AddLine("S049", "TFSA", "DeceasedSIN", False, DeceasedSIN, "C", 9, slipRow("DeceasedSIN"))
                    ' The deceased date goes through the same date builder as the other dates,
                    ' with the flag False, into the DCES_TFSA_DTH_DT group.
                    xmlFilingObj.BuildDateAfterValidation("DCES_TFSA_DTH_DT", slipRow, "S037", "TFSA", "DeceasedDate", False, DeceasedDateYear, DeceasedDateMonth, DeceasedDateDay, True, True)
                End If
            End If
            ' The year-end fair market value and the transaction count are written for every
            ' identification group, regardless of death, closure or successor status.
            xmlFilingObj.AddLine("S040", "TFSA", "CalendarYearEndFairMarketValue", True, CalendarYearEndFairMarketValue, "A", 11, slipRow("CalendarYearEndFairMarketValue"))
            xmlFilingObj.AddLine("S041", "TFSA", "TotalNumberOfTransaction", True, TotalNumberOfTransaction, "C", 4, slipRow("TotalNumberOfTransaction"))
            ' The holder totals group is written when any of the four totals is above zero, with
            ' nulls treated as 0. For example, contributions null, withdrawals 0, transfers out 0
            ' and transfers in 250 writes the group with all four lines. All zero, all null or
            ' only negative totals skip it.
            If Common.Globals.IfNull(slipRow("TotalHolderContributions"), 0) > 0 Or Common.Globals.IfNull(slipRow("TotalHolderWithdrawals"), 0) > 0 Or Common.Globals.IfNull(slipRow("TotalHolderTransferOut"), 0) > 0 Or Common.Globals.IfNull(slipRow("TotalHolderTransferIn"), 0) > 0 Then
                xmlFilingObj.AddLine("", "", "", True, "TFSA_HLDR_TAMT")
                xmlFilingObj.AddLine("S042", "TFSA", "TotalHolderContributions", False, TotalHolderContributions, "A", 11, slipRow("TotalHolderContributions"))
                xmlFilingObj.AddLine("S043", "TFSA", "TotalHolderWithdrawals", False, TotalHolderWithdrawals, "A", 11, slipRow("TotalHolderWithdrawals"))
                xmlFilingObj.AddLine("S044", "TFSA", "TotalHolderTransferOut", False, TotalHolderTransferOut, "A", 11, slipRow("TotalHolderTransferOut"))
                xmlFilingObj.AddLine("S045", "TFSA", "TotalHolderTransferIn", False, TotalHolderTransferIn, "A", 11, slipRow("TotalHolderTransferIn"))
                xmlFilingObj.AddLine("", "", "", True, "/TFSA_HLDR_TAMT")

            End If
            ' The slip status is upper-cased before writing, so a stored "o" is written as "O".
            ' This line and its match in MMSup11 are the only calls that pass the extra
            ' description argument.
            xmlFilingObj.AddLine("S048", "TFSA", "SlipStatus", True, SlipStatus, "C", 1, UCase(slipRow("SlipStatus")), "Report type code")
            xmlFilingObj.AddLine("", "", "", True, "/TFSA_IDENT")
            ' Marking TFSA_IDENT tells the next slip call that no slip is open, so that call
            ' starts a new TFSA_SLP.
            xmlFilingObj.MultiOccuringLastType = "TFSA_IDENT"
            xmlFilingObj.AddLine("", "", "", True, "/TFSA_SLP")
        End If


        ' EndSection runs for every row, including rows that left TFSA_SLP open for the next one.
        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Uses the same slip layout and grouping as MMSup10 and is selected when XMLYEAR is "11". The
    ''' only difference in what is written is the fair market value at death, which here goes out
    ''' when SuccessorHolder is False rather than True.
    ''' </summary>
    Public Sub MMSup11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal summaryRow As DataRow, ByVal CompanyRow As DataRow)
        Call XMLSlipLine.StartSection(CompanyRow("Name1"), CompanyRow("CompanyNumber"), slipRow("Name1ToPrint"), "TFSASlip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("TFSA_ID"), -1)

        ' Same open-slip test as MMSup10, sharing MultiOccuringLastType across calls whichever
        ' year writer handled the previous row.
        If Not xmlFilingObj.MultiOccuringLastType.Contains("TFSA_TRANS") Then xmlFilingObj.AddLine("", "", "", True, "TFSA_SLP")
        'If we do have transactions...
        If Not slipRow("IdentInactive") Then

            'Transactions 
            xmlFilingObj.AddLine("", "", "", True, "TFSA_TRANS")
            xmlFilingObj.BuildDateAfterValidation("TRANS_DT", slipRow, "S009", "TFSA", "TransactionDate", True, TransactionDateYear, TransactionDateMonth, TransactionDateDay, True, True)
            xmlFilingObj.AddLine("S012", "TFSA", "ContributionAmount", False, ContributionAmount, "A", 11, slipRow("ContributionAmount"))
            xmlFilingObj.AddLine("S013", "TFSA", "WithdrawalAmount", False, WithdrawalAmount, "A", 11, slipRow("WithdrawalAmount"))
            xmlFilingObj.AddLine("S014", "TFSA", "MarriageBreakdownTransferOut", False, MarriageBreakdownTransferOut, "A", 11, slipRow("MarriageBreakdownTransferOut"))
            xmlFilingObj.AddLine("S015", "TFSA", "MarriageBreakdownTransferIn", False, MarriageBreakdownTransferIn, "A", 11, slipRow("MarriageBreakdownTransferIn"))
            ' Same non-blank test on the concatenated former spouse names as MMSup10. The SIN
            ' after the group is written unconditionally.
            If Not (Trim(Common.Globals.IfNull(slipRow("FormerSpouseLastName"), "") & Common.Globals.IfNull(slipRow("FormerSpouseFirstName"), "")) = "") Then
                ' Former Spouse Name - Group
                xmlFilingObj.AddLine("", "", "", True, "FRMR_SPS_NM")
                xmlFilingObj.AddLine("S016", "TFSA", "FormerSpouseLastName", False, FormerSpouseLastName, "C", 30, slipRow("FormerSpouseLastName"))
                xmlFilingObj.AddLine("S017", "TFSA", "FormerSpouseFirstName", False, FormerSpouseFirstName, "C", 30, slipRow("FormerSpouseFirstName"))
                xmlFilingObj.AddLine("", "", "", True, "/FRMR_SPS_NM")
            End If
            xmlFilingObj.AddLine("S018", "TFSA", "FormerSpouseSIN", False, FormerSpouseSIN, "C", 9, slipRow("FormerSpouseSIN"))
            xmlFilingObj.AddLine("S019", "TFSA", "AcquisitionOfNonQualified", False, AcquisitionOfNonQualified, "A", 11, slipRow("AcquisitionOfNonQualified"))
            xmlFilingObj.AddLine("S020", "TFSA", "WithdrawalOfNonQualified", False, WithdrawalOfNonQualified, "A", 11, slipRow("WithdrawalOfNonQualified"))
            xmlFilingObj.AddLine("", "", "", True, "/TFSA_TRANS")
        End If
        ' Set whether or not transactions were written, so the next row knows this slip is still
        ' open unless RecipientFlag closes it below.
        xmlFilingObj.MultiOccuringLastType = "TFSA_TRANS"

        If slipRow("RecipientFlag") Then
            'if anyting beyond this point is matched to an existing record we will make the whole group an import
            xmlFilingObj.AddLine("", "", "", True, "TFSA_IDENT")
            ' As in MMSup10, each identification group repeats the filer business number and the
            ' summary identification number.
            xmlFilingObj.AddLine("M001", "COMPANY", "AccountNoRZ_TFSA", True, BusinessNumber, "C", 15, CompanyRow("AccountNoRZ_TFSA"))
            xmlFilingObj.AddLine("M004", "TFSASUM", "IdentificationNumber", True, IdentificationNumber, "C", 8, summaryRow("IdentificationNumber"))
            xmlFilingObj.AddLine("S021", "TFSA", "ContractNumber", True, ContractNumber, "C", 30, slipRow("ContractNumber"))
            xmlFilingObj.AddLine("S002", "TFSA", "SIN", True, SIN, "C", 9, slipRow("SIN"))
            xmlFilingObj.AddLine("", "", "", True, "HLDR_NM")
            xmlFilingObj.AddLine("S001", "TFSA", "LastName", True, LastName, "C", 30, slipRow("LastName"))
            xmlFilingObj.AddLine("S046", "TFSA", "FirstName", True, FirstName, "C", 30, slipRow("FirstName"))
            xmlFilingObj.AddLine("S047", "TFSA", "Initial", False, Initial, "C", 1, slipRow("Initial"))
            xmlFilingObj.AddLine("", "", "", True, "/HLDR_NM")
            xmlFilingObj.AddLine("", "", "", True, "HLDR_ADDR")
            xmlFilingObj.AddLine("S003", "TFSA", "Address1", True, Address1, "C", 30, slipRow("Address1"))
            xmlFilingObj.AddLine("S004", "TFSA", "Address2", False, Address2, "C", 30, slipRow("Address2"))
            xmlFilingObj.AddLine("S005", "TFSA", "City", True, City, "C", 28, slipRow("City"))
            xmlFilingObj.AddLine("S006", "TFSA", "Prov", True, Prov, "C", 2, slipRow("Prov"))
            xmlFilingObj.AddLine("S007", "TFSA", "Country", False, Country, "C", 3, slipRow("Country"))
            xmlFilingObj.AddLine("S008", "TFSA", "Postal", True, Postal, "C", 10, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "", "", True, "/HLDR_ADDR")
            xmlFilingObj.BuildDateAfterValidation("TFSA_HLDR_BRTH_DT", slipRow, "S024", "TFSA", "BirthDate", True, BirthDateYear, BirthDateMonth, BirthDateDay, True, True)
            xmlFilingObj.BuildDateAfterValidation("TFSA_HLDR_DTH_DT", slipRow, "S025", "TFSA", "DeathDate", False, DeathDateYear, DeathDateMonth, DeathDateDay, True, True)
            ' With a valid death date, the value at death is written only for a holder without a
            ' successor. For example, DeathDate valid and SuccessorHolder False writes S030, while
            ' SuccessorHolder True skips it and writes the deceased details further down instead.
            If (Common.Globals.IsValidDate(slipRow("DeathDate")) And Not slipRow("SuccessorHolder")) Then
                xmlFilingObj.AddLine("S030", "TFSA", "FairMarketValueAtDeath", False, FairMarketValueAtDeath, "A", 11, slipRow("FairMarketValueAtDeath"))
            End If
            If slipRow("NewAccountThisYear") Then
                xmlFilingObj.AddLine("S031", "TFSA", "", False, NewAccountThisYear, "C", 1, "Y")
            Else
                xmlFilingObj.AddLine("S031", "TFSA", "", False, NewAccountThisYear, "C", 1, "N")
            End If
            If slipRow("AccountClosedThisYear") Then
                xmlFilingObj.AddLine("S032", "TFSA", "", False, AccountClosedThisYear, "C", 1, "Y")
            Else
                xmlFilingObj.AddLine("S032", "TFSA", "", False, AccountClosedThisYear, "C", 1, "N")
            End If
            If slipRow("AccountClosedThisYear") Then xmlFilingObj.BuildDateAfterValidation("TFSA_TRMNT_DT", slipRow, "S033", "TFSA", "ClosedDate", False, ClosedDateYear, ClosedDateMonth, ClosedDateDay, True, True)

            'rules sec 11.1.10 says this required if Successor is True. Seems wrong
            If Common.Globals.IsValidDate(slipRow("DeathDate")) Then
                If slipRow("SuccessorHolder") Then
                    xmlFilingObj.AddLine("S036", "TFSA", "", False, SuccessorHolder, "C", 1, "Y")
                Else
                    xmlFilingObj.AddLine("S036", "TFSA", "", False, SuccessorHolder, "C", 1, "N")

                End If
                'sec 11.1.6 is required only if SuccessorHolder = true and IsValiDate(DeathDate)
                If slipRow("SuccessorHolder") Then
                    If Not (Trim(Common.Globals.IfNull(slipRow("DeceasedFirstName"), "") & Common.Globals.IfNull(slipRow("DeceasedLastName"), "") & Common.Globals.IfNull(slipRow("DeceasedInitial"), "")) = "") Then
                        xmlFilingObj.AddLine("", "", "", True, "DCES_TFSA_NM")
                        xmlFilingObj.AddLine("S050", "TFSA", "DeceasedLastName", False, DeceasedLastName, "C", 30, slipRow("DeceasedLastName"))
                        xmlFilingObj.AddLine("S051", "TFSA", "DeceasedFirstName", False, DeceasedFirstName, "C", 30, slipRow("DeceasedFirstName"))
                        xmlFilingObj.AddLine("S052", "TFSA", "DeceasedInitial", False, DeceasedInitial, "C", 1, slipRow("DeceasedInitial"))
                        xmlFilingObj.AddLine("", "", "", True, "/DCES_TFSA_NM")
                    End If
                    xmlFilingObj.AddLine("S049", "TFSA", "DeceasedSIN", False, DeceasedSIN, "C", 9, slipRow("DeceasedSIN"))
                    xmlFilingObj.BuildDateAfterValidation("DCES_TFSA_DTH_DT", slipRow, "S037", "TFSA", "DeceasedDate", False, DeceasedDateYear, DeceasedDateMonth, DeceasedDateDay, True, True)
                End If
            End If
            xmlFilingObj.AddLine("S040", "TFSA", "CalendarYearEndFairMarketValue", True, CalendarYearEndFairMarketValue, "A", 11, slipRow("CalendarYearEndFairMarketValue"))
            xmlFilingObj.AddLine("S041", "TFSA", "TotalNumberOfTransaction", True, TotalNumberOfTransaction, "C", 4, slipRow("TotalNumberOfTransaction"))
            ' Same above-zero test as MMSup10 for the holder totals group, with nulls read as 0.
            If Common.Globals.IfNull(slipRow("TotalHolderContributions"), 0) > 0 Or Common.Globals.IfNull(slipRow("TotalHolderWithdrawals"), 0) > 0 Or Common.Globals.IfNull(slipRow("TotalHolderTransferOut"), 0) > 0 Or Common.Globals.IfNull(slipRow("TotalHolderTransferIn"), 0) > 0 Then
                xmlFilingObj.AddLine("", "", "", True, "TFSA_HLDR_TAMT")
                xmlFilingObj.AddLine("S042", "TFSA", "TotalHolderContributions", False, TotalHolderContributions, "A", 11, slipRow("TotalHolderContributions"))
                xmlFilingObj.AddLine("S043", "TFSA", "TotalHolderWithdrawals", False, TotalHolderWithdrawals, "A", 11, slipRow("TotalHolderWithdrawals"))
                xmlFilingObj.AddLine("S044", "TFSA", "TotalHolderTransferOut", False, TotalHolderTransferOut, "A", 11, slipRow("TotalHolderTransferOut"))
                xmlFilingObj.AddLine("S045", "TFSA", "TotalHolderTransferIn", False, TotalHolderTransferIn, "A", 11, slipRow("TotalHolderTransferIn"))
                xmlFilingObj.AddLine("", "", "", True, "/TFSA_HLDR_TAMT")

            End If
            xmlFilingObj.AddLine("S048", "TFSA", "SlipStatus", True, SlipStatus, "C", 1, UCase(slipRow("SlipStatus")), "Report type code")
            xmlFilingObj.AddLine("", "", "", True, "/TFSA_IDENT")
            ' Clearing the open-slip marker here makes the next MMSup call start a fresh TFSA_SLP.
            xmlFilingObj.MultiOccuringLastType = "TFSA_IDENT"
            xmlFilingObj.AddLine("", "", "", True, "/TFSA_SLP")
        End If


        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Handles one slip element read from an XML import by calling the matching ImportXml builder
    ''' with the database column name. Returns True for every listed tag, including BusinessNumber
    ''' and IdentificationNumber, which are accepted without storing anything, and False for any
    ''' other tag.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName
            ' These two appear in every TFSA_IDENT group but come from the company and summary
            ' rows on export, so on import they are recognised and ignored.
            Case BusinessNumber, IdentificationNumber
            ' Each date part is stored in YearString, MonthString or DayString, and the same
            ' BuildSqlDateManyTags call with the target column follows each of the three parts,
            ' with DateCounterStop passed every time.
            Case TransactionDateYear
                MyImportXml.YearString = elementValue
                MyImportXml.BuildSqlDateManyTags("TransactionDate", DateCounterStop)
            Case TransactionDateMonth
                MyImportXml.MonthString = elementValue
                MyImportXml.BuildSqlDateManyTags("TransactionDate", DateCounterStop)
            Case TransactionDateDay
                MyImportXml.DayString = elementValue
                MyImportXml.BuildSqlDateManyTags("TransactionDate", DateCounterStop)
            ' The transaction fields are built without touching MLXMLIdent, matching their place
            ' inside TFSA_TRANS on export.
            Case ContributionAmount
                MyImportXml.BuildSql("ContributionAmount", elementValue)
            Case WithdrawalAmount
                MyImportXml.BuildSql("WithdrawalAmount", elementValue)
            Case MarriageBreakdownTransferOut
                MyImportXml.BuildSql("MarriageBreakdownTransferOut", elementValue)
            Case MarriageBreakdownTransferIn
                MyImportXml.BuildSql("MarriageBreakdownTransferIn", elementValue)
            Case FormerSpouseLastName
                MyImportXml.BuildSql("FormerSpouseLastName", elementValue)
            Case FormerSpouseFirstName
                MyImportXml.BuildSql("FormerSpouseFirstName", elementValue)
            Case FormerSpouseSIN
                MyImportXml.BuildSql("FormerSpouseSIN", elementValue)
            Case AcquisitionOfNonQualified
                MyImportXml.BuildSql("AcquisitionOfNonQualified", elementValue)
            Case WithdrawalOfNonQualified
                MyImportXml.BuildSql("WithdrawalOfNonQualified", elementValue)
            ' Every tag written inside TFSA_IDENT, except BusinessNumber and IdentificationNumber,
            ' sets MLXMLIdent to True before building, while the TFSA_TRANS tags above leave it
            ' unchanged.
            Case LastName
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("LastName", elementValue)
            Case FirstName
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("FirstName", elementValue)
            Case Initial
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("Initial", elementValue)
            Case Address1
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("Address1", elementValue)
            Case Address2
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("Address2", elementValue)
            Case City
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("City", elementValue)
            Case Prov
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("Prov", elementValue)
            Case Country
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("Country", elementValue)
            Case Postal
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("Postal", elementValue)
            Case ContractNumber
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("ContractNumber", elementValue)
            Case SIN
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("SIN", elementValue)
            ' The birth, death, closing and deceased dates share YearString, MonthString and
            ' DayString with the transaction date. Only the column name passed to
            ' BuildSqlDateManyTags tells them apart.
            Case BirthDateYear
                MyImportXml.MLXMLIdent = True
                MyImportXml.YearString = elementValue
                MyImportXml.BuildSqlDateManyTags("BirthDate", DateCounterStop)
            Case BirthDateMonth
                MyImportXml.MLXMLIdent = True
                MyImportXml.MonthString = elementValue
                MyImportXml.BuildSqlDateManyTags("BirthDate", DateCounterStop)
            Case BirthDateDay
                MyImportXml.MLXMLIdent = True
                MyImportXml.DayString = elementValue
                MyImportXml.BuildSqlDateManyTags("BirthDate", DateCounterStop)
            Case DeathDateYear
                MyImportXml.MLXMLIdent = True
                MyImportXml.YearString = elementValue
                MyImportXml.BuildSqlDateManyTags("DeathDate", DateCounterStop)
            Case DeathDateMonth
                MyImportXml.MLXMLIdent = True
                MyImportXml.MonthString = elementValue
                MyImportXml.BuildSqlDateManyTags("DeathDate", DateCounterStop)
            Case DeathDateDay
                MyImportXml.MLXMLIdent = True
                MyImportXml.DayString = elementValue
                MyImportXml.BuildSqlDateManyTags("DeathDate", DateCounterStop)
            Case FairMarketValueAtDeath
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("FairMarketValueAtDeath", elementValue)
            ' The indicator tags go through BuildSqlCheckboxYesOrNo, the import counterpart of the
            ' "Y" or "N" values the writers produce for S031, S032 and S036.
            Case NewAccountThisYear
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSqlCheckboxYesOrNo("NewAccountThisYear", elementValue)
            Case AccountClosedThisYear
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSqlCheckboxYesOrNo("AccountClosedThisYear", elementValue)
            Case ClosedDateYear
                MyImportXml.MLXMLIdent = True
                MyImportXml.YearString = elementValue
                MyImportXml.BuildSqlDateManyTags("ClosedDate", DateCounterStop)
            Case ClosedDateMonth
                MyImportXml.MLXMLIdent = True
                MyImportXml.MonthString = elementValue
                MyImportXml.BuildSqlDateManyTags("ClosedDate", DateCounterStop)
            Case ClosedDateDay
                MyImportXml.MLXMLIdent = True
                MyImportXml.DayString = elementValue
                MyImportXml.BuildSqlDateManyTags("ClosedDate", DateCounterStop)
            Case SuccessorHolder
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSqlCheckboxYesOrNo("SuccessorHolder", elementValue)
            Case DeceasedLastName
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("DeceasedLastName", elementValue)
            Case DeceasedFirstName
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("DeceasedFirstName", elementValue)
            Case DeceasedInitial
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("DeceasedInitial", elementValue)
            Case DeceasedSIN
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("DeceasedSIN", elementValue)
            Case DeceasedDateYear
                MyImportXml.MLXMLIdent = True
                MyImportXml.YearString = elementValue
                MyImportXml.BuildSqlDateManyTags("DeceasedDate", DateCounterStop)
            Case DeceasedDateMonth
                MyImportXml.MLXMLIdent = True
                MyImportXml.MonthString = elementValue
                MyImportXml.BuildSqlDateManyTags("DeceasedDate", DateCounterStop)
            Case DeceasedDateDay
                MyImportXml.MLXMLIdent = True
                MyImportXml.DayString = elementValue
                MyImportXml.BuildSqlDateManyTags("DeceasedDate", DateCounterStop)
            Case CalendarYearEndFairMarketValue
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("CalendarYearEndFairMarketValue", elementValue)
            Case SlipStatus
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("SlipStatus", elementValue)
            Case TotalNumberOfTransaction
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("TotalNumberOfTransaction", elementValue)
            Case TotalHolderContributions
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("TotalHolderContributions", elementValue)
            Case TotalHolderWithdrawals
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("TotalHolderWithdrawals", elementValue)
            Case TotalHolderTransferOut
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("TotalHolderTransferOut", elementValue)
            Case TotalHolderTransferIn
                MyImportXml.MLXMLIdent = True
                MyImportXml.BuildSql("TotalHolderTransferIn", elementValue)


            ' Tags not listed, including summary-only names such as ContactEmail or the summary
            ' totals, return False.
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Handles one summary element on import through BuildSqlSum. Only the year, identification
    ''' number and contact fields are stored. "summ_tcd" is accepted without storing, and
    ''' BusinessNumber, Slips and the five totals fall to Case Else and return False.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName

            ' The summary type code written by MMSum is recognised so the function returns True,
            ' but nothing is built from it.
            Case "summ_tcd"

            Case Year
                MyImportXml.BuildSqlSum("Year", elementValue)
            Case IdentificationNumber
                MyImportXml.BuildSqlSum("IdentificationNumber", elementValue)
            Case ContactLast
                MyImportXml.BuildSqlSum("ContactLast", elementValue)
            Case ContactFirst
                MyImportXml.BuildSqlSum("ContactFirst", elementValue)
            Case ContactPhoneAreaCode
                MyImportXml.BuildSqlSum("ContactPhoneAreaCode", elementValue)
            Case ContactPhone
                MyImportXml.BuildSqlSum("ContactPhone", elementValue)
            Case ContactPhoneExt
                MyImportXml.BuildSqlSum("ContactPhoneExt", elementValue)
            Case ContactEmail
                MyImportXml.BuildSqlSum("ContactEmail", elementValue)
            Case Else
                Return False
        End Select
        Return True
    End Function


End Class
