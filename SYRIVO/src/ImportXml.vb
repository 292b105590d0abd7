' Imports a slip XML file into the current Access data file, creating or reusing companies and
' optionally updating the user's transmitter settings; the CRA layout is read unless IsQuebec
' selects the MRQ layout. ValidateXmlFile checks the file against the year's schema, counts issuer
' names and records FileName. ImportData then streams the file and routes each start tag, text
' node and end tag to the ElementStart, ElementContent and ElementEnd handler of the active
' layout. The handlers share state in fields: Section and the labels track position, DataTable
' picks the field definitions ConvertData uses, and string accumulators collect SQL that end tags
' execute. Per-slip code modules receive this instance and call the BuildSql helpers back, while
' Readahead opens a second reader on FileName to fetch values that appear later in the file.
Option Explicit On

Imports System.Xml

Imports DT.DataAccess
Imports SYRIVO.BatchDataFile
Imports DT.Tables
Imports Common
Imports Common.CommonSpace
Imports DataSet.UserSettings



Partial Public Class ImportXml

    ''' <summary>
    ''' One entry per imported return. The constructor leaves BranchNo as Nothing, which VB compares
    ''' equal to "", so ImportData's R25 Transit update skips such entries.
    ''' </summary>
    Public Structure ImportedRtn
        Public CompanyNumber As String
        Public CompanyName As String
        Public SlipType As String
        Public SlipCount As Long
        Public BranchNo As String
        Public Sub New(ByVal companyNumber As String, ByVal companyName As String, ByVal slipType As String, ByVal slipCount As Long)
            Me.CompanyNumber = companyNumber
            Me.CompanyName = companyName
            Me.SlipType = slipType
            Me.SlipCount = slipCount
        End Sub
    End Structure
    Public Aborted As Boolean
    ''' <summary>
    ''' Incremented by the slip count of each finished return: at the Return end tag in CRA files
    ''' and at each Groupe end tag in MRQ files. Nothing in this class resets it.
    ''' </summary>
    Public RowsImported As Long
    ''' <summary>
    ''' Must be assigned before ImportData runs, because its Text is written after every end tag.
    ''' </summary>
    Public Progress As Label            'has a label (progress) that can show status
    ''' <summary>
    ''' Flat list of pairs: an upper-cased, trimmed issuer name followed by the company number
    ''' created for it. SetReturnCompany finds the name with IndexOf and reads the number at the
    ''' next index.
    ''' </summary>
    Public CompaniesImported As ArrayList
    ''' <summary>
    ''' Must exist before ImportData runs. CRA returns are appended at the Return end tag and MRQ
    ''' returns at the T end tag; ImportData walks the list afterwards for R15 and R25 fixups.
    ''' </summary>
    Public ImportedReturns As ArrayList ' of ImportedRtn
    ''' <summary>
    ''' Structure value describing the return being read. A new one is assigned at each CRA Return
    ''' tag and each MRQ Groupe tag, and its SlipCount feeds the progress label.
    ''' </summary>
    Public CurrentReturn As ImportedRtn
    Private Structure RemappedCompany
        Public MappedFrom As String
        Public MappedTo As String
    End Structure

    'Variables for Import Xml
    Private DTTarget As DT.DataAccess
    ''' <summary>
    ''' Opened only when ImportTransmitter is set; receives the UPDATE of the UserSettings row.
    ''' </summary>
    Private DTUser As DT.DataAccess
    ''' <summary>
    ''' Definitions of the table named by DataTable. They are reloaded on every assignment of
    ''' DataTable, and ConvertData looks fields up here.
    ''' </summary>
    Private FieldDefs As New ArrayList
    ''' <summary>
    ''' Reset at the start of ValidateXmlFile and incremented by each schema validation event and by
    ''' a read exception; any non-zero value makes validation fail.
    ''' </summary>
    Private XmlErrorCount As Integer
    ''' <summary>
    ''' Name of the most recently opened element. The text handlers decide which column a value
    ''' belongs to from it.
    ''' </summary>
    Private TagName As String
    ''' <summary>
    ''' Set by each end tag and cleared by each start tag, so text that follows a closing tag before
    ''' the next element opens is ignored.
    ''' </summary>
    Private AfterElementEnd As Boolean
    ''' <summary>
    ''' Reset to 1 whenever a slip row starts and passed by reference-style argument to the T4 slip
    ''' handler.
    ''' </summary>
    Private OtherIndex As Integer
    ''' <summary>
    ''' Target company of the current return. Every slip row gets it as its first column, and every
    ''' summary, company and trust UPDATE is filtered on it.
    ''' </summary>
    Private CompanyNumber As String
    Private m_DataTable As String
    Private m_FileName As String
    Private m_ImportTransmitter As Boolean
    Private m_NewCompany As Boolean
    ''' <summary>
    ''' Current context: "Transmitter", "Return" or a CRA slip or summary tag name, or
    ''' "Preparateur", a Groupe tag, "R", "A", "D" or "T" in MRQ files.
    ''' </summary>
    Public Section As String = ""
    ''' <summary>
    ''' Tag1 and Tag2 hold the tag names of the current and previous text nodes; ValueParts and
    ''' NumberofParts hold the pieces joined when both belong to the same tag name.
    ''' </summary>
    Private Tag1 As String
    Private Tag2 As String
    Private ValueParts() As String
    Private NumberofParts As Integer
    ''' <summary>
    ''' Accumulates "[column]=value, " pairs for the Company UPDATE written at the summary end; the
    ''' end handler drops the final two characters.
    ''' </summary>
    Public SqlCompany As String
    Private SqlUser As String
    ''' <summary>
    ''' Column list and value list of the slip row being built. Each entry ends with a comma, so an
    ''' end handler either appends a final column without a comma or trims the last character.
    ''' </summary>
    Public SqlColumnsSlip As String
    Public SqlValuesSlip As String
    ''' <summary>
    ''' SET clause of the summary UPDATE, built as "[column]=value, " entries and completed by
    ''' "[needtotals]=true" at the summary end tag.
    ''' </summary>
    Public SqlSummary As String
    Public SectionLabel As String = ""
    Public ReturnTypesXmlTags As New ArrayList
    Public ReturnNames As New ArrayList
    Public IsQuebec As Boolean
    Public SubSectionLabel As String = ""
    ''' <summary>
    ''' Distinct "Section : Tag" strings for values no handler accepted, shown to the user at the
    ''' end of ImportData.
    ''' </summary>
    Private MissingElements As New ArrayList
    Private TempDate As String = ""
    Private DateFlag As Integer = 0
    Private SlipType As String = ""
    ''' <summary>
    ''' Concatenation of the MRQ NoId, TypeDossier and NoDossier values of the current summary,
    ''' written as IDNOQ once NoDossier arrives.
    ''' </summary>
    Private MRQBusinessID As String = ""
    ''' <summary>
    ''' Parts of a date whose day, month and year arrive in separate tags; BuildSqlDateManyTags
    ''' counts the calls in DateCounter and writes the date when the count reaches its stop value.
    ''' </summary>
    Public DayString As String = ""
    Public MonthString As String = ""
    Public YearString As String = ""
    Public DateCounter As Integer = 0
    ''' <summary>
    ''' MLXMLSql collects an UPDATE statement in transaction mode; MLXMLIdent is a one-shot flag
    ''' that makes the next BuildSql call respect that mode.
    ''' </summary>
    Public MLXMLSql As String = ""
    Public MLXMLIdent As Boolean = False
    Public TagRecipient1 As String
    Public TagRecipient2 As String
    ''' <summary>
    ''' A check box is "yes" when its XML value is "Y"; yes and no are stored as -1 and 0.
    ''' </summary>
    Private CheckBoxElementYes As String = "Y"
    Private CheckBoxConvertYes As String = "-1"
    Private CheckBoxConvertNo As String = "0"
    ''' <summary>
    ''' Reset to 1 at the end of every T3 slip.
    ''' </summary>
    Public T3OtherBoxCounter As Integer = 1
    ''' <summary>
    ''' Accumulates "[column]=value, " pairs for the TrustSetup UPDATE run at the end of a T3
    ''' summary or an MRQ Groupe16.
    ''' </summary>
    Public SqlTrust As String
    ''' <summary>
    ''' The string "True" converts to the Boolean True. After a slip that leaves it False, the slip
    ''' end handler sets it back to True.
    ''' </summary>
    Public RRSPSameIndividual As Boolean = "True"
    Public SlipCode As String = ""
    ''' <summary>
    ''' Cache of the last Readahead result, cleared at each CRA Return tag so every return reads its
    ''' own value.
    ''' </summary>
    Public ReadaheadValue As String = ""
    ''' <summary>
    ''' While True, identification records update existing transaction rows instead of inserting new
    ''' ones. Each ident record end turns it off.
    ''' </summary>
    Public MLXMLTransaction As Boolean = False
    ''' <summary>
    ''' ImportData sets this False before reading, so returns of one issuer within a single import
    ''' share the company created for the first of them.
    ''' </summary>
    Private ImportIntoSeparateCompanies As Boolean = True

    ''' <summary>
    ''' Assigning this reloads FieldDefs for the named table after removing any "!", so each
    ''' assignment decides which column definitions ConvertData sees next.
    ''' </summary>
    Public Property DataTable() As String
        Get
            Return m_DataTable
        End Get
        Set(ByVal value As String)
            m_DataTable = value.Replace("!", "")
            FieldDefs.Clear()
            LoadTable(m_DataTable, FieldDefs, New ArrayList, New ArrayList, New ArrayList)
        End Set
    End Property
    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal value As String)
            m_FileName = value
        End Set
    End Property
    Public Property ImportTransmitter() As Boolean
        Get
            Return m_ImportTransmitter
        End Get
        Set(ByVal Value As Boolean)
            m_ImportTransmitter = Value
        End Set
    End Property
    Public Property NewCompany() As Boolean
        Get
            Return m_NewCompany
        End Get
        Set(ByVal Value As Boolean)
            m_NewCompany = Value
        End Set
    End Property

    ''' <summary>
    ''' Produces a SQL literal for one column, using the column's definition in FieldDefs. Worked
    ''' example: a String field of size 5 given "O'Brien" is cut to "O'Bri" and returned as
    ''' "'O''Bri'". Check box examples: "yes", "1" and "-1" all give "-1"; anything else gives "0".
    ''' </summary>
    Public Function ConvertData(ByVal fieldName As String, ByVal myData As String) As String
        'Takes the data in the text file and makes it ready to be used in SQL
        'Returning #MM/dd/yyyy# for dates
        'Returning 1 or 0 for booleans
        'Returning data that contains a single quote as an escaped literal for SQL
        'Trimming strings down to maxLength from the FieldDef
        Try
            Dim fieldDef As CommonSpace.FieldDefinition = GetFieldDef(fieldName)
            ' An empty or missing value becomes "0" for a manual check box and the column's
            ' DefaultValue otherwise; that default then passes through the type rules below.
            If myData Is Nothing Then myData = ""
            myData = myData.Trim()
            If myData = "" Then
                If fieldDef.DataType = EFT.ManualCheckBox Then
                    myData = "0"
                Else
                    'use default for this field
                    myData = fieldDef.DefaultValue
                End If
            End If

            Dim returnValue As String = ""

            ' Culture is switched to English US so that IsNumeric and IsDate parse with US rules
            ' and the date literal is rendered as month/day/year for the Access # syntax, then
            ' switched back before returning.
            Common.Globals.SetCultureToEnglishUS()
            Select Case fieldDef.DataType
                Case EFT.ManualCheckBox
                    If myData.ToUpper.StartsWith(CheckBoxElementYes) Or myData = "1" Or myData = CheckBoxConvertYes Then
                        returnValue = CheckBoxConvertYes
                    Else
                        returnValue = CheckBoxConvertNo
                    End If
                Case EFT.Combo, EFT.Number, EFT.NumberSign, EFT.Currency
                    If IsNumeric(myData) Then
                        ' Numeric text is passed through unchanged, for example "1234.56".
                        ' Anything IsNumeric rejects is stored as 0.
                        returnValue = myData
                    Else
                        returnValue = "0"
                    End If
                Case EFT.Date
                    If IsDate(myData) Then
                        ' A parsable date such as "2011-03-15" becomes "#3/15/2011#"; an
                        ' unparsable one becomes "#1/1/1900#".
                        returnValue = "#" & CDate(myData) & "#"
                    Else
                        returnValue = "#" & #1/1/1900# & "#"
                    End If
                Case EFT.PrintCheckBox
                    returnValue = "'" & myData.Replace("'", "''") & "'"
                Case EFT.String, EFT.SinHidden
                    ' Truncation to the defined Size happens before quotes are doubled, so the
                    ' escaped literal can be longer than Size while the stored text is not.
                    returnValue = "'" & myData.Substring(0, Math.Min(fieldDef.Size, myData.Length)).Replace("'", "''") & "'"
            End Select
            Common.Globals.SetCultureToUser()
            Return returnValue
        Catch ex As Exception
            ' On any exception the caller receives an empty string.
            Debug.Assert(False, "Error in ConvertData" & vbCrLf & ex.ToString)
            Return ""
        End Try
    End Function

    Private Sub CreateOpenConnection()
        ' All shared connections are closed first; the new connection to the current data file
        ' stays open until ImportData's Finally block closes it.
        DT.DataAccessInterface.CloseAllConnections(False)
        DTTarget = New DT.DataAccess(Common.Globals.CurrentDataFile, DT.DataAccess.DatabaseType.Access)
        DTTarget.ConnectionType = DT.DataAccess.ConnectionStateType.KeepOpen
        DTTarget.CurrentDatabasePath = Common.Globals.CurrentDataFile
        DTTarget.OpenConnection()
    End Sub

    Private Sub CreateOpenConnectionUser()
        ' Opens UserSettings.mdb in the user settings directory, kept open for the transmitter
        ' UPDATE.
        DTUser = New DT.DataAccess(Common.Globals.UserSettingsDir & "UserSettings.mdb", DT.DataAccess.DatabaseType.Access)
        DTUser.ConnectionType = DT.DataAccess.ConnectionStateType.KeepOpen
        DTUser.CurrentDatabasePath = Common.Globals.UserSettingsDir
        DTUser.OpenConnection()
    End Sub

    ''' <summary>
    ''' Case-insensitive linear search of FieldDefs. When no name matches, a new empty
    ''' FieldDefinition is returned instead of Nothing.
    ''' </summary>
    Private Function GetFieldDef(ByVal fieldName As String) As CommonSpace.FieldDefinition
        Dim returnFieldDef As New CommonSpace.FieldDefinition
        For Each fieldDef As CommonSpace.FieldDefinition In FieldDefs
            If fieldDef.FieldName.ToUpper = fieldName.ToUpper Then
                returnFieldDef = fieldDef
                Exit For
            End If
        Next
        Return returnFieldDef
    End Function

    ''' <summary>
    ''' Runs the whole import of fileName. Readahead reopens FileName rather than this argument, so
    ''' both must name the same file. The order is: open connections, stream the XML, apply the
    ''' per-return fixups, fix nulls, report counts and missing elements, and close connections.
    ''' </summary>
    Public Sub ImportData(ByVal fileName)

        Try

            ' Makes SetReturnCompany reuse one company per issuer name within this import.
            ImportIntoSeparateCompanies = False
            CreateOpenConnection()
            If ImportTransmitter Then CreateOpenConnectionUser()

            ' No schema validation happens here; ValidateXmlFile performs that as a separate pass.
            Dim readerx As XmlReader = XmlReader.Create(fileName)
            MissingElements.Clear()
            Try
                ' MoveToContent stops on the root element and the first Read moves past it, so the
                ' root start tag is never dispatched. Readahead skips the root the same way, which
                ' keeps its node count in step with CurrentReadLine.
                readerx.MoveToContent()
                CurrentReadLine = 0
                RemappedCompanyNames = New ArrayList
                While readerx.Read()
                    ' Counts every node read after the root; Readahead uses this count to position
                    ' its own reader at the same place.
                    CurrentReadLine += 1
                    Select Case readerx.NodeType
                        Case XmlNodeType.Element
                            If Not IsQuebec Then ElementStartCRA(readerx.Name) Else ElementStartMRQ(readerx.Name)
                        Case XmlNodeType.Text
                            If Not IsQuebec Then ElementContentCRA(readerx.Value) Else ElementContentMRQ(readerx.Value)
                        Case XmlNodeType.EndElement
                            If Not IsQuebec Then ElementEndCRA(readerx.Name) Else ElementEndMRQ(readerx.Name)
                            ' Progress is refreshed at each end tag with the current return's slip
                            ' count, and DoEvents lets the label repaint during the long loop.
                            Progress.Text = Common.Globals.EF("Importing slip # ", "Importation du feuillet # ") & CurrentReturn.SlipCount.ToString
                            Application.DoEvents()
                    End Select
                End While
            Catch ex As Exception
                ' A read error stops the streaming, but the rows already inserted stay, and the
                ' fixups and messages below still run.
                Common.RemoteClass.ShowErrorMessage(ex, "While XmlReader")
            End Try
            readerx.Close()
            For Each myReturn As ImportedRtn In ImportedReturns
                ' The fixups run only after the whole file has been read, because a return's rows
                ' are complete only then. R15 returns go to Import.FixupR15, and an R25 return
                ' with a branch number has it written as Transit on every R25 row of its company.
                If myReturn.SlipType = "R15" Then
                    Import.FixupR15(myReturn.CompanyNumber)
                ElseIf myReturn.SlipType = "R25" And myReturn.BranchNo <> "" Then
                    Dim sql As String = "Update R25 set Transit = '" & Replace(myReturn.BranchNo, "'", "''") & "' Where CompanyNumber = '" & myReturn.CompanyNumber & "'"
                    DTTarget.ExecuteUpdate(sql, 0)
                End If
            Next

            ' Applied after all inserts, so it covers the columns that the statements above left
            ' out.
            ConvertDB.FixNullsInDatabase()
            Common.RemoteClass.ShowStatusMessage(RowsImported.ToString & Common.Globals.EF(" rows imported", " rangées ont été importées."))
            Application.DoEvents()

            If MissingElements.Count > 0 Then
                Dim s As String = ""
                For Each e As String In MissingElements
                    s &= e & vbCrLf
                Next
                Common.RemoteClass.ShowMessageBox(Common.Globals.EF("The following XML elements were not imported from the XML file:", "Les éléments XML suivant n’ont pas été importés du fichier XML :") & vbCrLf & s, "")
            End If

        Catch ex As Exception
            Common.RemoteClass.ShowErrorMessage(ex, "")
        Finally
            ' Both connections are closed whether or not the import succeeded.
            If Not DTTarget Is Nothing Then
                DTTarget.CloseConnection()
            End If
            If Not DTUser Is Nothing Then DTUser.CloseConnection()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the file exists, at least one issuer name is found, and no schema or
    ''' read error occurred; on success it also stores FileName for Readahead. If the outer Catch
    ''' runs, the function ends without a Return and so yields False.
    ''' </summary>
    Public Function ValidateXmlFile(ByVal myFileName As String) As Boolean

        If Not IO.File.Exists(myFileName) Then Return False

        Dim uniqueElementStrings As New ArrayList
        Dim uniqueElementCounts As New ArrayList
        Dim readerx As XmlReader
        Dim elementText As String
        Dim elementIndex, recipientIndex, z, y As Integer
        Dim schemaYear As String

        Try
            XmlErrorCount = 0
            Dim mySettings As XmlReaderSettings = New XmlReaderSettings

            Dim mySchemas As Schema.XmlSchemaSet = New Schema.XmlSchemaSet()
            ' The schema set is chosen by the two-digit year setting of the active layout. MRQ
            ' files are validated against Transmission.xsd under a fixed target namespace, and CRA
            ' files against layout-topologie.xsd with no namespace.
            If IsQuebec Then
                schemaYear = Common.Globals.XMLYEARRL
                If schemaYear = "11" Then
                    mySchemas.Add("http://www.mrq.gouv.qc.ca/T5", Common.Globals.XmlSchemaDirRL11 & "Transmission.xsd")
                ElseIf schemaYear = "10" Then
                    mySchemas.Add("http://www.mrq.gouv.qc.ca/T5", Common.Globals.XmlSchemaDirRL10 & "Transmission.xsd")
                ElseIf schemaYear = "09" Then
                    mySchemas.Add("http://www.mrq.gouv.qc.ca/T5", Common.Globals.XmlSchemaDirRL09 & "Transmission.xsd")
                End If
            Else
                schemaYear = Common.Globals.XMLYEAR
                If schemaYear = "11" Then
                    mySchemas.Add(Nothing, Common.Globals.XmlSchemaDir11 & "layout-topologie.xsd")
                ElseIf schemaYear = "10" Then
                    mySchemas.Add(Nothing, Common.Globals.XmlSchemaDir10 & "layout-topologie.xsd")
                ElseIf schemaYear = "09" Then
                    mySchemas.Add(Nothing, Common.Globals.XmlSchemaDir09 & "layout-topologie.xsd")
                End If
            End If

            mySettings.ValidationType = ValidationType.Schema
            mySettings.Schemas = mySchemas
            ' Schema problems do not throw here. ErrorHandler counts them, and the count decides
            ' the result after the read.
            AddHandler mySettings.ValidationEventHandler, AddressOf ErrorHandler
            mySettings.ValidationFlags = Schema.XmlSchemaValidationFlags.None

            readerx = XmlReader.Create(myFileName, mySettings)
            Dim lines As Long
            Try
                While readerx.Read()
                    lines += 1

                    If Not IsQuebec Then
                        '*** Count unique elements ***
                        If readerx.NodeType = XmlNodeType.Element And (readerx.Name.EndsWith("Summary") Or readerx.Name.EndsWith("SUMM")) Then
                            While readerx.Read()
                                lines += 1
                                If readerx.NodeType = XmlNodeType.Element And readerx.Name = "l1_nm" Then
                                    ' ReadElementContentAsString consumes the element including
                                    ' its end tag, so the outer loop continues after it.
                                    elementText = readerx.ReadElementContentAsString()
                                    elementIndex = uniqueElementStrings.IndexOf(elementText)
                                    If elementIndex = -1 Then
                                        uniqueElementStrings.Add(elementText)
                                        uniqueElementCounts.Add(0)
                                        elementIndex = uniqueElementStrings.Count - 1
                                    End If
                                    uniqueElementCounts(elementIndex) += 1
                                    Exit While
                                End If
                            End While
                        End If
                    Else
                        '*** Count unique elements ***
                        If readerx.NodeType = XmlNodeType.Element And readerx.Name = "T" Then
                            While readerx.Read()
                                lines += 1
                                If readerx.NodeType = XmlNodeType.Element And (readerx.Name = "Nom" Or readerx.Name = "Nom1") Then
                                    elementText = readerx.ReadElementContentAsString()
                                    recipientIndex = uniqueElementStrings.IndexOf(elementText)
                                    If recipientIndex = -1 Then
                                        uniqueElementStrings.Add(elementText)
                                        uniqueElementCounts.Add(0)
                                        recipientIndex = uniqueElementStrings.Count - 1
                                    End If
                                    uniqueElementCounts(recipientIndex) += 1
                                    Exit While
                                End If
                            End While
                        End If
                    End If
                End While

                ' A file with no issuer name at all is rejected without a message.
                If uniqueElementCounts.Count = 0 Then
                    readerx.Close()
                    Return False
                End If

                If NewCompany Then
                    Dim companies As String = ""
                    For z = 0 To uniqueElementCounts.Count - 1
                        If uniqueElementCounts(z) > 1 Then
                            companies &= vbCrLf & uniqueElementStrings(z)
                        End If
                    Next
                End If

                ' Importing into the current company while the file names several issuers only
                ' produces a warning listing them; validation can still succeed.
                If Not NewCompany Then
                    If uniqueElementStrings.Count > 1 Then
                        Dim companies As String = ""
                        For y = 0 To uniqueElementStrings.Count - 1
                            companies &= vbCrLf & uniqueElementStrings(y)
                        Next
                        Common.RemoteClass.ShowMessageBox(Common.Globals.EF("You have requested importing into the current company, but the import file contains returns from multiple companies:", "Vous avez demandé l'importation d'un fichier dans l'entreprise actuelle, mais le fichier d'importation contient des déclarations de plusieurs entreprises :") & companies, Common.Globals.EF("Warning: Multiple Companies in Import File", "Avertissement : Plusiers entreprises dans le fichier de l'importation"))
                    End If
                End If
            Catch ex As Exception
                ' An exception during the read counts as a validation error, so the function
                ' returns False.
                XmlErrorCount += 1
                Common.RemoteClass.ShowErrorMessage(ex, "While XmlReader; lines read: " & lines.ToString)
            End Try
            readerx.Close()
            If XmlErrorCount = 0 Then
                FileName = myFileName
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Common.RemoteClass.ShowMessageBox("Error: " & ex.ToString, "Error")
        End Try

    End Function

    ''' <summary>
    ''' Every validation event reported by the reader adds one to the error count; validation only
    ''' inspects the count afterwards.
    ''' </summary>
    Private Sub ErrorHandler(ByVal sender As Object, ByVal e As Schema.ValidationEventArgs)
        XmlErrorCount += 1
    End Sub

    ''' <summary>
    ''' Opens a second reader on FileName and returns the text of the first readTag element found
    ''' after the next summary tag at or beyond the main reader's position; returns "" when none is
    ''' found. Example: with CurrentReadLine 40, nothing is examined until the 40th node has been
    ''' read. From there the scan looks for a listed summary name and then for readTag.
    ''' </summary>
    Public Function Readahead(ByVal readTag As String) As String    'Reads the element we need ahead of time then resets the reader
        Dim value As String = ""
        Dim x As Integer = 0
        Dim readerx As XmlReader = XmlReader.Create(FileName)

        Try
            readerx.MoveToContent()
            While readerx.Read()
                x += 1
                ' Skips nodes until this reader has read as many as the main import, then hands
                ' over to the inner loops, which run to the end of the file at most.
                If Not x < CurrentReadLine Then
                    While readerx.Read()
                        Select Case readerx.Name.ToUpper
                            Case "T4A_NRSUMMARY", "T4A_PSUMMARY", "NR4SUMMARY", _
                                "T3SUMMARY", "T4SUMMARY", "T4ASUMMARY", _
                                "T4RIFSUMMARY", "T4RSPSUMMARY", "T5SUMMARY", "T1204SUMMARY", "T5007SUMMARY", "T5018SUMMARY", "RRSP_CNTRB_SUMM", "TFSA_SUMM", "T5008SUMMARY"
                                Debug.Print(readerx.Name)
                                While readerx.Read()
                                    ' When the tag is reached, one more Read moves to its text
                                    ' node, whose Value is the result; it is also cached in
                                    ' ReadaheadValue. Exit Try leaves every loop at once.
                                    If readerx.Name.ToUpper = readTag.ToUpper Then
                                        Debug.Print(readerx.Value)
                                        readerx.Read()
                                        value = readerx.Value
                                        ReadaheadValue = value
                                        Exit Try
                                    End If
                                End While
                        End Select
                    End While
                End If
            End While
        Catch
        End Try
        readerx.Close()
        Return value
    End Function

    ''' <summary>
    ''' Return type and tables of a CRA slip or summary section: "T4Slip" and "T4Summary" give
    ''' "T4", "T4Sum"; "" when the name is none of them.
    ''' </summary>
    Private Shared Function CraReturnType(ByVal sectionName As String) As String
        Select Case sectionName
            Case "T4Slip", "T4Summary" : Return "T4"
            Case "T4ASlip", "T4ASummary" : Return "T4A"
            Case "T4A_NRSlip", "T4A_NRSummary" : Return "T4ANR"
            Case "NR4Slip", "NR4Summary" : Return "NR4"
            Case "T4RIFSlip", "T4RIFSummary" : Return "T4RIF"
            Case "T4RSPSlip", "T4RSPSummary" : Return "T4RSP"
            Case "T5Slip", "T5Summary" : Return "T5"
            Case "T1204Slip", "T1204Summary" : Return "T1204"
            Case "T5007Slip", "T5007Summary" : Return "T5007"
            Case "T5008Slip", "T5008Summary" : Return "T5008"
            Case "T5018Slip", "T5018Summary" : Return "T5018"
            Case "TFSA_SLP", "TFSA_SUMM" : Return "TFSA"
            Case "RRSP_CNTRB_SLP", "RRSP_CNTRB_SUMM" : Return "RRSP"
            Case "T3Slip", "T3Summary" : Return "T3"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' The company the current return goes into. Importing into the current company uses it.
    ''' Otherwise a company is made, named name1; a name already used by another company is made
    ''' unique with " (1)", " (2)" ... and remembered in RemappedCompanyNames, so the summary's own
    ''' name is replaced the same way. Within one import, returns of one issuer share the company
    ''' made for the first, unless ImportIntoSeparateCompanies is set.
    ''' </summary>
    Private Sub SetReturnCompany(ByVal name1 As String)
        If Not NewCompany Then
            CompanyNumber = BTObjects.objCurrentCompany.CompanyNumber
            CurrentReturn.CompanyName = IfNull(BTObjects.objCurrentCompany._Name1, "")
        Else
            If CompaniesImported Is Nothing Then CompaniesImported = New ArrayList
            ' The key is the trimmed, upper-cased name. An empty key, or separate-company mode,
            ' skips the lookup and always creates a new company.
            Dim key As String = name1.Trim.ToUpper
            Dim found As Integer = If(ImportIntoSeparateCompanies Or key = "", -1, CompaniesImported.IndexOf(key))
            If found >= 0 Then
                ' CompaniesImported holds name/number pairs, so the company number sits right
                ' after the matched name.
                CompanyNumber = CStr(CompaniesImported(found + 1))
            Else
                Dim uniqueName As String = name1.Trim
                Dim suffix As Integer = 0
                ' Adds " (n)" until no Company row has that Name1. Example: if "Acme" and "Acme
                ' (1)" both exist, the new company is named "Acme (2)". An empty name skips the
                ' loop.
                While uniqueName <> "" AndAlso IfNull(DT.DataAccessInterface.DCount("*", "Company", "Name1='" & FixChars(uniqueName) & "'", "MAIN"), 0) > 0
                    suffix += 1
                    uniqueName = name1.Trim & " (" & suffix.ToString & ")"
                End While
                ' A changed name is remembered so that the summary's l1_nm value can be replaced
                ' with the same unique name later.
                If uniqueName <> name1.Trim Then
                    Dim remap As New RemappedCompany
                    remap.MappedFrom = name1.Trim
                    remap.MappedTo = uniqueName
                    RemappedCompanyNames.Add(remap)
                End If
                ' Creates and commits the Company row before AfterAdd runs, so that CompanyNumber
                ' is available afterwards.
                Dim comp As New Company(True, False)
                comp.BeforeAdd()
                comp._Name1 = uniqueName
                comp.NewSlipDirect(DT.DataAccessInterface.DTMain)
                comp.UpdateRow_Commit()
                ' As Import.SetupTargetCompany does: the checks are off only while AfterAdd runs.
                CompanyFlags.CheckT5013GBTable = False
                CompanyFlags.CheckFieldsCode = False
                CompanyFlags.InitSummaryDefaults = False
                comp.AfterAdd()
                CompanyFlags.CheckT5013GBTable = True
                CompanyFlags.CheckFieldsCode = True
                CompanyFlags.InitSummaryDefaults = True
                CompanyNumber = comp.CompanyNumber
                ' Recorded as a pair so later returns of the same issuer in this import reuse this
                ' company.
                CompaniesImported.Add(key)
                CompaniesImported.Add(CompanyNumber)
                ' CurrentReturn.CompanyName receives the unique name rather than the name read
                ' from the file.
                name1 = uniqueName
            End If
            CurrentReturn.CompanyName = name1.Trim
        End If
        CurrentReturn.CompanyNumber = CompanyNumber
    End Sub

    ''' <summary>Starts a slip row: its company first, then whatever the text handlers add.</summary>
    Private Sub StartSlipRow()
        SqlColumnsSlip = ""
        SqlValuesSlip = ""
        ' CompanyNumber is always the first column of a slip row. This BuildSql call also clears a
        ' pending MLXMLIdent flag.
        BuildSql("CompanyNumber", CompanyNumber)
        OtherIndex = 1
    End Sub

    ''' <summary>
    ''' Handles one opening tag in the CRA layout: T619 starts the transmitter, Return a new
    ''' return, a slip or summary section sets Section, SlipType and DataTable and, at the first
    ''' one of a return, the company (its name read ahead from the summary); each slip record
    ''' starts a row and each summary its update lists. Upper-case group tags become SectionLabel.
    ''' </summary>
    Private Sub ElementStartCRA(ByVal elementName As String)
        TagName = elementName
        AfterElementEnd = False
        ' Empty unless the tag is one of the slip or summary section names.
        Dim returnType As String = CraReturnType(elementName)
        If elementName = "T619" Then
            Section = "Transmitter"
            SqlUser = ""
        ElseIf elementName = "Return" Then
            Section = "Return"
            ' A new return starts with an empty company and a cleared Readahead cache, so the next
            ' section picks a company and later lookups read this return's values.
            CurrentReturn = New ImportedRtn("", "", "", 0)
            ReadaheadValue = ""
        ElseIf returnType <> "" Then
            Section = elementName
            SlipType = returnType
            CurrentReturn.SlipType = returnType
            Dim isSummary As Boolean = elementName.EndsWith("Summary") Or elementName.EndsWith("SUMM")
            ' The company is chosen once per return, at its first section. A slip section cannot
            ' see the issuer name yet because the summary comes later in the file, so it is
            ' fetched with Readahead("l1_nm"). When the summary comes first, "" is passed: in
            ' new-company mode that creates a company with an empty Name1, which the summary's own
            ' l1_nm then fills in.
            If CurrentReturn.CompanyNumber = "" Then
                SetReturnCompany(If(isSummary, "", Readahead("l1_nm")))
            End If
            If isSummary Then
                ' A summary only updates existing rows, so its three SET accumulators are reset
                ' here. A slip starts a fresh INSERT row instead.
                DataTable = returnType & "Sum"
                SqlSummary = ""
                SqlCompany = ""
                SqlTrust = ""
            Else
                DataTable = returnType
                StartSlipRow()
            End If
        ElseIf elementName = "disp_record" Or elementName = "TFSA_TRANS" Or elementName = "ident_record" Or elementName = "TFSA_IDENT" Then
            ' Record elements start their own row unless transaction mode is on, in which case
            ' their fields feed MLXMLSql instead.
            If Not MLXMLTransaction Then StartSlipRow()
        ElseIf elementName.ToUpper = elementName AndAlso elementName.ToLower <> elementName Then
            SectionLabel = elementName
        End If
    End Sub

    ''' <summary>
    ''' Handles one opening tag in the MRQ layout: P starts the preparer, GroupeNN the return of
    ''' relevé NN and its company, R, A and D a slip row (original, amended, cancelled), T the
    ''' summary. Beneficiaire, SecondTitulaire, Informatique and Comptabilite set SectionLabel;
    ''' Personne, RaisonSociale, Fiducie and Declarant set SubSectionLabel.
    ''' </summary>
    Private Sub ElementStartMRQ(ByVal elementName As String)
        TagName = elementName
        AfterElementEnd = False
        If elementName = "P" Then
            Section = "Preparateur"
            SqlUser = ""
        ElseIf elementName.StartsWith("Groupe") AndAlso IsNumeric(elementName.Substring(6)) Then
            Section = elementName
            ' The digits after "Groupe" give the relevé number, and CInt drops leading zeros:
            ' "Groupe01" gives SlipType "R1".
            SlipType = "R" & CInt(elementName.Substring(6)).ToString
            CurrentReturn = New ImportedRtn("", "", SlipType, 0)
            MRQBusinessID = ""
            ' An empty name is passed, so in new-company mode each Groupe creates a new, unnamed
            ' company. The T summary later writes its Name1, and FixDuplicateCompanyName renames
            ' it at the Groupe end if that name is taken.
            SetReturnCompany("")
            DataTable = SlipType
        ElseIf elementName = "R" Or elementName = "A" Or elementName = "D" Then
            Section = elementName
            DataTable = SlipType
            ' Labels are cleared so recipient-specific handlers do not inherit the previous slip's
            ' context.
            SectionLabel = ""
            SubSectionLabel = ""
            StartSlipRow()
        ElseIf elementName = "T" Then
            Section = "T"
            ' The summary writes to the slip type's "Sum" table, and its accumulators start empty.
            DataTable = SlipType & "Sum"
            SqlSummary = ""
            SqlCompany = ""
            SqlTrust = ""
        ElseIf elementName = "Beneficiaire" Or elementName = "SecondTitulaire" Or elementName = "SecondBeneficiaire" Or elementName = "Informatique" Or elementName = "Comptabilite" Then
            SectionLabel = elementName
        ElseIf elementName = "Personne" Or elementName = "RaisonSociale" Or elementName = "Fiducie" Or elementName = "Declarant" Then
            SubSectionLabel = elementName
        End If
    End Sub

    ''' <summary>
    ''' Count of nodes the main reader has read since the root; ImportData maintains it and
    ''' Readahead consumes it.
    ''' </summary>
    Private CurrentReadLine As Integer = 0
    Private Sub ElementContentCRA(ByVal elementValue As String)
        ' Text nodes that arrive after an end tag, before a new element opens, belong to no field
        ' and are skipped.
        If AfterElementEnd Then Exit Sub


        ' XmlReader has already decoded one level of entities, so these lines decode a second,
        ' escaped level. For example, source text "&amp;lt;" reaches here as "&lt;" and leaves as
        ' "<".
        elementValue = Replace(elementValue, "&lt;", "<")
        elementValue = Replace(elementValue, "&quot;", """")
        elementValue = Replace(elementValue, "&gt;", ">")
        elementValue = Replace(elementValue, "&apos;", "'")
        elementValue = Replace(elementValue, "&amp;", "&")

        ' When two text nodes in a row come from elements with the same tag name, the value passed
        ' on is the concatenation of all parts collected so far. Example: "Smith" then "Jr" under
        ' the same tag name gives "SmithJr" on the second call.
        Tag2 = Tag1
        Tag1 = TagName
        Dim i As Integer = NumberofParts
        If Tag2 = Tag1 Then
            NumberofParts = NumberofParts + 1
            ReDim Preserve ValueParts(NumberofParts)
            ValueParts(NumberofParts) = elementValue
            elementValue = ""
            For i = 0 To NumberofParts
                elementValue = elementValue & ValueParts(i)
            Next
        Else
            NumberofParts = 0
            ReDim Preserve ValueParts(0)
            ValueParts(0) = elementValue
        End If


        ' Need to check if we are importing the MagTech info.
        ' Also, return if this is the summary since we don't import T619 values
        If Section = "Transmitter" Then                                                             ' Only grab the transmitter information here.
            If Not ImportTransmitter Then Exit Sub

            Dim table As String = "", fieldSql As String = ""
            Select Case TagName
                Case "sbmt_ref_id"
                    ' Skip - info is contained in SBMT_REF_ID in the top header.

                Case "rpt_tcd"

                Case "trnmtr_nbr"
                    SqlUser &= "[MagXmitterNo]=" & ConvertData("MagXmitterNo", Trim(elementValue)) & ", "

                Case "trnmtr_tcd"
                    SqlUser &= "[MagXmitterType]=" & ConvertData("MagXmitterType", Trim(elementValue)) & ", "

                Case "summ_cnt"

                Case "lang_cd"
                    SqlUser &= "[MagTechLanguage]=" & ConvertData("MagTechLanguage", Trim(elementValue)) & ", "

                Case "TRNMTR_NM"

                Case "l1_nm"
                    SqlUser &= "[MagName1]=" & ConvertData("MagName1", Trim(elementValue)) & ", "

                Case "l2_nm"
                    SqlUser &= "[MagName2]=" & ConvertData("MagName2", Trim(elementValue)) & ", "

                Case "addr_l1_txt"
                    SqlUser &= "[MagAddress1]=" & ConvertData("MagAddress1", Trim(elementValue)) & ", "

                Case "addr_l2_txt"
                    SqlUser &= "[MagAddress2]=" & ConvertData("MagAddress2", Trim(elementValue)) & ", "

                Case "cty_nm"
                    SqlUser &= "[MagCity]=" & ConvertData("MagCity", Trim(elementValue)) & ", "

                Case "prov_cd"
                    SqlUser &= "[MagProv]=" & ConvertData("MagProv", Trim(elementValue)) & ", "

                Case "cntry_cd"
                    table = "[MagCountry]"
                    fieldSql = ConvertData("MagCountry", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "pstl_cd"
                    table = "[MagPostal]"
                    fieldSql = ConvertData("MagPostal", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "cntc_nm"
                    table = "[MagTechContact]"
                    fieldSql = ConvertData("MagTechContact", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "cntc_area_cd"
                    table = "[MagTechPhoneAreaCode]"
                    fieldSql = ConvertData("MagTechPhoneAreaCode", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "cntc_phn_nbr"
                    table = "[MagTechPhone]"
                    fieldSql = ConvertData("MagTechPhone", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "cntc_extn_nbr"
                    table = "[MagTechExt]"
                    ' The extension loses its leading zeros before conversion, for example "0042"
                    ' becomes "42".
                    fieldSql = ConvertData("MagTechExt", StripLeadingZeroes(Trim(elementValue))) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "cntc_email_area"
                    table = "[MagEmail]"
                    fieldSql = ConvertData("MagEmail", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case Else
                    ' Ignore any field or tag that information that we don't use.
                    If Not MissingElements.Contains(Section & " : " & TagName) Then MissingElements.Add(Section & " : " & TagName)
            End Select
            Exit Sub
        End If

        Dim importedAnyNonAmtField As Boolean = False
        Dim importedAnySummaryField As Boolean = False
        Dim importedAnySlipField As Boolean = False

        ' Summary text does two jobs. In new-company mode the identifying tags go to the Company
        ' UPDATE, using Company column definitions. The section's own summary handler further down
        ' then gets a chance at every tag.
        If Section.EndsWith("Summary") Or Section.EndsWith("SUMM") Then
            importedAnySummaryField = True
            'Imports data into Company table
            If NewCompany Then
                ' Loads Company field definitions so the ConvertData calls below match Company
                ' columns. The summary dispatch below sets DataTable back to the summary table.
                DataTable = "Company"          'Fills the fieldDefinitions for the company table
                Dim columnNamesTargetCompany As String = ""
                Dim valuesTargetCompany As String = ""
                importedAnyNonAmtField = True
                Select Case TagName
                    Case "slp_cnt"
                    Case "bn"
                        ' The business number goes to a different Company column depending on the
                        ' slip type: T5, T5007, T5008 and RRSP use AccountNoRZ, T5018 and TFSA
                        ' their own columns, and the rest AccountNo.
                        If SlipType = "T5" Or SlipType = "T5007" Or SlipType = "T5008" Or SlipType = "RRSP" Then
                            columnNamesTargetCompany = "[AccountNoRZ]"
                            valuesTargetCompany = ConvertData("AccountNoRZ", Trim(elementValue)) & ", "
                            SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany
                        ElseIf SlipType = "T5018" Then
                            columnNamesTargetCompany = "[AccountNoRZ_T5018]"
                            valuesTargetCompany = ConvertData("AccountNoRZ_T5018", Trim(elementValue)) & ", "
                            SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany
                        ElseIf SlipType = "TFSA" Then
                            columnNamesTargetCompany = "[AccountNoRZ_TFSA]"
                            valuesTargetCompany = ConvertData("AccountNoRZ_TFSA", Trim(elementValue)) & ", "
                            SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany
                        Else
                            columnNamesTargetCompany = "[AccountNo]"
                            valuesTargetCompany = ConvertData("AccountNo", Trim(elementValue)) & ", "
                            SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany
                        End If

                    Case "nr_acct_nbr"
                        columnNamesTargetCompany = "[AccountNoNR]"
                        valuesTargetCompany = ConvertData("AccountNoNR", Trim(elementValue)) & ", "
                        SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany

                    Case "l1_nm"
                        ' The name is cut to 30 characters before the remap lookup, so the
                        ' comparison uses the truncated, trimmed text.
                        If elementValue.Length > 30 Then elementValue = elementValue.Substring(0, 30)
                        columnNamesTargetCompany = "[Name1]"
                        Dim value As String = Trim(elementValue)
                        ' If SetReturnCompany had to rename this issuer, the stored name is
                        ' replaced with the unique one. For example "Acme" becomes "Acme (1)", so
                        ' this UPDATE does not undo the rename.
                        For Each remap As RemappedCompany In RemappedCompanyNames
                            If remap.MappedFrom = Trim(elementValue) Then
                                value = remap.MappedTo
                                Exit For
                            End If
                        Next
                        valuesTargetCompany = ConvertData("Name1", Trim(value)) & ", "
                        SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany

                        CurrentReturn.CompanyName = Trim(value)

                    Case "l2_nm"
                        columnNamesTargetCompany = "[Name2]"
                        valuesTargetCompany = ConvertData("Name2", Trim(elementValue)) & ", "
                        SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany

                    Case "l3_nm"
                        columnNamesTargetCompany = "[CareOf]"
                        valuesTargetCompany = ConvertData("CareOf", Trim(elementValue)) & ", "
                        SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany

                    Case "addr_l1_txt"
                        columnNamesTargetCompany = "[Address1]"
                        valuesTargetCompany = ConvertData("Address1", Trim(elementValue)) & ", "
                        SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany

                    Case "addr_l2_txt"
                        columnNamesTargetCompany = "[Address2]"
                        valuesTargetCompany = ConvertData("Address2", Trim(elementValue)) & ", "
                        SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany

                    Case "cty_nm"
                        columnNamesTargetCompany = "[City]"
                        valuesTargetCompany = ConvertData("City", Trim(elementValue)) & ", "
                        SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany

                    Case "prov_cd"
                        columnNamesTargetCompany = "[Prov]"
                        valuesTargetCompany = ConvertData("Prov", Trim(elementValue)) & ", "
                        SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany

                    Case "cntry_cd"
                        columnNamesTargetCompany = "[Country]"
                        valuesTargetCompany = ConvertData("Country", Trim(elementValue)) & ", "
                        SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany

                    Case "pstl_cd"
                        columnNamesTargetCompany = "[Postal]"
                        valuesTargetCompany = ConvertData("Postal", Trim(elementValue)) & ", "
                        SqlCompany &= columnNamesTargetCompany & "=" & valuesTargetCompany

                    Case Else
                        ' Tags ending in "amt" count as handled at this stage; any other unmapped
                        ' tag is reported only if the summary handler also rejects it.
                        importedAnyNonAmtField = TagName.ToLower.EndsWith("amt")
                End Select
            Else
                ' When importing into an existing company the identifying summary tags are
                ' accepted but not written, so the company's stored details stay unchanged.
                importedAnyNonAmtField = True
                Select Case TagName
                    Case "bn"
                    Case "slp_cnt"
                    Case "l1_nm"
                    Case "l2_nm"
                    Case "l3_nm"
                    Case "addr_l1_txt"
                    Case "addr_l2_txt"
                    Case "cty_nm"
                    Case "prov_cd"
                    Case "cntry_cd"
                    Case "pstl_cd"

                    Case Else
                        importedAnyNonAmtField = TagName.ToLower.EndsWith("amt")
                End Select
            End If
        ElseIf Section.EndsWith("Slip") Or Section.EndsWith("SLP") Then
            ' Slip tags count as imported only when the slip handler below reports that it used
            ' them.
            importedAnySlipField = True
        End If ' end if Slip or Summary
        ' Call the CodeHandler to do more targeted importing
        Dim importedAnySlipHandlerField As Boolean
        Dim importedAnySummaryHandlerField As Boolean
        ' Each section goes to its slip-type module, which receives this instance and calls the
        ' BuildSql helpers back to fill the accumulators.
        Select Case Section
            Case "NR4Slip"
                importedAnySlipHandlerField = NR4_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "T4Slip"
                importedAnySlipHandlerField = T4_Code.ImportSlipXml(Me, TagName, elementValue, OtherIndex)
            Case "T4ASlip"
                importedAnySlipHandlerField = T4A_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "T4A_NRSlip"
                importedAnySlipHandlerField = T4ANR_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "T4RIFSlip"
                importedAnySlipHandlerField = T4RIF_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "T4RSPSlip"
                importedAnySlipHandlerField = T4RSP_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "T5Slip"
                importedAnySlipHandlerField = T5_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "T1204Slip"
                importedAnySlipHandlerField = T1204_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "T5007Slip"
                importedAnySlipHandlerField = T5007_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "T5008Slip"
                importedAnySlipHandlerField = T5008_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "T5018Slip"
                importedAnySlipHandlerField = T5018_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "TFSA_SLP"
                importedAnySlipHandlerField = TFSA_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "RRSP_CNTRB_SLP"
                importedAnySlipHandlerField = RRSP_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "T3Slip"
                importedAnySlipHandlerField = T3_Code.ImportSlipXml(Me, TagName, elementValue)
            Case "NR4Summary"                                                                              '  IMPORT SUMMARY DATA
                ' DataTable is set to the summary table before each summary handler runs, because
                ' the new-company branch above may have switched it to Company.
                DataTable = "NR4Sum"               'Fills the fieldDefinitions for the summary table
                importedAnySummaryHandlerField = NR4_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T4Summary"
                DataTable = "T4Sum"
                importedAnySummaryHandlerField = T4_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T4ASummary"
                DataTable = "T4ASum"
                importedAnySummaryHandlerField = T4A_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T4A_NRSummary"
                DataTable = "T4ANRSum"
                importedAnySummaryHandlerField = T4ANR_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T4RIFSummary"
                DataTable = "T4RIFSum"
                importedAnySummaryHandlerField = T4RIF_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T4RSPSummary"
                DataTable = "T4RSPSum"
                importedAnySummaryHandlerField = T4RSP_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T5Summary"
                DataTable = "T5Sum"
                importedAnySummaryHandlerField = T5_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T1204Summary"
                DataTable = "T1204Sum"
                importedAnySummaryHandlerField = T1204_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T5007Summary"
                DataTable = "T5007Sum"
                importedAnySummaryHandlerField = T5007_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T5018Summary"
                DataTable = "T5018Sum"
                importedAnySummaryHandlerField = T5018_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T5008Summary"
                DataTable = "T5008Sum"
                importedAnySummaryHandlerField = T5008_Code.ImportSumXml(Me, TagName, elementValue)
            Case "TFSA_SUMM"
                DataTable = "TFSASum"
                importedAnySummaryHandlerField = TFSA_Code.ImportSumXml(Me, TagName, elementValue)
            Case "RRSP_CNTRB_SUMM"
                DataTable = "RRSPSum"
                importedAnySummaryHandlerField = RRSP_Code.ImportSumXml(Me, TagName, elementValue)
            Case "T3Summary"
                DataTable = "T3Sum"
                importedAnySummaryHandlerField = T3_Code.ImportSumXml(Me, TagName, elementValue)
        End Select

        ' A tag is reported missing when it is a summary tag that is neither an identifying field,
        ' an "amt" field nor accepted by the summary handler, or a slip tag the slip handler
        ' rejected.
        If (importedAnySummaryField And Not importedAnyNonAmtField And Not importedAnySummaryHandlerField) _
            Or (importedAnySlipField And Not importedAnySlipHandlerField) Then
            If Not MissingElements.Contains(Section & " : " & TagName) Then MissingElements.Add(Section & " : " & TagName)
        End If
    End Sub

    Private Sub ElementEndCRA(ByVal elementName As String)
        AfterElementEnd = True

        If elementName = "T619" Then
            If ImportTransmitter Then
                ' Removes the trailing ", ". This requires at least one mapped transmitter tag,
                ' because Substring with a negative length throws.
                SqlUser = SqlUser.Substring(0, SqlUser.Length - 2)
                Dim sqlu = "Update Usersettings set " & SqlUser & " Where UserName = '" & Replace(Common.Globals.UserName, "'", "''") & "'"
                ' The UPDATE of the current user's settings row is run through ExecuteInsert.
                DTUser.ExecuteInsert(sqlu)
            End If
        ElseIf elementName = "disp_record" Or elementName = "TFSA_TRANS" Then

            ' The per-record lists still end with a comma from BuildSql, so this final column
            ' completes them; transaction rows are stored with RecipientFlag False.
            SqlColumnsSlip &= "[RecipientFlag]"
            SqlValuesSlip &= "False"

            Dim sql As String = "Insert Into " & DataTable & " (" & SqlColumnsSlip & ") VALUES (" & SqlValuesSlip & ")"
            DTTarget.ExecuteInsert(sql)
            CurrentReturn.SlipCount += 1
        ElseIf elementName = "ident_record" Or elementName = "TFSA_IDENT" Then
            If MLXMLTransaction Then
                ' In transaction mode the ident record's fields update every row of this company
                ' still flagged False and flip it to True, so earlier transaction rows receive the
                ' identification data.
                MLXMLSql &= " [RecipientFlag]=True where RecipientFlag=False AND CompanyNumber = '" & CompanyNumber & "'"
                DT.DataAccessInterface.CloseAllConnections(False)
                DTTarget.ExecuteUpdate(MLXMLSql, 0)
            Else
                ' Outside transaction mode the ident record becomes its own row, marked
                ' IdentInactive and RecipientFlag True.
                SqlColumnsSlip &= "[IdentInactive],"
                SqlValuesSlip &= "True,"

                SqlColumnsSlip &= "[RecipientFlag]"
                SqlValuesSlip &= "True"

                Dim sql As String = "Insert Into " & DataTable & " (" & SqlColumnsSlip & ") VALUES (" & SqlValuesSlip & ")"
                DTTarget.ExecuteInsert(sql)
                CurrentReturn.SlipCount += 1
            End If
            MLXMLTransaction = False
        ElseIf elementName.EndsWith("Slip") Or elementName.EndsWith("SLP") Then
            ' T5008 and TFSA rows are already inserted at each record end, so their slip end tag
            ' inserts nothing more.
            If Section <> "T5008Slip" And Section <> "TFSA_SLP" Then
                'Saves data to the correct Slip table
                If Section = "RRSP_CNTRB_SLP" Then
                    ' RRSP slips get SameIndividual = -1 unless a handler cleared the flag during
                    ' this slip; clearing omits the column once and the flag is restored for the
                    ' next slip.
                    If RRSPSameIndividual Then
                        SqlColumnsSlip &= "[SameIndividual],"
                        SqlValuesSlip &= ConvertData("SameIndividual", -1) & ","
                    Else
                        RRSPSameIndividual = True
                    End If
                End If
                ' Drops the trailing comma left by BuildSql, for example "[CompanyNumber],[Name],"
                ' becomes "[CompanyNumber],[Name]".
                SqlColumnsSlip = SqlColumnsSlip.Substring(0, SqlColumnsSlip.Length - 1)
                SqlValuesSlip = SqlValuesSlip.Substring(0, SqlValuesSlip.Length - 1)
                Dim sql As String = "Insert Into " & DataTable & " (" & SqlColumnsSlip & ") VALUES (" & SqlValuesSlip & ")"
                DTTarget.ExecuteInsert(sql)
                CurrentReturn.SlipCount += 1
            End If
            If Section = "T3Slip" Then
                T3OtherBoxCounter = 1
            End If
        ElseIf elementName.EndsWith("Summary") Or elementName.EndsWith("SUMM") Then
            'Saves data to the Summary table
            SqlSummary &= "[needtotals]=true"
            Dim sql As String = "Update " & DataTable & " set " & SqlSummary & " Where CompanyNumber = '" & CompanyNumber & "'"
            DTTarget.ExecuteInsert(sql)
            If elementName.StartsWith("T3") Then
                DTTarget.CloseConnection()
                ' Trust setup fields gathered during the T3 summary are written with
                ' UseCompanyInformation on; the trimming requires SqlTrust to be non-empty.
                SqlTrust = SqlTrust.Substring(0, SqlTrust.Length - 2)
                Dim sqlT = "Update TrustSetup set " & SqlTrust & ", [UseCompanyInformation]=true Where CompanyNumber = '" & CompanyNumber & "'"
                DTTarget.ExecuteInsert(sqlT)
            ElseIf elementName.StartsWith("T5008") Then

            End If
            'Saves to the Company table
            If NewCompany Then
                ' In new-company mode the collected identifying fields, including the possibly
                ' remapped Name1, overwrite the company row created for this return.
                SqlCompany = SqlCompany.Substring(0, SqlCompany.Length - 2)
                Dim sqlTrustQualifierNumber = "Update Company set " & SqlCompany & " Where CompanyNumber = '" & CompanyNumber & "'"
                DTTarget.ExecuteUpdate(sqlTrustQualifierNumber, 0)
                DTTarget.CloseConnection()
            End If

        ElseIf elementName = "Return" Then
            ' A return is counted and recorded only when its closing tag arrives.
            RowsImported += CurrentReturn.SlipCount

            ImportedReturns.Add(CurrentReturn)
        End If
    End Sub

    Private Sub ElementContentMRQ(ByVal elementValue As String)
        ' Mirrors ElementContentCRA for MRQ tags: the same skipping after end tags, entity
        ' decoding and joining of same-tag text parts.
        If AfterElementEnd Then Exit Sub


        ' XmlReader has already decoded one level of entities, so these lines decode a second,
        ' escaped level. For example, source text "&amp;lt;" reaches here as "&lt;" and leaves as
        ' "<".
        elementValue = Replace(elementValue, "&lt;", "<")
        elementValue = Replace(elementValue, "&quot;", """")
        elementValue = Replace(elementValue, "&gt;", ">")
        elementValue = Replace(elementValue, "&apos;", "'")
        elementValue = Replace(elementValue, "&amp;", "&")

        Tag2 = Tag1
        Tag1 = TagName
        Dim i As Integer = NumberofParts
        If Tag2 = Tag1 Then
            NumberofParts = NumberofParts + 1
            ReDim Preserve ValueParts(NumberofParts)
            ValueParts(NumberofParts) = elementValue
            elementValue = ""
            For i = 0 To NumberofParts
                elementValue = elementValue & ValueParts(i)
            Next
        Else
            NumberofParts = 0
            ReDim Preserve ValueParts(0)
            ValueParts(0) = elementValue
        End If


        ' Need to check if we are importing the MagTech info.
        ' Also, return if this is the summary since we don't import T619 values

        If Section = "Preparateur" Then                                                             ' Only grab the transmitter information here.
            If Not ImportTransmitter Then Exit Sub

            Dim table As String = "", fieldSql As String = ""
            Select Case TagName
                Case "Annee"
                    ' Skip - info is contained in SBMT_REF_ID in the top header.

                Case "TypeEnvoi"

                Case "Provenance"

                Case "No"
                    table = "[MagXmitterNoRL]"
                    fieldSql = ConvertData("MagXmitterNoRL", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "Type"
                    table = "[MagXmitterTypeRL]"
                    fieldSql = ConvertData("MagXmitterTypeRL", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "Nom1"
                    table = "[MagName1]"
                    fieldSql = ConvertData("MagName1", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "Nom2"
                    table = "[MagName2]"
                    fieldSql = ConvertData("MagName2", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "Adresse"

                Case "Ligne1"
                    table = "[MagAddress1]"
                    fieldSql = ConvertData("MagAddress1", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "Ligne2"
                    table = "[MagAddress2]"
                    fieldSql = ConvertData("MagAddress2", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "Ville"
                    table = "[MagCity]"
                    fieldSql = ConvertData("MagCity", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "Province"
                    table = "[MagProv]"
                    fieldSql = ConvertData("MagProv", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "CodePostal"
                    table = "[MagPostal]"
                    fieldSql = ConvertData("MagPostal", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "NoCertification"

                Case "NomLogiciel"

                Case "VersionLogiciel"

                Case "CourrielResponsable"
                    table = "[MagEmail]"
                    fieldSql = ConvertData("MagEmail", Trim(elementValue)) & ", "
                    SqlUser &= table & "=" & fieldSql

                Case "CourrielLangue"

                Case "Nom"
                    ' Nom, IndRegional, Tel, PosteTel and Langue go to the MagTech columns under
                    ' Informatique and to the MagAcct columns under Comptabilite; under any other
                    ' label they are dropped without being reported.
                    If SectionLabel = "Informatique" Then
                        table = "[MagTechContact]"
                        fieldSql = ConvertData("MagTechContact", Trim(elementValue)) & ", "
                        SqlUser &= table & "=" & fieldSql
                    ElseIf SectionLabel = "Comptabilite" Then
                        table = "[MagAcctContact]"
                        fieldSql = ConvertData("MagAcctContact", Trim(elementValue)) & ", "
                        SqlUser &= table & "=" & fieldSql
                    End If

                Case "IndRegional"
                    If SectionLabel = "Informatique" Then
                        table = "[MagTechPhoneAreaCode]"
                        fieldSql = ConvertData("MagTechPhoneAreaCode", Trim(elementValue)) & ", "
                        SqlUser &= table & "=" & fieldSql
                    ElseIf SectionLabel = "Comptabilite" Then
                        table = "[MagAcctPhoneAreaCode]"
                        fieldSql = ConvertData("MagAcctPhoneAreaCode", Trim(elementValue)) & ", "
                        SqlUser &= table & "=" & fieldSql
                    End If

                Case "Tel"
                    If SectionLabel = "Informatique" Then
                        table = "[MagTechPhone]"
                        fieldSql = ConvertData("MagTechPhone", Trim(elementValue)) & ", "
                        SqlUser &= table & "=" & fieldSql
                    ElseIf SectionLabel = "Comptabilite" Then
                        table = "[MagAcctPhone]"
                        fieldSql = ConvertData("MagAcctPhone", Trim(elementValue)) & ", "
                        SqlUser &= table & "=" & fieldSql
                    End If

                Case "PosteTel"
                    If SectionLabel = "Informatique" Then
                        table = "[MagTechExt]"
                        fieldSql = ConvertData("MagTechExt", StripLeadingZeroes(Trim(elementValue))) & ", "
                        SqlUser &= table & "=" & fieldSql
                    ElseIf SectionLabel = "Comptabilite" Then
                        table = "[MagAcctExt]"
                        fieldSql = ConvertData("MagAcctExt", StripLeadingZeroes(Trim(elementValue))) & ", "
                        SqlUser &= table & "=" & fieldSql
                    End If

                Case "Langue"
                    If SectionLabel = "Informatique" Then
                        table = "[MagTechLanguage]"
                        ' A language code "A" is stored as "E"; any other code, such as "F", is
                        ' kept.
                        elementValue = IIf(elementValue = "A", "E", elementValue)
                        fieldSql = ConvertData("MagTechLanguage", Trim(elementValue)) & ", "
                        SqlUser &= table & "=" & fieldSql
                    ElseIf SectionLabel = "Comptabilite" Then
                        table = "[MagAcctLanguage]"
                        elementValue = IIf(elementValue = "A", "E", elementValue)
                        fieldSql = ConvertData("MagAcctLanguage", Trim(elementValue)) & ", "
                        SqlUser &= table & "=" & fieldSql
                    End If


                Case Else
                    ' Ignore any field or tag that information that we don't use.
                    If Not MissingElements.Contains(Section & " : " & TagName) Then MissingElements.Add(Section & " : " & TagName)
            End Select
            Exit Sub
        End If

        Dim importedAnyNonAmtField As Boolean = False
        Dim importedAnySummaryField As Boolean = False
        Dim importedAnySlipField As Boolean = False
        Dim importedAnySlipHandlerField As Boolean
        Dim importedAnySummaryHandlerField As Boolean

        ' Slip tags are routed by DataTable. Tables with no handler, including R17, leave the
        ' handled flag True, so their tags are never reported.
        If Section = "R" Or Section = "A" Or Section = "D" Then
            importedAnySlipField = True
            importedAnySlipHandlerField = True
            ' Call the CodeHandler to do more targeted importing
            Select Case DataTable
                Case "R1"
                    importedAnySlipHandlerField = R1_Code.ImportSlipXml(Me, TagName, elementValue)
                Case "R2"
                    importedAnySlipHandlerField = R2_Code.ImportSlipXml(Me, TagName, elementValue)
                Case "R3"
                    importedAnySlipHandlerField = R3_Code.ImportSlipXml(Me, TagName, elementValue)
                Case "R8"
                    importedAnySlipHandlerField = R8_Code.ImportSlipXml(Me, TagName, elementValue)
                Case "R15"
                    importedAnySlipHandlerField = R15_Code.ImportSlipXml(Me, TagName, elementValue)
                Case "R16"
                    importedAnySlipHandlerField = R16_Code.ImportSlipXml(Me, TagName, elementValue)
                Case "R17"
                Case "R18"
                    importedAnySlipHandlerField = R18_Code.ImportSlipXml(Me, TagName, elementValue)
                Case "R25"
                    importedAnySlipHandlerField = R25_Code.ImportSlipXml(Me, TagName, elementValue)
            End Select
        ElseIf Section = "T" Then
            importedAnySummaryField = True
            importedAnyNonAmtField = True
            importedAnySummaryHandlerField = True

            ' DataTable is switched to Company only while the identifying tags are converted, then
            ' restored so the summary handler sees its own table.
            Dim originalDataTable As String = DataTable
            Dim table As String = ""
            Dim fieldSql As String = ""

            ' If here then should have 1 recipient and the summary section
            If NewCompany Then
                'Imports data into Company table
                DataTable = "Company"          'Fills the fieldDefinitions for the company table

                Select Case TagName
                    ' Using the mag format for cases - that's why it looks a little strange...
                    Case "Annee"
                    Case "NbReleves"
                    Case "NoId"
                        ' The three identification parts are joined in order, for example "123",
                        ' "RS" and "0001" give "123RS0001", and written as IDNOQ when NoDossier
                        ' arrives. R16 summaries pass the combined value to their own handler
                        ' instead.
                        MRQBusinessID = elementValue
                    Case "TypeDossier"
                        MRQBusinessID &= elementValue
                    Case "NoDossier"
                        MRQBusinessID &= elementValue
                        If originalDataTable <> "R16Sum" Then
                            table = "[IDNOQ]"
                            fieldSql = ConvertData("IDNOQ", MRQBusinessID) & ", "
                            SqlCompany &= table & "=" & fieldSql
                        Else
                            importedAnySummaryHandlerField = R16_Code.ImportSumXml(Me, TagName, MRQBusinessID)
                        End If
                    Case "NEQ"
                        table = "[NEQ]"
                        fieldSql = ConvertData("NEQ", Trim(elementValue)) & ", "
                        SqlCompany &= table & "=" & fieldSql
                    Case "Nom"
                        ' For R16 summaries, Nom goes to the R16 handler instead of Company.Name1;
                        ' other summaries truncate it to 30 characters and also record it as the
                        ' return's company name.
                        If originalDataTable <> "R16Sum" Then
                            If elementValue.Length > 30 Then elementValue = elementValue.Substring(0, 30)
                            table = "[Name1]"
                            fieldSql = ConvertData("Name1", Trim(elementValue)) & ", "
                            SqlCompany &= table & "=" & fieldSql

                            CurrentReturn.CompanyName = Trim(elementValue)
                        Else
                            importedAnySummaryHandlerField = R16_Code.ImportSumXml(Me, TagName, elementValue)
                        End If
                    Case "Nom1"
                        If elementValue.Length > 30 Then elementValue = elementValue.Substring(0, 30)
                        table = "[Name1]"
                        fieldSql = ConvertData("Name1", Trim(elementValue)) & ", "
                        SqlCompany &= table & "=" & fieldSql

                        CurrentReturn.CompanyName = Trim(elementValue)

                    Case "Nom2"
                        table = "[Name2]"
                        fieldSql = ConvertData("Name2", Trim(elementValue)) & ", "
                        SqlCompany &= table & "=" & fieldSql

                    Case "Ligne1"
                        table = "[Address1]"
                        fieldSql = ConvertData("Address1", Trim(elementValue)) & ", "
                        SqlCompany &= table & "=" & fieldSql

                    Case "Ligne2"
                        table = "[Address2]"
                        fieldSql = ConvertData("Address2", Trim(elementValue)) & ", "
                        SqlCompany &= table & "=" & fieldSql

                    Case "Ville"
                        table = "[City]"
                        fieldSql = ConvertData("City", Trim(elementValue)) & ", "
                        SqlCompany &= table & "=" & fieldSql

                    Case "Province"
                        table = "[Prov]"
                        fieldSql = ConvertData("Prov", Trim(elementValue)) & ", "
                        SqlCompany &= table & "=" & fieldSql

                    Case "CodePostal"
                        table = "[Postal]"
                        fieldSql = ConvertData("Postal", Trim(elementValue)) & ", "
                        SqlCompany &= table & "=" & fieldSql

                    Case Else
                        ' Non-identifying tags are left for the summary handler below to accept or
                        ' reject.
                        importedAnyNonAmtField = False
                End Select
            Else
                importedAnyNonAmtField = True
                Select Case TagName
                    Case "Annee"
                    Case "NbReleves"
                    Case "NoId"
                    Case "TypeDossier"
                    Case "NoDossier"
                    Case "NEQ"
                    Case "Nom"
                    Case "Nom1"
                    Case "Nom2"
                    Case "Ligne1"
                    Case "Ligne2"
                    Case "Ville"
                    Case "Province"
                    Case "CodePostal"

                    Case Else
                        importedAnyNonAmtField = False
                End Select
            End If

            DataTable = originalDataTable

            ' Call the CodeHandler to do more targeted importing
            Select Case DataTable
                Case "R1Sum"                                                                                '  IMPORT SUMMARY DATA
                    importedAnySummaryHandlerField = R1_Code.ImportSumXml(Me, TagName, elementValue)
                Case "R2Sum"
                    importedAnySummaryHandlerField = R2_Code.ImportSumXml(Me, TagName, elementValue)
                Case "R3Sum"
                    importedAnySummaryHandlerField = R3_Code.ImportSumXml(Me, TagName, elementValue)
                Case "R8Sum"
                    importedAnySummaryHandlerField = R8_Code.ImportSumXml(Me, TagName, elementValue)
                Case "R15Sum"
                    importedAnySummaryHandlerField = R15_Code.ImportSumXml(Me, TagName, elementValue)
                Case "R16Sum"
                Case "R17Sum"
                Case "R25Sum"
                    importedAnySummaryHandlerField = R25_Code.ImportSumXml(Me, TagName, elementValue)
            End Select
        End If

        ' A slip tag counts as missing when its handler rejected it; a summary tag counts as
        ' missing when it is neither identifying nor accepted by the handler.
        If (importedAnySlipField And Not importedAnySlipHandlerField) _
            Or (importedAnySummaryField And Not importedAnyNonAmtField And Not importedAnySummaryHandlerField) Then
            If Not MissingElements.Contains(Section & " : " & TagName) Then MissingElements.Add(Section & " : " & TagName)
        End If
    End Sub

    Private Sub ElementEndMRQ(ByVal elementName As String)
        AfterElementEnd = True

        If elementName = "P" Then
            If ImportTransmitter Then
                ' Removes the trailing ", " and updates the current user's settings row; at least
                ' one preparer field must have been collected.
                SqlUser = SqlUser.Substring(0, SqlUser.Length - 2)
                Dim sqlu = "Update Usersettings set " & SqlUser & " Where UserName = '" & Replace(Common.Globals.UserName, "'", "''") & "'"
                DTUser.ExecuteSQL(sqlu, False)
            End If
        ElseIf elementName = "R" Or elementName = "A" Or elementName = "D" Then
            'Saves data to the correct Slip table
            SqlColumnsSlip = SqlColumnsSlip.Substring(0, SqlColumnsSlip.Length - 1)
            SqlValuesSlip = SqlValuesSlip.Substring(0, SqlValuesSlip.Length - 1)
            Dim sql As String = "Insert Into " & DataTable & " (" & SqlColumnsSlip & ") VALUES (" & SqlValuesSlip & ")"
            DTTarget.ExecuteInsert(sql)
            CurrentReturn.SlipCount += 1
        ElseIf elementName = "T" Then
            'Saves data to the Summary table
            SqlSummary &= "[needtotals]=true"
            Dim sql As String = "Update " & DataTable & " set " & SqlSummary & " Where CompanyNumber = '" & CompanyNumber & "'"
            DTTarget.ExecuteInsert(sql)
            ' Unlike the CRA path, the summary clause is cleared after use here. The return is
            ' recorded at the summary end rather than at the Groupe end.
            SqlSummary = ""
            'Saves to the Company table
            If NewCompany Then
                SqlCompany = SqlCompany.Substring(0, SqlCompany.Length - 2)
                sql = "Update Company set " & SqlCompany & " Where CompanyNumber = '" & CompanyNumber & "'"
                DTTarget.ExecuteUpdate(sql, 0)
                DTTarget.CloseConnection()
            End If
            ImportedReturns.Add(CurrentReturn)
        ElseIf (elementName.StartsWith("Groupe")) Then
            ' After a Groupe16 closes, any trust setup fields collected during it are written once
            ' with UseCompanyInformation on, and then cleared.
            If (elementName.EndsWith("16")) Then
                If Common.Globals.IfNull(SqlTrust, "").Length > 0 Then
                    DTTarget.CloseConnection()
                    SqlTrust = SqlTrust.Substring(0, SqlTrust.Length - 2)
                    Dim sqlT = "Update TrustSetup set " & SqlTrust & ", [UseCompanyInformation]=true Where CompanyNumber = '" & CompanyNumber & "'"
                    DTTarget.ExecuteInsert(sqlT)
                    SqlTrust = ""
                End If
            End If
            ' Rows are tallied per Groupe. In new-company mode the Groupe's company, named by its
            ' summary, is renamed if another company already has that name.
            RowsImported += CurrentReturn.SlipCount
            If NewCompany Then
                FixDuplicateCompanyName()
            End If
        ElseIf (elementName = "Beneficiaire") Or (elementName = "SecondTitulaire") Or (elementName = "Informatique") Or (elementName = "Comptabilite") Then
            ' Closing a label element clears the label, so handlers stop routing values by it.
            SectionLabel = ""
        ElseIf (elementName = "Personne") Or (elementName = "RaisonSociale") Or (elementName = "Fiducie") Or (elementName = "Declarant") Then
            SubSectionLabel = ""
        End If
    End Sub

    ''' <summary>
    ''' Replaces apostrophes with backticks before names are put into SQL literals, for example
    ''' "O'Neil" becomes "O`Neil".
    ''' </summary>
    Private Shared Function FixChars(ByVal stringToBeFixed As String) As String
        Return Replace(stringToBeFixed, "'", "`")
    End Function

    ''' <summary>
    ''' Renames the current return's company while two or more companies share its name. Example:
    ''' two rows named "Acme" lead to "Acme (1)"; if that name also appears twice, to "Acme (2)".
    ''' The loop stops when fewer than two rows match, and the user is told the final name.
    ''' </summary>
    Private Sub FixDuplicateCompanyName()
        Dim c As Company
        c = New Company(True, False)
        Dim bFound As Boolean = False
        Dim name As String = FixChars(CurrentReturn.CompanyName)
        Dim i As Int16 = 1
        Dim spare As String = " (1)"
        Dim tempName As String = name & spare
        Dim r As IDataReader
        While True
            Dim mySql As String = DT.DataAccess.FixSql("Select * from [company] Where Name1='" & name & "'", "")
            r = c.DTCrudx.GetDR(mySql)
            ' Two successful reads mean at least two companies share the name. Only then is this
            ' company renamed and the check repeated with the new name.
            If r.Read Then
                If r.Read Then
                    bFound = True
                    Dim sqlComp As String = DT.DataAccess.FixSql("Update company set name1='" & tempName & "' where companynumber='" & CompanyNumber & "'", "")
                    DTTarget.ExecuteUpdate(sqlComp, 0)
                    DTTarget.CloseConnection()
                    c.DTCrudx.CloseDR(r)
                    name = tempName
                    i += 1
                    spare = " (" & i & ")"
                    tempName = FixChars(CurrentReturn.CompanyName) & spare
                    Continue While
                Else
                    Exit While
                End If
            End If
            Exit While
        End While
        If bFound Then
            bFound = False
            Common.RemoteClass.ShowMessageBox(Common.Globals.EF(130, "A company with the same name exists in the database. The company name has been changed to ", "La base de données renferme une entreprise du même nom. L'entreprise a été renommée à ") & name & ".", "")
        End If
        c.DTCrudx.CloseDR(r)
    End Sub

    ''' <summary>
    ''' Removes all leading zeros: "0042" gives "42", and "000" gives "".
    ''' </summary>
    Public Shared Function StripLeadingZeroes(ByVal value As String) As String
        While value.StartsWith("0")
            If value.Length = 1 Then
                value = ""
            Else
                value = value.Substring(1)
            End If
        End While

        Return value
    End Function


    ''' <summary>
    ''' Renames made by SetReturnCompany during the current import; ImportData replaces the list at
    ''' the start of each read.
    ''' </summary>
    Private RemappedCompanyNames As ArrayList

    ''' <summary>
    ''' Adds one column and value to the pending slip row. Example: BuildSql("Name", "Smith")
    ''' appends "[Name]," and "'Smith',". When MLXMLIdent is set and transaction mode is on, the
    ''' field becomes "[Name]='Smith'," in the MLXMLSql UPDATE instead. The flag is cleared after
    ''' one field either way.
    ''' </summary>
    Public Sub BuildSql(ByVal fieldName As String, ByVal elementValue As String)
        If MLXMLIdent Then
            If MLXMLTransaction Then
                MLXMLSql &= " [" & fieldName & "]=" & ConvertData(fieldName, Trim(elementValue)) & ","
            Else
                SqlColumnsSlip &= "[" & fieldName & "],"
                SqlValuesSlip &= ConvertData(fieldName, Trim(elementValue)) & ","
            End If
            MLXMLIdent = False
        Else
            SqlColumnsSlip &= "[" & fieldName & "],"
            SqlValuesSlip &= ConvertData(fieldName, Trim(elementValue)) & ","
        End If
    End Sub

    Public Sub BuildSqlSum(ByVal fieldName As String, ByVal elementValue As String)
        ' Appends "[field]=value, " to the summary SET clause; the summary end tag closes the list
        ' with needtotals.
        SqlSummary &= "[" & fieldName & "]=" & ConvertData(fieldName, Trim(elementValue)) & ", "
    End Sub

    Public Sub BuildSqlCompany(ByVal fieldName As String, ByVal elementValue As String)
        SqlCompany &= "[" & fieldName & "]=" & ConvertData(fieldName, Trim(elementValue)) & ", "
    End Sub

    Public Sub BuildSqlDate8(ByVal fieldName As String, ByVal elementValue As String)
        ' Turns an eight-character yyyymmdd value into month/day/year, for example "20110315"
        ' becomes "03/15/2011", which ConvertData renders as "#3/15/2011#". A shorter value
        ' throws.
        BuildSql(fieldName, elementValue.Substring(4, 2) & "/" & elementValue.Substring(6, 2) & "/" & elementValue.Substring(0, 4))
    End Sub

    ''' <summary>
    ''' For dates spread over several tags: handlers fill DayString, MonthString and YearString, and
    ''' each call increments DateCounter. Only the call that reaches dateCounterStop writes the
    ''' column and resets the count. A readaheadTag supplies the year, taken from the cache when it
    ''' is already filled.
    ''' </summary>
    Public Sub BuildSqlDateManyTags(ByVal fieldName As String, ByVal dateCounterStop As Integer, Optional ByVal readaheadTag As String = "")
        DateCounter += 1
        If DateCounter = dateCounterStop Then
            If readaheadTag <> "" Then
                If ReadaheadValue = "" Then
                    YearString = Readahead(readaheadTag)

                Else
                    YearString = ReadaheadValue
                End If
            End If
            ' When the date completes on the second call and is 29 February, the year is moved
            ' forward to the next leap year, for example 2011 becomes 2012, so the date can be
            ' parsed.
            If DateCounter = 2 And MonthString = "02" And DayString = "29" Then
                Dim intFixYear As Integer = Integer.Parse(YearString)
                While Not DateTime.IsLeapYear(intFixYear)
                    intFixYear += 1
                End While
                YearString = intFixYear.ToString
            End If
            DateCounter = 0
            BuildSql(fieldName, MonthString & "/" & DayString & "/" & YearString)
        End If
    End Sub

    Public Sub BuildSqlFirstOrSecondRecipient(ByVal fieldName1 As String, ByVal fieldName2 As String, ByVal elementValue As String)
        ' Writes the value to the first or second recipient's column, depending on which recipient
        ' label is active; under any other label nothing is written.
        If SectionLabel = TagRecipient1 Then
            BuildSql(fieldName1, elementValue)
        ElseIf SectionLabel = TagRecipient2 Then
            BuildSql(fieldName2, elementValue)
        End If
    End Sub

    Public Sub BuildSqlCancelledRecType(ByVal fieldName As String, ByVal recNumber As String)
        ' Writes the record number only in a cancelled section ("D" in MRQ files, "C" otherwise)
        ' and not under the second recipient's label.
        If Section = IIf(IsQuebec, "D", "C") Then
            If SectionLabel <> TagRecipient2 Then
                BuildSql(fieldName, recNumber)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a column and its "No" twin as opposites: "Y" gives field -1 and fieldNo 0; any other
    ''' value gives field 0 and fieldNo -1. MLXMLIdent is restored between the calls because
    ''' BuildSql clears it, so both columns reach the same target.
    ''' </summary>
    Public Sub BuildSqlCheckboxYesOrNo(ByVal fieldName As String, ByVal elementValue As String)
        Dim mlxmlIdentOriginal As Boolean = MLXMLIdent
        Dim noFieldName As String = fieldName & "No"
        If elementValue = CheckBoxElementYes Then
            BuildSql(fieldName, CheckBoxConvertYes)
            MLXMLIdent = mlxmlIdentOriginal
            BuildSql(noFieldName, CheckBoxConvertNo)
        Else
            BuildSql(fieldName, CheckBoxConvertNo)
            MLXMLIdent = mlxmlIdentOriginal
            BuildSql(noFieldName, CheckBoxConvertYes)
        End If
    End Sub

    Public Sub BuildSqlRepeatTag(ByVal rightHeaderTag As String, ByVal fieldName As String, ByVal elementValue As String)
        ' Repeated tags are told apart by the enclosing label; a value is written only under
        ' rightHeaderTag.
        If SectionLabel = rightHeaderTag Then
            BuildSql(fieldName, elementValue)
        End If
    End Sub

End Class
