' Prepares and checks data for electronic slip filing before a submission file is built.
' XmlPrepare runs first: it splits the selected return types into ReturnTypeList, saves the media
' settings on the user record, and stops on demo, pre-production or missing transmitter details.
' It then builds CompanyIncluded, which MMScanCompaniesForXml walks company by company and return
' type by return type. For each pair, the scan checks that company's account numbers and the tax
' years on the slips and summary. Both methods return True only when every check passes, and the
' scan also sets the shared Aborted flag whenever it stops.
Imports DevExpress.XtraEditors.Controls
Imports SYRIVO.TYSIconsSmall
Imports SYRIVO.TYSGridControl
Imports SYRIVO.TYSMenus
Imports SYRIVO.TYSImageList
Imports SYRIVO.TYSNoteType
Imports System.IO
Imports SYRIVO.TYSTabs
Imports SYRIVO.TYSCalendar
Imports Common
Partial Public Class XmlFiling


#Region "MMScanCompaniesForXml function"
    ''' <summary>
    ''' Needs ReturnTypeList and CompanyIncluded, which XmlPrepare sets, so it must run after
    ''' XmlPrepare. Each failed check shows its message, sets Aborted and exits, so the function
    ''' returns False and later companies are not scanned. A True result means every company and
    ''' return type with rows passed the identifier and tax-year checks.
    ''' </summary>
    Private Function MMScanCompaniesForXml() As Boolean
        Try
            Aborted = False
            Dim isPartnershipIneligible As Boolean = False
            ' Holds the distinct tax-year strings from both slips and summaries. It is never
            ' cleared, so it gathers years across every company and return type in the loop.
            Dim TaxYearsList As New ArrayList
            ' Only a single return type with a single company sets the relaxed mode: "T4" with one
            ' company gives True, while "T4,T5" or two companies give False. In that mode T4 data
            ' may carry any one year, which is checked after the loop.
            If ReturnTypeList.Length = 1 And CompanyIncluded.Tables("Company").Rows.Count = 1 Then isPartnershipIneligible = True
            '---------------------------------------------------------------------------------
            '--- Check that all companies have filing by electronic media on ---
            '---------------------------------------------------------------------------------
            For Each CompanyRow As DataRow In CompanyIncluded.Tables("Company").Rows
                ' Shows which company is being scanned while the loop runs on the UI thread.
                ProgressControl.Text = EF(548, "Scanning ", "Recherche ") & IfNull(CompanyRow("Name1"), "")
                ' Lets pending UI events run so the screen repaints. The Aborted test on the next
                ' line then picks up any change made while those events ran.
                Application.DoEvents()
                If Aborted = True Then Exit Function
                Dim CompanyNumber As String = CStr(CompanyRow("CompanyNumber"))
                Dim ds As New DataSet
                Dim n As Integer
                ' Each return type is queried separately, so one company can be checked several
                ' times, once per selected type.
                For n = 0 To ReturnTypeList.GetLength(0) - 1
                    ' Trimming is needed because XmlPrepare splits the selection on commas only,
                    ' so "T4, T5" yields " T5".
                    Dim sReturnType As String = ReturnTypeList(n).Trim
                    Dim sReturnTypeTable As String = sReturnType
                    ' The returned set must contain a slip table named after the return type and a
                    ' summary table with "Sum" appended. A missing table leaves Table1 or
                    ' Table1Sum as Nothing, and the exception lands in the Catch.
                    ds = SelectData(sReturnType, CompanyNumber)
                    Dim Table1 As DataTable = ds.Tables.Item(sReturnTypeTable)
                    Dim Table1Sum As DataTable = ds.Tables.Item(sReturnType & "Sum")
                    ' Identifier checks run only when the company has slips of this type, so a
                    ' company with no data for a type never fails on that type's account number.
                    If Table1.Rows.Count <> 0 Then
                        Dim msgRZ As String = String.Format(EF(549, "The information return program account (RZ) number for {0} {1} is missing or invalid. Use Company > Edit Company Information to correct it.", "Le numéro de compte de programme de déclaration de renseignement (RZ) pour {0} {1} est manquant ou non-valide. Utiliser Entreprise > Modifier pour le corriger."), CompanyRow("Name1"), CompanyRow("Name2"))
                        Dim msgBN As String = String.Format(EF(550, "The Business Number for {0} {1} is missing or invalid. Open Company > Edit Company Information to correct it.", "Le numéro d'entreprise pour {0} {1} est manquant ou non-valide. Utiliser Entreprise > Modifier pour le corriger."), CompanyRow("Name1"), CompanyRow("Name2"))
                        Dim msgNR As String = String.Format(EF(2281, "The non-resident account number for {0} {1} is missing or invalid. Use Company > Edit Company Information to correct it.", "Le numéro de compte non-résident pour {0} {1} est manquant ou non-valide. Utiliser Entreprise > Modifier pour le corriger."), CompanyRow("Name1"), CompanyRow("Name2"))
                        Dim msgEmp As String = String.Format(EF("The employer identification number or file number for {0} {1} is missing or invalid. Use Company > Edit Company Information to correct it.", "Le numéro d'employeur ou de dossier pour {0} {1} est manquant ou non-valide. Utiliser Entreprise > Modifier pour le corriger."), CompanyRow("Name1"), CompanyRow("Name2"))
                        Dim msgPartNum As String = String.Format(EF("The partnership registration number for {0} {1} is missing or invalid. Use Company > Edit Company Information to correct it.  The field titled 'Identification number and file no.' should be in the format 1234567890SP0001.", "Le numéro d'inscription pour {0} {1} est manquant ou non-valide. Utiliser Entreprise > Modifier pour le corriger.  Le 'Numéro d'identification et numéro de dossier' devrait avoir le format: 1234567890SP0001"), CompanyRow("Name1"), CompanyRow("Name2"))

                        ' Business Number validation applies to the remaining federal types, such
                        ' as T4, T4A, T4ANR, T1204, T4RSP and T4RIF. Any type beginning with "R"
                        ' is excluded here, which covers the provincial types and also RRSP.
                        If sReturnTypeTable <> "NR4" And sReturnTypeTable <> "T5007" And sReturnTypeTable <> "T5" And sReturnTypeTable <> "T5008" And sReturnTypeTable <> "RRSP" And sReturnTypeTable <> "T5018" And sReturnTypeTable <> "TFSA" And sReturnTypeTable <> "T3" And Not sReturnTypeTable.StartsWith("R") Then
                            '--- Validate existence of BN ---
                            If Not IsValidBN15(CompanyRow("AccountNo")) Then
                                ShowMessageBox(msgBN, RatesConstants.TextProcessingAborted)
                                Aborted = True
                                Exit Function
                            End If
                        End If

                        ' These three types are checked against the general RZ account, while TFSA
                        ' below uses its own RZ field. The value must be both valid and non-blank.
                        If sReturnTypeTable = "T5007" Or sReturnTypeTable = "T5008" Or sReturnTypeTable = "RRSP" Then
                            '--- Validate existence of RZ ---
                            If Not IsValidBN_RZ(CompanyRow("AccountNoRZ"), False) Or CompanyRow("AccountNoRZ").ToString.Trim = "" Then
                                ShowMessageBox(msgRZ, RatesConstants.TextProcessingAborted)
                                Aborted = True
                                Exit Function
                            End If
                        End If

                        If sReturnTypeTable = "TFSA" Then
                            '--- Validate existence of RZ ---
                            If Not IsValidBN_RZ(CompanyRow("AccountNoRZ_TFSA"), False) Or CompanyRow("AccountNoRZ_TFSA").ToString.Trim = "" Then
                                ShowMessageBox(msgRZ, RatesConstants.TextProcessingAborted)
                                Aborted = True
                                Exit Function
                            End If
                        End If

                        ' An empty RZ and an invalid RZ are tested as separate branches, but both
                        ' show the same message and abort in the same way.
                        If sReturnTypeTable = "T5" Then
                            '--- Validate existence of RZ ---
                            If CompanyRow("AccountNoRZ").ToString.Trim = "" Then
                                ShowMessageBox(msgRZ, RatesConstants.TextProcessingAborted)
                                Aborted = True
                                Exit Function
                            ElseIf Not IsValidBN_RZ(CompanyRow("AccountNoRZ"), False) And CompanyRow("AccountNoRZ").ToString.Trim <> "" Then
                                ShowMessageBox(msgRZ, RatesConstants.TextProcessingAborted)
                                Aborted = True
                                Exit Function
                            End If
                        End If
                        ' The required pattern is three capital letters followed by six digits,
                        ' for example "ABC123456".
                        If sReturnTypeTable = "NR4" Then
                            '--- Validate existence of NR number    ---
                            If Not ValidateByRegEx("[A-Z]{3}[0-9]{6}", CompanyRow("AccountNoNR").ToString.Trim) Then
                                ShowMessageBox(msgNR, RatesConstants.TextProcessingAborted)
                                Aborted = True
                                Exit Function
                            End If
                        End If

                        ' These provincial types share the employer number field IdNoQ with R15,
                        ' but R15 is validated by a different routine below. R8 and R18 get no
                        ' identifier check.
                        If sReturnTypeTable = "R1" Or sReturnTypeTable = "R2" Or sReturnTypeTable = "R3" Or sReturnTypeTable = "R16" Or sReturnTypeTable = "R17" Or sReturnTypeTable = "R25" Then
                            '--- Validate existence of Employer number    ---
                            Dim sEmpNum As String = CompanyRow("IdNoQ").ToString.Trim
                            If sEmpNum = "" Or Not IsValidRLId(sEmpNum) Then
                                ShowMessageBox(msgEmp, RatesConstants.TextProcessingAborted)
                                Aborted = True
                                Exit Function
                            End If
                        End If

                        If sReturnTypeTable = "R15" Then
                            '--- Validate existence of Partnership registration number    ---
                            Dim sPartNum As String = CompanyRow("IdNoQ").ToString.Trim
                            If sPartNum = "" Or Not IsValidRL15Id(sPartNum) Then
                                ShowMessageBox(msgPartNum, RatesConstants.TextProcessingAborted)
                                Aborted = True
                                Exit Function
                            End If
                        End If

                    End If
                    ' Counts once per return type that has rows, so one company filing two types
                    ' adds 2. The total is company/type pairs, not distinct companies.
                    If Table1.Rows.Count > 0 Then CompaniesProcessed += 1
                    If Table1.Rows.Count > 0 Then
                        Dim yrName As String = "", yrNameSum As String = ""
                        ' Maps each return type to the column names holding the year on its slips
                        ' and its summary. Types with no case, such as R17 and R15, leave both
                        ' names empty, and the year checks below are then skipped.
                        Select Case sReturnTypeTable
                            Case "T3" : yrName = T3_Code.YearFieldName(sReturnType, "SLIP") : yrNameSum = T3_Code.YearFieldName(sReturnType, "SUM")
                            Case "T4" : yrName = T4_Code.YearFieldName(sReturnType, "SLIP") : yrNameSum = T4_Code.YearFieldName(sReturnType, "SUM")
                            Case "T4A" : yrName = T4A_Code.YearFieldName(sReturnType, "SLIP") : yrNameSum = T4A_Code.YearFieldName(sReturnType, "SUM")
                            Case "T5" : yrNameSum = T5_Code.YearFieldName(sReturnType, "SUM") : yrName = T5_Code.YearFieldName(sReturnType, "SLIP")
                            Case "NR4" : yrNameSum = NR4_Code.YearFieldName(sReturnType, "SUM") : yrName = NR4_Code.YearFieldName(sReturnType, "SLIP")
                            Case "T4ANR" : yrNameSum = T4ANR_Code.YearFieldName(sReturnType, "SUM") : yrName = T4ANR_Code.YearFieldName(sReturnType, "SLIP")
                            Case "T1204" : yrNameSum = T1204_Code.YearFieldName(sReturnType, "SUM") : yrName = T1204_Code.YearFieldName(sReturnType, "SLIP")
                            Case "T5018" : yrNameSum = T5018_Code.YearFieldName(sReturnType, "SUM") : yrName = T5018_Code.YearFieldName(sReturnType, "SLIP")
                            Case "R1" : yrName = R1_Code.YearFieldName(sReturnType, "SLIP") : yrNameSum = R1_Code.YearFieldName(sReturnType, "SUM")
                            Case "R2" : yrNameSum = R2_Code.YearFieldName(sReturnType, "SUM") : yrName = R2_Code.YearFieldName(sReturnType, "SLIP")
                            Case "R3" : yrNameSum = R3_Code.YearFieldName(sReturnType, "SUM") : yrName = R3_Code.YearFieldName(sReturnType, "SLIP")
                            Case "R8" : yrNameSum = R8_Code.YearFieldName(sReturnType, "SUM") : yrName = R8_Code.YearFieldName(sReturnType, "SLIP")
                            Case "R16" : yrNameSum = R16_Code.YearFieldName(sReturnType, "SUM") : yrName = R16_Code.YearFieldName(sReturnType, "SLIP")
                            Case "R25" : yrNameSum = R25_Code.YearFieldName(sReturnType, "SUM") : yrName = R25_Code.YearFieldName(sReturnType, "SLIP")
                            Case "T4RSP" : yrNameSum = T4RSP_Code.YearFieldName(sReturnType, "SUM") : yrName = T4RSP_Code.YearFieldName(sReturnType, "SLIP")
                            Case "T4RIF" : yrNameSum = T4RIF_Code.YearFieldName(sReturnType, "SUM") : yrName = T4RIF_Code.YearFieldName(sReturnType, "SLIP")
                            Case "R15"
                                '--- Partnership is ineligible for filing electronically ---
                            Case "R18" : yrNameSum = R18_Code.YearFieldName(sReturnType, "SUM") : yrName = R18_Code.YearFieldName(sReturnType, "SLIP")
                            Case "T5008" : yrNameSum = T5008_Code.YearFieldName(sReturnType, "SUM") : yrName = T5008_Code.YearFieldName(sReturnType, "SLIP")
                            Case "RRSP" : yrNameSum = RRSP_Code.YearFieldName(sReturnType, "SUM") : yrName = RRSP_Code.YearFieldName(sReturnType, "SLIP")
                            Case "TFSA" : yrNameSum = TFSA_Code.YearFieldName(sReturnType, "SUM") : yrName = TFSA_Code.YearFieldName(sReturnType, "SLIP")
                        End Select
                        ' String comparison with "" is true for any non-empty field name.
                        If yrName > "" Then
                            Dim x As Long
                            For Each dRow As DataRow In Table1.Rows
                                ' A null year is stored as "", so it counts as a distinct year and
                                ' fails the fixed-year test below.
                                If Not (TaxYearsList.Contains(IfNull(dRow(yrName), ""))) Then TaxYearsList.Add(IfNull(dRow(yrName), ""))
                                x += 1
                                ' Throttles the progress label to every 10th slip below 1000 and
                                ' every 100th after that. For example, x=30 gives 30/10=3, which
                                ' equals Int(3), so the label updates; x=1050 gives 10.5, so it
                                ' does not; x=1100 gives 11, so it does.
                                If x / IIf(x < 1000, 10, 100) = Int(x / IIf(x < 1000, 10, 100)) Then ProgressControl2.Text = EF(555, "Slip # ", "Feuillet # ") & x.ToString : Application.DoEvents()
                                ' Outside the single-company T4 case, every slip must carry
                                ' exactly the hard-coded year string. The first row that differs
                                ' aborts the whole scan.
                                If Not (isPartnershipIneligible And sReturnTypeTable = "T4") Then
                                    If IfNull(dRow(yrName), "") <> "2012" Then
                                        ShowMessageBox(String.Format(EF(556, "The tax year for returns filed electronically must be {0}. At least one slip has a different year." & vbCrLf & vbCrLf & "Company: {1} {2}" & vbCrLf & "Return type: {3}", "L'année d'imposition des déclarations transmises par voie électronique doit être {0}. Un relevé ou plus comporte une année différente." & vbCrLf & vbCrLf & "Entreprise : {1} {2}" & vbCrLf & "Déclaration : {3}"), "2012", CompanyRow("Name1"), CompanyRow("Name2"), sReturnTypeTable), RatesConstants.TextProcessingAborted)
                                        Aborted = True : Exit Function
                                    End If
                                Else
                                    ' The count is tested after each row is added, so in the
                                    ' relaxed T4 case the first slip whose year differs from the
                                    ' earlier ones stops the scan.
                                    If TaxYearsList.Count <> 1 Then
                                        ShowMessageBox(String.Format(EF(560, "The selected data has slips with more than one taxation year." & vbCrLf & vbCrLf & "Company: {0} {1}" & vbCrLf & "Return type: {2}", "Les données sélectionnées sont associées à des relevés datés d'années d'imposition différentes." & vbCrLf & vbCrLf & "Entreprise: {0} {1}" & vbCrLf & "Déclaration : {2}"), CompanyRow("Name1"), CompanyRow("Name2"), sReturnTypeTable), RatesConstants.TextProcessingAborted)
                                        Aborted = True
                                        Exit Function
                                    End If
                                End If
                            Next
                        End If
                        ' Only the first row of the summary table is read, so the summary table
                        ' must have at least one row when slips exist.
                        If yrNameSum > "" Then
                            If Not (TaxYearsList.Contains(IfNull(Table1Sum.Rows(0)(yrNameSum), ""))) Then TaxYearsList.Add(IfNull(Table1Sum.Rows(0)(yrNameSum), ""))
                            ' The same split as for slips applies. Normally the summary year must
                            ' equal the fixed year. In the relaxed T4 case, adding the summary
                            ' year must not grow the list beyond one entry, so it has to match the
                            ' slips.
                            If Not (isPartnershipIneligible And sReturnTypeTable = "T4") Then
                                If IfNull(Table1Sum.Rows(0)(yrNameSum), "") <> "2012" Then
                                    ShowMessageBox(String.Format(EF(564, "The tax year for returns filed electronically must be {0}. The summary has a different year." & vbCrLf & vbCrLf & "Company: {1} {2}" & vbCrLf & "Return type: {3}", "L'année d'imposition des déclarations transmises par voie électronique doit être {0}. La sommaire comporte une année différente." & vbCrLf & vbCrLf & "Entreprise : {1} {2}" & vbCrLf & "Déclaration : {3}"), "2012", CompanyRow("Name1"), CompanyRow("Name2"), sReturnTypeTable), RatesConstants.TextProcessingAborted)
                                    Aborted = True : Exit Function
                                End If
                            Else
                                If TaxYearsList.Count <> 1 Then
                                    ShowMessageBox(String.Format(EF(564, "The selected data has a different taxation year on the summary than on the slips." & vbCrLf & vbCrLf & "Company: {1} {2}" & vbCrLf & "Return type: {3}", "L'année d'imposition indiquée sur le sommaire et les relevés associés aux données sélectionnées n'est pas la même." & vbCrLf & vbCrLf & "Entreprise : {1} {2}" & vbCrLf & "Déclaration : {3}"), "2012", CompanyRow("Name1"), CompanyRow("Name2"), sReturnTypeTable), RatesConstants.TextProcessingAborted)
                                    Aborted = True
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                Next n
            Next CompanyRow
            ' Runs only after every company and type has passed. The year-range prompts apply only
            ' in the relaxed mode, where a single distinct year is guaranteed.
            If TaxYearsList.Count = 1 Then
                If isPartnershipIneligible Then
                    ' The year string is converted to an integer for the comparison. A later year
                    ' is refused outright, with no way to proceed.
                    If CInt(TaxYearsList(0).ToString) > CInt("2012") Then
                        ShowMessageBox(EF("GarneDex eForms cannot create an electronic submission file for a taxation year after ", "GarneDex eForms ne peut créer un fichier pour transmission électronique pour une année d'imposition postérieure à ") & "2012", "")
                        Aborted = True
                        Exit Function
                    ElseIf TaxYearsList(0).ToString <> "2012" Then
                        ' An earlier year needs two separate confirmations. Declining either one
                        ' aborts with no file built.
                        If Not Confirm(EF(573, "The selected data has a taxation year of " & TaxYearsList(0).ToString & ". Do you wish to proceed? ", "L'année d'imposition des données sélectionnées est " & TaxYearsList(0).ToString & ". Souhaitez-vous poursuivre? ") & EF(574, "Answer YES only if you wish to file a return for a taxation year before 2012.", " Répondez OUI si vous souhaitez produire une déclaration pour une année d'imposition antérieure à 2012."), RatesConstants.TextWarning) Then
                            ShowMessageBox(RatesConstants.TextProcessingAborted, "")
                            Aborted = True
                            Exit Function
                        End If
                        If Not Confirm(String.Format(EF(577, "Please confirm again that you wish to file a return for {0}.", "Veuillez confirmer de nouveau si vous souhaitez produire une déclaration pour {0}."), TaxYearsList(0).ToString), RatesConstants.TextWarning) Then
                            ShowMessageBox(RatesConstants.TextProcessingAborted, "")
                            Aborted = True
                            Exit Function
                        End If
                    End If
                End If
            End If
            ' Clears both progress labels so no stale company or slip count stays on screen after
            ' a successful scan.
            ProgressControl.Text = ""
            ProgressControl2.Text = ""
            Application.DoEvents()
            Return True
        Catch ex As Exception
            ' After the error is shown, Aborted is set and the function falls out of the Try,
            ' returning the default False.
            ShowErrorMessage(ex, "Error in MMScanCompaniesForXml")
            Aborted = True
            Exit Try
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Returns True only when the transmitter details are present and the company data has been
    ''' built. Every other path leaves the function and returns the default False.
    ''' </summary>
    Public Function XmlPrepare() As Boolean
        ' In debug builds True1 becomes False, which skips the out-of-date pre-production notice
        ' below.
        Dim True1 As Boolean = True
