' A modal dialog that builds a single-condition filter clause on one field of a record type.
' Startup fills the condition lists, loads the field definitions and the field list, restores the
' last saved choices from the user INI file, then shows the form. Each change of field, condition
' or value runs ConfigureControls, which enables Set Filter only when the choices are complete and
' CalculateSqlClause gives a usable clause, and shows that clause in txtSQL. Set Filter and Clear
' Filter both save the choices under the "<ReturnType> Slip Filter" section. The caller tells the
' outcomes apart by DialogResult: OK, Abort or Cancel.
Imports System.Reflection
Imports SYRIVO
Imports Common
Imports Common.CommonSpace
Imports DT
Imports Nini.Ini

Public Class EditListFilterModify

#Region "Declarations"
    Private ReturnType As String = "" ' this is used as the initial file key for DB tables, IE comes from IniEdit file
    ''' <summary>
    ''' Holds the selected field's DataType converted to a string. It starts as "0" until a field is
    ''' chosen, and both ConfigureControls and CalculateSqlClause branch on it.
    ''' </summary>
    Private DataTypeOfSelectedField As String = CStr(0)
    ''' <summary>
    ''' Filled by LoadTable in Startup and searched by GetFieldDef. It must be loaded before any
    ''' field is selected, because selecting a field looks up its data type here.
    ''' </summary>
    Private FieldDefs As New ArrayList

    ''' <summary>
    ''' This text is also a marker: ConfigureControls compares txtSQL with it to disable Set Filter.
    ''' </summary>
    Private Const UnableToDetermineEn As String = "Unable to determine SQL clause"
    Private Const UnableToDetermineFr As String = "Inconnue"
    ''' <summary>
    ''' GetUserSettings looks this text up when no setting was saved. FindStringExact gives -1 if
    ''' the combo has no such item, leaving nothing selected.
    ''' </summary>
    Private Const SelectTextEn As String = "<Select>"
    Private Const SelectTextFr As String = "<Sélectionner>"

    ''' <summary>
    ''' Each list holds the condition texts in the current UI language.
    ''' cboField_SelectedIndexChanged copies one of them into cboCondition according to the field's
    ''' data type.
    ''' </summary>
    Private ConditionListText As New ArrayList
    Private ConditionListYesNo As New ArrayList
    Private ConditionListDate As New ArrayList
    Private ConditionListNumeric As New ArrayList

    ''' <summary>
    ''' Each text is both what the user sees and the key that CalculateSqlClause and
    ''' ConfigureControls match. Editing a text changes both.
    ''' </summary>
    Private Const ContainsEn As String = "contains"
    Private Const ContainsFr As String = "contient"
    Private Const IsExactlyEn As String = "is exactly"
    Private Const IsExactlyFr As String = "est (exactement)"
    Private Const DoesntContainEn As String = "doesn't contain"
    Private Const DoesntContainFr As String = "ne contient pas"
    Private Const IsEmptyEn As String = "is empty"
    Private Const IsEmptyFr As String = "est vide"
    Private Const IsNotEmptyEn As String = "is not empty"
    Private Const IsNotEmptyFr As String = "ne pas vide"
    Private Const AnytimeEn As String = "Anytime"
    Private Const AnytimeFr As String = "Indifférent"
    Private Const OnEn As String = "on"
    Private Const OnFr As String = "sur"
    Private Const OnOrAfterEn As String = "on or after"
    Private Const OnOrAfterFr As String = "le ou après le"
    Private Const OnOrBeforeEn As String = "on or before"
    Private Const OnOrBeforeFr As String = "le ou avant le"
    Private Const EqualsEn As String = "equals"
    Private Const EqualsFr As String = "est égal à"
    Private Const IsNotEqualToEn As String = "is not equal to"
    Private Const IsNotEqualToFr As String = "est différent de"
    Private Const IsAtMostEn As String = "is at most"
    Private Const IsAtMostFr As String = "est inférieur ou égal à"
    Private Const IsAtLeastEn As String = "is at least"
    Private Const IsAtLeastFr As String = "est supérieur ou égal à"
    Private Const IsMoreThanEn As String = "is more than"
    Private Const IsMoreThanFr As String = "est supérieur à"
    Private Const IsLessThanEn As String = "is less than"
    Private Const IsLessThanFr As String = "est inférieur à"
    Private Const EqualsYesEn As String = "equals Yes"
    Private Const EqualsYesFr As String = "est égal à Oui"
    Private Const EqualsNoEn As String = "equals No"
    Private Const EqualsNoFr As String = "est égal à Non"

    ''' <summary>
    ''' The item type of cboField. ToString supplies the displayed text, which is also what
    ''' cboField.Text saves and what FindStringExact restores.
    ''' </summary>
    Private Structure FieldItem
        Public FieldName As String
        Public HeaderText As String
        Public HeaderText_F As String

        Public Sub New(ByVal _FieldName As String, ByVal _HeaderText As String, ByVal _HeaderText_F As String)
            FieldName = _FieldName
            HeaderText = _HeaderText
            HeaderText_F = _HeaderText_F
        End Sub

        Public Overrides Function ToString() As String
            ' Only the English header is tested, so a blank English header shows FieldName in both
            ' languages.
            If Trim(HeaderText) = "" Then
                Return FieldName
            Else
                ' UILanguage "E" picks the English header; any other value picks the French one.
                Return CStr(IIf(UILanguage = "E", HeaderText, HeaderText_F))
            End If
        End Function
    End Structure

