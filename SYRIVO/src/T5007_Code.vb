' Moves T5007 slip and summary data between database rows and XML filing lines, in both
' directions. For output, MMSum and MMSup choose a per-year writer from Globals.XMLYEAR, and each
' writer sends a fixed, ordered run of XmlFiling.AddLine calls between XMLSlipLine.StartSection
' and XMLSlipLine.EndSection. For input, ImportSlipXml and ImportSumXml receive one XML tag and
' its value per call and extend SQL text kept on the shared ImportXml object. GetPattern and
' YearFieldName map form and field names to pattern names and to the year column. The summary
' writer closes the outer T5007 group, so every slip must be written before MMSum. Option Strict
' Off lets the Object values from DataRow pass into these calls and be compared with strings and
' numbers through implicit conversion.
Option Strict Off
Option Explicit On
Imports Common
Public Class T5007_Code
    ''' <summary>
    ''' Returns "Year" only when formName is exactly "T5007" and formType is "SLIP" or "SUM", and
    ''' returns "" in every other case. Both inputs are matched case-sensitively, so ("t5007",
    ''' "SLIP") gives "". The method is Shared, so it needs no instance.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        ' The SLIP and SUM branches give the same answer, so a new form type only affects the
        ' result if it gets its own Case here.
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "T5007"
                        YearFieldName = "Year"
                    Case Else
                        YearFieldName = ""
                End Select
            Case "SUM"
                Select Case formName
                    Case "T5007"
                        YearFieldName = "Year"
                    Case Else
                        YearFieldName = ""
                End Select
            Case Else
                YearFieldName = ""
        End Select
    End Function

    ''' <summary>
    ''' Get SummaryMass master pattern for the given field
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        ' Stays "" unless a Case below matches, so callers receive "" rather than Nothing for an
        ' unknown field or form.
        Dim ReturnString As String = ""
        ' Every Case label below is upper case, so this upper-casing makes the field match
        ' case-insensitive. A Nothing field throws here, before any lookup happens.
        field = field.ToUpper

        ' The form name is upper-cased as well, so "t5007sum" selects the T5007SUM branch.
        ' Example: GetPattern("Prov", "t5007") returns "provinceStateType_0".
        Select Case formName.ToUpper

            Case "COMPANY"
                Select Case field
                    ' The label is upper-cased at run time so that it can be compared with the
                    ' already upper-cased field. Any mixed-case label added here needs the same
                    ' treatment, or it can never match.
                    Case "AccountNoRZ".ToUpper
                        ReturnString = "bntyperz_0"
                End Select

            Case "T5007"
                Select Case field
                    Case "NAME"
                        ReturnString = "NameType"
                    Case "ADDRESS1"
                        ReturnString = "char30Type_0"
                    Case "ADDRESS2"
                        ReturnString = "char30Type_0"
                    Case "CITY"
                        ReturnString = "char28Type_0"
                    Case "PROV"
                        ReturnString = "provinceStateType_0"
                    Case "COUNTRY"
                        ReturnString = "countryType_0"
                    Case "POSTAL"
                        ReturnString = "pcType_0"
                    Case "SIN"
                        ReturnString = "sinType"
                    Case "SPOUSESSIN"
                        ReturnString = "sinType_0"
                    Case "CONTRACT"
                        ReturnString = "char12Type"
                    Case "YEAR"
                        ReturnString = "yearType"
                End Select

            Case "T5007SUM"
                Select Case field
                    Case "CONTACTNAMETOPRINT"
                        ReturnString = "char22Type"
                    Case "CONTACTPHONEAREACODE"
                        ReturnString = "numeric3Type"
                    Case "CONTACTPHONE"
                        ReturnString = "phoneType"
                    Case "CONTACTPHONEEXT"
                        ReturnString = "int5Type_0"
                    Case "YEAR"
                        ReturnString = "yearType"
                End Select
        End Select
        ' A single exit point returns either the matched pattern name or the initial "".
        Return ReturnString
    End Function

    ''' <summary>
    ''' Writes the summary section for the year in Globals.XMLYEAR. Only "10" and "11" are handled;
    ''' any other value writes nothing and raises no error.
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
    ''' Writes the T5007Summary section from the summary row and the company row, with numberOfSlips
    ''' going into the slip count. The call order of AddLine is the element order in the output, so
    ''' moving a call moves its element.
    ''' </summary>
    Public Sub MMSum10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' Opens the section with blank recipient name and SIN, since a summary has no recipient.
        ' The matching EndSection comes before the final closing tag below.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T5007Summary", "", summaryRow("T5007SUM_ID"), -1)
        ' Lines with an empty value type, length 0 and the fixed marker value open a group; the
        ' same tag with a leading slash closes it. Every opener in this method has a matching
        ' closer.
        xmlFilingObj.AddLine("", "", "", True, "T5007Summary", "", 0, "xxxxx", "")
        ' The business number is trimmed, and a null is treated as blank through IfNull. When it
        ' is blank, the fixed fifteen-character default on the else branch is written, so the bn
        ' element is always present.
        If Trim(Globals.IfNull(companyRow("AccountNoRZ"), "")) <> "" Then
            xmlFilingObj.AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, Trim(Globals.IfNull(companyRow("AccountNoRZ"), "")), "")
        Else
            xmlFilingObj.AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, "000000000RZ0000", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M003", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M004", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M005", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M006", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
        xmlFilingObj.AddLine("M007", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
        xmlFilingObj.AddLine("M008", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "x")
        xmlFilingObj.AddLine("M009", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
        xmlFilingObj.AddLine("M010", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
        ' Spaces are removed from the postal code before it is written. For example, "A1A 1A1"
        ' becomes "A1A1A1", which fits the length of 10 with room to spare.
        xmlFilingObj.AddLine("M011", "COMPANY", "Postal", True, "pstl_cd", "C", 10, Replace(Globals.IfNull(companyRow("Postal"), ""), " ", ""), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        ' The contact name is trimmed and null becomes "". Area code and phone go through the
        ' Globals helpers rather than being taken raw from the row.
        xmlFilingObj.AddLine("M012", "T5007SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(Globals.IfNull(summaryRow("ContactNameToPrint"), "")), "")
        xmlFilingObj.AddLine("M013", "T5007SUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M014", "T5007SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, Globals.FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M050", "T5007SUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("ContactPhoneExt"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        ' The tax year and slip count carry no field codes. Their values come straight from the
        ' row and from the numberOfSlips argument.
        xmlFilingObj.AddLine("", "", "", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, numberOfSlips, "")
        ' Any _MagDataType other than exactly "O", including lower-case "o", produces "A".
        xmlFilingObj.AddLine("M051", "T5007SUM", "MagDataType", True, "rpt_tcd", "C", 1, IIf(BTObjects.objUser._MagDataType = "O", "O", "A"), "") ''Test data "O"
        xmlFilingObj.AddLine("", "", "", True, "T5007_TAMT", "", 0, "xxxxx", "")
        ' Summary totals are written with length 13, wider than the per-slip amounts of length 9
        ' in MMSup.
        xmlFilingObj.AddLine("", "T5007SUM", "WCBenefits", False, "tot_cmpn_ben_amt", "A", 13, summaryRow("WCBenefits"), "")
        xmlFilingObj.AddLine("", "T5007SUM", "SocialAssistance", False, "tot_scl_ast_amt", "A", 13, summaryRow("SocialAssistance"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T5007_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T5007Summary", "", 0, "xxxxx", "")
        ' EndSection runs after the closing summary tag, so the section covers the whole
        ' T5007Summary group.
        XMLSlipLine.EndSection()
        ' Closes the outer T5007 group after the section has ended. MMSup never writes this tag,
        ' so slips must be written before this method is called.
        xmlFilingObj.AddLine("", "", "", True, "/T5007", "", 0, "xxxxx", "")
    End Sub
    ''' <summary>
    ''' Writes the same sequence of lines, with the same arguments, as MMSum10. A change to the
    ''' summary layout for both years has to be made in each method.
    ''' </summary>
    Public Sub MMSum11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T5007Summary", "", summaryRow("T5007SUM_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T5007Summary", "", 0, "xxxxx", "")
        If Trim(Globals.IfNull(companyRow("AccountNoRZ"), "")) <> "" Then
            xmlFilingObj.AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, Trim(Globals.IfNull(companyRow("AccountNoRZ"), "")), "")
        Else
            xmlFilingObj.AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, "000000000RZ0000", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M003", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("M004", "COMPANY", "Name2", False, "l2_nm", "C", 30, companyRow("Name2"), "")
        xmlFilingObj.AddLine("M005", "COMPANY", "Careof", False, "l3_nm", "C", 30, companyRow("CareOf"), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M006", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"), "")
        xmlFilingObj.AddLine("M007", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"), "")
        xmlFilingObj.AddLine("M008", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"), "x")
        xmlFilingObj.AddLine("M009", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"), "")
        xmlFilingObj.AddLine("M010", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"), "")
        xmlFilingObj.AddLine("M011", "COMPANY", "Postal", True, "pstl_cd", "C", 10, Replace(Globals.IfNull(companyRow("Postal"), ""), " ", ""), "")
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_ADDR", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("M012", "T5007SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(Globals.IfNull(summaryRow("ContactNameToPrint"), "")), "")
        xmlFilingObj.AddLine("M013", "T5007SUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")), "")
        xmlFilingObj.AddLine("M014", "T5007SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, Globals.FormatPhone8(summaryRow("ContactPhone")), "")
        xmlFilingObj.AddLine("M050", "T5007SUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("ContactPhoneExt"), "")
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "tx_yr", "N", 4, summaryRow("Year"), "")
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, numberOfSlips, "")
        xmlFilingObj.AddLine("M051", "T5007SUM", "MagDataType", True, "rpt_tcd", "C", 1, IIf(BTObjects.objUser._MagDataType = "O", "O", "A"), "") ''Test data "O"
        xmlFilingObj.AddLine("", "", "", True, "T5007_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "T5007SUM", "WCBenefits", False, "tot_cmpn_ben_amt", "A", 13, summaryRow("WCBenefits"), "")
        xmlFilingObj.AddLine("", "T5007SUM", "SocialAssistance", False, "tot_scl_ast_amt", "A", 13, summaryRow("SocialAssistance"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T5007_TAMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T5007Summary", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T5007", "", 0, "xxxxx", "")
    End Sub
    ''' <summary>
    ''' Writes one slip for the year in Globals.XMLYEAR. As in MMSum, only "10" and "11" produce
    ''' output, and any other value writes nothing.
    ''' </summary>
    Public Sub MMSup(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        Select Case Globals.XMLYEAR
            Case "10"
                MMSup10(xmlFilingObj, slipRow, companyRow)
            Case "11"
                MMSup11(xmlFilingObj, slipRow, companyRow)
        End Select
    End Sub
    ''' <summary>
    ''' Writes one T5007Slip section from a slip row and its company row. It must be called once per
    ''' slip, and each call opens and ends its own XMLSlipLine section.
    ''' </summary>
    Public Sub MMSup10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        ' The slip's SIN is passed to the section with null turned into "". The recipient name
        ' comes from Name1ToPrint, not from the name fields written below.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T5007Slip", Globals.IfNull(slipRow("SIN"), ""), slipRow("T5007_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T5007Slip", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
        ' The last name carries no field code but is flagged differently from the optional first
        ' name and initial. All three sit inside RCPNT_NM.
        xmlFilingObj.AddLine("", "", "", True, "snm", "C", 20, slipRow("LastName"), "Recipient last name")
        xmlFilingObj.AddLine("", "", "", False, "gvn_nm", "C", 12, slipRow("FirstName"), "Recipient first name")
        xmlFilingObj.AddLine("", "", "", False, "init", "C", 1, slipRow("Initial"), "")
        xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")
        ' The empty Then branch means the whole RCPNT_ADDR group is left out when all six address
        ' fields are blank after trimming, with null counting as blank. If even one field has
        ' text, all six lines are written.
        If Trim(Globals.IfNull(slipRow("Address1"), "")) = "" And Trim(Globals.IfNull(slipRow("Address2"), "")) = "" And Trim(Globals.IfNull(slipRow("City"), "")) = "" And Trim(Globals.IfNull(slipRow("Prov"), "")) = "" And Trim(Globals.IfNull(slipRow("Country"), "")) = "" And Trim(Globals.IfNull(slipRow("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "T5007", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "T5007", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T5007", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S050", "T5007", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S051", "T5007", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("", "T5007", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("S052", "T5007", "Postal", False, "pstl_cd", "C", 10, Replace(Globals.IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If
        ' A blank or null SIN is written as a nine-zero string with type "C". A present SIN goes
        ' out raw with type "N", so a SIN containing spaces is not trimmed on that branch.
        If Trim(Globals.IfNull(slipRow("SIN"), "")) = "" Then
            xmlFilingObj.AddLine("S053", "T5007", "sin", True, "sin", "C", 9, "000000000", "Recipient social insurance number")
        Else
            xmlFilingObj.AddLine("S053", "T5007", "sin", True, "sin", "N", 9, slipRow("SIN"), "Recipient social insurance number")
        End If
        ' Uses the same business-number rule as the summary, including the fixed default when the
        ' company value is blank.
        If Trim(Globals.IfNull(companyRow("AccountNoRZ"), "")) <> "" Then
            xmlFilingObj.AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, Trim(Globals.IfNull(companyRow("AccountNoRZ"), "")), "")
        Else
            xmlFilingObj.AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, "000000000RZ0000", "")
        End If
        ' The report type comes from SlipStatus, upper-cased, so "o" becomes "O".
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "")

        ' A null ManitobaFraction is treated as 0, and the element is written only for a non-zero
        ' value. Slips without a fraction therefore have no mb_scl_ast_pct element.
        If Globals.IfNull(slipRow("ManitobaFraction"), 0) <> 0 Then
            xmlFilingObj.AddLine("", "", "", False, "mb_scl_ast_pct", "N", 3, slipRow("ManitobaFraction"), "")
        End If
        ' The two amounts are optional lines inside T5007_AMT. Their length of 9 is narrower than
        ' the summary totals.
        xmlFilingObj.AddLine("", "", "", True, "T5007_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "T5007", "WCBenefits", False, "wrkr_cmpn_ben_amt", "A", 9, slipRow("WCBenefits"), "")
        xmlFilingObj.AddLine("", "T5007", "SocialAssistance", False, "scl_ast_amt", "A", 9, slipRow("SocialAssistance"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T5007_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T5007Slip", "", 0, "xxxxx", "")
        ' Ends the section after the closing slip tag. Unlike the summary writer, nothing is
        ' written after EndSection.
        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Writes the same sequence of lines as MMSup10, so a slip layout change for both years must be
    ''' made in both methods.
    ''' </summary>
    Public Sub MMSup11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T5007Slip", Globals.IfNull(slipRow("SIN"), ""), slipRow("T5007_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T5007Slip", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "snm", "C", 20, slipRow("LastName"), "Recipient last name")
        xmlFilingObj.AddLine("", "", "", False, "gvn_nm", "C", 12, slipRow("FirstName"), "Recipient first name")
        xmlFilingObj.AddLine("", "", "", False, "init", "C", 1, slipRow("Initial"), "")
        xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx", "")
        If Trim(Globals.IfNull(slipRow("Address1"), "")) = "" And Trim(Globals.IfNull(slipRow("Address2"), "")) = "" And Trim(Globals.IfNull(slipRow("City"), "")) = "" And Trim(Globals.IfNull(slipRow("Prov"), "")) = "" And Trim(Globals.IfNull(slipRow("Country"), "")) = "" And Trim(Globals.IfNull(slipRow("Postal"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "T5007", "", True, "RCPNT_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "T5007", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"), "")
            xmlFilingObj.AddLine("", "T5007", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"), "")
            xmlFilingObj.AddLine("S050", "T5007", "City", False, "cty_nm", "C", 28, slipRow("City"), "")
            xmlFilingObj.AddLine("S051", "T5007", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"), "")
            xmlFilingObj.AddLine("", "T5007", "Country", False, "cntry_cd", "C", 3, slipRow("Country"), "")
            xmlFilingObj.AddLine("S052", "T5007", "Postal", False, "pstl_cd", "C", 10, Replace(Globals.IfNull(slipRow("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_ADDR", "", 0, "xxxxx", "")
        End If
        If Trim(Globals.IfNull(slipRow("SIN"), "")) = "" Then
            xmlFilingObj.AddLine("S053", "T5007", "sin", True, "sin", "C", 9, "000000000", "Recipient social insurance number")
        Else
            xmlFilingObj.AddLine("S053", "T5007", "sin", True, "sin", "N", 9, slipRow("SIN"), "Recipient social insurance number")
        End If
        If Trim(Globals.IfNull(companyRow("AccountNoRZ"), "")) <> "" Then
            xmlFilingObj.AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, Trim(Globals.IfNull(companyRow("AccountNoRZ"), "")), "")
        Else
            xmlFilingObj.AddLine("M177", "COMPANY", "AccountNoRZ", True, "bn", "C", 15, "000000000RZ0000", "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "")

        If Globals.IfNull(slipRow("ManitobaFraction"), 0) <> 0 Then
            xmlFilingObj.AddLine("", "", "", False, "mb_scl_ast_pct", "N", 3, slipRow("ManitobaFraction"), "")
        End If
        xmlFilingObj.AddLine("", "", "", True, "T5007_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "T5007", "WCBenefits", False, "wrkr_cmpn_ben_amt", "A", 9, slipRow("WCBenefits"), "")
        xmlFilingObj.AddLine("", "T5007", "SocialAssistance", False, "scl_ast_amt", "A", 9, slipRow("SocialAssistance"), "")
        xmlFilingObj.AddLine("", "", "", True, "/T5007_AMT", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T5007Slip", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Maps one slip XML tag to a column and appends "[Column]," to SqlColumnsSlip and the
    ''' converted value plus "," to SqlValuesSlip. Returns True when the tag is recognised and False
    ''' otherwise.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName
            Case "rpt_tcd"
                ' Each handled tag adds exactly one column and one value, which keeps the two
                ' lists aligned by position. Both lists keep a trailing comma. Example: tag "snm"
                ' with " Smith " adds "[LastName]," and ConvertData("LastName", "Smith") followed
                ' by ",".
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[SlipStatus]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("SlipStatus", Trim(elementValue)) & ","
            Case "snm"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[LastName]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","
            Case "gvn_nm"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[FirstName]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","
            Case "init"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Initial]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Initial", Trim(elementValue)) & ","
            Case "addr_l1_txt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Address1]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Address1", Trim(elementValue)) & ","
            Case "addr_l2_txt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Address2]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Address2", Trim(elementValue)) & ","
            Case "cty_nm"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[City]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("City", Trim(elementValue)) & ","
            Case "prov_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Prov]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Prov", Trim(elementValue)) & ","
            Case "cntry_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Country]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Country", Trim(elementValue)) & ","
            Case "pstl_cd"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Postal]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","
            Case "sin"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[SIN]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
            ' The business number is accepted and reported as handled, but nothing is added, so it
            ' is not imported into the slip.
            Case "bn"
            Case "wrkr_cmpn_ben_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[WCBenefits]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("WCBenefits", Trim(elementValue)) & ","
            Case "scl_ast_amt"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[SocialAssistance]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("SocialAssistance", Trim(elementValue)) & ","
            Case "mb_scl_ast_pct"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[ManitobaFraction]" & ","
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("ManitobaFraction", Trim(elementValue)) & ","
            ' Unrecognised tags, including summary-only tags, leave both lists unchanged and
            ' return False.
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Maps one summary XML tag to a "[Column]=value, " assignment appended to SqlSummary. The
    ''' separator is ", ", unlike the bare "," used for slips.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Dim fieldName As String
        Dim fieldValue As String
        Select Case TagName
            Case "cntc_nm"
                Dim tempContactName As String = Trim(elementValue)
                Dim spacePosition As Integer
                ' The name is trimmed before the search, so a non-empty name cannot start with a
                ' space, and spacePosition is either 0 or at least 2.
                spacePosition = InStr(tempContactName, " ")
                ' With no space, the first 9 characters go to Contactfirst and Contactlast is not
                ' set. For example, "Alexandria" stores "Alexandri". An empty name also takes this
                ' branch and converts "".
                If spacePosition = 0 Then
                    fieldName = "[Contactfirst]"
                    fieldValue = MyImportXml.ConvertData("Contactfirst", Left(tempContactName, 9)) & ", "
                    MyImportXml.SqlSummary &= fieldName & "=" & fieldValue
                Else
                    fieldName = "[Contactfirst]"
                    ' The text before the first space, capped at 9 characters, becomes the first
                    ' name. For "Jane Marie Doe", spacePosition is 5 and Left(..., Math.Min(4, 9))
                    ' gives "Jane".
                    fieldValue = MyImportXml.ConvertData("Contactfirst", Left(tempContactName, Math.Min(spacePosition - 1, 9))) & ", "
                    MyImportXml.SqlSummary &= fieldName & "=" & fieldValue

                    fieldName = "[Contactlast]"
                    ' Everything after the first space, capped at 16 characters, becomes the last
                    ' name. "Jane Marie Doe" stores "Marie Doe", so any middle names go into the
                    ' last name.
                    fieldValue = MyImportXml.ConvertData("ContactLast", Left(Mid(tempContactName, spacePosition + 1), 16)) & ", "
                    MyImportXml.SqlSummary &= fieldName & "=" & fieldValue
                End If
            Case "cntc_area_cd"
                fieldName = "[ContactPhoneAreaCode]"
                fieldValue = MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= fieldName & "=" & fieldValue
            Case "cntc_phn_nbr"
                fieldName = "[ContactPhone]"
                fieldValue = MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= fieldName & "=" & fieldValue
            Case "cntc_extn_nbr"
                fieldName = "[ContactPhoneExt]"
                ' The extension and both totals pass through StripLeadingZeroes before conversion,
                ' while the area code, phone and year are only trimmed.
                fieldValue = MyImportXml.ConvertData("ContactPhoneExt", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= fieldName & "=" & fieldValue
            Case "tx_yr"
                fieldName = "[Year]"
                fieldValue = MyImportXml.ConvertData("Year", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= fieldName & "=" & fieldValue
            Case "tot_cmpn_ben_amt"
                fieldName = "[WCBenefits]"
                fieldValue = MyImportXml.ConvertData("WCBenefits", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= fieldName & "=" & fieldValue
            Case "tot_scl_ast_amt"
                fieldName = "[SocialAssistance]"
                fieldValue = MyImportXml.ConvertData("SocialAssistance", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= fieldName & "=" & fieldValue
            ' The report type is recognised and returns True but adds nothing to SqlSummary.
            Case "rpt_tcd"
            ' Any other tag leaves SqlSummary unchanged and returns False.
            Case Else
                Return False
        End Select
        Return True
    End Function
End Class
