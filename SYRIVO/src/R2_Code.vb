' Turns RL-2 summary and slip data rows into an ordered series of XmlFiling.AddLine calls, and
' maps incoming XML tag names back to RL-2 slip columns for import. MMSumRL and MMSupRL pick a
' year variant from Common.Globals.XMLYEARRL. Each variant wraps its output in
' XMLSlipLine.StartSection and EndSection and emits group elements as an opening line and a
' matching slash-prefixed closing line, so the order of the calls is the structure of the output.
' ImportSlipXml and ImportSumXml work the other way, growing SQL column and value strings on the
' ImportXml object one tag at a time, while GetPattern and YearFieldName are lookups from form
' fields to pattern and column names. Option Strict Off lets Object values read from DataRow
' columns pass straight into the typed parameters of the calls below.
Option Strict Off
Option Explicit On

Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Elements
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.PDFFile


Public Class R2_Code


    ''' <summary>
    ''' Returns "Year" only when formName is "R2" and formType is "SLIP" or "SUM"; every other pair
    ''' yields the empty string, so callers must treat "" as meaning there is no year field.
    ''' </summary>
    Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "R2"
                        YearFieldName = "Year"
                    Case Else
                        YearFieldName = ""
                End Select
            Case "SUM"
                Select Case formName
                    Case "R2"
                        YearFieldName = "Year"
                    Case Else
                        YearFieldName = ""
                End Select
            Case Else
                YearFieldName = ""
        End Select
    End Function
    ''' <summary>
    ''' Looks up the schema pattern name for an R2 slip field. Both the field name and the form name
    ''' are upper-cased first, so "name1" and "Name1" give the same result. An unlisted field or any
    ''' form other than R2 returns the empty string assigned at the top, and R2SUM matches a case
    ''' but sets no pattern, so it returns "" too.
    ''' </summary>
    Function GetPattern(ByVal field As String, ByVal formName As String) As String

        GetPattern = ""
        Dim ufield As String

        field = field.ToUpper()
        Select Case UCase(formName)
            Case "R2"
                ufield = UCase(field)
                Select Case ufield
                    Case "NAME1"
                        GetPattern = "NameType"
                    Case "NAME2"
                        GetPattern = "NameType_0"
                    Case "ADDRESS1"
                        GetPattern = "char30Type"
                    Case "ADDRESS2"
                        GetPattern = "char30Type_0"
                    Case "CITY"
                        GetPattern = "char28Type_0"
                    Case "PROV"
                        GetPattern = "provinceStateType_0"
                    Case "COUNTRY"
                        GetPattern = "countryType_0"
                    Case "POSTAL"
                        GetPattern = "pcType_0"
                    Case "SIN"
                        GetPattern = "sinType"
                    Case "BENEFICIARYNUM"
                        GetPattern = "Char20Type_0"
                    ' All dollar amount fields share MRQ_decimal9Type, which matches the length 9
                    ' that the slip export gives boxes A through M; HomeBuyer alone uses
                    ' MRQ_decimal12Type, which matches the length 12 of O_RetraitRAP.
                    Case "ANNUITY"
                        GetPattern = "MRQ_decimal9Type"
                    Case "BENEFIT"
                        GetPattern = "MRQ_decimal9Type"
                    Case "OTHERPAYMENT"
                        GetPattern = "MRQ_decimal9Type"
                    Case "REFUNDRRSPSPOUSE"
                        GetPattern = "MRQ_decimal9Type"
                    Case "DEATHBENEFIT"
                        GetPattern = "MRQ_decimal9Type"
                    Case "REFUNDRRSPUNDEDUCTED"
                        GetPattern = "MRQ_decimal9Type"
                    Case "REVOCATION"
                        GetPattern = "MRQ_decimal9Type"
                    Case "OTHERINCOME"
                        GetPattern = "MRQ_decimal9Type"
                    Case "DEDUCTION"
                        GetPattern = "MRQ_decimal9Type"
                    Case "TAX"
                        GetPattern = "MRQ_decimal9Type"
                    Case "INCOMEAFTERDEATH"
                        GetPattern = "MRQ_decimal9Type"
                    Case "LIFELONGLEARNING"
                        GetPattern = "MRQ_decimal9Type"
                    Case "TAXPAIDAMOUNT"
                        GetPattern = "MRQ_decimal9Type"
                    Case "SIN2"
                        GetPattern = "MRQ_nasType_0"
                    Case "HOMEBUYER"
                        GetPattern = "MRQ_decimal12Type"
                End Select
            Case "R2SUM"
                ufield = UCase(field)
        End Select

    End Function

    ''' <summary>
    ''' Dispatches on the year code in Common.Globals.XMLYEARRL. Only "10" and "11" are handled; any
    ''' other value, including empty, writes nothing for the summary, neither section nor elements.
    ''' </summary>
    Sub MMSumRL(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        Select Case Common.Globals.XMLYEARRL
            Case "10"
                MMSumRL10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSumRL11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select

    End Sub
    ''' <summary>
    ''' Writes the RL-2 summary (the T group) for one filing: the year, the slip count, and the
    ''' payer's identifiers, name and address taken from companyRow. The sequence ends by closing
    ''' Groupe02, which nothing in this class opens, so the caller must open that group before the
    ''' slips and call this after the last slip.
    ''' </summary>
    Sub MMSumRL10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)

        ' The section is keyed on the company's Name1 and CompanyNumber, with an empty slip name
        ' and SIN, the R2Summary type and the summary row's R2SUM_ID; every AddLine up to
        ' EndSection belongs to it.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "R2Summary", "", summaryRow("R2SUM_ID"))

        ' Lines passing an empty type, length 0 and "xxxxx" open a group element, and the same
        ' name with a leading slash closes it. Keep these marker lines paired and nested: T
        ' contains PayeurEmetteur, which contains Adresse.
        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx")
        ' Annee is written from the fixed text "2012", not from summaryRow.
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
        ' NbReleves takes the numberOfSlips argument as passed in, so the caller must already know
        ' how many slips it wrote.
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-2 slips")

        xmlFilingObj.AddLine("", "", "", True, "PayeurEmetteur", "", 0, "xxxxx")

        ' IfNull turns a null IDNoQ into "" so that Left and Mid always get a string. Left keeps
        ' the first 10 characters for NoId and Mid takes characters 13 to 16 for NoDossier:
        ' "ABCDEFGHIJKLMNOP" gives "ABCDEFGHIJ" and "MNOP". An IDNoQ of 12 characters or fewer
        ' leaves NoDossier empty.
        xmlFilingObj.AddLine("R100", "COMPANY", "IDNOQ", True, "NoId", "N", 10, Left(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 10), "")

        ' TypeDossier is always "RS"; the NoDossier line right after it reads IDNoQ again.
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS")
        xmlFilingObj.AddLine("R101", "COMPANY", "IDNoQ", True, "NoDossier", "N", 4, Mid(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 13, 4))
        xmlFilingObj.AddLine("R102", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow("NEQ"))

        ' Nom joins Name1 and Name2 with a space after the null checks, so with Name2 null, "ABC"
        ' becomes "ABC " with a trailing space.
        xmlFilingObj.AddLine("", "", "", True, "Nom", "C", 60, Format(Common.Globals.IfNull(companyRow("Name1"), "") & " " & Common.Globals.IfNull(companyRow("Name2"), ""), ""))
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("R103", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow("Address1"))
        xmlFilingObj.AddLine("R104", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow("Address2"))
        xmlFilingObj.AddLine("R105", "COMPANY", "City", False, "Ville", "C", 30, companyRow("City"))
        ' Province is not copied from the row; GetProvRLMM derives it from both the Prov and
        ' Country columns.
        xmlFilingObj.AddLine("R106", "COMPANY", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(companyRow("Prov"), companyRow("Country")))
        ' Spaces are stripped so that a postal code stored as "H2X 1Y4" fits the 6-character
        ' CodePostal as "H2X1Y4"; a null becomes "".
        xmlFilingObj.AddLine("R107", "COMPANY", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""))
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "/PayeurEmetteur", "", 0, "xxxxx")

        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx")

        ' EndSection comes after /T and before /Groupe02, so the Groupe02 closer falls outside the
        ' summary's section.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/Groupe02", "", 0, "xxxxx")
    End Sub
    ''' <summary>
    ''' Year "11" variant. It emits the same elements as MMSumRL10, in the same order and with the
    ''' same values, so any change to the summary layout has to be made in both.
    ''' </summary>
    Sub MMSumRL11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)

        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "R2Summary", "", summaryRow("R2SUM_ID"))

        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-2 slips")

        xmlFilingObj.AddLine("", "", "", True, "PayeurEmetteur", "", 0, "xxxxx")

        xmlFilingObj.AddLine("R100", "COMPANY", "IDNOQ", True, "NoId", "N", 10, Left(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 10), "")

        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS")
        xmlFilingObj.AddLine("R101", "COMPANY", "IDNoQ", True, "NoDossier", "N", 4, Mid(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 13, 4))
        xmlFilingObj.AddLine("R102", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow("NEQ"))

        xmlFilingObj.AddLine("", "", "", True, "Nom", "C", 60, Format(Common.Globals.IfNull(companyRow("Name1"), "") & " " & Common.Globals.IfNull(companyRow("Name2"), ""), ""))
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("R103", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow("Address1"))
        xmlFilingObj.AddLine("R104", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow("Address2"))
        xmlFilingObj.AddLine("R105", "COMPANY", "City", False, "Ville", "C", 30, companyRow("City"))
        xmlFilingObj.AddLine("R106", "COMPANY", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(companyRow("Prov"), companyRow("Country")))
        xmlFilingObj.AddLine("R107", "COMPANY", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""))
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "/PayeurEmetteur", "", 0, "xxxxx")

        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx")

        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/Groupe02", "", 0, "xxxxx")
    End Sub

    ''' <summary>
    ''' Same dispatch as MMSumRL, for one slip row; when XMLYEARRL is neither "10" nor "11", the
    ''' slip is skipped without any output.
    ''' </summary>
    Sub MMSupRL(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        Select Case Common.Globals.XMLYEARRL
            Case "10"
                MMSupRL10(xmlFilingObj, slipRow, companyRow)
            Case "11"
                MMSupRL11(xmlFilingObj, slipRow, companyRow)
        End Select
    End Sub
    ''' <summary>
    ''' Writes one RL-2 slip, with the layout picked by the character in _MagDataTypeRL. A 6 or 7
    ''' gives a short D record with only the year, slip number, SIN and name; 1 to 3 wraps the full
    ''' slip in R; 4 or 5 wraps it in A and adds the previous slip number at the end. Like tests the
    ''' whole value against one bracketed character, so "12" or an empty value matches none of the
    ''' ranges.
    ''' </summary>
    Sub MMSupRL10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        ' The slip's section carries the company's name and number, plus Name1ToPrint, the R2Slip
        ' type, the SIN (null mapped to "") and the row's R2_ID.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "R2Slip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("R2_ID"))

        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")

            xmlFilingObj.AddLine("L100", "R2", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"))

            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")
            ' The column is read as "sIn"; DataRow lookup by name ignores case when only one
            ' column matches, so this reads the SIN column.
            xmlFilingObj.AddLine("L101", "R2", "sin", True, "NAS", "N", 9, slipRow("sIn"))
            ' In the D record the name lines carry no code, table or column, unlike the same
            ' elements in the full layout below.
            xmlFilingObj.AddLine("", "", "", True, "NomFamille", "C", 30, slipRow("LastName"), "Beneficiary last name")
            xmlFilingObj.AddLine("", "", "", True, "Prenom", "C", 30, slipRow("FirstName"))
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx")
        Else
            ' A value outside 1 to 7 reaches this branch but writes no opening element, yet the
            ' body below is still written; the closing test at the end skips such a value the same
            ' way.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")

            ' The full layout uses codes L102 and L103 for the SerialMM and SIN fields that the D
            ' record writes under L100 and L101.
            xmlFilingObj.AddLine("L102", "R2", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"))

            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L103", "R2", "sin", True, "NAS", "N", 9, slipRow("sIn"))
            xmlFilingObj.AddLine("L104", "R2", "BeneficiaryNum", False, "No", "C", 20, slipRow("BeneficiaryNum"))

            xmlFilingObj.AddLine("L110", "R2", "LastName", True, "NomFamille", "C", 30, slipRow("LastName"), "Beneficiary last name")
            xmlFilingObj.AddLine("L111", "R2", "FirstName", True, "Prenom", "C", 30, slipRow("FirstName"))
            ' Initiale is the only Beneficiaire line in the full layout written with code, table
            ' and column all empty.
            xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow("Initial"))

            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L105", "R2", "Address1", True, "Ligne1", "C", 30, slipRow("Address1"))
            xmlFilingObj.AddLine("L106", "R2", "Address2", False, "Ligne2", "C", 30, slipRow("Address2"))
            xmlFilingObj.AddLine("L107", "R2", "City", False, "Ville", "C", 30, slipRow("City"))
            xmlFilingObj.AddLine("L108", "R2", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(slipRow("Prov"), slipRow("Country")))
            xmlFilingObj.AddLine("L109", "R2", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")

            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx")

            ' Boxes A to O go out in letter order with type "A". Each names its slipRow column in
            ' the third argument, so the value and its source column travel together, and all pass
            ' False, like the optional address lines.
            xmlFilingObj.AddLine("", "R2", "Annuity", False, "A_PrestRPA_RPNA", "A", 9, slipRow("Annuity"))
            xmlFilingObj.AddLine("", "R2", "Benefit", False, "B_PrestREER_FERR_RPDB", "A", 9, slipRow("Benefit"))
            xmlFilingObj.AddLine("", "R2", "OtherPayment", False, "C_AutrePaiement", "A", 9, slipRow("OtherPayment"))
            xmlFilingObj.AddLine("", "R2", "RefundRRSPSpouse", False, "D_RembPrimeConjoint", "A", 9, slipRow("RefundRRSPSpouse"))

            xmlFilingObj.AddLine("", "R2", "DeathBenefit", False, "E_PrestDeces", "A", 9, slipRow("DeathBenefit"))
            xmlFilingObj.AddLine("", "R2", "RefundRRSPUndeducted", False, "F_RembCotisInutilise", "A", 9, slipRow("RefundRRSPUndeducted"))
            xmlFilingObj.AddLine("", "R2", "Revocation", False, "G_RevocationREER_FERR", "A", 9, slipRow("Revocation"))
            xmlFilingObj.AddLine("", "R2", "OtherIncome", False, "H_AutreRevenu", "A", 9, slipRow("OtherIncome"))

            xmlFilingObj.AddLine("", "R2", "Deduction", False, "I_DroitDeduction", "A", 9, slipRow("Deduction"))
            xmlFilingObj.AddLine("", "R2", "Tax", False, "J_ImpotQueRetenuSource", "A", 9, slipRow("Tax"))
            xmlFilingObj.AddLine("", "R2", "IncomeAfterDeath", False, "K_RevenuApresDeces", "A", 9, slipRow("IncomeAfterDeath"))
            xmlFilingObj.AddLine("", "R2", "LifelongLearning", False, "L_RetraitREEP", "A", 9, slipRow("LifelongLearning"))
            xmlFilingObj.AddLine("", "R2", "TaxPaidAmount", False, "M_LibereImpot", "A", 9, slipRow("TaxPaidAmount"))
            ' N_NASConjoint reads Sin2 but, unlike the amounts around it, passes no table or
            ' column name.
            xmlFilingObj.AddLine("", "", "", False, "N_NASConjoint", "N", 9, slipRow("Sin2"))
            xmlFilingObj.AddLine("", "R2", "HomeBuyer", False, "O_RetraitRAP", "A", 12, slipRow("HomeBuyer"))
            ' Provenance1 takes source1, while Provenance2 is always written with an empty value
            ' in this year variant.
            xmlFilingObj.AddLine("", "R2", "source1", False, "Provenance1", "C", 6, slipRow("source1"), "Source of income 1")
            xmlFilingObj.AddLine("", "", "", False, "Provenance2", "C", 6, "")

            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx")

            ' The closing branch tests the same ranges as the opening one, so R is closed by /R
            ' and A by /A.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                ' For 4 or 5, the previous slip number from SerialMMPrevious is written after
                ' /Montants but before /A, so it sits inside the A group and outside Montants.
                xmlFilingObj.AddLine("Number on the original RL-2 Slip", "R2", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, slipRow("SerialMMPrevious"))
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx")
            End If
        End If
        ' EndSection runs for every layout, including the D record, and closes the section opened
        ' at the top.
        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Year "11" slip variant. It follows MMSupRL10 step for step except that box A is named
    ''' A_PrestRPA instead of A_PrestRPA_RPNA, and a single Provenance element without a description
    ''' replaces Provenance1 and the empty Provenance2.
    ''' </summary>
    Sub MMSupRL11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "R2Slip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("R2_ID"))

        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")

            xmlFilingObj.AddLine("L100", "R2", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"))

            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L101", "R2", "sin", True, "NAS", "N", 9, slipRow("sIn"))
            xmlFilingObj.AddLine("", "", "", True, "NomFamille", "C", 30, slipRow("LastName"), "Beneficiary last name")
            xmlFilingObj.AddLine("", "", "", True, "Prenom", "C", 30, slipRow("FirstName"))
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx")
        Else
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
            xmlFilingObj.AddLine("L102", "R2", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"))

            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L103", "R2", "sin", True, "NAS", "N", 9, slipRow("sIn"))
            xmlFilingObj.AddLine("L104", "R2", "BeneficiaryNum", False, "No", "C", 20, slipRow("BeneficiaryNum"))
            xmlFilingObj.AddLine("L110", "R2", "LastName", True, "NomFamille", "C", 30, slipRow("LastName"), "Beneficiary last name")
            xmlFilingObj.AddLine("L111", "R2", "FirstName", True, "Prenom", "C", 30, slipRow("FirstName"))
            xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow("Initial"))

            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L105", "R2", "Address1", True, "Ligne1", "C", 30, slipRow("Address1"))
            xmlFilingObj.AddLine("L106", "R2", "Address2", False, "Ligne2", "C", 30, slipRow("Address2"))
            xmlFilingObj.AddLine("L107", "R2", "City", False, "Ville", "C", 30, slipRow("City"))
            xmlFilingObj.AddLine("L108", "R2", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(slipRow("Prov"), slipRow("Country")))
            xmlFilingObj.AddLine("L109", "R2", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")

            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx")

            xmlFilingObj.AddLine("", "R2", "Annuity", False, "A_PrestRPA", "A", 9, slipRow("Annuity"))
            xmlFilingObj.AddLine("", "R2", "Benefit", False, "B_PrestREER_FERR_RPDB", "A", 9, slipRow("Benefit"))
            xmlFilingObj.AddLine("", "R2", "OtherPayment", False, "C_AutrePaiement", "A", 9, slipRow("OtherPayment"))
            xmlFilingObj.AddLine("", "R2", "RefundRRSPSpouse", False, "D_RembPrimeConjoint", "A", 9, slipRow("RefundRRSPSpouse"))

            xmlFilingObj.AddLine("", "R2", "DeathBenefit", False, "E_PrestDeces", "A", 9, slipRow("DeathBenefit"))
            xmlFilingObj.AddLine("", "R2", "RefundRRSPUndeducted", False, "F_RembCotisInutilise", "A", 9, slipRow("RefundRRSPUndeducted"))
            xmlFilingObj.AddLine("", "R2", "Revocation", False, "G_RevocationREER_FERR", "A", 9, slipRow("Revocation"))
            xmlFilingObj.AddLine("", "R2", "OtherIncome", False, "H_AutreRevenu", "A", 9, slipRow("OtherIncome"))

            xmlFilingObj.AddLine("", "R2", "Deduction", False, "I_DroitDeduction", "A", 9, slipRow("Deduction"))
            xmlFilingObj.AddLine("", "R2", "Tax", False, "J_ImpotQueRetenuSource", "A", 9, slipRow("Tax"))
            xmlFilingObj.AddLine("", "R2", "IncomeAfterDeath", False, "K_RevenuApresDeces", "A", 9, slipRow("IncomeAfterDeath"))
            xmlFilingObj.AddLine("", "R2", "LifelongLearning", False, "L_RetraitREEP", "A", 9, slipRow("LifelongLearning"))
            xmlFilingObj.AddLine("", "R2", "TaxPaidAmount", False, "M_LibereImpot", "A", 9, slipRow("TaxPaidAmount"))
            xmlFilingObj.AddLine("", "", "", False, "N_NASConjoint", "N", 9, slipRow("Sin2"))
            xmlFilingObj.AddLine("", "R2", "HomeBuyer", False, "O_RetraitRAP", "A", 12, slipRow("HomeBuyer"))
            xmlFilingObj.AddLine("", "R2", "source1", False, "Provenance", "C", 6, slipRow("source1"))

            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx")

            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("Number on the original RL-2 Slip", "R2", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, slipRow("SerialMMPrevious"))
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx")
            End If
        End If
        XMLSlipLine.EndSection()    'end of slip
    End Sub

    ''' <summary>
    ''' Handles one XML element during slip import. For a known tag it appends the bracketed column
    ''' name plus a comma to SqlColumnsSlip, and the ConvertData result of the trimmed value plus a
    ''' comma to SqlValuesSlip, so the nth column always lines up with the nth value. It returns
    ''' True when the tag belongs to this form, even if nothing is appended, and False for any other
    ''' tag, including the group tags and Provenance2 that the export writes.
    ''' </summary>
    Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName
            ' Tag names match the element names written by MMSupRL10 and MMSupRL11, so a file from
            ' either export is read back into the same columns it came from.
            Case "NoReleve"
                MyImportXml.SqlColumnsSlip &= "[SerialMM],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SerialMM", Trim(elementValue)) & ","

            Case "NoReleveDerniereTrans"
                MyImportXml.SqlColumnsSlip &= "[SerialMMPrevious],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SerialMMPrevious", Trim(elementValue)) & ","

            Case "Ligne2"
                MyImportXml.SqlColumnsSlip &= "[Address2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Address2", Trim(elementValue)) & ","
            Case "Ville"
                MyImportXml.SqlColumnsSlip &= "[City],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("City", Trim(elementValue)) & ","
            Case "Province"
                MyImportXml.SqlColumnsSlip &= "[Prov],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Prov", Trim(elementValue)) & ","
            Case "CodePostal"
                MyImportXml.SqlColumnsSlip &= "[Postal],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","

            ' AutreNoId, Nom1 and NAS depend on SectionLabel. Outside the sections listed they
            ' append nothing but still return True, so the element is consumed and dropped.
            Case "AutreNoId"
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[CompanyNumber],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("CompanyNumber", Trim(elementValue)) & ","
                End If
            Case "Nom1"
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[Name1],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name1", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip &= "[Name2],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name2", Trim(elementValue)) & ","
                End If
            Case "Nom2"
                MyImportXml.SqlColumnsSlip &= "[Name2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name2", Trim(elementValue)) & ","
            Case "NAS"
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[SIN],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip &= "[SIN2],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN2", Trim(elementValue)) & ","
                End If

            Case "Annee"
                MyImportXml.SqlColumnsSlip &= "[Year],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Year", Trim(elementValue)) & ","

            Case "NomFamille"
                MyImportXml.SqlColumnsSlip &= "[LastName],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","
            Case "Prenom"
                MyImportXml.SqlColumnsSlip &= "[FirstName],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","
            Case "Initiale"
                MyImportXml.SqlColumnsSlip &= "[Initial],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial", Trim(elementValue)) & ","
            Case "No"
                MyImportXml.SqlColumnsSlip &= "[BeneficiaryNum],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("BeneficiaryNum", Trim(elementValue)) & ","
            Case "Ligne1"
                MyImportXml.SqlColumnsSlip &= "[Address1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Address1", Trim(elementValue)) & ","

            ' Both year spellings of box A feed the Annuity column.
            Case "A_PrestRPA_RPNA"
                MyImportXml.SqlColumnsSlip &= "[Annuity],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Annuity", Trim(elementValue)) & ","
            Case "A_PrestRPA"
                MyImportXml.SqlColumnsSlip &= "[Annuity],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Annuity", Trim(elementValue)) & ","

            Case "B_PrestREER_FERR_RPDB"
                MyImportXml.SqlColumnsSlip &= "[Benefit],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Benefit", Trim(elementValue)) & ","
            Case "C_AutrePaiement"
                MyImportXml.SqlColumnsSlip &= "[OtherPayment],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherPayment", Trim(elementValue)) & ","
            Case "D_RembPrimeConjoint"
                MyImportXml.SqlColumnsSlip &= "[RefundRRSPSpouse],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("RefundRRSPSpouse", Trim(elementValue)) & ","
            Case "E_PrestDeces"
                MyImportXml.SqlColumnsSlip &= "[DeathBenefit],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("DeathBenefit", Trim(elementValue)) & ","

            Case "F_RembCotisInutilise"
                MyImportXml.SqlColumnsSlip &= "[RefundRRSPundeducted],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("RefundRRSPundeducted", Trim(elementValue)) & ","
            Case "G_RevocationREER_FERR"
                MyImportXml.SqlColumnsSlip &= "[Revocation],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Revocation", Trim(elementValue)) & ","
            Case "H_AutreRevenu"
                MyImportXml.SqlColumnsSlip &= "[OtherIncome],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherIncome", Trim(elementValue)) & ","
            Case "I_DroitDeduction"
                MyImportXml.SqlColumnsSlip &= "[Deduction],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Deduction", Trim(elementValue)) & ","
            Case "J_ImpotQueRetenuSource"
                MyImportXml.SqlColumnsSlip &= "[Tax],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Tax", Trim(elementValue)) & ","
            Case "K_RevenuApresDeces"
                MyImportXml.SqlColumnsSlip &= "[IncomeAfterDeath],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("IncomeAfterDeath", Trim(elementValue)) & ","
            Case "L_RetraitREEP"
                MyImportXml.SqlColumnsSlip &= "[LifelongLearning],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LifelongLearning", Trim(elementValue)) & ","
            Case "M_LibereImpot"
                MyImportXml.SqlColumnsSlip &= "[TaxPaidAmount],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("TaxPaidAmount", Trim(elementValue)) & ","

            Case "N_NASConjoint"
                MyImportXml.SqlColumnsSlip &= "[SIN2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN2", Trim(elementValue)) & ","
            Case "O_RetraitRAP"
                MyImportXml.SqlColumnsSlip &= "[HomeBuyer],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("HomeBuyer", Trim(elementValue)) & ","
            ' Provenance1 from the year "10" layout and Provenance from the year "11" layout both
            ' load Source1.
            Case "Provenance1"
                MyImportXml.SqlColumnsSlip &= "[Source1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Source1", Trim(elementValue)) & ","
            Case "Provenance"
                MyImportXml.SqlColumnsSlip &= "[Source1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Source1", Trim(elementValue)) & ","

            ' These tags are accepted without storing anything; returning True tells the caller
            ' they were handled.
            Case "RRQ_RPC", "NombreMoisRente", "TypePaiement", "IndiceRetroactivite", _
                    "NombreRetroactivite", "Retroactivite", "Annee"

            Case Else
                Return (False)

        End Select
        Return (True)
    End Function
    ''' <summary>
    ''' Summary-side counterpart of ImportSlipXml. Instead of parallel lists, it builds one
    ''' SqlSummary string of "[Column]=value, " pairs, each ending in a comma and space. Only an
    ''' element named exactly "[Tag]" is handled, writing to [FieldName]. Every other tag, including
    ''' all those written by MMSumRL10 and MMSumRL11, returns False.
    ''' </summary>
    Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName

            Case "[Tag]"
                MyImportXml.SqlSummary &= "[FieldName]=" & MyImportXml.ConvertData("FieldName", Trim(elementValue)) & ", "

            Case Else
                Return (False)

        End Select
        Return (True)
    End Function

End Class
