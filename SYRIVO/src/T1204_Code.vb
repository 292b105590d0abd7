' Converts T1204 data between database rows and XML filing elements, in both directions. On
' export, MMSum and MMSup pick a year variant from Globals.XMLYEAR, and that variant writes one
' summary or one slip as a fixed, ordered series of XmlFiling.AddLine calls. Each series is
' wrapped in XMLSlipLine.StartSection and EndSection, so the two must stay paired. On import,
' ImportSlipXml and ImportSumXml are called once per element and grow SQL fragments on the shared
' ImportXml object. GetPattern and YearFieldName are lookup tables keyed by form name and field or
' form type.
Imports Common

Public Class T1204_Code
    ''' <summary>
    ''' Returns "Year" only when formName is exactly "T1204" and formType is exactly "SLIP" or
    ''' "SUM". The match is case-sensitive, so "t1204" or "Slip" fall to an empty string, as does
    ''' every other combination.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "T1204"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case "SUM"
                Select Case formName
                    Case "T1204"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case Else
                Return ""
        End Select
    End Function


#Region "Optimum Value Reporting"
    ''' <summary>
    ''' Maps a field of the T1204 slip or the T1204SUM summary to a pattern name. Form name and
    ''' field are both upper-cased first, so "Year" and "YEAR" match alike. An unknown form or field
    ''' returns an empty string, and a Nothing field raises NullReferenceException at ToUpper.
    ''' </summary>
    Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim pattern As String = ""
        field = field.ToUpper
        Select Case UCase(formName)
            Case "T1204"
                Select Case UCase(field)
                    Case "NAME1"
                        pattern = "nametype"
                    Case "NAME2"
                        pattern = "char30Type_0"
                    Case "LASTNAME"
                        pattern = "char20Type_0"
                    Case "FIRSTNAME"
                        pattern = "char12Type_0"
                    Case "ADDRESS1"
                        pattern = "char30Type_0"
                    Case "ADDRESS2"
                        pattern = "char30Type_0"
                    Case "CITY"
                        pattern = "char28Type_0"
                    Case "PROV"
                        pattern = "provinceStateType_0"
                    Case "POSTAL"
                        pattern = "pcType_0"
                    Case "COUNTRY"
                        pattern = "countryType_0"
                    Case "BN"
                        pattern = "bntype_0"
                    Case "SIN"
                        pattern = "sinType_0"
                    Case "RECTYPE"
                        pattern = "indicator1-3-4Type"
                    Case "SERVICEPAYMENTS"
                        pattern = "decimal12Type"
                    Case "MIXEDPAYMENTS"
                        pattern = "decimal12Type"
                    Case "PARTNERSHIPID"
                        pattern = "finType_0"
                    ' The slip's year maps to "yearType_0" while the summary's year below maps to
                    ' "yearType", so the same column name gives different patterns per form.
                    Case "YEAR"
                        pattern = "yearType_0"
                End Select
            Case "T1204SUM"
                Select Case UCase(field)
                    Case "CONTACTNAMETOPRINT"
                        pattern = "char22Type"
                    Case "CONTACTPHONEAREACODE"
                        pattern = "numeric3Type"
                    Case "CONTACTPHONE"
                        pattern = "phoneType"
                    Case "CONTACTPHONEEXT"
                        pattern = "int5Type_0"
                    Case "YEAR"
                        pattern = "yearType"
                End Select
        End Select

        Return pattern
    End Function


#End Region

#Region "Sum Line Data"
    ''' <summary>
    ''' Only the values "10" and "11" of Globals.XMLYEAR produce output. Any other value writes
    ''' nothing and raises no error, so a new year needs its own Case here.
    ''' </summary>
    Sub MMSum(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        Select Case Globals.XMLYEAR
            Case "10"
                MMSum10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSum11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub

    ''' <summary>
    ''' The order of AddLine calls is the order of elements in the output, so moving a line moves
    ''' its element. Blank-code lines with the value "xxxxx" open or close a grouping element, where
    ''' a leading "/" marks the close, and every opener needs its matching closer.
    ''' </summary>
    Sub MMSum10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T1204Summary", "", summaryRow("T1204SUM_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T1204Summary", "", 0, "xxxxx", "")


        ' The payer account number passes through Globals.UnFormatSIN before it is written into
        ' the 15-wide "bn" element.
        xmlFilingObj.AddLine("M050", "COMPANY", "AccountNo", True, "bn", "C", 15, Globals.UnFormatSIN(companyRow("accountno")))
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx")
        xmlFilingObj.AddLine("M051", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"))
        xmlFilingObj.AddLine("M052", "COMPANY", "name2", False, "l2_nm", "C", 30, companyRow("Name2"))
        xmlFilingObj.AddLine("M053", "COMPANY", "careof", False, "l3_nm", "C", 30, companyRow("CareOf"))
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx")
        ' The payer address group is written only if at least one of the six address columns holds
        ' text after nulls become "" and blanks are trimmed. If only Country is set, the whole
        ' group still appears, and the other five lines carry their raw, possibly empty, values.
        If Not (Trim(Globals.IfNull(companyRow("Address1"), "")) = "" And Trim(Globals.IfNull(companyRow("Address2"), "")) = "" And Trim(Globals.IfNull(companyRow("City"), "")) = "" And Trim(Globals.IfNull(companyRow("Prov"), "")) = "" And Trim(Globals.IfNull(companyRow("Country"), "")) = "" And Trim(Globals.IfNull(companyRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "COMPANY", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M054", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"))
            xmlFilingObj.AddLine("M055", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"))
            xmlFilingObj.AddLine("M056", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"))
            xmlFilingObj.AddLine("M057", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"))
            xmlFilingObj.AddLine("M058", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"))
            ' Spaces are removed from the postal code but nothing else is changed, so "K1A 0B1" is
            ' written as "K1A0B1" inside the width of 10.
            xmlFilingObj.AddLine("M059", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(Globals.IfNull(companyRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "COMPANY", "", True, "/PAYR_ADDR", "", 0, "xxxxx")
        End If
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx")
        ' A null contact name becomes "" and surrounding spaces are trimmed before the 22-wide
        ' field is filled. Area code and phone go through Globals helpers rather than raw column
        ' values.
        xmlFilingObj.AddLine("M060", "T1204SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(Globals.IfNull(summaryRow("ContactNameToPrint"), "")))
        xmlFilingObj.AddLine("M061", "T1204SUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")))
        xmlFilingObj.AddLine("M062", "T1204SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, Globals.FormatPhone8(summaryRow("ContactPhone")))
        xmlFilingObj.AddLine("M063", "T1204SUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("contactphoneext"))
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx")
        xmlFilingObj.AddLine("M064", "T1204SUM", "year", True, "tx_yr", "N", 4, summaryRow("Year"))
        ' The slip count comes from the caller, not from summaryRow, so it must match the number
        ' of slips actually written for this summary.
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, numberOfSlips)
        ' The report type comes from the logged-in user's setting, not from the summary row. Only
        ' an exact "O" gives "O"; any other value, including lowercase "o" or an empty value,
        ' gives "A".
        xmlFilingObj.AddLine("M065", "T1204SUM", "MagDataType", True, "rpt_tcd", "C", 1, IIf(BTObjects.objUser._MagDataType = "O", "O", "A"))
        xmlFilingObj.AddLine("", "", "", True, "T1204_TAMT", "", 0, "xxxxx")
        ' Summary totals are written 14 wide, while each slip amount in MMSup10 is 12 wide.
        xmlFilingObj.AddLine("M066", "T1204SUM", "ServicePayments", False, "tot_srvc_pay_amt", "A", 14, summaryRow("ServicePayments"))
        xmlFilingObj.AddLine("M067", "T1204SUM", "MixedPayments", False, "tot_mxd_gd_pay_amt", "A", 14, summaryRow("MixedPayments"))

        xmlFilingObj.AddLine("", "", "", True, "/T1204_TAMT", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "/T1204Summary", "", 0, "xxxxx")
        ' EndSection runs before the "/T1204" close, so that closing line lies outside the section
        ' tracked for this summary. Any slip written after this call would fall after the T1204
        ' close.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T1204", "", 0, "xxxxx")
    End Sub

    ''' <summary>
    ''' Emits exactly the same element sequence as MMSum10, line for line. A change to the summary
    ''' layout has to be made in both routines, or the two year settings will produce different
    ''' output.
    ''' </summary>
    Sub MMSum11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "T1204Summary", "", summaryRow("T1204SUM_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T1204Summary", "", 0, "xxxxx", "")


        xmlFilingObj.AddLine("M050", "COMPANY", "AccountNo", True, "bn", "C", 15, Globals.UnFormatSIN(companyRow("accountno")))
        xmlFilingObj.AddLine("", "", "", True, "PAYR_NM", "", 0, "xxxxx")
        xmlFilingObj.AddLine("M051", "COMPANY", "Name1", True, "l1_nm", "C", 30, companyRow("Name1"))
        xmlFilingObj.AddLine("M052", "COMPANY", "name2", False, "l2_nm", "C", 30, companyRow("Name2"))
        xmlFilingObj.AddLine("M053", "COMPANY", "careof", False, "l3_nm", "C", 30, companyRow("CareOf"))
        xmlFilingObj.AddLine("", "", "", True, "/PAYR_NM", "", 0, "xxxxx")
        If Not (Trim(Globals.IfNull(companyRow("Address1"), "")) = "" And Trim(Globals.IfNull(companyRow("Address2"), "")) = "" And Trim(Globals.IfNull(companyRow("City"), "")) = "" And Trim(Globals.IfNull(companyRow("Prov"), "")) = "" And Trim(Globals.IfNull(companyRow("Country"), "")) = "" And Trim(Globals.IfNull(companyRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "COMPANY", "", True, "PAYR_ADDR", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("M054", "COMPANY", "Address1", False, "addr_l1_txt", "C", 30, companyRow("Address1"))
            xmlFilingObj.AddLine("M055", "COMPANY", "Address2", False, "addr_l2_txt", "C", 30, companyRow("Address2"))
            xmlFilingObj.AddLine("M056", "COMPANY", "City", False, "cty_nm", "C", 28, companyRow("City"))
            xmlFilingObj.AddLine("M057", "COMPANY", "Prov", False, "prov_cd", "C", 2, companyRow("Prov"))
            xmlFilingObj.AddLine("M058", "COMPANY", "Country", False, "cntry_cd", "C", 3, companyRow("Country"))
            xmlFilingObj.AddLine("M059", "COMPANY", "Postal", False, "pstl_cd", "C", 10, Replace(Globals.IfNull(companyRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "COMPANY", "", True, "/PAYR_ADDR", "", 0, "xxxxx")
        End If
        xmlFilingObj.AddLine("", "", "", True, "CNTC", "", 0, "xxxxx")
        xmlFilingObj.AddLine("M060", "T1204SUM", "ContactNameToPrint", True, "cntc_nm", "C", 22, Trim(Globals.IfNull(summaryRow("ContactNameToPrint"), "")))
        xmlFilingObj.AddLine("M061", "T1204SUM", "ContactPhoneAreaCode", True, "cntc_area_cd", "N", 3, Globals.FixAreaCode(summaryRow("ContactPhoneAreaCode")))
        xmlFilingObj.AddLine("M062", "T1204SUM", "ContactPhone", True, "cntc_phn_nbr", "C", 8, Globals.FormatPhone8(summaryRow("ContactPhone")))
        xmlFilingObj.AddLine("M063", "T1204SUM", "ContactPhoneExt", False, "cntc_extn_nbr", "N", 5, summaryRow("contactphoneext"))
        xmlFilingObj.AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx")
        xmlFilingObj.AddLine("M064", "T1204SUM", "year", True, "tx_yr", "N", 4, summaryRow("Year"))
        xmlFilingObj.AddLine("", "", "", True, "slp_cnt", "N", 7, numberOfSlips)
        xmlFilingObj.AddLine("M065", "T1204SUM", "MagDataType", True, "rpt_tcd", "C", 1, IIf(BTObjects.objUser._MagDataType = "O", "O", "A"))
        xmlFilingObj.AddLine("", "", "", True, "T1204_TAMT", "", 0, "xxxxx")
        xmlFilingObj.AddLine("M066", "T1204SUM", "ServicePayments", False, "tot_srvc_pay_amt", "A", 14, summaryRow("ServicePayments"))
        xmlFilingObj.AddLine("M067", "T1204SUM", "MixedPayments", False, "tot_mxd_gd_pay_amt", "A", 14, summaryRow("MixedPayments"))

        xmlFilingObj.AddLine("", "", "", True, "/T1204_TAMT", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "/T1204Summary", "", 0, "xxxxx")
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/T1204", "", 0, "xxxxx")
    End Sub
#End Region

#Region "Generate Slip Data"
    ''' <summary>
    ''' Dispatches one slip row to the variant for Globals.XMLYEAR. As with MMSum, a value other
    ''' than "10" or "11" silently writes nothing.
    ''' </summary>
    Sub MMSup(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        Select Case Globals.XMLYEAR
            Case "10"
                MMSup10(xmlFilingObj, slipRow, companyRow)
            Case "11"
                MMSup11(xmlFilingObj, slipRow, companyRow)
        End Select
    End Sub

    ''' <summary>
    ''' Writes one recipient slip. The section is labelled with the slip's print name and its SIN,
    ''' where a null SIN becomes "". Optional groups are skipped when all their source columns are
    ''' blank, so the element count varies from slip to slip.
    ''' </summary>
    Sub MMSup10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T1204Slip", Globals.IfNull(slipRow("SIN"), ""), slipRow("T1204_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T1204Slip", "", 0, "xxxxx")

        ' The empty Then branch means the personal-name group is written only when LastName or
        ' FirstName has text. If only FirstName is filled, "snm" is still emitted, carrying the
        ' blank or null LastName.
        If Trim(Globals.IfNull(slipRow("LastName"), "")) = "" And Trim(Globals.IfNull(slipRow("FirstName"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx")
            xmlFilingObj.AddLine("S100", "T1204", "LastName", True, "snm", "C", 20, slipRow("LastName"))
            xmlFilingObj.AddLine("S101", "T1204", "FirstName", False, "gvn_nm", "C", 12, slipRow("FirstName"))
            xmlFilingObj.AddLine("", "T1204", "Initial", False, "init", "C", 1, slipRow("Initial"))
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx")
        End If
        ' DataRow column lookups ignore case here, so "sIn" and "SIN" name the same column. A
        ' blank SIN writes a fixed placeholder as a "C" field with a description and no code,
        ' while a real SIN goes out as numeric field S102.
        If Trim(Globals.IfNull(slipRow("sIn"), "")) = "" Then
            xmlFilingObj.AddLine("", "", "", True, "sin", "C", 9, "000000000", "Recipient social insurance number")
        Else
            xmlFilingObj.AddLine("S102", "T1204", "sin", True, "sin", "N", 9, slipRow("sIn"))
        End If
        ' A blank recipient BN is replaced by a fixed 15-character placeholder under code S103,
        ' and a real BN is written under S104. Either way, "rcpnt_bn" is always present.
        If Trim(Globals.IfNull(slipRow("BN"), "")) = "" Then
            xmlFilingObj.AddLine("S103", "T1204", "BN", True, "rcpnt_bn", "C", 15, "000000000RC0000")
        Else
            xmlFilingObj.AddLine("S104", "T1204", "BN", True, "rcpnt_bn", "C", 15, slipRow("BN"))
        End If
        ' The business-name group appears when either Name1 or Name2 has text. Name1 is marked
        ' with True in that case even if only Name2 was filled.
        If Not (Trim(Globals.IfNull(slipRow("Name1"), "")) = "" And Trim(Globals.IfNull(slipRow("Name2"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_BUS_NM", "", 0, "xxxxx")
            xmlFilingObj.AddLine("S105", "T1204", "Name1", True, "l1_nm", "C", 30, slipRow("Name1"))
            xmlFilingObj.AddLine("S106", "T1204", "Name2", False, "l2_nm", "C", 30, slipRow("Name2"))
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_BUS_NM", "", 0, "xxxxx")
        End If
        ' The recipient type is written on every slip, whatever it holds, between the name groups
        ' and the address group.
        xmlFilingObj.AddLine("S112", "T1204", "RecType", True, "rcpnt_tcd", "N", 1, slipRow("RecType"))
        ' Same six-column emptiness test as the payer address in MMSum10. The first two address
        ' lines carry no code, unlike City through Postal.
        If Not (Trim(Globals.IfNull(slipRow("Address1"), "")) = "" And Trim(Globals.IfNull(slipRow("Address2"), "")) = "" And Trim(Globals.IfNull(slipRow("City"), "")) = "" And Trim(Globals.IfNull(slipRow("Prov"), "")) = "" And Trim(Globals.IfNull(slipRow("Country"), "")) = "" And Trim(Globals.IfNull(slipRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_BUS_ADDR", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "T1204", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"))
            xmlFilingObj.AddLine("", "T1204", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"))
            xmlFilingObj.AddLine("S107", "T1204", "City", False, "cty_nm", "C", 28, slipRow("City"))
            xmlFilingObj.AddLine("S108", "T1204", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"))
            xmlFilingObj.AddLine("S109", "T1204", "Country", False, "cntry_cd", "C", 3, slipRow("Country"))
            xmlFilingObj.AddLine("S110", "T1204", "Postal", False, "pstl_cd", "C", 10, Replace(Globals.IfNull(slipRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_BUS_ADDR", "", 0, "xxxxx")
        End If
        ' The payer BN on each slip is taken from the company row, formatted the same way as the
        ' summary's "bn" element.
        xmlFilingObj.AddLine("S111", "COMPANY", "AccountNo", True, "payr_bn", "C", 15, Globals.UnFormatSIN(companyRow("accountno")))
        xmlFilingObj.AddLine("", "", "", True, "T1204_AMT", "", 0, "xxxxx")
        xmlFilingObj.AddLine("S113", "T1204", "ServicePayments", False, "srvc_pay_amt", "A", 12, slipRow("ServicePayments"))
        xmlFilingObj.AddLine("S114", "T1204", "MixedPayments", False, "mxd_gd_pay_amt", "A", 12, slipRow("MixedPayments"))
        xmlFilingObj.AddLine("", "", "", True, "/T1204_AMT", "", 0, "xxxxx")

        xmlFilingObj.AddLine("S115", "T1204", "PartnershipId", False, "ptnrp_filr_id", "C", 9, slipRow("PartnershipId"))
        ' The report type here is per slip, taken from SlipStatus and upper-cased, unlike the
        ' summary, which uses the user's setting. A null SlipStatus is passed straight to UCase
        ' without IfNull.
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "Report type code")
        xmlFilingObj.AddLine("", "", "", True, "/T1204Slip", "", 0, "xxxxx")
        XMLSlipLine.EndSection()
    End Sub

    ''' <summary>
    ''' Writes the same slip element sequence as MMSup10, so both must be edited together when the
    ''' slip layout changes.
    ''' </summary>
    Sub MMSup11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "T1204Slip", Globals.IfNull(slipRow("SIN"), ""), slipRow("T1204_ID"), -1)
        xmlFilingObj.AddLine("", "", "", True, "T1204Slip", "", 0, "xxxxx")

        If Trim(Globals.IfNull(slipRow("LastName"), "")) = "" And Trim(Globals.IfNull(slipRow("FirstName"), "")) = "" Then
        Else
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_NM", "", 0, "xxxxx")
            xmlFilingObj.AddLine("S100", "T1204", "LastName", True, "snm", "C", 20, slipRow("LastName"))
            xmlFilingObj.AddLine("S101", "T1204", "FirstName", False, "gvn_nm", "C", 12, slipRow("FirstName"))
            xmlFilingObj.AddLine("", "T1204", "Initial", False, "init", "C", 1, slipRow("Initial"))
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_NM", "", 0, "xxxxx")
        End If
        If Trim(Globals.IfNull(slipRow("sIn"), "")) = "" Then
            xmlFilingObj.AddLine("", "", "", True, "sin", "C", 9, "000000000", "Recipient social insurance number")
        Else
            xmlFilingObj.AddLine("S102", "T1204", "sin", True, "sin", "N", 9, slipRow("sIn"))
        End If
        If Trim(Globals.IfNull(slipRow("BN"), "")) = "" Then
            xmlFilingObj.AddLine("S103", "T1204", "BN", True, "rcpnt_bn", "C", 15, "000000000RC0000")
        Else
            xmlFilingObj.AddLine("S104", "T1204", "BN", True, "rcpnt_bn", "C", 15, slipRow("BN"))
        End If
        If Not (Trim(Globals.IfNull(slipRow("Name1"), "")) = "" And Trim(Globals.IfNull(slipRow("Name2"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_BUS_NM", "", 0, "xxxxx")
            xmlFilingObj.AddLine("S105", "T1204", "Name1", True, "l1_nm", "C", 30, slipRow("Name1"))
            xmlFilingObj.AddLine("S106", "T1204", "Name2", False, "l2_nm", "C", 30, slipRow("Name2"))
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_BUS_NM", "", 0, "xxxxx")
        End If
        xmlFilingObj.AddLine("S112", "T1204", "RecType", True, "rcpnt_tcd", "N", 1, slipRow("RecType"))
        If Not (Trim(Globals.IfNull(slipRow("Address1"), "")) = "" And Trim(Globals.IfNull(slipRow("Address2"), "")) = "" And Trim(Globals.IfNull(slipRow("City"), "")) = "" And Trim(Globals.IfNull(slipRow("Prov"), "")) = "" And Trim(Globals.IfNull(slipRow("Country"), "")) = "" And Trim(Globals.IfNull(slipRow("Postal"), "")) = "") Then
            xmlFilingObj.AddLine("", "", "", True, "RCPNT_BUS_ADDR", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "T1204", "Address1", False, "addr_l1_txt", "C", 30, slipRow("Address1"))
            xmlFilingObj.AddLine("", "T1204", "Address2", False, "addr_l2_txt", "C", 30, slipRow("Address2"))
            xmlFilingObj.AddLine("S107", "T1204", "City", False, "cty_nm", "C", 28, slipRow("City"))
            xmlFilingObj.AddLine("S108", "T1204", "Prov", False, "prov_cd", "C", 2, slipRow("Prov"))
            xmlFilingObj.AddLine("S109", "T1204", "Country", False, "cntry_cd", "C", 3, slipRow("Country"))
            xmlFilingObj.AddLine("S110", "T1204", "Postal", False, "pstl_cd", "C", 10, Replace(Globals.IfNull(slipRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "", "", True, "/RCPNT_BUS_ADDR", "", 0, "xxxxx")
        End If
        xmlFilingObj.AddLine("S111", "COMPANY", "AccountNo", True, "payr_bn", "C", 15, Globals.UnFormatSIN(companyRow("accountno")))
        xmlFilingObj.AddLine("", "", "", True, "T1204_AMT", "", 0, "xxxxx")
        xmlFilingObj.AddLine("S113", "T1204", "ServicePayments", False, "srvc_pay_amt", "A", 12, slipRow("ServicePayments"))
        xmlFilingObj.AddLine("S114", "T1204", "MixedPayments", False, "mxd_gd_pay_amt", "A", 12, slipRow("MixedPayments"))
        xmlFilingObj.AddLine("", "", "", True, "/T1204_AMT", "", 0, "xxxxx")

        xmlFilingObj.AddLine("S115", "T1204", "PartnershipId", False, "ptnrp_filr_id", "C", 9, slipRow("PartnershipId"))
        xmlFilingObj.AddLine("", "", "", True, "rpt_tcd", "C", 1, UCase(slipRow("SlipStatus")), "Report type code")
        xmlFilingObj.AddLine("", "", "", True, "/T1204Slip", "", 0, "xxxxx")
        XMLSlipLine.EndSection()
    End Sub

#End Region

#Region "Import XML"
    ''' <summary>
    ''' Handles one slip element during import by appending a bracketed column name to
    ''' SqlColumnsSlip and the converted, trimmed value to SqlValuesSlip. Both pieces end in a
    ''' comma, so the two lists stay aligned by position. A tag seen twice is appended twice.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName
            Case "snm"
                ' ConvertData gets the target column name, so how each value is quoted or
                ' converted depends on that column, not on the XML tag.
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
            Case "srvc_pay_amt"
                MyImportXml.SqlColumnsSlip &= "[ServicePayments],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ServicePayments", Trim(elementValue)) & ","
            Case "mxd_gd_pay_amt"
                MyImportXml.SqlColumnsSlip &= "[MixedPayments],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("MixedPayments", Trim(elementValue)) & ","
            Case "ptnrp_filr_id"
                MyImportXml.SqlColumnsSlip &= "[PartnershipId],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("PartnershipId", Trim(elementValue)) & ","
            Case "sin"
                MyImportXml.SqlColumnsSlip &= "[SIN],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
            Case "rcpnt_bn"
                MyImportXml.SqlColumnsSlip &= "[BN],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("BN", Trim(elementValue)) & ","
            ' "l1_nm" and "l2_nm" are recorded here as the recipient business name. Payer name
            ' elements use the same tags but belong to the summary, which this function does not
            ' handle.
            Case "l1_nm"
                MyImportXml.SqlColumnsSlip &= "[Name1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name1", Trim(elementValue)) & ","
            Case "l2_nm"
                MyImportXml.SqlColumnsSlip &= "[Name2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name2", Trim(elementValue)) & ","
            Case "rpt_tcd"
                MyImportXml.SqlColumnsSlip &= "[SlipStatus],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SlipStatus", Trim(elementValue)) & ","
            Case "rcpnt_tcd"
                MyImportXml.SqlColumnsSlip &= "[RecType],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("RecType", Trim(elementValue)) & ","
            ' "payr_bn" is accepted and returns True but adds nothing, because the payer comes
            ' from the company already selected, not from the slip.
            Case "payr_bn"
            ' Returning False tells the caller the tag is not a T1204 slip field. Only the tags
            ' listed above return True.
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Handles one summary element during import by appending "[Column]=value, " to SqlSummary. The
    ''' result is a comma-separated list of assignments rather than separate column and value lists.
    ''' Payer, year-count and slip-count tags other than those listed fall to Case Else and return
    ''' False.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName
            Case "cntc_nm"
                ' The contact name is split at its first space after trimming. For example, "Mary
                ' Anne Smith" has its space at position 5, giving Contactfirst "Mary" and
                ' Contactlast "Anne Smith". The first part is cut to 9 characters and the rest to
                ' 16.
                Dim temp As String = Trim(elementValue)
                Dim spaceLocation As Integer = InStr(temp, " ")
                ' With no space, the whole name becomes the first name and no Contactlast is
                ' written. For example, "Christopher" is stored as "Christoph". An empty element
                ' also lands here, giving an empty Contactfirst.
                If spaceLocation = 0 Then
                    Dim name As String = "[Contactfirst]"
                    Dim value As String = MyImportXml.ConvertData("Contactfirst", Left(temp, 9)) & ", "
                    MyImportXml.SqlSummary &= name & "=" & value
                Else
                    Dim name As String = "[Contactfirst]"
                    ' Math.Min keeps the first name at 9 characters even when the first word is
                    ' longer. For example, "Bartholomew Li" gives "Bartholome" cut to "Bartholom".
                    Dim value As String = MyImportXml.ConvertData("Contactfirst", Left(temp, Math.Min(spaceLocation - 1, 9))) & ", "
                    MyImportXml.SqlSummary &= name & "=" & value
                    name = "[Contactlast]"
                    ' The remainder is not trimmed again, so a double space, as in "Ann  Lee",
                    ' leaves a leading space on the last name " Lee".
                    value = MyImportXml.ConvertData("ContactLast", Left(Mid(temp, spaceLocation + 1), 16)) & ", "
                    MyImportXml.SqlSummary &= name & "=" & value
                End If


            Case "cntc_area_cd"
                Dim name As String = "[ContactPhoneAreaCode]"
                Dim value As String = MyImportXml.ConvertData("ContactPhoneAreaCode", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= name & "=" & value
            Case "cntc_phn_nbr"
                Dim name As String = "[ContactPhone]"
                Dim value As String = MyImportXml.ConvertData("ContactPhone", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= name & "=" & value
            Case "cntc_extn_nbr"
                Dim name As String = "[ContactPhoneExt]"
                ' The extension goes through StripLeadingZeroes before conversion, unlike the area
                ' code and phone, which are only trimmed.
                Dim value As String = MyImportXml.ConvertData("ContactPhoneExt", ImportXml.StripLeadingZeroes(Trim(elementValue))) & ", "
                MyImportXml.SqlSummary &= name & "=" & value
            Case "tot_srvc_pay_amt"
                Dim name As String = "[ServicePayments]"
                Dim value As String = MyImportXml.ConvertData("ServicePayments", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= name & "=" & value
            Case "tot_mxd_gd_pay_amt"
                Dim name As String = "[MixedPayments]"
                Dim value As String = MyImportXml.ConvertData("MixedPayments", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= name & "=" & value
            ' The year from the summary is stored in [Year], which is the column YearFieldName
            ' returns for the "SUM" form type.
            Case "tx_yr"
                Dim name As String = "[Year]"
                Dim value As String = MyImportXml.ConvertData("Year", Trim(elementValue)) & ", "
                MyImportXml.SqlSummary &= name & "=" & value
            ' "rpt_tcd" is accepted without storing anything, because on export the summary's
            ' report type comes from the user's setting rather than a summary column.
            Case "rpt_tcd"
            Case Else
                Return False
        End Select
        Return True
    End Function

#End Region

End Class