#End Region

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub btnClearFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearFilter.Click
        ' Each reset raises its control's change event, so ConfigureControls runs and blanks
        ' txtSQL before the settings are saved. The next Startup then restores an empty filter.
        cboField.SelectedIndex = -1
        cboCondition.SelectedIndex = -1
        txtValue.Text = ""

        SaveUserSettings()

        ' Abort tells the caller that the filter was cleared, as distinct from Cancel.
        DialogResult = Windows.Forms.DialogResult.Abort
        Close()
    End Sub

    Private Sub btnSetFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetFilter.Click
        ' Records the usage together with the clause being applied.
        UsageInformation.CollectUsageInfo(MethodInfo.GetCurrentMethod, txtSQL.Text)

        SaveUserSettings()
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

#Region "Private Functions"
    ''' <summary>
    ''' Builds the clause from the selected field, condition and value. It returns the "unable to
    ''' determine" text when no branch matches or when the value cannot be parsed. It is called only
    ''' while both combos have a selection.
    ''' </summary>
    Private Function CalculateSqlClause() As String
        Dim FieldName As String
        Dim Condition As String
        Dim SqlClause As String = EF(UnableToDetermineEn, UnableToDetermineFr)
        Dim FormattedDateForSqlClause As String
        Dim ParsedDate As Date

        Dim ThisFieldItem As FieldItem = CType(cboField.SelectedItem, FieldItem)
        FieldName = ThisFieldItem.FieldName
        Condition = CStr(cboCondition.SelectedItem)
        ' Doubles each quote so the value stays inside a SQL string literal: O'Neil becomes
        ' O''Neil. Date and number parsing also use this adjusted text.
        Dim AdjustedString As String = txtValue.Text.Replace("'", "''")

        Select Case DataTypeOfSelectedField
            Case EFT.dtString, EFT.dtLongString
                If Condition = ContainsEn Or Condition = ContainsFr Then
                    ' Instr returns the 1-based position of the match, or 0 when there is none.
                    ' For example, contains "ab" on Name gives "Instr(Name, 'ab') > 0".
                    SqlClause = "Instr(" & FieldName & ", '" & AdjustedString & "') > 0"
                ElseIf Condition = DoesntContainEn Or Condition = DoesntContainFr Then
                    SqlClause = "Instr(" & FieldName & ", '" & AdjustedString & "') = 0"
                ElseIf Condition = IsExactlyEn Or Condition = IsExactlyFr Then
                    SqlClause = FieldName & " = '" & AdjustedString & "'"
                ElseIf Condition = IsEmptyEn Or Condition = IsEmptyFr Then
                    ' Empty means equal to the zero-length string; the value box is disabled for
                    ' this condition.
                    SqlClause = FieldName & " = ''"
                ElseIf Condition = IsNotEmptyEn Or Condition = IsNotEmptyFr Then
                    SqlClause = FieldName & " <> ''"
                End If
            Case EFT.dtBoolean
                If Condition = EqualsYesEn Or Condition = EqualsYesFr Then
                    SqlClause = FieldName & " = TRUE"
                ElseIf Condition = EqualsNoEn Or Condition = EqualsNoFr Then
                    SqlClause = FieldName & " = FALSE"
                End If
            Case EFT.dtDate
                If Condition = AnytimeEn Or Condition = AnytimeFr Then
                    ' Anytime matches every row whose date is not 1/1/1900, written as
                    ' #01/01/1900#. The same value is excluded in the on-or-before case.
                    SqlClause = FieldName & " <> #" & #1/1/1900#.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "#"
                ElseIf Date.TryParse(AdjustedString, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, ParsedDate) OrElse Date.TryParse(AdjustedString, ParsedDate) Then
                    ' Read month first, as the date boxes show it, else in the regional order;
                    ' written month first between # marks, whatever form the user typed. A value
                    ' that is not a date leaves the clause undetermined.
                    FormattedDateForSqlClause = "#" & String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:MM/dd/yyyy}", ParsedDate) & "#"

                    ' The three date conditions differ only in the operator placed before the
                    ' #MM/dd/yyyy# literal.
                    If Condition = OnEn Or Condition = OnFr Then
                        SqlClause = FieldName & " = " & FormattedDateForSqlClause
                    ElseIf Condition = OnOrAfterEn Or Condition = OnOrAfterFr Then
                        SqlClause = FieldName & " >= " & FormattedDateForSqlClause
                    ElseIf Condition = OnOrBeforeEn Or Condition = OnOrBeforeFr Then
                        'The report source may complain if the date column contains some rows with nil dates, so don't let nil values in.
                        SqlClause = FieldName & " <= " & FormattedDateForSqlClause & " AND " & FieldName & " <> #" & #1/1/1900#.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "#"
                    End If
                End If
            ' All numeric types share the operator list. A leading or embedded $ is removed before
            ' each type's own normalization.
            Case EFT.dtCurrency, EFT.dtNumeric, EFT.dtInteger, EFT.dtAutoincrement
                AdjustedString = AdjustedString.Replace("$", "")
                Select Case DataTypeOfSelectedField
                    Case EFT.dtCurrency
                        AdjustedString = UnFormatMaster(AdjustedString, BoxType.Dollar, "DE")
                    Case EFT.dtNumeric
                        If IsNumeric(AdjustedString) Then
                            ' Round-trips a plain number through Double in the current culture;
                            ' non-numeric text is left unchanged and fails the check below.
                            AdjustedString = CStr(CDbl(AdjustedString))
                        End If
                    Case EFT.dtInteger, EFT.dtAutoincrement
                        AdjustedString = UnFormatMaster(AdjustedString, BoxType.Integer, "DE")
                End Select

                If IsNumeric(AdjustedString) Then
                    ' Writes the number with a "." decimal separator whatever the regional
                    ' settings. For example, "12,5" in a comma-decimal culture becomes 12.5, then
                    ' "12.5", giving "Amount > 12.5".
                    AdjustedString = CDec(AdjustedString).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    If Condition = EqualsEn Or Condition = EqualsFr Then
                        SqlClause = FieldName & " = " & AdjustedString
                    ElseIf Condition = IsNotEqualToEn Or Condition = IsNotEqualToFr Then
                        SqlClause = FieldName & " <> " & AdjustedString
                    ElseIf Condition = IsAtMostEn Or Condition = IsAtMostFr Then
                        SqlClause = FieldName & " <= " & AdjustedString
                    ElseIf Condition = IsAtLeastEn Or Condition = IsAtLeastFr Then
                        SqlClause = FieldName & " >= " & AdjustedString
                    ElseIf Condition = IsMoreThanEn Or Condition = IsMoreThanFr Then
                        SqlClause = FieldName & " > " & AdjustedString
                    ElseIf Condition = IsLessThanEn Or Condition = IsLessThanFr Then
                        SqlClause = FieldName & " < " & AdjustedString
                    End If
                End If
        End Select

        Return SqlClause
    End Function

    ''' <summary>
    ''' The single place that brings the form's state in line with the current selections. All three
    ''' change handlers call it.
    ''' </summary>
    Private Sub ConfigureControls()
        Dim Condition = CStr(cboCondition.SelectedItem)
        Dim DisableDataValue As Boolean

        Select Case Condition
            Case IsEmptyEn, IsEmptyFr, IsNotEmptyEn, IsNotEmptyFr, AnytimeEn, AnytimeFr, EqualsYesEn, EqualsYesFr, EqualsNoEn, EqualsNoFr
                ' Disable data value text box and set to default value
                DisableDataValue = True
                ' Clearing a non-empty box raises TextChanged, which runs this method again before
                ' this call continues.
                txtValue.Text = ""
        End Select

        ' Setup
        btnSetFilter.Enabled = cboField.SelectedIndex >= 0 And cboCondition.SelectedIndex >= 0 And (DisableDataValue Or txtValue.TextLength > 0)
        txtValue.Enabled = Not DisableDataValue

        If btnSetFilter.Enabled Then
            txtSQL.Text = CalculateSqlClause()
        Else
            txtSQL.Text = ""
        End If

        ' Catches a value that could not be turned into a clause, such as a non-numeric amount or
        ' an unparsable date.
        If txtSQL.Text = EF(UnableToDetermineEn, UnableToDetermineFr) Then
            btnSetFilter.Enabled = False
        End If

        ' Display a hint for entry of a text value if the column type is dtDate.
        If DataTypeOfSelectedField = EFT.dtDate Then
            ' The month-first hint appears in both languages because the value is parsed with the
            ' invariant culture first.
            lblValue.Text = EF("Value (mm/dd/yyyy)", "Valeur : (mm/jj/aaaa)")
        Else
            lblValue.Text = EF("Value", "Valeur :")
        End If
    End Sub

    ''' <summary>
    ''' The order matters. Selecting the field raises its change event, which refills cboCondition,
    ''' so the condition can be found only afterwards. The saved texts must match in the current
    ''' language, or nothing is selected.
    ''' </summary>
    Private Sub GetUserSettings()
        cboField.SelectedIndex = cboField.FindStringExact(IfZLS(GetUserIniSetting(ReturnType & " Slip Filter", "Field"), EF(SelectTextEn, SelectTextFr)))
        cboCondition.SelectedIndex = cboCondition.FindStringExact(IfZLS(GetUserIniSetting(ReturnType & " Slip Filter", "Condition"), EF(SelectTextEn, SelectTextFr)))
        txtValue.Text = GetUserIniSetting(ReturnType & " Slip Filter", "Value")
        ' Startup calls ConfigureControls next, which replaces this text with a recomputed clause
        ' or a blank one.
        txtSQL.Text = GetUserIniSetting(ReturnType & " Slip Filter", "SqlClause")
    End Sub

    ''' <summary>
    ''' Reads the Detail rows of the "&lt;ReturnType&gt;Edit" report from ReportInfo in Sequence
    ''' order. Each row becomes one FieldItem, in that order, with null columns read as "".
    ''' </summary>
    Private Sub LoadFields()
        'Load master fields
        Dim DS As New DataSet
        Dim DA As DataAccess
        Dim SectionType As String = ReturnType & "Edit"

        ' load dataset (for DT.DataAccess methods)
        DA = CreateMetadataRConnection(SectionType, DataAccess.ConnectionStateType.Normal)
        OpenMetadataRConnection(DA)
        Dim SqlClause As String = "Select * From ReportInfo Where Report='" & SectionType & "' and [Section]='Detail' Order By Sequence"
        DA.CreateDataSet(DS, "ReportInfo", SqlClause, ConnectionAction.None)

        cboField.Items.Clear()
        For Each DR As DataRow In DS.Tables(0).Rows
            Dim item As New FieldItem

            item.FieldName = CStr(IfNull(DR.Item("FieldName"), ""))
            item.HeaderText = CStr(IfNull(DR.Item("HeaderText"), ""))
            item.HeaderText_F = CStr(IfNull(DR.Item("HeaderText_F"), ""))

            ' For ReturnType "T5" the ACCOUNTNO field is left out of the list, whatever its letter
            ' case.
            If Not (ReturnType = "T5" And item.FieldName.ToUpper = "ACCOUNTNO") Then
                cboField.Items.Add(item)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves the displayed texts rather than indexes, so GetUserSettings finds them again by exact
    ''' text match.
    ''' </summary>
    Private Sub SaveUserSettings()
        SaveUserIniSetting(ReturnType & " Slip Filter", "Field", cboField.Text)
        SaveUserIniSetting(ReturnType & " Slip Filter", "Condition", cboCondition.Text)
        SaveUserIniSetting(ReturnType & " Slip Filter", "Value", txtValue.Text)
        SaveUserIniSetting(ReturnType & " Slip Filter", "SqlClause", txtSQL.Text)
    End Sub
