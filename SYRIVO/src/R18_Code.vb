' Writes the R18 slip and summary sections of an XML filing, and maps the tags of an imported R18
' XML file back onto slip columns. MMSumRL and MMSupRL choose a layout from
' Common.Globals.XMLYEARRL and pass the rows to their "10" or "11" variant. Each variant wraps its
' output in an XMLSlipLine.StartSection and EndSection pair and emits one XmlFiling.AddLine call
' per element, in output order. Calls with value "xxxxx" and length 0 mark element boundaries,
' with the slash form ending the element opened earlier, so each opening call needs its matching
' closing call in the same branch. The shared string fields are used as tag names both when slips
' are written and when ImportSlipXml matches incoming tags, so changing one changes both
' directions.
Imports System.data.SqlClient

Public Class R18_Code
    ''' <summary>
    ''' Element names shared by the slip writers and ImportSlipXml. Each one is passed to AddLine as
    ''' the output tag name and is also a Case value on import.
    ''' </summary>
    Private Shared SerialMM As String = "NoReleve"
    Private Shared SIN As String = "NAS"
    Private Shared LastName As String = "NomFamille"
    Private Shared FirstName As String = "Prenom"
    Private Shared Initial As String = "Initiale"
    Private Shared Name1 As String = "Nom1"
    Private Shared Name2 As String = "Nom2"
    Private Shared RecType As String = "Type"
    ''' <summary>
    ''' "No" is the only tag here that ImportSlipXml hands to BuildSqlRepeatTag, together with
    ''' TagRecipient1, instead of to plain BuildSql.
    ''' </summary>
    Private Shared RecipientNumber As String = "No"
    Private Shared Address1 As String = "Ligne1"
    Private Shared Address2 As String = "Ligne2"
    Private Shared City As String = "Ville"
    Private Shared Prov As String = "Province"
    Private Shared Postal As String = "CodePostal"
    Private Shared Currency As String = "CodeDeLaDevise"
    Private Shared DateTransaction As String = "C14_DateTransaction"
    ''' <summary>
    ''' "C15_Genre" and "C22_Genre" differ only by their prefix. That prefix is what keeps the
    ''' traded-security and received-security cases apart in ImportSlipXml.
    ''' </summary>
    Private Shared CodeOfSecurity As String = "C15_Genre"
    Private Shared NumberOfSecurities As String = "C16_Quantite"
    Private Shared DescriptionOfSecurities As String = "C17_Description"
    Private Shared IDNumber As String = "C18_NoValeur"
    Private Shared FaceValue As String = "C19_ValeurNominale"
    Private Shared CostOrBookValue As String = "C20_ValeurComptable"
    Private Shared ProceedsOfDisposition As String = "C21_AlienationPaiement"
    Private Shared CodeOfSecurityReceived As String = "C22_Genre"
    Private Shared NumberOfSecuritiesReceived As String = "C23_Quantite"
    Private Shared DescriptionOfSecuritiesReceived As String = "C24_Description"
    ''' <summary>
    ''' Written only in records whose _MagDataTypeRL is "4" or "5". On import it is stored in the
    ''' SerialOriginal column, not a column of the same name.
    ''' </summary>
    Private Shared SerialMMPrevious As String = "NoReleveDerniereTrans"

    ''' <summary>
    ''' Returns the column that holds the year for a form. ("R18", "SLIP") gives "TaxYear" and
    ''' ("R18", "SUM") gives "Year". Any other form name or form type gives the empty string. The
    ''' match is case-sensitive, so ("r18", "SUM") also gives "".
    ''' </summary>
    Shared Function YearFieldName(ByVal formName As String, ByVal formType As String) As String
        Dim res As String
        Select Case formType
            Case Is = "SLIP"
                res = formName
                Select Case res
                    Case Is = "R18"
                        YearFieldName = "TaxYear"
                    Case Else
                        YearFieldName = ""
                End Select
            Case Is = "SUM"
                res = formName
                Select Case res
                    Case Is = "R18"
                        YearFieldName = "Year"
                    Case Else
                        YearFieldName = ""
                End Select
            Case Else
                YearFieldName = ""
        End Select
    End Function

    ''' <summary>
    ''' Maps a field name to the name of a validation type for the given form. Both arguments are
    ''' upper-cased before matching, so case is ignored. For example, GetPattern("faceValue", "r18")
    ''' returns "MRQ_Decimal12Type". An unmatched field or form keeps the empty string set at the
    ''' start.
    ''' </summary>
    Public Function GetPattern(ByVal field As String, ByVal formName As String) As String
        Dim res As String
        ' The default result, returned whenever no inner or outer case matches.
        GetPattern = ""
        field = field.ToUpper

        Select Case UCase(formName)

            Case Is = "R18"
                res = UCase(field)
                Select Case res
                    Case Is = "NAME1"
                        GetPattern = "NameType"
                    Case Is = "NAME2"
                        GetPattern = "NameType_0"
                    Case Is = "SIN"
                        GetPattern = "sinType"
                    ' SIN2 gets the "_0" variant of the SIN type, in the same way that NAME2 and
                    ' ADDRESS2 get the "_0" variants of their first-field types.
                    Case Is = "SIN2"
                        GetPattern = "sinType_0"
                    Case Is = "ADDRESS1"
                        GetPattern = "char30Type"
                    Case Is = "ADDRESS2"
                        GetPattern = "char30Type_0"
                    Case Is = "CITY"
                        GetPattern = "char30Type_0"
                    Case Is = "PROV"
                        GetPattern = "provinceStateType_0"
                    Case Is = "POSTAL"
                        GetPattern = "pcType_0"
                    Case Is = "COUNTRY"
                        GetPattern = "CountryType_0"
                    Case Is = "RECTYPE"
                        GetPattern = "MRQ_Indicateur1-4Type"
                    Case Is = "BENIFICIARYNUM"
                        GetPattern = "Char20Type"
                    Case Is = "SIN"
                        GetPattern = "NasType"
                    Case Is = "DATETRANSACTION"
                        GetPattern = "DateType"
                    Case Is = "CODEOFSECURITY"
                        GetPattern = "Char3Type_0"
                    Case Is = "NUMBEROFSECURITIES"
                        ' These type names mirror the lengths the slip writer passes to AddLine.
                        ' NUMBEROFSECURITIES is written as "A4" with length 15,
                        ' NUMBEROFSECURITIESRECEIVED as "A4" with length 12, and the money fields
                        ' as "A" with length 12.
                        GetPattern = "MRQ_decimal15_4Type"
                    Case Is = "DESCRIPTIONOFSECURITIES"
                        GetPattern = "char60Type"
                    Case Is = "IDNUMBER"
                        GetPattern = "char12Type"
                    Case Is = "FACEVALUE"
                        GetPattern = "MRQ_Decimal12Type"
                    Case Is = "COSTORBOOKVALUE"
                        GetPattern = "MRQ_Decimal12Type"
                    Case Is = "PROCEEDSOFDISPOSITION"
                        ' Only proceeds of disposition map to a signed decimal type. Face value
                        ' and cost map to the unsigned one.
                        GetPattern = "MRQ_SignedDecimal12Type"
                    Case Is = "CODEOFSECURITYRECEIVED"
                        GetPattern = "Char3Type_0"
                    Case Is = "NUMBEROFSECURITIESRECEIVED"
                        GetPattern = "MRQ_decimal12_4Type"
                    Case Is = "DESCRIPTIONOFSECURITIESRECEIVED"
                        GetPattern = "char60Type"
                    Case Is = "REPORTCODE"
                        GetPattern = "MRQ_RAD"

                End Select
            Case Is = "R18SUM"
                res = UCase(field)
                Select Case res

                End Select
        End Select

    End Function

    ''' <summary>
    ''' Chooses the summary layout from XMLYEARRL. Any value other than "10" or "11" writes nothing,
    ''' not even the section markers.
    ''' </summary>
    Sub MMSumRL(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        Select Case Common.Globals.XMLYEARRL
            Case Is = "10"
                MMSumRL10(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
            Case Is = "11"
                MMSumRL11(xmlFilingObj, summaryRow, companyRow, numberOfSlips)
        End Select
    End Sub

    ''' <summary>
    ''' Writes the summary record T: the year, the slip count and a payer block with identifiers,
    ''' names and address. numberOfSlips is written unchanged into NbReleves, so the caller must
    ''' count the slips itself.
    ''' </summary>
    Sub MMSumRL10(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        ' Opens a reporting section keyed by the company and the summary row id. The recipient
        ' name and SIN are left empty because a summary has no recipient. EndSection below closes
        ' it.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "R18Summary", "", summaryRow("R18SUM_ID"))

        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-18 slips")
        xmlFilingObj.AddLine("", "", "", True, "Payeur", "", 0, "xxxxx")
        ' NoId takes the first 10 characters of IDNoQ, and NoDossier below takes 4 characters
        ' starting at position 13 of the same value. For a 16-character IDNoQ, characters 1-10 and
        ' 13-16 are used and 11-12 are dropped. A null IDNoQ becomes "" through IfNull, and Left
        ' and Mid then both yield "".
        xmlFilingObj.AddLine("R050", "R18SUM", "IDNoQ", True, "NoId", "N", 10, Microsoft.VisualBasic.Left(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 10))
        ' TypeDossier is always the constant "RS", whatever the company row holds.
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS")
        xmlFilingObj.AddLine("R051", "R18SUM", "IDNoQ", True, "NoDossier", "N", 4, Microsoft.VisualBasic.Mid(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 13, 4))
        ' NEQ and the address lines are passed straight from the row, without IfNull. A DBNull
        ' value therefore reaches AddLine unchanged.
        xmlFilingObj.AddLine("R052", "R18SUM", "NEQ", False, "NEQ", "N", 10, companyRow("NEQ"))
        ' IfNull turns a null name into "" before Format is applied, so a missing Name1 or Name2
        ' is passed as an empty string.
        xmlFilingObj.AddLine("R058", "R18SUM", "", False, "Nom1", "C", 60, Format(Common.Globals.IfNull(companyRow("Name1"), ""), ""))
        xmlFilingObj.AddLine("R059", "R18SUM", "", False, "Nom2", "C", 60, Format(Common.Globals.IfNull(companyRow("Name2"), ""), ""))
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("R053", "R18SUM", "Address1", True, "Ligne1", "C", 30, companyRow("Address1"))
        xmlFilingObj.AddLine("R054", "R18SUM", "Address2", False, "Ligne2", "C", 30, companyRow("Address2"))
        xmlFilingObj.AddLine("R055", "R18SUM", "City", False, "Ville", "C", 30, companyRow("City"))
        ' CStr is applied directly to Prov and Country, so both columns must be non-null here.
        ' GetProvRLMM derives the province value from the pair.
        xmlFilingObj.AddLine("R056", "R18SUM", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(CStr(companyRow("Prov")), CStr(companyRow("Country"))))
        ' Spaces are stripped so that a postal code fits the 6-character field. For example, "A1A
        ' 1A1" becomes "A1A1A1".
        xmlFilingObj.AddLine("R057", "R18SUM", "POSTAL", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""))
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "/Payeur", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx")

        ' EndSection runs before the Groupe18 close is written, so that closing line falls outside
        ' this summary's section. No opening Groupe18 is written here; the group has to be open
        ' already when this method is called.
        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/Groupe18", "", 0, "xxxxx")
    End Sub

    ''' <summary>
    ''' Emits exactly the same sequence as MMSumRL10. A change to one layout is not picked up by the
    ''' other.
    ''' </summary>
    Sub MMSumRL11(ByVal xmlFilingObj As XmlFiling, ByVal summaryRow As DataRow, ByVal companyRow As DataRow, ByVal numberOfSlips As Integer)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), "", "R18Summary", "", summaryRow("R18SUM_ID"))

        xmlFilingObj.AddLine("", "", "", True, "T", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
        xmlFilingObj.AddLine("", "", "", True, "NbReleves", "N", 9, numberOfSlips, "Total number of RL-18 slips")
        xmlFilingObj.AddLine("", "", "", True, "Payeur", "", 0, "xxxxx")
        xmlFilingObj.AddLine("R050", "R18SUM", "IDNoQ", True, "NoId", "N", 10, Microsoft.VisualBasic.Left(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 10))
        xmlFilingObj.AddLine("", "", "", True, "TypeDossier", "C", 2, "RS")
        xmlFilingObj.AddLine("R051", "R18SUM", "IDNoQ", True, "NoDossier", "N", 4, Microsoft.VisualBasic.Mid(Common.Globals.IfNull(companyRow("IDNoQ"), ""), 13, 4))
        xmlFilingObj.AddLine("R052", "R18SUM", "NEQ", False, "NEQ", "N", 10, companyRow("NEQ"))
        xmlFilingObj.AddLine("R058", "R18SUM", "", False, "Nom1", "C", 60, Format(Common.Globals.IfNull(companyRow("Name1"), ""), ""))
        xmlFilingObj.AddLine("R059", "R18SUM", "", False, "Nom2", "C", 60, Format(Common.Globals.IfNull(companyRow("Name2"), ""), ""))
        xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("R053", "R18SUM", "Address1", True, "Ligne1", "C", 30, companyRow("Address1"))
        xmlFilingObj.AddLine("R054", "R18SUM", "Address2", False, "Ligne2", "C", 30, companyRow("Address2"))
        xmlFilingObj.AddLine("R055", "R18SUM", "City", False, "Ville", "C", 30, companyRow("City"))
        xmlFilingObj.AddLine("R056", "R18SUM", "Prov", False, "Province", "C", 20, Common.Globals.GetProvRLMM(CStr(companyRow("Prov")), CStr(companyRow("Country"))))
        xmlFilingObj.AddLine("R057", "R18SUM", "POSTAL", False, "CodePostal", "C", 6, Replace(Common.Globals.IfNull(companyRow("Postal"), ""), " ", ""))
        xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "/Payeur", "", 0, "xxxxx")
        xmlFilingObj.AddLine("", "", "", True, "/T", "", 0, "xxxxx")

        XMLSlipLine.EndSection()
        xmlFilingObj.AddLine("", "", "", True, "/Groupe18", "", 0, "xxxxx")
    End Sub

    ''' <summary>
    ''' Chooses the slip layout from XMLYEARRL in the same way as MMSumRL. Unknown values write
    ''' nothing for the slip.
    ''' </summary>
    Sub MMSupRL(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        Select Case Common.Globals.XMLYEARRL
            Case Is = "10"
                MMSupRL10(xmlFilingObj, slipRow, companyRow)
            Case Is = "11"
                MMSupRL11(xmlFilingObj, slipRow, companyRow)
        End Select
    End Sub

    ''' <summary>
    ''' Writes one slip, whose shape depends on _MagDataTypeRL. "6" or "7" gives a short D record
    ''' with the year, serial and recipient name only. "1"-"3" gives a full R record, and "4"-"5"
    ''' gives a full A record that also carries the previous serial. Any other value takes the full
    ''' branch but writes no R or A opening or closing element.
    ''' </summary>
    Sub MMSupRL10(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        ' The section is keyed by company, printed recipient name, SIN and slip id. IfNull turns a
        ' null SIN into "" here, while the body below passes slipRow("SIN") unchanged.
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "R18Slip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("R18_ID"))

        ' Like with "[6-7]" matches a single character only. "6" matches, but "67" or " 6" do not
        ' and fall to the full-record branch.
        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
            ' The serial is tagged L050 in the D record and L053 in R and A records, under the
            ' same element name.
            xmlFilingObj.AddLine("L050", "R18", "SerialMM", True, R18_Code.SerialMM, "N", 9, slipRow("SerialMM"))
            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")
            ' RecType "1" or "2" is written as a person block with SIN and names. Any other value,
            ' including null (turned into "" by IfNull), is written as a Name1/Name2 block.
            If Common.Globals.IfNull(slipRow("RecType"), "") = "1" Or Common.Globals.IfNull(slipRow("RecType"), "") = "2" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L051", "R18", "SIN", True, R18_Code.SIN, "N", 9, slipRow("SIN"))
                xmlFilingObj.AddLine("L064", "R18", "LastName1", True, R18_Code.LastName, "C", 30, slipRow("LastName1"))
                xmlFilingObj.AddLine("L063", "R18", "FirstName1", True, R18_Code.FirstName, "C", 30, slipRow("FirstName1"))
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx")
            Else
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L052", "R18", "Name1", True, R18_Code.Name1, "C", 30, slipRow("Name1"))
                xmlFilingObj.AddLine("L055", "R18", "Name2", False, R18_Code.Name2, "C", 30, slipRow("Name2"))
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx")

        Else

            ' The opening element here is chosen by the same tests used to close it further down.
            ' _MagDataTypeRL must therefore not change while this method runs.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
            xmlFilingObj.AddLine("L053", "R18", "SerialMM", True, R18_Code.SerialMM, "N", 9, slipRow("SerialMM"))

            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")
            ' RecType itself and the recipient number are written only in full records. The D
            ' record carries neither.
            xmlFilingObj.AddLine("L054", "R18", "RecType", True, R18_Code.RecType, "N", 1, slipRow("RecType"))
            xmlFilingObj.AddLine("L082", "R18", "RecipientNumber", False, R18_Code.RecipientNumber, "C", 20, slipRow("RecipientNumber"))
            If Common.Globals.IfNull(slipRow("RecType"), "") = "1" Or Common.Globals.IfNull(slipRow("RecType"), "") = "2" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L051", "R18", "SIN", True, R18_Code.SIN, "N", 9, slipRow("SIN"))
                xmlFilingObj.AddLine("L064", "R18", "LastName1", True, R18_Code.LastName, "C", 30, slipRow("LastName1"))
                xmlFilingObj.AddLine("L063", "R18", "FirstName1", True, R18_Code.FirstName, "C", 30, slipRow("FirstName1"))
                ' The initial is written only in full records, and the D record's person block
                ' omits it.
                xmlFilingObj.AddLine("L056", "R18", "Initial1", False, R18_Code.Initial, "C", 1, slipRow("Initial1"))
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx")
            Else
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L052", "R18", "Name1", True, R18_Code.Name1, "C", 30, slipRow("Name1"))
                xmlFilingObj.AddLine("L055", "R18", "Name2", False, R18_Code.Name2, "C", 30, slipRow("Name2"))
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L057", "R18", "Address1", True, R18_Code.Address1, "C", 30, slipRow("Address1"))
            xmlFilingObj.AddLine("L058", "R18", "Address2", False, R18_Code.Address2, "C", 30, slipRow("Address2"))
            xmlFilingObj.AddLine("L059", "R18", "City", False, R18_Code.City, "C", 30, slipRow("City"))
            ' As in the summary, CStr requires non-null Prov and Country on the slip row.
            xmlFilingObj.AddLine("L060", "R18", "Prov", False, R18_Code.Prov, "C", 20, Common.Globals.GetProvRLMM(CStr(slipRow("Prov")), CStr(slipRow("Country"))))
            xmlFilingObj.AddLine("L061", "R18", "Postal", False, R18_Code.Postal, "C", 6, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")

            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")

            ' Only RecType "2", after trimming, adds the second recipient block, read from the
            ' SIN2, LastName2, FirstName2 and Initial2 columns.
            If Trim(Common.Globals.IfNull(slipRow("RecType"), "")) = "2" Then
                xmlFilingObj.AddLine("", "", "", True, "SecondBeneficiaire", "", 0, "xxxxx")
                ' The second recipient reuses the first recipient's element names. On import,
                ' BuildSqlFirstOrSecondRecipient decides whether a value goes to SIN or SIN2, and
                ' so on.
                xmlFilingObj.AddLine("L068", "R18", "SIN2", True, R18_Code.SIN, "N", 9, slipRow("SIN2"))
                xmlFilingObj.AddLine("L066", "R18", "LastName2", True, R18_Code.LastName, "C", 30, slipRow("LastName2"))
                xmlFilingObj.AddLine("L065", "R18", "FirstName2", True, R18_Code.FirstName, "C", 30, slipRow("FirstName2"))
                xmlFilingObj.AddLine("L069", "R18", "Initial2", False, R18_Code.Initial, "C", 1, slipRow("Initial2"))
                xmlFilingObj.AddLine("", "", "", True, "/SecondBeneficiaire", "", 0, "xxxxx")
            End If

            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L070", "R18", "Currency", False, R18_Code.Currency, "C", 3, slipRow("Currency"))
            ' The transaction date is written as an eight-character year-month-day string.
            ' ImportSlipXml reads it back through BuildSqlDate8.
            xmlFilingObj.AddLine("L071", "R18", "DateTransaction", False, R18_Code.DateTransaction, "C", 8, Format(slipRow("DateTransaction"), "yyyyMMdd"))
            ' Amounts are nested in two groups: the securities traded (L072-L078) and the
            ' securities received (L079-L081), each with its own open and close pair.
            xmlFilingObj.AddLine("", "", "", True, "TitreTransige", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L072", "R18", "CodeOfSecurity", False, R18_Code.CodeOfSecurity, "C", 3, slipRow("CodeOfSecurity"))
            ' "A4" is used for the two security quantities and "A" for the money amounts. Their
            ' lengths, 15 and 12, match the decimal type names GetPattern returns for these
            ' fields.
            xmlFilingObj.AddLine("L073", "R18", "NumberOfSecurities", False, R18_Code.NumberOfSecurities, "A4", 15, slipRow("NumberOfSecurities"))
            xmlFilingObj.AddLine("L074", "R18", "DescriptionOfSecurities", False, R18_Code.DescriptionOfSecurities, "C", 60, slipRow("DescriptionOfSecurities"))
            xmlFilingObj.AddLine("L075", "R18", "IDNumber", False, R18_Code.IDNumber, "C", 12, slipRow("IDNumber"))
            xmlFilingObj.AddLine("L076", "R18", "FaceValue", False, R18_Code.FaceValue, "A", 12, slipRow("FaceValue"))
            xmlFilingObj.AddLine("L077", "R18", "CostOrBookValue", False, R18_Code.CostOrBookValue, "A", 12, slipRow("CostOrBookValue"))
            xmlFilingObj.AddLine("L078", "R18", "ProceedsOfDisposition", False, R18_Code.ProceedsOfDisposition, "A", 12, slipRow("ProceedsOfDisposition"))
            xmlFilingObj.AddLine("", "", "", True, "/TitreTransige", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "TitreRecu", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L079", "R18", "CodeOfSecurityReceived", False, R18_Code.CodeOfSecurityReceived, "C", 3, slipRow("CodeOfSecurityReceived"))
            xmlFilingObj.AddLine("L080", "R18", "NumberOfSecuritiesReceived", False, R18_Code.NumberOfSecuritiesReceived, "A4", 12, slipRow("NumberOfSecuritiesReceived"))
            xmlFilingObj.AddLine("L081", "R18", "DescriptionOfSecuritiesReceived", False, R18_Code.DescriptionOfSecuritiesReceived, "C", 60, slipRow("DescriptionOfSecuritiesReceived"))
            xmlFilingObj.AddLine("", "", "", True, "/TitreRecu", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx")

            ' The closing element is chosen by the same tests as the opening element at the top of
            ' this branch.
            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                ' In an A record, the previous serial is the last value inside the record, written
                ' just before it closes.
                xmlFilingObj.AddLine("L082", "R18", "SerialMMPrevious", True, R18_Code.SerialMMPrevious, "N", 9, slipRow("SerialMMPrevious"))
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx")
            End If


        End If

        ' Closes the section opened at the start, whichever branch ran.
        XMLSlipLine.EndSection()
    End Sub

    ''' <summary>
    ''' Emits the same sequence as MMSupRL10 for every _MagDataTypeRL value. A change to one layout
    ''' is not picked up by the other.
    ''' </summary>
    Sub MMSupRL11(ByVal xmlFilingObj As XmlFiling, ByVal slipRow As DataRow, ByVal companyRow As DataRow)
        XMLSlipLine.StartSection(companyRow("Name1"), companyRow("CompanyNumber"), slipRow("Name1ToPrint"), "R18Slip", Common.Globals.IfNull(slipRow("SIN"), ""), slipRow("R18_ID"))

        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then
            xmlFilingObj.AddLine("", "", "", True, "D", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
            xmlFilingObj.AddLine("L050", "R18", "SerialMM", True, R18_Code.SerialMM, "N", 9, slipRow("SerialMM"))
            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")
            If Common.Globals.IfNull(slipRow("RecType"), "") = "1" Or Common.Globals.IfNull(slipRow("RecType"), "") = "2" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L051", "R18", "SIN", True, R18_Code.SIN, "N", 9, slipRow("SIN"))
                xmlFilingObj.AddLine("L064", "R18", "LastName1", True, R18_Code.LastName, "C", 30, slipRow("LastName1"))
                xmlFilingObj.AddLine("L063", "R18", "FirstName1", True, R18_Code.FirstName, "C", 30, slipRow("FirstName1"))
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx")
            Else
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L052", "R18", "Name1", True, R18_Code.Name1, "C", 30, slipRow("Name1"))
                xmlFilingObj.AddLine("L055", "R18", "Name2", False, R18_Code.Name2, "C", 30, slipRow("Name2"))
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "/D", "", 0, "xxxxx")

        Else

            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "R", "", 0, "xxxxx")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("", "", "", True, "A", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "Annee", "N", 4, "2012")
            xmlFilingObj.AddLine("L053", "R18", "SerialMM", True, R18_Code.SerialMM, "N", 9, slipRow("SerialMM"))

            xmlFilingObj.AddLine("", "", "", True, "Beneficiaire", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L054", "R18", "RecType", True, R18_Code.RecType, "N", 1, slipRow("RecType"))
            xmlFilingObj.AddLine("L082", "R18", "RecipientNumber", False, R18_Code.RecipientNumber, "C", 20, slipRow("RecipientNumber"))
            If Common.Globals.IfNull(slipRow("RecType"), "") = "1" Or Common.Globals.IfNull(slipRow("RecType"), "") = "2" Then
                xmlFilingObj.AddLine("", "", "", True, "Personne", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L051", "R18", "SIN", True, R18_Code.SIN, "N", 9, slipRow("SIN"))
                xmlFilingObj.AddLine("L064", "R18", "LastName1", True, R18_Code.LastName, "C", 30, slipRow("LastName1"))
                xmlFilingObj.AddLine("L063", "R18", "FirstName1", True, R18_Code.FirstName, "C", 30, slipRow("FirstName1"))
                xmlFilingObj.AddLine("L056", "R18", "Initial1", False, R18_Code.Initial, "C", 1, slipRow("Initial1"))
                xmlFilingObj.AddLine("", "", "", True, "/Personne", "", 0, "xxxxx")
            Else
                xmlFilingObj.AddLine("", "", "", True, "RaisonSociale", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L052", "R18", "Name1", True, R18_Code.Name1, "C", 30, slipRow("Name1"))
                xmlFilingObj.AddLine("L055", "R18", "Name2", False, R18_Code.Name2, "C", 30, slipRow("Name2"))
                xmlFilingObj.AddLine("", "", "", True, "/RaisonSociale", "", 0, "xxxxx")
            End If
            xmlFilingObj.AddLine("", "", "", True, "Adresse", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L057", "R18", "Address1", True, R18_Code.Address1, "C", 30, slipRow("Address1"))
            xmlFilingObj.AddLine("L058", "R18", "Address2", False, R18_Code.Address2, "C", 30, slipRow("Address2"))
            xmlFilingObj.AddLine("L059", "R18", "City", False, R18_Code.City, "C", 30, slipRow("City"))
            xmlFilingObj.AddLine("L060", "R18", "Prov", False, R18_Code.Prov, "C", 20, Common.Globals.GetProvRLMM(CStr(slipRow("Prov")), CStr(slipRow("Country"))))
            xmlFilingObj.AddLine("L061", "R18", "Postal", False, R18_Code.Postal, "C", 6, Replace(Common.Globals.IfNull(slipRow("Postal"), ""), " ", ""))
            xmlFilingObj.AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx")

            xmlFilingObj.AddLine("", "", "", True, "/Beneficiaire", "", 0, "xxxxx")

            If Trim(Common.Globals.IfNull(slipRow("RecType"), "")) = "2" Then
                xmlFilingObj.AddLine("", "", "", True, "SecondBeneficiaire", "", 0, "xxxxx")
                xmlFilingObj.AddLine("L068", "R18", "SIN2", True, R18_Code.SIN, "N", 9, slipRow("SIN2"))
                xmlFilingObj.AddLine("L066", "R18", "LastName2", True, R18_Code.LastName, "C", 30, slipRow("LastName2"))
                xmlFilingObj.AddLine("L065", "R18", "FirstName2", True, R18_Code.FirstName, "C", 30, slipRow("FirstName2"))
                xmlFilingObj.AddLine("L069", "R18", "Initial2", False, R18_Code.Initial, "C", 1, slipRow("Initial2"))
                xmlFilingObj.AddLine("", "", "", True, "/SecondBeneficiaire", "", 0, "xxxxx")
            End If

            xmlFilingObj.AddLine("", "", "", True, "Montants", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L070", "R18", "Currency", False, R18_Code.Currency, "C", 3, slipRow("Currency"))
            xmlFilingObj.AddLine("L071", "R18", "DateTransaction", False, R18_Code.DateTransaction, "C", 8, Format(slipRow("DateTransaction"), "yyyyMMdd"))
            xmlFilingObj.AddLine("", "", "", True, "TitreTransige", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L072", "R18", "CodeOfSecurity", False, R18_Code.CodeOfSecurity, "C", 3, slipRow("CodeOfSecurity"))
            xmlFilingObj.AddLine("L073", "R18", "NumberOfSecurities", False, R18_Code.NumberOfSecurities, "A4", 15, slipRow("NumberOfSecurities"))
            xmlFilingObj.AddLine("L074", "R18", "DescriptionOfSecurities", False, R18_Code.DescriptionOfSecurities, "C", 60, slipRow("DescriptionOfSecurities"))
            xmlFilingObj.AddLine("L075", "R18", "IDNumber", False, R18_Code.IDNumber, "C", 12, slipRow("IDNumber"))
            xmlFilingObj.AddLine("L076", "R18", "FaceValue", False, R18_Code.FaceValue, "A", 12, slipRow("FaceValue"))
            xmlFilingObj.AddLine("L077", "R18", "CostOrBookValue", False, R18_Code.CostOrBookValue, "A", 12, slipRow("CostOrBookValue"))
            xmlFilingObj.AddLine("L078", "R18", "ProceedsOfDisposition", False, R18_Code.ProceedsOfDisposition, "A", 12, slipRow("ProceedsOfDisposition"))
            xmlFilingObj.AddLine("", "", "", True, "/TitreTransige", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "TitreRecu", "", 0, "xxxxx")
            xmlFilingObj.AddLine("L079", "R18", "CodeOfSecurityReceived", False, R18_Code.CodeOfSecurityReceived, "C", 3, slipRow("CodeOfSecurityReceived"))
            xmlFilingObj.AddLine("L080", "R18", "NumberOfSecuritiesReceived", False, R18_Code.NumberOfSecuritiesReceived, "A4", 12, slipRow("NumberOfSecuritiesReceived"))
            xmlFilingObj.AddLine("L081", "R18", "DescriptionOfSecuritiesReceived", False, R18_Code.DescriptionOfSecuritiesReceived, "C", 60, slipRow("DescriptionOfSecuritiesReceived"))
            xmlFilingObj.AddLine("", "", "", True, "/TitreRecu", "", 0, "xxxxx")
            xmlFilingObj.AddLine("", "", "", True, "/Montants", "", 0, "xxxxx")

            If BTObjects.objUser._MagDataTypeRL Like "[1-3]" Then
                xmlFilingObj.AddLine("", "", "", True, "/R", "", 0, "xxxxx")
            ElseIf BTObjects.objUser._MagDataTypeRL Like "[4-5]" Then
                xmlFilingObj.AddLine("L082", "R18", "SerialMMPrevious", True, R18_Code.SerialMMPrevious, "N", 9, slipRow("SerialMMPrevious"))
                xmlFilingObj.AddLine("", "", "", True, "/A", "", 0, "xxxxx")
            End If

        End If

        XMLSlipLine.EndSection()
    End Sub

    ''' <summary>
    ''' Handles a single imported element. The tag name selects the target column and the
    ''' MyImportXml builder method that records the value. Returns True when the tag was recognised
    ''' and False otherwise, so the caller can tell mapped tags from the rest.
    ''' </summary>
    Shared Function ImportSlipXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
        'System Tags
        MyImportXml.TagRecipient1 = "Beneficiaire"
        ' Both recipient element names are assigned on every call, before any builder in the
        ' Select runs. They are the same wrapper names the slip writer emits.
        MyImportXml.TagRecipient2 = "SecondBeneficiaire"

        'FileTags
        Select Case TagName
            ' "Annee" is matched as a literal because no shared field holds it. Its value goes to
            ' TaxYear, the slip year column that YearFieldName names.
            Case Is = "Annee"
                MyImportXml.BuildSql("TaxYear", elementValue)
            Case Is = RecipientNumber
                MyImportXml.BuildSqlRepeatTag(MyImportXml.TagRecipient1, "RecipientNumber", elementValue)
            ' The serial is stored in SerialMM whichever tag code it was written with (L050 or
            ' L053).
            Case Is = SerialMM
                MyImportXml.BuildSql("SerialMM", elementValue)
            Case Is = SerialMMPrevious
                MyImportXml.BuildSql("SerialOriginal", elementValue)
            Case Is = RecType
                MyImportXml.BuildSql("RecType", elementValue)
            ' A Name1 tag first calls BuildSqlCancelledRecType with RecType "3" and then stores
            ' the name. This mirrors the writer, which emits Name1 only for RecType values other
            ' than "1" and "2".
            Case Is = Name1
                MyImportXml.BuildSqlCancelledRecType("RecType", "3")
                MyImportXml.BuildSql("Name1", elementValue)
            Case Is = Name2
                MyImportXml.BuildSql("Name2", elementValue)

            ' SIN is written under the same tag for both recipients, so the builder chooses
            ' between SIN and SIN2 instead of this code.
            Case Is = SIN
                MyImportXml.BuildSqlFirstOrSecondRecipient("SIN", "SIN2", elementValue)
            ' A LastName tag calls BuildSqlCancelledRecType with "1" before the name is routed to
            ' LastName1 or LastName2.
            Case Is = LastName
                MyImportXml.BuildSqlCancelledRecType("RecType", "1")
                MyImportXml.BuildSqlFirstOrSecondRecipient("LastName1", "LastName2", elementValue)
            Case Is = FirstName
                MyImportXml.BuildSqlFirstOrSecondRecipient("FirstName1", "FirstName2", elementValue)
            Case Is = Initial
                MyImportXml.BuildSqlFirstOrSecondRecipient("Initial1", "Initial2", elementValue)

            Case Is = Address1
                MyImportXml.BuildSql("Address1", elementValue)
            Case Is = Address2
                MyImportXml.BuildSql("Address2", elementValue)
            Case Is = City
                MyImportXml.BuildSql("City", elementValue)
            Case Is = Prov
                MyImportXml.BuildSql("Prov", elementValue)
            Case Is = Postal
                MyImportXml.BuildSql("Postal", elementValue)
            Case Is = Currency
                MyImportXml.BuildSql("Currency", elementValue)
            ' Uses the eight-character date builder to match the yyyyMMdd format the writer
            ' produces.
            Case Is = DateTransaction
                MyImportXml.BuildSqlDate8("DateTransaction", elementValue)
            Case Is = CodeOfSecurity
                MyImportXml.BuildSql("CodeOfSecurity", elementValue)
            Case Is = NumberOfSecurities
                MyImportXml.BuildSql("NumberOfSecurities", elementValue)
            Case Is = DescriptionOfSecurities
                MyImportXml.BuildSql("DescriptionOfSecurities", elementValue)
            Case Is = IDNumber
                MyImportXml.BuildSql("IDNumber", elementValue)
            Case Is = FaceValue
                MyImportXml.BuildSql("FaceValue", elementValue)
            Case Is = CostOrBookValue
                MyImportXml.BuildSql("CostOrBookValue", elementValue)
            Case Is = ProceedsOfDisposition
                MyImportXml.BuildSql("ProceedsOfDisposition", elementValue)
            Case Is = CodeOfSecurityReceived
                MyImportXml.BuildSql("CodeOfSecurityReceived", elementValue)
            Case Is = NumberOfSecuritiesReceived
                MyImportXml.BuildSql("NumberOfSecuritiesReceived", elementValue)
            Case Is = DescriptionOfSecuritiesReceived
                MyImportXml.BuildSql("DescriptionOfSecuritiesReceived", elementValue)

            ' Any tag without a case returns False. This includes the wrapper elements the writer
            ' emits, such as Montants or TitreRecu.
            Case Else
                Return False
        End Select
        ' Reached only after one of the cases above has run.
        Return True
    End Function

    ''' <summary>
    ''' Returns False for every tag name, because the Select has only a Case Else. No summary
    ''' element is mapped to a column.
    ''' </summary>
    Shared Function ImportSumXml(ByVal MyImportXml As ImportXml, ByVal TagName As String, ByVal elementValue As String) As Boolean
      
        Select Case TagName

            Case Else
                ImportSumXml = False
        End Select
    End Function

End Class
