''' <summary>
''' Builds and reads the XML for RL-1 slips and the RL-1 summary of an employer filing. On export, a
''' method takes one slip or summary DataRow and the company DataRow, then makes a flat series of
''' AddLine calls on an XmlFiling object. Paired names such as "Employe" and "/Employe" open and
''' close elements, and the whole series is wrapped in an XMLSlipLine section that starts at the top
''' of the method and ends at its close. MMSupRL and MMSumRL choose a year variant from
''' Common.Globals.XMLYEARRL. On import, ImportSlipXml and ImportSumXml work the other way: they
''' turn one XML tag and its text into column and value text on an ImportXml object. YearFieldName
''' and GetPattern are plain lookups keyed by form type, form name and field.
''' </summary>
Public Class R1_Code


    ''' <summary>
    ''' Maps a form type to the column that holds its year. "SLIP" gives "TaxYear", the same column
    ''' ImportSlipXml fills from the Annee tag. "SUM" gives "R1Year". Any other type gives an empty
    ''' string. Unlike GetPattern, no upper-casing is done here before matching.
    ''' </summary>
    Public Shared Function YearFieldName(formName As String, formType As String) As String
        Select Case formType
            Case "SLIP"
                Return "TaxYear"
            Case "SUM"
                Return "R1Year"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the name of a type pattern for one field of one form, or an empty string when the
    ''' pair is not listed. Both inputs are upper-cased first, so case does not matter. For example,
    ''' GetPattern("qppearn", "r1") is matched as field "QPPEARN" under form "R1" and returns
    ''' "MRQ_decimal9Type". GetPattern("Name1", "R1") matches no case and returns "". The field must
    ''' not be Nothing, because ToUpper is called on it.
    ''' </summary>
    Function GetPattern(field As String, formName As String) As String
        Dim pattern As String = ""
        ' Reassigning the parameter changes only the local copy, since it is passed ByVal, so the
        ' caller's string keeps its case.
        field = field.ToUpper
        Select Case UCase(formName)
            Case "R1"
                Select Case field
                    ' Address, city, province, postal, country and SIN each have their own pattern
                    ' name, so a new address field needs its own case here.
                    Case "ADDRESS1"
                        pattern = "char30Type"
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
                    Case "SIN"
                        pattern = "sinType"
                    ' Every amount field from INCOMER1 to PHASEDRETIRE shares one decimal pattern.
                    ' The box O source code below is the only non-address field with a pattern of
                    ' its own.
                    Case "INCOMER1"
                        pattern = "MRQ_decimal9Type"
                    Case "TAXR1"
                        pattern = "MRQ_decimal9Type"
                    Case "UNIONR1"
                        pattern = "MRQ_decimal9Type"
                    Case "QPPEARN"
                        pattern = "MRQ_decimal9Type"
                    Case "HOUSING"
                        pattern = "MRQ_decimal9Type"
                    Case "AUTOR1"
                        pattern = "MRQ_decimal9Type"
                    Case "HEALTHR1"
                        pattern = "MRQ_decimal9Type"
                    Case "TRAVELR1"
                        pattern = "MRQ_decimal9Type"
                    Case "OTHERTBR1"
                        pattern = "MRQ_decimal9Type"
                    Case "COMMISSIONS"
                        pattern = "MRQ_decimal9Type"
                    Case "OTHERINC"
                        pattern = "MRQ_decimal9Type"
                    Case "INSURANCE"
                        pattern = "MRQ_decimal9Type"
                    Case "DEFERRED"
                        pattern = "MRQ_decimal9Type"
                    Case "INDIANINC"
                        pattern = "MRQ_decimal9Type"
                    Case "TIPS"
                        pattern = "MRQ_decimal9Type"
                    Case "TIPSALLOCATED"
                        pattern = "MRQ_decimal9Type"
                    Case "PHASEDRETIRE"
                        pattern = "MRQ_decimal9Type"
                    Case "CODEBOXOR1"
                        pattern = "MRQ_SourceCaseO_0"

                End Select

            Case "R1SUM"
                Select Case field


                End Select
        End Select
        ' Because pattern starts as "", any unknown form, or a known form with an unlisted field,
        ' falls through to the empty string.
        Return pattern
    End Function

