' Applies one bulk change to every slip of the checked return types for each selected company,
' writing SQL updates straight to the slip tables. Checkbox handlers keep the change options
' mutually exclusive, and ConfigureControls recomputes whether Apply is allowed after each edit to
' companies, returns, tax year or province. On Apply, btnApply_Click checks the option against the
' checked return types and asks for confirmation. It then loops company by company and return type
' by return type, dispatching to one Apply_ method per option. The run ends by closing
' connections, reporting completion and writing an event-log entry.
Imports SYRIVO
Imports SYRIVO.BTObjects
Imports DT
Imports Common
Imports Common.Globals
Imports Common.RatesConstants
Imports Common.LanguageConstants
Imports Common.RemoteClass

Public Class GlobalChangeOther
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Raised from the tab context menu with this form so the hosting container can close it; the
    ''' next event likewise asks the host to close every other tab.
    ''' </summary>
    Public Event CloseMe(ByVal frm As Form)
    Public Event CloseAllButThis(ByVal frm As Form)
    ''' <summary>
    ''' With isProcessing True every top-level control is disabled and the method returns before
    ''' recomputing anything. With False, controls are re-enabled and Apply is enabled only when at
    ''' least one company and one return type are chosen and one option is ready. Tax year needs
    ''' four numeric characters; province needs two characters plus T4 among the checked returns;
    ''' the other options need only their checkbox. For example, one company, T4 checked and the
    ''' province option checked with ON enables Apply.
    ''' </summary>
    Private Sub ConfigureControls(Optional ByVal isProcessing As Boolean = False)
        For Each ctl As Control In Me.Controls
            ctl.Enabled = Not isProcessing
        Next
        If isProcessing Then Return

        btnApply.Enabled = CompanySelection1.lstSelectedCompanies.Items.Count > 0 _
            And ctlReturns.CheckedItems.Count > 0 _
            And ((chkChangeTaxYear.Checked And IsNumeric(txtTaxYear.Text) And txtTaxYear.Text.Length = 4) _
                Or (chkChangeProvEmp.Checked And txtProvEmp.Text.Length = 2 And ctlReturns.CheckedItems.Contains("T4")) _
                Or chkInitSlips.Checked _
                Or chkFixT4Insurable.Checked _
                Or chkFixT4Pensionable.Checked _
                Or chkFixR1Pensionable.Checked _
                Or chkChangeSlipType.Checked)

        ' The year box is editable only while its option is checked, and this is set after the
        ' loop has re-enabled every control.
        txtTaxYear.Enabled = chkChangeTaxYear.Checked
    End Sub
    ''' <summary>
    ''' Applies the shared appearance, sets the initial button state, then loads the company list;
    ''' the state is computed while no company is selected, so Apply starts disabled until a
    ''' selection change recomputes it.
    ''' </summary>
    Public Sub Startup()
        Globals2.SetControlsAppearance(Me)
        ConfigureControls()
        CompanySelection1.LoadAllCompanies()
    End Sub
    ''' <summary>
    ''' Reports whether the table definition for returnType has a column named testFieldName,
    ''' comparing case-insensitively. The definition is loaded afresh on each call and only its
    ''' field list is read.
    ''' </summary>
    Private Function FieldInTable(ByVal testFieldName As String, ByVal returnType As String) As Boolean
        testFieldName = testFieldName.ToUpper
        Dim fieldList As ArrayList
        Dim fList As ArrayList
        Dim vList As ArrayList
        Dim FieldOrder As ArrayList

        fieldList = New ArrayList()
        fList = New ArrayList
        vList = New ArrayList
        FieldOrder = New ArrayList
        Tables.LoadTable(returnType, fieldList, fList, vList, FieldOrder)
        For Each fd As CommonSpace.FieldDefinition In fieldList
            If testFieldName = fd.FieldName.ToUpper Then Return True
        Next

        Return False
    End Function
    ''' <summary>
    ''' Builds the SET list that resets a table's columns to their defined defaults, returned as two
    ''' comma-terminated strings so a wide table can be split over two UPDATE statements.
    ''' CompanyNumber, names ending in _ID, SlipNum, TaxYear, Year, ProvEmp and columns flagged
    ''' ConvertKeepValue are left out, so initializing slips keeps them. Either string stays empty
    ''' when no field lands in it.
    ''' </summary>
    Private Function InitSql(ByVal tableName As String) As String()
        Dim defaultValues(1) As String
        defaultValues(0) = ""
        defaultValues(1) = ""
        Dim ArrayCount As Integer = 0
        Dim fieldList As ArrayList
        Dim fList As ArrayList
        Dim vList As ArrayList
        Dim FieldOrder As ArrayList
        fieldList = New ArrayList()
        fList = New ArrayList
        vList = New ArrayList
        FieldOrder = New ArrayList

        Tables.LoadTable(tableName, fieldList, fList, vList, FieldOrder)
        For Each fd As CommonSpace.FieldDefinition In fieldList
            If fd.FieldName.ToUpper <> "COMPANYNUMBER" _
                And Not fd.FieldName.ToUpper.EndsWith("_ID") _
                And fd.FieldName.ToUpper <> "SLIPNUM" _
                And fd.FieldName.ToUpper <> "TAXYEAR" _
                And fd.FieldName.ToUpper <> "YEAR" _
                And fd.FieldName.ToUpper <> "PROVEMP" _
                And Not fd.ConvertKeepValue Then
                ' FieldCount has no initializer, so VB keeps its value from one pass to the next.
                ' Fields 1 to 120 go into the first string; on the 121st the count resets and
                ' ArrayCount moves to the second string, which takes fields 121 to 240. On the
                ' 241st the too-many-fields message is shown.
                Dim FieldCount As Integer
                If FieldCount = 120 Then
                    ArrayCount += 1
                    If ArrayCount > 1 Then
                        ShowMessageBox(String.Format(EF("Unable to update--too many fields in table {0}",
                        "Impossible de mettre à jour : le tableau {0} comporte trop de champs."), tableName), TextError)
                    End If
                    FieldCount = 0
                End If
                FieldCount += 1
                Dim MyQuote As String = ""
                ' Text and time-amount defaults are wrapped in single quotes; dates get #
                ' delimiters, or Null when no default is defined; every other type is written
                ' bare. For example, a text column Notes with default X gives [Notes]='X', and a
                ' numeric column with default 0 gives [Amt]=0, .
                Select Case fd.DataType
                    Case CommonSpace.EFT.WCharDB, CommonSpace.EFT.VarWCharDB, CommonSpace.EFT.TimeAmountDB
                        defaultValues(ArrayCount) = defaultValues(ArrayCount) & "[" & fd.FieldName & "]" & "='" & fd.DefaultValue & "',"
                    Case CommonSpace.EFT.DateDB
                        If fd.DefaultValue <> "" Then
                            defaultValues(ArrayCount) = defaultValues(ArrayCount) & "[" & fd.FieldName & "]" & "=#" & fd.DefaultValue & "#,"
                        Else
                            defaultValues(ArrayCount) = defaultValues(ArrayCount) & "[" & fd.FieldName & "]" & "=Null,"
                        End If
                    Case Else
                        defaultValues(ArrayCount) = defaultValues(ArrayCount) & "[" & fd.FieldName & "]" & "=" & fd.DefaultValue & ","
                End Select

            End If
        Next
        Return defaultValues
    End Function
    ''' <summary>
    ''' Runs the whole bulk change: validation with early exits, a confirmation listing the chosen
    ''' option, then the company-by-return-type loop with controls disabled and a wait cursor. Any
    ''' exception from an Apply_ method ends the run at that point and is shown to the user; the
    ''' Finally block restores the cursor and controls either way.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim myCompanyCount As Integer = CompanySelection1.lstSelectedCompanies.Items.Count
        ' Each option has its own return-type rule, and on failure a message is shown and nothing
        ' is changed. The province option needs T4 as the only checked return, a two-character
        ' code and a target other than QC.
        If chkChangeProvEmp.Checked Then
            If Not ctlReturns.CheckedItems.Contains("T4") Or ctlReturns.CheckedItems.Count > 1 Then
                ShowMessageBox(EF("When changing the province of employment, only T4 may be selected.",
                    "Sélectionner le T4 seulement pour remplacer la province d'emploi."), "")
                Exit Sub
            End If
            If txtProvEmp.Text.Length <> 2 Then
                ShowMessageBox(EF("The province of employment must be entered.",
                "Saisir de nouveau la province d'emploi."), "")
                Exit Sub
            End If
            ' Moving slips into QC is refused here; Apply_ChangeProvEmp also leaves rows with a QC
            ' target untouched.
            If txtProvEmp.Text = "QC" Then
                ShowMessageBox(EF("To change the province of employment to 'QC', you must use Forms > T4 Slips.",
                "Pour modifier la province d'emploi à 'QC', utilisez Formulaires > Feuillet T4."), "")
                Exit Sub
            End If
        End If
        If chkChangeTaxYear.Checked = True Then
            If txtTaxYear.Text.Length <> 4 Or Not IsNumeric(txtTaxYear.Text) Then
                ShowMessageBox(EF("The tax year must be entered.",
                "Saisir l'année d'imposition."), "")
                Exit Sub
            End If
        End If
        ' Both T4 earnings fixes require T4 to be the only checked return, since their updates hit
        ' the T4 table whatever return type the loop is on.
        If chkFixT4Insurable.Checked Or chkFixT4Pensionable.Checked Then
            If Not ctlReturns.CheckedItems.Contains("T4") Or ctlReturns.CheckedItems.Count > 1 Then
                ShowMessageBox(EF("When changing EI insurable earnings or CPP-QPP pensionable earnings, only T4 may be selected.",
                "Le T4 seulement doivent être sélectionné."), "")
                Exit Sub
            End If
        End If
        ' The RL-1 fix requires R1 to be the only checked return; its method updates both the R1
        ' and T4 tables.
        If chkFixR1Pensionable.Checked Then
            If Not ctlReturns.CheckedItems.Contains("R1") Or ctlReturns.CheckedItems.Count > 1 Then
                ShowMessageBox(EF("When changing QPP pensionable earnings, only RL-1 may be selected.",
                "Le relevé 1 seulement doivent être sélectionné."), "")
                Exit Sub
            End If
        End If
        ' The slip-type change is refused when T2200 or TP64 is among the checked returns, and one
        ' of the three statuses must be chosen in the combo.
        If chkChangeSlipType.Checked Then
            If ctlReturns.CheckedItems.Contains("T2200") Then
                ShowMessageBox(EF("The slip type does not apply to T2200 forms.",
                "Le formulaire T2200 ne contient pas le code du feuillet."), "")
                Exit Sub
            End If
            If ctlReturns.CheckedItems.Contains("TP64") Then
                ShowMessageBox(EF("The slip type does not apply to TP64.3 forms.",
                "Le formulaire TP-64.3 ne contient pas le code du feuillet."), "")
                Exit Sub
            End If
            If cboSlipType.SelectedIndex = -1 Then
                ShowMessageBox(EF("Select Original, Amended or Cancelled.",
                "Selectionnez Original, Modifié, ou Annulé."), "")
                Exit Sub
            End If

        End If
        ' Used only for the confirmation text; Apply_ChangeSlipType reads the combo index itself.
        Dim selectedSlipType As String = ""

        If cboSlipType.SelectedItem Is Nothing Then
            selectedSlipType = ""
        Else
            selectedSlipType = cboSlipType.SelectedItem.ToString
        End If

        ' Builds the confirmation from one line per checked option; declining exits with nothing
        ' changed.
        If Not Confirm(EF("Options selected:", "Les options sélectionnées : ") + vbCrLf + vbCrLf _
                               & IIf(chkChangeTaxYear.Checked, EF("Change the tax year to ", "Remplacer l'année d'imposition par ") + txtTaxYear.Text + vbCrLf, "") _
                               & IIf(chkChangeProvEmp.Checked, EF("Change the province of employment on T4s to ", "Remplacer la province d'emploi indiquée sur les T4 par ") + txtProvEmp.Text + vbCrLf, "") _
                               & IIf(chkInitSlips.Checked, EF("Initialize amounts, etc.", "Initialiser les montants, etc.") + vbCrLf, "") _
                               & IIf(chkChangeSlipType.Checked, EF("Change slip type to ", "Remplacer le code du relevé/feuillet par ") + selectedSlipType + vbCrLf, "") _
                               & IIf(chkFixT4Insurable.Checked, EF("Set the T4 insurable earnings to the lesser of Box 14 and the maximum insurable earnings for the year, unless EI exempt or value is overridden.", "Régler les gains d'assurables de l'AE au moins élevé des revenus d'emploi (case 14) et du maximum annuel des gains assurables.") + vbCrLf, "") _
                               & IIf(chkFixT4Pensionable.Checked, EF("Set the T4 CPP-QPP pensionable earnings to the lesser of Box 14 and the maximum pensionable earnings for the year, unless CPP exempt or value is overridden.", "Régler les gains ouvrant droit à pension RPC au moins élevé des revenus d'emploi (case 14) et du maximum annuel.") + vbCrLf, "") _
                               & IIf(chkFixR1Pensionable.Checked, EF("Set RL-1 QPP pensionable earnings to lesser of Box A and maximum pensionable earnings for the year, unless QPP exempt.", "Régler le salaire admissible (case G) au moins élevé de la case A et du maximum annuel du salaire admissible.") + vbCrLf, "") _
                               & vbCrLf _
                               & EF("Do you want to make this change to all the slips of the selected type(s) for the selected companies?",
                                                                               "Souhaitez-vous apporter ces modifications à tous les feuillets du ou des types sélectionnés pour les entreprises sélectionnées?"), EF("Apply?", "Appliquer?")) _
        Then Exit Sub
        Try
            ConfigureControls(True)
            Me.Cursor = Cursors.WaitCursor
            ' The checked return names are copied into a separate list so the inner loop iterates
            ' its own collection.
            Dim clAllReturns As New CheckedListBox
            For Each returnTypeName As String In ctlReturns.CheckedItems
                clAllReturns.Items.Add(returnTypeName)
            Next
            ' For each company the criteria string quotes the company number and doubles any
            ' single quote, so AB'1 becomes CompanyNumber='AB''1'.
            For i As Integer = 0 To myCompanyCount - 1
                Dim myCN As String = CompanySelection1.lstSelectedCompanies.Items(i).CompanyNumber
                Dim myCompanyCriteria As String = " CompanyNumber='" + Replace(myCN, "'", "''") + "'"

                ' The first checked option in this order handles the return type, and Continue For
                ' skips the rest. Because the checkbox handler keeps at most one option checked,
                ' at most one Apply_ method runs per company and return pair. A province change on
                ' a non-T4 return falls through the remaining checks, a case validation already
                ' rules out.
                For Each returnTypeName As String In clAllReturns.Items
                    If chkChangeProvEmp.Checked And returnTypeName = "T4" Then
                        Apply_ChangeProvEmp(i, myCompanyCriteria)
                        Continue For
                    End If
                    If chkChangeTaxYear.Checked Then
                        Apply_ChangeTaxYear(returnTypeName, myCompanyCriteria)
                        Continue For
                    End If
                    If chkInitSlips.Checked Then
                        Apply_InitSlips(returnTypeName, myCompanyCriteria)
                        Continue For
                    End If
                    If chkFixT4Insurable.Checked Then
                        Apply_FixT4Insurable(myCN)
                        Continue For
                    End If
                    If chkFixT4Pensionable.Checked Then
                        Apply_FixT4Pensionable(myCN)
                        Continue For
                    End If
                    If chkFixR1Pensionable.Checked Then
                        Apply_FixR1Pensionable(myCN)
                        Continue For
                    End If
                    If chkChangeSlipType.Checked Then
                        Apply_ChangeSlipType(returnTypeName, myCompanyCriteria)
                    End If
                Next
            Next
            ' Connections are closed once, after all companies, before the completion message.
            DT.DataAccessInterface.CloseAllConnections(False)
            ShowStatusMessage("")
            ShowMessageBox(EF("Update complete.",
                "Mise à jour terminée."), "")
            ' The log entry names the single checked return type or says multiple, lists every
            ' checked type in LogMessage, and uses the company count to pick the singular or
            ' plural noun.
            Dim myCheckedReturnCount As Integer = ctlReturns.CheckedItems.Count
            Dim LogMessage As String = EF("Returns updated: ", "Déclarations à été mise à jour : ")
            For Each returnType As String In ctlReturns.CheckedItems
                LogMessage = LogMessage & returnType & " "
            Next
            WriteEvent(EF("Tools > Global Changes", "Outils > Modifications globales"), "",
                String.Format(EF("Slip information modified for {0} returns for {1} {2}", "Information sur les feuillets modifiées pour {1} {2}"),
                                    IIf(myCheckedReturnCount = 1,
                        ctlReturns.CheckedItems(0).ToString, EF("multiple types of", "plusiers types de")),
                    myCompanyCount.ToString, IIf(myCompanyCount = 1, EF("company", "entreprise"), EF("companies", "entreprises"))) _
                , "", "", LogMessage)
        Catch ex As Exception
            ShowErrorMessage(ex, "")
        Finally
            Me.Cursor = Cursors.Default
            ConfigureControls(False)
        End Try
    End Sub

    ''' <summary>
    ''' Caps T4 EI insurable earnings for one company at RatesConstants.EIEarnMax. Each eligible row
    ''' gets the lesser of Income and the maximum: with a maximum of 60000, Income 75000 yields
    ''' 60000 and Income 40000 stays 40000. Rows flagged EIExempt, or whose Overrides still mention
    ''' EIEARN, are skipped. When the unoverride box is checked, the EIEARN override is first
    ''' stripped from each row so those rows are capped too.
    ''' </summary>
    Private Sub Apply_FixT4Insurable(ByVal MyCompanyNumber As String)

        Dim myCompanyCriteria As String = "CompanyNumber='" + Replace(MyCompanyNumber, "'", "''") + "'"

        Dim cmdStr As String
        ' Override removal reads rows through DTMainP and writes each changed row back by T4_ID
        ' plus company, then closes connections before the cap update runs on DTMain.
        If chkUnoverrideT4Insurable.Checked = True Then
            Dim myds As New DataSet
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DT.DataAccessInterface.DTMainP.CreateDataSet(myds, "t4", "Select * from T4 where " + myCompanyCriteria, ConnectionAction.KeepSilent)
            Dim r As Short
            Dim OverridesStr As String
            Dim tmpI As String
            For r = 0 To myds.Tables(0).Rows.Count - 1
                OverridesStr = myds.Tables(0).Rows(r).Item("Overrides").ToString
                If OverridesStr.ToUpper.Contains("_EIEARN") Then
                    ' Overrides holds comma-separated tokens. Tokens equal to _EIEARN and empty
                    ' pieces are dropped, and the rest is rebuilt with leading and trailing
                    ' commas. For example, ",_EIEARN,_X," splits into "", "_EIEARN", "_X" and "",
                    ' leaving ",_X"; that is wrapped to ",,_X," and the doubled comma collapses to
                    ' ",_X,". If nothing remains, an empty string is written.
                    Dim OverrideArray As String() = OverridesStr.Split(CType(",", Char))
                    OverridesStr = ""
                    For Each tmpI In OverrideArray
                        If tmpI <> "_EIEARN" And tmpI <> "" Then
                            OverridesStr &= "," & tmpI
                        End If
                    Next
                    If OverridesStr <> "" Then
                        OverridesStr = "," & OverridesStr & ","
                        OverridesStr = OverridesStr.Replace(",,", ",")
                    End If
                    Dim str As String = "UPDATE T4 SET [Overrides]='" & Replace(OverridesStr, "'", "''") & "' WHERE T4_ID =" & myds.Tables(0).Rows(r).Item("T4_ID") & " AND " & myCompanyCriteria
                    DT.DataAccessInterface.DTMainP.ExecuteSQL(str, False)
                End If
            Next
            DT.DataAccessInterface.CloseAllConnections(False)
        End If
        ' The maximum is inlined into the SQL text, so the cap is whatever RatesConstants holds
        ' when this runs; Income equal to the maximum takes the maximum branch, with the same
        ' result.
        cmdStr = "UPDATE T4 SET [EIEarn]=" &
            "iif(Income < " & RatesConstants.EIEarnMax & ", Income, " & RatesConstants.EIEarnMax & ") " &
            "WHERE NOT EIExempt AND Instr(Overrides,'EIEARN')=0 AND " & myCompanyCriteria
        DT.DataAccessInterface.DTMain.ExecuteUpdate(cmdStr)
        ' Called after the update for the same company whose rows were just changed.
        T4Slip.UnadjustAllSlipsForCompany(MyCompanyNumber)
    End Sub
    ''' <summary>
    ''' Same flow as Apply_FixT4Insurable but for CPPEarn. It strips _CPPEARN overrides when the
    ''' unoverride box is checked, then sets CPPEarn to the lesser of Income and
    ''' RatesConstants.CPPEarnMax for rows not CPPExempt and not still overridden.
    ''' </summary>
    Private Sub Apply_FixT4Pensionable(ByVal MyCompanyNumber As String)

        Dim myCompanyCriteria As String = "CompanyNumber='" + Replace(MyCompanyNumber, "'", "''") + "'"

        Dim cmdStr As String
        If chkUnoverrideT4Pensionable.Checked = True Then
            Dim myds As New DataSet
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DT.DataAccessInterface.DTMainP.CreateDataSet(myds, "t4", "Select * from T4 where " + myCompanyCriteria, ConnectionAction.KeepSilent)
            Dim r As Short
            Dim OverridesStr As String
            Dim tmpI As String
            For r = 0 To myds.Tables(0).Rows.Count - 1
                OverridesStr = myds.Tables(0).Rows(r).Item("Overrides").ToString
                If OverridesStr.ToUpper.Contains("_CPPEARN") Then
                    ' Token handling matches the EI version: exact _CPPEARN tokens and blanks are
                    ' dropped, then the rest is rewrapped with commas and doubled commas are
                    ' collapsed.
                    Dim OverrideArray As String() = OverridesStr.Split(CType(",", Char))
                    OverridesStr = ""
                    For Each tmpI In OverrideArray
                        If tmpI <> "_CPPEARN" And tmpI <> "" Then
                            OverridesStr &= "," & tmpI
                        End If
                    Next
                    If OverridesStr <> "" Then
                        OverridesStr = "," & OverridesStr & ","
                        OverridesStr = OverridesStr.Replace(",,", ",")
                    End If
                    Dim str As String = "UPDATE T4 SET [Overrides]='" & Replace(OverridesStr, "'", "''") & "' WHERE T4_ID =" & myds.Tables(0).Rows(r).Item("T4_ID") & " AND " & myCompanyCriteria
                    DT.DataAccessInterface.DTMainP.ExecuteSQL(str, False)
                End If
            Next
            DT.DataAccessInterface.CloseAllConnections(False)
        End If
        cmdStr = "UPDATE T4 SET [CPPEarn]=" &
            "iif(Income < " & RatesConstants.CPPEarnMax & ", Income, " & RatesConstants.CPPEarnMax & ") " &
            "WHERE NOT CPPExempt AND Instr(Overrides,'CPPEARN')=0 AND " & myCompanyCriteria
        DT.DataAccessInterface.DTMain.ExecuteUpdate(cmdStr)
        T4Slip.UnadjustAllSlipsForCompany(MyCompanyNumber)
    End Sub

    ''' <summary>
    ''' Sets QPPEarn to the lesser of IncomeR1 and RatesConstants.CPPEarnMax for the company's
    ''' non-exempt rows, first in R1 and then in T4, using the same column names in both tables.
    ''' Unlike the T4 fixes, no override column is consulted, so every non-exempt row is
    ''' recalculated.
    ''' </summary>
    Private Sub Apply_FixR1Pensionable(ByVal MyCompanyNumber As String)

        Dim myCompanyCriteria As String = "CompanyNumber='" + Replace(MyCompanyNumber, "'", "''") + "'"

        Dim cmdStr As String = "UPDATE R1 SET [QPPEarn]=" &
            "iif(IncomeR1 < " & RatesConstants.CPPEarnMax & ", IncomeR1, " & RatesConstants.CPPEarnMax & ") " &
            "WHERE NOT CPPExempt AND " & myCompanyCriteria
        DT.DataAccessInterface.DTMain.ExecuteUpdate(cmdStr)
        cmdStr = "UPDATE T4 SET [QPPEarn]=" &
            "iif(IncomeR1 < " & RatesConstants.CPPEarnMax & ", IncomeR1, " & RatesConstants.CPPEarnMax & ") " &
            "WHERE NOT CPPExempt AND " & myCompanyCriteria
        DT.DataAccessInterface.DTMain.ExecuteUpdate(cmdStr)
        T4Slip.UnadjustAllSlipsForCompany(MyCompanyNumber)
    End Sub
    ''' <summary>
    ''' Resets every non-key column of RtnType to its default for the company, flags the RtnType
    ''' plus SUM table for retotalling and repopulates print fields. InitSql is evaluated once per
    ''' chunk, so the table definition is loaded twice.
    ''' </summary>
    Private Sub Apply_InitSlips(ByVal RtnType As String, ByVal CompanyCriteria As String)
        Dim commandStrings(1) As String
        commandStrings(0) = ""
        commandStrings(1) = ""
        Dim myTableName As String = RtnType & "SUM"
        commandStrings(0) = "Update " & RtnType & " Set "
        commandStrings(1) = "Update " & RtnType & " Set "

        commandStrings(0) = commandStrings(0) & InitSql(RtnType)(0)
        commandStrings(1) = commandStrings(1) & InitSql(RtnType)(1)

        ' A chunk that received no fields is still just Update X Set, with no trailing comma, and
        ' is skipped. Otherwise its final comma is cut before the WHERE is appended, so Update T4
        ' Set [A]=0, becomes Update T4 Set [A]=0 Where followed by the company criteria.
        If commandStrings(0).EndsWith(",") Then
            commandStrings(0) = commandStrings(0).Remove(commandStrings(0).Length - 1, 1)
            commandStrings(0) = commandStrings(0) & " Where " & CompanyCriteria
            DT.DataAccessInterface.DTMain.ExecuteUpdate(commandStrings(0))
        End If
        If commandStrings(1).EndsWith(",") Then
            commandStrings(1) = commandStrings(1).Remove(commandStrings(1).Length - 1, 1)
            commandStrings(1) = commandStrings(1) & " Where " & CompanyCriteria
            DT.DataAccessInterface.DTMain.ExecuteUpdate(commandStrings(1))
        End If

        ' NeedTotals is set even when neither chunk produced an update.
        DT.DataAccessInterface.DTMain.ExecuteSQL("update " & myTableName & " set NeedTotals = True where " + CompanyCriteria, False)
        PopulatePrintFields(RtnType, CompanyCriteria, True, True, True, True)
    End Sub
    ''' <summary>
    ''' Rewrites ProvEmp on each T4 row of the company at index i through a T4Slip object, saving
    ''' each row with UpdateRow_NoCommit rather than raw SQL. Rows outside QC are simply moved. Rows
    ''' leaving QC lose their linked RL-1 slip, and rows with a QC target are left alone.
    ''' </summary>
    Private Sub Apply_ChangeProvEmp(ByVal i As Integer, ByVal CompanyCriteria As String)

        Dim NeedRL1Delete As Boolean = False

        ' The reader streams the company's T4 rows, and the T4Slip, set to the same company and
        ' moved to its first row, is loaded with each row's values before any change.
        Dim dr As IDataReader = DT.DataAccessInterface.DTMain.GetDR("Select * from T4 where " & CompanyCriteria)
        Dim t4 As New T4Slip(True)
        t4.CompanyNumber = CompanySelection1.lstSelectedCompanies.Items(i).CompanyNumber
        t4.RefreshMasterDataSet(False)
        t4.MoveFirst(False)
        Do While Not (dr.Read = False)
            t4.LoadFromDataReader2_(dr, t4.OrigValues)
            Debug.Print(t4._LastName)
            ' Four cases by current and target province; only the first and third change the row.
            If t4._ProvEmp <> "QC" And txtProvEmp.Text <> "QC" Then
                t4._ProvEmp = txtProvEmp.Text
                t4.UpdateRow_NoCommit()
            ElseIf t4._ProvEmp = "QC" And txtProvEmp.Text = "QC" Then
                'do nothing
            ElseIf t4._ProvEmp = "QC" And txtProvEmp.Text <> "QC" Then
                ' A slip leaving QC has its linked R1 row deleted by SlipGuid and both summary
                ' tables flagged for retotalling. The guid is cleared before the row is saved, so
                ' the T4 no longer points at the deleted slip.
                If t4._R1SlipGuid <> "" Then
                    NeedRL1Delete = True
                    Dim MyDeleteString As String = "delete from R1 where SlipGuid = '" + Replace(t4._R1SlipGuid, "'", "''") + "'"
                    t4.DTCrudx.ExecuteSQL(MyDeleteString, False)
                End If
                Dim UpdateSumString As String = "update t4sum set NeedTotals = True where " + CompanyCriteria
                t4.DTCrudx.ExecuteSQL(UpdateSumString, False)
                UpdateSumString = "update r1sum set NeedTotals = True where " + CompanyCriteria
                t4.DTCrudx.ExecuteSQL(UpdateSumString, False)

                t4._ProvEmp = txtProvEmp.Text
                t4._R1SlipGuid = ""
                t4.UpdateRow_NoCommit()
                t4.GetAssociatedDeClass("R1")

            ElseIf t4._ProvEmp <> "QC" And txtProvEmp.Text = "QC" Then
                'do nothing quebec can be used as a place to enter quebec employees
            End If
        Loop
        dr.Close()
        ' When any R1 row was deleted, the first open data-entry screen whose slip class uses
        ' table R1 is closed: by its own form if it is displayed, otherwise through the other
        ' CloseAllForms mode.
        If NeedRL1Delete Then
            Dim myDeRL1 As R1Slip = Nothing
            For Each DE As DataEntryDriver.DataEntryScreenInformation In My.Forms.MDIParent.DataEntryScreens.DECollection
                If DE.TaxSlipClass.tablename = "R1" Then
                    myDeRL1 = DE.TaxSlipClass
                    Exit For
                End If
            Next
            'close the class of R1Slip that is displayed because the table was edited without the DE screen
            If Not myDeRL1 Is Nothing Then
                If myDeRL1.ToBeDisplayed = True Then
                    Dim frm As Form = DirectCast(myDeRL1.VBForm, Form)
                    My.Forms.MDIParent.CloseAllForms("1", frm)

                Else
                    My.Forms.MDIParent.CloseAllForms("H", Nothing)

                End If
            End If

        End If
        ' The only shown caller invokes this with the option checked, so T4 print fields are
        ' repopulated for the company on every such run.
        If chkChangeProvEmp.Checked Then
            PopulatePrintFields("T4", CompanyCriteria, True, True, True, True)
        End If
    End Sub
    ''' <summary>
    ''' Maps the combo index to a status code (0 to O, 1 to A, any other index to C) and applies it
    ''' to every row of RtnType for the company. The result of GetSlipStatusWhereClause is placed
    ''' straight after Set, so it has to be an assignment list.
    ''' </summary>
    Private Sub Apply_ChangeSlipType(ByVal RtnType As String, ByVal CompanyCriteria As String)
        Dim ss As String = IIf(cboSlipType.SelectedIndex = 0, "O", IIf(cboSlipType.SelectedIndex = 1, "A", "C"))
        Dim slipStatusWhereClause As String = GetSlipStatusWhereClause(RtnType, ss)
        Dim cmdStr As String = "Update " & RtnType & " Set " & slipStatusWhereClause
        cmdStr = cmdStr & " Where " & CompanyCriteria
        ' A failed update stops the run and is passed to the caller, which reports the error.
        ' A developer also sees the table name.
        Try
            DT.DataAccessInterface.DTMain.ExecuteUpdate(cmdStr)
        Catch ex As Exception
            If IsDeveloper() Then
                MsgBox("SQL Update failed for table " & RtnType)
            End If
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Writes the typed year into TaxYear, or into Year when the table has no TaxYear, for every
    ''' row of the company. A table with neither column is left untouched, and so is its summary
    ''' table. The year goes into the SQL unquoted, so it relies on the digit-only key filter and
    ''' the four-digit check in btnApply_Click.
    ''' </summary>
    Private Sub Apply_ChangeTaxYear(ByVal RtnType As String, ByVal CompanyCriteria As String)

        Dim cmdStr As String = "Update " & RtnType & " Set "

        If FieldInTable("TaxYear", RtnType) Then
            cmdStr = cmdStr & "[TaxYear]=" & txtTaxYear.Text
        ElseIf FieldInTable("Year", RtnType) Then
            cmdStr = cmdStr & "[Year]=" & txtTaxYear.Text
        Else
            Exit Sub
        End If

        cmdStr = cmdStr & " Where " & CompanyCriteria
        DT.DataAccessInterface.DTMain.ExecuteUpdate(cmdStr)

        ' The summary table's year column is chosen by table name. R1, T4, R3 and T5 have their
        ' own column; T5018, T5013 and R15 leave the name empty and are skipped; every other type
        ' uses YEAR. For T4 this gives Update [T4SUM] set [T4YEAR]= followed by the typed year.
        Dim myTableName As String = RtnType & "SUM"

        Dim myYearName As String = ""
        ' Failures in the summary update are caught and dropped, so the run continues with the
        ' slip rows already changed; the slip update above sits outside this Try and does
        ' propagate.
        Try
            Select Case myTableName.ToUpper
                Case "R1SUM"
                    myYearName = "R1YEAR"
                Case "T4SUM"
                    myYearName = "T4YEAR"
                Case "R3SUM"
                    myYearName = "R3YEAR"
                Case "T5SUM"
                    myYearName = "T5YEAR"
                Case "T5018SUM"
                Case "T5013SUM"
                Case "R15SUM"
                Case Else
                    myYearName = "YEAR"
            End Select

            If myYearName <> "" Then
                Dim SumTableUpdateCommand As String
                SumTableUpdateCommand = "Update [" & myTableName & "] set [" & myYearName & "]=" & txtTaxYear.Text & " Where " & CompanyCriteria
                DT.DataAccessInterface.DTMain.ExecuteSQL(SumTableUpdateCommand, False)
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checking items from code raises no MouseUp or KeyUp, so the Apply state is recomputed
    ''' explicitly here and in the select-all handler below.
    ''' </summary>
    Private Sub btnClearAllReturns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAllReturns.Click
        For i As Integer = 0 To ctlReturns.Items.Count - 1
            ctlReturns.SetItemChecked(i, False)
        Next
        ConfigureControls()
    End Sub

    Private Sub btnSelectAllReturns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAllReturns.Click
        For i As Integer = 0 To ctlReturns.Items.Count - 1
            ctlReturns.SetItemChecked(i, True)
        Next
        ConfigureControls()
    End Sub

    ''' <summary>
    ''' Shared handler that keeps the options mutually exclusive: checking one unchecks the other
    ''' six. Each of those unchecks raises this handler again, which then only refreshes. The two T4
    ''' fix options also enable their unoverride box when checked, and clear and disable it when
    ''' unchecked.
    ''' </summary>
    Private Sub chkChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkChangeTaxYear.CheckedChanged, chkInitSlips.CheckedChanged, chkChangeProvEmp.CheckedChanged,
                chkFixR1Pensionable.CheckedChanged, chkFixT4Pensionable.CheckedChanged, chkFixT4Insurable.CheckedChanged,
                chkChangeSlipType.CheckedChanged
        Dim myChk As CheckBox = DirectCast(sender, CheckBox)
        If myChk Is chkInitSlips Then
            If myChk.Checked Then
                chkChangeTaxYear.Checked = False
                chkChangeProvEmp.Checked = False
                chkFixT4Insurable.Checked = False
                chkFixT4Pensionable.Checked = False
                chkFixR1Pensionable.Checked = False
                chkChangeSlipType.Checked = False
            End If
        End If
        If myChk Is chkChangeTaxYear Then
            If myChk.Checked Then
                chkInitSlips.Checked = False
                chkChangeProvEmp.Checked = False
                chkFixT4Insurable.Checked = False
                chkFixT4Pensionable.Checked = False
                chkFixR1Pensionable.Checked = False
                chkChangeSlipType.Checked = False
            End If
        End If
        If myChk Is chkChangeProvEmp Then
            If myChk.Checked Then
                chkInitSlips.Checked = False
                chkChangeTaxYear.Checked = False
                chkFixT4Insurable.Checked = False
                chkFixT4Pensionable.Checked = False
                chkFixR1Pensionable.Checked = False
                chkChangeSlipType.Checked = False
            End If
        End If
        If myChk Is chkFixT4Insurable Then
            If myChk.Checked Then
                chkInitSlips.Checked = False
                chkChangeTaxYear.Checked = False
                chkChangeProvEmp.Checked = False
                chkFixT4Pensionable.Checked = False
                chkFixR1Pensionable.Checked = False
                chkChangeSlipType.Checked = False
                chkUnoverrideT4Insurable.Enabled = True
            Else
                chkUnoverrideT4Insurable.Checked = False
                chkUnoverrideT4Insurable.Enabled = False
            End If

        End If
        If myChk Is chkFixT4Pensionable Then
            If myChk.Checked Then
                chkInitSlips.Checked = False
                chkChangeTaxYear.Checked = False
                chkChangeProvEmp.Checked = False
                chkFixT4Insurable.Checked = False
                chkFixR1Pensionable.Checked = False
                chkUnoverrideT4Pensionable.Enabled = True
                chkChangeSlipType.Checked = False
            Else
                chkUnoverrideT4Pensionable.Checked = False
                chkUnoverrideT4Pensionable.Enabled = False
            End If
        End If

        If myChk Is chkFixR1Pensionable Then
            If myChk.Checked Then
                chkInitSlips.Checked = False
                chkChangeTaxYear.Checked = False
                chkChangeProvEmp.Checked = False
                chkFixT4Insurable.Checked = False
                chkFixT4Pensionable.Checked = False
                chkChangeSlipType.Checked = False
            End If
        End If
        If myChk Is chkChangeSlipType Then
            If myChk.Checked Then
                chkInitSlips.Checked = False
                chkChangeTaxYear.Checked = False
                chkChangeProvEmp.Checked = False
                chkFixT4Insurable.Checked = False
                chkFixT4Pensionable.Checked = False
                chkFixR1Pensionable.Checked = False
            End If
        End If
        ConfigureControls()
    End Sub
    ''' <summary>
    ''' CheckedItems already reflects the user's toggle by the time the key or mouse is released, so
    ''' Apply state is refreshed on these events.
    ''' </summary>
    Private Sub ctlReturns_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctlReturns.KeyUp
        ConfigureControls()
    End Sub
    Private Sub ctlReturns_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlReturns.MouseUp
        ConfigureControls()
    End Sub

    ''' <summary>
    ''' Sets help and installs the tab context menu whose items raise CloseMe and CloseAllButThis.
    ''' It also limits the year box to digits, fills the return list from ReturnTypes and defaults
    ''' the year to ThisYear.
    ''' </summary>
    Private Sub GlobalChange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetContextHelp(Me, HelpProvider1, "")
        Dim tpcm As New ContextMenu
        tpcm.MenuItems.Add(TextClose, AddressOf CloseMeX)
        tpcm.MenuItems.Add(EF("Close all but this", "Fermer tous sauf l'actif"), AddressOf CloseAllButThisX)
        Me.TabPageContextMenu = tpcm

        AddHandler txtTaxYear.KeyPress, AddressOf YearKeys

        ctlReturns.Items.Clear()
        For Each rt As String In ReturnTypes
            ctlReturns.Items.Add(rt)
        Next
        txtTaxYear.Text = ThisYear
        CompanySelection1.ShowHideFilingStatusButton(False)
    End Sub

    ''' <summary>
    ''' Only a two-character entry is normalised: it is uppercased and kept if it is a listed
    ''' province or territory code, otherwise cleared. The list is wrapped in commas so only whole
    ''' codes match: on becomes ON and passes as ,ON, while SN is cleared. Entries of other lengths
    ''' stay as typed, and Apply stays disabled.
    ''' </summary>
    Private Sub txtProvEmp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProvEmp.LostFocus
        If txtProvEmp.Text.Length = 2 Then
            txtProvEmp.Text = txtProvEmp.Text.ToUpper.Trim
            If Not ",BC,AB,SK,MB,ON,QC,NB,PE,NS,NL,NT,NU,YT,".Contains("," & txtProvEmp.Text & ",") Then
                txtProvEmp.Text = ""
            End If
        End If
        ConfigureControls()
    End Sub

    Private Sub txtTaxYear_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTaxYear.TextChanged
        ConfigureControls()
    End Sub

    ''' <summary>
    ''' Digits and Backspace pass through, and any other typed key has its character replaced so it
    ''' does not reach the box; btnApply_Click still checks IsNumeric and the length.
    ''' </summary>
    Private Sub YearKeys(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case e.KeyChar
            Case ControlChars.Back, "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"

            Case Else
                e.KeyChar = ""
        End Select
    End Sub

    ''' <summary>
    ''' Raised by the company selector whenever its selection list changes, so the Apply state
    ''' follows the company count.
    ''' </summary>
    Private Sub SelectedCompaniesChangedEventHandler() Handles CompanySelection1.SelectedCompaniesChanged
        ConfigureControls()
    End Sub

    Private Sub CloseMeX(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CloseMe(Me)
    End Sub
    Private Sub CloseAllButThisX(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CloseAllButThis(Me)
    End Sub
End Class
