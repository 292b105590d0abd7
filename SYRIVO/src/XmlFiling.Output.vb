' Finishes an XML electronic filing run. It checks the selected companies and slip types and
' writes HTML warning and company-list reports, then names the generated XML and copies it from
' the temp folder to the output folder. VerifyBatchNoOutput fills report templates. It checks the
' transmitter first, then each company's record once, its summary row and its slip rows, and stops
' once ActualWarningCounter reaches MaxWarningsToReport. WriteToDisk_Cleanup2 deletes the report
' files left by the previous run before choosing a target name. That name comes either from a
' prompted 1–999 sequence number or from a reference ID kept in the system settings INI, which
' IncrRefID advances until the name is unused. The methods share state through CriticalInfo,
' TargetFileName, Aborted and the warning counter.
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports System.IO
Imports System.Drawing.Printing
Imports Common.Globals
Imports Common.Globals2

Partial Public Class XmlFiling
    ' var for share with other classes: number of invalid social insurance numbers found.

#Region "Output"
    ''' <summary>
    ''' With mrqPreliminaryMode True, the Revenu Québec prompt, the overwrite question and the copy
    ''' are all skipped, but the temp XML is still deleted. On the success path Exit Sub returns
    ''' before the cleanup label, so Aborted stays untouched.
    ''' </summary>
    Public Sub WriteToDisk_Cleanup2(Optional ByVal mrqPreliminaryMode As Boolean = False)
        ' Holds the sequence or reference number that ends up in the output file name.
        Dim RefID As Long = 0 ' used to keep track of what state we're setting (i.e. which submission)
        Dim ZipFileName As String

        ' If warning/critical files exist, delete them (from last time the button was clicked.)
        If File.Exists(CriticalFileName) Then Kill(CriticalFileName)
        If File.Exists(WarningFileName) Then Kill(WarningFileName)
        If File.Exists(EFileName) Then Kill(EFileName)

        ' Do not copy if we are just validating the data or if the XML creation did not succeed; just clean up.
        If ValidationOnly Or XmlErrorMsg <> "" Or ValidationResult = "X" Then
        Else
            If IsRLMagMedia Then
                ' Builds the name from the last two characters of "2012", which are "12", followed
                ' by the last six characters of the transmitter number. A transmitter number
                ' ending in 654321 gives "12654321".
                ZipFileName = Right("2012", 2) & Right(IfNull(BTObjects.objUser._MagXmitterNoRL, ""), 6)
            Else ' use Corporate Name to generate the zip file name
                ' Spaces become underscores and characters that Windows forbids in file names are
                ' dropped, so "North Shore Inc." becomes "North_Shore_Inc".
                ZipFileName = Replace(IfNull(CompanyRow("Name1"), ""), " ", "_")
                ZipFileName = Replace(ZipFileName, "*", "")
                ZipFileName = Replace(ZipFileName, "?", "")
                ZipFileName = Replace(ZipFileName, ".", "")
                ZipFileName = Replace(ZipFileName, ":", "")
                ZipFileName = Replace(ZipFileName, "/", "")
                ZipFileName = Replace(ZipFileName, "\", "")
                ZipFileName = Replace(ZipFileName, "<", "")
                ZipFileName = Replace(ZipFileName, ">", "")
                ZipFileName = Replace(ZipFileName, "|", "")
                ZipFileName = Replace(ZipFileName, """", "")
            End If

            ' Turns off the wait cursor so the prompts and confirmations below show a normal
            ' cursor.
            System.Windows.Forms.Application.UseWaitCursor = False
            ' Loops until a target name is settled. The Revenu Québec branch leaves unless the
            ' user refuses to overwrite an existing file, in which case the prompt appears again.
            ' The other branch leaves as soon as the name is free, and otherwise bumps the stored
            ' ID and retries.
            While True
                If IsRLMagMedia Then ' For revenu quebec - the zip file name must contain an incremental # between 0 and 999 that tells the user which submission it is.
                    If mrqPreliminaryMode = False Then
                        ' The stored next number defaults to "1" when the setting is empty, and it
                        ' wraps back to 1 at 999 or above.
                        Dim subNum As String = IfZLS(GetSystemSettingsIniSetting("Electronic Filing", "MRQ Submission Number"), "1")
                        If CLng(subNum) >= 999 Then
                            subNum = 1
                        End If
                        ' Repeats until the entry is between 1 and 999. Non-numeric text becomes
                        ' "0", so it fails the test and the user is asked again.
                        Do
                            Dim warningMsg, warningMsgFr As String
                            warningMsg = "For Revenu Québec electronic filing, the file name must include a sequence number starting at 1 for the first submission, 2 for the second submission, etc." & vbNewLine & vbNewLine & _
                                "Please enter the next sequence number (to a maximum of 999) according to the number of submissions you have filed so far for this tax year."
                            warningMsgFr = "Pour les déclarations par voie électronique à Revenu Québec, le nom de fichier doit comporter un numéro séquentiel commençant à 1 pour la première transmission, 2 pour la deuxième transmission, et ainsi de suite. " & vbNewLine & vbNewLine & _
                                "Saisissez le prochain numéro séquentiel (sans dépasser 999) en fonction du nombre de déclarations que vous avez transmises jusqu’à maintenant pour l’année d’imposition."
                            subNum = InputBox(EF(2159, warningMsg, warningMsgFr), EF("Enter chronological sequence number", "Saisir le numéro d'ordre chronologique de transmission"), subNum)
                            ' InputBox returns an empty string on Cancel, which abandons the whole
                            ' output.
                            If subNum = "" Then
                                Aborted = True ' set to abort all other processing.
                                GoTo JustCleanupTempFiles
                            End If
                            If Not IsNumeric(subNum) Then subNum = "0"
                            RefID = Val(subNum)
                        Loop Until RefID > 0 And RefID <= 999
                        ' Saves the following number as the next default, so entering 5 stores 6.
                        SaveSystemSettingsIniSetting("Electronic Filing", "MRQ Submission Number", RefID + 1)
                        ' The "000" format pads the number to three digits, so 7 ends the name
                        ' with "007.XML".
                        TargetFileName = XmlOutputDir & ZipFileName & Format(RefID, "000") & ".XML"
                    End If
                    ' Continue While goes back to the prompt, which then offers the number just
                    ' saved as its default.
                    If Not mrqPreliminaryMode AndAlso File.Exists(TargetFileName) AndAlso Not Confirm(String.Format(EF("{0} already exists, do you want to overwrite it?", "{0}  existe déjà; souhaitez-vous l'écraser?"), TargetFileName), "") Then Continue While
                    Exit While
                End If
                ' Submission Ref. Incremental ID
                RefID = IfZLS(GetSystemSettingsIniSetting("Electronic Filing", "Submission Ref. Identification"), 1)
                ' Past 99999 the ID restarts at 1 and is saved, so the next run starts from 1 as
                ' well.
                If RefID >= 99999 Then ' since it's increment only, TargetFileName will likely already exist; but will be overwritten if user approves.
                    RefID = 1
                    SaveSystemSettingsIniSetting("Electronic Filing", "Submission Ref. Identification", "1")
                End If
                ' If the selection does not hold exactly one company row, a generic bilingual
                ' label replaces the company name.
                If CompanyIncluded.Tables(0).Rows.Count <> 1 Then ZipFileName = EF(2160, "multiple_companies", "plusiers_entreprises")
                'Create TargetFileName with the return types selected and the slip status (Amended, Cancelled, etc.)
                TargetFileName = XmlOutputDir & "2012_" & ReturnTypesSelected.Replace(",", "-") & "_" & ZipFileName + IIf(SlipStatusNotOriginal > "", "_" & SlipStatusNotOriginal, "") + "_" + RefID.ToString + ".xml"
                ' An unused name ends the loop. Otherwise IncrRefID raises the stored ID, and the
                ' next pass reads it back to build a new name.
                If Not File.Exists(TargetFileName) Then Exit While
                'Renaming Procedure on Same File Name Found.
                IncrRefID()
            End While
            ' The generated XML sits in the temp folder under MMUserFileName with no extension
            ' added.
            Dim xmlTempFileName As String = XmlOutputDirTemp & MMUserFileName
            If mrqPreliminaryMode Then
            Else
                FileCopy(xmlTempFileName, TargetFileName)
            End If
            ' Dir returns an empty string when the file is missing, so the temp copy is deleted
            ' only if it exists, in either mode.
            If Dir(xmlTempFileName) <> "" Then Kill(xmlTempFileName)
            Exit Sub
        End If
' Reached on validation-only or failed runs and when the sequence prompt is cancelled.
JustCleanupTempFiles:
        Aborted = True
        Try
            ' Kill takes a wildcard, so every file named after MMUserFileName is removed whatever
            ' its extension. Errors, such as finding no match, are ignored.
            If MMUserFileName > "" Then Kill(XmlOutputDirTemp & MMUserFileName & ".*")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the transmitter and every checked company, summary and slip record
    ''' pass. SlipsValid ends True as soon as any of these checks reports a failure. The company
    ''' list goes to EFileName and the warning page goes to WarningFileName.
    ''' </summary>
    Private Function VerifyBatchNoOutput(ByVal companyList As ListBox, ByVal slipTypeList As ListBox, ByVal statusType As String) As Boolean
        Dim arrRL7_01 As DataRow
        Dim CompaniesIncluded, StatusTypeDescription As String
        Dim CompanyChecked As Boolean
        Dim ds As DataSet
        Dim sdt, sumdt As DataTable
        Dim st As Integer
        Dim CompanyNumber, StrSlipType As String
        Dim CompanyRow As DataRow
        Dim SummaryTable As String
        Dim CompanyValid, SummaryValid, SlipRecordValid, SlipsValid As Boolean
        Dim CommaStr, fn As String
        Dim ctrstr As String

        ' Counter used to limit the maximum number of warnings to generate.
        ActualWarningCounter = 0

        ' The first selected slip type decides between federal and Revenu Québec for the whole
        ' batch.
        Dim IsFederalForm As Boolean = FederalForm(slipTypeList.Items(0))
        ' "FILE" is resolved from the saved data type. Federal returns become "O" or "AC". For
        ' Revenu Québec, codes 1–3 map to "O", 4–5 to "A" and 6–7 to "C", and any other code
        ' leaves "FILE" unchanged.
        If statusType = "FILE" Then ' account for (Federal) R, V/S filings.
            If IsFederalForm Then
                statusType = IIf(MagDataType = "O", "O", "AC")
            Else 'Revenue Quebec return
                ctrstr = BTObjects.objUser._MagDataTypeRL
                Select Case ctrstr
                    Case "1", "2", "3"
                        statusType = "O"
                    Case "4", "5"
                        statusType = "A"
                    Case "6", "7"
                        statusType = "C"
                End Select
            End If
        End If

        StatusTypeDescription = ""
        If statusType = "O" Then StatusTypeDescription = "Original - "
        If statusType = "A" Then StatusTypeDescription = "Amended - "
        If statusType = "C" Then StatusTypeDescription = "Cancelled - "
        If statusType = "AC" Then StatusTypeDescription = "Amended and Cancelled - "

        CommaStr = ""
        For SlipTypeI = 0 To slipTypeList.Items.Count - 1
            StatusTypeDescription += CommaStr + slipTypeList.Items(SlipTypeI)
            CommaStr = ", "
        Next
        ' Generate CriticalInfo HTML
        CriticalInfo = My.Computer.FileSystem.ReadAllText(TemplatesDir & EF(2162, "warnings.html", "warningsFr.html"))
        CriticalInfo = Replace(CriticalInfo, "[AA]", CurrentDataFile)
        CriticalInfo = Replace(CriticalInfo, "[BB]", Now.Date & " at " & Format(Now, "Short Time"))

        CompaniesIncluded = ""
        For CompanyI = 0 To companyList.Items.Count - 1
            CompaniesIncluded += companyList.Items(CompanyI) & "<BR>"
        Next

        ' A separate page lists every selected company and is linked from the warning page when
        ' the list is long.
        fn = My.Computer.FileSystem.ReadAllText(TemplatesDir & EF(2163, "elist.html", "elistFr.html"))
        fn = Replace(fn, "[ELIST]", CompaniesIncluded)
        fn = Replace(fn, "[AA]", CurrentDataFile)
        fn = Replace(fn, "[BB]", Now.Date & " at " & Format(Now, "Short Time") & "")
        fn = Replace(fn, "[DD]", ReturnTypesSelected)
        fn += "<!TH>"
        AppendTextFile(EFileName, fn)

        ' Complete criticalInfo HTML

        fn = ""
        ' if there are 5 companies or fewer, don't bother creating the link and displaying the list at this point.
        If companyList.Items.Count <= 5 Then
            CriticalInfo = Replace(CriticalInfo, "[ELIST]", CompaniesIncluded)
        Else
            CriticalInfo = Replace(CriticalInfo, "[ELIST]", Str(companyList.Items.Count) & " companies selected. Click <A href='" & EFileName & "'>here</A> to view list")
        End If
        CompaniesIncluded = ""
        Dim Helpstuff As String = "The following items are warnings only and need not be corrected in order to file the selected data. However, while the data in your selection does technically pass XXX's validation requirements for filing electronically, items in this list may indicate other types of errors in the data. Click <A href='[X]'>here</a> for more information."
        Dim helpStuffFr As String = "Les éléments suivants ne constituent que des avertissements. Cependant, bien que les données comprises dans votre sélection conviennent techniquement aux exigences de validation de XXX pour la transmission de déclaration par voie électronique, les éléments de cette liste peuvent indiquer d'autres types d'erreur dans les données. Cliquez <A href='[X]'>ici</a> pour en savoir plus."
        ' The help text is picked by language. [X] becomes the path of the matching help page, and
        ' XXX then becomes CRA or MRQ depending on the form type.
        Helpstuff = Replace(EF(2164, Helpstuff, helpStuffFr), "[X]", TemplatesDir & EF(2165, "help_XML.htm", "help_XMLFr.htm"))
        If IsFederalForm Then
            Helpstuff = Replace(Helpstuff, "XXX", "CRA")
        Else
            Helpstuff = Replace(Helpstuff, "XXX", "MRQ")
        End If
        CriticalInfo = Replace(CriticalInfo, "[HELPSTUFF]", Helpstuff)
        CriticalInfo = Replace(CriticalInfo, "<!RS>", "")
        CriticalInfo = Replace(CriticalInfo, "[DD]", ReturnTypesSelected)

        ' #### 3 Types of Records Minimum Required for Success, the Company, the SummaryRecord and Finally the Data Records.
        SummaryTable = ""
        ds = New DataSet
        sdt = New DataTable
        sumdt = New DataTable
        ' The transmitter is checked once, before any company, and a failure there marks the batch
        ' as having problems.
        If Not ValidateTransmitterRecord(IsFederalForm) Then SlipsValid = True
        ' For each company...
        For rx = 0 To companyList.Items.Count - 1
            If ActualWarningCounter >= MaxWarningsToReport Then Exit For
            CompanyChecked = False
            CompanyRow = CompanyIncluded.Tables(0).Rows(rx)
            CompanyNumber = CompanyRow("CompanyNumber")
            CurrentCompanyName = CompanyRow("Name1")
            ' For each data table (summary table is factored in; the possibility that the data is completely absent is therefore negligible)...
            For st = 0 To slipTypeList.Items.Count - 1
                CurrentlyProcessing = slipTypeList.Items(st)
                If ActualWarningCounter >= MaxWarningsToReport Then Exit For
                ' Slip types missing from MMTypes are skipped without any check.
                If Not MMTypes.Contains(slipTypeList.Items(st)) Then
                Else
                    ' run the message pump routine to allow cancel button to respond in here.
                    Application.DoEvents()
                    StrSlipType = slipTypeList.Items(st)
                    ' SelectData is expected to return a table named after the slip type plus one
                    ' with "Sum" appended, for example "RL1" and "RL1Sum".
                    ds = SelectData(StrSlipType, CompanyNumber)
                    sdt = ds.Tables(StrSlipType)
                    sumdt = ds.Tables(StrSlipType + "Sum")
                    ' Checks run only when the company has slips of this type, using the first
                    ' summary row. The company record itself is checked on the first slip type
                    ' with data and never again.
                    If sdt.Rows.Count > 0 Then
                        arrRL7_01 = sumdt.Rows(0)
                        ' Only validate the company information ONCE, when the first slip data is found.
                        If Not CompanyChecked Then
                            CompanyValid = True
                            If ActualWarningCounter >= MaxWarningsToReport Then Exit For
                            CompanyValid = ValidateCompanyRecord(CompanyRow, SummaryTable, IsFederalForm)
                            If ActualWarningCounter >= MaxWarningsToReport Then Exit For
                            CompanyChecked = True
                            If Not CompanyValid Then SlipsValid = True
                        End If
                        ' Stamps the company number onto the summary row that arrRL7_01 also
                        ' refers to, so the comparison below matches.
                        sumdt.Rows(0)("CompanyNumber") = CompanyNumber
                        ' validate Summary Info : ValidateSummaryRecord Table
                        SummaryValid = True
                        If Not arrRL7_01("CompanyNumber") = CompanyNumber Then
                        Else
                            If ActualWarningCounter >= MaxWarningsToReport Then Exit For
                            SummaryValid = ValidateSummaryRecord(arrRL7_01, SummaryTable, slipTypeList.Items(st), IsFederalForm, CompanyRow("Name1"))
                            If ActualWarningCounter >= MaxWarningsToReport Then Exit For
                        End If
                        If Not SummaryValid Then SlipsValid = True
                        SlipRecordValid = True
                        If ActualWarningCounter >= MaxWarningsToReport Then Exit For
                        ' Slip rows are checked after the summary, and the results are collected
                        ' in the same SummaryTable text.
                        SlipRecordValid = ValidateSlipRecord(sdt, SummaryTable, slipTypeList.Items(st), IsFederalForm, CompanyRow("NAME1"))
                        If ActualWarningCounter >= MaxWarningsToReport Then Exit For
                        If Not SlipRecordValid Then SlipsValid = True
                    End If
                End If
                CurrentlyProcessing = ""
            Next
        Next

        ' The note is inserted while keeping the [INFO] placeholder, so the summary message below
        ' still replaces it.
        If IsRLReturn(slipTypeList.Items(0)) And InvalidSinsFound > 0 Then

            Dim msgNine001, msgNine001Fr As String
            msgNine001 = "NOTE: An XML file containing invalid Social Insurance Numbers MAY be rejected by MRQ, even though it passes the validation requirements."
            msgNine001Fr = "NOTE : Un fichier XML contenant des numéros d'assurance sociale invalides pourraient être rejetés par le MRQ, bien qu'il satisfait aux exigences de validation."
            CriticalInfo = Replace(CriticalInfo, "[INFO]", "[INFO]" & vbNewLine & vbNewLine & EF(msgNine001, msgNine001Fr).ToUpper)
        End If

        ' [INFO] : summary of the warnings
        If MaxWarningsToReport = 0 Then
            CriticalInfo = Replace(CriticalInfo, "[INFO]", EF(2166, "List of warnings has been disabled by the user. Data was not checked for non-critical errors.", "L'utilisateur a désactivé la liste d'avertissement. Le repérage d'erreurs non critiques dans les données n'a pas été fait."))
        ElseIf ActualWarningCounter >= MaxWarningsToReport Then
            CriticalInfo = Replace(CriticalInfo, "[INFO]", String.Format(EF(2167, "Only the first {0} (or so) warnings have been displayed.", "Seul les premiers {0} avertissements (approximativement) ont été affichés."), ActualWarningCounter.ToString))
        Else
            CriticalInfo = Replace(CriticalInfo, "[INFO]", IIf(SlipsValid, "", EF(2168, "No warnings for the selected returns.", "Aucun avertissement pour les déclarations sélectionnées.")))
        End If
        CriticalInfo += "<!TH>"
        AppendTextFile(WarningFileName, CriticalInfo)
        If SlipsValid Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