#Region "R1 Slip"

    ''' <summary>
    ''' Entry point for one slip. It dispatches on Common.Globals.XMLYEARRL: "10" goes to MMSupRL10
    ''' and "11" goes to MMSupRL11. Any other value writes no lines and opens no XMLSlipLine
    ''' section. The three arguments are passed on unchanged.
    ''' </summary>
    Sub MMSupRL(xmlFilingObj As XmlFiling, slipRow As DataRow, companyRow As DataRow)
        Select Case Common.Globals.XMLYEARRL
            Case "10" : MMSupRL10(xmlFilingObj, slipRow, companyRow)
            Case "11" : MMSupRL11(xmlFilingObj, slipRow, companyRow)
        End Select
    End Sub

    ''' <summary>
    ''' Writes one RL-1 slip. The layout depends on MagDataType, tested with Like against
    ''' one-character ranges, so only a single digit matches. A "6" or "7" gives a short D record
    ''' with identity data only. A "1" to "3" gives an R record, and a "4" or "5" gives an A record;
    ''' both of these carry the address and the amounts. MMSupRL11 makes the same sequence of calls,
    ''' so a layout change here must be repeated there.
    ''' </summary>
    Sub MMSupRL10(xmlFilingObj As XmlFiling, rowslip As DataRow, companyRow As DataRow)
        ' Slip Section
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), rowslip("Name1ToPrint"),
                            "R1Slip", Common.Globals.IfNull(rowslip("SIN"), ""), rowslip("R1_ID"), -1)

        ' The D record holds only year, slip number, NAS and the two name parts. It has no
        ' address, no amounts and no IsBusiness switch, so even a business row is written here
        ' under Employe with a NAS.
        If xmlFilingObj.MagDataType Like "[6-7]" Then
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx", "")
            ' Annee is the literal "2012" in every record of both year variants. It is not taken
            ' from the row or from XMLYEARRL.
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")
            ' Lines that carry data give a code such as "L001", the source "R1" and a column name
            ' first. Lines that only open or close an element leave these three empty and pass
            ' length 0.
            xmlFilingObj.AddLine("L001", "R1", "SerialMM", True, "NoReleve", "N", 9, rowslip("SerialMM"), "")
            xmlFilingObj.AddLine("", "", "", True, "Identification", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "Employe", "", 0, "xxxxx", "")
            ' The SIN column is looked up as "sIn", "sin" and "SIN" across these methods. A
            ' DataRow name lookup falls back to a case-insensitive match, so all three reach the
            ' same column when only one such column exists.
            xmlFilingObj.AddLine("L002", "R1", "sIn", True, "NAS", "N", 9, rowslip("sIn"), "")
            xmlFilingObj.AddLine("", "", "", True, "NomFamille", "C", 30, rowslip("LastName"), "Employee last name")
            xmlFilingObj.AddLine("", "", "", True, "Prenom", "C", 30, rowslip("FirstName"), "Employee first name")
            xmlFilingObj.AddLine("", "", "", True, "/Employe", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "/Identification", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx", "")
        Else
            ' Picks the opening wrapper: R for 1 to 3 and A for 4 or 5. The same two tests at the
            ' end of the branch add the matching closing line, so both places must change
            ' together.
            If xmlFilingObj.MagDataType Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx", "")
            ElseIf xmlFilingObj.MagDataType Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx", "")
            End If
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")
            xmlFilingObj.AddLine("L003", "R1", "SerialMM", True, "NoReleve", "N", 9, rowslip("SerialMM"), "")
            xmlFilingObj.AddLine("", "", "", True, "Identification", "", 0, "xxxxx", "")
            ' Decides the identity block. Individuals go under Employe with NAS, employee number,
            ' last and first name and initial. Businesses go under RaisonSociale with AutreNoId,
            ' then LastName as Nom1 and FirstName as Nom2, and carry no NAS.
            If Not rowslip("IsBusiness") Then
                xmlFilingObj.AddLine("", "", "", True, "Employe", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("L004", "R1", "sin", True, "NAS", "N", 9, rowslip("sIn"), "")
                xmlFilingObj.AddLine("L005", "R1", "EmpNum", False, "No", "C", 20, rowslip("EmpNum"), "")
                xmlFilingObj.AddLine("L029", "R1", "lastname", True, "NomFamille", "C", 30, rowslip("LastName"), "Employee last name")
                xmlFilingObj.AddLine("L028", "R1", "firstname", True, "Prenom", "C", 30, rowslip("FirstName"), "Employee first name")
                xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, rowslip("Initial"), "")
                xmlFilingObj.AddLine("", "", "", True, "/Employe", "", 0, "xxxxx", "")
            Else
                ' Nom1 and Nom2 both use the code "L031". On import, Nom1 restores LastName and
                ' also sets IsBusiness to 1, which sends a re-imported slip back into this branch.
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("", "", "", False, "AutreNoId", "N", 10, rowslip("IDNoQ"), "")
                xmlFilingObj.AddLine("L031", "R1", "LastName", True, "Nom1", "C", 30, rowslip("LastName"), "Name - line 1")
                xmlFilingObj.AddLine("L031", "R1", "FirstName", False, "Nom2", "C", 30, rowslip("FirstName"), "Name - line 2")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If
            xmlFilingObj.AddLine("", "", "", True, "/Identification", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("L006", "R1", "Address1", True, "Ligne1", "C", 30, rowslip("Address1"), "")
            xmlFilingObj.AddLine("L007", "R1", "Address2", False, "Ligne2", "C", 30, rowslip("Address2"), "")
            xmlFilingObj.AddLine("L008", "R1", "City", False, "Ville", "C", 30, rowslip("City"), "")
            ' The slip province passes through GetProvRLMM with both Prov and Country. The
            ' summary, by contrast, writes the company Prov exactly as stored.
            xmlFilingObj.AddLine("L009", "R1", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(rowslip("Prov"), rowslip("Country")), "")
            ' A null postal code becomes "" and all spaces are removed. For example, "H2X 1Y4" is
            ' written as "H2X1Y4", six characters, which fits the length of 6.
            xmlFilingObj.AddLine("L010", "R1", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(rowslip("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")
            ' Montants lists the boxes in letter order from A to W, followed by CotisationRPC. The
            ' box O group sits between N and P, so keep that position when adding or moving lines.
            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("L014", "R1", "IncomeR1", False, "A_RevenuEmploi", "A", 9, rowslip("IncomeR1Use"), "")
            xmlFilingObj.AddLine("L015", "R1", "QPP", False, "B_CotisationRRQ", "A", 9, rowslip("QPPUse"), "")
            xmlFilingObj.AddLine("L016", "R1", "EI", False, "C_CotisationAssEmploi", "A", 9, rowslip("EIUse"), "")
            xmlFilingObj.AddLine("L017", "R1", "RPPR1", False, "D_CotisationRPA", "A", 9, rowslip("RPPR1"), "")
            xmlFilingObj.AddLine("L018", "R1", "TaxR1", False, "E_ImpotQue", "A", 9, rowslip("TaxR1Use"), "")
            xmlFilingObj.AddLine("L019", "R1", "UnionR1", False, "F_CotisationSyndicale", "A", 9, rowslip("UnionR1"), "")
            ' When CPPExempt is true, box G is written as 0 in place of the row's qppearn value.
            ' The row itself is not changed.
            If rowslip("CPPExempt") Then
                xmlFilingObj.AddLine("L027", "R1", "qppearn", True, "G_SalaireAdmisRRQ", "A", 9, 0, "")
            Else
                xmlFilingObj.AddLine("L027", "R1", "qppearn", True, "G_SalaireAdmisRRQ", "A", 9, rowslip("qppearn"), "")
            End If
            xmlFilingObj.AddLine("L020", "R1", "PPIP", False, "H_CotisationRQAP", "A", 9, rowslip("PPIPUse"), "")
            xmlFilingObj.AddLine("L021", "R1", "PPIPEarn", False, "I_SalaireAdmisRQAP", "A", 9, rowslip("PPIPEarnUse"), "")
            xmlFilingObj.AddLine("L022", "R1", "HealthR1", False, "J_RegimeAssMaladie", "A", 9, rowslip("HealthR1"), "")
            xmlFilingObj.AddLine("L023", "R1", "TravelR1", False, "K_Voyage", "A", 9, rowslip("TravelR1"), "")
            xmlFilingObj.AddLine("L024", "R1", "OtherTBR1", False, "L_AutreAvantage", "A", 9, rowslip("OtherTBR1"), "")
            xmlFilingObj.AddLine("L025", "R1", "Commissions", False, "M_Commission", "A", 9, rowslip("Commissions"), "")
            xmlFilingObj.AddLine("L026", "R1", "CharitableR1", False, "N_DonBienfaisance", "A", 9, rowslip("CharitableR1"), "")
            ' Box O is a nested group written only when OtherInc is non-zero. That way the amount
            ' and its source code always appear together or not at all. On import, MontantCaseO
            ' and SourceCaseO fill OtherInc and CodeBoxOR1.
            If rowslip("OtherInc") <> 0 Then
                xmlFilingObj.AddLine("", "R1", "", True, "O_AutreRevenu", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("L012", "R1", "OtherInc", True, "MontantCaseO", "A", 9, rowslip("OtherInc"), "")
                xmlFilingObj.AddLine("L013", "R1", "CodeBoxOR1", True, "SourceCaseO", "C", 2, rowslip("CodeBoxOR1"), "")
                xmlFilingObj.AddLine("", "R1", "", True, "/O_AutreRevenu", "", 0, "xxxxx", "")
            End If
            ' Boxes P to W pass an empty code as the first argument, unlike boxes A to O, but they
            ' still name their source column.
            xmlFilingObj.AddLine("", "R1", "Insurance", False, "P_RegimeAssInterEntr", "A", 9, rowslip("Insurance"), "")
            xmlFilingObj.AddLine("", "R1", "Deferred", False, "Q_SalaireDiffere", "A", 9, rowslip("Deferred"), "")
            xmlFilingObj.AddLine("", "R1", "IndianInc", False, "R_RevenuIndien", "A", 9, rowslip("IndianInc"), "")
            xmlFilingObj.AddLine("", "R1", "Tips", False, "S_PourboireRecu", "A", 9, rowslip("Tips"), "")
            xmlFilingObj.AddLine("", "R1", "TipsAllocated", False, "T_PourboireAttribue", "A", 9, rowslip("TipsAllocated"), "")
            xmlFilingObj.AddLine("", "R1", "PhasedRetire", False, "U_RetraiteProgressive", "A", 9, rowslip("PhasedRetire"), "")
            xmlFilingObj.AddLine("", "R1", "Housing", False, "V_NourritureLogement", "A", 9, rowslip("Housing"), "")
            xmlFilingObj.AddLine("", "R1", "AutoR1", False, "W_Vehicule", "A", 9, rowslip("AutoR1"), "")
            ' CotisationRPC is always written as 0, whatever the row holds. ImportSlipXml stores
            ' the tag into the CPP column.
            xmlFilingObj.AddLine("", "R1", "CPP", False, "CotisationRPC", "A", 9, 0, "")
            xmlFilingObj.AddLine("", "R1", "", True, "/Montants", "", 0, "xxxxx", "")
            ' Closes the wrapper opened at the start of the branch. A MagDataType of 1 to 3 ends
            ' with /R right after the amounts.
            If xmlFilingObj.MagDataType Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx", "")
            ElseIf xmlFilingObj.MagDataType Like "[4-5]" Then
                ' In an A record, NoReleveDerniereTrans takes SerialMMPrevious and is the last
                ' element before /A. R records never carry it.
                xmlFilingObj.AddLine("L011", "R1", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, rowslip("SerialMMPrevious"), "")
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx", "")
            End If
        End If

        ' Ends the section started by StartSection at the top of the method. Every AddLine between
        ' them belongs to this slip, so new lines must come before this call.
        XMLSlipLine.EndSection()

    End Sub

    ''' <summary>
    ''' Reached when XMLYEARRL is "11". It makes the same AddLine calls in the same order as
    ''' MMSupRL10, including the "2012" year, so the branch rules described there apply here
    ''' unchanged.
    ''' </summary>
    Sub MMSupRL11(xmlFilingObj As XmlFiling, rowslip As DataRow, companyRow As DataRow)

        ' Slip Section
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), rowslip("Name1ToPrint"),
                            "R1Slip", Common.Globals.IfNull(rowslip("SIN"), ""), rowslip("R1_ID"), -1)

        If xmlFilingObj.MagDataType Like "[6-7]" Then
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")
            xmlFilingObj.AddLine("L001", "R1", "SerialMM", True, "NoReleve", "N", 9, rowslip("SerialMM"), "")
            xmlFilingObj.AddLine("", "", "", True, "Identification", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "Employe", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("L002", "R1", "sIn", True, "NAS", "N", 9, rowslip("sIn"), "")
            xmlFilingObj.AddLine("", "", "", True, "NomFamille", "C", 30, rowslip("LastName"), "Employee last name")
            xmlFilingObj.AddLine("", "", "", True, "Prenom", "C", 30, rowslip("FirstName"), "Employee first name")
            xmlFilingObj.AddLine("", "", "", True, "/Employe", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "/Identification", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx", "")
        Else
            If xmlFilingObj.MagDataType Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx", "")
            ElseIf xmlFilingObj.MagDataType Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx", "")
            End If
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")
            xmlFilingObj.AddLine("L003", "R1", "SerialMM", True, "NoReleve", "N", 9, rowslip("SerialMM"), "")
            xmlFilingObj.AddLine("", "", "", True, "Identification", "", 0, "xxxxx", "")
            ' Same individual-versus-business split as in MMSupRL10. A business row leaves NAS out
            ' and fills RaisonSociale from IDNoQ, LastName and FirstName.
            If Not rowslip("IsBusiness") Then
                xmlFilingObj.AddLine("", "", "", True, "Employe", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("L004", "R1", "sin", True, "NAS", "N", 9, rowslip("sIn"), "")
                xmlFilingObj.AddLine("L005", "R1", "EmpNum", False, "No", "C", 20, rowslip("EmpNum"), "")
                xmlFilingObj.AddLine("L029", "R1", "lastname", True, "NomFamille", "C", 30, rowslip("LastName"), "Employee last name")
                xmlFilingObj.AddLine("L028", "R1", "firstname", True, "Prenom", "C", 30, rowslip("FirstName"), "Employee first name")
                xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, rowslip("Initial"), "")
                xmlFilingObj.AddLine("", "", "", True, "/Employe", "", 0, "xxxxx", "")
            Else
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("", "", "", False, "AutreNoId", "N", 10, rowslip("IDNoQ"), "")
                xmlFilingObj.AddLine("L031", "R1", "LastName", True, "Nom1", "C", 30, rowslip("LastName"), "Name - line 1")
                xmlFilingObj.AddLine("L031", "R1", "FirstName", False, "Nom2", "C", 30, rowslip("FirstName"), "Name - line 2")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")

            End If
            xmlFilingObj.AddLine("", "", "", True, "/Identification", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("L006", "R1", "Address1", True, "Ligne1", "C", 30, rowslip("Address1"), "")
            xmlFilingObj.AddLine("L007", "R1", "Address2", False, "Ligne2", "C", 30, rowslip("Address2"), "")
            xmlFilingObj.AddLine("L008", "R1", "City", False, "Ville", "C", 30, rowslip("City"), "")
            xmlFilingObj.AddLine("L009", "R1", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(rowslip("Prov"), rowslip("Country")), "")
            xmlFilingObj.AddLine("L010", "R1", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(rowslip("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("L014", "R1", "IncomeR1", False, "A_RevenuEmploi", "A", 9, rowslip("IncomeR1Use"), "")
            xmlFilingObj.AddLine("L015", "R1", "QPP", False, "B_CotisationRRQ", "A", 9, rowslip("QPPUse"), "")
            xmlFilingObj.AddLine("L016", "R1", "EI", False, "C_CotisationAssEmploi", "A", 9, rowslip("EIUse"), "")
            xmlFilingObj.AddLine("L017", "R1", "RPPR1", False, "D_CotisationRPA", "A", 9, rowslip("RPPR1"), "")
            xmlFilingObj.AddLine("L018", "R1", "TaxR1", False, "E_ImpotQue", "A", 9, rowslip("TaxR1Use"), "")
            xmlFilingObj.AddLine("L019", "R1", "UnionR1", False, "F_CotisationSyndicale", "A", 9, rowslip("UnionR1"), "")
            ' Same CPPExempt rule as in MMSupRL10: an exempt slip reports box G as 0.
            If rowslip("CPPExempt") Then
                xmlFilingObj.AddLine("L027", "R1", "qppearn", True, "G_SalaireAdmisRRQ", "A", 9, 0, "")
            Else
                xmlFilingObj.AddLine("L027", "R1", "qppearn", True, "G_SalaireAdmisRRQ", "A", 9, rowslip("qppearn"), "")
            End If
            xmlFilingObj.AddLine("L020", "R1", "PPIP", False, "H_CotisationRQAP", "A", 9, rowslip("PPIPUse"), "")
            xmlFilingObj.AddLine("L021", "R1", "PPIPEarn", False, "I_SalaireAdmisRQAP", "A", 9, rowslip("PPIPEarnUse"), "")
            xmlFilingObj.AddLine("L022", "R1", "HealthR1", False, "J_RegimeAssMaladie", "A", 9, rowslip("HealthR1"), "")
            xmlFilingObj.AddLine("L023", "R1", "TravelR1", False, "K_Voyage", "A", 9, rowslip("TravelR1"), "")
            xmlFilingObj.AddLine("L024", "R1", "OtherTBR1", False, "L_AutreAvantage", "A", 9, rowslip("OtherTBR1"), "")
            xmlFilingObj.AddLine("L025", "R1", "Commissions", False, "M_Commission", "A", 9, rowslip("Commissions"), "")
            xmlFilingObj.AddLine("L026", "R1", "CharitableR1", False, "N_DonBienfaisance", "A", 9, rowslip("CharitableR1"), "")
            If rowslip("OtherInc") <> 0 Then
                xmlFilingObj.AddLine("", "R1", "", True, "O_AutreRevenu", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("L012", "R1", "OtherInc", True, "MontantCaseO", "A", 9, rowslip("OtherInc"), "")
                xmlFilingObj.AddLine("L013", "R1", "CodeBoxOR1", True, "SourceCaseO", "C", 2, rowslip("CodeBoxOR1"), "")
                xmlFilingObj.AddLine("", "R1", "", True, "/O_AutreRevenu", "", 0, "xxxxx", "")
            End If
            xmlFilingObj.AddLine("", "R1", "Insurance", False, "P_RegimeAssInterEntr", "A", 9, rowslip("Insurance"), "")
            xmlFilingObj.AddLine("", "R1", "Deferred", False, "Q_SalaireDiffere", "A", 9, rowslip("Deferred"), "")
            xmlFilingObj.AddLine("", "R1", "IndianInc", False, "R_RevenuIndien", "A", 9, rowslip("IndianInc"), "")
            xmlFilingObj.AddLine("", "R1", "Tips", False, "S_PourboireRecu", "A", 9, rowslip("Tips"), "")
            xmlFilingObj.AddLine("", "R1", "TipsAllocated", False, "T_PourboireAttribue", "A", 9, rowslip("TipsAllocated"), "")
            xmlFilingObj.AddLine("", "R1", "PhasedRetire", False, "U_RetraiteProgressive", "A", 9, rowslip("PhasedRetire"), "")
            xmlFilingObj.AddLine("", "R1", "Housing", False, "V_NourritureLogement", "A", 9, rowslip("Housing"), "")
            xmlFilingObj.AddLine("", "R1", "AutoR1", False, "W_Vehicule", "A", 9, rowslip("AutoR1"), "")
            xmlFilingObj.AddLine("", "R1", "CPP", False, "CotisationRPC", "A", 9, 0, "")
            xmlFilingObj.AddLine("", "R1", "", True, "/Montants", "", 0, "xxxxx", "")
            If xmlFilingObj.MagDataType Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx", "")
            ElseIf xmlFilingObj.MagDataType Like "[4-5]" Then
                xmlFilingObj.AddLine("L011", "R1", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, rowslip("SerialMMPrevious"), "")
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx", "")
            End If
        End If

        ' Ends this slip's section. The closing wrapper lines above must stay before it.
        XMLSlipLine.EndSection()

    End Sub

#End Region

#Region "R1 Sum"

    ''' <summary>
    ''' Summary entry point that works like MMSupRL. "10" and "11" pick the year variant, and any
    ''' other XMLYEARRL value writes nothing. numberOfSlips is passed through as received.
    ''' </summary>
    Sub MMSumRL(xmlFilingObj As XmlFiling, summaryRow As DataRow, companyRow As DataRow, numberOfSlips As Integer)
        Select Case Common.Globals.XMLYEARRL
            Case "10" : MMSumRL10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11" : MMSumRL11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub

    ''' <summary>
    ''' Writes the summary T record: year, slip count, then an Employeur block with identification
    ''' and address. It ends the section and then adds the closing /Groupe01. Unlike the slip
    ''' methods, it does not test MagDataType, so every type gets this same layout.
    ''' </summary>
    Sub MMSumRL10(xmlFilingObj As XmlFiling, summaryRow As DataRow, companyRow As DataRow, numberOfSlips As Integer)
        ' Summary Section
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "R1Summary", "", summaryRow("R1SUM_ID"), -1)
        '<T>
        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")
        ' NbReleves is numberOfSlips exactly as the caller passed it. Nothing here counts or
        ' checks the slips.
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-1 slips")
        '<Employeur>
        xmlFilingObj.AddLine("", "", "", True, "Employeur", "", 0, "xxxxx", "")
        ' IDNoQ is split by position. The first 10 characters go to NoId and characters 13 to 16
        ' go to NoDossier, skipping 11 and 12, while TypeDossier is written as the fixed "RS". For
        ' "1234567890AB0001", NoId is "1234567890" and NoDossier is "0001". A null IDNoQ becomes
        ' "", so both are empty. A value shorter than 13 characters gives an empty NoDossier,
        ' because Mid returns "" when the start is past the end.
        xmlFilingObj.AddLine("R001", "COMPANY", "IDNOQ", True, "NoId", "N", 10, Left(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 10), "")
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS", "")
        xmlFilingObj.AddLine("R002", "COMPANY", "IDNOQ", True, "NoDossier", "N", 4, Mid(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 13, 4), "")
        ' NEQ, the two names and the address lines pass the company row values through without
        ' IfNull, unlike IDNoQ and Postal.
        xmlFilingObj.AddLine("R003", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow("NEQ"), "")
        xmlFilingObj.AddLine("R004", "COMPANY", "Name1", True, "Nom1", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("", "COMPANY", "Name2", False, "Nom2", "C", 30, companyRow("Name2"), "")
        '<Adresse>
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("R005", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow("Address1"), "")
        xmlFilingObj.AddLine("R006", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow("Address2"), "")
        xmlFilingObj.AddLine("R007", "COMPANY", "City", False, "Ville", "C", 30, companyRow("City"), "")
        ' The company province is written as stored, without the GetProvRLMM conversion the slips
        ' use.
        xmlFilingObj.AddLine("R008", "COMPANY", "Prov", False, "Province", "C", 20, companyRow("Prov"), "")
        ' Same postal treatment as the slip: nulls become "" and every space is dropped before the
        ' 6-character field.
        xmlFilingObj.AddLine("R009", "COMPANY", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""), "")
        '</Adresse>
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")
        '</Employeur>
        xmlFilingObj.AddLine("", "", "", True, "/Employeur", "", 0, "xxxxx", "")
        '</T>
        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx", "")

        ' EndSection runs before /Groupe01, so that closing line is written outside the R1Summary
        ' section, after the whole T record.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/Groupe01", "", 0, "xxxxx", "")
    End Sub

    ''' <summary>
    ''' Reached when XMLYEARRL is "11". It makes the same calls as MMSumRL10, including the
    ''' positional split of IDNoQ and the closing /Groupe01 after EndSection.
    ''' </summary>
    Sub MMSumRL11(xmlFilingObj As XmlFiling, summaryRow As DataRow, companyRow As DataRow, numberOfSlips As Integer)
        ' Summary Section
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "R1Summary", "", summaryRow("R1SUM_ID"), -1)
        '<T>
        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-1 slips")
        '<Employeur>
        xmlFilingObj.AddLine("", "", "", True, "Employeur", "", 0, "xxxxx", "")
        ' Same split as the year-10 summary: the first 10 characters of IDNoQ go to NoId, and
        ' characters 13 to 16 go to NoDossier.
        xmlFilingObj.AddLine("R001", "COMPANY", "IDNOQ", True, "NoId", "N", 10, Left(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 10), "")
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS", "")
        xmlFilingObj.AddLine("R002", "COMPANY", "IDNOQ", True, "NoDossier", "N", 4, Mid(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 13, 4), "")
        xmlFilingObj.AddLine("R003", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow("NEQ"), "")
        xmlFilingObj.AddLine("R004", "COMPANY", "Name1", True, "Nom1", "C", 30, companyRow("Name1"), "")
        xmlFilingObj.AddLine("", "COMPANY", "Name2", False, "Nom2", "C", 30, companyRow("Name2"), "")
        '<Adresse>
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("R005", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow("Address1"), "")
        xmlFilingObj.AddLine("R006", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow("Address2"), "")
        xmlFilingObj.AddLine("R007", "COMPANY", "City", False, "Ville", "C", 30, companyRow("City"), "")
        xmlFilingObj.AddLine("R008", "COMPANY", "Prov", False, "Province", "C", 20, companyRow("Prov"), "")
        xmlFilingObj.AddLine("R009", "COMPANY", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""), "")
        '</Adresse>
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")
        '</Employeur>
        xmlFilingObj.AddLine("", "", "", True, "/Employeur", "", 0, "xxxxx", "")
        '</T>
        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx", "")

        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/Groupe01", "", 0, "xxxxx", "")
    End Sub

#End Region

#Region "XmlImport"

    ''' <summary>
    ''' Handles one tag from a slip. It trims the element text, appends "[Column]," to
    ''' SqlColumnsSlip, and appends ConvertData's result plus "," to SqlValuesSlip. The two strings
    ''' grow in step, so the nth column pairs with the nth value, and both end in a comma after each
    ''' handled tag. It returns True when the tag was handled, and False with both strings untouched
    ''' otherwise. A tag seen twice appends its column twice.
    ''' </summary>
    Public Shared Function ImportSlipXml(MyImportXml As ImportXml, TagName As String, elementValue As String) As Boolean
        ' in SLIP section 
        Select Case TagName
            ' Tag names match the element names MMSupRL10 writes, but they are stored into the
            ' base columns rather than the "Use" columns the export reads.
            Case ("NoReleve")
                MyImportXml.SqlColumnsSlip += "[SerialMM],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SerialMM", Trim(elementValue)) & ","
            Case ("NoReleveDerniereTrans")
                MyImportXml.SqlColumnsSlip += "[SerialMMPrevious],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SerialMMPrevious", Trim(elementValue)) & ","

            Case ("Ligne2")
                MyImportXml.SqlColumnsSlip += "[Address2],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Address2", Trim(elementValue)) & ","

            Case ("Ville")
                MyImportXml.SqlColumnsSlip += "[City],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("City", Trim(elementValue)) & ","

            Case ("Province")
                MyImportXml.SqlColumnsSlip += "[Prov],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Prov", Trim(elementValue)) & ","

            Case ("CodePostal")
                MyImportXml.SqlColumnsSlip += "[Postal],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","

            Case ("AutreNoId")
                MyImportXml.SqlColumnsSlip += "[IDNoQ],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("IDNoQ", Trim(elementValue)) & ","

            ' Nom1 appends two pairs: LastName, and IsBusiness fixed at "1". This marks the slip
            ' as a business. NomFamille also fills LastName, so a slip holding both tags would
            ' list LastName twice.
            Case ("Nom1") ' if business
                MyImportXml.SqlColumnsSlip += "[LastName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","
                MyImportXml.SqlColumnsSlip += "[IsBusiness],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("IsBusiness", Trim("1")) & ","

            ' Nom2 fills only FirstName. The business flag comes solely from Nom1, so Nom2 without
            ' Nom1 leaves IsBusiness out.
            Case ("Nom2") ' if business
                MyImportXml.SqlColumnsSlip += "[FirstName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","

            ' NAS fills SIN. It appears only under Employe, so business slips import with no SIN
            ' column.
            Case ("NAS")
                MyImportXml.SqlColumnsSlip += "[SIN],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","

            Case ("Ligne1")
                MyImportXml.SqlColumnsSlip += "[Address1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Address1", Trim(elementValue)) & ","

            Case ("NomFamille")
                MyImportXml.SqlColumnsSlip += "[LastName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","

            Case ("Prenom")
                MyImportXml.SqlColumnsSlip += "[FirstName],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","

            Case ("Initiale")
                MyImportXml.SqlColumnsSlip += "[Initial],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Initial", Trim(elementValue)) & ","

            Case ("No")
                MyImportXml.SqlColumnsSlip += "[EmpNum],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("EmpNum", Trim(elementValue)) & ","

            ' Boxes A to W are stored into their base columns, for example IncomeR1 and QPP. The
            ' export reads IncomeR1Use and QPPUse for the same boxes.
            Case ("A_RevenuEmploi")
                MyImportXml.SqlColumnsSlip += "[IncomeR1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("IncomeR1", Trim(elementValue)) & ","

            Case ("B_CotisationRRQ")
                MyImportXml.SqlColumnsSlip += "[QPP],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("QPP", Trim(elementValue)) & ","

            Case ("C_CotisationAssEmploi")
                MyImportXml.SqlColumnsSlip += "[EI],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("EI", Trim(elementValue)) & ","

            Case ("D_CotisationRPA")
                MyImportXml.SqlColumnsSlip += "[RPPR1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RPPR1", Trim(elementValue)) & ","

            Case ("E_ImpotQue")
                MyImportXml.SqlColumnsSlip += "[TaxR1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("TaxR1", Trim(elementValue)) & ","

            Case ("F_CotisationSyndicale")
                MyImportXml.SqlColumnsSlip += "[UnionR1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("UnionR1", Trim(elementValue)) & ","

            Case ("G_SalaireAdmisRRQ")
                MyImportXml.SqlColumnsSlip += "[QPPEarn],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("QPPEarn", Trim(elementValue)) & ","

            Case ("H_CotisationRQAP")
                MyImportXml.SqlColumnsSlip += "[PPIP],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("PPIP", Trim(elementValue)) & ","

            Case ("I_SalaireAdmisRQAP")
                MyImportXml.SqlColumnsSlip += "[PPIPEarn],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("PPIPEarn", Trim(elementValue)) & ","

            Case ("J_RegimeAssMaladie")
                MyImportXml.SqlColumnsSlip += "[HealthR1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("HealthR1", Trim(elementValue)) & ","

            Case ("K_Voyage")
                MyImportXml.SqlColumnsSlip += "[TravelR1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("TravelR1", Trim(elementValue)) & ","

            Case ("L_AutreAvantage")
                MyImportXml.SqlColumnsSlip += "[OtherTBR1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("OtherTBR1", Trim(elementValue)) & ","

            Case ("M_Commission")
                MyImportXml.SqlColumnsSlip += "[Commissions],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Commissions", Trim(elementValue)) & ","

            Case ("N_DonBienfaisance")
                MyImportXml.SqlColumnsSlip += "[CharitableR1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("CharitableR1", Trim(elementValue)) & ","

            Case ("P_RegimeAssInterEntr")
                MyImportXml.SqlColumnsSlip += "[Insurance],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Insurance", Trim(elementValue)) & ","

            Case ("Q_SalaireDiffere")
                MyImportXml.SqlColumnsSlip += "[Deferred],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Deferred", Trim(elementValue)) & ","

            Case ("R_RevenuIndien")
                MyImportXml.SqlColumnsSlip += "[IndianInc],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("IndianInc", Trim(elementValue)) & ","

            Case ("S_PourboireRecu")
                MyImportXml.SqlColumnsSlip += "[Tips],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Tips", Trim(elementValue)) & ","

            Case ("T_PourboireAttribue")
                MyImportXml.SqlColumnsSlip += "[TipsAllocated],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("TipsAllocated", Trim(elementValue)) & ","

            Case ("U_RetraiteProgressive")
                MyImportXml.SqlColumnsSlip += "[PhasedRetire],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("PhasedRetire", Trim(elementValue)) & ","

            Case ("V_NourritureLogement")
                MyImportXml.SqlColumnsSlip += "[Housing],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Housing", Trim(elementValue)) & ","

            Case ("W_Vehicule")
                MyImportXml.SqlColumnsSlip += "[AutoR1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("AutoR1", Trim(elementValue)) & ","

            ' The export always sends CotisationRPC as 0, so an imported CPP comes back as
            ' whatever the file holds.
            Case ("CotisationRPC")
                MyImportXml.SqlColumnsSlip += "[CPP],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("CPP", Trim(elementValue)) & ","

            ' Only the inner tags of box O are stored here. The O_AutreRevenu wrapper itself
            ' matches no case and falls to the False branch.
            Case ("MontantCaseO")
                MyImportXml.SqlColumnsSlip += "[OtherInc],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("OtherInc", Trim(elementValue)) & ","

            Case ("SourceCaseO")
                MyImportXml.SqlColumnsSlip += "[CodeBoxOR1],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("CodeBoxOR1", Trim(elementValue)) & ","

            ' Annee fills TaxYear, the column YearFieldName gives for "SLIP".
            Case ("Annee")
                MyImportXml.SqlColumnsSlip += "[TaxYear],"
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("TaxYear", Trim(elementValue)) & ","


            ' Wrapper and structural elements such as R, A, D, Identification, Employe,
            ' RaisonSociale, Adresse and Montants end here. They return False and append nothing.
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Summary counterpart of ImportSlipXml. It returns False for a tag it does not match and True
    ''' after appending. It writes into the single SqlSummary string as an assignment followed by ",
    ''' ", rather than into separate column and value lists.
    ''' </summary>
    Public Shared Function ImportSumXml(MyImportXml As ImportXml, TagName As String, elementValue As String) As Boolean
        ' in SUMMARY section
        Select Case TagName
                ' Employer 
            Case ("[Tag]")
                MyImportXml.SqlSummary += "[FieldName]=" & MyImportXml.ConvertData("FieldName", Trim(elementValue)) & ", "


            Case Else
                Return False
        End Select
        Return True
    End Function

#End Region


End Class