#If DEBUG Then
        True1 = False
#End If
        ' Whether the selection is provincial decides both which user field stores the data type
        ' and which transmitter-number check applies later.
        IsRLMagMedia = IsRLReturn(ReturnTypesSelected)
        ReturnTypeList = Split(ReturnTypesSelected, ",")
        ' The media and data-type choices are written and committed before any validation, so they
        ' are saved even when preparation stops afterwards.
        BTObjects.objUser._MagDiskType = MagDiskType
        If IsRLMagMedia Then
            BTObjects.objUser._MagDataTypeRL = MagDataType
        Else
            BTObjects.objUser._MagDataType = MagDataType
        End If
        BTObjects.objUser.UpdateRow_Commit()
        ' A validation-only run skips the demo and pre-production stops, so data can still be
        ' checked without producing a file.
        If Not ValidationOnly Then
            If IsDemo Then
                ' The demo message differs by media type, with "I" choosing SayDemo and every
                ' other type choosing SayDemoPlusEnterprise. Either way preparation ends.
                If MagDiskType = "I" Then
                    ShowMessageBox(SayDemo(), "")
                Else
                    ShowMessageBox(SayDemoPlusEnterprise(), "")
                End If
                Exit Function
            ElseIf True1 And RatesConstants.IsPreProductionOLD Then
                ShowMessageBox("PLEASE READ THE FOLLOWING NOTICE:" & vbCrLf & vbCrLf & _
                    "This Pre-Production release of GarneDex eForms is out of date and should be updated to the newest release of the software. The update can be downloaded from www.taxforms.example. You will not be able to create electronic returns until the software is updated.", "GarneDex eForms")
                Exit Function
            ElseIf True Then
            End If
        End If
        ' A provincial run needs a valid provincial transmitter number. A transmitter name is
        ' checked next, so a run with an invalid number reports only the number.
        If IsRLMagMedia And Not IsValidXmitterNoRL(BTObjects.objUser._MagXmitterNoRL) Then
            ShowMessageBox(EF(580, "Transmitter number is missing or invalid. Click Electronic Filing Setup and enter the transmitter number assigned to you by Ministere du Revenu. The format of this number is NP######.", "Le numéro de préparateur est manquant ou non valide. Cliquez Préparation de la déclaration par voie électronique et saisissez le numéro de préparateur que vous a assigné le Ministère du Revenu. Le format de ce numéro est NP######."), EF(581, "Missing Transmitter Number", "Numéro de préparateur manquant"))
        ElseIf BTObjects.objUser._MagName1 = "" Then
            ShowMessageBox(EF(582, "Transmitter name is missing. Click Transmitter Setup and enter the transmitter name and other fields.", "Indiquer le nom du préparateur. Cliquez « Préparateur » et saisissez le nom du préparateur et les données des autres champs."), EF(583, "Missing Transmitter Information", "Renseignements sur le préparateur manquant"))
        Else
            ' Seeds the submission reference setting with 0 the first time, so later code reading
            ' it finds a value.
            Dim s As String = GetSystemSettingsIniSetting("Electronic Filing", "Submission Ref. Identification")
            If s = "" Then SaveSystemSettingsIniSetting("Electronic Filing", "Submission Ref. Identification", 0)
            ' Builds the datasets read by the scan. CompanyIncluded supplies the company rows that
            ' MMScanCompaniesForXml loops over.
            CurrentUser = CreateCurrentUserDS()
            CompanyIncluded = CreateCompanyDS()
            ' Provincial runs always begin with the submission-mode flag off, while federal runs
            ' leave it unchanged.
            If IsRLMagMedia Then IsRLSubmissionMode = False
            Return True
        End If
    End Function
End Class