#Region " Validations "

    ''' <summary>
    ''' Sends each column of the first USERSETTINGS row to MasterValidator in "TEST" mode. Each
    ''' failure adds a row under a transmitter table, marked critical when its tag appears in
    ''' TransErrors. Returns True only when no column fails.
    ''' </summary>
    Private Function ValidateTransmitterRecord(ByVal isFederalForm As Boolean) As Boolean
        Dim ix, KK As Integer
        Dim HaveError, HaveSpecificError As Boolean
        Dim F1, SummaryF1 As String
        Dim errorsFound As Integer = 0
        Dim KeyR As String

        DoATable(EF(2169, "Transmitter information", "Renseignements sur le préparateur")) ' adds an HTML table for the transmitter information

        For ix = 0 To CurrentUser.Tables("USERSETTINGS").Columns.Count - 1
            F1 = ""
            KeyR = CurrentUser.Tables("USERSETTINGS").Columns(ix).ColumnName
            ' A null value is passed to the validator as an empty string.
            SummaryF1 = IIf(IfNull(CurrentUser.Tables("USERSETTINGS").Rows(0)(KeyR), "") = Nothing, "", CurrentUser.Tables("USERSETTINGS").Rows(0)(KeyR))
            If Not MasterValidator("TRANSMITTER", KeyR, SummaryF1, F1, "TEST", isFederalForm, "", "") Then
                HaveSpecificError = False
                ' Scans the first TransErrorsCount entries to see whether this column's tag is
                ' listed as a critical error.
                For KK = 0 To TransErrorsCount - 1
                    If TransErrors(KK) = FieldToTag("Transmitter", KeyR) Then HaveSpecificError = True
                Next

                ' Transmitter failures count toward the same warning cap as the company checks.
                ActualWarningCounter += 1 'should be reset to 0 whenever the CRITICAL file is initially written to

                If Not HaveSpecificError Then ' non-critical error
                    errorsFound += 1
                    Application.DoEvents()
                    ' The first argument is True only for the first error row of the table.
                    DoATableRow2(IIf(errorsFound = 1, True, False), TranslateTag2(KeyR, "TRANSMITTER") & " " & F1, SummaryF1)
                Else ' critical - won't validate
                    errorsFound += 1
                    Application.DoEvents()
                    DoATableRow2(IIf(errorsFound = 1, True, False), EF(2170, "Critical: ", "Critique : ") & TranslateTag2(KeyR, "TRANSMITTER") & F1, SummaryF1)
                End If

                WarningStar = "!"
            End If
        Next
        ' When errors exist, the <!on>…<!off> section of the template stays and only its markers
        ' are removed. With no errors the section is cut out, keeping the text before "<!on>" and
        ' after the six-character "<!off>". Both markers must be present in CriticalInfo for this
        ' to work.
        If errorsFound > 0 Then
            ValidateTransmitterRecord = False
            CriticalInfo = Replace(CriticalInfo, " - [XX]", "")
            CriticalInfo = Replace(CriticalInfo, "<!on>", "")
            CriticalInfo = Replace(CriticalInfo, "<!off>", "")
        Else
            ValidateTransmitterRecord = True
            CriticalInfo = Mid(CriticalInfo, 1, InStr(1, CriticalInfo, "<!on>") - 1) &
                Mid(CriticalInfo, InStr(1, CriticalInfo, "<!off>") + 6)
        End If
    End Function

#End Region

    ''' <summary>
    ''' Moves the stored submission reference number ("Electronic Filing", "Submission Ref.
    ''' Identification") on by one and returns the new number, which the T619 record's
    ''' sbmt_ref_id and the next file name take.
    ''' </summary>
    Private Function IncrRefID() As String
        ' An empty setting counts as 1, so the first call stores and returns "2". A stored "7"
        ' becomes "8".
        Dim refID As Long = CLng(Val(IfZLS(GetSystemSettingsIniSetting("Electronic Filing", "Submission Ref. Identification"), "1"))) + 1
        SaveSystemSettingsIniSetting("Electronic Filing", "Submission Ref. Identification", refID.ToString)
        Return refID.ToString
    End Function

End Class
