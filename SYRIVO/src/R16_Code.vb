' Builds and reads the XML for R16 slips and their summary. On export, MMSumRL and MMSupRL choose
' a year variant from the value of XMLYEARRL. Each variant loads trust and trustee records or
' reads a slip DataRow. It then makes one AddLine call per element or tag between
' XMLSlipLine.StartSection and EndSection, so the order of the calls is the order of the output.
' On import, ImportSlipXml and ImportSumXml are called one tag at a time and append column and
' value fragments to the SQL strings held by the ImportXml object, returning False for tags they
' do not handle. GetPattern and YearFieldName are plain lookups from form and field names to type
' names and to the year column.
Imports Common

''' <summary>
''' The class has no fields. The export methods work only from their arguments and from shared
''' objects such as XMLYEARRL, XMLSlipLine and BTObjects.objUser, so what they write depends on
''' those being set before the call.
''' </summary>
Public Class R16_Code
    ''' <summary>
    ''' Returns "Year" only when formName is "R16" and formType is "SLIP" or "SUM". Every other pair
    ''' gets the empty string, so ("R16", "PRINT") and ("R17", "SLIP") both return "".
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "R16"
                        Return "Year"
                    Case Else
                        Return ""
                End Select

            Case "SUM"
                Select Case formName
                    Case "R16"
                        Return "Year"
                    Case Else
                        Return ""
                End Select

        End Select
        ' Reached only when formType matches neither case; the inner Case Else branches already
        ' return "" for unknown form names.
        Return ""
    End Function
    ''' <summary>
    ''' Maps a field of a form to a type name and returns "" when the form or field is not listed.
    ''' Both names are upper-cased before matching, so ("address1", "r16") gives "char30Type". A
    ''' field of Nothing fails on the ToUpper call.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim sReturn As String = ""
        field = field.ToUpper()
        Select Case UCase(formName)
            Case "R16"
                ' Labels are compared with the upper-cased field, so each label must be written in
                ' capitals or end in .ToUpper, as the R16RET and TRUSTSETUP entries do. A
                ' mixed-case literal label would never match.
                Select Case UCase(field)
                    ' ADDRESS1 maps to the type name without the _0 suffix, as SIN does; the other
                    ' address, name and id fields map to the _0 forms.
                    Case "ADDRESS1"
                        sReturn = "char30Type"
                    Case "ADDRESS2"
                        sReturn = "char30Type_0"
                    Case "CITY"
                        sReturn = "char28Type_0"
                    Case "PROV"
                        sReturn = "provinceStateType_0"
                    Case "COUNTRY"
                        sReturn = "countryType_0"
                    Case "POSTAL"
                        sReturn = "pcType_0"
                    Case "LASTNAME1"
                        sReturn = "char30Type_0"
                    Case "FIRSTNAME1"
                        sReturn = "char30Type_0"
                    Case "INITIAL1"
                        sReturn = "char1Type_0"
                    Case "LASTNAME2"
                        sReturn = "char30Type_0"
                    Case "FIRSTNAME2"
                        sReturn = "char30Type_0"
                    Case "INITIAL2"
                        sReturn = "char1Type_0"
                    Case "SIN"
                        sReturn = "sinType"
                    Case "SIN2"
                        sReturn = "sinType_0"
                    Case "NAME_LINE1"
                        sReturn = "char30Type_0"
                    Case "NAME_LINE2"
                        sReturn = "char30Type_0"
                    Case "OTHERNUMBER"
                        sReturn = "char10Type_0"
                    Case "CONSOLIDATIONCODE"
                        sReturn = "CHAR1TYPE_0"
                    Case "BENEFICIARYCODE"
                        sReturn = "CHAR1TYPE_0"
                    Case "BENEFICIARYNUM"
                        sReturn = "char20Type_0"
                    ' CAPITALGAIN and the two base-adjustment names map to the signed type; every
                    ' other amount field maps to MRQ_decimal12Type.
                    Case "CAPITALGAIN"
                        sReturn = "MRQ_SignedDecimal12Type"
                    Case "SINGLEPENSION"
                        sReturn = "MRQ_decimal12Type"
                    Case "ACTUAL_E"
                        sReturn = "MRQ_decimal12Type"
                    Case "ACTUAL"
                        sReturn = "MRQ_decimal12Type"
                    Case "ENTITLEMENTPENSION"
                        sReturn = "MRQ_decimal12Type"
                    Case "FOREIGNINCOME_BUS"
                        sReturn = "MRQ_decimal12Type"
                    Case "FOREIGNINCOME_NONBUS"
                        sReturn = "MRQ_decimal12Type"
                    Case "OTHER"
                        sReturn = "MRQ_decimal12Type"
                    Case "ENTITLEMENTCAPITALGAIN"
                        sReturn = "MRQ_decimal12Type"
                    Case "TAXABLE_E", "TAXABLE"
                        sReturn = "MRQ_decimal12Type"
                    Case "CREDIT"
                        sReturn = "MRQ_decimal12Type"
                    Case "FOREIGNINCOMETAX_BUS"
                        sReturn = "MRQ_decimal12Type"
                    Case "FOREIGNINCOMETAX_NONBUS"
                        sReturn = "MRQ_decimal12Type"
                    ' Both spellings resolve to the same type, so either BASEADJUSTMENT or
                    ' COSTBASEADJUSTMENT works as a field name; the slip export uses
                    ' COSTBaseAdjustment.
                    Case "BASEADJUSTMENT", "COSTBASEADJUSTMENT"
                        sReturn = "MRQ_SignedDecimal12Type"
                    Case "CURRENCYCODE"
                        sReturn = "CHAR3TYPE_0"
                    Case Else
                End Select
            ' R16SUM lists no fields, so every field on that form yields "".
            Case "R16SUM"
                Select Case UCase(field)
                    Case Else
                End Select
            Case "R16RET"
                Select Case UCase(field)
                    ' The label is upper-cased at run time, so a field passed as
                    ' "trusteefirstname" or "TrusteeFirstName" both match here.
                    Case "TrusteeFirstName".ToUpper
                        sReturn = "CHAR60TYPE"
                    Case Else
                End Select
            ' TRUSTSETUP has three entries. Any other trust field, including IDNOQ, falls to Case
            ' Else and returns "".
            Case "TRUSTSETUP"
                Select Case UCase(field)
                    Case "IDNOQFILER"
                        sReturn = "NUMERIC4TYPE"
                    Case "TrusteeFirstName".ToUpper
                        sReturn = "CHAR60TYPE"
                    Case "IdentificationNumber".ToUpper
                        sReturn = "CHAR12TYPE"
                    Case Else
                End Select
            Case Else
        End Select
        Return sReturn
    End Function
    Public Sub MMSumRL(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, _
                               ByVal numberOfSlips As Integer)

        ' Only "10" and "11" are handled. Any other XMLYEARRL value writes nothing and opens no
        ' section.
        Select Case XMLYEARRL
            Case "10"
                MMSumRL10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSumRL11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select

    End Sub
    ''' <summary>
    ''' Writes the summary group for one company. It writes a Fiducie block from the trust setup and
    ''' a Declarant block from the trustee data, inside one XMLSlipLine section and in a fixed
    ''' order.
    ''' </summary>
    Public Sub MMSumRL10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, _
                               ByVal numberOfSlips As Integer)

        ' Both schedules are loaded by the company number of the summary row and moved to their
        ' first record. Every trust and trustee value below is read from that first record only.
        Dim r16retObj As New R16RETSCHEDULE(True, False)
        r16retObj.CompanyNumber = summaryRow.Item("companynumber")
        r16retObj.RefreshMasterDataset(False)
        r16retObj.MoveFirst(False)

        Dim trustObj As New TRUSTSETUPSCHEDULE(True, False)
        trustObj.CompanyNumber = summaryRow.Item("companynumber")
        trustObj.RefreshMasterDataset(False)
        trustObj.MoveFirst(False)

        ' StartSection takes R16RET_ID, so the R16RET schedule must be loaded and positioned
        ' before this call. The section spans every line written up to EndSection.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), "", "R16Summary", "", _
                                 summaryRow.Item("R16SUM_ID"), r16retObj.R16RET_ID)
        ' Each opening tag such as "T" has a matching "/T" call further down. When adding or
        ' removing elements, keep these pairs balanced and nested in the same order.
        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx", "")

        ' The year element is a fixed string; it is not taken from the summary row or from
        ' XMLYEARRL.
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")
        ' NbReleves is written from numberOfSlips exactly as passed, so the caller must supply the
        ' slip count.
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-2 slips")
        xmlFilingObj.AddLine("", "", "", True, "Fiducie", "", 0, "xxxxx", "")
        ' NoId and NoDossier are both cut from the same IDNOQ value. Left takes characters 1 to 10
        ' and Mid takes 4 characters from position 13. For "1234567890AB0001" that gives
        ' "1234567890" and "0001", skipping characters 11 and 12. A value shorter than 13
        ' characters yields an empty NoDossier.
        xmlFilingObj.AddLine("R110", "TRUSTSETUP", "IDNOQ", True, "NoId", "N", 10, Left(IfNull(trustObj._IDNOQ, ""), 10), "")
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS", "")
        xmlFilingObj.AddLine("R110", "TRUSTSETUP", "IDNoQ", True, "NoDossier", "N", 4, Mid(IfNull(trustObj._IDNOQ, ""), 13, 4), "")
        ' NEQ is read from the company row rather than from either schedule.
        xmlFilingObj.AddLine("R102", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow.Item("NEQ"), "")
        xmlFilingObj.AddLine("", "TRUSTSETUP", "BranchNumber", False, "NoSuccursale", "C", 10, trustObj._BranchNumber, "")
        ' The trust name joins both name fields with a space, so an empty second field leaves a
        ' trailing space inside the 60-character width.
        xmlFilingObj.AddLine("M101", "TRUSTSETUP", "NameOFTrust1", True, "Nom", "C", 60, _
                             trustObj._NameOFTrust1 & " " & trustObj._NameOFTrust2, "")
        xmlFilingObj.AddLine("", "", "", True, "/Fiducie", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "Declarant", "", 0, "xxxxx", "")
        ' The filer number is split the same way as IDNOQ above: its first 10 characters go to
        ' NoId and characters 13 to 16 go to NoDossier.
        xmlFilingObj.AddLine("R109", "TRUSTSETUP", "IDNOQFILER", True, "NoId", "C", 10, Left(IfNull(trustObj._IDNOQFILER, ""), 10), "")
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS", "")
        xmlFilingObj.AddLine("R109", "TRUSTSETUP", "IDNoQFILER", True, "NoDossier", "C", 4, Mid(IfNull(trustObj._IDNOQFILER, ""), 13, 4), "")
        ' Nom joins the trustee first and last names. IfNull turns a null part into "", so a
        ' missing part leaves only the separating space.
        xmlFilingObj.AddLine("R108", "TRUSTSETUP", "TrusteeFirstName", True, "Nom", "C", 60, Format(IfNull(r16retObj._TrusteeFirstName, "") & " " & IfNull(r16retObj._TrusteeLastName, ""), ""), "")
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
        ' Ligne1 concatenates the street number and street, so "12" and "Main St" give "12 Main
        ' St".
        xmlFilingObj.AddLine("R103", "R16RET", "Address1", True, "Ligne1", "C", 30, r16retObj._TrusteeAddressNumber & " " & r16retObj._TrusteeAddress, "")
        xmlFilingObj.AddLine("R105", "R16RET", "City", False, "Ville", "C", 30, r16retObj._TrusteeCity, "")
        ' The trustee province is converted with the country fixed as "CAN", while the slip export
        ' passes each recipient's own country.
        xmlFilingObj.AddLine("R106", "R16RET", "Prov", False, "Province", "C", 20, GetProvRLMM(r16retObj._TrusteeProvince, "CAN"), "")
        ' Spaces are removed so that a postal code such as "H2X 1Y4" becomes "H2X1Y4" and fits the
        ' width of 6. Here the value is not passed through IfNull first.
        xmlFilingObj.AddLine("R107", "R16RET", "Postal", False, "CodePostal", "C", 6, Replace(r16retObj._TrusteePostal, " ", ""), "")
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/Declarant", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx", "")
        ' EndSection comes before "/Groupe16", so that closing line is written outside the section
        ' opened above.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/Groupe16", "", 0, "xxxxx", "")

    End Sub
    ''' <summary>
    ''' Same summary export as MMSumRL10, with two differences. The trust block also carries
    ''' NoFiducie. The filer is written as a Societe element when a filer number is present and as a
    ''' Personne element otherwise.
    ''' </summary>
    Public Sub MMSumRL11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, _
                               ByVal numberOfSlips As Integer)

        Dim r16retObj As New R16RETSCHEDULE(True, False)
        r16retObj.CompanyNumber = summaryRow.Item("companynumber")
        r16retObj.RefreshMasterDataset(False)
        r16retObj.MoveFirst(False)

        Dim trustObj As New TRUSTSETUPSCHEDULE(True, False)
        trustObj.CompanyNumber = summaryRow.Item("companynumber")
        trustObj.RefreshMasterDataset(False)
        trustObj.MoveFirst(False)

        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), "", "R16Summary", "", _
                                 summaryRow.Item("R16SUM_ID"), r16retObj.R16RET_ID)
        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-2 slips")
        xmlFilingObj.AddLine("", "", "", True, "Fiducie", "", 0, "xxxxx", "")
        ' NoFiducie comes from the trust identification number. It is the one element in the trust
        ' block that MMSumRL10 does not write.
        xmlFilingObj.AddLine("R111", "TRUSTSETUP", "IdentificationNumber", False, "NoFiducie", "C", 12, trustObj._IdentificationNumber, "")
        xmlFilingObj.AddLine("R110", "TRUSTSETUP", "IDNOQ", True, "NoId", "N", 10, Left(IfNull(trustObj._IDNOQ, ""), 10), "")
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS", "")
        xmlFilingObj.AddLine("R110", "TRUSTSETUP", "IDNoQ", True, "NoDossier", "N", 4, Mid(IfNull(trustObj._IDNOQ, ""), 13, 4), "")
        xmlFilingObj.AddLine("R102", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow.Item("NEQ"), "")
        xmlFilingObj.AddLine("", "TRUSTSETUP", "BranchNumber", False, "NoSuccursale", "C", 10, trustObj._BranchNumber, "")
        xmlFilingObj.AddLine("M101", "TRUSTSETUP", "NameOFTrust1", True, "Nom", "C", 60, _
                             trustObj._NameOFTrust1 & " " & trustObj._NameOFTrust2, "")
        xmlFilingObj.AddLine("", "", "", True, "/Fiducie", "", 0, "xxxxx", "")
        'Message resume 2012
        If True Then
            xmlFilingObj.AddLine("", "", "", True, "Declarant", "", 0, "xxxxx", "")
            ' A filer number that is null, empty or only spaces counts as absent, because IfNull
            ' and Trim reduce all three to "", and the Personne branch is taken.
            If Not IfNull(trustObj._IDNOQFILER, "").ToString.Trim = "" Then
                xmlFilingObj.AddLine("", "", "", True, "Societe", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("R109", "TRUSTSETUP", "IDNOQFILER", True, "NoId", "C", 10, Left(IfNull(trustObj._IDNOQFILER, ""), 10), "")
                xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS", "")
                xmlFilingObj.AddLine("R109", "TRUSTSETUP", "IDNoQFILER", True, "NoDossier", "C", 4, Mid(IfNull(trustObj._IDNOQFILER, ""), 13, 4), "")
                xmlFilingObj.AddLine("R108", "TRUSTSETUP", "TrusteeFirstName", True, "Nom", "C", 60, Format(IfNull(r16retObj._TrusteeFirstName, "") & " " & IfNull(r16retObj._TrusteeLastName, ""), ""), "")
                xmlFilingObj.AddLine("", "", "", True, "/Societe", "", 0, "xxxxx", "")
            Else
                ' In the Personne form the trustee's last and first names go into separate
                ' 30-character elements instead of one 60-character Nom.
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("R108", "TRUSTSETUP", "TrusteeLastName", True, "NomFamille", "C", 30, Format(IfNull(r16retObj._TrusteeLastName, ""), ""), "")
                xmlFilingObj.AddLine("R108", "TRUSTSETUP", "TrusteeFirstName", True, "Prenom", "C", 30, Format(IfNull(r16retObj._TrusteeFirstName, ""), ""), "")
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
            End If
            ' The address block follows either branch, so it is written for both Societe and
            ' Personne filers.
            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("R103", "R16RET", "Address1", True, "Ligne1", "C", 30, r16retObj._TrusteeAddressNumber & " " & r16retObj._TrusteeAddress, "")
            xmlFilingObj.AddLine("R105", "R16RET", "City", False, "Ville", "C", 30, r16retObj._TrusteeCity, "")
            xmlFilingObj.AddLine("R106", "R16RET", "Prov", False, "Province", "C", 20, GetProvRLMM(r16retObj._TrusteeProvince, "CAN"), "")
            xmlFilingObj.AddLine("R107", "R16RET", "Postal", False, "CodePostal", "C", 6, Replace(r16retObj._TrusteePostal, " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "/Declarant", "", 0, "xxxxx", "")
        Else
        End If
        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx", "")
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/Groupe16", "", 0, "xxxxx", "")

    End Sub
    ''' <summary>
    ''' Dispatches the slip export on XMLYEARRL in the same way as MMSumRL; any value other than
    ''' "10" or "11" writes nothing for the slip.
    ''' </summary>
    Public Sub MMSupRL(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)

        Select Case XMLYEARRL
            Case "10"
                MMSupRL10(xmlFilingObj, slipRow, companyRow)
            Case "11"
                MMSupRL11(xmlFilingObj, slipRow, companyRow)
        End Select

    End Sub
    ''' <summary>
    ''' Writes one slip in one of two shapes chosen by the user's _MagDataTypeRL. "6" or "7" gives a
    ''' short D element with only the year, serial number and recipient identity. Any other value
    ''' gives the full element with address, second holder and amounts. Like "[6-7]" matches a
    ''' single character only, so "67" also takes the full shape.
    ''' </summary>
    Public Sub MMSupRL10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)

        ' The section is keyed by the slip's R16_ID and passes -1 in the last argument, where the
        ' summary passes R16RET_ID.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), _
                         slipRow.Item("Name1ToPrint"), "R16Slip", IfNull(slipRow.Item("SIN"), ""), slipRow.Item("R16_ID"), -1)
        Dim recType As String
        ' recType decides which recipient blocks are written. A stored RecType of "7" becomes "8"
        ' when firstindividual is true, so the first recipient is written as a person. With
        ' firstindividual false it stays "7" and the recipient is written as a name. Any other
        ' value, such as "2", is used unchanged. CBool fails on a null firstindividual, so type 7
        ' rows need that column set.
        If IfNull(slipRow.Item("RecType"), "") = "7" Then
            If CBool(slipRow.Item("firstindividual")) Then
                recType = "8"
            Else
                recType = "7"
            End If
        Else
            recType = slipRow.Item("RecType")
        End If

        ' -------------------
        ' PRINTED FORMS
        ' -------------------
        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "R16", "", True, "Annee", "N", 4, "2012", "")
            xmlFilingObj.AddLine("", "R16", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "")
            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx", "")
            ' In the short form, types 1, 2, 6 and 8 are written as a person with SIN and names,
            ' and types 3, 4, 5 and 7 as a business name with both name lines. Any other type
            ' leaves Beneficiaire empty.
            If recType Like "[1268]" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S161", "R16", "sin", True, "NAS", "C", 9, slipRow.Item("sIn"), "")
                xmlFilingObj.AddLine("S151", "R16", "LastName1", True, "NomFamille", "C", 30, slipRow.Item("LastName1"), "")
                xmlFilingObj.AddLine("S152", "R16", "FirstName1", True, "Prenom", "C", 30, slipRow.Item("FirstName1"), "")
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
            ElseIf recType Like "[3457]" Then
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S167", "R16", "OtherNumber", False, "AutreNoId", "C", 10, slipRow.Item("OtherNumber"), "")
                xmlFilingObj.AddLine("S168", "R16", "Name1", True, "Nom1", "C", 30, slipRow.Item("Name1"), "")
                xmlFilingObj.AddLine("S169", "R16", "Name2", False, "Nom2", "C", 30, slipRow.Item("Name2"), "")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx", "")
            '------------------
            'Layout forms
            '------------------
        Else
            ' Values 1 to 3 wrap the slip in R, and 4 or 5 wrap it in A. Any other value writes
            ' neither wrapper but still writes the inner elements, and the matching closing tag
            ' below is skipped too.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx", "")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx", "")
            End If
            xmlFilingObj.AddLine("", "R16", "", True, "Annee", "N", 4, "2012", "")
            xmlFilingObj.AddLine("", "R16", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "")
            xmlFilingObj.AddLine("S159", "R16", "ConsolidationCode", False, "Consolide", "C", 1, slipRow.Item("ConsolidationCode"), "")
            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx", "")
            ' Type writes the stored rectype, not the derived recType, so a slip derived to "8" is
            ' still written as "7". ImportSlipXml reverses this by writing FirstIndividual as 0
            ' when a type "7" slip is followed by a Nom1 in Beneficiaire.
            xmlFilingObj.AddLine("", "", "rectype", True, "Type", "C", 1, slipRow.Item("rectype"), "")
            xmlFilingObj.AddLine("", "R16", "BeneficiaryNum", False, "No", "C", 20, slipRow.Item("BeneficiaryNum"), "")
            ' In the full form the person block also carries the Initiale element, which the short
            ' form omits.
            If recType Like "[1268]" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S161", "R16", "sin", True, "NAS", "C", 9, slipRow.Item("sin"), "")
                xmlFilingObj.AddLine("S151", "R16", "LastName1", True, "NomFamille", "C", 30, slipRow.Item("LastName1"), "")
                xmlFilingObj.AddLine("S152", "R16", "FirstName1", True, "Prenom", "C", 30, slipRow.Item("FirstName1"), "")
                xmlFilingObj.AddLine("S153", "R16", "Initial1", False, "Initiale", "C", 1, slipRow.Item("Initial1"), "")
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")

            ElseIf recType Like "[345]" Then
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S167", "R16", "OtherNumber", False, "AutreNoId", "C", 10, slipRow.Item("OtherNumber"), "")
                xmlFilingObj.AddLine("S168", "R16", "Name1", True, "Nom1", "C", 30, slipRow.Item("Name1"), "")
                xmlFilingObj.AddLine("S169", "R16", "Name2", False, "Nom2", "C", 30, slipRow.Item("Name2"), "")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")

            ElseIf recType Like "[7]" Then
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S167", "R16", "OtherNumber", False, "AutreNoId", "C", 10, slipRow.Item("OtherNumber"), "")
                xmlFilingObj.AddLine("S168", "R16", "Name1", True, "Nom1", "C", 30, slipRow.Item("Name1"), "")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S154", "R16", "Address1", True, "Ligne1", "C", 30, slipRow.Item("Address1"), "")
            xmlFilingObj.AddLine("S155", "R16", "Address2", False, "Ligne2", "C", 30, slipRow.Item("Address2"), "")
            xmlFilingObj.AddLine("S156", "R16", "City", False, "Ville", "C", 30, slipRow.Item("City"), "")
            xmlFilingObj.AddLine("S157", "R16", "Prov", False, "Province", "C", 20, GetProvRLMM(slipRow.Item("Prov"), slipRow.Item("Country")), "")
            ' Postal goes through IfNull before Replace, so a null postal code is written as empty
            ' text with its spaces removed.
            xmlFilingObj.AddLine("S158", "R16", "Postal", False, "CodePostal", "C", 6, Replace(IfNull(slipRow.Item("Postal"), ""), " ", ""), "")

            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx", "")

            ' Types 2, 7 and 8 add a second holder. secondindividual chooses between the person
            ' fields (Sin2, LastName2, FirstName2, Initial2) and a name block built from
            ' OtherNumber2 and Name2. CBool needs that column to be non-null for these types.
            If recType Like "[278]" Then
                xmlFilingObj.AddLine("", "", "", True, "SecondTitulaire", "", 0, "xxxxx", "")
                If CBool(slipRow.Item("secondindividual")) Then
                    xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                    xmlFilingObj.AddLine("S160", "R16", "Sin2", True, "NAS", "C", 9, slipRow.Item("Sin2"), "")
                    xmlFilingObj.AddLine("S162", "R16", "LastName2", True, "NomFamille", "C", 30, slipRow.Item("LastName2"), "")
                    xmlFilingObj.AddLine("S163", "R16", "FirstName2", True, "Prenom", "C", 30, slipRow.Item("FirstName2"), "")
                    xmlFilingObj.AddLine("S164", "R16", "Initial2", False, "Initiale", "C", 1, slipRow.Item("Initial2"), "")
                    xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
                Else
                    xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                    xmlFilingObj.AddLine("S165", "R16", "OtherNumber", False, "AutreNoId", "N", 10, slipRow.Item("OtherNumber2"), "")
                    xmlFilingObj.AddLine("S166", "R16", "Name2", True, "Nom1", "C", 30, slipRow.Item("Name2"), "")
                    xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
                End If
                xmlFilingObj.AddLine("", "", "", True, "/SecondTitulaire", "", 0, "xxxxx", "")
            End If

            ' Amounts are written in box order from A to M, each 12 wide. Each one passes the row
            ' value directly, with no IfNull or rounding here.
            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S171", "R16", "CapitalGain", False, "A_GainCapital", "A", 12, slipRow.Item("CapitalGain"), "")
            xmlFilingObj.AddLine("S172", "R16", "SinglePension", False, "B_PaiementUniqueRetraite", "A", 12, slipRow.Item("SinglePension"), "")
            xmlFilingObj.AddLine("S173", "R16", "Actual_E", False, "C1_DividendeDetermine", "A", 12, slipRow.Item("Actual_E"), "")
            xmlFilingObj.AddLine("S174", "R16", "Actual", False, "C2_DividendeOrdinaire", "A", 12, slipRow.Item("Actual"), "")
            xmlFilingObj.AddLine("S175", "R16", "EntitlementPension", False, "D_RenteRetraiteCredit", "A", 12, slipRow.Item("EntitlementPension"), "")
            xmlFilingObj.AddLine("S176", "R16", "ForeignIncome_Bus", False, "E_RevenuEtrangerEntr", "A", 12, slipRow.Item("ForeignIncome_Bus"), "")
            xmlFilingObj.AddLine("S177", "R16", "ForeignIncome_NonBus", False, "F_RevenuEtrangerNonEntr", "A", 12, slipRow.Item("ForeignIncome_NonBus"), "")
            xmlFilingObj.AddLine("S178", "R16", "Other", False, "G_AutreRevenu", "A", 12, slipRow.Item("Other"), "")
            ' In this variant IncomeCode sits between the G and H amounts and CurrencyCode follows
            ' M; MMSupRL11 writes neither element.
            xmlFilingObj.AddLine("S179", "R16", "IncomeCode", False, "CodeRevenuCaseG", "C", 1, slipRow.Item("IncomeCode"), "")
            xmlFilingObj.AddLine("S180", "R16", "EntitlementCapitalGain", False, "H_GainCapitalDeduction", "A", 12, slipRow.Item("EntitlementCapitalGain"), "")
            xmlFilingObj.AddLine("S181", "R16", "Taxable", False, "I_DividendeImposable", "A", 12, slipRow.Item("Taxable"), "")
            xmlFilingObj.AddLine("S182", "R16", "Credit", False, "J_CreditImpotDividende", "A", 12, slipRow.Item("Credit"), "")
            xmlFilingObj.AddLine("S183", "R16", "ForeignIncomeTax_Bus", False, "K_ImpotEtrangerRevenuEntr", "A", 12, slipRow.Item("ForeignIncomeTax_Bus"), "")
            xmlFilingObj.AddLine("S184", "R16", "ForeignIncomeTax_NonBus", False, "L_ImpotEtrangerRevenuNonEntr", "A", 12, slipRow.Item("ForeignIncomeTax_NonBus"), "")
            xmlFilingObj.AddLine("S185", "R16", "COSTBaseAdjustment", False, "M_RajustementPrixBase", "A", 12, slipRow.Item("costBaseAdjustment"), "")
            xmlFilingObj.AddLine("S170", "R16", "CurrencyCode", False, "DeviseEtrangere", "C", 3, slipRow.Item("CurrencyCode"), "")
            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx", "")

            ' The closing tag mirrors the opening choice. Only the A form writes SerialMMPrevious
            ' as NoReleveDerniereTrans before it closes.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx", "")

            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "R16", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, slipRow.Item("SerialMMPrevious"), "")

                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx", "")
            End If


        End If
        ' EndSection runs for both shapes and pairs with the StartSection at the top.
        XMLSlipLine.EndSection()

    End Sub
    ''' <summary>
    ''' Same slip export as MMSupRL10, except that the Montants block leaves out IncomeCode and
    ''' CurrencyCode. The recipient, second-holder and wrapper logic is identical, so a change to
    ''' that shared logic has to be made in both variants to keep their output aligned.
    ''' </summary>
    Public Sub MMSupRL11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)

        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), _
                         slipRow.Item("Name1ToPrint"), "R16Slip", IfNull(slipRow.Item("SIN"), ""), slipRow.Item("R16_ID"), -1)
        Dim recType As String
        If IfNull(slipRow.Item("RecType"), "") = "7" Then
            If CBool(slipRow.Item("firstindividual")) Then
                recType = "8"
            Else
                recType = "7"
            End If
        Else
            recType = slipRow.Item("RecType")
        End If

        ' -------------------
        ' PRINTED FORMS
        ' -------------------
        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "R16", "", True, "Annee", "N", 4, "2012", "")
            xmlFilingObj.AddLine("", "R16", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "")
            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx", "")
            If recType Like "[1268]" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S161", "R16", "sin", True, "NAS", "C", 9, slipRow.Item("sIn"), "")
                xmlFilingObj.AddLine("S151", "R16", "LastName1", True, "NomFamille", "C", 30, slipRow.Item("LastName1"), "")
                xmlFilingObj.AddLine("S152", "R16", "FirstName1", True, "Prenom", "C", 30, slipRow.Item("FirstName1"), "")
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
            ElseIf recType Like "[3457]" Then
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S167", "R16", "OtherNumber", False, "AutreNoId", "C", 10, slipRow.Item("OtherNumber"), "")
                xmlFilingObj.AddLine("S168", "R16", "Name1", True, "Nom1", "C", 30, slipRow.Item("Name1"), "")
                xmlFilingObj.AddLine("S169", "R16", "Name2", False, "Nom2", "C", 30, slipRow.Item("Name2"), "")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx", "")
            '------------------
            'Layout forms
            '------------------
        Else
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx", "")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx", "")
            End If
            xmlFilingObj.AddLine("", "R16", "", True, "Annee", "N", 4, "2012", "")
            xmlFilingObj.AddLine("", "R16", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "")
            xmlFilingObj.AddLine("S159", "R16", "ConsolidationCode", False, "Consolide", "C", 1, slipRow.Item("ConsolidationCode"), "")
            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "rectype", True, "Type", "C", 1, slipRow.Item("rectype"), "")
            xmlFilingObj.AddLine("", "R16", "BeneficiaryNum", False, "No", "C", 20, slipRow.Item("BeneficiaryNum"), "")
            If recType Like "[1268]" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S161", "R16", "sin", True, "NAS", "C", 9, slipRow.Item("sin"), "")
                xmlFilingObj.AddLine("S151", "R16", "LastName1", True, "NomFamille", "C", 30, slipRow.Item("LastName1"), "")
                xmlFilingObj.AddLine("S152", "R16", "FirstName1", True, "Prenom", "C", 30, slipRow.Item("FirstName1"), "")
                xmlFilingObj.AddLine("S153", "R16", "Initial1", False, "Initiale", "C", 1, slipRow.Item("Initial1"), "")
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")

            ElseIf recType Like "[345]" Then
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S167", "R16", "OtherNumber", False, "AutreNoId", "C", 10, slipRow.Item("OtherNumber"), "")
                xmlFilingObj.AddLine("S168", "R16", "Name1", True, "Nom1", "C", 30, slipRow.Item("Name1"), "")
                xmlFilingObj.AddLine("S169", "R16", "Name2", False, "Nom2", "C", 30, slipRow.Item("Name2"), "")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")

            ElseIf recType Like "[7]" Then
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S167", "R16", "OtherNumber", False, "AutreNoId", "C", 10, slipRow.Item("OtherNumber"), "")
                xmlFilingObj.AddLine("S168", "R16", "Name1", True, "Nom1", "C", 30, slipRow.Item("Name1"), "")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S154", "R16", "Address1", True, "Ligne1", "C", 30, slipRow.Item("Address1"), "")
            xmlFilingObj.AddLine("S155", "R16", "Address2", False, "Ligne2", "C", 30, slipRow.Item("Address2"), "")
            xmlFilingObj.AddLine("S156", "R16", "City", False, "Ville", "C", 30, slipRow.Item("City"), "")
            xmlFilingObj.AddLine("S157", "R16", "Prov", False, "Province", "C", 20, GetProvRLMM(slipRow.Item("Prov"), slipRow.Item("Country")), "")
            xmlFilingObj.AddLine("S158", "R16", "Postal", False, "CodePostal", "C", 6, Replace(IfNull(slipRow.Item("Postal"), ""), " ", ""), "")

            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx", "")

            If recType Like "[278]" Then
                xmlFilingObj.AddLine("", "", "", True, "SecondTitulaire", "", 0, "xxxxx", "")
                If CBool(slipRow.Item("secondindividual")) Then
                    xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                    xmlFilingObj.AddLine("S160", "R16", "Sin2", True, "NAS", "C", 9, slipRow.Item("Sin2"), "")
                    xmlFilingObj.AddLine("S162", "R16", "LastName2", True, "NomFamille", "C", 30, slipRow.Item("LastName2"), "")
                    xmlFilingObj.AddLine("S163", "R16", "FirstName2", True, "Prenom", "C", 30, slipRow.Item("FirstName2"), "")
                    xmlFilingObj.AddLine("S164", "R16", "Initial2", False, "Initiale", "C", 1, slipRow.Item("Initial2"), "")
                    xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
                Else
                    xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                    xmlFilingObj.AddLine("S165", "R16", "OtherNumber", False, "AutreNoId", "N", 10, slipRow.Item("OtherNumber2"), "")
                    xmlFilingObj.AddLine("S166", "R16", "Name2", True, "Nom1", "C", 30, slipRow.Item("Name2"), "")
                    xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
                End If
                xmlFilingObj.AddLine("", "", "", True, "/SecondTitulaire", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S171", "R16", "CapitalGain", False, "A_GainCapital", "A", 12, slipRow.Item("CapitalGain"), "")
            xmlFilingObj.AddLine("S172", "R16", "SinglePension", False, "B_PaiementUniqueRetraite", "A", 12, slipRow.Item("SinglePension"), "")
            xmlFilingObj.AddLine("S173", "R16", "Actual_E", False, "C1_DividendeDetermine", "A", 12, slipRow.Item("Actual_E"), "")
            xmlFilingObj.AddLine("S174", "R16", "Actual", False, "C2_DividendeOrdinaire", "A", 12, slipRow.Item("Actual"), "")
            xmlFilingObj.AddLine("S175", "R16", "EntitlementPension", False, "D_RenteRetraiteCredit", "A", 12, slipRow.Item("EntitlementPension"), "")
            xmlFilingObj.AddLine("S176", "R16", "ForeignIncome_Bus", False, "E_RevenuEtrangerEntr", "A", 12, slipRow.Item("ForeignIncome_Bus"), "")
            xmlFilingObj.AddLine("S177", "R16", "ForeignIncome_NonBus", False, "F_RevenuEtrangerNonEntr", "A", 12, slipRow.Item("ForeignIncome_NonBus"), "")
            xmlFilingObj.AddLine("S178", "R16", "Other", False, "G_AutreRevenu", "A", 12, slipRow.Item("Other"), "")
            ' After the G amount the output goes straight to H, whereas MMSupRL10 writes
            ' IncomeCode between them.
            xmlFilingObj.AddLine("S180", "R16", "EntitlementCapitalGain", False, "H_GainCapitalDeduction", "A", 12, slipRow.Item("EntitlementCapitalGain"), "")
            xmlFilingObj.AddLine("S181", "R16", "Taxable", False, "I_DividendeImposable", "A", 12, slipRow.Item("Taxable"), "")
            xmlFilingObj.AddLine("S182", "R16", "Credit", False, "J_CreditImpotDividende", "A", 12, slipRow.Item("Credit"), "")
            xmlFilingObj.AddLine("S183", "R16", "ForeignIncomeTax_Bus", False, "K_ImpotEtrangerRevenuEntr", "A", 12, slipRow.Item("ForeignIncomeTax_Bus"), "")
            xmlFilingObj.AddLine("S184", "R16", "ForeignIncomeTax_NonBus", False, "L_ImpotEtrangerRevenuNonEntr", "A", 12, slipRow.Item("ForeignIncomeTax_NonBus"), "")
            ' M is the last amount here; no CurrencyCode element follows it in this variant.
            xmlFilingObj.AddLine("S185", "R16", "COSTBaseAdjustment", False, "M_RajustementPrixBase", "A", 12, slipRow.Item("costBaseAdjustment"), "")
            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx", "")

            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx", "")

            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "R16", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, slipRow.Item("SerialMMPrevious"), "")

                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx", "")
            End If


        End If
        XMLSlipLine.EndSection()

    End Sub
    ''' <summary>
    ''' Handles one slip tag during import. Each handled tag appends a bracketed column name and a
    ''' comma to SqlColumnsSlip, and its converted value and a comma to SqlValuesSlip. The two lists
    ''' must therefore stay the same length and in the same order, and any edit must append to both.
    ''' Returns True for handled tags and False for any other tag name.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, _
                             ByVal elementValue As String) As Boolean

        With MyImportXml

            ' The two recipient section labels are set on every call, so the SectionLabel
            ' comparisons in the Nom1 and Nom2 cases always have them to compare against.
            .TagRecipient1 = "Beneficiaire"
            .TagRecipient2 = "SecondTitulaire"

            Select Case TagName

                ' The year is accepted and returns True but adds nothing to either list.
                Case "Annee"


                Case "NoReleveDerniereTrans"
                    .SqlColumnsSlip += "[SerialMMPrevious],"
                    .SqlValuesSlip += MyImportXml.ConvertData("SerialMMPrevious", Trim(elementValue)) & ","


                Case "NoReleve"
                    .SqlColumnsSlip += "[SerialMM],"
                    .SqlValuesSlip += MyImportXml.ConvertData("SerialMM", Trim(elementValue)) & ","


                ' SlipCode keeps the raw, untrimmed type for the Nom1 case below, while the stored
                ' column value is trimmed.
                Case "Type"
                    .SqlColumnsSlip += "[RecType],"
                    .SqlValuesSlip += MyImportXml.ConvertData("RecType", Trim(elementValue)) & ","
                    MyImportXml.SlipCode = elementValue

                ' Person fields pass both the first-holder and second-holder column names to
                ' BuildSqlFirstOrSecondRecipient; NAS, for example, maps to SIN or SIN2.
                Case "NAS"
                    MyImportXml.BuildSqlFirstOrSecondRecipient("SIN", "SIN2", elementValue)

                Case "NomFamille"
                    MyImportXml.BuildSqlCancelledRecType("RecType", "1")
                    MyImportXml.BuildSqlFirstOrSecondRecipient("LastName1", "LastName2", elementValue)

                Case "Prenom"
                    MyImportXml.BuildSqlFirstOrSecondRecipient("FirstName1", "FirstName2", elementValue)

                Case "AutreNoId"
                    MyImportXml.BuildSqlFirstOrSecondRecipient("OtherNumber", "OtherNumber2", elementValue)

                Case "Consolide"
                    .SqlColumnsSlip += "[ConsolidationCode],"
                    .SqlValuesSlip += MyImportXml.ConvertData("ConsolidationCode", Trim(elementValue)) & ","


                Case "Initiale"
                    MyImportXml.BuildSqlFirstOrSecondRecipient("Initial1", "Initial2", elementValue)

                ' Under Beneficiaire, Nom1 fills Name1. When the Type tag was "7", it also writes
                ' FirstIndividual as 0 and clears SlipCode, so the flag is written at most once
                ' until the next Type tag. Under SecondTitulaire, Nom1 is stored as Name2 with
                ' SecondIndividual 0, mirroring how the export writes a second holder who is not a
                ' person.
                Case "Nom1"
                    MyImportXml.BuildSqlCancelledRecType("RecType", "3")

                    If .SectionLabel = .TagRecipient1 Then
                        If MyImportXml.SlipCode = "7" Then
                            .SqlColumnsSlip += "[FirstIndividual],"
                            .SqlValuesSlip += MyImportXml.ConvertData("FirstIndividual", "0") & ","
                            MyImportXml.SlipCode = ""
                        End If
                        .SqlColumnsSlip += "[Name1],"
                        .SqlValuesSlip += MyImportXml.ConvertData("Name1", Trim(elementValue)) & ","

                    ElseIf .SectionLabel = .TagRecipient2 Then
                        .SqlColumnsSlip += "[Name2],"
                        .SqlValuesSlip += MyImportXml.ConvertData("Name2", Trim(elementValue)) & ","
                        .SqlColumnsSlip += "[SecondIndividual],"
                        .SqlValuesSlip += MyImportXml.ConvertData("SecondIndividual", "0") & ","
                    End If

                Case "Nom2"
                    ' Under Beneficiaire, Nom2 fills Name2; the export writes this element only
                    ' for recipients of types 3, 4 and 5.
                    If .SectionLabel = .TagRecipient1 Then
                        .SqlColumnsSlip += "[Name2],"
                        .SqlValuesSlip += MyImportXml.ConvertData("Name2", Trim(elementValue)) & ","

                    ElseIf .SectionLabel = .TagRecipient2 Then
                        .SqlColumnsSlip += "[],"
                        .SqlValuesSlip += MyImportXml.ConvertData("", Trim(elementValue)) & ","
                    End If

                ' Address tags map to the slip columns the export reads them from. Each value is
                ' trimmed before ConvertData.
                Case "Ligne1"
                    .SqlColumnsSlip += "[Address1],"
                    .SqlValuesSlip += MyImportXml.ConvertData("Address1", Trim(elementValue)) & ","

                Case "Ligne2"
                    .SqlColumnsSlip += "[Address2],"
                    .SqlValuesSlip += MyImportXml.ConvertData("Address2", Trim(elementValue)) & ","

                Case "Ville"
                    .SqlColumnsSlip += "[City],"
                    .SqlValuesSlip += MyImportXml.ConvertData("City", Trim(elementValue)) & ","

                Case "Province"
                    .SqlColumnsSlip += "[Prov],"
                    .SqlValuesSlip += MyImportXml.ConvertData("Prov", Trim(elementValue)) & ","

                Case "CodePostal"
                    .SqlColumnsSlip += "[Postal],"
                    .SqlValuesSlip += MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","


                ' Amount tags map one-to-one to the columns the export reads, e.g. A_GainCapital
                ' to CapitalGain. Each value is trimmed text converted by ConvertData under that
                ' column name.
                Case "A_GainCapital"
                    .SqlColumnsSlip += "[CapitalGain],"
                    .SqlValuesSlip += MyImportXml.ConvertData("CapitalGain", Trim(elementValue)) & ","

                Case "B_PaiementUniqueRetraite"
                    .SqlColumnsSlip += "[SinglePension],"
                    .SqlValuesSlip += MyImportXml.ConvertData("SinglePension", Trim(elementValue)) & ","

                Case "C1_DividendeDetermine"
                    .SqlColumnsSlip += "[Actual_E],"
                    .SqlValuesSlip += MyImportXml.ConvertData("Actual_E", Trim(elementValue)) & ","

                Case "C2_DividendeOrdinaire"
                    .SqlColumnsSlip += "[Actual],"
                    .SqlValuesSlip += MyImportXml.ConvertData("Actual", Trim(elementValue)) & ","

                Case "D_RenteRetraiteCredit"
                    .SqlColumnsSlip += "[EntitlementPension],"
                    .SqlValuesSlip += MyImportXml.ConvertData("EntitlementPension", Trim(elementValue)) & ","

                Case "E_RevenuEtrangerEntr"
                    .SqlColumnsSlip += "[ForeignIncome_Bus],"
                    .SqlValuesSlip += MyImportXml.ConvertData("ForeignIncome_Bus", Trim(elementValue)) & ","

                Case "F_RevenuEtrangerNonEntr"
                    .SqlColumnsSlip += "[ForeignIncome_NonBus],"
                    .SqlValuesSlip += MyImportXml.ConvertData("ForeignIncome_NonBus", Trim(elementValue)) & ","

                Case "G_AutreRevenu"
                    .SqlColumnsSlip += "[Other],"
                    .SqlValuesSlip += MyImportXml.ConvertData("Other", Trim(elementValue)) & ","

                Case "H_GainCapitalDeduction"
                    .SqlColumnsSlip += "[EntitlementCapitalGain],"
                    .SqlValuesSlip += MyImportXml.ConvertData("EntitlementCapitalGain", Trim(elementValue)) & ","

                Case "I_DividendeImposable"
                    .SqlColumnsSlip += "[Taxable],"
                    .SqlValuesSlip += MyImportXml.ConvertData("Taxable", Trim(elementValue)) & ","

                Case "J_CreditImpotDividende"
                    .SqlColumnsSlip += "[Credit],"
                    .SqlValuesSlip += MyImportXml.ConvertData("Credit", Trim(elementValue)) & ","

                Case "K_ImpotEtrangerRevenuEntr"
                    .SqlColumnsSlip += "[ForeignIncomeTax_Bus],"
                    .SqlValuesSlip += MyImportXml.ConvertData("ForeignIncomeTax_Bus", Trim(elementValue)) & ","
                Case "L_ImpotEtrangerRevenuNonEntr"
                    .SqlColumnsSlip += "[ForeignIncomeTax_NonBus],"
                    .SqlValuesSlip += MyImportXml.ConvertData("ForeignIncomeTax_NonBus", Trim(elementValue)) & ","
                ' The value is stored under CostBaseAdjustment, the column the export reads as
                ' costBaseAdjustment.
                Case "M_RajustementPrixBase"
                    .SqlColumnsSlip += "[CostBaseAdjustment],"
                    .SqlValuesSlip += MyImportXml.ConvertData("CostBaseAdjustment", Trim(elementValue)) & ","


                ' Any other tag, such as CodeRevenuCaseG and DeviseEtrangere written by MMSupRL10,
                ' returns False without appending to either SQL list.
                Case Else
                    Return False

            End Select

        End With

        Return True

    End Function

    ''' <summary>
    ''' Handles one summary tag during import. It uses SubSectionLabel to tell the trust block
    ''' (Fiducie) from the filer block (Declarant). Trust values go into SqlCompany and filer values
    ''' into SqlTrust, as "[Column]=value, " fragments. Only NoDossier and Nom are handled, and
    ''' every other tag returns False.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, _
                           ByVal elementValue As String) As Boolean


        Dim index As Integer
        Dim trustName As String
        Dim trusteeFirstName, trusteeLastName As String

        With MyImportXml

            Select Case TagName

                Case "NoDossier"
                    ' NoDossier under any other SubSectionLabel is accepted and returns True but
                    ' writes nothing.
                    If MyImportXml.SubSectionLabel = "Fiducie" Then
                        .SqlCompany += "[IDNOQ]=" & MyImportXml.ConvertData("IDNOQ", elementValue) & ", "

                    ElseIf MyImportXml.SubSectionLabel = "Declarant" Then
                        ' DataTable is set to TrustSetup only around the ConvertData call and
                        ' reset to Company right after, so later tags are converted against
                        ' Company. Keep this pairing when adding filer fields.
                        MyImportXml.DataTable = "TrustSetup"
                        .SqlTrust += "[IDNoQFiler]=" & MyImportXml.ConvertData("IDNoQFiler", elementValue) & ", "
                        MyImportXml.DataTable = "Company"
                    End If

                Case "Nom"
                    If MyImportXml.SubSectionLabel = "Fiducie" Then
                        ' The trust name is cut to 30 characters before it is stored, so a
                        ' 45-character name keeps characters 1 to 30.
                        If elementValue.Length > 30 Then
                            elementValue = elementValue.Substring(0, 30)
                        End If
                        .SqlCompany += "[Name1]=" & MyImportXml.ConvertData("Name1", elementValue) & ", "
                        ' The name set on CurrentReturn is trimmed; the value passed to
                        ' ConvertData above is not.
                        MyImportXml.CurrentReturn.CompanyName = Trim(elementValue)
                    ElseIf MyImportXml.SubSectionLabel = "Declarant" Then
                        ' The filer name arrives as one string, matching the export's "first last"
                        ' join. SplitContactName then splits it into first and last parts using
                        ' "F" and "L".
                        trustName = Trim(elementValue)
                        index = InStr(trustName, " ")
                        If True Then
                            ' As with NoDossier, DataTable points at TrustSetup while both trustee
                            ' names are converted and is reset to Company after this branch.
                            MyImportXml.DataTable = "TrustSetup"
                            trusteeFirstName = SplitContactName(trustName, "F", 999)
                            trusteeLastName = SplitContactName(trustName, "L", 999)

                            .SqlTrust += "[TrusteeFirstName]=" & MyImportXml.ConvertData("TrusteeFirstName", trusteeFirstName) & ", "
                            ' Left with 24 leaves shorter last names unchanged and cuts longer
                            ' ones, so a 30-character last name keeps its first 24 characters. The
                            ' first name is not cut.
                            .SqlTrust += "[TrusteeLastName]=" & MyImportXml.ConvertData("TrusteeLastName", Left(trusteeLastName, 24)) & ", "
                        End If
                        If False Then
                            MyImportXml.DataTable = "TrustSetup"
                            If index = 0 Then
                                .SqlTrust += "[TrusteeFirstName]=" & MyImportXml.ConvertData("TrusteeFirstName", Left(trustName, 8)) & ", "
                            Else
                                .SqlTrust += "[TrusteeFirstName]=" & MyImportXml.ConvertData("TrusteeFirstName", Left(trustName, Math.Min(index - 1, 8))) & ", "
                                .SqlTrust += "[TrusteeLastName]=" & MyImportXml.ConvertData("TrusteeLastName", Left(Mid(trustName, index + 1), 14)) & ", "
                            End If
                        End If
                        ' Restores Company as the conversion table whichever block above ran, so
                        ' the next tag starts from the same state.
                        MyImportXml.DataTable = "Company"
                    End If

                ' Tags such as NoId, TypeDossier, NEQ and the address elements of the summary are
                ' not handled here and return False.
                Case Else
                    Return False

            End Select
        End With

        Return True

    End Function

End Class
