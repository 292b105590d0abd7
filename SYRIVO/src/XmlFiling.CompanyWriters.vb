' Writes each company's returns into a single temporary XML file for electronic filing, then
' validates that file and builds the HTML validation reports. WriteToDisk_Initialize must run
' first: it resets DiskNumber, sets the size limit DiskSize from the media code and picks a free
' MMUSER file name. WriteMMCompanyXml and WriteMMCompanyXmlRL then open a return or group element,
' pass each slip row to WriteMMSup, record a ReturnInfo and write the summary through WriteMMSum,
' all of it reaching the file through WriteToDisk. WriteToDisk_Cleanup closes the file, validates
' it against the schema for the year and writes the critical-error report. The shared Aborted flag
' stops every later step once set.
Imports System.Text
Imports System.Xml
Imports System.Xml.Schema
Imports System.Windows.Forms
Imports Common

Partial Public Class XmlFiling
    ''' <summary>
    ''' Re-encodes the input as ASCII; the ASCII encoding replaces each character it cannot
    ''' represent, such as an accented letter, with '?'. The result goes out through the ByRef
    ''' parameter, and the function returns True whenever no exception is thrown.
    ''' </summary>
    Private Shared Function UTF8_to_String(ByVal input As String, ByRef result As String) As Boolean
        Dim Success As Boolean = False

        Dim utf8 As New UTF8Encoding()

        ' Convert the string into a byte[].
        Dim utf8Bytes As Byte() = utf8.GetBytes(input)
        ' A multi-byte UTF-8 sequence becomes a single replacement byte, so the byte count can
        ' shrink here.
        Dim asciiBytes As Byte() = System.Text.Encoding.Convert(System.Text.Encoding.UTF8, _
                                                                System.Text.Encoding.ASCII, utf8Bytes)
        ' Convert the new byte[] into a char[] and then into a string.
        ' This is a slightly different approach to converting to illustrate
        ' the use of GetCharCount/GetChars.
        Dim asciiChars(System.Text.Encoding.ASCII.GetCharCount(asciiBytes, 0, asciiBytes.Length) - 1) As _
            Char
        System.Text.Encoding.ASCII.GetChars(asciiBytes, 0, asciiBytes.Length, asciiChars, 0)
        result = New String(asciiChars)

        Success = True

        Return Success
    End Function


    ''' <summary>
    ''' Writes one federal return: the Return wrapper, the slip-type element, every slip row, and
    ''' then the summary taken from the first summary row.
    ''' </summary>
    Private Sub WriteMMCompanyXml(ByVal slipType As String, ByVal tableSlip As DataTable, ByVal tableSummary As DataTable)
        Try
            CurrentlyProcessing = slipType

            WriteToDisk("<Return>")

            ' The T4ANR slip type uses a different element name; every other type is written under
            ' its own code.
            If slipType = "T4ANR" Then
                WriteToDisk("<T4A_NR>")
            Else
                WriteToDisk("<" + slipType + ">")
            End If


            ' An empty summary table throws here. The Catch block then shows the error and sets
            ' Aborted, and no slips are written.
            Dim rowSummary As DataRow = tableSummary.Rows(0)
            Dim SlipCount As Integer
            Dim rowSlip As DataRow
            For Each rowSlip In tableSlip.Rows

                ' Leaving from inside Try still runs Finally, but it skips the ReturnInfo record
                ' and the summary for this company.
                If Aborted Then Exit Sub

                WriteMMSup(slipType, rowSlip, rowSummary)
                SlipCount += 1

                ' Progress is refreshed on every 10th slip below 1000 and on every 100th slip from
                ' 1000 upward. For example, 30/10 = 3 equals Int(3), so it updates; 1050/100 =
                ' 10.5 is not 10, so it skips; 1100/100 = 11, so it updates.
                If SlipCount / IIf(SlipCount < 1000, 10, 100) = Int(SlipCount / IIf(SlipCount < 1000, 10, 100)) Then
                    ProgressControl.Text = EF(591, "Writing data for ", "Écriture...") & CurrentCompanyName
                    ProgressControl2.Text = EF(592, "Slip # ", "Feuillet # ") & SlipCount.ToString()
                    ' Lets the form repaint and handle messages between slips; Aborted is checked
                    ' again at the top of the next iteration.
                    Application.DoEvents()
                End If
            Next

            ' The total runs across every company written in this transmission, not just this one.
            TotalSlipsInXmit = TotalSlipsInXmit + SlipCount
            Dim oReturnInfo As New ReturnInfo
            oReturnInfo.CompanyNumber = rowSummary("CompanyNumber")
            oReturnInfo.ReturnType = slipType
            oReturnInfo.SlipsFiled = SlipCount
            ReturnInfoList.Add(oReturnInfo)

            ' Marks the summary stage while it is written; Finally clears the marker whether or
            ' not the write succeeds.
            CurrentlyProcessing = slipType & "SUM"
            WriteMMSum(SlipCount, slipType, rowSummary)

            WriteToDisk("</Return>")

        Catch ex As Exception
            ' Any failure stops the whole run, because WriteToDisk and the slip loops stop writing
            ' once Aborted is set.
            RemoteClass.ShowErrorMessage(ex, "While WriteMMCompanyXml")
            Aborted = True
        Finally
            CurrentlyProcessing = ""
        End Try
    End Sub


    ''' <summary>
    ''' Writes one provincial return group: an element numbered after the slip type, then every slip
    ''' and the summary. Unlike the federal writer it writes no Return wrapper, and progress is
    ''' refreshed on every slip.
    ''' </summary>
    Private Sub WriteMMCompanyXmlRL(ByVal slipType As String, ByVal tableSlip As DataTable, ByVal tableSummary As DataTable)
        Try
            CurrentlyProcessing = slipType

            ' A slip type not listed here writes no opening group element, but its slips and
            ' summary are still written.
            Select Case slipType
                Case "R1"
                    WriteToDisk("<Groupe01>" & vbNewLine)
                Case "R2"
                    WriteToDisk("<Groupe02>" & vbNewLine)
                Case "R3"
                    WriteToDisk("<Groupe03>" & vbNewLine)
                Case "R8"
                    WriteToDisk("<Groupe08>" & vbNewLine)
                Case "R15"
                    WriteToDisk("<Groupe15>" & vbNewLine)
                Case "R16"
                    WriteToDisk("<Groupe16>" & vbNewLine)
                Case "R18"
                    WriteToDisk("<Groupe18>" & vbNewLine)
                Case "R25"
                    WriteToDisk("<Groupe25>" & vbNewLine)
            End Select


            ' As in the federal writer, an empty summary table raises an exception that is caught
            ' below and aborts the run.
            Dim rowSummary As DataRow = tableSummary.Rows(0)
            Dim SlipCount As Integer
            Dim rowSlip As DataRow
            For Each rowSlip In tableSlip.Rows

                If Aborted Then Exit Sub

                WriteMMSup(slipType, rowSlip, rowSummary)
                SlipCount += 1

                ProgressControl.Text = EF(593, "Writing data for ", "Écriture...") & CurrentCompanyName
                ProgressControl2.Text = EF(594, "Slip # ", "Feuillet # ") & SlipCount.ToString()

                Application.DoEvents()
            Next

            TotalSlipsInXmit = TotalSlipsInXmit + SlipCount
            Dim oReturnInfo As New ReturnInfo
            oReturnInfo.CompanyNumber = rowSummary("CompanyNumber")
            oReturnInfo.ReturnType = slipType
            oReturnInfo.SlipsFiled = SlipCount
            ReturnInfoList.Add(oReturnInfo)

            CurrentlyProcessing = slipType & "SUM"
            WriteMMSum(SlipCount, slipType, rowSummary)


        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "While WriteMMCompanyXmlRL")
            Aborted = True
        Finally
            CurrentlyProcessing = ""
        End Try
    End Sub

    '----------------------------------------------------------
    Private Sub WriteToDisk(ByVal recordToPrint As String)

        ' Once the run is aborted (the file too large, closed and deleted), nothing more is written.
        If Aborted Then Exit Sub
        ' A DiskNumber of zero marks the first write of the run. Anything left open on FileNoMM is
        ' closed, and the MMUSER file is opened for binary writing, so every later record goes to
        ' that file.
        If DiskNumber = 0 Then

            DiskNumber = DiskNumber + 1
            FileClose(FileNoMM)
            FileOpen(FileNoMM, XmlOutputDirTemp & MMUserFileName, OpenMode.Binary, OpenAccess.Write)

        ElseIf LOF(FileNoMM) > DiskSize Then
            RemoteClass.ShowMessageBox(EF(595, "The size of the XML file generated is larger than the media you selected.", "La taille du fichier XML produit dépasse la capacité du média sélectionné."), EF(596, "XML File Too Large", "Fichier XML trop lourd"))
            FileClose(FileNoMM)

            'If aborted erase all files generated or we will have different result then when a standard processing. 
            Aborted = True

            Try
                ' Removes the generated files under the run's name so that an aborted run leaves
                ' nothing behind. Deletion errors are swallowed so that the abort still finishes.
                If MMUserFileName > "" Then Kill(XmlOutputDirTemp & MMUserFileName & ".*")
            Catch ex As Exception

            End Try
            Exit Sub


        End If

        ' The record is converted by StringToByteArray and appended at the current binary
        ' position; no line break is added.
        FilePut(FileNoMM, StringToByteArray(recordToPrint))
        MMRecord = ""


    End Sub
    '----------------------------------------------------------

    Private Sub WriteToDisk_Initialize()
        Dim loopIndex As Integer

        ' IsMagInitOK and Aborted both report to the caller whether the run can go ahead.
        IsMagInitOK = True
        DiskNumber = 0

        ' Each run numbers its lines afresh for the error report and holds the data file's XML lock
        ' until WriteToDisk_Cleanup releases it.
        If Not XMLSlipLine.Init() Then
            IsMagInitOK = False
            Aborted = True
            Exit Sub
        End If

        ' Limits in bytes by media code: D gives 1440*1024 = 1,474,560; C gives 560,000,000; V and
        ' L give 4,700,000,000, which needs a Long. Code E leaves DiskSize at whatever value it
        ' already held, and unknown codes fall back to the D size.
        Select Case MagDiskType
            Case "D"
                DiskSize = 1440 * 1024
            Case "C"
                DiskSize = 560 * 1000 * 1000
            Case "V", "L"
                DiskSize = 4700000000L
            Case "E"
            Case "I"
                If IsRLMagMedia Then
                    DiskSize = 2000000000
                Else
                    DiskSize = 150000000 '150 MB because we bypass the 'Any' limitation by using 50 MB as the size required to estimate the size of a T619 segment
                End If
            Case Else
                DiskSize = 1440 * 1024

        End Select

        'Need to get a free file name..

        MMUserFileName = ""

        ' Picks the first number with no file of that name under any extension. For example, if
        ' MMUSER1.* and MMUSER2.* exist, MMUSER3 is chosen. Str puts a leading space before a
        ' positive number, which Trim removes.
        For loopIndex = 1 To T4OtherCodeHigh
            If Dir(XmlOutputDirTemp & "MMUSER" & Trim(Str(loopIndex)) & ".*", FileAttribute.Normal) = "" Then
                MMUserFileName = "MMUSER" & Trim(Str(loopIndex))
                Exit For
            End If
        Next


        ' Every candidate name up to T4OtherCodeHigh is taken, so the run cannot start.
        If MMUserFileName = "" Then
            RemoteClass.ShowMessageBox( _
                EF(597, "Unable to create files required for electronic filing. To correct this, ensure that no users are doing electronic filing, and then delete all files starting with 'MMUSER' from the directory (", _
                 "Le système ne peut créer les fichiers requis pour la déclaration par voie électronique. Pour corriger le problème, assurez-vous qu'aucune déclaration par voie électronique n'est en voie de transmission par un autre utilisateur, puis supprimez tous les fichiers commençant par 'MMUSER' du répertoire (") _
                    & XmlOutputDirTemp & ").", _
                 RatesConstants.TextProcessingAborted)
            IsMagInitOK = False
            Aborted = True
        End If

    End Sub
    '----------------------------------------------------------

    Private Sub WriteToDisk_Cleanup()
        ' The output file has to be closed before XmlReader opens the same path for validation
        ' below.
        FileClose(FileNoMM)

        XmlErrorMsg = ""
        XmlErrorLine = -1
        XmlErrorCol = -1

        Dim schemaSet As New System.Xml.Schema.XmlSchemaSet()

        ' The schema depends on the filing year. Provincial files are validated under the target
        ' namespace, and federal files take the namespace from the schema itself. A year not
        ' listed here adds no schema.
        If IsRLMagMedia Then
            Select Case XMLYEARRL
                Case "11"
                    schemaSet.Add("http://www.mrq.gouv.qc.ca/T5", XmlSchemaDirRL11 & "Transmission.xsd")
                Case "10"
                    schemaSet.Add("http://www.mrq.gouv.qc.ca/T5", XmlSchemaDirRL10 & "Transmission.xsd")
                Case "09"
                    schemaSet.Add("http://www.mrq.gouv.qc.ca/T5", XmlSchemaDirRL09 & "Transmission.xsd")
            End Select
        Else
            Select Case XMLYEAR
                Case "11"
                    schemaSet.Add(Nothing, XmlSchemaDir11 & "layout-topologie.xsd")
                Case "10"
                    schemaSet.Add(Nothing, XmlSchemaDir10 & "layout-topologie.xsd")
                Case "09"
                    schemaSet.Add(Nothing, XmlSchemaDir09 & "layout-topologie.xsd")
            End Select
        End If

        AllXMlErrorCount = 0
        XmlErrorCount = 0
        ' Clears the error list of the previous run while keeping the array allocated.
        ReDim Preserve AXmlErrorMsg(0)
        Dim settings As New System.Xml.XmlReaderSettings()
        settings.ValidationType = System.Xml.ValidationType.Schema
        settings.Schemas = schemaSet
        ' Validation problems go to ErrorHandler; the counts and the AXmlErrorMsg and
        ' AXmlErrorLine arrays read below are reset just above.
        AddHandler settings.ValidationEventHandler, AddressOf ErrorHandler
        settings.ValidationFlags = System.Xml.Schema.XmlSchemaValidationFlags.None

        Dim reader As XmlReader = System.Xml.XmlReader.Create(XmlOutputDirTemp & MMUserFileName, settings)
        Try
            ' Reading every node is what drives schema validation. An exception, for example on
            ' XML that is not well formed, stops the read, and the errors already collected are
            ' kept.
            Do While reader.Read()
            Loop
        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "While XmlReader")
        End Try
        reader.Close()

        'Write html validation reports
        'Critical errors


        Dim strCriticalErrors As String
        ' Fills the template placeholders: [AA] with the data file, [BB] with the date and time,
        ' [CC] with an empty string, and [DD] with the return types, which are reformatted for
        ' provincial filing.
        strCriticalErrors = My.Computer.FileSystem.ReadAllText(TemplatesDir & EF(2152, "critical.html", "criticalFr.html"))
        strCriticalErrors = Replace(strCriticalErrors, "[AA]", CurrentDataFile, , , CompareMethod.Binary)
        strCriticalErrors = Replace(strCriticalErrors, "[BB]", Now.Date & " at " & Format(Now, "Short Time"), , , CompareMethod.Binary)
        strCriticalErrors = Replace(strCriticalErrors, "[CC]", "", , , CompareMethod.Binary)
        If IsRLMagMedia Then
            strCriticalErrors = Replace(strCriticalErrors, "[DD]", FormatReleve(ReturnTypesSelected), , , CompareMethod.Binary)
        Else
            strCriticalErrors = Replace(strCriticalErrors, "[DD]", ReturnTypesSelected, , , CompareMethod.Binary)
        End If
        ' The sentence saying the errors must be corrected appears only when critical errors
        ' exist; the help link is always added.
        Dim strHelpStuff As String = IIf(XmlErrorCount > 0, EF(2153, "The items in this list <u><b>must</b></u> be corrected before filing the data electronically. ", "Les éléments de cette liste <u><b>doivent</b></u> être corrigés avant de transmettre les données par voie électronique. "), "") & _
                 EF(2154, "Click <A href='[X]'>here</a> for information about using these validation reports. ", "Cliquez <A href='[X]'>ici</a> pour de l'information sur les rapports de validation de déclaration par voie électronique.")
        strHelpStuff = Replace(strHelpStuff, "[X]", TemplatesDir & EF(2155, "help_XML.htm", "help_XMLFr.htm"), , , CompareMethod.Binary)
        strCriticalErrors = Replace(strCriticalErrors, "[HELPSTUFF]", strHelpStuff, , , CompareMethod.Binary)

        TransErrorsCount = 0
        SlipErrorsCount = 0
        SumErrorsCount = 0
        CompErrorsCount = 0
        ReDim Preserve TransErrors(0)
        ReDim Preserve SlipErrors(0)
        ReDim Preserve SumErrors(0)
        ReDim Preserve CompErrors(0)

        Dim CriticalErrorsInHtml As String
        If XmlErrorCount = 0 Then
            CriticalErrorsInHtml = EF(2157, "No critical errors found.", "Aucune erreur critique relevée.")
        Else
            CriticalErrorsInHtml = ""
            Dim ib As Integer
            Dim lno As Double
            If True Then
                ' Holds the source text of the XML line for each reported error, so that
                ' TranslateError2 can show it.
                Dim myXmlValidationErrorLine(XmlErrorCount - 1) As String
                Dim fFreeFile As Integer
                fFreeFile = FreeFile()
                FileOpen(fFreeFile, XmlOutputDirTemp & MMUserFileName, OpenMode.Input)
                lno = 0.0R
                For ib = 0 To MinValue(XmlErrorCount - 1, MaxErrorsToReport)
                    If ib > 0 AndAlso AXmlErrorLine(ib) = AXmlErrorLine(ib - 1) Then
                        myXmlValidationErrorLine(ib) = myXmlValidationErrorLine(ib - 1)
                        Continue For
                    End If
                    Do While Not EOF(fFreeFile)
                        Dim lline As String = LineInput(fFreeFile)
                        lno = lno + 1
                        If lno = AXmlErrorLine(ib) Then
                            myXmlValidationErrorLine(ib) = lline
                            Exit Do
                        End If
                    Loop
                Next
                FileClose(fFreeFile)
                ib = 0
                ' Translation stops at the end of the error list or once ActualErrorCounter passes
                ' MaxErrorsToReport - 1, whichever comes first.
                Do While True
                    If ib > XmlErrorCount - 1 Then Exit Do
                    If ActualErrorCounter > MaxErrorsToReport - 1 Then Exit Do
                    ProgressControl.Text = EF(599, "Translating error ", "Erreur ") & (ib + 1).ToString & _
                            RatesConstants.TextOf & XmlErrorCount.ToString
                    Application.DoEvents()
                    If Aborted Then Exit Sub
                    XmlErrorMsg = TranslateError2(AXmlErrorMsg(ib), AXmlErrorLine(ib), XmlOutputDirTemp & MMUserFileName, myXmlValidationErrorLine(ib))
                    CriticalErrorsInHtml = CriticalErrorsInHtml & XmlErrorMsg
                    ib = ib + 1
                Loop
                ' Not every error was translated, so a note giving the total found is appended.
                If ib < XmlErrorCount Then
                    CriticalErrorsInHtml = CriticalErrorsInHtml & EF(2156, "<BR><BR>The validation report has been configured to report only the first " & _
                    MaxErrorsToReport.ToString & " critical errors in this submission. A total of " & AllXMlErrorCount.ToString & " errors have been found.", _
                    AllXMlErrorCount.ToString & " erreurs ont été trouvées.")
                End If
            End If
        End If
        strCriticalErrors = Replace(strCriticalErrors, "[ISEH]", CriticalErrorsInHtml, , , CompareMethod.Binary)
        Dim sTime As String
        ' The millisecond count times 100 is used as a file-name suffix; for example, 437 ms gives
        ' "43700". Any old report files with the same name are deleted first.
        sTime = Trim(Str(Now.Millisecond * 100))
        CriticalFileName = XmlOutputDirTemp & "Critical_" & sTime & ".htm"
        If Dir(CriticalFileName, FileAttribute.Normal) <> "" Then
            Kill(CriticalFileName)
        End If
        EFileName = XmlOutputDirTemp & "Companies_" & sTime & ".htm"
        If Dir(EFileName, FileAttribute.Normal) <> "" Then
            Kill(EFileName)
        End If
        WarningFileName = XmlOutputDirTemp & "Warnings" & sTime & ".htm"
        If Dir(WarningFileName, FileAttribute.Normal) <> "" Then
            Kill(WarningFileName)
        End If
        Dim sCia As String = ""
        For Each r As DataRow In CompanyIncluded.Tables(0).Rows
            sCia = sCia + r.Item("Name1") & " " & r.Item("Name2") + "<BR>"
        Next
        Dim intCnt As Integer
        intCnt = CompanyIncluded.Tables(0).Rows.Count
        ' Up to five companies are listed inline. Above that, only the count is shown, with a link
        ' to the separate Companies file.
        If intCnt <= 5 Then
            strCriticalErrors = Replace(strCriticalErrors, "[ELIST]", sCia, , , CompareMethod.Binary)
        Else
            strCriticalErrors = Replace(strCriticalErrors, "[ELIST]", Str(intCnt) & EF(2158, " companies selected. Click <A href='" & EFileName & "'>here</A> to view list.", _
                                                   " entreprises ont sélectionnée. Cliquez <A href='" & EFileName & "'>ici</A> pour voir la liste."), , , CompareMethod.Binary)
        End If
        sCia = ""
        AppendStreamFile(CriticalFileName, strCriticalErrors)


        'Instead of having all those funky if's everywhere in the code it is just easier to call the VerifyBatchNoOutput and change the heading.
        Dim lstCompanies As New ListBox
        Dim lstT4Types As New ListBox

        For Each r As DataRow In CompanyIncluded.Tables(0).Rows
            lstCompanies.Items.Add(r.Item("Name1") & " " & r.Item("Name2"))
        Next

        For iRcrd As Integer = 0 To ReturnTypeList.Length - 1
            lstT4Types.Items.Add(ReturnTypeList(iRcrd))
        Next

        VerifyOK = VerifyBatchNoOutput(lstCompanies, lstT4Types, "FILE")
        ' Clears the tag list and its count so the next run starts empty.
        ReDim Preserve TagList(0)
        TagCount = 0

        ' Each report stream is closed once all the writes above are done.
        CloseStreamFile(CriticalFileName)
        CloseStreamFile(WarningFileName)
        CloseStreamFile(EFileName)

        ProgressControl.Text = ""
        ProgressControl2.Text = ""

        ' Releases the XML lock on the data file taken by XMLSlipLine.Init during initialization.
        FileLocking.UnLockFileForXML()
    End Sub

End Class
