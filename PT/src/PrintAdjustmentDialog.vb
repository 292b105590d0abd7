' Drives the adjustment run for payroll slips across the selected companies: it can recalculate
' slips, print a report of slips that still differ from their calculated amounts, or undo earlier
' adjustments. Startup must run before any button is used, because it creates DXReport, fills the
' sort and detail lists, and restores the user's saved choices. The Adjust Only button reuses the
' preview handler by setting the shared SuppressPrinting flag, so one loop serves both paths. Each
' run locks the chosen companies under a single timestamp. A Finally block then unlocks them,
' re-enables the controls and, on the print path, rebuilds DXReport for the next run.
Option Explicit On

Imports PT_Common
Imports SYRIVO
Imports Common

Public Class PrintAdjustmentDialog

    ''' <summary>
    ''' List item that shows its header text, or the field name when the header is blank or
    ''' whitespace only.
    ''' </summary>
    Private Structure FieldItem
        Dim FieldName As String
        Dim HeaderText As String
        Public Overrides Function ToString() As String
            ' VB's Trim turns Nothing into an empty string, so a header that was never set also
            ' falls back to FieldName.
            If Trim(HeaderText) = "" Then
                Return FieldName
            Else
                Return HeaderText
            End If
        End Function
    End Structure
    ''' <summary>
    ''' Sort choice for cboOrderBy: the combo shows Description through ToString, while
    ''' GetOrderByField reads Field to build the report's slip order.
    ''' </summary>
    Private Structure OrderByItem
        Dim Field As String
        Dim Description As String
        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Structure


    ''' <summary>
    ''' True only while btnAdjustOnly is calling into btnPreviewPrint_Click. It makes that handler
    ''' skip the field refresh, the options-text update and the report, so only the slip adjustments
    ''' run.
    ''' </summary>
    Private SuppressPrinting As Boolean

    ''' <summary>
    ''' Report engine shared by Startup, the run handlers and Cancel. Cancel sets its ReportAborted
    ''' flag, which the company loops check. The preview handler replaces it in its Finally because
    ''' the report step overwrites MainTable, SlipOrder and the filters.
    ''' </summary>
    Private DXReport As PrintReportsDX

    ''' <summary>
    ''' Set once in Startup and reused to reset DXReport after each preview run, because the report
    ''' step switches DXReport.MainTable to T4Adj.
    ''' </summary>
    Private MainTable As String
    Private ReportName As String

    Public Sub New()
        InitializeComponent()
        AddHandler Me.FormClosing, AddressOf PrintAdjustmentDialog_FormClosing
    End Sub

    ''' <summary>
    ''' Fills the detail/summary and sort lists, creates DXReport, loads the company list and reads
    ''' the form preset. It then restores the last sort and detail level saved in the user's ini
    ''' settings.
    ''' </summary>
    Public Sub Startup()
        cboDetailSummary.Items.Clear()
        cboDetailSummary.Items.Add(LanguageConstants.TextTypeOfReportDetail)
        cboDetailSummary.Items.Add(LanguageConstants.TextTypeOfReportSummary)

        ' The suppress-calculations checkbox is shown only when the main window's developer menu
        ' is visible.
        Me.chkSuppressCalcs.Visible = My.Forms.MDIParent.DeveloperMenu.Visible

        MainTable = "T4"
        ReportName = "AdjustmentReport"
        PopulatePrintFields(MainTable, "", False, True, False, True)
        DXReport = New PrintReportsDX
        DXReport.MainTable = MainTable

        CompanySelection1.LoadAllCompanies()
        ' Preselects the second entry of the group list.
        CompanySelection1.cboGroupList.SelectedIndex = 1

        'Get preset settings for form
        DXReport.CreateReportInfo(ReportName, "FormInfo")

        'Load Report sort order with settings from form preset (raw, no adding of company, grouping fields etc to make it an actual sort order string)
        Dim row As DataRow = DXReport.ReportInfo.Tables("FormInfo").Rows(0)
        Dim lbOrderBy() As String
        Dim lbOrderByText() As String
        Dim OrderBy As String = ""
        Dim OrderByText As String = ""
        ' OrderBy and OrderByText are parallel comma lists in the preset row. When they are null,
        ' the result is a single item: field T4_ID with the data-entry-sequence text. For example,
        ' "A,B" with "Name,Number" gives the items (A, Name) and (B, Number).
        OrderBy = CStr(IfNull(row("OrderBy"), MainTable & "_ID"))
        OrderByText = CStr(IfNull(row(EF("OrderByText", "OrderByText_F")), LanguageConstants.TextDataEntrySequence))
        lbOrderBy = Split(OrderBy, ",")
        lbOrderByText = Split(OrderByText, ",")
        ' The loop runs over the description list and uses the same index into the field list. The
        ' field list therefore needs at least as many entries, and no entry may itself contain a
        ' comma.
        For i As Integer = 0 To lbOrderByText.Length - 1
            Dim o As New OrderByItem
            o.Field = lbOrderBy(i).Trim
            o.Description = lbOrderByText(i).Trim
            cboOrderBy.Items.Add(o)
        Next

        ' FindString does a case-insensitive prefix match on the descriptions. With no saved
        ' setting it searches for "N", so it takes the first description starting with N. If
        ' nothing matches, the first item is used.
        cboOrderBy.SelectedIndex = cboOrderBy.FindString(IfZLS(GetUserIniSetting("Report Options", "Order By"), "N"))
        If cboOrderBy.SelectedIndex = -1 Then cboOrderBy.SelectedIndex = 0

        ' Same restore logic for the detail level, which defaults to the detail text when nothing
        ' is saved.
        cboDetailSummary.SelectedIndex = cboDetailSummary.FindString(IfZLS(GetUserIniSetting("Report Options", "Adjustment Report Detail Level"), LanguageConstants.TextTypeOfReportDetail))
        If cboDetailSummary.SelectedIndex = -1 Then cboDetailSummary.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Switches the form between idle and running. The progress labels and Cancel are shown only
    ''' while running, and every other input is disabled so a second run can't start while
    ''' Application.DoEvents is handling clicks. Both labels are cleared on each switch.
    ''' </summary>
    Private Sub ConfigureControls(ByVal isProcessing As Boolean)
        lblProgress.Visible = isProcessing
        lblProgress2.Visible = isProcessing
        btnCancel.Visible = isProcessing
        lblProgress.Text = ""
        lblProgress2.Text = ""

        btnPreviewPrint.Enabled = Not isProcessing
        btnAdjustOnly.Enabled = Not isProcessing
        btnUndoAdjust.Enabled = Not isProcessing
        btnRefreshData.Enabled = Not isProcessing
        btnClose.Enabled = Not isProcessing
        cboDetailSummary.Enabled = Not isProcessing
        cboOrderBy.Enabled = Not isProcessing
        CompanySelection1.Enabled = Not isProcessing
        chkSuppressCalcs.Enabled = Not isProcessing
    End Sub
    ''' <summary>
    ''' Builds a multi-line summary of one company's adjustment options from its Company row and
    ''' stores it in that row's AdjOptionsText column. Each option is read with a separate lookup.
    ''' The method opens its own connection and closes it at the end.
    ''' </summary>
    Private Shared Sub CreateAdjOptionsText(ByVal companyNumber As String)
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DT.DataAccessInterface.OpenTaxslipConnectionP()
        ' Doubles single quotes so the number stays inside the SQL literal; for example, O'K
        ' becomes 'O''K'.
        Dim where As String = "CompanyNumber='" & Replace(companyNumber, "'", "''") & "'"
        Dim tbl As String = "Company"
        Dim adj As String = ""
        Dim optionText As String
        If DT.DataAccessInterface.DLookupDR("AdjCPPOU", tbl, where, "MAINP") Then
            adj &= EF(1371, "Adjust CPP/QPP if over maximum or under minimum", "Ajuster le RPC/RRQ si supérieur au maximum ou inférieur au minimum") & vbNewLine
        End If
        If DT.DataAccessInterface.DLookupDR("AdjCPPWks", tbl, where, "MAINP") Then
            adj &= EF(1372, "Adjust CPP/QPP based on pensionable weeks", "Ajuster le RPC/RRQ selon le nombre de semaines ouvrant droit à une pension") & vbNewLine
        End If
        If DT.DataAccessInterface.DLookupDR("AdjEIOverMax", tbl, where, "MAINP") Then
            adj &= EF(1373, "Adjust EI if over annual maximum", "Ajuster l'AE si le montant dépasse le maximum annuel") & vbNewLine
        End If
        If DT.DataAccessInterface.DLookupDR("AdjEIOnEarn", tbl, where, "MAINP") Then
            adj &= EF(1374, "Adjust EI based on insurable earnings", "Ajuster l'AE selon les gains assurables") & vbNewLine
        End If
        If DT.DataAccessInterface.DLookupDR("AdjEIEarn", tbl, where, "MAINP") Then
            adj &= EF(1375, "Calculate EI insurable earnings based on EI deducted", "Calculer les gains assurables par l'AE selon la déduction de l'AE") & vbNewLine
        End If
        If DT.DataAccessInterface.DLookupDR("AdjPPIPOverMax", tbl, where, "MAINP") Then
            adj &= EF(1376, "Adjust QPIP premiums if over annual maximum", "Ajuster les cotisations au RQAP si le montant dépasse le maximum annuel") & vbNewLine
        End If
        If DT.DataAccessInterface.DLookupDR("AdjPPIPOnEarn", tbl, where, "MAINP") Then
            adj &= EF(1377, "Adjust QPIP based on insurable earnings", "Ajuster le RQAP selon les gains assurables") & vbNewLine
        End If
        If DT.DataAccessInterface.DLookupDR("AdjPPIPEarn", tbl, where, "MAINP") Then
            adj &= EF(1378, "Calculate QPIP insurable earnings based on QPIP premiums", "Calculer les gains assurables par le RQAP selon les cotisations versées") & vbNewLine
        End If
        ' A null transfer SIN becomes an empty string. Only when a SIN is present are the transfer
        ' line and the optional gross-pay increase line added.
        optionText = CStr(IfNull(DT.DataAccessInterface.DLookupDR("AdjXfrSIN", tbl, where, "MAINP"), ""))
        If optionText <> "" Then
            adj &= EF(1379, "Transfer over-remittance to the employee with S.I.N. ", "Transférer les versements en trop a l'employé ayant le NAS ") & FormatSin(optionText) & vbNewLine
            If DT.DataAccessInterface.DLookupDR("AdjXfrIncr", tbl, where, "MAINP") Then
                adj &= EF(1380, "Increase gross pay of above employee by amount of over-remittance", "Augmenter la rémunération brute de l'employé ci-dessus du montant versé en trop") & vbNewLine
            End If
        End If
        If DT.DataAccessInterface.DLookupDR("AdjBdo", tbl, where, "MAINP") Then
            adj &= EF(1381, "Adjust to calculated amounts even if there is insufficient tax to offset the adjustment", "Ajuster aux montants calculés même si l'impôt retenu ne suffit pas à compenser l'ajustement") & vbNewLine
            If DT.DataAccessInterface.DLookupDR("AdjBdo", tbl, where, "MAINP") Then
                adj &= EF(1382, "Maximum amount by which tax may be reduced if insufficient tax: ", "Montant maximum pouvant être déduit de l'impôt si celui-ci est insuffisant :") & FormatCur(IfNull(DT.DataAccessInterface.DLookupDR("AdjBdoMax", tbl, where, "MAINP"), ""), False) & vbNewLine
            End If
        End If
        ' The minimum-discrepancy line is always added and has no trailing newline, so the text
        ' always ends with the formatted minimum amount.
        adj &= EF(1383, "Adjust discrepancies greater than ", "Ajuster les écarts supérieurs à ") & _
            FormatCur(DT.DataAccessInterface.DLookupDR("AdjMin", tbl, where, "MAINP"), False)
        ' The text is quote-doubled before it is embedded, since several of the French lines
        ' contain apostrophes, such as l'AE.
        DT.DataAccessInterface.DTMainP.ExecuteUpdate("Update " & tbl & " Set AdjOptionsText='" & adj.Replace("'", "''") & "' Where " & where, 0)
        DT.DataAccessInterface.DTMainP.CloseConnection()
    End Sub
    ''' <summary>
    ''' Relies on Startup having selected a sort item; the cast expects an OrderByItem.
    ''' </summary>
    Private Function GetOrderByField() As String
        Return DirectCast(cboOrderBy.SelectedItem, OrderByItem).Field
    End Function
    ''' <summary>
    ''' Only the Plus and Enterprise editions lock companies. If other users hold locks, fewer than
    ''' 10 companies are listed by name, and 10 or more are given as a count. Declining returns
    ''' False, and the caller's Finally still runs. On success, the selected companies are locked
    ''' with lockTime, the same value the caller later passes to UnlockCompanies. Other editions
    ''' return True without locking.
    ''' </summary>
    Private Function HandleLocking(ByVal lockTime As DateTime) As Boolean
        If IsPlusOrIsEnterprise() Then 'Enterprise and Plus
            Dim co As Int16 = CShort(CompanySelection1.FindLockedCompanies.Count)
            If co > 0 Then
                Dim msg As String = ""
                If co < 10 Then
                    msg = EF(1384, "The following companies are marked as 'In Use':", "Les entreprises suivantes sont marquées comme étant « en cours d'utilisation » : ") & vbNewLine & vbNewLine & CompanySelection1.LockedCompaniesMessage & vbNewLine & vbNewLine
                Else
                    msg = String.Format(EF(1385, "There are {0} companies marked as 'In Use'. ", "{0} entreprises sont marquées comme étant « en cours d'utilisation ». "), co.ToString)
                End If
                If Not Confirm(msg & EF(1386, _
                   "You may override the company locking and continue processing, but if data entry or reporting is actually in process by other users, the integrity of the adjustments is not assured. Do you want to continue anyway?", _
                   "Vous pouvez poursuivre le traitement sur cette entreprise même si elle est verrouillée, mais si d'autres utilisateurs sont en train de saisir des données ou de produire des rapports, l'intégrité des ajustements n'est pas garantie. Souhaitez-vous tout de même continuer?"), EF(1387, "Continue Processing with Locked Companies?", "Continuer le traitement avec les entreprises verrouillées?")) Then Return False
            End If
            CompanySelection1.LockSelectedCompanies(lockTime)
            Return True
        Else
            Return True 'unlocked for Basic users
        End If

    End Function
    ''' <summary>
    ''' Unchecks every selected company whose T4RL1LockAdjustments flag is set and shows one message
    ''' naming them. It runs before the empty-selection check, so if all selected companies were
    ''' blocked, the user then gets the select-a-company message.
    ''' </summary>
    Private Sub CheckLockedCompanies()
        'Check to see if any selected companies are locked
        Dim cos As DataSet = CompanySelection.GetCompanyData("True", "Name1,Company_ID,CompanyNumber,T4RL1LockAdjustments")
        Dim selectionsOk As Boolean = True
        ' Sized to the full list length, which bounds how many companies can be blocked.
        Dim blockingCos(CompanySelection1.ctlAllCompanies.Items.Count - 1) As String
        Dim blockingCosCount As Int32 = 0
        For i As Integer = 0 To CompanySelection1.ctlAllCompanies.Items.Count - 1
            If CompanySelection1.ctlAllCompanies.GetItemChecked(i) Then
                Dim companyNo As String = CompanySelection1.ctlAllCompanies.Items(i).CompanyNumber
                For Each d As DataRow In cos.Tables("Company").Rows
                    ' Matches on CompanyNumber. Exit For leaves only the inner row loop, and the
                    ' outer loop goes on to the next listed company.
                    If d("CompanyNumber") = companyNo Then
                        If d("T4RL1LockAdjustments") Then
                            CompanySelection1.ctlAllCompanies.SetItemChecked(i, False)
                            CompanySelection1.ShowSelectedCompanies()
                            blockingCos(blockingCosCount) = CompanySelection1.ctlAllCompanies.Items(i).Name1
                            blockingCosCount += 1
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
        ' Up to six names are joined with commas, with " and " before the last. For three names A,
        ' B, C: i=0 adds "A, ", i=1 (second to last) adds "B", and i=2 adds " and C". With more
        ' than six, the prefix is replaced by a count such as "7 companies".
        If blockingCosCount > 0 Then
            Dim msg As String = EF(1388, _
                                   "The " & IIf(blockingCosCount = 1, "company ", "companies "), _
                                   "Le ou les entreprises ")
            If blockingCosCount <= 6 Then
                If blockingCosCount = 1 Then
                    msg &= blockingCos(0)
                Else
                    For i As Integer = 0 To blockingCosCount - 1
                        If i <> blockingCosCount - 1 And i <> blockingCosCount - 2 Then
                            msg &= blockingCos(i) & ", "
                        ElseIf i = blockingCosCount - 2 Then
                            msg &= blockingCos(i)
                        Else
                            msg &= EF(1389, " and ", " et ") & blockingCos(i)
                        End If
                    Next
                End If
            Else
                msg = blockingCosCount & EF(1390, " companies", " entreprises")
            End If
            ' Picks the singular or plural ending to match the count.
            If blockingCosCount = 1 Then
                msg &= EF(1391, " has been unchecked because adjustments are disabled for this company.", " a été décochée parce qu'il n'est pas possible de faire des ajustements pour cette entreprise.")
            Else
                msg &= EF(1392, " have been unchecked because adjustments are disabled for these companies.", " ont été décochées parce qu'il n'est pas possible de faire des ajustements pour ces entreprises.")
            End If
            RemoteClass.ShowMessageBox(msg, "")
        End If
    End Sub
    ''' <summary>
    ''' For each selected company that uses the over-maximum/under-minimum CPP option and whose
    ''' adjustment options are not locked, asks whether to switch to the pensionable-weeks option. A
    ''' yes sets AdjCPPOU off and AdjCPPWks on. The do-this-always checkbox under the key
    ''' CPPAdjustmentOptionFix lets one answer cover the remaining companies in this run.
    ''' </summary>
    Private Sub UpdateCPPAdjustmentOption()
        Dim msgEnglish As String = "Company: {0} {1}" & vbNewLine & vbNewLine & _
                      "The option for calculating CPP/QPP adjustments is set to 'Adjust if over maximum/under required minimum'. A more accurate calculation may be obtained by changing the option to 'Adjust based on number of pensionable weeks' (if the number of pensionable weeks has been entered for each T4 slip). You can change this option at any time by selecting Company > Company Setup > Adjustment Options, or GarneDex eForms can change it for you now." & vbNewLine & vbNewLine & _
                      "Do you want GarneDex eForms to change the CPP/QPP adjustment option to 'Adjust based on number of pensionable weeks' for this company?"
        Dim msgFrench As String = "Entreprise : {0} {1}" & vbNewLine & vbNewLine & _
                      "Le calcul des ajustements au RPC/RRQ est réglé à « Ajuster si le montant est supérieur au maximum ou inférieur au minimum requis ». Pour un calcul plus juste, sélectionnez l’option « Ajuster basé sur nombre de semaines ouvrant droit à pension » (le nombre de semaines ouvrant droit à pension doit avoir été saisi pour chaque feuillet T4). Vous pouvez modifier cette option en tout temps en sélectionnant Entreprise > Modifier > Options d’ajustement, sinon GarneDex eForms peut faire la modification pour vous maintenant." & vbNewLine & vbNewLine & _
                      "Souhaitez-vous que GarneDex eForms modifie l’option de calcul des ajustements au RPC à « Ajuster basé sur nombre de semaines ouvrant droit à pension » pour cette entreprise?"
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DT.DataAccessInterface.OpenTaxslipConnectionP()
        Dim wasLocked As Boolean
        Dim wasOptionCPP As Boolean
        For Each s As String In CompanySelection1.SelectedCompanyNumbersArrayList
            Dim where As String = "CompanyNumber='" & Replace(s, "'", "''") & "'"
            wasLocked = DT.DataAccessInterface.DLookup("AdjustmentOptionsLocked", "Company", where, "MAINP")
            wasOptionCPP = DT.DataAccessInterface.DLookup("AdjCPPOU", "Company", where, "MAINP")
            If wasOptionCPP And Not wasLocked Then
                Dim nam1 As String = DT.DataAccessInterface.DLookup("Name1", "Company", where, "MAINP")
                Dim nam2 As String = DT.DataAccessInterface.DLookup("Name2", "Company", where, "MAINP")
                ' Placeholders {0} and {1} receive the company's Name1 and Name2.
                Dim message As String = String.Format(EF(msgEnglish, msgFrench), nam1, nam2)
                Dim confirmed As Boolean = ConfirmWithDoThisAlwaysCheckBox(message, _
                    EF("Change CPP Adjustment Option?", "Modifier l'option d'ajustement du RPC?"), _
                    "CPPAdjustmentOptionFix", EF("Repeat for each company included in this report", "Répéter pour chaque entreprise dans ce rapport"))
                If confirmed Then
                    DT.DataAccessInterface.DTMainP.ExecuteUpdate("Update Company Set AdjCPPOU=False, AdjCPPWks=True Where " & where, 0)
                End If
            End If
        Next
        ' Removes the remembered answer from the user's disabled-message list so the next run asks
        ' again. Any doubled comma left behind is collapsed, and a lone comma is cleared. For
        ' example, ",CPPAdjustmentOptionFix-NO," becomes "," and then "".
        If objUser._MessagesOff.ToUpper.Contains("CPPAdjustmentOptionFix".ToUpper & "-YES,") Then
            'Remove the message from the list of disabled messages
            objUser._MessagesOff = objUser._MessagesOff.Replace("CPPAdjustmentOptionFix-YES,", "")
            objUser._MessagesOff = objUser._MessagesOff.Replace(",,", ",")
            If objUser._MessagesOff.Trim = "," Then objUser._MessagesOff = ""
            objUser.UpdateRow_Commit()
        ElseIf objUser._MessagesOff.ToUpper.Contains("CPPAdjustmentOptionFix".ToUpper & "-NO,") Then
            objUser._MessagesOff = objUser._MessagesOff.Replace("CPPAdjustmentOptionFix-NO,", "")
            objUser._MessagesOff = objUser._MessagesOff.Replace(",,", ",")
            If objUser._MessagesOff.Trim = "," Then objUser._MessagesOff = ""
            objUser.UpdateRow_Commit()
        End If
        ' Closes the connection opened above along with any others still open.
        DT.DataAccessInterface.CloseAllConnections(False)
    End Sub
    ''' <summary>
    ''' Runs the preview handler with printing suppressed, so only the adjustments happen, then
    ''' clears the flag. The handler repeats the blocked-company check, which finds nothing more to
    ''' uncheck.
    ''' </summary>
    Private Sub btnAdjustOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdjustOnly.Click
        CheckLockedCompanies()
        SuppressPrinting = True
        Me.btnPreviewPrint_Click(Nothing, Nothing)
        lblProgress.Text = EF(1393, "Adjustments complete.", "Ajustements terminés.")
        SuppressPrinting = False
    End Sub
    ''' <summary>
    ''' Only sets the flag. The loops check it before each company's work, and Application.DoEvents
    ''' lets this click be processed during a run.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DXReport.ReportAborted = True
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Order matters: blocked companies are unchecked, a selection is required, controls are
    ''' disabled and companies locked, and the CPP option prompt runs before any slip is
    ''' recalculated. Each company then gets its options text and adjustments before the report is
    ''' built. The Finally runs even on the early Returns, unlocking by lockTime, re-enabling
    ''' controls and rebuilding DXReport.
    ''' </summary>
    Private Sub btnPreviewPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviewPrint.Click
        CheckLockedCompanies()
        ' Captured once so the lock made in HandleLocking and the unlock in Finally use the same
        ' timestamp.
        Dim lockTime As DateTime = Now()
        Try
            If CompanySelection1.ctlAllCompanies.CheckedItems.Count = 0 Then
                RemoteClass.ShowMessageBox(EF(1394, "You must select one or more companies to be processed.", "Vous devez sélectionner au moins une entreprise."), "")
                Return
            End If
            ConfigureControls(True)
            DXReport.ReportAborted = False

            If Not HandleLocking(lockTime) Then Return

            If Not SuppressPrinting Then PopulatePrintFields(MainTable, "", False, True, False, True)

            UpdateCPPAdjustmentOption()

            Dim count As Integer = 1
            ' SelectedCompanyNumbers is a comma list. The count only numbers the progress text.
            For Each company As String In Split(CompanySelection1.SelectedCompanyNumbers, ",")
                lblProgress.Text = EF(1396, "Preparing company # ", "Préparation de l'entreprise ") & count.ToString
                count += 1
                Application.DoEvents()

                If Not SuppressPrinting Then
                    ' The options text is refreshed only when a report will be printed.
                    If Not DXReport.ReportAborted Then CreateAdjOptionsText(company)
                End If

                Application.DoEvents()
                If Not DXReport.ReportAborted Then
                    ' The developer checkbox skips both the recalculation and its event-log entry.
                    If Not Me.chkSuppressCalcs.Checked Then
                        AdjustT4s(company, lblProgress2, DXReport)
                        WriteEvent(EF(1858, "T4 Adjustment", "Ajustement de T4"), "" _
                            , EF(1397, "Slips adjusted", "Feuillets ont été ajusté") _
                            , company)
                    End If
                End If
            Next
            If Not SuppressPrinting Then
                If Not DXReport.ReportAborted Then
                    ' GetAdjReportData names its T4 rows T4Adj; the sort and the report's fields read them so.
                    DXReport.MainTable = "T4Adj"
                    DXReport.SlipOrder = GetOrderByField()
                    ' Keeps active slips with a SIN message, or where CPP, EI, tax or EI earnings
                    ' differ from their calculated values. For Quebec slips it also compares QPP,
                    ' provincial tax and the PPIP amounts.
                    DXReport.SlipFilter = "IsActive And (Instr(SinMsg,'SIN')>0 OR CPP<>CPPCalc OR EI<>EICalc OR Tax<>TaxCalc OR EIEarn<>EIEarnAdj OR (T4.ProvEmp='QC' And (QPP<>QPPCalc OR TaxR1<>TaxR1Adj OR PPIP<>PPIPCalc OR PPIPEarn<>PPIPEarnAdj)))"
                    ' The report filters on Company_ID values, while the adjustment loop above
                    ' uses company numbers.
                    DXReport.CompanyFilter = "Company.Company_ID In (" & CompanySelection1.SelectedCompany_IDs() & ")"

                    CompanySelection1.SetSortSequence()
                    DXReport.DataToPrint = DXReport.GetAdjReportData()
                    DXReport.SetMargins(0.5F, 0.35F, 0.5F, 0.35F)
                    DXReport.Report.Landscape = False
                    DXReport.Report.PaperKind = Printing.PaperKind.Letter
                    ' Detail mode is chosen when the combo text contains the detail label;
                    ' anything else prints the summary.
                    DXReport.IsDetailAdjReport = cboDetailSummary.Text.Contains(LanguageConstants.TextTypeOfReportDetail)
                    DXReport.CreateAdjustmentReport()
                    DXReport.Report.ShowPreview()

                    ' The sort and detail choices are saved only here, after a report is shown, so
                    ' Adjust Only never changes them.
                    SaveUserIniSetting("Report Options", "Order By", cboOrderBy.SelectedItem.ToString)
                    SaveUserIniSetting("Report Options", "Adjustment Report Detail Level", cboDetailSummary.SelectedItem.ToString)

                    CompanySelection1.SaveMostRecentCompanies()
                End If
            End If
           
        Finally

            Company.UnlockCompanies(lockTime, False)

            ConfigureControls(False)

            ' Replaces the used engine and reloads the form preset, so the next run starts from
            ' MainTable and clean settings.
            DXReport = Nothing
            DXReport = New PrintReportsDX
            DXReport.MainTable = MainTable
            DXReport.CreateReportInfo(ReportName, "FormInfo")
        End Try

    End Sub
    ''' <summary>
    ''' Reloads the company data with the wait cursor shown during the call.
    ''' </summary>
    Private Sub btnRefreshData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshData.Click
        Me.Cursor = Cursors.WaitCursor
        CompanySelection1.CurrentCompanyNumberChanged("")
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Same locking and loop structure as the preview handler, but it calls UnadjustT4s for each
    ''' company. It has no CPP prompt and no report, so DXReport is only used for its abort flag and
    ''' is not rebuilt.
    ''' </summary>
    Private Sub btnUndoAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndoAdjust.Click
        CheckLockedCompanies()
        Dim lockTime As DateTime = Now()
        Try
            If CompanySelection1.ctlAllCompanies.CheckedItems.Count = 0 Then
                RemoteClass.ShowMessageBox(EF(1398, "You must select one or more companies to be processed.", "Vous devez sélectionner au moins une entreprise à traiter."), "")
                Return
            End If
            ConfigureControls(True)
            DXReport.ReportAborted = False

            If Not HandleLocking(lockTime) Then Return

            Dim count As Integer = 1
            For Each company As String In Split(CompanySelection1.SelectedCompanyNumbers, ",")
                lblProgress.Text = EF(1400, "Unadjusting company # ", "Annulation des ajustements à l'entreprise # ") & count.ToString
                count += 1
                Application.DoEvents()

                If Not DXReport.ReportAborted Then
                    UnadjustT4s(company, lblProgress2)
                    WriteEvent(EF(1859, "T4 Adjustment", "Ajustement de T4"), "" _
                        , EF(1860, "Slips unadjusted", "Annulation des ajustements") _
                        , company)
                End If
            Next
            lblProgress.Text = EF(1401, "Undo of adjustments complete.", "Annulation des ajustements terminée.")
        Finally
            Company.UnlockCompanies(lockTime, False)

            ConfigureControls(False)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the recent-companies list when the form loses focus, but only if the selection
    ''' changed.
    ''' </summary>
    Private Sub PrintAdjustmentDialog_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If CompanySelection1.SelectionListChanged Then CompanySelection1.SaveMostRecentCompanies()
    End Sub

    ''' <summary>
    ''' Raised by the context menu items built in Load, passing this form.
    ''' </summary>
    Public Event CloseMe(ByVal frm As System.Windows.Forms.Form)
    Public Event CloseAllButThis(ByVal frm As System.Windows.Forms.Form)
    Private Sub PrintAdjustmentDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetContextHelp(Me, HelpProvider1, "")
        SetControlsAppearance(Me)

        ' Context menu with Close and Close-all-but-this items, attached through
        ' TabPageContextMenu.
        Dim menuX As New ContextMenu
        menuX.MenuItems.Add(LanguageConstants.TextClose, AddressOf Me.closemeX)
        menuX.MenuItems.Add(EF("Close all but this", "Fermer tous sauf l'actif"), AddressOf Me.closeAllButThisX)
        Me.TabPageContextMenu = menuX
    End Sub
    Private Sub closemeX(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CloseMe(Me)
    End Sub
    Private Sub closeAllButThisX(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CloseAllButThis(Me)
    End Sub

End Class
