' Sets the paper-size caption in lblPaperSize for the current report, based on the report name and
' the paper type picked in PaperType. The upper-cased ReportName picks one arm of a single Select
' Case, and each arm then tests whether the selected paper type is TextPreprintedForms. One arm
' also writes MyPrintForms.RowsPerForm, and two arms read ReportFormat. PaperType must have a
' selection first, so the method falls back to its first item.
Imports DevExpress.XtraReports.UI
Imports Common.Globals

Partial Public Class PrintFormsDialog
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Builds the caption in Forms through the Select Case and only writes it to the label at the
    ''' end, so each path ends in the same two label updates.
    ''' </summary>
    Public Sub SetLegalOrLetter()
        ' Forms stays empty when no branch assigns it, as with an unknown report name or the two
        ' ReportFormat tests at the end, and the label then shows blank text.
        Dim Forms As String = ""
        ' The captions are built once here and shared by many arms below; arms for a few one-off
        ' reports build their caption inline instead.
        Dim FormsPreprinted As String = EF("CRA letter-size", "Formulaires de l'ARC (format lettre)")
        Dim LegalToo As String = EF("CRA legal-size", "Formulaires de l'ARC (format légal)")
        Dim LetterSheetsPerPage As String = EF("1/page on letter-size", "1 relevé par page sur format lettre")
        Dim LetterSheets2PerPage As String = EF("2/page on letter-size", "2 feuillets par page sur format lettre")
        Dim Letter3SheetsPerPage As String = EF("3/page on letter-size", "3 feuillets par page sur format lettre")
        Dim Legal3SheetsPerPage As String = EF("3/page on legal-size", "3 feuillets par page sur format légal")
        Dim RQPreprinted As String = EF("RQ letter-size", "Formulaires de RQ (format lettre)")

        Dim RQLegal As String = EF("RQ legal-size", "Formulaires de RQ (format légal)")
        Dim PlainPaperLetter As String = EF("Plain letter-size", "Papier ordinaire de format lettre")
        Dim PlainPaperLegal As String = EF("Plain legal-size", "Papier ordinaire de format légal")

        ' SelectedItem is read in every arm, so an unselected list would leave it as Nothing and
        ' make the ToString calls fail; this fallback assumes PaperType holds at least one item.
        If (PaperType.SelectedIndex = -1) Then
            PaperType.SelectedIndex = 0
        End If

        ' Upper-casing lets the report name match however it was cased. Select Case runs only the
        ' first arm whose list matches, so a name listed in two arms always takes the earlier one.
        Select Case (ReportName.ToUpper)
            Case "T5SLIP", "T5007SLIP", "T3SLIP", "T5008SLIP", "T4RSPSLIP", "T4RIFSLIP"
                ' Each arm makes the same two-way choice: the preprinted caption when the selected
                ' item's text equals TextPreprintedForms, and otherwise the plain-paper layout for
                ' that report.
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = LegalToo
                Else
                    Forms = Legal3SheetsPerPage
                End If
            Case "T5SLIPLETTER", "T5007SLIPLETTER", "T3SLIPLETTER", "T4RSPSLIPLETTER", "T4RIFSLIPLETTER"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    ' For these letter-format slips, the preprinted choice gets the
                    ' TextNotAvailable caption rather than a paper size.
                    Forms = TextNotAvailable
                Else
                    Forms = Letter3SheetsPerPage
                End If
            Case "T4SLIP", "T4ASLIP", "T4PSSLIP", "TFSASLIP"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = FormsPreprinted
                Else
                    Forms = LetterSheets2PerPage
                End If
            Case "T4SLIP3UP", "T4ASLIP3UP", "T4PSSLIP3UP", "RRSPSLIP"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = TextNotAvailable
                Else
                    Forms = Letter3SheetsPerPage
                End If
            Case "T4ARCASLIP"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = TextNotAvailable
                    ' T4ARCASLIP is the only arm that sets RowsPerForm, and it sets 2 on both
                    ' paper types; every other arm leaves the value as it was.
                    MyPrintForms.RowsPerForm = 2
                Else
                    Forms = LetterSheets2PerPage
                    MyPrintForms.RowsPerForm = 2
                End If
            Case "T1204SLIP", "T5018SLIP"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = FormsPreprinted
                Else
                    Forms = Letter3SheetsPerPage
                End If
            Case "T4SUM", "T4ASUM", "T5SUM", "T4ARCASUM", "NR4SUM", "T4ANRSUM", "T4PSSUM", "T1204SUM", "T5018SUM", "T2202ASUM" _
            ,"T4RIFSUM", "T4RSPSUM", "T5007SUM", "T5008SUM", "TFSASUM", "RRSPSUM", "T2200SUM"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = FormsPreprinted
                Else
                    Forms = PlainPaperLetter
                End If
            Case "T2200SLIP"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    ' The two-page captions for this slip are built inline rather than taken from
                    ' the shared captions above.
                    Forms = EF("Letter - 2 page CRA form", "Formulaire de l'ARC (2 pages)")
                Else
                    Forms = EF("Letter - 2 pages", "Format lettre (2 pages)")
                End If
            Case "TP64SLIP"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = EF("Letter - 2 page RQ form", "Formulaire du RQ (2 pages)")
                Else
                    Forms = EF("Letter - 2 pages", "Format lettre (2 pages)")
                End If
                ' RL Slips
            Case "R1SLIP", "R2SLIP", "R3SLIP", "R8SLIP", "R11SLIP", "R16SLIP", "R17SLIP", "R18SLIP", "R22SLIP", "R24SLIP", "R25SLIP", "R27SLIP"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = TextNotAvailable
                Else
                    Forms = Letter3SheetsPerPage
                End If
            Case "R1SLIP2D", "R2SLIP2D", "R3SLIP2D", "R16SLIP2D", "R24SLIP2D", "R25SLIP2D"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = TextNotAvailable
                Else
                    ' These slips show the TextPlainPaper caption rather than one of the
                    ' size-specific plain-paper captions built at the top.
                    Forms = TextPlainPaper
                End If
            Case "R15SLIP2D"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = TextNotAvailable
                Else
                    Forms = TextPlainPaper
                End If
            Case "R8SLIPCOPY1", "R11SLIPCOPY1", "R17SLIPCOPY1", "R18SLIPCOPY1", "R22SLIPCOPY1", "R27SLIPCOPY1"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = TextNotAvailable
                Else
                    Forms = LetterSheetsPerPage
                End If
            Case "R1SLIPCOPY2", "R2SLIPCOPY2"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = RQPreprinted
                Else
                    Forms = LetterSheetsPerPage
                End If
            Case "R15SLIPCOPY2"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = RQLegal
                Else
                    Forms = PlainPaperLegal
                End If
            Case "R3SLIPCOPY2", "R8SLIPCOPY2", "R11SLIPCOPY2", "R16SLIPCOPY2", "R17SLIPCOPY2", "R18SLIPCOPY2", "R22SLIPCOPY2", "R24SLIPCOPY2", "R25SLIPCOPY2", "R27SLIPCOPY2"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = TextNotAvailable
                Else
                    Forms = LetterSheetsPerPage
                End If
            Case "R1SUM", "R2SUM", "R3SUM", "R16SUM", "R17SUM", "R25SUM", "R8SUM", "R18SUM", "R11SUM", "R22SUM", "R24SUM", "R27SUM"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = RQPreprinted
                Else
                    Forms = PlainPaperLetter
                End If
            ' The To range compares strings, not numbers: "T5013S2" and "T5013S10" both fall
            ' between "T5013S1" and "T5013S999". "T5013SLIP" and "T5013SUM" fall outside it,
            ' because "L" and "U" sort after "9", so they are listed separately.
            Case "T5013ASLIP", "T5013SLIP", "T5013SUM", "T5013S1" To "T5013S999", "T5013FIN"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = FormsPreprinted
                Else
                    Forms = PlainPaperLetter
                End If
            Case "R16RET"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = FormsPreprinted
                Else
                    Forms = PlainPaperLetter
                End If
            Case "T3AB", "T3BC", "T3MB", "T3NB", "T3NL", "T3NS", "T3NT", "T3NU", "T3ON", "T3PE", "T3SK", "T3YT", "T3MJ", "T3ABMJ", "T3BCMJ", "T3MBMJ", _
                "T3NBMJ", "T3NLMJ", "T3NSMJ", "T3NTMJ", "T3NUMJ", "T3ONMJ", "T3PEMJ", "T3SKMJ", "T3YTMJ", "T3S1", "T3S1A", "T3S2", "T3S3", "T3S4", _
                 "T3S5", "T3S6", "T3S7", "T3S8", "T3S9", "T3S10", "T3S11", "T3S12", "T3S1055", "T3RET", "T3SUM"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = FormsPreprinted
                Else
                    Forms = PlainPaperLetter
                End If
            ' As a string range, "R15SA" To "R15SF" takes names such as "R15SB" or "R15SE".
            ' "R15SLIP" sorts after "R15SF" and needs its own entry.
            Case "R15SA" To "R15SF", "R15SUM", "R15SLIP"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = RQPreprinted
                Else
                    Forms = PlainPaperLetter
                End If
            Case "NR4SLIP", "T4ANRSLIP"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = FormsPreprinted
                Else
                    Forms = LetterSheets2PerPage
                End If
            Case "T2202ASLIP", "T2202ASLIPLETTER"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = LegalToo
                ElseIf ReportFormat = "LETTER" Then
                    Forms = LetterSheets2PerPage
                End If
            ' "T5008SLIP" also appears in the first arm, which is matched first, so only
            ' "T5008SLIPLETTER" reaches this arm.
            Case "T5008SLIP", "T5008SLIPLETTER"
                If PaperType.SelectedItem.ToString = TextPreprintedForms Then
                    Forms = LegalToo
                ElseIf ReportFormat = "LETTER" Then
                    ' Same ReportFormat rule as the arm above: a value other than "LETTER" leaves
                    ' the caption blank.
                    Forms = Letter3SheetsPerPage
                End If
            Case Else
                ' An unlisted report name only raises a message naming the report; the method
                ' still goes on to show the label with an empty caption.
                MsgBox(EF("Missing paper size for ", "Le format du papier manquant pour ") & ReportName)
        End Select

        ' The label is made visible on every path, including the Case Else path, so it appears
        ' even when Forms is empty.
        lblPaperSize.Visible = True
        lblPaperSize.Text = Forms
    End Sub


End Class