#End Region

    ''' <summary>
    ''' The steps run in order: condition lists first, then field definitions, then the field list,
    ''' then the saved settings. Restoring a field raises cboField_SelectedIndexChanged, which needs
    ''' both the condition lists and FieldDefs. ShowDialog blocks until one of the buttons closes
    ''' the form.
    ''' </summary>
    Public Sub Startup(ByVal _returnType As String)
        StartupLoadConditionLists()

        ReturnType = _returnType
        FieldDefs.Clear()
        Dim FieldProperties As New ArrayList
        Dim FieldCoordinates As New ArrayList
        Dim LookupValues As New ArrayList
        LoadTable(ReturnType, FieldDefs, FieldProperties, FieldCoordinates, LookupValues)
        SetControlsAppearance(CType(Me, Control))
        LoadFields()
        ' The drop-down is 1.5 times the combo width, for example 200 pixels becomes 300, so long
        ' headers fit.
        cboField.DropDownWidth = CInt(cboField.Width * 1.5)

        ' load all fields user's previously entered
        GetUserSettings()

        ' now take a look at current field set and adjust UI as necessary
        ConfigureControls()
        ShowDialog()
    End Sub
 
    ''' <summary>
    ''' Entries are appended to the lists; nothing here clears them first.
    ''' </summary>
    Public Sub StartupLoadConditionLists()
        ConditionListText.Add(EF(ContainsEn, ContainsFr))
        ConditionListText.Add(EF(IsExactlyEn, IsExactlyFr))
        ConditionListText.Add(EF(DoesntContainEn, DoesntContainFr))
        ConditionListText.Add(EF(IsEmptyEn, IsEmptyFr))
        ConditionListText.Add(EF(IsNotEmptyEn, IsNotEmptyFr))

        ConditionListYesNo.Add(EF(EqualsYesEn, EqualsYesFr))
        ConditionListYesNo.Add(EF(EqualsNoEn, EqualsNoFr))

        ConditionListDate.Add(EF(AnytimeEn, AnytimeFr))
        ConditionListDate.Add(EF(OnEn, OnFr))
        ConditionListDate.Add(EF(OnOrAfterEn, OnOrAfterFr))
        ConditionListDate.Add(EF(OnOrBeforeEn, OnOrBeforeFr))

        ConditionListNumeric.Add(EF(EqualsEn, EqualsFr))
        ConditionListNumeric.Add(EF(IsNotEqualToEn, IsNotEqualToFr))
        ConditionListNumeric.Add(EF(IsAtMostEn, IsAtMostFr))
        ConditionListNumeric.Add(EF(IsAtLeastEn, IsAtLeastFr))
        ConditionListNumeric.Add(EF(IsMoreThanEn, IsMoreThanFr))
        ConditionListNumeric.Add(EF(IsLessThanEn, IsLessThanFr))
    End Sub

    ''' <summary>
    ''' Matches field names without regard to case and returns the first match. With no match it
    ''' returns a new FieldDefinition with default values.
    ''' </summary>
    Private Function GetFieldDef(ByVal fieldName As String) As FieldDefinition
        Dim fd As FieldDefinition
        Dim result As New FieldDefinition

        For Each fd In FieldDefs
            If fd.FieldName.ToUpper = fieldName.ToUpper Then
                result = fd
                Exit For
            End If
        Next fd

        Return result
    End Function

    Private Sub cboField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboField.SelectedIndexChanged
        ' This first call runs before the condition list is rebuilt. When the selection is cleared
        ' it is the only call, and it disables Set Filter.
        ConfigureControls()

        If Not cboField.SelectedItem Is Nothing Then
            Dim ThisFieldItem As New FieldItem
            Dim fd As FieldDefinition
            Dim s, s2 As String
            Dim d As String
            Dim n As String

            ThisFieldItem = CType(cboField.SelectedItem, FieldItem)
            fd = GetFieldDef(ThisFieldItem.FieldName)

            ' Clearing the selection raises cboCondition's change event before the items are
            ' removed.
            cboCondition.SelectedIndex = -1
            cboCondition.Items.Clear()

            ' Must be set before the final ConfigureControls call so the clause and value hint use
            ' the new field's type.
            DataTypeOfSelectedField = CStr(fd.DataType)

            Select Case fd.DataType
                Case EFT.dtString, EFT.dtLongString
                    For Each s In ConditionListText
                        cboCondition.Items.Add(s)
                    Next
                Case EFT.dtBoolean
                    For Each s2 In ConditionListYesNo
                        cboCondition.Items.Add(s2)
                    Next
                Case EFT.dtDate
                    For Each d In ConditionListDate
                        cboCondition.Items.Add(d)
                    Next
                Case EFT.dtCurrency, EFT.dtNumeric, EFT.dtInteger, EFT.dtAutoincrement
                    For Each n In ConditionListNumeric
                        cboCondition.Items.Add(n)
                    Next
            End Select

            ConfigureControls()
        End If
    End Sub

    Private Sub cboCondition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCondition.SelectedIndexChanged
        ' Rebuilds the clause preview whenever the condition changes.
        ConfigureControls()
    End Sub

    Private Sub txtValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        ' Runs on every keystroke, so the preview and the Set Filter button follow the typed
        ' value.
        ConfigureControls()
    End Sub
End Class
