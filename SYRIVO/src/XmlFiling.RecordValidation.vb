' Validates the three record levels of a filing (company, the summary for each slip type, and the
' individual slips) one field at a time through MasterValidator, and writes each failure that is
' not excused as a row of a report table opened by DoATable. A failure is excused when a matching
' entry exists in CompErrors, SumErrors or SlipErrors, whose pipe-separated fields hold the field
' tag and company or employee keys. All three methods share form-level state:
' ActualWarningCounter, WarningStar and CriticalInfo. At the end, CriticalInfo keeps the text
' between "<!on>" and "<!off>" (without those markers) when rows were reported, and cuts that text
' out when none were. Apart from an early abort, each method returns True only when its count of
' reported rows stays zero.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System
Imports System.Data

Imports Common.Globals
Imports GlobalsDT.DTProgressBar
Imports GlobalsDT.Strings
Imports BTDateValidation

Partial Public Class XmlFiling

    ''' <summary>
    ''' Checks every column of one summary row; the dataToTest argument is overwritten for each
    ''' column, so the caller's value is never read.
    ''' </summary>
    Private Function ValidateSummaryRecord(ByVal currentSummary As DataRow, ByVal dataToTest As String, ByVal slipType As String, ByVal isFederalForm As Boolean, ByVal companyName As String) As Boolean

        DoATable(String.Format(EF(2171, "{0} summary for '{1}'", "Sommaire {0} pour '{1}'"), Trim(slipType), Trim(companyName)))

        Dim RowsWithAnError As Integer = 0
        Dim rowError As String
        Dim colName As String
        Dim counter As Integer
        Dim errorFound As Boolean
        Dim ueMsg() As String
        Dim i As Integer
        Dim exceptionFound As Boolean
        'for now no empty field so only problem will be value validation - need to add rule to identify mandatory fields in T5 table then in case of empty field to modify dataToTest value to something there to allows error detection further
        'if empty change here dataToTest to something impossible
        For i = 0 To (currentSummary.Table.Columns.Count - 1)
            rowError = ""
            colName = currentSummary.Table.Columns(i).ColumnName
            ' A null cell becomes "", and an empty string also lands here because "" = Nothing is
            ' True in VB string comparison, so MasterValidator sees the field as empty.
            If IfNull(currentSummary(colName), "") = Nothing Then
                dataToTest = "" 'in order to check the presence in error array of entry with code _nv_VIDE
            Else
                dataToTest = currentSummary(colName)
            End If

            ' The validation table key is the slip type plus "SUM", for example "T4SUM". A False
            ' result means the field failed.
            If Not MasterValidator(slipType & "SUM", colName, dataToTest, rowError, "TEST", isFederalForm, "", "") Then
                exceptionFound = False
                'check for exception on provincial prgm 
                For counter = 0 To SumErrorsCount - 1
                    ' An entry excuses the failure when field 0 equals the column's tag and field
                    ' 2 matches the company name as a case-insensitive prefix in either direction.
                    ' For example, "ACME" excuses "Acme Inc", and "ACME INC LTD" excuses "Acme".
                    ueMsg = Split(SumErrors(counter), "|")
                    'second test:detect only error in National or in my Province specific level
                    If ueMsg(0) = FieldToTag(slipType & "SUM", currentSummary.Table.Columns(i).ColumnName) And (UCase(ueMsg(2)) = Strings.Left(UCase(companyName), Len(UCase(ueMsg(2)))) Or Strings.Left(UCase(ueMsg(2)), Len(companyName)) = UCase(companyName)) Then
                        exceptionFound = True
                        Exit For
                    End If
                Next
                ' The warning counter rises for every failure, excused or not.
                ActualWarningCounter = ActualWarningCounter + 1
                If Not exceptionFound Then
                    RowsWithAnError = RowsWithAnError + 1
                    System.Windows.Forms.Application.DoEvents()
                    ' True is passed only for the first reported row of this table.
                    DoATableRow2((IIf(RowsWithAnError = 1, True, False)), TranslateTag2(currentSummary.Table.Columns(i).ColumnName, slipType & "SUM") & " " & rowError, dataToTest)
                End If
                WarningStar = "!"
            End If
        Next
        If Not IsRLMagMedia Then
            ' The contact's first and last names are joined with a space. A 12-character first
            ' name and a 10-character last name give 12 + 1 + 10 = 23 > 22, so a truncation row is
            ' added.
            dataToTest = "" & IfNull(currentSummary.Item("Contactfirst"), "") + " " + IfNull(currentSummary.Item("Contactlast"), "")
            If Len(dataToTest) > 22 Then
                RowsWithAnError = RowsWithAnError + 1
                rowError = EF("ContactFirst,ContactLast will be truncated to 22 characters", "Le nom du contact sera tronqué à 22 caractères")
                ' This row is marked with "+", and the marker returns to "!" right after it is
                ' written.
                WarningStar = "+"
                System.Windows.Forms.Application.DoEvents()
                DoATableRow2((IIf(RowsWithAnError = 1, True, False)), rowError, "")
                WarningStar = "!"
            End If
        End If

        ' If any row was reported, the optional section is kept and only its markers and " - [XX]"
        ' are stripped. Note that errorFound carries the opposite of its name here.
        If RowsWithAnError > 0 Then
            errorFound = False
            CriticalInfo = Replace(CriticalInfo, " - [XX]", "")
            CriticalInfo = Replace(CriticalInfo, "<!on>", "")
            CriticalInfo = Replace(CriticalInfo, "<!off>", "")
        Else
            'a good record   
            errorFound = True
            ' No rows were reported, so everything from "<!on>" through "<!off>" (6 characters) is
            ' removed. For example, "A<!on>B<!off>C" becomes "AC".
            CriticalInfo = Mid(CriticalInfo, 1, InStr(1, CriticalInfo, "<!on>") - 1) + Mid(CriticalInfo, (InStr(1, CriticalInfo, "<!off>") + 6))
        End If
        Return errorFound

    End Function

    ''' <summary>
    ''' Checks every column of every slip row, grouping reported rows by the name in Name1ToPrint.
    ''' </summary>
    Private Function ValidateSlipRecord(ByVal currentSlipTable As DataTable, ByVal dataToTest As String, ByVal slipType As String, ByVal federalForm As Boolean, ByVal company As String) As Boolean
        ' On abort the function leaves with the default False, before any table is opened.
        If Aborted Then Exit Function
        DoATable(" " & slipType & "s for '" & Trim(company) & "'")
        Dim RowsWithAnError As Integer = 0
        Dim NameCounter As Integer = 0
        Dim rowError As String = ""
        Dim eName As String = ""
        ' This sentinel cannot equal a real trimmed name, so the first error of the first slip
        ' always starts a new name group.
        Dim lastName As String = "| ;-) >"
        Dim counter As Integer
        Dim errorFound As Boolean
        For Each currentSlipRow As DataRow In currentSlipTable.Rows
            ' Progress is refreshed every 10 slips below 1000 and every 100 slips from 1000 on,
            ' for example at 0, 10, …, 990, 1000, 1100. The counter is still zero-based at this
            ' point, hence the +1 in the displayed slip number.
            If NameCounter / IIf(NameCounter < 1000, 10, 100) = Int(NameCounter / IIf(NameCounter < 1000, 10, 100)) Then
                ProgressControl.Text = String.Format(EF(601, "Validating {0}s for {1}", "Vérification des feuillets {0} pour {1}"), slipType, CurrentCompanyName)
                ProgressControl2.Text = EF(602, "Slip #", "Feuillet # ") & (NameCounter + 1).ToString
                System.Windows.Forms.Application.DoEvents()
            End If
            NameCounter = NameCounter + 1
            eName = IfNull(currentSlipRow.Item("Name1ToPrint"), "").ToString.Trim

            Dim hasRecType As Boolean = False
            Dim hasRecTypeR3 As Boolean = False
            Dim hasIndividual As Boolean = False
            If currentSlipRow.Table.Columns.Contains("RecType") Then hasRecType = True
            ' RecTypeR3 is used only on provincial forms.
            If currentSlipRow.Table.Columns.Contains("RecTypeR3") And federalForm = False Then hasRecTypeR3 = True
            If currentSlipRow.Table.Columns.Contains("secondindividual") Then hasIndividual = True

            'scanning of all fields
            For i As Integer = 0 To (currentSlipRow.Table.Columns.Count - 1)
                Dim colName As String = currentSlipRow.Table.Columns(i).ColumnName
                dataToTest = IfNull(currentSlipRow(colName), "").ToString

                Dim rectype As String = ""
                Dim ind As String = ""
                If hasRecType Then rectype = IfNull(currentSlipRow("RecType"), "")
                ' When both columns apply, RecTypeR3 overrides RecType.
                If hasRecTypeR3 Then rectype = IfNull(currentSlipRow("RecTyper3"), "")
                ' A truthy secondindividual gives "I"; otherwise the value is "E".
                If hasIndividual Then ind = IIf(currentSlipRow("secondindividual"), "I", "E")

                If MasterValidator(slipType, colName, dataToTest, rowError, "TEST", federalForm, rectype, ind) = False Then
                    '(we arrive here on error and check on gravity) 
                    'last check quite hard : the found error must be with same category & same employee & same company (more or less)....
                    errorFound = False
                    For counter = 0 To SlipErrorsCount - 1
                        ' An entry excuses the failure only when field 0 is the column tag, field
                        ' 3 equals the slip's name case-insensitively, and field 2 matches the
                        ' company by prefix in either direction.
                        Dim ueMsg() = SlipErrors(counter).Split("|")
                        If ueMsg(0) = FieldToTag(slipType, currentSlipTable.Columns(i).ColumnName) And UCase(ueMsg(3)) = UCase(eName) And (UCase(ueMsg(2)) = Strings.Left(UCase(company), Len(UCase(ueMsg(2)))) Or Strings.Left(UCase(ueMsg(2)), Len(company)) = UCase(company)) Then
                            errorFound = True
                            Exit For
                        End If
                    Next
                    ' In this method the warning counter rises only for failures that are not
                    ' excused.
                    If errorFound = False Then
                        RowsWithAnError = RowsWithAnError + 1
                        ActualWarningCounter = ActualWarningCounter + 1
                        ' The first error of a name gets True, and later errors for the same
                        ' consecutive name get False.
                        If lastName <> eName Then
                            System.Windows.Forms.Application.DoEvents()
                            DoATableRow(True, eName, IIf(False, EF(2173, "Critical: ", "Critique : "), "") & TranslateTag2(currentSlipTable.Columns(i).ColumnName, slipType) & rowError, dataToTest)
                            lastName = eName
                        Else
                            System.Windows.Forms.Application.DoEvents()
                            DoATableRow(False, eName, IIf(False, EF(2174, "Critical: ", "Critique : "), "") & TranslateTag2(currentSlipTable.Columns(i).ColumnName, slipType) & rowError, dataToTest)
                        End If
                    End If
                    ' Once the cap is reached, all remaining columns and slips are skipped and
                    ' control jumps straight to the summary step.
                    If ActualWarningCounter >= MaxWarningsToReport Then GoTo TooManyWarnings
                    WarningStar = "!"
                End If

            Next

            'Handle special case: T4's SpecialSlipValidation 
            '------------------------------------------------------
            Select Case slipType.ToUpper
                Case "T4"
                    ' T4 slips get an extra check after their columns. It receives this form, the
                    ' row, and the current name and error-count state.
                    Dim T4Validation As New T4_Code
                    T4Validation.SpecialSlipValidation(Me, currentSlipRow, eName, lastName, RowsWithAnError)
                Case Else

            End Select

        Next
' This point is reached either after all slips are done or early through the warning cap.
TooManyWarnings:
        If RowsWithAnError > 0 Then
            ' errorFound is reused here: inside the loop it meant "excused"; from here on it means
            ' the table had no reported rows.
            errorFound = False
            CriticalInfo = Replace(CriticalInfo, " - [XX]", "")
            CriticalInfo = Replace(CriticalInfo, "<!on>", "")
            CriticalInfo = Replace(CriticalInfo, "<!off>", "")
        Else
            'a good record   
            errorFound = True
            CriticalInfo = Mid(CriticalInfo, 1, InStr(1, CriticalInfo, "<!on>") - 1) + Mid(CriticalInfo, (InStr(1, CriticalInfo, "<!off>") + 6))
        End If
        Return errorFound
    End Function

    ''' <summary>
    ''' Checks every column of the company row. Its table title uses Name1, which is also the key
    ''' for excusing failures.
    ''' </summary>
    Private Function ValidateCompanyRecord(ByVal companyRow As DataRow, ByVal toTest As String, ByVal federalForm As Boolean) As Boolean
        Dim errorFound As Boolean
        Dim RowsWithAnError As Integer
        Dim colName As String
        Dim counter As Integer
        Dim rowError As String
        Dim ueMsg() As String
        Dim exceptionFound As Boolean
        Dim i As Integer

        DoATable(String.Format(EF(2175, "Company information for '{0}'", "Renseignements sur l'entreprise pour '{0}'"), companyRow.Item("Name1")))
        If Not companyRow Is Nothing Then

            'scanning of all fields
            For i = 0 To (companyRow.Table.Columns.Count - 1)
                rowError = ""
                colName = companyRow.Table.Columns(i).ColumnName
                ' As in the summary check, both null and empty cells are tested as "".
                If IfNull(companyRow(colName), "") = Nothing Then
                    toTest = "" 'in order to check the presence in error array of entry with code _nv_VIDE
                Else
                    toTest = companyRow(colName)
                End If


                If Not MasterValidator("COMPANY", companyRow.Table.Columns(i).ColumnName, toTest, rowError, "TEST", federalForm, "", "") Then
                    exceptionFound = False
                    'check for exception on provincial prgm 
                    For counter = 0 To CompErrorsCount - 1
                        ueMsg = Split(CompErrors(counter), "|")
                        ' Field 1 must equal Name1 exactly, with case counting. The loop has no
                        ' Exit For, so it scans the whole list even after a match.
                        If ueMsg(0) = FieldToTag("COMPANY", companyRow.Table.Columns(i).ColumnName) And ueMsg(1) = companyRow.Item("Name1") Then
                            exceptionFound = True
                        End If
                    Next
                    ' As in the summary check, every failure raises the warning counter whether
                    ' excused or not.
                    ActualWarningCounter = ActualWarningCounter + 1
                    If Not exceptionFound Then
                        RowsWithAnError = RowsWithAnError + 1
                        System.Windows.Forms.Application.DoEvents()
                        'any problem will be seen as an alarm-warning
                        'that means that the user can work on other slip's fields
                        DoATableRow2((IIf(RowsWithAnError = 1, True, False)), TranslateTag2(companyRow.Table.Columns(i).ColumnName, "COMPANY") & " " & rowError, toTest)
                    End If
                    WarningStar = "!"
                End If
            Next
        End If


        ' CriticalInfo follows the same keep-or-cut rule as the other two checks.
        If RowsWithAnError > 0 Then
            errorFound = False
            CriticalInfo = Replace(CriticalInfo, " - [XX]", "")
            CriticalInfo = Replace(CriticalInfo, "<!on>", "")
            CriticalInfo = Replace(CriticalInfo, "<!off>", "")
        Else
            'a good record   
            errorFound = True
            CriticalInfo = Mid(CriticalInfo, 1, InStr(1, CriticalInfo, "<!on>") - 1) + Mid(CriticalInfo, (InStr(1, CriticalInfo, "<!off>") + 6))
        End If
        Return errorFound
    End Function
End Class 'XmlFiling
