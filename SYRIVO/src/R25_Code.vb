' Turns R25 slip and summary data rows into an ordered stream of tagged lines on an XmlFiling
' object, and maps tags read from an imported XML file back to slip columns. Export starts at
' MMSupRL or MMSumRL, which pick a year-specific writer from Common.Globals.XMLYEARRL. Each writer
' brackets its lines with XMLSlipLine.StartSection and EndSection, and opens each nested element
' with a name and closes it with the same name prefixed by a slash. Slip writers in the R and A
' modes store the slip's Transit value on xmlFilingObj.R25BankTransitNo, and the summary writer
' reads it for NoSuccursale, so slips have to be written before the summary. Import goes the other
' way: ImportSlipXml and ImportSumXml each receive one tag at a time, and either extend parallel
' column and value lists or set a property on the current return.
Imports Common.Strings
Imports Common.Validation
Public Class R25_Code

#Region "Code for R25"

    ''' <summary>
    ''' Only the exact, case-sensitive form name "R25", combined with a form type of "SLIP" or
    ''' "SUM", yields "Year". That is the column ImportSlipXml fills from the Annee tag. Every other
    ''' combination, such as "r25" or a form type of "SUMMARY", returns an empty string.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String

        Select Case formType
            Case "SLIP"
                Select Case formName
                    Case "R25"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case "SUM"
                Select Case formName
                    Case "R25"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Maps a field name to a type name string for the R25 form. Both the field and the form name
    ''' are upper-cased before matching, so "Name1" and "NAME1" both give "NameType". A field that
    ''' isn't listed, or any form name other than R25, leaves strPattern at its empty starting
    ''' value, and that empty string is what the caller receives.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim strPattern As String = ""

        field = field.ToUpper

        Select Case UCase(formName)
            Case "R25"
                Select Case UCase(field)
                    ' The keys are the upper-cased forms of the column names used elsewhere in
                    ' this file, such as SIN2, ADDRESS2 and BENIFICIARYNUM, spelled exactly as
                    ' they stand.
                    Case "NAME1" : strPattern = "NameType"
                    Case "NAME2" : strPattern = "NameType_0"
                    Case "SIN" : strPattern = "sinType"
                    Case "SIN2" : strPattern = "sinType_0"
                    Case "ADDRESS1" : strPattern = "char30Type"
                    Case "ADDRESS2" : strPattern = "char30Type_0"
                    Case "CITY" : strPattern = "char28Type_0"
                    Case "PROV" : strPattern = "provinceStateType_0"
                    Case "POSTAL" : strPattern = "pcType_0"
                    Case "COUNTRY" : strPattern = "CountryType_0"
                    Case "RECTYPE" : strPattern = "MRQ_Indicateur1-6Type"
                    Case "BENIFICIARYNUM" : strPattern = "Char20Type"
                    Case "SIN" : strPattern = "NasType"
                        'New for 2012
                    Case "ACTUALDIVIDENDS" : strPattern = "MRQ_Decimal12Type"
                    ' CAPGAINS and CAPGAINSEXEMPTION are the only amount fields given the signed
                    ' type; every other amount field here gets MRQ_Decimal12Type.
                    Case "CAPGAINS" : strPattern = "MRQ_SignedDecimal12Type"
                    Case "CAPGAINSEXEMPTION" : strPattern = "MRQ_SignedDecimal12Type"
                    Case "OTHER" : strPattern = "MRQ_Decimal12Type"
                    Case "CANCELLED" : strPattern = "MRQ_Decimal12Type"
                    Case "TAXABLEDIVIDENDS" : strPattern = "MRQ_Decimal12Type"
                    Case "TAXCREDIT" : strPattern = "MRQ_Decimal12Type"
                    Case "FOREIGNTAX" : strPattern = "MRQ_Decimal12Type"
                    Case "QUEBECTAX" : strPattern = "MRQ_Decimal12Type"
                    Case "REPORTCODE" : strPattern = "MRQ_RAD"
                End Select
            Case "R25SUM"
                Select Case UCase(field)

                End Select
        End Select

        Return strPattern
    End Function

    ''' <summary>
    ''' Dispatches on Common.Globals.XMLYEARRL: "10" runs MMSumRL10 and "11" runs MMSumRL11. Any
    ''' other value, including an empty one, writes no summary lines at all. numberOfSlips is passed
    ''' through unchanged and written as NbReleves, so this code does no counting of its own.
    ''' </summary>
    Public Sub MMSumRL(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)

        Select Case Common.Globals.XMLYEARRL
            Case "10" : MMSumRL10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11" : MMSumRL11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select

    End Sub

    ''' <summary>
    ''' Writes one T summary element: the year, the slip count, and a Declarant block built from
    ''' companyRow with an Adresse block nested inside it. It then closes T, ends the XMLSlipLine
    ''' section and writes the closing Groupe25 name. The open and close names must stay paired in
    ''' this order (T, Declarant, Adresse, /Adresse, /Declarant, /T), because each closing name ends
    ''' the most recently opened element. summaryRow supplies only the R25SUM_ID that labels the
    ''' section.
    ''' </summary>
    Public Sub MMSumRL10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)

        ' This StartSection is matched by the EndSection call after /T. The section is keyed by
        ' the summary's R25SUM_ID, and an empty slip name and SIN are passed because no slip is
        ' involved.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), "", "R25Summary", "", summaryRow("R25SUM_ID"), -1)

        ' Element open and close lines pass an empty type and a zero width, as every such line in
        ' this file does; only data lines carry a type letter and a width.
        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx", "")

        'Année d'imposition
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")

        ' numberOfSlips goes out as a 9-wide numeric field with no range check here.
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-25 slips")

        'Déclarant
        xmlFilingObj.AddLine("", "", "", True, "Declarant", "", 0, "xxxxx", "")

        ' Left keeps at most the first 10 characters of IDNoQ. A null IDNoQ is first turned into
        ' an empty string, so Left returns "" instead of failing. For a 16-character value,
        ' characters 1 to 10 go to NoId here and characters 13 to 16 go to NoDossier below;
        ' characters 11 and 12 are written nowhere.
        xmlFilingObj.AddLine("R150", "COMPANY", "IDNoQ", True, "NoId", "N", 10, Left(Common.Globals.IfNull(companyRow.Item("IDNoQ"), ""), 10), "")

        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS", "")

        ' Mid starts at character 13 and takes up to 4 characters. If IDNoQ has fewer than 13
        ' characters, Mid returns an empty string. With exactly 14 characters, it returns only
        ' characters 13 and 14.
        xmlFilingObj.AddLine("R151", "COMPANY", "IDNoQ", True, "NoDossier", "N", 4, Mid(Common.Globals.IfNull(companyRow.Item("IDNoQ"), ""), 13, 4), "")

        ' NEQ is passed as the raw row item, without the IfNull wrapping used for IDNoQ, so a
        ' database null is handed to AddLine as it is.
        xmlFilingObj.AddLine("R152", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow.Item("NEQ"), "")

        ' R25BankTransitNo holds whatever the most recent R or A mode slip writer copied from its
        ' Transit column. If no such slip was written before this summary, this code has not set
        ' it.
        xmlFilingObj.AddLine("", "", "", False, "NoSuccursale", "C", 10, xmlFilingObj.R25BankTransitNo, "")

        ' Name1 and Name2 are joined with one space, and each null side becomes an empty string.
        ' Two nulls therefore produce a single space as the name.
        xmlFilingObj.AddLine("", "", "", False, "Nom", "C", 60, Format(Common.Globals.IfNull(companyRow.Item("Name1"), "") & " " & Common.Globals.IfNull(companyRow.Item("Name2"), ""), ""), "")
        'Adresse
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("R153", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow.Item("Address1"), "")

        xmlFilingObj.AddLine("R154", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow.Item("Address2"), "")

        xmlFilingObj.AddLine("R155", "COMPANY", "City", False, "Ville", "C", 30, companyRow.Item("City"), "")

        xmlFilingObj.AddLine("R156", "COMPANY", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(companyRow.Item("Prov"), companyRow.Item("Country")), "")

        ' Spaces are removed before the value goes into the 6-character field, so "A1A 1A1"
        ' becomes "A1A1A1". A null postal code becomes an empty string.
        xmlFilingObj.AddLine("R157", "COMPANY", "POSTAL", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow.Item("Postal"), ""), " ", ""), "")

        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "/Declarant", "", 0, "xxxxx", "")

        '____________________________________________________________________________________________________
        'Total et fin du formulaire T Sommaire
        xmlFilingObj.AddLine("", "R25SUM", "", True, "/T", "", 0, "xxxxx", "")

        ' EndSection runs before /Groupe25 is written, so the Groupe25 closing line falls outside
        ' the XMLSlipLine section opened at the top of the method.
        XMLSlipLine.EndSection()

        xmlFilingObj.AddLine("", "", "", True, "/Groupe25", "", 0, "xxxxx", "")

    End Sub

    ''' <summary>
    ''' Writes the same sequence of lines, with the same arguments, as MMSumRL10. A change to the
    ''' summary layout has to be made in both methods to keep the two year codes in step.
    ''' </summary>
    Public Sub MMSumRL11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)

        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), "", "R25Summary", "", summaryRow("R25SUM_ID"), -1)

        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx", "")

        'Année d'imposition
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")

        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-25 slips")

        'Déclarant
        xmlFilingObj.AddLine("", "", "", True, "Declarant", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("R150", "COMPANY", "IDNoQ", True, "NoId", "N", 10, Left(Common.Globals.IfNull(companyRow.Item("IDNoQ"), ""), 10), "")

        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS", "")

        ' Same split of IDNoQ as in MMSumRL10: the first 10 characters go to NoId, and characters
        ' 13 to 16 go here.
        xmlFilingObj.AddLine("R151", "COMPANY", "IDNoQ", True, "NoDossier", "N", 4, Mid(Common.Globals.IfNull(companyRow.Item("IDNoQ"), ""), 13, 4), "")

        xmlFilingObj.AddLine("R152", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow.Item("NEQ"), "")

        xmlFilingObj.AddLine("", "", "", False, "NoSuccursale", "C", 10, xmlFilingObj.R25BankTransitNo, "")

        xmlFilingObj.AddLine("", "", "", False, "Nom", "C", 60, Format(Common.Globals.IfNull(companyRow.Item("Name1"), "") & " " & Common.Globals.IfNull(companyRow.Item("Name2"), ""), ""), "")
        'Adresse
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("R153", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow.Item("Address1"), "")

        xmlFilingObj.AddLine("R154", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow.Item("Address2"), "")

        xmlFilingObj.AddLine("R155", "COMPANY", "City", False, "Ville", "C", 30, companyRow.Item("City"), "")

        xmlFilingObj.AddLine("R156", "COMPANY", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(companyRow.Item("Prov"), companyRow.Item("Country")), "")

        xmlFilingObj.AddLine("R157", "COMPANY", "POSTAL", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow.Item("Postal"), ""), " ", ""), "")

        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")

        xmlFilingObj.AddLine("", "", "", True, "/Declarant", "", 0, "xxxxx", "")

        '____________________________________________________________________________________________________
        'Total et fin du formulaire T Sommaire
        xmlFilingObj.AddLine("", "R25SUM", "", True, "/T", "", 0, "xxxxx", "")

        XMLSlipLine.EndSection()

        xmlFilingObj.AddLine("", "", "", True, "/Groupe25", "", 0, "xxxxx", "")

    End Sub

    ''' <summary>
    ''' Dispatches one slip row to MMSupRL10 or MMSupRL11 using Common.Globals.XMLYEARRL, the same
    ''' key MMSumRL uses. Any other value writes nothing for the slip.
    ''' </summary>
    Public Sub MMSupRL(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)

        Select Case Common.Globals.XMLYEARRL
            Case "10" : MMSupRL10(xmlFilingObj, slipRow, companyRow)
            Case "11" : MMSupRL11(xmlFilingObj, slipRow, companyRow)

        End Select

    End Sub

    ''' <summary>
    ''' Writes one slip, with _MagDataTypeRL choosing the outer element. "6" or "7" gives a short D
    ''' element holding only the year, the serial number and the beneficiary's identity. "1" to "3"
    ''' gives R, and "4" or "5" gives A; both hold the full beneficiary, address, optional second
    ''' holder and amounts. Like with one bracketed range matches only a one-character string, so
    ''' "10" or an empty value matches none of the ranges. Such a value falls into the Else branch,
    ''' which writes the body lines but opens and closes neither R nor A.
    ''' </summary>
    Public Sub MMSupRL10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)

        ' The section is keyed by the slip's R25_ID and carries its printed name and SIN. A null
        ' SIN is turned into an empty string, but Name1ToPrint is passed as it is.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), slipRow("Name1ToPrint"), "R25Slip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("R25_ID"), -1)

        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then
            ' The D branch never touches R25BankTransitNo, so D-mode slips leave the summary's
            ' NoSuccursale source as it was.
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")

            ' SerialMM is written as a 9-wide numeric NoReleve, and ImportSlipXml maps the same
            ' tag back to SerialMM.
            xmlFilingObj.AddLine("L150", "R25", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"), "")

            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx", "")

            ' RecType values "1", "2" and "6" take the Personne form. Every other value, including
            ' a null that IfNull turns into "", takes RaisonSociale. In D mode the choice rests on
            ' RecType alone, while the R/A branch below also checks firstindividual.
            If Common.Globals.IfNull(slipRow.Item("RecType"), "") = "1" Or Common.Globals.IfNull(slipRow.Item("RecType"), "") = "2" Or Common.Globals.IfNull(slipRow.Item("RecType"), "") = "6" Then

                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")

                ' The column is read as "sIn". DataRow lookup by name falls back to a
                ' case-insensitive match when no exact one exists, so this reads the SIN column.
                xmlFilingObj.AddLine("L151", "R25", "sin", True, "NAS", "N", 9, slipRow("sIn"), "")

                ' Unlike the R/A form, the D form's Personne block writes no Initiale.
                xmlFilingObj.AddLine("", "", "", True, "NomFamille", "C", 30, slipRow("LastName1"), "Beneficiary's last name")

                xmlFilingObj.AddLine("", "", "", True, "Prenom", "C", 30, slipRow("FirstName1"), "")

                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
            Else
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")

                ' In D mode, Nom1 is written for every non-person RecType. On import, a Nom1
                ' inside a D section sets RecType to 3, because the D element carries no Type tag.
                xmlFilingObj.AddLine("L152", "R25", "Name1", True, "Nom1", "C", 30, slipRow("Name1"), "")

                xmlFilingObj.AddLine("", "R25", "Name1Line2", False, "Nom2", "C", 30, slipRow("Name1Line2"), "")

                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            'Bénéficiaire
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx", "")
        Else
            ' The opening name chosen here must match the closing name chosen by the same test
            ' after Montants: R for "1" to "3", and A for "4" or "5".
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx", "")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")

            xmlFilingObj.AddLine("L153", "R25", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"), "")

            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx", "")

            ' RecType is written as a one-digit Type. Because the D branch never writes Type, the
            ' importer infers RecType for D sections from Nom1 or NomFamille instead.
            xmlFilingObj.AddLine("L154", "R25", "RecType", True, "Type", "N", 1, slipRow("RecType"), "")

            ' BeneficiaryNum goes into the 20-character No tag, which ImportSlipXml maps back to
            ' BeneficiaryNum whatever section it appears in.
            xmlFilingObj.AddLine("", "R25", "BeneficiaryNum", False, "No", "C", 20, slipRow("BeneficiaryNum"), "")

            ' A person RecType writes Personne only when firstindividual is set; when
            ' firstindividual is cleared, it falls back to RaisonSociale from Name1. The
            ' firstindividual item is used directly as the Boolean condition.
            If Common.Globals.IfNull(slipRow.Item("RecType"), "") = "1" Or Common.Globals.IfNull(slipRow.Item("RecType"), "") = "2" Or Common.Globals.IfNull(slipRow.Item("RecType"), "") = "6" Then
                If slipRow("firstindividual") Then
                    xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")

                    xmlFilingObj.AddLine("L155", "R25", "sin", True, "NAS", "N", 9, slipRow("sIn"), "")

                    xmlFilingObj.AddLine("L166", "R25", "Name1", True, "NomFamille", "C", 30, slipRow("LastName1"), "Beneficiary's last name")

                    xmlFilingObj.AddLine("L167", "R25", "Name1", True, "Prenom", "C", 30, slipRow("FirstName1"), "")

                    ' Initiale is one character wide. The importer sends it to Initial1 or
                    ' Initial2 according to the enclosing section label.
                    xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow("Initial1"), "")

                    xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
                Else
                    xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")

                    xmlFilingObj.AddLine("L156", "R25", "Name1", True, "Nom1", "C", 30, slipRow("Name1"), "")

                    xmlFilingObj.AddLine("", "", "", False, "Nom2", "C", 30, slipRow("Name1Line2"), "")

                    xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
                End If
            Else
                ' Non-person RecTypes always use RaisonSociale here, whatever firstindividual
                ' holds.
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")

                xmlFilingObj.AddLine("L156", "R25", "Name1", True, "Nom1", "C", 30, slipRow("Name1"), "")

                xmlFilingObj.AddLine("", "", "", False, "Nom2", "C", 30, slipRow("Name1Line2"), "")

                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            'Adresse
            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")

            ' The slip address block is shaped the same way as the summary's: Prov and Country go
            ' through GetProvRLMM, and spaces are stripped from the postal code.
            xmlFilingObj.AddLine("L157", "R25", "Address1", True, "Ligne1", "C", 30, slipRow("Address1"), "")

            xmlFilingObj.AddLine("L158", "R25", "Address2", False, "Ligne2", "C", 30, slipRow("Address2"), "")

            xmlFilingObj.AddLine("L159", "R25", "City", False, "Ville", "C", 30, slipRow("City"), "")

            xmlFilingObj.AddLine("L160", "R25", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(slipRow("Prov"), slipRow("Country")), "")

            xmlFilingObj.AddLine("L161", "R25", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""), "")

            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")

            'Bénéficiaire
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx", "")

            'Second titulaire
            AddSecondTitulaire(xmlFilingObj, slipRow)

            'End Titulaire

            'Montant
            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx", "")

            ' Each amount is typed "A" and 12 wide, and is taken straight from the row with no
            ' null conversion. Each tag maps back to the same column in ImportSlipXml, so the
            ' export and import tables have to change together.
            xmlFilingObj.AddLine("", "R25", "ActualDividends_E", False, "A1_DividendeDetermine", "A", 12, slipRow("ActualDividends_E"), "")

            xmlFilingObj.AddLine("", "R25", "ActualDividends", False, "A2_DividendeOrdinaire", "A", 12, slipRow("ActualDividends"), "")

            ' The value is read from "Capgains"; the case-insensitive DataRow lookup resolves it
            ' to the CapGains column.
            xmlFilingObj.AddLine("", "R25", "CapGains", False, "B_GainCapital", "A", 12, slipRow("Capgains"), "")

            xmlFilingObj.AddLine("", "R25", "CapGainsExemption", False, "C_GainCapitalExemption", "A", 12, slipRow("CapGainsExemption"), "")

            xmlFilingObj.AddLine("", "R25", "Other", False, "D_AutreAttribution", "A", 12, slipRow("Other"), "")

            xmlFilingObj.AddLine("", "R25", "Cancelled", False, "E_AttributionAnnulee", "A", 12, slipRow("Cancelled"), "")

            xmlFilingObj.AddLine("", "R25", "TaxableDividends", False, "F_DividendeImposable", "A", 12, slipRow("TaxableDividends"), "")

            xmlFilingObj.AddLine("", "R25", "TaxCredit", False, "G_CreditImpotDividende", "A", 12, slipRow("TaxCredit"), "")

            xmlFilingObj.AddLine("", "R25", "ForeignTax", False, "H_ImpotEtrangerRevenuNonEntr", "A", 12, slipRow("ForeignTax"), "")

            xmlFilingObj.AddLine("", "R25", "QuebecTax", False, "I_ImpotQueRetenuSource", "A", 12, slipRow("QuebecTax"), "")

            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx", "")
            '-------------------------- Section R/A pour Modification et Annulation -----------------------------------------------
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                'Fin R
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx", "")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then

                ' Only the A form carries NoReleveDerniereTrans, filled from SerialMMPrevious. It
                ' is written after Montants and just before /A.
                xmlFilingObj.AddLine("L162", "R25", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, slipRow("SerialMMPrevious"), "")
                'Fin A
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx", "")
            End If
            '------------------------------------ Fin de section R/A ----------------------------------------
            xmlFilingObj.R25BankTransitNo = slipRow("Transit")
        End If
        ' EndSection closes the section on both the D path and the R/A path. On the R/A path the
        ' transit number has just been copied onto xmlFilingObj, replacing the previous slip's
        ' value, so the summary sees the transit of the last such slip written.
        XMLSlipLine.EndSection()

    End Sub

    ''' <summary>
    ''' Writes exactly the same lines as MMSupRL10 for every value of _MagDataTypeRL, so a change to
    ''' the slip layout must be repeated in both methods.
    ''' </summary>
    Public Sub MMSupRL11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)

        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), slipRow("Name1ToPrint"), "R25Slip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("R25_ID"), -1)

        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")

            xmlFilingObj.AddLine("L150", "R25", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"), "")

            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx", "")

            ' As in MMSupRL10, the D form picks Personne from RecType alone.
            If Common.Globals.IfNull(slipRow.Item("RecType"), "") = "1" Or Common.Globals.IfNull(slipRow.Item("RecType"), "") = "2" Or Common.Globals.IfNull(slipRow.Item("RecType"), "") = "6" Then

                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")

                xmlFilingObj.AddLine("L151", "R25", "sin", True, "NAS", "N", 9, slipRow("sIn"), "")

                xmlFilingObj.AddLine("", "", "", True, "NomFamille", "C", 30, slipRow("LastName1"), "Beneficiary's last name")

                xmlFilingObj.AddLine("", "", "", True, "Prenom", "C", 30, slipRow("FirstName1"), "")

                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
            Else
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")

                xmlFilingObj.AddLine("L152", "R25", "Name1", True, "Nom1", "C", 30, slipRow("Name1"), "")

                xmlFilingObj.AddLine("", "R25", "Name1Line2", False, "Nom2", "C", 30, slipRow("Name1Line2"), "")

                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            'Bénéficiaire
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx", "")
        Else
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx", "")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")

            xmlFilingObj.AddLine("L153", "R25", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"), "")

            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("L154", "R25", "RecType", True, "Type", "N", 1, slipRow("RecType"), "")

            xmlFilingObj.AddLine("", "R25", "BeneficiaryNum", False, "No", "C", 20, slipRow("BeneficiaryNum"), "")

            ' Same choice as in MMSupRL10: Personne needs a person RecType and firstindividual
            ' set; otherwise RaisonSociale is written from Name1 and Name1Line2.
            If Common.Globals.IfNull(slipRow.Item("RecType"), "") = "1" Or Common.Globals.IfNull(slipRow.Item("RecType"), "") = "2" Or Common.Globals.IfNull(slipRow.Item("RecType"), "") = "6" Then
                If slipRow("firstindividual") Then
                    xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")

                    xmlFilingObj.AddLine("L155", "R25", "sin", True, "NAS", "N", 9, slipRow("sIn"), "")

                    xmlFilingObj.AddLine("L166", "R25", "Name1", True, "NomFamille", "C", 30, slipRow("LastName1"), "Beneficiary's last name")

                    xmlFilingObj.AddLine("L167", "R25", "Name1", True, "Prenom", "C", 30, slipRow("FirstName1"), "")

                    xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow("Initial1"), "")

                    xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
                Else
                    xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")

                    xmlFilingObj.AddLine("L156", "R25", "Name1", True, "Nom1", "C", 30, slipRow("Name1"), "")

                    xmlFilingObj.AddLine("", "", "", False, "Nom2", "C", 30, slipRow("Name1Line2"), "")

                    xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
                End If
            Else
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")

                xmlFilingObj.AddLine("L156", "R25", "Name1", True, "Nom1", "C", 30, slipRow("Name1"), "")

                xmlFilingObj.AddLine("", "", "", False, "Nom2", "C", 30, slipRow("Name1Line2"), "")

                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            'Adresse
            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("L157", "R25", "Address1", True, "Ligne1", "C", 30, slipRow("Address1"), "")

            xmlFilingObj.AddLine("L158", "R25", "Address2", False, "Ligne2", "C", 30, slipRow("Address2"), "")

            xmlFilingObj.AddLine("L159", "R25", "City", False, "Ville", "C", 30, slipRow("City"), "")

            xmlFilingObj.AddLine("L160", "R25", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(slipRow("Prov"), slipRow("Country")), "")

            xmlFilingObj.AddLine("L161", "R25", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""), "")

            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")

            'Bénéficiaire
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx", "")

            'Second titulaire
            AddSecondTitulaire(xmlFilingObj, slipRow)

            'End Titulaire

            'Montant
            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "R25", "ActualDividends_E", False, "A1_DividendeDetermine", "A", 12, slipRow("ActualDividends_E"), "")

            xmlFilingObj.AddLine("", "R25", "ActualDividends", False, "A2_DividendeOrdinaire", "A", 12, slipRow("ActualDividends"), "")

            xmlFilingObj.AddLine("", "R25", "CapGains", False, "B_GainCapital", "A", 12, slipRow("Capgains"), "")

            xmlFilingObj.AddLine("", "R25", "CapGainsExemption", False, "C_GainCapitalExemption", "A", 12, slipRow("CapGainsExemption"), "")

            xmlFilingObj.AddLine("", "R25", "Other", False, "D_AutreAttribution", "A", 12, slipRow("Other"), "")

            xmlFilingObj.AddLine("", "R25", "Cancelled", False, "E_AttributionAnnulee", "A", 12, slipRow("Cancelled"), "")

            xmlFilingObj.AddLine("", "R25", "TaxableDividends", False, "F_DividendeImposable", "A", 12, slipRow("TaxableDividends"), "")

            xmlFilingObj.AddLine("", "R25", "TaxCredit", False, "G_CreditImpotDividende", "A", 12, slipRow("TaxCredit"), "")

            xmlFilingObj.AddLine("", "R25", "ForeignTax", False, "H_ImpotEtrangerRevenuNonEntr", "A", 12, slipRow("ForeignTax"), "")

            xmlFilingObj.AddLine("", "R25", "QuebecTax", False, "I_ImpotQueRetenuSource", "A", 12, slipRow("QuebecTax"), "")

            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx", "")
            '-------------------------- Section R/A pour Modification et Annulation -----------------------------------------------
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                'Fin R
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx", "")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then

                ' As in MMSupRL10, only the A form writes SerialMMPrevious, and the Transit copy
                ' that follows updates R25BankTransitNo for the summary.
                xmlFilingObj.AddLine("L162", "R25", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, slipRow("SerialMMPrevious"), "")
                'Fin A
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx", "")
            End If
            '------------------------------------ Fin de section R/A ----------------------------------------
            xmlFilingObj.R25BankTransitNo = slipRow("Transit")
        End If
        XMLSlipLine.EndSection()

    End Sub

    ''' <summary>Writes the second holder of a type 2 or 6 slip: a person when secondindividual is set, else a company.</summary>
    Private Sub AddSecondTitulaire(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow)
        ' RecType is trimmed here before it is compared, and only "2" and "6" pass. Type 1 is a
        ' person type for the first holder, but it never reaches the second-holder block.
        If Trim(Common.Globals.IfNull(slipRow.Item("RecType"), "")) = "2" Or Trim(Common.Globals.IfNull(slipRow.Item("RecType"), "")) = "6" Then

            ' The person block needs secondindividual set and a LastName2 that is non-blank after
            ' trimming. And evaluates both sides, so secondindividual is read even when the name
            ' is empty.
            If slipRow("secondindividual") And Not Trim(Common.Globals.IfNull(slipRow.Item("LastName2"), "")) = "" Then
                xmlFilingObj.AddLine("", "", "", True, "SecondTitulaire", "", 0, "xxxxx", "")

                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")

                ' Sin2 is written as the second holder's NAS; on import, a NAS inside
                ' SecondTitulaire goes back to SIN2.
                xmlFilingObj.AddLine("L168", "R25", "Sin2", True, "NAS", "N", 9, slipRow("Sin2"), "")

                xmlFilingObj.AddLine("L163", "R25", "Name2", True, "NomFamille", "C", 30, slipRow("LastName2"), "")

                xmlFilingObj.AddLine("L164", "R25", "Name2", True, "Prenom", "C", 30, slipRow("FirstName2"), "")

                xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow("Initial2"), "")

                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")

                xmlFilingObj.AddLine("", "", "", True, "/SecondTitulaire", "", 0, "xxxxx", "")
            ElseIf Not slipRow("secondindividual") And Not Trim(Common.Globals.IfNull(slipRow.Item("Name2"), "")) = "" Then
                xmlFilingObj.AddLine("", "", "", True, "SecondTitulaire", "", 0, "xxxxx", "")

                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")

                xmlFilingObj.AddLine("L165", "R25", "Name2", True, "Nom1", "C", 30, slipRow("Name2"), "")

                xmlFilingObj.AddLine("", "", "", False, "Nom2", "C", 30, slipRow("Name2Line2"), "")

                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")

                xmlFilingObj.AddLine("", "", "", True, "/SecondTitulaire", "", 0, "xxxxx", "")
            End If
        End If
    End Sub

#End Region

#Region "RL Import"

    ''' <summary>
    ''' Handles one slip tag per call. For each recognised tag it appends a bracketed column name
    ''' and a comma to SqlColumnsSlip, and the ConvertData result for that column plus a comma to
    ''' SqlValuesSlip, so the nth column lines up with the nth value; any edit must extend both
    ''' lists or neither. For example, NoReleve with " 123 " appends "[SerialMM]," and
    ''' ConvertData("SerialMM", "123") followed by a comma. The function returns True for every
    ''' listed tag, even when a section-label test appends nothing.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean

        Select Case TagName

            Case "NoReleve"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[SerialMM],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("SerialMM", Trim(elementValue)) & ","

            Case "NoReleveDerniereTrans" ' new tax year 2008
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[SerialMMPrevious],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("SerialMMPrevious", Trim(elementValue)) & ","


            ' Address tags are mapped without checking SectionLabel, so a Ligne2, Ville, Province
            ' or CodePostal found in any section lands in the slip's address columns.
            Case "Ligne2"

                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Address2],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Address2", Trim(elementValue)) & ","

            Case "Ville"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[City],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("City", Trim(elementValue)) & ","

            Case "Province"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Prov],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Prov", Trim(elementValue)) & ","

            Case "CodePostal"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Postal],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","

            ' Only inside Beneficiaire does AutreNoId fill CompanyNumber; in any other section the
            ' tag is accepted and nothing is appended.
            Case "AutreNoId"
                If MyImportXml.SectionLabel = "Beneficiaire" Then ' do it only for recipient
                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[CompanyNumber],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("CompanyNumber", Trim(elementValue)) & ","
                End If

            ' RecType is appended before the section-label test, so any Nom1 in a D section adds
            ' it whatever the label is. R and A sections get their RecType from the Type tag
            ' instead.
            Case "Nom1"
                'The RecType of a D section is known from the labels used
                If MyImportXml.Section = "D" Then
                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[RecType],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("RecType", Trim("3")) & ","
                End If
                ' Beneficiaire sends Nom1 to Name1, and SecondTitulaire sends it to Name2,
                ' mirroring how AddSecondTitulaire writes Name2 as Nom1. Any other label appends
                ' nothing.
                If MyImportXml.SectionLabel = "Beneficiaire" Then

                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Name1],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Name1", Trim(elementValue)) & ","

                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then

                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Name2],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Name2", Trim(elementValue)) & ","

                End If

            ' Nom2 follows the same label split, going to Name1Line2 or Name2Line2.
            Case "Nom2"
                If MyImportXml.SectionLabel = "Beneficiaire" Then

                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Name1Line2],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Name1Line2", Trim(elementValue)) & ","

                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then

                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Name2Line2],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Name2Line2", Trim(elementValue)) & ","

                End If

            ' NAS is routed by label to SIN or SIN2, the reverse of the first-holder and
            ' second-holder NAS lines written on export.
            Case "NAS"
                If MyImportXml.SectionLabel = "Beneficiaire" Then

                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[SIN],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","

                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then

                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[SIN2],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("SIN2", Trim(elementValue)) & ","

                End If

            ' Type fills RecType directly from the file's value, the path R and A sections use.
            Case "Type"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[RecType],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("RecType", Trim(elementValue)) & ","

            ' A family name marks its holder as a person. Inside Beneficiaire it adds
            ' FirstIndividual = 1, and inside SecondTitulaire it adds SecondIndividual = 1; these
            ' are the flags the export reads to choose Personne over RaisonSociale. In a D
            ' section, the beneficiary's family name also sets RecType to 1.
            Case "NomFamille"
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    'The RecType of a D section is known from the labels used
                    If MyImportXml.Section = "D" Then
                        MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[RecType],"
                        MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("RecType", Trim("1")) & ","
                    End If
                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[FirstIndividual],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("FirstIndividual", Trim("1")) & ","
                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[LastName1],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("LastName1", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[SecondIndividual],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("SecondIndividual", Trim("1")) & ","
                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[LastName2],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("LastName2", Trim(elementValue)) & ","

                End If

            Case "Prenom"
                If MyImportXml.SectionLabel = "Beneficiaire" Then

                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[FirstName1],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("FirstName1", Trim(elementValue)) & ","

                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then

                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[FirstName2],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("FirstName2", Trim(elementValue)) & ","

                End If

            ' No maps to BeneficiaryNum regardless of section, matching the single No line the R/A
            ' export writes.
            Case "No"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[BeneficiaryNum],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("BeneficiaryNum", Trim(elementValue)) & ","

            ' Ligne1 is mapped without a SectionLabel test, the same as the other address tags.
            Case "Ligne1"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Address1],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Address1", Trim(elementValue)) & ","

            ' Each amount tag goes to the column it was written from on export, with ConvertData
            ' applied to the trimmed text.
            Case "A1_DividendeDetermine"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[ActualDividends_E],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("ActualDividends_E", Trim(elementValue)) & ","

            Case "A2_DividendeOrdinaire"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[ActualDividends],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("ActualDividends", Trim(elementValue)) & ","

            Case "B_GainCapital"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[CapGains],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("CapGains", Trim(elementValue)) & ","

            Case "C_GainCapitalExemption"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[CapGainsExemption],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("CapGainsExemption", Trim(elementValue)) & ","

            Case "D_AutreAttribution"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Other],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Other", Trim(elementValue)) & ","

            Case "E_AttributionAnnulee"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Cancelled],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Cancelled", Trim(elementValue)) & ","

            Case "F_DividendeImposable"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[TaxableDividends],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("TaxableDividends", Trim(elementValue)) & ","

            Case "G_CreditImpotDividende"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[TaxCredit],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("TaxCredit", Trim(elementValue)) & ","

            Case "H_ImpotEtrangerRevenuNonEntr"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[ForeignTax],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("ForeignTax", Trim(elementValue)) & ","

            Case "I_ImpotQueRetenuSource"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[QuebecTax],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("QuebecTax", Trim(elementValue)) & ","

                'New labels start in 2012 tax year
            Case "Initiale"
                ' Initiale is routed by label to Initial1 or Initial2; outside those two sections
                ' it is accepted but appends nothing.
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Initial1],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Initial1", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Initial2],"
                    MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Initial2", Trim(elementValue)) & ","
                End If
            ' Annee fills Year, the column YearFieldName names for R25.
            Case "Annee"
                MyImportXml.SqlColumnsSlip = MyImportXml.SqlColumnsSlip & "[Year],"
                MyImportXml.SqlValuesSlip = MyImportXml.SqlValuesSlip & MyImportXml.ConvertData("Year", Trim(elementValue)) & ","
            ' Returning False signals a tag this function does not list; nothing has been appended
            ' for it.
            Case Else
                Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Handles summary tags. Only NoSuccursale is recognised, and it goes to CurrentReturn.BranchNo
    ''' rather than into the SQL column lists. Any other tag returns False without changing
    ''' anything.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        ' The current DataTable value is saved here so that it can be put back after the
        ' assignment below.
        Dim TableStore As String = MyImportXml.DataTable
        Select Case TagName

            Case "NoSuccursale"
                ' DataTable is set to R25 only around the BranchNo assignment and restored right
                ' after, so tags handled later see the table that was current before NoSuccursale.
                ' elementValue is stored untrimmed, unlike the slip values.
                MyImportXml.DataTable = "R25"
                MyImportXml.CurrentReturn.BranchNo = elementValue
                MyImportXml.DataTable = TableStore
            Case Else
                Return False

        End Select

        Return True

    End Function

#End Region

End Class
