' Writes and reads the XML for R8 slips and their summary. GetPattern and YearFieldName answer
' lookups by form and field. MMSumRL and MMSupRL pick a year-specific writer from the shared
' XMLYEARRL value, and each writer pushes rows into an XmlFiling between XMLSlipLine.StartSection
' and EndSection. Every writer emits element openings, data fields and slash-prefixed closings in
' a fixed nested order, so the output stays balanced only while each opening call keeps its
' matching closing call. ImportSlipXml and ImportSumXml work the other way: they turn one parsed
' tag at a time into SQL column and value fragments on an ImportXml object.
Imports Common.Globals

''' <summary>
''' The class holds no fields of its own. Its state comes from the arguments, the imported globals
''' such as XMLYEARRL, and BTObjects.objUser.
''' </summary>
Public Class R8_Code
    ''' <summary>
    ''' Returns the name of the column that holds the year for a given form and form type. An empty
    ''' string means the pair has no year column here.
    ''' </summary>
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String


        ' Only SLIP and SUM get through the outer Select, and inside each one R8 is the only form
        ' listed. So YearFieldName("R8", "SUM") and YearFieldName("R8", "SLIP") both give "Year",
        ' while any other pair falls through to "".
        Select Case formType
            Case "SLIP"

                Select Case formName
                    Case "R8"
                        Return "Year"
                    Case Else
                        Return ""
                End Select


            Case "SUM"
                Select Case formName
                    Case "R8"
                        Return "Year"
                    Case Else
                        Return ""
                End Select
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' Maps a form and field to the name of the schema type its value must match. Both inputs are
    ''' compared upper-cased, and the result is "" when there is no entry.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim tmpPattern As String = ""
        ' The field is upper-cased here and again by UCase in the Select, and every case label is
        ' upper-case. So GetPattern("tuitionFees", "r8") matches "TUITIONFEES" and returns
        ' MRQ_decimal9Type.
        field = field.ToUpper
        Select Case UCase(formName)
            Case "R8"

                Select Case UCase(field)

                    ' NAME1 and NAME2 get different type names, as do ADDRESS1 and ADDRESS2. The
                    ' second line of each pair has its own pattern, so the pairs must not be
                    ' merged into one case.
                    Case "NAME1"
                        tmpPattern = "NameType"
                    Case "NAME2"
                        tmpPattern = "NameType_0"
                    Case "ADDRESS1"
                        tmpPattern = "char30Type"
                    Case "ADDRESS2"
                        tmpPattern = "char30Type_0"
                    Case "CITY"
                        tmpPattern = "char28Type_0"
                    Case "PROV"
                        tmpPattern = "provinceStateType_0"
                    Case "COUNTRY"
                        tmpPattern = "countryType_0"
                    Case "POSTAL"
                        tmpPattern = "pcType_0"

                    ' Labels such as "StudentNumber".ToUpper are worked out when the Select runs.
                    ' They keep the readable mixed-case column name while still comparing equal to
                    ' the upper-cased field.
                    Case "StudentNumber".ToUpper
                        tmpPattern = "MRQStudentNumberType"

                    Case "SIN"
                        tmpPattern = "sinType"

                    ' All three amount fields share one decimal pattern. A new amount column for
                    ' this form would need its own case here, or it would get "".
                    Case "AmountForStudies".ToUpper
                        tmpPattern = "MRQ_decimal9Type"
                    Case "TuitionFees".ToUpper
                        tmpPattern = "MRQ_decimal9Type"
                    Case "Donations".ToUpper
                        tmpPattern = "MRQ_decimal9Type"

                End Select

            ' Summary fields are keyed under R8SUM, not R8. Asking for Address1 under "R8" gives
            ' char30Type through the ADDRESS1 case, but asking for EducationalInstitutionCode
            ' under "R8" gives "".
            Case "R8SUM"
                Select Case UCase(field)
                    Case "EducationalInstitutionCode".ToUpper
                        tmpPattern = "char8Type"
                    Case "Name1".ToUpper
                        tmpPattern = "char30Type"
                    Case "Address1".ToUpper
                        tmpPattern = "char30Type"
                End Select

        End Select

        Return tmpPattern
    End Function

    ''' <summary>
    ''' Picks the summary writer from the global XMLYEARRL. Only "10" and "11" are matched; any
    ''' other value writes nothing to xmlFilingObj and opens no section.
    ''' </summary>
    Public Sub MMSumRL(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        Select Case XMLYEARRL
            Case "10"
                MMSumRL10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSumRL11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub

    Public Sub MMSumRL10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' Opens a section tagged R8Summary for the company, using the summary row's R8SUM_ID.
        ' Every AddLine up to EndSection belongs to that section. The slip-name and SIN arguments
        ' are empty because a summary has no single beneficiary.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), "", "R8Summary", "", summaryRow.Item("R8SUM_ID"), -1)

        ' Rows with empty code, table and column, length 0 and the "xxxxx" value only mark element
        ' boundaries. Here the T, EtablissementEnseignement and Adresse openings are closed
        ' further down in reverse order.
        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx", "") '2/4
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "") '3/4
        ' The slip count comes straight from the caller's numberOfSlips and goes into a 9-wide
        ' numeric field, so the caller must count slips before writing the summary.
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-2 slips") '3/4
        xmlFilingObj.AddLine("", "", "", True, "EtablissementEnseignement", "", 0, "xxxxx", "") '2/4

        ' Data rows pass a box code, the source table and column, the element name, a type letter
        ' (N, C or A), a maximum length and the value. The name fields and the institution code go
        ' through IfNull with an empty-string fallback and then Format.
        xmlFilingObj.AddLine("R110", "R8SUM", "EducationalInstitutionCode", True, "Code", "C", 8, Format(IfNull(summaryRow.Item("EducationalInstitutionCode"), ""), ""), "")
        xmlFilingObj.AddLine("R108", "COMPANY", "Name1", True, "Nom1", "C", 30, Format(IfNull(companyRow.Item("Name1"), ""), ""), "")
        xmlFilingObj.AddLine("R109", "COMPANY", "Name2", False, "Nom2", "C", 30, Format(IfNull(companyRow.Item("Name2"), ""), ""), "")
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "") '2/4
        ' The address lines, unlike the name fields, pass the company row item directly, without
        ' IfNull or Format.
        xmlFilingObj.AddLine("R103", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow.Item("Address1"), "")
        xmlFilingObj.AddLine("R104", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow.Item("Address2"), "")
        xmlFilingObj.AddLine("R105", "COMPANY", "City", False, "Ville", "C", 30, companyRow.Item("City"), "")
        ' GetProvRLMM gets both province and country, so the value written under Province depends
        ' on the pair rather than on Prov alone.
        xmlFilingObj.AddLine("R106", "COMPANY", "Prov", False, "Province", "C", 20, GetProvRLMM(companyRow.Item("Prov"), companyRow.Item("Country")), "")
        ' Spaces are removed before the value is written to the 6-wide postal field. For example,
        ' "A1A 1A1" becomes "A1A1A1".
        xmlFilingObj.AddLine("R107", "COMPANY", "Postal", False, "CodePostal", "C", 6, Replace(IfNull(companyRow.Item("Postal"), ""), " ", ""), "")
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "") '2/4
        xmlFilingObj.AddLine("", "", "", True, "/EtablissementEnseignement", "", 0, "xxxxx", "") '2/4
        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx", "") '2/4

        ' EndSection comes before the /Groupe08 closing, so that closing row is written outside
        ' the section bracket opened by StartSection.
        XMLSlipLine.EndSection()

        xmlFilingObj.AddLine("", "", "", True, "/Groupe08", "", 0, "xxxxx", "") '2/4
    End Sub

    ''' <summary>
    ''' Writes the same elements, in the same order and with the same arguments, as MMSumRL10. A
    ''' change to one year's layout has to be made separately in each.
    ''' </summary>
    Public Sub MMSumRL11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), "", "R8Summary", "", summaryRow.Item("R8SUM_ID"), -1)

        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx", "") '2/4
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "") '3/4
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-2 slips") '3/4
        xmlFilingObj.AddLine("", "", "", True, "EtablissementEnseignement", "", 0, "xxxxx", "") '2/4

        xmlFilingObj.AddLine("R110", "R8SUM", "EducationalInstitutionCode", True, "Code", "C", 8, Format(IfNull(summaryRow.Item("EducationalInstitutionCode"), ""), ""), "")
        xmlFilingObj.AddLine("R108", "COMPANY", "Name1", True, "Nom1", "C", 30, Format(IfNull(companyRow.Item("Name1"), ""), ""), "")
        xmlFilingObj.AddLine("R109", "COMPANY", "Name2", False, "Nom2", "C", 30, Format(IfNull(companyRow.Item("Name2"), ""), ""), "")
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "") '2/4
        xmlFilingObj.AddLine("R103", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow.Item("Address1"), "")
        xmlFilingObj.AddLine("R104", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow.Item("Address2"), "")
        xmlFilingObj.AddLine("R105", "COMPANY", "City", False, "Ville", "C", 30, companyRow.Item("City"), "")
        xmlFilingObj.AddLine("R106", "COMPANY", "Prov", False, "Province", "C", 20, GetProvRLMM(companyRow.Item("Prov"), companyRow.Item("Country")), "")
        xmlFilingObj.AddLine("R107", "COMPANY", "Postal", False, "CodePostal", "C", 6, Replace(IfNull(companyRow.Item("Postal"), ""), " ", ""), "")
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "") '2/4
        xmlFilingObj.AddLine("", "", "", True, "/EtablissementEnseignement", "", 0, "xxxxx", "") '2/4
        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx", "") '2/4

        XMLSlipLine.EndSection()

        xmlFilingObj.AddLine("", "", "", True, "/Groupe08", "", 0, "xxxxx", "") '2/4
    End Sub

    ''' <summary>
    ''' Chooses the slip writer from XMLYEARRL in the same way as MMSumRL. Values other than "10"
    ''' and "11" write nothing for the slip.
    ''' </summary>
    Public Sub MMSupRL(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        Select Case XMLYEARRL
            Case "10"
                MMSupRL10(xmlFilingObj, slipRow, companyRow)
            Case "11"
                MMSupRL11(xmlFilingObj, slipRow, companyRow)
        End Select
    End Sub

    Public Sub MMSupRL10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        ' Opens an R8Slip section keyed by the slip's R8_ID, carrying the company name and number,
        ' the printed beneficiary name and the SIN. A null SIN becomes "" through IfNull.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), slipRow.Item("Name1ToPrint"), "R8Slip", IfNull(slipRow.Item("SIN"), ""), slipRow.Item("R8_ID"), -1)

        ' The Like pattern "[6-7]" matches a single character 6 or 7. Those values take the short
        ' D branch, which writes only the year, serial number and student identity, with no
        ' address or amounts.
        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then  'Correction
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx", "") '0
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "") '6.2
            ' In this branch the serial number is tagged with box code L100. The R and A branch
            ' below tags the same SerialMM column as L102.
            xmlFilingObj.AddLine("L100", "R8", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "") '6.2
            xmlFilingObj.AddLine("", "", "", True, "Etudiant", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("L103", "R8", "sin", True, "NAS", "N", 9, slipRow.Item("sin"), "") '7.2
            xmlFilingObj.AddLine("L114", "R8", "StudentNumber", True, "CodePermanent", "C", 12, slipRow.Item("StudentNumber"), "") '7.2
            xmlFilingObj.AddLine("L110", "R8", "LastName", True, "NomFamille", "C", 30, slipRow.Item("LastName"), "Beneficiary last name") '7.2
            xmlFilingObj.AddLine("L111", "R8", "FirstName", True, "Prenom", "C", 30, slipRow.Item("FirstName"), "") '7.2

            xmlFilingObj.AddLine("", "", "", True, "/Etudiant", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx", "") '0
        Else
            ' Values 1 to 3 open an R element and values 4 to 5 open an A element. The shared body
            ' below then sits inside whichever one was opened.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then 'Complete Slip
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx", "") '0
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then 'ANNULATION SLIP
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx", "") '0
            End If
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "") '6.2
            xmlFilingObj.AddLine("L102", "R8", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "") '6.2
            xmlFilingObj.AddLine("", "", "", True, "Etudiant", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("L103", "R8", "sin", True, "NAS", "N", 9, slipRow.Item("sin"), "") '7.2
            xmlFilingObj.AddLine("L114", "R8", "StudentNumber", True, "CodePermanent", "C", 12, slipRow.Item("StudentNumber"), "") '7.2
            xmlFilingObj.AddLine("L110", "R8", "LastName", True, "NomFamille", "C", 30, slipRow.Item("LastName"), "Beneficiary last name") '7.2
            xmlFilingObj.AddLine("L111", "R8", "FirstName", True, "Prenom", "C", 30, slipRow.Item("FirstName"), "") '7.2
            ' Initiale is the only data row in the Etudiant block with no box code, table or
            ' column. It is optional, and its length of 1 holds a single character.
            xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow.Item("Initial"), "") '670
            xmlFilingObj.AddLine("", "", "", True, "/Etudiant", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("L105", "R8", "Address1", True, "Ligne1", "C", 30, slipRow.Item("Address1"), "") '7.2
            xmlFilingObj.AddLine("L106", "R8", "Address2", False, "Ligne2", "C", 30, slipRow.Item("Address2"), "") '7.2
            xmlFilingObj.AddLine("L107", "R8", "City", False, "Ville", "C", 30, slipRow.Item("City"), "") '7.2
            xmlFilingObj.AddLine("L108", "R8", "Prov", False, "Province", "C", 20, GetProvRLMM(slipRow.Item("Prov"), slipRow.Item("Country")), "") '7.2
            xmlFilingObj.AddLine("L109", "R8", "Postal", False, "CodePostal", "C", 6, Replace(IfNull(slipRow.Item("Postal"), ""), " ", ""), "") '7.2
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "") '6.2
            ' Montants wraps the three amounts. Each is type "A", 9 wide and optional, and is read
            ' from the slip row under the same names that GetPattern maps to MRQ_decimal9Type.
            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx", "") '6.2

            xmlFilingObj.AddLine("L116", "R8", "AmountForStudies", False, "A_EtudesPostSecondaires", "A", 9, slipRow.Item("AmountForStudies"), "") '7.2
            xmlFilingObj.AddLine("L117", "R8", "TuitionFees", False, "B_FraisScolarite", "A", 9, slipRow.Item("TuitionFees"), "") '7.2
            xmlFilingObj.AddLine("L118", "R8", "Donations", False, "C_Dons", "A", 9, slipRow.Item("Donations"), "") '7.2

            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx", "") '6.2
            ' This test repeats the opening test so that /R closes R and /A closes A. If one test
            ' changed without the other, the element would be left open or mismatched.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx", "") '0
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                ' Only the A form carries the serial number of the earlier slip, SerialMMPrevious.
                ' It is written last, just before /A.
                xmlFilingObj.AddLine("Number on the original RL-8 Slip", "R8", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, slipRow.Item("SerialMMPrevious"), "")
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx", "") '0
            End If
        End If

        XMLSlipLine.EndSection()
    End Sub

    ''' <summary>
    ''' Produces the same R, A and D layouts as MMSupRL10, line for line, under the same value
    ''' tests.
    ''' </summary>
    Public Sub MMSupRL11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), slipRow.Item("Name1ToPrint"), "R8Slip", IfNull(slipRow.Item("SIN"), ""), slipRow.Item("R8_ID"), -1)

        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then  'Correction
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx", "") '0
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "") '6.2
            xmlFilingObj.AddLine("L100", "R8", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "") '6.2
            xmlFilingObj.AddLine("", "", "", True, "Etudiant", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("L103", "R8", "sin", True, "NAS", "N", 9, slipRow.Item("sin"), "") '7.2
            xmlFilingObj.AddLine("L114", "R8", "StudentNumber", True, "CodePermanent", "C", 12, slipRow.Item("StudentNumber"), "") '7.2
            xmlFilingObj.AddLine("L110", "R8", "LastName", True, "NomFamille", "C", 30, slipRow.Item("LastName"), "Beneficiary last name") '7.2
            xmlFilingObj.AddLine("L111", "R8", "FirstName", True, "Prenom", "C", 30, slipRow.Item("FirstName"), "") '7.2

            xmlFilingObj.AddLine("", "", "", True, "/Etudiant", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx", "") '0
        Else
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then 'Complete Slip
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx", "") '0
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then 'ANNULATION SLIP
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx", "") '0
            End If
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "") '6.2
            xmlFilingObj.AddLine("L102", "R8", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "") '6.2
            xmlFilingObj.AddLine("", "", "", True, "Etudiant", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("L103", "R8", "sin", True, "NAS", "N", 9, slipRow.Item("sin"), "") '7.2
            xmlFilingObj.AddLine("L114", "R8", "StudentNumber", True, "CodePermanent", "C", 12, slipRow.Item("StudentNumber"), "") '7.2
            xmlFilingObj.AddLine("L110", "R8", "LastName", True, "NomFamille", "C", 30, slipRow.Item("LastName"), "Beneficiary last name") '7.2
            xmlFilingObj.AddLine("L111", "R8", "FirstName", True, "Prenom", "C", 30, slipRow.Item("FirstName"), "") '7.2
            xmlFilingObj.AddLine("", "", "", False, "Initiale", "C", 1, slipRow.Item("Initial"), "") '670
            xmlFilingObj.AddLine("", "", "", True, "/Etudiant", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("L105", "R8", "Address1", True, "Ligne1", "C", 30, slipRow.Item("Address1"), "") '7.2
            xmlFilingObj.AddLine("L106", "R8", "Address2", False, "Ligne2", "C", 30, slipRow.Item("Address2"), "") '7.2
            xmlFilingObj.AddLine("L107", "R8", "City", False, "Ville", "C", 30, slipRow.Item("City"), "") '7.2
            xmlFilingObj.AddLine("L108", "R8", "Prov", False, "Province", "C", 20, GetProvRLMM(slipRow.Item("Prov"), slipRow.Item("Country")), "") '7.2
            xmlFilingObj.AddLine("L109", "R8", "Postal", False, "CodePostal", "C", 6, Replace(IfNull(slipRow.Item("Postal"), ""), " ", ""), "") '7.2
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "") '6.2
            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx", "") '6.2

            xmlFilingObj.AddLine("L116", "R8", "AmountForStudies", False, "A_EtudesPostSecondaires", "A", 9, slipRow.Item("AmountForStudies"), "") '7.2
            xmlFilingObj.AddLine("L117", "R8", "TuitionFees", False, "B_FraisScolarite", "A", 9, slipRow.Item("TuitionFees"), "") '7.2
            xmlFilingObj.AddLine("L118", "R8", "Donations", False, "C_Dons", "A", 9, slipRow.Item("Donations"), "") '7.2

            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx", "") '6.2
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx", "") '0
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("Number on the original RL-8 Slip", "R8", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, slipRow.Item("SerialMMPrevious"), "")
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx", "") '0
            End If
        End If

        XMLSlipLine.EndSection()
    End Sub

    ''' <summary>
    ''' Takes one parsed tag and its text. For a known tag it appends the matching bracketed column
    ''' name to SqlColumnsSlip and the converted value to SqlValuesSlip, and returns True. It
    ''' returns False for any tag it does not handle.
    ''' </summary>
    Public Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Select Case TagName
            Case "NoReleve"
                MyImportXml.SqlColumnsSlip &= "[SerialMM],"
                ' The column and value are appended as a pair, each followed by a comma, so both
                ' lists keep the same count and order. For example, tag Initiale with " B " adds
                ' "[Initial]," and ConvertData("Initial", "B") & ",".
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
            ' AutreNoId counts only inside the Beneficiaire section. Under any other SectionLabel
            ' nothing is appended, yet the function still returns True, so the tag is treated as
            ' handled.
            Case "AutreNoId"
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[CompanyNumber],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("CompanyNumber", Trim(elementValue)) & ","
                End If
            Case "Nom1"
                ' The same Nom1 tag fills Name1 under Beneficiaire and Name2 under
                ' SecondTitulaire. Under any other label it is dropped while still counting as
                ' handled.
                If MyImportXml.SectionLabel = "Beneficiaire" Then
                    MyImportXml.SqlColumnsSlip &= "[Name1],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name1", Trim(elementValue)) & ","
                ElseIf MyImportXml.SectionLabel = "SecondTitulaire" Then
                    MyImportXml.SqlColumnsSlip &= "[Name2],"
                    MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name2", Trim(elementValue)) & ","
                End If
            ' Nom2 writes to Name2 whatever the section. A SecondTitulaire Nom1 and a Nom2 in the
            ' same slip would both add a [Name2] column.
            Case "Nom2"
                MyImportXml.SqlColumnsSlip &= "[Name2],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Name2", Trim(elementValue)) & ","
            Case "NAS"
                MyImportXml.SqlColumnsSlip &= "[SIN],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("SIN", Trim(elementValue)) & ","
            Case "Ligne1"
                MyImportXml.SqlColumnsSlip &= "[Address1],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Address1", Trim(elementValue)) & ","
            Case "CodePermanent"
                MyImportXml.SqlColumnsSlip &= "[StudentNumber],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("StudentNumber", Trim(elementValue)) & ","
            Case "NomFamille"
                MyImportXml.SqlColumnsSlip &= "[LastName],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","
            Case "Prenom"
                MyImportXml.SqlColumnsSlip &= "[FirstName],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","
            Case "Initiale"
                MyImportXml.SqlColumnsSlip &= "[Initial],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Initial", Trim(elementValue)) & ","

            Case "A_EtudesPostSecondaires"
                MyImportXml.SqlColumnsSlip &= "[AmountForStudies],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("AmountForStudies", Trim(elementValue)) & ","
            Case "B_FraisScolarite"
                MyImportXml.SqlColumnsSlip &= "[TuitionFees],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("TuitionFees", Trim(elementValue)) & ","
            Case "C_Dons"
                MyImportXml.SqlColumnsSlip &= "[Donations],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Donations", Trim(elementValue)) & ","

            ' Annee is read into the Year column, the name YearFieldName returns for R8.
            Case "Annee"
                MyImportXml.SqlColumnsSlip &= "[Year],"
                MyImportXml.SqlValuesSlip &= MyImportXml.ConvertData("Year", Trim(elementValue)) & ","
            Case Else
                Return False
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Handles summary tags by appending to SqlSummary a "[Column]=value, " fragment, which is an
    ''' assignment rather than a column and value list. Only Code is recognized, mapped to
    ''' EducationalInstitutionCode; every other tag returns False.
    ''' </summary>
    Public Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        Dim sSQL, sValueSQL As String
        Select Case TagName
            Case "Code"
                sSQL = "[EducationalInstitutionCode]"
                sValueSQL = MyImportXml.ConvertData("EducationalInstitutionCode", Trim(elementValue)) & ", "

                ' Each fragment ends with a comma and a space, so several calls build a list of
                ' assignments joined by ", " that still ends with a trailing separator.
                MyImportXml.SqlSummary &= sSQL & "=" & sValueSQL
            Case Else
                Return False
        End Select

        Return True

    End Function

End Class
