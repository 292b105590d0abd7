''' <summary>
''' Gives field patterns, writes XML lines for RL-15 slips and their summary through
''' XmlFiling.AddLine in document order, and maps imported tags one at a time into ImportXml's SQL
''' fragments.
''' </summary>
Public Class R15_Code


    ' **********************************************************************************************************
    ' Function to handle variables that change through the years.
    ' Retuns the year field name to use in reports
    ' **********************************************************************************************************
    Public Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String

        ' Assigning "" to the function name is the whole body, so the result is the empty string
        ' for every formName and formType. Neither argument is read, so a caller gets no
        ' year-specific field name back whichever year is active.
        YearFieldName = ""

    End Function

    ' **********************************************************************************************************
    ' Function to return the field type name for a designated Xml tag, based on form name
    ' Return the type field name, to get regexpression patter from typedt
    ' **********************************************************************************************************
    Function GetPattern(ByVal field As String, ByVal formName As String) As String

        ' Stays "" unless a case below assigns it. An unknown formName, an unknown field, or a
        ' field listed only under the other form all return the empty string. For example
        ' GetPattern("BOX70", "R15") gives "", because BOX70 is listed only under R15SUM.
        Dim result As String = ""

        ' Reassigning the ByVal parameter changes only the local copy. A field of Nothing throws
        ' NullReferenceException here, before any matching. A formName of Nothing matches no case
        ' below, because VB compares a Nothing string as if it were empty.
        field = field.ToUpper ' Force all fields to uppercase
        ' Form matching ignores case, so "r15" and "R15" choose the same list, and "R15Sum"
        ' reaches the R15SUM list. Any other form name falls through every case, and the function
        ' returns "".
        Select Case UCase(formName)

            Case "R15"

                ' Example: field "box6a" has already been uppercased to "BOX6A", so it lands in
                ' the decimal13 group below and returns "MRQ_decimal13Type". A field such as "BOX
                ' 6A" with a space matches nothing and returns "".
                Select Case UCase(field)
                    ' LASTNAME and FIRSTNAME share one pattern name. STREET alone uses the
                    ' 24-character name without the _0 suffix, although the slip export writes the
                    ' joined address line with a width of 30.
                    Case "LASTNAME"
                        result = "char30Type_0"                 ' Lower case for any character
                    Case "FIRSTNAME"
                        result = "char30Type_0"                 ' Lower case for any character
                    Case "STREET"
                        result = "char24Type"                 ' Lower case for any character
                    Case "PROV"
                        result = "provinceStateType_0"              'Alphabetic 2 characters Upper case
                    Case "COUNTRY"
                        result = "countryType_0"                 'Alphabetic 4 characters Upper case
                    Case "POSTAL"
                        result = "pcType_0"                        'Alphabetic(1) Numeric(1) Alphabetic(1) Space Numeric(1) Alphabetic(1) Numeric(1)
                    ' PARTNERID gets one 16-character pattern. The export writes the same column
                    ' as NAS with width 9 for a person, and as AutreNoId or NoReference with width
                    ' 16.
                    Case "PARTNERID"
                        result = "char16Type_0"                  'Any character
                    ' RECTYPE maps to a single pattern name whether the slip is written as a
                    ' person (RecType 1) or as a company block (RecType 3 or 4).
                    Case "RECTYPE"
                        result = "MRQ_Indicateur1-3-4Type"                     'nmtoken

                    ' Only BOX1 to BOX4, BOX10 and BOX12 get the signed pattern. Every other
                    ' amount box in the next case gets the decimal13 name, so a negative value is
                    ' expected only in these six.
                    Case "BOX1", "BOX2", "BOX3",
                         "BOX4", "BOX10", "BOX12"
                        result = "MRQ_SignedDecimal9Type"                'SignedDecimal maximum 9 export format +999999999

                    ' This list has to stay in step with the amount boxes the slip export writes.
                    ' A box written by MMSupRL10 or MMSupRL11 but missing here gets "" from this
                    ' function.
                    Case "BOX5", "BOX6A", "BOX6B",
                         "BOX7", "BOX8", "BOX9",
                         "BOX11", "BOX13", "BOX14",
                         "BOX15A", "BOX15B", "BOX16",
                         "BOX17", "BOX18", "BOX19",
                         "BOX20", "BOX21A", "BOX21B",
                         "BOX24A", "BOX24B", "BOX24C",
                         "BOX26", "BOX27", "BOX28",
                         "BOX29", "BOX30", "BOX31",
                         "BOX32", "BOX33", "BOX34",
                         "BOX35_28", "BOX35_29", "BOX35_30",
                         "BOX35_32", "BOX35_33", "BOX35_34",
                         "BOX43", "BOX44", "BOX45",
                         "BOX51", "BOX52", "BOX53",
                         "BOX54", "BOX55",
                         "BOX60", "BOX61", "BOX62",
                         "BOX63", "BOX64", "BOX65",
                         "BOX66_60", "BOX66_61", "BOX66_62",
                         "BOX66_63", "BOX66_64", "BOX71"
                        result = "MRQ_decimal13Type"                'decimal13Type
                    ' BOX50 gets an integer pattern, while the export writes it with type "C" from
                    ' the default ToString of its value, not as an amount.
                    Case "BOX50"
                        result = "Int9Type_NoWarnings"                    'Integer
                    ' PARTNERSSHARE and BOX74 share "decimal0-99.9999". This fits the "00.0000"
                    ' format the export applies to both, where 12.5 is written as "12.5000".
                    Case "PARTNERSSHARE"
                        result = "decimal0-99.9999"                         'decimal integer between 0 and 99.9999. 
                    Case "UNITSOWNED"
                        result = "Int9Type_0"                    'Positive integer/Integer
                    ' MEMBERCODE is one character wide in the export (C40_GenreAssocie), and its
                    ' pattern name here allows the values 0 to 2.
                    Case "MEMBERCODE"
                        result = "indicator0-2Type"                   'Integer
                    ' BOX42 has its own 0 to 100 pattern. The export writes that slot (C42) from
                    ' the summary row's PercentageQuebec with the "000.000000" format, where 100
                    ' becomes "100.000000".
                    Case "BOX42"
                        result = "decimal0-100"
                    Case "BOX74"
                        result = "decimal0-99.9999"                     'same as partnershare
                    ' BOX75 and BOX76 match this case but assign nothing, so result keeps its
                    ' initial "" and they return exactly what an unlisted field would.
                    Case "BOX75", "BOX76"
                End Select

            ' These are the summary-row fields. Because formName was uppercased, "R15Sum" and
            ' "r15sum" both reach this list.
            Case "R15SUM"
                Select Case UCase(field)
                    Case "TAXSHELTERID"                         'Alphanumeric Uppercase Positive integer or NDDDDDDDD
                        result = "MRQ_TaxShelterId"
                    ' BUSINESSCODE maps to a name specific to this form. The export writes it as
                    ' C38_GenreActivite with width 3 from the summary row.
                    Case "BUSINESSCODE"
                        result = "R15_BUSINESSCODE"                              ' Integer and leading 0
                    Case "PARTNERSHIPCODE"
                        result = "MRQ_Indicateur0-1Type"                'nmtoken
                    ' BOX70, BOX72 and BOX73 are patterned under R15SUM. This matches the export,
                    ' which tags them with the R15SUM table even though their values are read from
                    ' the slip row.
                    Case "BOX70"
                        result = "R15_TAXCREDITCODE_0"
                    Case "BOX72"
                        result = "R15_REGIONCODE_0"                  'nmtoken 
                    Case "BOX73"
                        result = "R15_EXPENSECODE_0"                 'nmtoken
                End Select

        End Select

        ' Single exit point, so every path returns either "" or one of the names assigned above.
        ' Nothing is validated against the value itself here.
        Return result

    End Function

    ''' <summary>
    ''' Dispatches on Common.Globals.XMLYEARRL. Any value other than "10" or "11" writes no summary.
    ''' </summary>
    Sub MMSumRL(ByVal xmlFilingObj As XmlFiling,
                ByVal summaryRow As DataRow,
                ByVal companyRow As DataRow,
                ByVal numberOfSlips As Integer)
        ' The comparison is on strings, so "10" and "11" must match exactly. A value such as "010"
        ' or " 10" selects neither method, the summary is skipped, and no /Groupe15 line is
        ' written either.
        Select Case Common.Globals.XMLYEARRL

            Case "10"
                ' numberOfSlips and both rows pass through unchanged, and the chosen method writes
                ' its lines in document order through xmlFilingObj.
                MMSumRL10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case "11"
                MMSumRL11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select

    End Sub
    ''' <summary>
    ''' Writes the summary T element for the company, then closes Groupe15. The closing /Groupe15
    ''' comes after EndSection, outside this summary's section, and has to stay the last line.
    ''' </summary>
    Sub MMSumRL10(ByVal xmlFilingObj As XmlFiling,
               ByVal summaryRow As DataRow,
               ByVal companyRow As DataRow,
               ByVal numberOfSlips As Integer)

        ' Opens the summary's section before any AddLine, and the EndSection further down closes
        ' it. The third and fifth arguments are empty here. The slip methods put the partner's
        ' name to print and PartnerId in those places, and the summary is keyed by R15SUM_ID
        ' instead.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), "", "R15Summary", "", summaryRow.Item("R15SUM_ID"), -1)

        ' Container elements are added with value "xxxxx" and width 0. Each opening tag has a
        ' matching "/" tag further down, so the order of these calls is the nesting of the output.
        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx", "")             'start of summary section
        ' The year written is the literal "2012" whatever XMLYEARRL holds, so the "10" and "11"
        ' paths both label the summary with the same year.
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")
        ' numberOfSlips is written as the caller passed it. This method neither counts slips nor
        ' compares the figure with the slips written, so the caller must pass the number actually
        ' sent through MMSupRL.
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-15 slips")

        ' Societe holds the company identity and address. It must be closed with /Societe before
        ' DateClotureExercice, which sits directly under T.
        xmlFilingObj.AddLine("", "", "", True, "Societe", "", 0, "xxxxx", "")
        ' NoId takes characters 1 to 10 of IDNoQ and NoDossier takes characters 13 to 16, so
        ' characters 11 and 12 are written nowhere. An IDNoQ shorter than 13 characters gives an
        ' empty NoDossier, since Mid past the end returns "".
        xmlFilingObj.AddLine("R100", "COMPANY", "IDNOQ", True, "NoId", "N", 10, Left(Common.Globals.IfNull(companyRow.Item("IDNoQ"), ""), 10), "")
        ' TypeDossier is the fixed text "SP" for every company. No column is read for it, so
        ' changing it means editing this literal in both summary methods.
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "SP", "")
        ' Example: with IDNoQ "ABCDEFGHIJKLMNOP", NoId above gets "ABCDEFGHIJ", "KL" is skipped,
        ' and NoDossier gets "MNOP".
        xmlFilingObj.AddLine("R101", "COMPANY", "IDNoQ", True, "NoDossier", "N", 4, Mid(Common.Globals.IfNull(companyRow.Item("IDNoQ"), ""), 13, 4), "")
        ' NEQ, Name1, Name2, Address1, Address2 and City are passed as raw row values, without the
        ' IfNull wrapper used for IDNoQ and Postal. Any null handling for them therefore happens
        ' inside AddLine, not here.
        xmlFilingObj.AddLine("R102", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow.Item("NEQ"), "")
        xmlFilingObj.AddLine("", "COMPANY", "Name1", True, "Nom1", "C", 30, companyRow.Item("Name1"), "")
        xmlFilingObj.AddLine("", "COMPANY", "Name2", False, "Nom2", "C", 30, companyRow.Item("Name2"), "")
        ' Adresse nests inside Societe, so /Adresse has to be written before /Societe. Swapping
        ' the two closing lines would cross the elements.
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("R103", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow.Item("Address1"), "")
        xmlFilingObj.AddLine("", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow.Item("Address2"), "")
        xmlFilingObj.AddLine("", "COMPANY", "City", False, "Ville", "C", 30, companyRow.Item("City"), "")
        ' Province is not the raw Prov column. GetProvRLMM receives both Prov and Country, and its
        ' result is written with width 20.
        xmlFilingObj.AddLine("", "COMPANY", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(companyRow.Item("Prov"), companyRow.Item("Country")), "")
        ' Spaces are removed so that a postal code such as "A1A 1A1" fits the 6-character field as
        ' "A1A1A1".
        xmlFilingObj.AddLine("", "COMPANY", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow.Item("Postal"), ""), " ", ""), "")
        ' Closing order is the reverse of opening order: Adresse, then Societe, then T. Each
        ' container line has exactly one matching "/" line in this method.
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/Societe", "", 0, "xxxxx", "")
        ' YearEnd is written as yyyyMMdd only when it passes the IfNotDate check and is not
        ' 1900-01-01. Otherwise the placeholder "DDDDDDDD" is written in its place.
        If Common.Globals.IfNotDate(summaryRow.Item("YearEnd"), "X") <> "X" Then
            ' This test runs only after the value has passed IfNotDate, so the comparison with the
            ' date literal is made on a date value. A YearEnd of 1900-01-01 is treated the same as
            ' no year end.
            If summaryRow.Item("YearEnd") <> #1/1/1900# Then
                ' Example: a YearEnd of 31 December 2011 is written as "20111231", which fills the
                ' 8-character width exactly.
                xmlFilingObj.AddLine("R104", "R15SUM", "YearEnd", True, "DateClotureExercice", "C", 8, Format(summaryRow.Item("YearEnd"), "yyyyMMdd"), "")
            Else
                ' Same tag, table, column and width as the line above, with the placeholder text
                ' instead. DateClotureExercice is therefore written on every path, whatever
                ' YearEnd holds.
                xmlFilingObj.AddLine("R104", "R15SUM", "YearEnd", True, "DateClotureExercice", "C", 8, "DDDDDDDD", "")
            End If
        Else
            ' Reached when IfNotDate returns its "X" default. The output is then identical to the
            ' 1900-01-01 case.
            xmlFilingObj.AddLine("R104", "R15SUM", "YearEnd", True, "DateClotureExercice", "C", 8, "DDDDDDDD", "")
        End If

        ' Closes T after DateClotureExercice. It must come before EndSection so that the whole T
        ' element belongs to the summary section.
        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx", "") 'end of summary section

        XMLSlipLine.EndSection()

        ' This class writes no opening Groupe15, only this closing tag. MMSumRL therefore has to
        ' run after the last MMSupRL call of the group.
        xmlFilingObj.AddLine("", "", "", True, "/Groupe15", "", 0, "xxxxx", "")


    End Sub

    ''' <summary>
    ''' Writes exactly the lines MMSumRL10 writes, so the two must be changed together.
    ''' </summary>
    Sub MMSumRL11(ByVal xmlFilingObj As XmlFiling,
                  ByVal summaryRow As DataRow,
                  ByVal companyRow As DataRow,
                  ByVal numberOfSlips As Integer)

        ' Same section arguments as MMSumRL10. The summary section is identified by R15SUM_ID from
        ' summaryRow, with company name and number from companyRow.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), "", "R15Summary", "", summaryRow.Item("R15SUM_ID"), -1)

        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx", "")             'start of summary section
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012", "")
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-15 slips")

        xmlFilingObj.AddLine("", "", "", True, "Societe", "", 0, "xxxxx", "")
        ' Left returns the whole string when it is shorter than 10 characters, so an IDNoQ of
        ' "12345" gives NoId "12345", and an empty or null IDNoQ gives "".
        xmlFilingObj.AddLine("R100", "COMPANY", "IDNOQ", True, "NoId", "N", 10, Left(Common.Globals.IfNull(companyRow.Item("IDNoQ"), ""), 10), "")
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "SP", "")
        ' Mid starts at character 13 and takes at most 4 characters, so an IDNoQ of exactly 14
        ' characters gives a NoDossier of only its characters 13 and 14.
        xmlFilingObj.AddLine("R101", "COMPANY", "IDNoQ", True, "NoDossier", "N", 4, Mid(Common.Globals.IfNull(companyRow.Item("IDNoQ"), ""), 13, 4), "")
        xmlFilingObj.AddLine("R102", "COMPANY", "NEQ", False, "NEQ", "N", 10, companyRow.Item("NEQ"), "")
        xmlFilingObj.AddLine("", "COMPANY", "Name1", True, "Nom1", "C", 30, companyRow.Item("Name1"), "")
        xmlFilingObj.AddLine("", "COMPANY", "Name2", False, "Nom2", "C", 30, companyRow.Item("Name2"), "")
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("R103", "COMPANY", "Address1", True, "Ligne1", "C", 30, companyRow.Item("Address1"), "")
        xmlFilingObj.AddLine("", "COMPANY", "Address2", False, "Ligne2", "C", 30, companyRow.Item("Address2"), "")
        xmlFilingObj.AddLine("", "COMPANY", "City", False, "Ville", "C", 30, companyRow.Item("City"), "")
        xmlFilingObj.AddLine("", "COMPANY", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(companyRow.Item("Prov"), companyRow.Item("Country")), "")
        ' Replace removes every space, not only the middle one, so " A1A 1A1 " becomes "A1A1A1"
        ' before it reaches the 6-character field.
        xmlFilingObj.AddLine("", "COMPANY", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow.Item("Postal"), ""), " ", ""), "")
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")
        xmlFilingObj.AddLine("", "", "", True, "/Societe", "", 0, "xxxxx", "")
        ' The IfNotDate test must stay outside. It keeps a value that is not a date from reaching
        ' the date comparison on the next line.
        If Common.Globals.IfNotDate(summaryRow.Item("YearEnd"), "X") <> "X" Then
            If summaryRow.Item("YearEnd") <> #1/1/1900# Then
                xmlFilingObj.AddLine("R104", "R15SUM", "YearEnd", True, "DateClotureExercice", "C", 8, Format(summaryRow.Item("YearEnd"), "yyyyMMdd"), "")
            Else
                xmlFilingObj.AddLine("R104", "R15SUM", "YearEnd", True, "DateClotureExercice", "C", 8, "DDDDDDDD", "")
            End If
        Else
            xmlFilingObj.AddLine("R104", "R15SUM", "YearEnd", True, "DateClotureExercice", "C", 8, "DDDDDDDD", "")
        End If

        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx", "") 'end of summary section

        XMLSlipLine.EndSection()

        xmlFilingObj.AddLine("", "", "", True, "/Groupe15", "", 0, "xxxxx", "")

    End Sub


    ''' <summary>
    ''' Any XMLYEARRL other than "10" or "11" writes no slip.
    ''' </summary>
    Sub MMSupRL(ByVal xmlFilingObj As XmlFiling,
                ByVal slipRow As DataRow,
                 ByVal summaryRow As DataRow,
                ByVal companyRow As DataRow)
        ' Each call writes exactly one slip, so the caller invokes this once per slip row. The two
        ' year methods are chosen by the same XMLYEARRL test as MMSumRL.
        Select Case Common.Globals.XMLYEARRL

            Case "10"
                MMSupRL10(xmlFilingObj, slipRow, summaryRow, companyRow)
            Case "11"
                MMSupRL11(xmlFilingObj, slipRow, summaryRow, companyRow)
        End Select

    End Sub
    ''' <summary>
    ''' Writes one slip for XMLYEARRL "10". _MagDataTypeRL picks the element. 6 or 7 gives a D
    ''' element holding only the year, the serial number and the partner identity. 1 to 3 gives R. 4
    ''' or 5 gives A, which also carries NoReleveDerniereTrans. Each Like pattern tests exactly one
    ''' character, so "" or "12" matches none of them.
    ''' </summary>
    Sub MMSupRL10(ByVal xmlFilingObj As XmlFiling,
                  ByVal slipRow As DataRow,
                  ByVal summaryRow As DataRow,
                  ByVal companyRow As DataRow)

        ' StartSection and EndSection bracket every line of this slip on both branches. EndSection
        ' has to stay after the last AddLine.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), slipRow.Item("Name1ToPrint"), "R15Slip", slipRow.Item("PartnerId"), slipRow.Item("R15_ID"), -1)

        ' sType drives the Personne or RaisonSociale choice on both branches. A DBNull RecType
        ' throws InvalidCastException on this assignment, after StartSection has run but before
        ' any AddLine.
        Dim sType As String = slipRow.Item("RecType")

        ' _MagDataTypeRL is read from the current user object, not from the slip, so every slip in
        ' one run gets the same element kind. The D branch writes no address, no amounts and no
        ' Genre tag.
        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then

            ' D opens a slip that carries only identity: year, serial number and partner. It
            ' closes with /D before EndSection.
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "R15", "", True, "Annee", "N", 4, "2012", "")
            ' SerialMM is written unchanged with width 9. In a D element it is the only slip
            ' identifier, and import reads it back from NoReleve into SerialMM.
            xmlFilingObj.AddLine("", "R15", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "")

            xmlFilingObj.AddLine("", "", "", True, "Associe", "", 0, "xxxxx", "")

            ' Like "[1]" and Like "[34]" each match exactly one character. RecType 1 writes a
            ' Personne block with a 9-character NAS and a required first name. RecType 3 or 4
            ' writes RaisonSociale, where AutreNoId (16 characters) and Nom2 are optional. Any
            ' other RecType writes neither block.
            If sType Like "[1]" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                ' PartnerId is the same column that fills AutreNoId for RecType 3 or 4, but here
                ' it goes out with width 9 and is passed True.
                xmlFilingObj.AddLine("S161", "R15", "PartnerId", True, "NAS", "C", 9, slipRow.Item("PartnerId"), "")
                xmlFilingObj.AddLine("S151", "R15", "LastName", True, "NomFamille", "C", 30, slipRow.Item("LastName"), "")
                xmlFilingObj.AddLine("S152", "R15", "FirstName", True, "Prenom", "C", 30, slipRow.Item("FirstName"), "")
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
            ElseIf sType Like "[34]" Then
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                ' AutreNoId and Nom2 pass False, where NAS and Prenom in the Personne block pass
                ' True. The company block is the only place PartnerId is written with width 16
                ' outside NoReference.
                xmlFilingObj.AddLine("S161", "R15", "PartnerId", False, "AutreNoId", "C", 16, slipRow.Item("PartnerId"), "")
                xmlFilingObj.AddLine("S151", "R15", "LastName", True, "Nom1", "C", 30, slipRow.Item("LastName"), "")
                xmlFilingObj.AddLine("S152", "R15", "FirstName", False, "Nom2", "C", 30, slipRow.Item("FirstName"), "")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            ' /Associe must close before /D because Associe is nested inside it. The D element
            ' ends here with no Montants.
            xmlFilingObj.AddLine("", "", "", True, "/Associe", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx", "")

        Else

            ' When _MagDataTypeRL is outside 1 to 7, the slip body is written without an enclosing
            ' R or A element.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                ' R is opened for _MagDataTypeRL 1, 2 or 3. Its closing /R is written at the end
                ' of this branch under the same Like test, so the two tests must stay identical.
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx", "")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                ' A is opened for 4 or 5. Its closing path also writes NoReleveDerniereTrans, so A
                ' carries one more field than R.
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx", "")
            End If

            ' Annee and NoReleve open every R or A slip, exactly as in the D branch. The year is
            ' again the literal "2012".
            xmlFilingObj.AddLine("", "R15", "", True, "Annee", "N", 4, "2012", "")
            xmlFilingObj.AddLine("", "R15", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "")

            xmlFilingObj.AddLine("", "", "", True, "Associe", "", 0, "xxxxx", "")
            ' Genre carries RecType with width 1, right after Associe opens. Import ignores this
            ' tag and reads RecType from C41_GenreContribuable further down.
            xmlFilingObj.AddLine("S218", "R15", "RecType", True, "Genre", "C", 1, slipRow.Item("RecType"), "")

            ' Same identity blocks as in the D branch. Here they are preceded by Genre and
            ' followed by the address, which the D element never has.
            If sType Like "[1]" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S161", "R15", "PartnerId", True, "NAS", "C", 9, slipRow.Item("PartnerId"), "")
                xmlFilingObj.AddLine("S151", "R15", "LastName", True, "NomFamille", "C", 30, slipRow.Item("LastName"), "")
                xmlFilingObj.AddLine("S152", "R15", "FirstName", True, "Prenom", "C", 30, slipRow.Item("FirstName"), "")
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
            ElseIf sType Like "[34]" Then
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S161", "R15", "PartnerId", False, "AutreNoId", "C", 16, slipRow.Item("PartnerId"), "")
                xmlFilingObj.AddLine("S151", "R15", "LastName", True, "Nom1", "C", 30, slipRow.Item("LastName"), "")
                xmlFilingObj.AddLine("S152", "R15", "FirstName", False, "Nom2", "C", 30, slipRow.Item("FirstName"), "")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            ' Apartment, StreetNo and Street are trimmed and joined with spaces. Trim drops the
            ' space left by an empty first part, and Replace closes the double space left by an
            ' empty middle part. Apartment "", StreetNo "12", Street "Main" gives " 12 Main", then
            ' "12 Main". Apartment "4", StreetNo "", Street "Main" gives "4  Main", then "4 Main".
            Dim sAddress As String = slipRow.Item("Apartment").ToString.Trim & " " & slipRow.Item("StreetNo").ToString.Trim & " " & slipRow.Item("Street").ToString.Trim
            sAddress = sAddress.Replace("  ", " ").Trim

            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
            ' The joined string, not the Street column, fills Ligne1. Example: Apartment "4",
            ' StreetNo "12" and Street "Main" give "4 12 Main".
            xmlFilingObj.AddLine("S153", "R15", "Street", True, "Ligne1", "C", 30, sAddress, "")
            ' City is passed as the raw column value. A slip never writes Ligne2; only the company
            ' address in the summary does.
            xmlFilingObj.AddLine("", "R15", "City", False, "Ville", "C", 30, slipRow.Item("City"), "")
            ' The slip province is mapped through GetProvRLMM with the slip's own Prov and
            ' Country, the same call the summary uses for the company.
            xmlFilingObj.AddLine("S154", "R15", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(slipRow.Item("Prov"), slipRow.Item("Country")), "")
            xmlFilingObj.AddLine("", "R15", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(slipRow.Item("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")
            ' NoReference repeats PartnerId with width 16 after the address, so the identifier
            ' appears twice in every R or A slip that has an identity block.
            xmlFilingObj.AddLine("S161", "R15", "PartnerId", False, "NoReference", "C", 16, slipRow.Item("PartnerId"), "")

            xmlFilingObj.AddLine("", "", "", True, "/Associe", "", 0, "xxxxx", "")

            ' Montants groups every amount block below. Its closing tag comes directly after
            ' /CreditImpot, so the last nested block has to close first.
            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx", "")
            ' Amount fields here are 9 wide, except Box14 at 12.
            xmlFilingObj.AddLine("S171", "R15", "Box1", False, "C1_RevenuNetCdnEtranger", "A", 9, slipRow.Item("Box1"), "")
            xmlFilingObj.AddLine("S172", "R15", "Box2", False, "C2_RevenuNetEtranger", "A", 9, slipRow.Item("Box2"), "")
            xmlFilingObj.AddLine("S173", "R15", "Box3", False, "C3_RevenuNetLocationCdnEtranger", "A", 9, slipRow.Item("Box3"), "")
            xmlFilingObj.AddLine("S174", "R15", "Box4", False, "C4_RevenuNetLocationEtranger", "A", 9, slipRow.Item("Box4"), "")
            xmlFilingObj.AddLine("S175", "R15", "Box5", False, "C5_Amortissement", "A", 9, slipRow.Item("Box5"), "")
            xmlFilingObj.AddLine("S176", "R15", "Box6A", False, "C6A_DividendeDetermine", "A", 9, slipRow.Item("Box6A"), "")
            xmlFilingObj.AddLine("S177", "R15", "Box6B", False, "C6B_DividendeOrdinaire", "A", 9, slipRow.Item("Box6B"), "")
            ' Box7 is the only amount in these lists passed with True. Every other box passes
            ' False, in this method and in MMSupRL11.
            xmlFilingObj.AddLine("S178", "R15", "Box7", True, "C7_InteretCdn", "A", 9, slipRow.Item("Box7"), "")
            xmlFilingObj.AddLine("S179", "R15", "Box8", False, "C8_DividendeInteretEtranger", "A", 9, slipRow.Item("Box8"), "")
            xmlFilingObj.AddLine("S180", "R15", "Box9", False, "C9_RistourneCoop", "A", 9, slipRow.Item("Box9"), "")
            ' Box10 and Box12 are among the six boxes GetPattern gives the signed pattern, along
            ' with Box1 to Box4.
            xmlFilingObj.AddLine("S181", "R15", "Box10", False, "C10_GainCapitalDeduction", "A", 9, slipRow.Item("Box10"), "")
            xmlFilingObj.AddLine("S182", "R15", "Box11", False, "C11_ProvisionAllienation", "A", 9, slipRow.Item("Box11"), "")
            xmlFilingObj.AddLine("S183", "R15", "Box12", False, "C12_GainCapitalNonDeduction", "A", 9, slipRow.Item("Box12"), "")
            xmlFilingObj.AddLine("S184", "R15", "Box13", False, "C13_PertePlacement", "A", 9, slipRow.Item("Box13"), "")
            xmlFilingObj.AddLine("S185", "R15", "Box14", False, "C14_RevenuBrut", "A", 12, slipRow.Item("Box14"), "")
            xmlFilingObj.AddLine("S186", "R15", "Box15A", False, "C15A_FraisFinancierInteret", "A", 9, slipRow.Item("Box15A"), "")
            xmlFilingObj.AddLine("S187", "R15", "Box15B", False, "C15B_PaiementCompensatoire", "A", 9, slipRow.Item("Box15B"), "")
            xmlFilingObj.AddLine("S188", "R15", "Box16", False, "C16_ImpotQueRetenuSource", "A", 9, slipRow.Item("Box16"), "")
            xmlFilingObj.AddLine("S189", "R15", "Box17", False, "C17_ImpotEtrangerRevenuNonEntr", "A", 9, slipRow.Item("Box17"), "")
            xmlFilingObj.AddLine("S190", "R15", "Box18", False, "C18_ImpotEtrangerRevenuEntr", "A", 9, slipRow.Item("Box18"), "")
            xmlFilingObj.AddLine("S191", "R15", "Box19", False, "C19_DonBienfaisance", "A", 9, slipRow.Item("Box19"), "")
            xmlFilingObj.AddLine("S192", "R15", "Box20", False, "C20_AutreDon", "A", 9, slipRow.Item("Box20"), "")
            xmlFilingObj.AddLine("S193", "R15", "Box21A", False, "C21A_CreditImpotBiensAmort", "A", 9, slipRow.Item("Box21A"), "")
            xmlFilingObj.AddLine("S194", "R15", "Box21B", False, "C21B_CreditImpotAutreBiens", "A", 9, slipRow.Item("Box21B"), "")

            ' CapitalVerse is written only when at least one of Box24A, Box24B and Box24C is
            ' non-zero. Otherwise the element and its tags are left out.
            If Common.Globals.IfNull(slipRow.Item("Box24A"), 0) <> 0 Or Common.Globals.IfNull(slipRow.Item("Box24B"), 0) <> 0 Or Common.Globals.IfNull(slipRow.Item("Box24C"), 0) <> 0 Then
                ' VB's Or evaluates all three IfNull calls. With 0 in Box24A and Box24B and 150 in
                ' Box24C the block is written with all three tags, the two zero boxes included.
                xmlFilingObj.AddLine("", "", "", True, "CapitalVerse", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S195", "R15", "Box24A", False, "C24A_PartDette", "A", 9, slipRow.Item("Box24A"), "")
                xmlFilingObj.AddLine("S196", "R15", "Box24B", False, "C24B_PartBiensAdmis", "A", 9, slipRow.Item("Box24B"), "")
                xmlFilingObj.AddLine("S197", "R15", "Box24C", False, "C24C_PartActifTotal", "A", 9, slipRow.Item("Box24C"), "")
                xmlFilingObj.AddLine("", "", "", True, "/CapitalVerse", "", 0, "xxxxx", "")
            End If

            ' Box26 to Box35_34 are written whether or not CapitalVerse appeared above, and each
            ' one is tagged False.
            xmlFilingObj.AddLine("S198", "R15", "Box26", False, "C26_FractionRisque", "A", 9, slipRow.Item("Box26"), "")
            xmlFilingObj.AddLine("S199", "R15", "Box27", False, "C27_PerteMembreRespLimite", "A", 9, slipRow.Item("Box27"), "")
            xmlFilingObj.AddLine("S200", "R15", "Box28", False, "C28_ExploCdn", "A", 9, slipRow.Item("Box28"), "")
            xmlFilingObj.AddLine("S201", "R15", "Box29", False, "C29_MiseEnValeurCdn", "A", 9, slipRow.Item("Box29"), "")
            xmlFilingObj.AddLine("S202", "R15", "Box30", False, "C30_BiensPetroleGaz", "A", 9, slipRow.Item("Box30"), "")
            xmlFilingObj.AddLine("S203", "R15", "Box31", False, "C31_ExploMiseEnValeurEtranger", "A", 9, slipRow.Item("Box31"), "")
            xmlFilingObj.AddLine("S204", "R15", "Box32", False, "C32_ExploQue", "A", 9, slipRow.Item("Box32"), "")
            xmlFilingObj.AddLine("S205", "R15", "Box33", False, "C33_ExploMinePetroleGazQue", "A", 9, slipRow.Item("Box33"), "")
            xmlFilingObj.AddLine("S206", "R15", "Box34", False, "C34_ExploNordQue", "A", 9, slipRow.Item("Box34"), "")
            ' Box35 is split into six columns, one for each box it refers to: 28, 29, 30, 32, 33
            ' and 34. Box31 has no Box35 counterpart.
            xmlFilingObj.AddLine("S207", "R15", "Box35_28", False, "C35_AideCase28", "A", 9, slipRow.Item("Box35_28"), "")
            xmlFilingObj.AddLine("S208", "R15", "Box35_29", False, "C35_AideCase29", "A", 9, slipRow.Item("Box35_29"), "")
            xmlFilingObj.AddLine("S209", "R15", "Box35_30", False, "C35_AideCase30", "A", 9, slipRow.Item("Box35_30"), "")
            xmlFilingObj.AddLine("S210", "R15", "Box35_32", False, "C35_AideCase32", "A", 9, slipRow.Item("Box35_32"), "")
            xmlFilingObj.AddLine("S211", "R15", "Box35_33", False, "C35_AideCase33", "A", 9, slipRow.Item("Box35_33"), "")
            xmlFilingObj.AddLine("S212", "R15", "Box35_34", False, "C35_AideCase34", "A", 9, slipRow.Item("Box35_34"), "")

            ' Written only when non-zero. The format gives four decimals and at least two integer
            ' digits, fitting 7 characters: 5 gives "05.0000" and 12.5 gives "12.5000". A value of
            ' 100 or more formats to 8 characters.
            If Common.Globals.IfNull(slipRow.Item("PartnersShare"), 0) <> 0 Then
                Dim sPartnersShare As String = Format(Common.Globals.IfNull(slipRow.Item("PartnersShare"), 0), "00.0000")
                ' PartnersShare goes out as "C" text with width 7, not as an "A" amount, so the
                ' Format result reaches AddLine unchanged.
                xmlFilingObj.AddLine("S213", "R15", "PartnersShare", False, "C36_PourcentPart", "C", 7, sPartnersShare, "")
            End If

            ' CInt rounds half to even, so 2.5 units gives "2" and 3.5 gives "4". A value beyond
            ' the Integer range throws OverflowException.
            If Common.Globals.IfNull(slipRow.Item("UnitsOwned"), 0) <> 0 Then
                Dim sUnitsOwned As String = CStr(CInt(Common.Globals.IfNull(slipRow.Item("UnitsOwned"), 0)))
                ' UnitsOwned is typed "N" with width 9 and only appears when non-zero. On import
                ' it is read from C37_NbUniteAssocie back into UnitsOwned.
                xmlFilingObj.AddLine("S214", "R15", "UnitsOwned", False, "C37_NbUniteAssocie", "N", 9, sUnitsOwned, "")
            End If

            ' BusinessCode, PartnershipCode and PercentageQuebec come from the summary row and
            ' repeat on every slip. Import reads them from the first slip only.
            xmlFilingObj.AddLine("S215", "R15SUM", "BusinessCode", False, "C38_GenreActivite", "C", 3, summaryRow.Item("BusinessCode"), "")
            ' PartnershipCode, MemberCode and RecType pass True, while BusinessCode before them
            ' passes False. Each of the four is one character wide except BusinessCode at 3.
            xmlFilingObj.AddLine("S216", "R15SUM", "PartnershipCode", True, "C39_GenreSociete", "C", 1, summaryRow.Item("PartnershipCode"), "")
            xmlFilingObj.AddLine("S217", "R15", "MemberCode", True, "C40_GenreAssocie", "C", 1, slipRow.Item("MemberCode"), "")
            ' RecType is written a second time here as C41, and this is the copy import reads.
            ' Removing it would leave R and A slips imported without RecType.
            xmlFilingObj.AddLine("S218", "R15", "RecType", True, "C41_GenreContribuable", "C", 1, slipRow.Item("RecType"), "")

            ' Written only when non-zero, padded to three integer digits and six decimals for 10
            ' characters: 45.5 gives "045.500000" and 100 gives "100.000000".
            If Common.Globals.IfNull(summaryRow.Item("PercentageQuebec"), 0) <> 0 Then
                Dim sPercentageQuebec As String = Format(Common.Globals.IfNull(summaryRow.Item("PercentageQuebec"), 0), "000.000000")
                xmlFilingObj.AddLine("S219", "R15SUM", "PercentageQuebec", False, "C42_PourcentAffaireQue", "C", 10, sPercentageQuebec, "")
            End If

            ' Box43 to Box45 follow the percentage fields and are written unconditionally as
            ' 9-wide amounts.
            xmlFilingObj.AddLine("S220", "R15", "Box43", False, "C43_RemboursementCapital", "A", 9, slipRow.Item("Box43"), "")
            xmlFilingObj.AddLine("S221", "R15", "Box44", False, "C44_CreditImpotDividende", "A", 9, slipRow.Item("Box44"), "")
            xmlFilingObj.AddLine("S222", "R15", "Box45", False, "C45_GainCapitalBiensRessources", "A", 9, slipRow.Item("Box45"), "")

            ' The > "" comparison is true for any non-empty string. A tax shelter id or code on
            ' the summary, or any non-zero Box50 to Box55 on the slip, writes the whole AbriFiscal
            ' element. Otherwise none of it is written, tags included.
            Dim hasTaxShelter As Boolean = Common.Globals.IfNull(summaryRow.Item("TaxShelterId"), "") > "" Or
                                           Common.Globals.IfNull(summaryRow.Item("TaxShelterCode"), "") > "" Or
                                           Common.Globals.IfNull(slipRow.Item("Box50"), 0) <> 0 Or
                                           Common.Globals.IfNull(slipRow.Item("Box51"), 0) <> 0 Or
                                           Common.Globals.IfNull(slipRow.Item("Box52"), 0) <> 0 Or
                                           Common.Globals.IfNull(slipRow.Item("Box53"), 0) <> 0 Or
                                           Common.Globals.IfNull(slipRow.Item("Box54"), 0) <> 0 Or
                                           Common.Globals.IfNull(slipRow.Item("Box55"), 0) <> 0

            If hasTaxShelter Then
                ' The closing /AbriFiscal sits inside the same If, so the element is either
                ' complete, with every tag, or absent altogether.
                xmlFilingObj.AddLine("", "", "", True, "AbriFiscal", "", 0, "xxxxx", "")
                ' TaxShelterID and TaxShelterCode come from the summary row, so every slip in the
                ' return carries the same two values.
                xmlFilingObj.AddLine("S223", "R15SUM", "TaxShelterID", False, "NoIdAbri", "C", 14, summaryRow.Item("TaxShelterID"), "")
                xmlFilingObj.AddLine("S224", "R15SUM", "TaxShelterCode", True, "CodeActivite", "C", 2, summaryRow.Item("TaxShelterCode"), "")
                ' Box50 is written as text from the default ToString of its value, not with the
                ' amount type used for Box51 to Box55.
                Dim sUnitsAcquired As String = Common.Globals.IfNull(slipRow.Item("Box50"), 0).ToString
                ' Box50 is typed "C" with width 9, where its neighbours use "A". Example: a Box50
                ' of 250 is written as "250".
                xmlFilingObj.AddLine("S225", "R15", "Box50", False, "C50_NbUniteAcquise", "C", 9, sUnitsAcquired, "")
                xmlFilingObj.AddLine("S226", "R15", "Box51", False, "C51_CoutUnitaire", "A", 9, slipRow.Item("Box51"), "")
                xmlFilingObj.AddLine("S227", "R15", "Box52", False, "C52_CoutTotal", "A", 9, slipRow.Item("Box52"), "")
                xmlFilingObj.AddLine("S228", "R15", "Box53", False, "C53_RecoursLimite", "A", 9, slipRow.Item("Box53"), "")
                xmlFilingObj.AddLine("S229", "R15", "Box54", False, "C54_RajustementRisque", "A", 9, slipRow.Item("Box54"), "")
                xmlFilingObj.AddLine("S230", "R15", "Box55", False, "C55_AutreReduction", "A", 9, slipRow.Item("Box55"), "")
                xmlFilingObj.AddLine("", "", "", True, "/AbriFiscal", "", 0, "xxxxx", "")
            End If

            ' ActionsAccreditives and CreditImpot are written unconditionally, unlike CapitalVerse
            ' and AbriFiscal.
            xmlFilingObj.AddLine("", "", "", True, "ActionsAccreditives", "", 0, "xxxxx", "")
            ' Every ActionsAccreditives box is written even when all of them are zero, so this
            ' element appears on every R or A slip.
            xmlFilingObj.AddLine("S231", "R15", "Box60", False, "C60_ExploCdn", "A", 9, slipRow.Item("Box60"), "")
            xmlFilingObj.AddLine("S232", "R15", "Box61", False, "C61_MiseEnValeurCdn", "A", 9, slipRow.Item("Box61"), "")
            xmlFilingObj.AddLine("S233", "R15", "Box62", False, "C62_ExploQue", "A", 9, slipRow.Item("Box62"), "")
            xmlFilingObj.AddLine("S234", "R15", "Box63", False, "C63_ExploMinePetroleGazQue", "A", 9, slipRow.Item("Box63"), "")
            xmlFilingObj.AddLine("S235", "R15", "Box64", False, "C64_ExploNordQue", "A", 9, slipRow.Item("Box64"), "")
            xmlFilingObj.AddLine("S236", "R15", "Box65", False, "C65_EmissionAction", "A", 9, slipRow.Item("Box65"), "")
            xmlFilingObj.AddLine("S237", "R15", "Box66_60", False, "C66_AideCase60", "A", 9, slipRow.Item("Box66_60"), "")
            xmlFilingObj.AddLine("S238", "R15", "Box66_61", False, "C66_AideCase61", "A", 9, slipRow.Item("Box66_61"), "")
            xmlFilingObj.AddLine("S239", "R15", "Box66_62", False, "C66_AideCase62", "A", 9, slipRow.Item("Box66_62"), "")
            xmlFilingObj.AddLine("S240", "R15", "Box66_63", False, "C66_AideCase63", "A", 9, slipRow.Item("Box66_63"), "")
            xmlFilingObj.AddLine("S241", "R15", "Box66_64", False, "C66_AideCase64", "A", 9, slipRow.Item("Box66_64"), "")
            xmlFilingObj.AddLine("", "", "", True, "/ActionsAccreditives", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "CreditImpot", "", 0, "xxxxx", "")
            ' Box70, Box72 and Box73 are read from the slip row. On import they go to the summary
            ' table, from the first slip only.
            xmlFilingObj.AddLine("S242", "R15SUM", "Box70", False, "C70_CodeCredit", "C", 2, slipRow.Item("Box70"), "")
            ' Box71 is the only amount in CreditImpot and stays in the slip table on import. The
            ' three codes around it go to the summary.
            xmlFilingObj.AddLine("S243", "R15", "Box71", False, "C71_MontantAdmi", "A", 9, slipRow.Item("Box71"), "")
            xmlFilingObj.AddLine("S244", "R15SUM", "Box72", False, "C72_CodeRegion", "C", 2, slipRow.Item("Box72"), "")
            xmlFilingObj.AddLine("S245", "R15SUM", "Box73", False, "C73_CodeFrais", "C", 3, slipRow.Item("Box73"), "")

            ' Uses the same four-decimal, 7-character format as PartnersShare, and is written only
            ' when non-zero.
            If Common.Globals.IfNull(slipRow.Item("Box74"), 0) <> 0 Then
                Dim sBox74 As String = Format(Common.Globals.IfNull(slipRow.Item("Box74"), 0), "00.0000")
                xmlFilingObj.AddLine("S246", "R15", "Box74", False, "C74_PourcentPart", "C", 7, sBox74, "")
            End If

            ' 1900-01-01 stands for no date. No C75 element is written when the slip holds that
            ' date, or when IfNull returns it as the default. The same rule applies to Box76
            ' below.
            Dim dtAcquisition As Date = CDate(Common.Globals.IfNull(slipRow.Item("Box75"), #1/1/1900#))
            If dtAcquisition <> #1/1/1900# Then
                ' Example: 15 March 2011 becomes "20110315". ConvertR15Date turns that back into
                ' "03/15/2011" on import.
                xmlFilingObj.AddLine("S247", "R15SUM", "Box75", False, "C75_DateAcquisition", "C", 8, dtAcquisition.ToString("yyyyMMdd"), "")
            End If

            Dim dtUse As Date = CDate(Common.Globals.IfNull(slipRow.Item("Box76"), #1/1/1900#))
            If dtUse <> #1/1/1900# Then
                ' Same pattern as Box75: the tag is left out for a null or 1900-01-01 Box76, so
                ' import finds no C76 and leaves Box76 out of the summary update.
                xmlFilingObj.AddLine("S248", "R15SUM", "Box76", False, "C76_DateUtilisation", "C", 8, dtUse.ToString("yyyyMMdd"), "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "/CreditImpot", "", 0, "xxxxx", "")
            ' Montants closes after CreditImpot, its last nested block, and before the R or A
            ' closing tag.
            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx", "")

            ' Same tests as at the opening. A value outside 1 to 5 opened nothing above and closes
            ' nothing here, so the body stays unwrapped.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx", "")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                ' Only the A element carries SerialMMPrevious, written after Montants and just
                ' before the closing tag.
                xmlFilingObj.AddLine("", "R15", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, slipRow.Item("SerialMMPrevious"), "")
                ' /A follows NoReleveDerniereTrans, so the previous serial number ends up as the
                ' last child of the A element.
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx", "")
            End If

        End If

        ' Both branches converge here, so each slip section is closed exactly once, whichever
        ' element kind was written.
        XMLSlipLine.EndSection()


    End Sub

    ''' <summary>
    ''' Writes the same elements in the same order as MMSupRL10. The only difference is that amount
    ''' fields are 13 wide. A change to the slip layout has to be made in both.
    ''' </summary>
    Sub MMSupRL11(ByVal xmlFilingObj As XmlFiling,
             ByVal slipRow As DataRow,
             ByVal summaryRow As DataRow,
             ByVal companyRow As DataRow)

        ' Same section key as MMSupRL10: the slip's R15_ID, with the partner's name to print and
        ' PartnerId as labels.
        XMLSlipLine.StartSection(companyRow.Item("Name1"), companyRow.Item("CompanyNumber"), slipRow.Item("Name1ToPrint"), "R15Slip", slipRow.Item("PartnerId"), slipRow.Item("R15_ID"), -1)

        ' As in MMSupRL10, a DBNull RecType throws here, after StartSection has run but before any
        ' line is written.
        Dim sType As String = slipRow.Item("RecType")

        ' The element choice still comes from the user's _MagDataTypeRL, not from XMLYEARRL, so
        ' both year paths produce the same D, R or A layout.
        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then

            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "R15", "", True, "Annee", "N", 4, "2012", "")
            xmlFilingObj.AddLine("", "R15", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "")

            xmlFilingObj.AddLine("", "", "", True, "Associe", "", 0, "xxxxx", "")

            If sType Like "[1]" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S161", "R15", "PartnerId", True, "NAS", "C", 9, slipRow.Item("PartnerId"), "")
                xmlFilingObj.AddLine("S151", "R15", "LastName", True, "NomFamille", "C", 30, slipRow.Item("LastName"), "")
                xmlFilingObj.AddLine("S152", "R15", "FirstName", True, "Prenom", "C", 30, slipRow.Item("FirstName"), "")
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
            ElseIf sType Like "[34]" Then
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S161", "R15", "PartnerId", False, "AutreNoId", "C", 16, slipRow.Item("PartnerId"), "")
                xmlFilingObj.AddLine("S151", "R15", "LastName", True, "Nom1", "C", 30, slipRow.Item("LastName"), "")
                xmlFilingObj.AddLine("S152", "R15", "FirstName", False, "Nom2", "C", 30, slipRow.Item("FirstName"), "")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "/Associe", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx", "")

        Else

            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx", "")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("", "R15", "", True, "Annee", "N", 4, "2012", "")
            xmlFilingObj.AddLine("", "R15", "SerialMM", True, "NoReleve", "N", 9, slipRow.Item("SerialMM"), "")

            xmlFilingObj.AddLine("", "", "", True, "Associe", "", 0, "xxxxx", "")
            ' Genre again precedes the identity block. Import skips it and relies on
            ' C41_GenreContribuable later in the slip.
            xmlFilingObj.AddLine("S218", "R15", "RecType", True, "Genre", "C", 1, slipRow.Item("RecType"), "")

            If sType Like "[1]" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S161", "R15", "PartnerId", True, "NAS", "C", 9, slipRow.Item("PartnerId"), "")
                xmlFilingObj.AddLine("S151", "R15", "LastName", True, "NomFamille", "C", 30, slipRow.Item("LastName"), "")
                xmlFilingObj.AddLine("S152", "R15", "FirstName", True, "Prenom", "C", 30, slipRow.Item("FirstName"), "")
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx", "")
            ElseIf sType Like "[34]" Then
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S161", "R15", "PartnerId", False, "AutreNoId", "C", 16, slipRow.Item("PartnerId"), "")
                xmlFilingObj.AddLine("S151", "R15", "LastName", True, "Nom1", "C", 30, slipRow.Item("LastName"), "")
                xmlFilingObj.AddLine("S152", "R15", "FirstName", False, "Nom2", "C", 30, slipRow.Item("FirstName"), "")
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx", "")
            End If

            ' Same joining rule as MMSupRL10. Example: Apartment "", StreetNo "" and Street "Main"
            ' give "  Main", which becomes " Main" and then "Main".
            Dim sAddress As String = slipRow.Item("Apartment").ToString.Trim & " " & slipRow.Item("StreetNo").ToString.Trim & " " & slipRow.Item("Street").ToString.Trim
            sAddress = sAddress.Replace("  ", " ").Trim

            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S153", "R15", "Street", True, "Ligne1", "C", 30, sAddress, "")
            xmlFilingObj.AddLine("", "R15", "City", False, "Ville", "C", 30, slipRow.Item("City"), "")
            xmlFilingObj.AddLine("S154", "R15", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(slipRow.Item("Prov"), slipRow.Item("Country")), "")
            xmlFilingObj.AddLine("", "R15", "Postal", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(slipRow.Item("Postal"), ""), " ", ""), "")
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S161", "R15", "PartnerId", False, "NoReference", "C", 16, slipRow.Item("PartnerId"), "")

            xmlFilingObj.AddLine("", "", "", True, "/Associe", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx", "")
            ' Amounts here are 13 wide, where MMSupRL10 uses 9, or 12 for Box14.
            xmlFilingObj.AddLine("S171", "R15", "Box1", False, "C1_RevenuNetCdnEtranger", "A", 13, slipRow.Item("Box1"), "")
            xmlFilingObj.AddLine("S172", "R15", "Box2", False, "C2_RevenuNetEtranger", "A", 13, slipRow.Item("Box2"), "")
            xmlFilingObj.AddLine("S173", "R15", "Box3", False, "C3_RevenuNetLocationCdnEtranger", "A", 13, slipRow.Item("Box3"), "")
            xmlFilingObj.AddLine("S174", "R15", "Box4", False, "C4_RevenuNetLocationEtranger", "A", 13, slipRow.Item("Box4"), "")
            xmlFilingObj.AddLine("S175", "R15", "Box5", False, "C5_Amortissement", "A", 13, slipRow.Item("Box5"), "")
            xmlFilingObj.AddLine("S176", "R15", "Box6A", False, "C6A_DividendeDetermine", "A", 13, slipRow.Item("Box6A"), "")
            xmlFilingObj.AddLine("S177", "R15", "Box6B", False, "C6B_DividendeOrdinaire", "A", 13, slipRow.Item("Box6B"), "")
            xmlFilingObj.AddLine("S178", "R15", "Box7", True, "C7_InteretCdn", "A", 13, slipRow.Item("Box7"), "")
            xmlFilingObj.AddLine("S179", "R15", "Box8", False, "C8_DividendeInteretEtranger", "A", 13, slipRow.Item("Box8"), "")
            xmlFilingObj.AddLine("S180", "R15", "Box9", False, "C9_RistourneCoop", "A", 13, slipRow.Item("Box9"), "")
            xmlFilingObj.AddLine("S181", "R15", "Box10", False, "C10_GainCapitalDeduction", "A", 13, slipRow.Item("Box10"), "")
            xmlFilingObj.AddLine("S182", "R15", "Box11", False, "C11_ProvisionAllienation", "A", 13, slipRow.Item("Box11"), "")
            xmlFilingObj.AddLine("S183", "R15", "Box12", False, "C12_GainCapitalNonDeduction", "A", 13, slipRow.Item("Box12"), "")
            xmlFilingObj.AddLine("S184", "R15", "Box13", False, "C13_PertePlacement", "A", 13, slipRow.Item("Box13"), "")
            xmlFilingObj.AddLine("S185", "R15", "Box14", False, "C14_RevenuBrut", "A", 13, slipRow.Item("Box14"), "")
            xmlFilingObj.AddLine("S186", "R15", "Box15A", False, "C15A_FraisFinancierInteret", "A", 13, slipRow.Item("Box15A"), "")
            xmlFilingObj.AddLine("S187", "R15", "Box15B", False, "C15B_PaiementCompensatoire", "A", 13, slipRow.Item("Box15B"), "")
            xmlFilingObj.AddLine("S188", "R15", "Box16", False, "C16_ImpotQueRetenuSource", "A", 13, slipRow.Item("Box16"), "")
            xmlFilingObj.AddLine("S189", "R15", "Box17", False, "C17_ImpotEtrangerRevenuNonEntr", "A", 13, slipRow.Item("Box17"), "")
            xmlFilingObj.AddLine("S190", "R15", "Box18", False, "C18_ImpotEtrangerRevenuEntr", "A", 13, slipRow.Item("Box18"), "")
            xmlFilingObj.AddLine("S191", "R15", "Box19", False, "C19_DonBienfaisance", "A", 13, slipRow.Item("Box19"), "")
            xmlFilingObj.AddLine("S192", "R15", "Box20", False, "C20_AutreDon", "A", 13, slipRow.Item("Box20"), "")
            xmlFilingObj.AddLine("S193", "R15", "Box21A", False, "C21A_CreditImpotBiensAmort", "A", 13, slipRow.Item("Box21A"), "")
            xmlFilingObj.AddLine("S194", "R15", "Box21B", False, "C21B_CreditImpotAutreBiens", "A", 13, slipRow.Item("Box21B"), "")

            ' Same three-way Or as in MMSupRL10. Every IfNull call runs, and any single non-zero
            ' box writes all three tags.
            If Common.Globals.IfNull(slipRow.Item("Box24A"), 0) <> 0 Or Common.Globals.IfNull(slipRow.Item("Box24B"), 0) <> 0 Or Common.Globals.IfNull(slipRow.Item("Box24C"), 0) <> 0 Then
                xmlFilingObj.AddLine("", "", "", True, "CapitalVerse", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S195", "R15", "Box24A", False, "C24A_PartDette", "A", 13, slipRow.Item("Box24A"), "")
                xmlFilingObj.AddLine("S196", "R15", "Box24B", False, "C24B_PartBiensAdmis", "A", 13, slipRow.Item("Box24B"), "")
                xmlFilingObj.AddLine("S197", "R15", "Box24C", False, "C24C_PartActifTotal", "A", 13, slipRow.Item("Box24C"), "")
                xmlFilingObj.AddLine("", "", "", True, "/CapitalVerse", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("S198", "R15", "Box26", False, "C26_FractionRisque", "A", 13, slipRow.Item("Box26"), "")
            xmlFilingObj.AddLine("S199", "R15", "Box27", False, "C27_PerteMembreRespLimite", "A", 13, slipRow.Item("Box27"), "")
            xmlFilingObj.AddLine("S200", "R15", "Box28", False, "C28_ExploCdn", "A", 13, slipRow.Item("Box28"), "")
            xmlFilingObj.AddLine("S201", "R15", "Box29", False, "C29_MiseEnValeurCdn", "A", 13, slipRow.Item("Box29"), "")
            xmlFilingObj.AddLine("S202", "R15", "Box30", False, "C30_BiensPetroleGaz", "A", 13, slipRow.Item("Box30"), "")
            xmlFilingObj.AddLine("S203", "R15", "Box31", False, "C31_ExploMiseEnValeurEtranger", "A", 13, slipRow.Item("Box31"), "")
            xmlFilingObj.AddLine("S204", "R15", "Box32", False, "C32_ExploQue", "A", 13, slipRow.Item("Box32"), "")
            xmlFilingObj.AddLine("S205", "R15", "Box33", False, "C33_ExploMinePetroleGazQue", "A", 13, slipRow.Item("Box33"), "")
            xmlFilingObj.AddLine("S206", "R15", "Box34", False, "C34_ExploNordQue", "A", 13, slipRow.Item("Box34"), "")
            xmlFilingObj.AddLine("S207", "R15", "Box35_28", False, "C35_AideCase28", "A", 13, slipRow.Item("Box35_28"), "")
            xmlFilingObj.AddLine("S208", "R15", "Box35_29", False, "C35_AideCase29", "A", 13, slipRow.Item("Box35_29"), "")
            xmlFilingObj.AddLine("S209", "R15", "Box35_30", False, "C35_AideCase30", "A", 13, slipRow.Item("Box35_30"), "")
            xmlFilingObj.AddLine("S210", "R15", "Box35_32", False, "C35_AideCase32", "A", 13, slipRow.Item("Box35_32"), "")
            xmlFilingObj.AddLine("S211", "R15", "Box35_33", False, "C35_AideCase33", "A", 13, slipRow.Item("Box35_33"), "")
            xmlFilingObj.AddLine("S212", "R15", "Box35_34", False, "C35_AideCase34", "A", 13, slipRow.Item("Box35_34"), "")

            ' Percentages keep their 7-character text format here. Only the amount widths changed
            ' from MMSupRL10.
            If Common.Globals.IfNull(slipRow.Item("PartnersShare"), 0) <> 0 Then
                Dim sPartnersShare As String = Format(Common.Globals.IfNull(slipRow.Item("PartnersShare"), 0), "00.0000")
                xmlFilingObj.AddLine("S213", "R15", "PartnersShare", False, "C36_PourcentPart", "C", 7, sPartnersShare, "")
            End If

            If Common.Globals.IfNull(slipRow.Item("UnitsOwned"), 0) <> 0 Then
                Dim sUnitsOwned As String = CStr(CInt(Common.Globals.IfNull(slipRow.Item("UnitsOwned"), 0)))
                ' UnitsOwned keeps width 9 on this path as well, since it is a count written as
                ' "N", not an amount.
                xmlFilingObj.AddLine("S214", "R15", "UnitsOwned", False, "C37_NbUniteAssocie", "N", 9, sUnitsOwned, "")
            End If

            xmlFilingObj.AddLine("S215", "R15SUM", "BusinessCode", False, "C38_GenreActivite", "C", 3, summaryRow.Item("BusinessCode"), "")
            xmlFilingObj.AddLine("S216", "R15SUM", "PartnershipCode", True, "C39_GenreSociete", "C", 1, summaryRow.Item("PartnershipCode"), "")
            xmlFilingObj.AddLine("S217", "R15", "MemberCode", True, "C40_GenreAssocie", "C", 1, slipRow.Item("MemberCode"), "")
            xmlFilingObj.AddLine("S218", "R15", "RecType", True, "C41_GenreContribuable", "C", 1, slipRow.Item("RecType"), "")

            If Common.Globals.IfNull(summaryRow.Item("PercentageQuebec"), 0) <> 0 Then
                Dim sPercentageQuebec As String = Format(Common.Globals.IfNull(summaryRow.Item("PercentageQuebec"), 0), "000.000000")
                xmlFilingObj.AddLine("S219", "R15SUM", "PercentageQuebec", False, "C42_PourcentAffaireQue", "C", 10, sPercentageQuebec, "")
            End If

            xmlFilingObj.AddLine("S220", "R15", "Box43", False, "C43_RemboursementCapital", "A", 13, slipRow.Item("Box43"), "")
            xmlFilingObj.AddLine("S221", "R15", "Box44", False, "C44_CreditImpotDividende", "A", 13, slipRow.Item("Box44"), "")
            xmlFilingObj.AddLine("S222", "R15", "Box45", False, "C45_GainCapitalBiensRessources", "A", 13, slipRow.Item("Box45"), "")

            ' Same condition as MMSupRL10. A non-empty TaxShelterId or TaxShelterCode on the
            ' summary writes AbriFiscal on every slip of the return, even when all of that slip's
            ' boxes are zero.
            Dim hasTaxShelter As Boolean = Common.Globals.IfNull(summaryRow.Item("TaxShelterId"), "") > "" Or
                                           Common.Globals.IfNull(summaryRow.Item("TaxShelterCode"), "") > "" Or
                                           Common.Globals.IfNull(slipRow.Item("Box50"), 0) <> 0 Or
                                           Common.Globals.IfNull(slipRow.Item("Box51"), 0) <> 0 Or
                                           Common.Globals.IfNull(slipRow.Item("Box52"), 0) <> 0 Or
                                           Common.Globals.IfNull(slipRow.Item("Box53"), 0) <> 0 Or
                                           Common.Globals.IfNull(slipRow.Item("Box54"), 0) <> 0 Or
                                           Common.Globals.IfNull(slipRow.Item("Box55"), 0) <> 0

            If hasTaxShelter Then
                xmlFilingObj.AddLine("", "", "", True, "AbriFiscal", "", 0, "xxxxx", "")
                xmlFilingObj.AddLine("S223", "R15SUM", "TaxShelterID", False, "NoIdAbri", "C", 14, summaryRow.Item("TaxShelterID"), "")
                xmlFilingObj.AddLine("S224", "R15SUM", "TaxShelterCode", True, "CodeActivite", "C", 2, summaryRow.Item("TaxShelterCode"), "")
                Dim sUnitsAcquired As String = Common.Globals.IfNull(slipRow.Item("Box50"), 0).ToString
                ' Box50 stays at width 9 and type "C" here, although every box written as an "A"
                ' amount widened to 13.
                xmlFilingObj.AddLine("S225", "R15", "Box50", False, "C50_NbUniteAcquise", "C", 9, sUnitsAcquired, "")
                xmlFilingObj.AddLine("S226", "R15", "Box51", False, "C51_CoutUnitaire", "A", 13, slipRow.Item("Box51"), "")
                xmlFilingObj.AddLine("S227", "R15", "Box52", False, "C52_CoutTotal", "A", 13, slipRow.Item("Box52"), "")
                xmlFilingObj.AddLine("S228", "R15", "Box53", False, "C53_RecoursLimite", "A", 13, slipRow.Item("Box53"), "")
                xmlFilingObj.AddLine("S229", "R15", "Box54", False, "C54_RajustementRisque", "A", 13, slipRow.Item("Box54"), "")
                xmlFilingObj.AddLine("S230", "R15", "Box55", False, "C55_AutreReduction", "A", 13, slipRow.Item("Box55"), "")
                xmlFilingObj.AddLine("", "", "", True, "/AbriFiscal", "", 0, "xxxxx", "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "ActionsAccreditives", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("S231", "R15", "Box60", False, "C60_ExploCdn", "A", 13, slipRow.Item("Box60"), "")
            xmlFilingObj.AddLine("S232", "R15", "Box61", False, "C61_MiseEnValeurCdn", "A", 13, slipRow.Item("Box61"), "")
            xmlFilingObj.AddLine("S233", "R15", "Box62", False, "C62_ExploQue", "A", 13, slipRow.Item("Box62"), "")
            xmlFilingObj.AddLine("S234", "R15", "Box63", False, "C63_ExploMinePetroleGazQue", "A", 13, slipRow.Item("Box63"), "")
            xmlFilingObj.AddLine("S235", "R15", "Box64", False, "C64_ExploNordQue", "A", 13, slipRow.Item("Box64"), "")
            xmlFilingObj.AddLine("S236", "R15", "Box65", False, "C65_EmissionAction", "A", 13, slipRow.Item("Box65"), "")
            xmlFilingObj.AddLine("S237", "R15", "Box66_60", False, "C66_AideCase60", "A", 13, slipRow.Item("Box66_60"), "")
            xmlFilingObj.AddLine("S238", "R15", "Box66_61", False, "C66_AideCase61", "A", 13, slipRow.Item("Box66_61"), "")
            xmlFilingObj.AddLine("S239", "R15", "Box66_62", False, "C66_AideCase62", "A", 13, slipRow.Item("Box66_62"), "")
            xmlFilingObj.AddLine("S240", "R15", "Box66_63", False, "C66_AideCase63", "A", 13, slipRow.Item("Box66_63"), "")
            xmlFilingObj.AddLine("S241", "R15", "Box66_64", False, "C66_AideCase64", "A", 13, slipRow.Item("Box66_64"), "")
            xmlFilingObj.AddLine("", "", "", True, "/ActionsAccreditives", "", 0, "xxxxx", "")

            xmlFilingObj.AddLine("", "", "", True, "CreditImpot", "", 0, "xxxxx", "")
            ' Box70, Box72 and Box73 keep widths 2, 2 and 3 here. These are code fields and are
            ' unaffected by the amount width.
            xmlFilingObj.AddLine("S242", "R15SUM", "Box70", False, "C70_CodeCredit", "C", 2, slipRow.Item("Box70"), "")
            xmlFilingObj.AddLine("S243", "R15", "Box71", False, "C71_MontantAdmi", "A", 13, slipRow.Item("Box71"), "")
            xmlFilingObj.AddLine("S244", "R15SUM", "Box72", False, "C72_CodeRegion", "C", 2, slipRow.Item("Box72"), "")
            xmlFilingObj.AddLine("S245", "R15SUM", "Box73", False, "C73_CodeFrais", "C", 3, slipRow.Item("Box73"), "")

            If Common.Globals.IfNull(slipRow.Item("Box74"), 0) <> 0 Then
                Dim sBox74 As String = Format(Common.Globals.IfNull(slipRow.Item("Box74"), 0), "00.0000")
                xmlFilingObj.AddLine("S246", "R15", "Box74", False, "C74_PourcentPart", "C", 7, sBox74, "")
            End If

            ' Box75 and Box76 keep the 1900-01-01 rule and the yyyyMMdd text on this path, so
            ' import treats both year paths alike.
            Dim dtAcquisition As Date = CDate(Common.Globals.IfNull(slipRow.Item("Box75"), #1/1/1900#))
            If dtAcquisition <> #1/1/1900# Then
                xmlFilingObj.AddLine("S247", "R15SUM", "Box75", False, "C75_DateAcquisition", "C", 8, dtAcquisition.ToString("yyyyMMdd"), "")
            End If

            Dim dtUse As Date = CDate(Common.Globals.IfNull(slipRow.Item("Box76"), #1/1/1900#))
            If dtUse <> #1/1/1900# Then
                xmlFilingObj.AddLine("S248", "R15SUM", "Box76", False, "C76_DateUtilisation", "C", 8, dtUse.ToString("yyyyMMdd"), "")
            End If

            xmlFilingObj.AddLine("", "", "", True, "/CreditImpot", "", 0, "xxxxx", "")
            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx", "")

            ' Must mirror the opening test at the start of this branch, exactly as in MMSupRL10.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx", "")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "R15", "SerialMMPrevious", True, "NoReleveDerniereTrans", "N", 9, slipRow.Item("SerialMMPrevious"), "")
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx", "")
            End If

        End If

        ' Closes the slip section on both branches. Moving it above the last AddLine would leave
        ' that line outside the slip.
        XMLSlipLine.EndSection()


    End Sub
    ''' <summary>
    ''' Maps one slip element back to a column of the slip table. Columns go to SqlColumnsSlip and
    ''' values to SqlValuesSlip in the same order, each followed by a comma, so every case must add
    ''' to both lists or to neither. Returns True for every listed tag, including those that add
    ''' nothing, and False only for tags not listed.
    ''' </summary>
    Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml,
                       ByVal TagName As String,
                       ByVal elementValue As String) As Boolean

        ' Only the summary cases assign these. Each case builds one "[Column]=value, " pair and
        ' then appends it to SqlSummary.
        Dim ReturnField As String
        Dim ReturnValue As String

        ' Summary tags switch DataTable to "R15Sum" so that ConvertData works against the summary
        ' table, then set it back from this copy. Every switch needs its restore, or later slip
        ' columns are converted against the summary table. If ConvertData throws in between,
        ' DataTable is left on "R15Sum".
        Dim Restore_Table As String = MyImportXml.DataTable ' Required to restore DataTable after processing

        ' TagName is matched exactly and with case, so "nom1" or a prefixed name reaches Case Else
        ' and returns False.
        Select Case TagName
            ' Annee is accepted but nothing is stored. It still returns True, so the caller treats
            ' the tag as handled.
            Case "Annee"
            Case "NoReleve"
                ' The column and its value are appended as a pair, each ending with ",". The nth
                ' bracketed column therefore always lines up with the nth converted value.
                MyImportXml.SqlColumnsSlip += "[SerialMM]" & ","
                ' Trim strips leading and trailing spaces before ConvertData, and the name passed
                ' to ConvertData matches the bracketed column name.
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SerialMM", Trim(elementValue)) & ","

            Case "NoReleveDerniereTrans"
                ' Only the A element carries this tag, so SerialMMPrevious enters the slip insert
                ' only for slips exported from A.
                MyImportXml.SqlColumnsSlip += "[SerialMMPrevious]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("SerialMMPrevious", Trim(elementValue)) & ","
            Case "Ville"
                MyImportXml.SqlColumnsSlip += "[City]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("City", Trim(elementValue)) & ","
            Case "Province"
                ' The Province text produced by GetProvRLMM on export is stored back into Prov as
                ' read. No reverse mapping happens here.
                MyImportXml.SqlColumnsSlip += "[Prov]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Prov", Trim(elementValue)) & ","
            Case "CodePostal"
                ' Postal comes back without the space the export removed, so "A1A1A1" is stored as
                ' "A1A1A1".
                MyImportXml.SqlColumnsSlip += "[Postal]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Postal", Trim(elementValue)) & ","
            ' RecType is written twice on each R or A slip, as Genre and again as
            ' C41_GenreContribuable. Only C41_GenreContribuable is read, so the insert never gets
            ' the RecType column twice.
            Case "Genre"
            Case "NomFamille"
                ' A D section carries neither Genre nor C41_GenreContribuable, so RecType is
                ' inferred from the block. NomFamille is only written inside Personne, which the
                ' export uses for RecType 1.
                If MyImportXml.Section = "D" Then
                    ' The RecType pair is added ahead of LastName. In an R or A section RecType
                    ' arrives from C41 instead, so the slip never gets the column twice.
                    MyImportXml.SqlColumnsSlip += "[RecType]" & ","
                    ' Trim on the literal "1" leaves "1", and ConvertData converts it against the
                    ' RecType column like any tag value.
                    MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RecType", Trim("1")) & ","
                End If
                MyImportXml.SqlColumnsSlip += "[LastName]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","
            Case "Prenom"
                ' Prenom appears only inside Personne. Its RaisonSociale counterpart is Nom2,
                ' which maps to the same FirstName column.
                MyImportXml.SqlColumnsSlip += "[FirstName]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","

            Case "NAS"
                ' NAS and AutreNoId both fill PartnerID. The export writes only one of the two
                ' blocks per slip, so only one PartnerID pair is added.
                MyImportXml.SqlColumnsSlip += "[PartnerID]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("PartnerID", Trim(elementValue)) & ","

            Case "AutreNoId"
                MyImportXml.SqlColumnsSlip += "[PartnerID]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("PartnerID", Trim(elementValue)) & ","

            Case "Nom1"
                ' In a D section Nom1 only appears inside RaisonSociale, which the export writes
                ' for RecType 3 and 4 alike, so both come back as 3.
                If MyImportXml.Section = "D" Then
                    MyImportXml.SqlColumnsSlip += "[RecType]" & ","
                    ' The literal "3" is stored for any company block. A slip exported from a D
                    ' element with RecType 4 therefore comes back as 3.
                    MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RecType", Trim("3")) & ","
                End If

                MyImportXml.SqlColumnsSlip += "[LastName]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("LastName", Trim(elementValue)) & ","
            Case "Nom2"
                ' Nom2 is optional on export, so FirstName is absent from the insert when the tag
                ' was not written.
                MyImportXml.SqlColumnsSlip += "[FirstName]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("FirstName", Trim(elementValue)) & ","
            ' The exported Ligne1 joins Apartment, StreetNo and Street, so the whole line is
            ' stored in Street. Apartment and StreetNo are not split back out.
            Case "Ligne1"
                MyImportXml.SqlColumnsSlip += "[Street]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Street", Trim(elementValue)) & ","

            ' NoReference repeats PartnerId, which is already read from NAS or AutreNoId.
            Case "NoReference"

            Case "C1_RevenuNetCdnEtranger"
                ' From here to C35 each tag maps one-to-one onto a Box column. The box number in
                ' the tag name is the column, so C15A_FraisFinancierInteret goes to Box15A.
                MyImportXml.SqlColumnsSlip += "[Box1]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box1", Trim(elementValue)) & ","
            Case "C2_RevenuNetEtranger"
                MyImportXml.SqlColumnsSlip += "[Box2]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box2", Trim(elementValue)) & ","
            Case "C3_RevenuNetLocationCdnEtranger"
                MyImportXml.SqlColumnsSlip += "[Box3]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box3", Trim(elementValue)) & ","
            Case "C4_RevenuNetLocationEtranger"
                MyImportXml.SqlColumnsSlip += "[Box4]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box4", Trim(elementValue)) & ","
            Case "C5_Amortissement"
                MyImportXml.SqlColumnsSlip += "[Box5]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box5", Trim(elementValue)) & ","
            Case "C6A_DividendeDetermine"
                MyImportXml.SqlColumnsSlip += "[Box6A]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box6A", Trim(elementValue)) & ","
            Case "C6B_DividendeOrdinaire"
                MyImportXml.SqlColumnsSlip += "[Box6B]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box6B", Trim(elementValue)) & ","
            Case "C7_InteretCdn"
                MyImportXml.SqlColumnsSlip += "[Box7]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box7", Trim(elementValue)) & ","
            Case "C8_DividendeInteretEtranger"
                MyImportXml.SqlColumnsSlip += "[Box8]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box8", Trim(elementValue)) & ","
            Case "C9_RistourneCoop"
                MyImportXml.SqlColumnsSlip += "[Box9]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box9", Trim(elementValue)) & ","
            Case "C10_GainCapitalDeduction"
                MyImportXml.SqlColumnsSlip += "[Box10]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box10", Trim(elementValue)) & ","
            Case "C11_ProvisionAllienation"
                MyImportXml.SqlColumnsSlip += "[Box11]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box11", Trim(elementValue)) & ","
            Case "C12_GainCapitalNonDeduction"
                MyImportXml.SqlColumnsSlip += "[Box12]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box12", Trim(elementValue)) & ","
            Case "C13_PertePlacement"
                MyImportXml.SqlColumnsSlip += "[Box13]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box13", Trim(elementValue)) & ","

            Case "C14_RevenuBrut"
                MyImportXml.SqlColumnsSlip += "[Box14]" & ","
                ' Box14 is imported the same way whichever width it was written with, 12 under
                ' MMSupRL10 or 13 under MMSupRL11.
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box14", Trim(elementValue)) & ","

            Case "C15A_FraisFinancierInteret"
                MyImportXml.SqlColumnsSlip += "[Box15A]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box15A", Trim(elementValue)) & ","

            Case "C15B_PaiementCompensatoire"
                MyImportXml.SqlColumnsSlip += "[Box15B]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box15B", Trim(elementValue)) & ","

            Case "C16_ImpotQueRetenuSource"
                MyImportXml.SqlColumnsSlip += "[Box16]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box16", Trim(elementValue)) & ","

            Case "C17_ImpotEtrangerRevenuNonEntr"
                MyImportXml.SqlColumnsSlip += "[Box17]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box17", Trim(elementValue)) & ","
            Case "C18_ImpotEtrangerRevenuEntr"
                MyImportXml.SqlColumnsSlip += "[Box18]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box18", Trim(elementValue)) & ","

            Case "C19_DonBienfaisance"
                MyImportXml.SqlColumnsSlip += "[Box19]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box19", Trim(elementValue)) & ","
            Case "C20_AutreDon"
                MyImportXml.SqlColumnsSlip += "[Box20]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box20", Trim(elementValue)) & ","
            Case "C21A_CreditImpotBiensAmort"
                MyImportXml.SqlColumnsSlip += "[Box21A]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box21A", Trim(elementValue)) & ","
            Case "C21B_CreditImpotAutreBiens"
                MyImportXml.SqlColumnsSlip += "[Box21B]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box21B", Trim(elementValue)) & ","
            Case "C24A_PartDette"
                ' CapitalVerse is absent when all three boxes were zero. In that case these three
                ' columns are left out of the insert entirely.
                MyImportXml.SqlColumnsSlip += "[Box24A]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box24A", Trim(elementValue)) & ","
            Case "C24B_PartBiensAdmis"
                MyImportXml.SqlColumnsSlip += "[Box24B]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box24B", Trim(elementValue)) & ","
            Case "C24C_PartActifTotal"
                MyImportXml.SqlColumnsSlip += "[Box24C]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box24C", Trim(elementValue)) & ","

            Case "C26_FractionRisque"
                MyImportXml.SqlColumnsSlip += "[Box26]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box26", Trim(elementValue)) & ","

            Case "C27_PerteMembreRespLimite"
                MyImportXml.SqlColumnsSlip += "[Box27]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box27", Trim(elementValue)) & ","

            Case "C28_ExploCdn"
                MyImportXml.SqlColumnsSlip += "[Box28]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box28", Trim(elementValue)) & ","

            Case "C29_MiseEnValeurCdn"
                MyImportXml.SqlColumnsSlip += "[Box29]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box29", Trim(elementValue)) & ","

            Case "C30_BiensPetroleGaz"
                MyImportXml.SqlColumnsSlip += "[Box30]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box30", Trim(elementValue)) & ","
            Case "C31_ExploMiseEnValeurEtranger"
                MyImportXml.SqlColumnsSlip += "[Box31]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box31", Trim(elementValue)) & ","

            Case "C32_ExploQue"
                MyImportXml.SqlColumnsSlip += "[Box32]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box32", Trim(elementValue)) & ","
            Case "C33_ExploMinePetroleGazQue"
                MyImportXml.SqlColumnsSlip += "[Box33]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box33", Trim(elementValue)) & ","

            Case "C34_ExploNordQue"
                MyImportXml.SqlColumnsSlip += "[Box34]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box34", Trim(elementValue)) & ","

            Case "C35_AideCase28"
                ' Box35 tags name the referenced box after "AideCase", so C35_AideCase28 goes to
                ' Box35_28.
                MyImportXml.SqlColumnsSlip += "[Box35_28]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box35_28", Trim(elementValue)) & ","
            Case "C35_AideCase29"
                MyImportXml.SqlColumnsSlip += "[Box35_29]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box35_29", Trim(elementValue)) & ","
            Case "C35_AideCase30"
                MyImportXml.SqlColumnsSlip += "[Box35_30]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box35_30", Trim(elementValue)) & ","
            Case "C35_AideCase32"
                MyImportXml.SqlColumnsSlip += "[Box35_32]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box35_32", Trim(elementValue)) & ","
            Case "C35_AideCase33"
                MyImportXml.SqlColumnsSlip += "[Box35_33]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box35_33", Trim(elementValue)) & ","
            Case "C35_AideCase34"
                MyImportXml.SqlColumnsSlip += "[Box35_34]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box35_34", Trim(elementValue)) & ","

            Case "C36_PourcentPart"
                ' The "00.0000" text is trimmed and passed to ConvertData, so "05.0000" is not
                ' reformatted here.
                MyImportXml.SqlColumnsSlip += "[PartnersShare]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("PartnersShare", Trim(elementValue)) & ","
            Case "C37_NbUniteAssocie"
                MyImportXml.SqlColumnsSlip += "[UnitsOwned]" & ","
                ' C37 arrives only when UnitsOwned was non-zero on export. A zero share count
                ' leaves UnitsOwned out of the insert.
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("UnitsOwned", Trim(elementValue)) & ","
            Case "C38_GenreActivite"
                ' Business code, partnership code, Quebec percentage, Box70, Box72, Box73, Box75,
                ' Box76 and the tax shelter fields are repeated on every slip, so only the copy on
                ' the first slip of the return is read and later copies are ignored. Summary
                ' values are appended as "[Column]=value, " pairs.
                If MyImportXml.CurrentReturn.SlipCount = 0 Then
                    ' DataTable must be switched before ConvertData so that the summary column,
                    ' not a slip column, is used for the conversion.
                    MyImportXml.DataTable = "R15Sum"
                    ReturnField = "[BusinessCode]"
                    ' Summary pairs end with ", ", while the slip columns and values above end
                    ' with ",".
                    ReturnValue = MyImportXml.ConvertData("BusinessCode", Trim(elementValue)) & ", "
                    MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                    ' Restored right after the append, so the next slip tag is converted against
                    ' the slip table again.
                    MyImportXml.DataTable = Restore_Table
                End If
            Case "C39_GenreSociete"
                ' Same first-slip rule as C38. When SlipCount is not 0 this tag adds nothing and
                ' still returns True.
                If MyImportXml.CurrentReturn.SlipCount = 0 Then
                    MyImportXml.DataTable = "R15Sum"
                    ReturnField = "[PartnershipCode]"
                    ReturnValue = MyImportXml.ConvertData("PartnershipCode", Trim(elementValue)) & ", "
                    MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                    ' elementValue is compared here without trimming, so " 1" takes the Else
                    ' branch. For "1", IsLimited gets "1" and IsLimitedNo gets "0". Any other code
                    ' goes into IsLimited as it is, and IsLimitedNo gets "1".
                    If elementValue = "1" Then
                        ReturnField = "[IsLimited]"
                        ' IsLimited is converted from the untrimmed elementValue in both branches,
                        ' while PartnershipCode above was converted from the trimmed value.
                        ReturnValue = MyImportXml.ConvertData("IsLimited", elementValue) & ", "
                        MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                        ReturnField = "[IsLimitedNo]"
                        ReturnValue = MyImportXml.ConvertData("IsLimitedNo", "0") & ", "
                        MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                    Else
                        ReturnField = "[IsLimited]"
                        ReturnValue = MyImportXml.ConvertData("IsLimited", elementValue) & ", "
                        MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                        ReturnField = "[IsLimitedNo]"
                        ReturnValue = MyImportXml.ConvertData("IsLimitedNo", "1") & ", "
                        MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                    End If

                    MyImportXml.DataTable = Restore_Table
                End If
            Case "C40_GenreAssocie"
                ' MemberCode stays on the slip table, unlike C38, C39 and C42 around it.
                MyImportXml.SqlColumnsSlip += "[MemberCode]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("MemberCode", Trim(elementValue)) & ","
            Case "C41_GenreContribuable"
                ' For R and A sections this is the only place RecType enters the slip insert.
                MyImportXml.SqlColumnsSlip += "[RecType]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("RecType", Trim(elementValue)) & ","
            Case "C42_PourcentAffaireQue"
                ' Same first-slip rule. The value arrives as "000.000000" text, such as
                ' "045.500000", and is converted as is.
                If MyImportXml.CurrentReturn.SlipCount = 0 Then
                    MyImportXml.DataTable = "R15Sum"
                    ReturnField = "[PercentageQuebec]"
                    ReturnValue = MyImportXml.ConvertData("PercentageQuebec", Trim(elementValue)) & ", "
                    MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                    MyImportXml.DataTable = Restore_Table
                End If
            Case "C43_RemboursementCapital"
                MyImportXml.SqlColumnsSlip += "[Box43]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box43", Trim(elementValue)) & ","
            Case "C44_CreditImpotDividende"
                MyImportXml.SqlColumnsSlip += "[Box44]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box44", Trim(elementValue)) & ","
            Case "C45_GainCapitalBiensRessources"
                MyImportXml.SqlColumnsSlip += "[Box45]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box45", Trim(elementValue)) & ","

            Case "C50_NbUniteAcquise"
                ' Box50 was written from the default ToString of its value, and it is converted
                ' here against the slip table's Box50 column.
                MyImportXml.SqlColumnsSlip += "[Box50]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box50", Trim(elementValue)) & ","
            Case "C51_CoutUnitaire"
                MyImportXml.SqlColumnsSlip += "[Box51]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box51", Trim(elementValue)) & ","
            Case "C52_CoutTotal"
                MyImportXml.SqlColumnsSlip += "[Box52]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box52", Trim(elementValue)) & ","
            Case "C53_RecoursLimite"
                MyImportXml.SqlColumnsSlip += "[Box53]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box53", Trim(elementValue)) & ","
            Case "C54_RajustementRisque"
                MyImportXml.SqlColumnsSlip += "[Box54]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box54", Trim(elementValue)) & ","
            Case "C55_AutreReduction"
                MyImportXml.SqlColumnsSlip += "[Box55]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box55", Trim(elementValue)) & ","
            Case "C60_ExploCdn"
                MyImportXml.SqlColumnsSlip += "[Box60]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box60", Trim(elementValue)) & ","
            Case "C61_MiseEnValeurCdn"
                MyImportXml.SqlColumnsSlip += "[Box61]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box61", Trim(elementValue)) & ","
            Case "C62_ExploQue"
                MyImportXml.SqlColumnsSlip += "[Box62]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box62", Trim(elementValue)) & ","
            Case "C63_ExploMinePetroleGazQue"
                MyImportXml.SqlColumnsSlip += "[Box63]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box63", Trim(elementValue)) & ","
            Case "C64_ExploNordQue"
                MyImportXml.SqlColumnsSlip += "[Box64]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box64", Trim(elementValue)) & ","
            Case "C65_EmissionAction"
                MyImportXml.SqlColumnsSlip += "[Box65]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box65", Trim(elementValue)) & ","
            Case "C66_AideCase60"
                MyImportXml.SqlColumnsSlip += "[Box66_60]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box66_60", Trim(elementValue)) & ","
            Case "C66_AideCase61"
                MyImportXml.SqlColumnsSlip += "[Box66_61]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box66_61", Trim(elementValue)) & ","
            Case "C66_AideCase62"
                MyImportXml.SqlColumnsSlip += "[Box66_62]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box66_62", Trim(elementValue)) & ","
            Case "C66_AideCase63"
                MyImportXml.SqlColumnsSlip += "[Box66_63]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box66_63", Trim(elementValue)) & ","
            Case "C66_AideCase64"
                MyImportXml.SqlColumnsSlip += "[Box66_64]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box66_64", Trim(elementValue)) & ","
            Case "C70_CodeCredit"
                ' Box70 is read from the slip row on export but stored on the summary, and only
                ' while SlipCount is 0.
                If MyImportXml.CurrentReturn.SlipCount = 0 Then
                    MyImportXml.DataTable = "R15Sum"
                    ReturnField = "[Box70]"
                    ReturnValue = MyImportXml.ConvertData("Box70", Trim(elementValue)) & ", "
                    MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                    MyImportXml.DataTable = Restore_Table
                End If
            Case "C71_MontantAdmi"
                ' Box71 is the one CreditImpot field that stays on the slip table.
                MyImportXml.SqlColumnsSlip += "[Box71]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box71", Trim(elementValue)) & ","
            Case "C72_CodeRegion"
                ' Same first-slip rule as C70. Later slips' Box72 values are discarded even if
                ' they differ.
                If MyImportXml.CurrentReturn.SlipCount = 0 Then
                    MyImportXml.DataTable = "R15Sum"
                    ReturnField = "[Box72]"
                    ReturnValue = MyImportXml.ConvertData("Box72", Trim(elementValue)) & ", "
                    MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                    MyImportXml.DataTable = Restore_Table
                End If
            Case "C73_CodeFrais"
                If MyImportXml.CurrentReturn.SlipCount = 0 Then
                    MyImportXml.DataTable = "R15Sum"
                    ReturnField = "[Box73]"
                    ReturnValue = MyImportXml.ConvertData("Box73", Trim(elementValue)) & ", "
                    MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                    MyImportXml.DataTable = Restore_Table
                End If
            Case "C74_PourcentPart"
                ' Box74 stays on the slip table, unlike Box70, Box72 and Box73 around it.
                MyImportXml.SqlColumnsSlip += "[Box74]" & ","
                MyImportXml.SqlValuesSlip += MyImportXml.ConvertData("Box74", Trim(elementValue)) & ","
            Case "C75_DateAcquisition"
                If MyImportXml.CurrentReturn.SlipCount = 0 Then
                    ' Only an 8-character value reaches ConvertR15Date. Any other length writes
                    ' nothing.
                    If elementValue.Length = 8 Then ' Implicitly ignores N if length is 1
                        MyImportXml.DataTable = "R15Sum"
                        ReturnField = "[Box75]"
                        ' Example: "20110315" becomes "03/15/2011" before ConvertData. Because the
                        ' export omits these tags for 1900-01-01, a slip without the tag leaves
                        ' Box75 out of the update.
                        ReturnValue = MyImportXml.ConvertData("Box75", ConvertR15Date(elementValue)) & ", "
                        MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                        MyImportXml.DataTable = Restore_Table
                    End If
                End If
            Case "C76_DateUtilisation"
                If MyImportXml.CurrentReturn.SlipCount = 0 Then
                    If elementValue.Length = 8 Then ' Implicitly ignores N if length is 1
                        MyImportXml.DataTable = "R15Sum"
                        ReturnField = "[Box76]"
                        ' Same length guard as C75, so a value that is not exactly 8 characters
                        ' never reaches ConvertR15Date and Box76 is skipped.
                        ReturnValue = MyImportXml.ConvertData("Box76", ConvertR15Date(elementValue)) & ", "
                        MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                        MyImportXml.DataTable = Restore_Table
                    End If
                End If
            Case "NoIdAbri"
                ' TaxShelterID is read from the first slip only. AbriFiscal may be missing on that
                ' slip, in which case the value is never imported.
                If MyImportXml.CurrentReturn.SlipCount = 0 Then
                    MyImportXml.DataTable = "R15Sum"
                    ReturnField = "[TaxShelterID]"
                    ReturnValue = MyImportXml.ConvertData("TaxShelterID", Trim(elementValue)) & ", "
                    MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                    MyImportXml.DataTable = Restore_Table
                End If

            Case "CodeActivite"
                ' CodeActivite goes to TaxShelterCode on the summary under the same first-slip
                ' rule as NoIdAbri.
                If MyImportXml.CurrentReturn.SlipCount = 0 Then
                    MyImportXml.DataTable = "R15Sum"
                    ReturnField = "[TaxShelterCode]"
                    ReturnValue = MyImportXml.ConvertData("TaxShelterCode", Trim(elementValue)) & ", "
                    MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue
                    MyImportXml.DataTable = Restore_Table
                End If

            Case Else
                ' False tells the caller the tag is not a slip field. Listed tags that store
                ' nothing still fall through to True.
                Return False
        End Select

        ' Reached by every listed case, including Annee, Genre, NoReference and the summary tags
        ' skipped after the first slip.
        Return True

    End Function

    ''' <summary>
    ''' Maps summary-section elements. Only DateClotureExercice is read here, appended as
    ''' "[YearEnd]=value, ". Every other tag returns False.
    ''' </summary>
    Shared Function ImportSumXml(ByVal MyImportXml As ImportXml,
                       ByVal TagName As String,
                       ByVal elementValue As String) As Boolean

        ' Assigned only in the DateClotureExercice case, where they build one "[Column]=value, "
        ' pair for SqlSummary.
        Dim ReturnField As String
        Dim ReturnValue As String

        ' Tags are matched exactly and with case. Container tags such as T or Societe, and company
        ' fields such as NoId, all return False here.
        Select Case TagName

            Case "DateClotureExercice"
                ReturnField = "[YearEnd]"
                ' There is no length check here. ConvertR15Date throws for fewer than 8
                ' characters, and the "DDDDDDDD" placeholder that the export writes for a missing
                ' year end passes through as "DD/DD/DDDD".
                ReturnValue = MyImportXml.ConvertData("YearEnd", ConvertR15Date(elementValue)) & ", "
                ' Uses the same "[Column]=value, " shape as the summary fields from ImportSlipXml
                ' and appends to the same SqlSummary string.
                MyImportXml.SqlSummary += ReturnField & "=" & ReturnValue

            Case Else
                ' False covers every summary tag except DateClotureExercice, so the company data
                ' written under Societe is not read by this function.
                Return False

        End Select

        ' Reached only after DateClotureExercice has been appended.
        Return True

    End Function
    ''' <summary>
    ''' Rearranges an 8-character yyyyMMdd value into MM/dd/yyyy text for ConvertData. Characters
    ''' 0-3 are the year, 4-5 the month and 6-7 the day. Digits are not checked and anything past
    ''' the eighth character is dropped. Input shorter than 8 characters throws
    ''' ArgumentOutOfRangeException from Substring.
    ''' </summary>
    Private Shared Function ConvertR15Date(ByVal elementValue As String) As String


        Dim yy As String

        ' Example: for "20110315" the year is the first four characters, "2011".
        yy = elementValue.Substring(0, 4)

        ' get month from yyyyMMdd
        Dim mm As String
        ' Continuing the example, characters 4 and 5 give the month "03".
        mm = elementValue.Substring(4, 2)


        Dim dd As String
        ' Characters 6 and 7 give the day "15". Substring throws ArgumentOutOfRangeException here
        ' if the input has fewer than 8 characters.
        dd = elementValue.Substring(6, 2)


        ' The parts are joined as month/day/year, so "20110315" returns "03/15/2011" and
        ' "DDDDDDDD" returns "DD/DD/DDDD".
        ConvertR15Date = mm & "/" & dd & "/" & yy

    End Function

End Class
