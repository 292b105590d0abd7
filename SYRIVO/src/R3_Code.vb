''' <summary>
''' Builds the XML lines for RL-3 returns and reads imported elements back into columns. For
''' writing, MMSumRL and MMSUPRL pick a layout-specific writer from Common.Globals.XMLYEARRL. Each
''' writer pushes an ordered stream of opening tags, value lines and slash-prefixed closing tags
''' into an XmlFiling through AddLine, bracketed by XMLSlipLine.StartSection and EndSection. The
''' slip writers choose the beneficiary and second-holder blocks from the record type and the
''' filing's MagDataType. For reading, ImportSlipXml and ImportSumXml map each element name to a
''' column and append to string buffers held by the ImportXml object, while GetPattern and
''' YearFieldName supply per-field pattern names and the year column.
''' </summary>
Public Class R3_Code

    ''' <summary>
    ''' Returns the year column for a form type: "SLIP" gives TaxYear, the same column ImportSlipXml
    ''' fills from Annee, "SUM" gives R3Year, and any other type gives an empty string.
    ''' </summary>
    Public Shared Function YearFieldName(formName As String, formType As String) As String
        Select Case formType
            Case "SLIP" : Return "TaxYear"
            Case "SUM" : Return "R3Year"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Looks up a pattern name for a field of a form and returns an empty string when the form or
    ''' field has no entry. Both inputs are uppercased before matching, so field "Sin" on form "r3"
    ''' finds sinType. field must not be Nothing, because ToUpper is called on it directly.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        GetPattern = ""
        field = field.ToUpper
        Select Case UCase(formName)
            Case "COMPANY"
                Select Case field
                    ' The key is written in mixed case and uppercased in place, giving
                    ' ACCOUNTNORZ, so it compares equal to the uppercased field.
                    Case "AccountNoRZ".ToUpper : GetPattern = "bntyperz_0"
                End Select
            Case "R3SUM"
                Select Case field
                    ' Both summary interest fields share one pattern name.
                    Case "R3INTERESTNOTSAVINGSBONDS" : GetPattern = "MRQ_decimal15TypeX"
                    Case "R3INTERESTSAVINGSBONDS" : GetPattern = "MRQ_decimal15TypeX"
                End Select
            Case "R3"
                Select Case field
                    ' Keys under R3 are already uppercase. A key added here with any lower-case
                    ' letter would never match, because field was uppercased on entry.
                    Case "RECTYPER3" : GetPattern = "indicator1-7Type"
                    Case "NAME1" : GetPattern = "NameType"
                    Case "NAME2" : GetPattern = "NameType_0"
                    Case "SIN" : GetPattern = "sinType"
                    Case "ADDRESS1" : GetPattern = "char30Type"
                    Case "ADDRESS2" : GetPattern = "char30Type_0"
                    Case "CITY" : GetPattern = "char28Type_0"
                    Case "PROV" : GetPattern = "provinceStateType_0"
                    Case "POSTAL" : GetPattern = "pcType_0"
                    Case "COUNTRY" : GetPattern = "CountryType_0"
                    Case "CURRENCY" : GetPattern = "Char3Type_0"
                    Case "ACCOUNTNOR3" : GetPattern = "MRQ_ACCOUNTNOR3_0"
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Entry point for the summary. Values "10" and "11" of Common.Globals.XMLYEARRL reach their
    ''' writers, and any other value writes nothing at all to xmlFilingObj.
    ''' </summary>
    Public Sub MMSumRL(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        Select Case Common.Globals.XMLYEARRL
            Case "10"
                MMSUMRL10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSUMRL11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)

        End Select
    End Sub
    ''' <summary>
    ''' Writes the summary block: a T element holding the year, the slip count and a
    ''' PayeurMandataire with its Adresse, followed by the closing Groupe03 tag. The order of
    ''' AddLine calls is the element order in the output, so each opening tag must come before its
    ''' children and be closed by the matching slash-prefixed tag.
    ''' </summary>
    Public Sub MMSUMRL10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' Every AddLine of the summary up to /T runs between this StartSection and the EndSection
        ' below. StartSection receives the company's Name1 and CompanyNumber, the label R3Summary
        ' and the row's R3SUM_ID.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "R3Summary", "", summaryRow("R3SUM_ID"))
        'Begining of T slip
        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
        ' numberOfSlips is written exactly as received, with an extra description string as the
        ' last argument.
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-3 slips")
        'Begining of PayeurMandataire
        xmlFilingObj.AddLine("", "", "", True, "PayeurMandataire", "", 0, "xxxxx")
        ' One stored IDNoQ feeds two elements. NoId takes its first 10 characters, and NoDossier
        ' below takes characters 13 to 16; for a 16-character value ABCDEFGHIJKLMNOP these are
        ' ABCDEFGHIJ and MNOP. An IDNoQ shorter than 13 characters gives an empty NoDossier, since
        ' Mid returns an empty string when the start lies past the end.
        xmlFilingObj.AddLine("R050", "COMPANY", "IDNoQ", True, "NoId", "N", 10, Left(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 10))
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS")
        xmlFilingObj.AddLine("R051", "COMPANY", "IDNoQ", True, "NoDossier", "N", 4, Mid(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 13, 4))
        xmlFilingObj.AddLine("R052", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow("NEQ"))
        ' NoSuccursale is taken from the summary row rather than the company row. ImportSumXml
        ' maps it back to R3Branch.
        xmlFilingObj.AddLine("", "R3SUM", "R3Branch", False, "NoSuccursale", "C", 10, summaryRow("R3Branch"))
        ' Nom joins Name1 and Name2 with one space, and the empty format string leaves the joined
        ' text as it is.
        xmlFilingObj.AddLine("", "", "", False, "Nom", "C", 60, Format(Common.Globals.IfNull(companyRow("Name1"), "") & " " & Common.Globals.IfNull(companyRow("Name2"), ""), ""))
        'Begining of Adresse
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("R053", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow("Address1"))
        xmlFilingObj.AddLine("R054", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow("Address2"))
        xmlFilingObj.AddLine("R055", "COMPANY", "City", False, "Ville", "C", 30, companyRow("City"))
        xmlFilingObj.AddLine("R056", "COMPANY", "Prov", False, "Province", "C", 20, companyRow("Prov"))
        ' Spaces are removed, so a postal code such as H2X 1Y4 becomes H2X1Y4, six characters to
        ' fit the length of 6 given here.
        xmlFilingObj.AddLine("R057", "COMPANY", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""))
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "/PayeurMandataire", "", 0, "xxxxx")

        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx")
        ' EndSection comes after /T, so the closing /Groupe03 line that follows is written outside
        ' the section.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/Groupe03", "", 0, "xxxxx")
    End Sub
    ''' <summary>
    ''' Writes the same element sequence as MMSUMRL10, with the same sources and lengths.
    ''' </summary>
    Public Sub MMSUMRL11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "R3Summary", "", summaryRow("R3SUM_ID"))
        'Begining of T slip
        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-3 slips")
        'Begining of PayeurMandataire
        xmlFilingObj.AddLine("", "", "", True, "PayeurMandataire", "", 0, "xxxxx")
        xmlFilingObj.AddLine("R050", "COMPANY", "IDNoQ", True, "NoId", "N", 10, Left(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 10))
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS")
        xmlFilingObj.AddLine("R051", "COMPANY", "IDNoQ", True, "NoDossier", "N", 4, Mid(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 13, 4))
        xmlFilingObj.AddLine("R052", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow("NEQ"))
        xmlFilingObj.AddLine("", "R3SUM", "R3Branch", False, "NoSuccursale", "C", 10, summaryRow("R3Branch"))
        xmlFilingObj.AddLine("", "", "", False, "Nom", "C", 60, Format(Common.Globals.IfNull(companyRow("Name1"), "") & " " & Common.Globals.IfNull(companyRow("Name2"), ""), ""))
        'Begining of Adresse
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("R053", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow("Address1"))
        xmlFilingObj.AddLine("R054", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow("Address2"))
        xmlFilingObj.AddLine("R055", "COMPANY", "City", False, "Ville", "C", 30, companyRow("City"))
        xmlFilingObj.AddLine("R056", "COMPANY", "Prov", False, "Province", "C", 20, companyRow("Prov"))
        xmlFilingObj.AddLine("R057", "COMPANY", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""))
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "/PayeurMandataire", "", 0, "xxxxx")

        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx")
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/Groupe03", "", 0, "xxxxx")
    End Sub
    ''' <summary>
    ''' Slip entry point, dispatching on the same Common.Globals.XMLYEARRL value as MMSumRL. Values
    ''' other than "10" and "11" write nothing.
    ''' </summary>
    Public Sub MMSUPRL(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        Select Case Common.Globals.XMLYEARRL
            Case "10"
                MMSUPRL10(xmlFilingObj, slipRow, companyRow)
            Case "11"
                MMSUPRL11(xmlFilingObj, slipRow, companyRow)

        End Select
    End Sub
    ''' <summary>
    ''' Writes one slip from slipRow. MagDataType chooses between a short D block and a full R or A
    ''' block. The D block carries only the year, serial number and beneficiary identity. The full
    ''' block adds the type, address, optional second holder and amounts. RT, derived from
    ''' RecTyper3, decides which identity blocks appear.
    ''' </summary>
    Public Sub MMSUPRL10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        'Slip RL
        Dim RT As String

        ' The section is labelled R3Slip and receives the company's Name1 and CompanyNumber, the
        ' slip's Name1ToPrint, its SIN with "" as the null fallback, and R3_ID. The EndSection at
        ' the end of the method closes it on every MagDataType path.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "R3Slip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("R3_ID"))
        ' Type 7 is split by firstindividual. A true value turns RT into 8, so the beneficiary is
        ' written as a Personne, while false keeps 7 and writes a RaisonSociale. Both 7 and 8
        ' still fall in the second-holder set [2678] below.
        If Common.Globals.IfNull(slipRow("RecTyper3"), "") = "7" Then
            If slipRow("firstindividual") Then
                RT = "8"
            Else
                RT = "7"
            End If
        Else
            ' Any other type is used as stored. A value matching neither [1268] nor [3457]
            ' produces a Beneficiaire with no Personne or RaisonSociale inside.
            RT = slipRow("RecTyper3")
        End If

        ' Like with a one-character class matches only a one-character string, so MagDataType "6"
        ' or "7" selects this branch and "06" does not.
        If xmlFilingObj.MagDataType Like "[6-7]" Then
            'Type de déclaration magnétique 6,7
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")

            ' In this short layout the serial number and SIN carry codes L050 and L051. The full
            ' layout below uses L053 and L055 for the same columns.
            xmlFilingObj.AddLine("L050", "R3", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"))


            'Begining of Beneficiaire
            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")

            'type
            If RT Like "[1268]" Then
                'Begining of Personne
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx")
                ' This Personne block has no Initiale, unlike the one in the full layout.
                xmlFilingObj.AddLine("L051", "R3", "sin", True, "NAS", "N", 9, slipRow("sIn"))
                xmlFilingObj.AddLine("L064", "R3", "Name1", True, "NomFamille", "C", 30, slipRow("LastName1"))
                xmlFilingObj.AddLine("L063", "R3", "Name1", True, "Prenom", "C", 30, slipRow("FirstName1"))
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx")
            ElseIf RT Like "[3457]" Then
                'Begining of RaisonSociale
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx")
                ' For a corporate beneficiary, AutreNoId is filled from AccountNoR3. ImportSlipXml
                ' maps AutreNoId under Beneficiaire back to that column.
                xmlFilingObj.AddLine("L068", "R3", "AccountNoR3", False, "AutreNoId", "C", 10, slipRow("AccountNoR3"))
                xmlFilingObj.AddLine("L052", "R3", "Name1", True, "Nom1", "C", 30, slipRow("Name1"))
                xmlFilingObj.AddLine("", "R3", "Name2", False, "Nom2", "C", 30, slipRow("Name2"))
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")
            ' The D block ends here, without address, amounts or second holder.
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx")

        Else
            ' MagDataType 1 to 3 opens an R element and 4 to 5 opens an A element. The closing
            ' step after Montants repeats the same two tests, so both places must change together
            ' or the output loses its balance.
            If xmlFilingObj.MagDataType Like "[1-3]" Then
                'Type de déclaration magnétique 1-3
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx")
            ElseIf xmlFilingObj.MagDataType Like "[4-5]" Then
                'Type de déclaration magnétique 4-5
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")

            xmlFilingObj.AddLine("L053", "R3", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"))


            'Begining of Beneficiaire
            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")

            ' Type is written from the raw RecTyper3 rather than RT. A type 7 record therefore
            ' still shows 7 even when firstindividual turned RT into 8.
            xmlFilingObj.AddLine("L054", "R3", "RecTypeR3", True, "Type", "C", 1, slipRow("RecTyper3"))
            ' In this layout No carries AccountNoR3 only for types 1 and 2. Every other type still
            ' gets a No line, with an empty value.
            If Common.Globals.IfNull(slipRow("RecTyper3"), "") = "1" Or Common.Globals.IfNull(slipRow("RecTyper3"), "") = "2" Then
                xmlFilingObj.AddLine("L068", "R3", "AccountNoR3", False, "No", "C", 20, slipRow("AccountNoR3"))
            Else
                xmlFilingObj.AddLine("", "", "", False, "No", "C", 20, "")
            End If

            'type
            If RT Like "[1268]" Then
                'Begining of Personne
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L055", "R3", "sin", True, "NAS", "N", 9, slipRow("sIn"))
                xmlFilingObj.AddLine("L064", "R3", "Name1", True, "NomFamille", "C", 30, slipRow("LastName1"))
                xmlFilingObj.AddLine("L063", "R3", "Name1", True, "Prenom", "C", 30, slipRow("FirstName1"))
                ' Initiale appears only in the full layout. ImportSlipXml stores it in Initial1 or
                ' Initial2 depending on the section.
                xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow("Initial1"))
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx")
            ElseIf RT Like "[3457]" Then
                'Begining of RaisonSociale
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx")
                ' Types 1 and 2 take the Personne path, so AccountNoR3 goes out as No for them. It
                ' goes out as AutreNoId only for types 3, 4, 5 and 7.
                xmlFilingObj.AddLine("L068", "R3", "AccountNoR3", False, "AutreNoId", "C", 10, slipRow("AccountNoR3"))
                xmlFilingObj.AddLine("L056", "R3", "Name1", True, "Nom1", "C", 30, slipRow("Name1"))
                xmlFilingObj.AddLine("", "R3", "Name2", False, "Nom2", "C", 30, slipRow("Name2"))
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx")
            End If
            'Begining of Adresse
            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")

            xmlFilingObj.AddLine("L057", "R3", "Address1", True, "Ligne1", "C", 30, slipRow("Address1"))
            xmlFilingObj.AddLine("L058", "R3", "Address2", False, "Ligne2", "C", 30, slipRow("Address2"))
            xmlFilingObj.AddLine("L059", "R3", "City", False, "Ville", "C", 30, slipRow("City"))
            ' The province value comes from Common.Globals.GetProvRLMM, given both Prov and
            ' Country, rather than the raw Prov used for the company address in the summary.
            xmlFilingObj.AddLine("L060", "R3", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(slipRow("Prov"), slipRow("Country")))
            xmlFilingObj.AddLine("L061", "R3", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""))

            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")

            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")
            ' The second holder is written only for RT 2, 6, 7 and 8, after Beneficiaire has
            ' closed. secondindividual picks between two forms. The Personne form takes its NAS
            ' and names from Sin2, LastName2 and FirstName2. The RaisonSociale form carries Sin2
            ' in AutreNoId and Name2 in Nom1.
            If RT Like "[2678]" Then
                'Begining of Titulaire
                xmlFilingObj.AddLine("", "", "", True, "SecondTitulaire", "", 0, "xxxxx")

                'Titulaire
                'type
                If slipRow("secondindividual") Then
                    'Begining of Personne
                    xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx")
                    xmlFilingObj.AddLine("", "R3", "Sin2", True, "NAS", "N", 9, slipRow("Sin2"))
                    xmlFilingObj.AddLine("L066", "R3", "Name2", True, "NomFamille", "C", 30, slipRow("LastName2"))
                    xmlFilingObj.AddLine("L065", "R3", "Name2", True, "Prenom", "C", 30, slipRow("FirstName2"))
                    xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow("Initial2"))
                    xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx")
                Else
                    'Begining of RaisonSociale
                    xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx")

                    ' Sin2 goes out here as a numeric AutreNoId of length 10, but as a NAS of
                    ' length 9 in the Personne form. On import, both come back into SIN2.
                    xmlFilingObj.AddLine("", "R3", "Sin2", False, "AutreNoId", "N", 10, slipRow("Sin2"))
                    xmlFilingObj.AddLine("L062", "R3", "Name2", True, "Nom1", "C", 30, slipRow("Name2"))
                    xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx")
                End If
                xmlFilingObj.AddLine("", "", "", True, "/SecondTitulaire", "", 0, "xxxxx")

            End If
            'Begining of Montants
            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx")

            ' Amounts follow a fixed order, A1 through J and then DeviseEtrangere, each taken
            ' directly from the matching row column.
            xmlFilingObj.AddLine("", "R3", "ActualR3_E", False, "A1_DividendeDetermine", "A", 12, slipRow("ActualR3_E"))
            xmlFilingObj.AddLine("", "R3", "ActualR3", False, "A2_DividendeOrdinaire", "A", 12, slipRow("ActualR3"))
            xmlFilingObj.AddLine("", "R3", "TaxableR3", False, "B_DividendeImposable", "A", 12, slipRow("TaxableR3"))
            xmlFilingObj.AddLine("", "R3", "CreditR3", False, "C_CreditImpotDividende", "A", 12, slipRow("CreditR3"))
            ' The D_Interet group appears only when InterestR3 is non-zero, and it holds exactly
            ' one child. That child is D_InteretObligation when IsInterestSavingsBonds is true,
            ' otherwise D_SourceCdn. On import these two tags set IsInterestSavingsBonds to Yes or
            ' No, so the flag is carried by the tag choice.
            If slipRow("InterestR3") <> 0 Then
                xmlFilingObj.AddLine("", "", "", True, "D_Interet", "", 0, "xxxxx")
                If slipRow("IsInterestSavingsBonds") Then
                    xmlFilingObj.AddLine("", "R3", "InterestR3", False, "D_InteretObligation", "A", 12, slipRow("InterestR3"))
                Else
                    xmlFilingObj.AddLine("", "R3", "InterestR3", False, "D_SourceCdn", "A", 12, slipRow("InterestR3"))
                End If
                xmlFilingObj.AddLine("", "", "", True, "/D_Interet", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "R3", "OtherR3", False, "E_AutreRevenuCdn", "A", 12, slipRow("OtherR3"))
            xmlFilingObj.AddLine("", "R3", "ForIncR3", False, "F_RevenuBrutEtranger", "A", 12, slipRow("ForIncR3"))
            xmlFilingObj.AddLine("", "R3", "ForTaxR3", False, "G_ImpotEtranger", "A", 12, slipRow("ForTaxR3"))
            xmlFilingObj.AddLine("", "R3", "ROYALTIESR3", False, "H_RedevanceCdn", "A", 12, slipRow("ROYALTIESR3"))
            xmlFilingObj.AddLine("", "R3", "CapGainsR3", False, "I_DividendeGainCapital", "A", 12, slipRow("CapGainsR3"))
            xmlFilingObj.AddLine("", "R3", "AccruedR3", False, "J_RevenuAccumuleRente", "A", 12, slipRow("AccruedR3"))
            xmlFilingObj.AddLine("L067", "R3", "Currency", False, "DeviseEtrangere", "C", 3, slipRow("Currency"))
            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx")
            ' Closing repeats the opening test. An R block closes right after Montants. An A block
            ' first records SerialMMPrevious as NoReleveDerniereTrans, which ImportSlipXml maps
            ' back to SerialMMPrevious.
            If xmlFilingObj.MagDataType Like "[1-3]" Then
                'Type de déclaration magnétique 1-3
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx")
            ElseIf xmlFilingObj.MagDataType Like "[4-5]" Then
                'Type de déclaration magnétique 4-5
                xmlFilingObj.AddLine("", "", "", True, "NoReleveDerniereTrans", "N", 9, slipRow("SerialMMPrevious"), "Number on the original RL-3 Slip")
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx")
            End If
        End If

        ' Every branch above reaches this line, so the StartSection at the top is always paired
        ' with this EndSection.
        XMLSlipLine.EndSection()
    End Sub
    ''' <summary>
    ''' Same layout as MMSUPRL10, except that the full layout's No element carries PayerAssignedID
    ''' for every record type.
    ''' </summary>
    Public Sub MMSUPRL11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        'Slip RL
        Dim RT As String

        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "R3Slip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("R3_ID"))
        ' RT follows the same rule as in MMSUPRL10: type 7 becomes 8 when firstindividual is true.
        If Common.Globals.IfNull(slipRow("RecTyper3"), "") = "7" Then
            If slipRow("firstindividual") Then
                RT = "8"
            Else
                RT = "7"
            End If
        Else
            RT = slipRow("RecTyper3")
        End If

        If xmlFilingObj.MagDataType Like "[6-7]" Then
            'Type de déclaration magnétique 6,7
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")

            xmlFilingObj.AddLine("L050", "R3", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"))


            'Begining of Beneficiaire
            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")

            'type
            If RT Like "[1268]" Then
                'Begining of Personne
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L051", "R3", "sin", True, "NAS", "N", 9, slipRow("sIn"))
                xmlFilingObj.AddLine("L064", "R3", "Name1", True, "NomFamille", "C", 30, slipRow("LastName1"))
                xmlFilingObj.AddLine("L063", "R3", "Name1", True, "Prenom", "C", 30, slipRow("FirstName1"))
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx")
            ElseIf RT Like "[3457]" Then
                'Begining of RaisonSociale
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L068", "R3", "AccountNoR3", False, "AutreNoId", "C", 10, slipRow("AccountNoR3"))
                xmlFilingObj.AddLine("L052", "R3", "Name1", True, "Nom1", "C", 30, slipRow("Name1"))
                xmlFilingObj.AddLine("", "R3", "Name2", False, "Nom2", "C", 30, slipRow("Name2"))
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx")

        Else
            If xmlFilingObj.MagDataType Like "[1-3]" Then
                'Type de déclaration magnétique 1-3
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx")
            ElseIf xmlFilingObj.MagDataType Like "[4-5]" Then
                'Type de déclaration magnétique 4-5
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")

            xmlFilingObj.AddLine("L053", "R3", "SerialMM", True, "NoReleve", "N", 9, slipRow("SerialMM"))


            'Begining of Beneficiaire
            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")

            xmlFilingObj.AddLine("L054", "R3", "RecTypeR3", True, "Type", "C", 1, slipRow("RecTyper3"))
            ' No is written for every type from PayerAssignedID. ImportSlipXml stores an imported
            ' No in that same column.
            xmlFilingObj.AddLine("", "R3", "PayerAssignedID", False, "No", "C", 20, slipRow("PayerAssignedID"))

            'type
            If RT Like "[1268]" Then
                'Begining of Personne
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L055", "R3", "sin", True, "NAS", "N", 9, slipRow("sIn"))
                xmlFilingObj.AddLine("L064", "R3", "Name1", True, "NomFamille", "C", 30, slipRow("LastName1"))
                xmlFilingObj.AddLine("L063", "R3", "Name1", True, "Prenom", "C", 30, slipRow("FirstName1"))
                xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow("Initial1"))
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx")
            ElseIf RT Like "[3457]" Then
                'Begining of RaisonSociale
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx")
                ' AutreNoId still comes from AccountNoR3 for corporate beneficiaries, independent
                ' of the No element above.
                xmlFilingObj.AddLine("L068", "R3", "AccountNoR3", False, "AutreNoId", "C", 10, slipRow("AccountNoR3"))
                xmlFilingObj.AddLine("L056", "R3", "Name1", True, "Nom1", "C", 30, slipRow("Name1"))
                xmlFilingObj.AddLine("", "R3", "Name2", False, "Nom2", "C", 30, slipRow("Name2"))
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx")
            End If
            'Begining of Adresse
            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")

            xmlFilingObj.AddLine("L057", "R3", "Address1", True, "Ligne1", "C", 30, slipRow("Address1"))
            xmlFilingObj.AddLine("L058", "R3", "Address2", False, "Ligne2", "C", 30, slipRow("Address2"))
            xmlFilingObj.AddLine("L059", "R3", "City", False, "Ville", "C", 30, slipRow("City"))
            xmlFilingObj.AddLine("L060", "R3", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(slipRow("Prov"), slipRow("Country")))
            xmlFilingObj.AddLine("L061", "R3", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""))

            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")

            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")
            ' Second holder for RT 2, 6, 7 and 8, built exactly as in MMSUPRL10.
            If RT Like "[2678]" Then
                'Begining of Titulaire
                xmlFilingObj.AddLine("", "", "", True, "SecondTitulaire", "", 0, "xxxxx")

                'Titulaire
                'type
                If slipRow("secondindividual") Then
                    'Begining of Personne
                    xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx")
                    xmlFilingObj.AddLine("", "R3", "Sin2", True, "NAS", "N", 9, slipRow("Sin2"))
                    xmlFilingObj.AddLine("L066", "R3", "Name2", True, "NomFamille", "C", 30, slipRow("LastName2"))
                    xmlFilingObj.AddLine("L065", "R3", "Name2", True, "Prenom", "C", 30, slipRow("FirstName2"))
                    xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow("Initial2"))
                    xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx")
                Else
                    'Begining of RaisonSociale
                    xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx")

                    xmlFilingObj.AddLine("", "R3", "Sin2", False, "AutreNoId", "N", 10, slipRow("Sin2"))
                    xmlFilingObj.AddLine("L062", "R3", "Name2", True, "Nom1", "C", 30, slipRow("Name2"))
                    xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx")
                End If
                xmlFilingObj.AddLine("", "", "", True, "/SecondTitulaire", "", 0, "xxxxx")

            End If
            'Begining of Montants
            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx")

            xmlFilingObj.AddLine("", "R3", "ActualR3_E", False, "A1_DividendeDetermine", "A", 12, slipRow("ActualR3_E"))
            xmlFilingObj.AddLine("", "R3", "ActualR3", False, "A2_DividendeOrdinaire", "A", 12, slipRow("ActualR3"))
            xmlFilingObj.AddLine("", "R3", "TaxableR3", False, "B_DividendeImposable", "A", 12, slipRow("TaxableR3"))
            xmlFilingObj.AddLine("", "R3", "CreditR3", False, "C_CreditImpotDividende", "A", 12, slipRow("CreditR3"))
            ' A zero InterestR3 omits the D_Interet group entirely. Importing such a slip
            ' therefore sets neither InterestR3 nor IsInterestSavingsBonds.
            If slipRow("InterestR3") <> 0 Then
                xmlFilingObj.AddLine("", "", "", True, "D_Interet", "", 0, "xxxxx")
                If slipRow("IsInterestSavingsBonds") Then
                    xmlFilingObj.AddLine("", "R3", "InterestR3", False, "D_InteretObligation", "A", 12, slipRow("InterestR3"))
                Else
                    xmlFilingObj.AddLine("", "R3", "InterestR3", False, "D_SourceCdn", "A", 12, slipRow("InterestR3"))
                End If
                xmlFilingObj.AddLine("", "", "", True, "/D_Interet", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "R3", "OtherR3", False, "E_AutreRevenuCdn", "A", 12, slipRow("OtherR3"))
            xmlFilingObj.AddLine("", "R3", "ForIncR3", False, "F_RevenuBrutEtranger", "A", 12, slipRow("ForIncR3"))
            xmlFilingObj.AddLine("", "R3", "ForTaxR3", False, "G_ImpotEtranger", "A", 12, slipRow("ForTaxR3"))
            xmlFilingObj.AddLine("", "R3", "ROYALTIESR3", False, "H_RedevanceCdn", "A", 12, slipRow("ROYALTIESR3"))
            xmlFilingObj.AddLine("", "R3", "CapGainsR3", False, "I_DividendeGainCapital", "A", 12, slipRow("CapGainsR3"))
            xmlFilingObj.AddLine("", "R3", "AccruedR3", False, "J_RevenuAccumuleRente", "A", 12, slipRow("AccruedR3"))
            xmlFilingObj.AddLine("L067", "R3", "Currency", False, "DeviseEtrangere", "C", 3, slipRow("Currency"))
            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx")
            If xmlFilingObj.MagDataType Like "[1-3]" Then
                'Type de déclaration magnétique 1-3
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx")
            ElseIf xmlFilingObj.MagDataType Like "[4-5]" Then
                'Type de déclaration magnétique 4-5
                xmlFilingObj.AddLine("", "", "", True, "NoReleveDerniereTrans", "N", 9, slipRow("SerialMMPrevious"), "Number on the original RL-3 Slip")
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx")
            End If
        End If

        XMLSlipLine.EndSection()
    End Sub

    ''' <summary>
    ''' Maps one imported slip element to a column. For a recognised TagName it appends "[Column],"
    ''' to SqlColumnsSlip and the ConvertData result plus a comma to SqlValuesSlip, always as a
    ''' pair, so the nth column lines up with the nth value. It returns True when the tag is
    ''' recognised, even if nothing was appended, and False for any other tag.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As SYRIVO.ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName
            ' NoReleve is stored as SerialMM whether the writer gave it code L050 or L053.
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

            ' Tags shared by the beneficiary and the second holder are told apart by SectionLabel.
            ' Under any other label they append nothing, yet still return True.
            Case "AutreNoId"
                ' Under Beneficiaire, AutreNoId is the account number written from AccountNoR3.
                ' Under SecondTitulaire it is the Sin2 that the slip writers place there for a
                ' corporate second holder.
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[AccountNoR3],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("AccountNoR3", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip &= "[SIN2],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN2", Trim(elementValue)) & ","

                End If
            ' Nom1 of a second holder goes to Name2, matching the slip writers, which put Name2
            ' into that holder's Nom1.
            Case "Nom1"
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[Name1],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name1", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip &= "[Name2],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name2", Trim(elementValue)) & ","

                End If
            ' Nom2 is accepted but ignored: the Case matches, so True is returned, yet no column
            ' or value is appended.
            Case "Nom2"
            Case "NAS"
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[SIN],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip &= "[SIN2],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN2", Trim(elementValue)) & ","
                End If

            ' Annee lands in TaxYear, the column YearFieldName returns for SLIP.
            Case "Annee"
                MyImportXml.SqlColumnsSlip &= "[TaxYear],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("TaxYear", Trim(elementValue)) & ","
            Case "NomFamille"
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[LastName1],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName1", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip &= "[LastName2],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName2", Trim(elementValue)) & ","
                    ' A family name under SecondTitulaire only appears in the Personne form of the
                    ' second holder, so SecondIndividual is set to 1 with it. The corporate form
                    ' has no NomFamille and leaves SecondIndividual unset.
                    MyImportXml.SqlColumnsSlip &= "[SecondIndividual],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SecondIndividual", Trim("1")) & ","
                End If


            Case "Prenom"
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[FirstName1],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName1", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip &= "[FirstName2],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName2", Trim(elementValue)) & ","

                End If

            Case "Initiale"
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[Initial1],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial1", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip &= "[Initial2],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial2", Trim(elementValue)) & ","

                End If

            Case "Ligne1"
                MyImportXml.SqlColumnsSlip &= "[Address1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Address1", Trim(elementValue)) & ","

            Case "A1_DividendeDetermine"
                MyImportXml.SqlColumnsSlip &= "[ActualR3_E],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ActualR3_E", Trim(elementValue)) & ","
            Case "A2_DividendeOrdinaire"
                MyImportXml.SqlColumnsSlip &= "[ActualR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ActualR3", Trim(elementValue)) & ","
            Case "B_DividendeImposable"
                MyImportXml.SqlColumnsSlip &= "[TaxableR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("TaxableR3", Trim(elementValue)) & ","
            Case "C_CreditImpotDividende"
                MyImportXml.SqlColumnsSlip &= "[CreditR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("CreditR3", Trim(elementValue)) & ","
            ' Each interest tag appends two pairs, the flag and then the amount, in the same order
            ' in both buffers.
            Case "D_SourceCdn"
                MyImportXml.SqlColumnsSlip &= "[IsInterestSavingsBonds],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("IsInterestSavingsBonds", "No") & ","
                MyImportXml.SqlColumnsSlip &= "[InterestR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("InterestR3", Trim(elementValue)) & ","
            Case "D_InteretObligation"
                MyImportXml.SqlColumnsSlip &= "[IsInterestSavingsBonds],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("IsInterestSavingsBonds", "Yes") & ","
                MyImportXml.SqlColumnsSlip &= "[InterestR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("InterestR3", Trim(elementValue)) & ","
            Case "E_AutreRevenuCdn"
                MyImportXml.SqlColumnsSlip &= "[OtherR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("OtherR3", Trim(elementValue)) & ","
            Case "F_RevenuBrutEtranger"
                MyImportXml.SqlColumnsSlip &= "[ForIncR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ForIncR3", Trim(elementValue)) & ","
            Case "G_ImpotEtranger"
                MyImportXml.SqlColumnsSlip &= "[ForTaxR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("ForTaxR3", Trim(elementValue)) & ","
            Case "H_RedevanceCdn"
                MyImportXml.SqlColumnsSlip &= "[RoyaltiesR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("RoyaltiesR3", Trim(elementValue)) & ","
            Case "I_DividendeGainCapital"
                MyImportXml.SqlColumnsSlip &= "[CapGainsR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("CapGainsR3", Trim(elementValue)) & ","
            Case "J_RevenuAccumuleRente"
                MyImportXml.SqlColumnsSlip &= "[AccruedR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("AccruedR3", Trim(elementValue)) & ","
            Case "DeviseEtrangere"
                MyImportXml.SqlColumnsSlip &= "[Currency],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Currency", Trim(elementValue)) & ","

            ' Type is stored in RecTypeR3 as read, which is the raw record type rather than the RT
            ' derived while writing.
            Case "Type"
                MyImportXml.SqlColumnsSlip &= "[RecTypeR3],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("RecTypeR3", Trim(elementValue)) & ","

            ' No always lands in PayerAssignedID, the column MMSUPRL11 writes it from. Under the
            ' MMSUPRL10 layout the same element carried AccountNoR3 for types 1 and 2.
            Case "No"
                MyImportXml.SqlColumnsSlip &= "[PayerAssignedID],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("PayerAssignedID", Trim(elementValue)) & ","

            ' Unmatched tags leave both buffers unchanged and return False before the final Return
            ' True.
            Case Else
                Return False
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Summary counterpart of ImportSlipXml, recognising only NoSuccursale. It appends to
    ''' SqlSummary as an assignment, "[R3Branch]=value, ", rather than to parallel column and value
    ''' lists. Any other tag returns False and leaves SqlSummary unchanged.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As SYRIVO.ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName
            Case "NoSuccursale"
                MyImportXml.SqlSummary &= "[R3Branch]=" & MyImportXml.ConvertData("R3Branch", Trim(elementValue)) & ", "
            Case Else
                Return False
        End Select
        Return True
    End Function
End Class
