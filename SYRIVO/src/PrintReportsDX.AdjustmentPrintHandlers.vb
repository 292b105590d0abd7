' Fills in, shows or hides the labels of the DevExpress adjustment and summary reports, one
' BeforePrint handler per label family. Each handler casts the sender to an XRLabel, reads the
' current report row through Report.GetCurrentColumnValue and sometimes looks up company totals
' through DataAccessInterface. It then sets Text, Visible or CanShrink according to the label's
' Name, so one handler serves many labels. Blanked labels get CanShrink so empty rows collapse,
' and a label's Tag holds the caption that is put back when a row has data. The T4 adjusted
' handler keeps the last company number and its adjusted slip count in class fields between calls,
' so rows of the same company reuse the count.
Imports System.Drawing.Printing
Imports Common
Imports Common.CommonSpace
Imports DevExpress.XtraReports.UI
Imports Common.RatesConstants
Imports DT

Partial Public Class PrintReportsDX
    Implements IDisposable

#Region " Member variables and Properties"
#End Region

#Region "BeforePrint Event Handlers"
    ''' <summary>
    ''' Hides the attached label when the company's R1Slips field in the Company table is above
    ''' zero; a null lookup counts as zero, so the label stays visible.
    ''' </summary>
    Private Sub BeforePrintHideIfQCEventHandler(ByVal sender As System.Object, _
                                            ByVal e As System.Drawing.Printing.PrintEventArgs)
        ' If the Company has at least 1 Quebec slip entered, then for all other Provinces
        '   don't print the "Canada Only " prefix for the prov-specific Summaries page
        Dim CompanyNumber As String
        Dim bHidePrefix As Boolean
        Dim lbl As XRLabel

        ' A missing company number becomes an empty string, and any apostrophe is doubled so the
        ' value stays one SQL string literal.
        CompanyNumber = IfNull(Report.GetCurrentColumnValue("Company.CompanyNumber"), "")
        bHidePrefix = (IfNull(DataAccessInterface.DLookupDR("R1Slips", "Company", "CompanyNumber='" & CompanyNumber.Replace("'", "''") & "'", "MAIN"), 0) > 0)

        lbl = DirectCast(sender, XRLabel)
        lbl.Visible = Not bHidePrefix

    End Sub

    ''' <summary>
    ''' Runs the same lookup as the handler above with the opposite result, so a label pair wired to
    ''' the two handlers shows exactly one of them.
    ''' </summary>
    Private Sub BeforePrintHideIfNoQCEventHandler(ByVal sender As System.Object, _
                                            ByVal e As System.Drawing.Printing.PrintEventArgs)
        ' If the Company has at least 1 Quebec slip entered, then for Quebec
        '   print the "Québec Only " prefix for the prov-specific Summaries page
        Dim CompanyNumber As String
        Dim bShowPrefix As Boolean
        Dim lbl As XRLabel

        CompanyNumber = IfNull(Report.GetCurrentColumnValue("Company.CompanyNumber"), "")
        bShowPrefix = (IfNull(DataAccessInterface.DLookupDR("R1Slips", "Company", "CompanyNumber='" & CompanyNumber.Replace("'", "''") & "'", "MAIN"), 0) > 0)

        lbl = DirectCast(sender, XRLabel)
        lbl.Visible = bShowPrefix

    End Sub

    ''' <summary>
    ''' Picks the QPP or CPP column family by the employee's province and writes the value into
    ''' whichever CPP_ label is printing.
    ''' </summary>
    Private Sub BeforePrintCPP_QPPEventHandler(ByVal sender As Object, _
                                                ByVal e As PrintEventArgs)
        ' Fill in appropriate CPP_QPP labels (we have some adjusted info to take care of)
        Const FormatStr As String = "{0:#,##0.00;(#,##0.00)}"
        Dim pIsQPP As Boolean
        Dim xrl As XRLabel

        xrl = DirectCast(sender, XRLabel)
        ' A null ProvEmp becomes an empty string, so only an explicit QC row uses the QPP columns.
        pIsQPP = (IfNull(Report.GetCurrentColumnValue("ProvEmp"), "") = "QC")
        Select Case xrl.Name
            Case "CPP_RowLabel"
                ' Set the label title text
                xrl.Text = CStr(IIf(pIsQPP, EF("QPP (Box 17)", "RRQ (case 17)"), EF("CPP (Box 16)", "RPC (case 16)")))
            Case "CPP_Entered"
                xrl.Text = String.Format(FormatStr, IfNull(Report.GetCurrentColumnValue(CStr(IIf(pIsQPP, "QPP", "CPP"))), 0))
            Case "CPP_Calculated"
                xrl.Text = String.Format(FormatStr, IfNull(Report.GetCurrentColumnValue(CStr(IIf(pIsQPP, "QPPCalc", "CPPCalc"))), 0))
            Case "CPP_Adjusted"
                xrl.Text = String.Format(FormatStr, IfNull(Report.GetCurrentColumnValue(CStr(IIf(pIsQPP, "QPPAdj", "CPPAdj"))), 0))
            Case "CPP_Difference"
                xrl.Text = String.Format(FormatStr, IfNull(Report.GetCurrentColumnValue(CStr(IIf(pIsQPP, "QPPDiff", "CPPDiff"))), 0))
            Case "CPP_Message"
                xrl.Text = CStr(IfNull(Report.GetCurrentColumnValue(CStr(IIf(pIsQPP, "QPPMsg", "CPPMsg"))), ""))
            Case Else
                ' Any label name not listed here is reported in a message box and its text is left
                ' unchanged.
                RemoteClass.ShowMessageBox("Unknown label name in CPP_QPP BeforePrint event handler: " & xrl.Name, "")
        End Select
    End Sub

    ''' <summary>
    ''' Hides the earnings rows whose amount is zero and builds the adjusted earnings line from the
    ''' adjustment columns.
    ''' </summary>
    Private Sub BeforePrintEarningsEventHandler(ByVal sender As Object, _
                                            ByVal e As PrintEventArgs)
        ' Fill in appropriate Earnings labels (we have some adjusted info to take care of)
        Dim xrl As XRLabel
        Dim ReportedEarnings As Decimal
        Dim CalculatedEarnings As Decimal

        xrl = DirectCast(sender, XRLabel)
        ReportedEarnings = IfNull(Report.GetCurrentColumnValue("EIEarn"), 0)
        CalculatedEarnings = IfNull(Report.GetCurrentColumnValue("CPPEarn"), 0)
        Select Case xrl.Name
            Case "EIEarn_RowLabel"
                ' The caption comes from Tag only when EIEarn is nonzero; for EIEarn 0 the row
                ' label is blanked and can shrink away.
                xrl.Text = CStr(IIf(ReportedEarnings = 0, String.Empty, xrl.Tag))
                ' Set CanShrink to True for ALL row labels!
                xrl.CanShrink = True
            Case "EIEarn"
                ' A nonzero value keeps the text from the label's own binding; only zero is
                ' cleared.
                If ReportedEarnings = 0 Then
                    xrl.Text = String.Empty
                End If
                xrl.CanShrink = True
            Case "CPPEarn_RowLabel"
                xrl.Text = CStr(IIf(CalculatedEarnings = 0, String.Empty, xrl.Tag))
                xrl.CanShrink = True
            Case "CPPEarn"
                If CalculatedEarnings = 0 Then
                    xrl.Text = String.Empty
                End If
                xrl.CanShrink = True
            Case "EIEarn_Adjusted"
                ' The adjusted line prints only when the AdjEIEarn flag is true; a null flag
                ' counts as false.
                If IfNull(Report.GetCurrentColumnValue("AdjEIEarn"), False) = True Then
                    ' The trimmed message is added in parentheses after the amount only when it is
                    ' not blank.
                    Dim AdjMessageStr As String = Trim(CStr(IfNull(Report.GetCurrentColumnValue("EIEarnMsg"), "")))
                    ' This is an adjusted Report. Set the text.
                    xrl.Text = xrl.Tag & String.Format("{0:#,##0.00;(#,##0.00)}", IfNull(Report.GetCurrentColumnValue("EIEarnAdj"), ""), 0) & _
                        IIf(AdjMessageStr = "", "", "  (" & AdjMessageStr & ")")
                Else
                    xrl.Text = String.Empty
                    xrl.CanShrink = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Computes every over-remittance total on each call, whatever label is printing, then writes
    ''' the one that matches the label's name.
    ''' </summary>
    Private Sub BeforePrintOverRemittanceEventHandler(ByVal sender As Object, _
                                            ByVal e As PrintEventArgs)
        ' Fill in OverRemittance labels
        Const FormatStr As String = "{0:#,##0.00;(#,##0.00)}"
        ' Shows at least one and at most four decimals, so 1.4 prints as 1.4 and 1.3975 as 1.3975.
        Const FormatStr4 As String = "{0:0.0###}"
        Dim xrl As XRLabel
        Dim CompanyNumber, CNStr As String
        Dim EIRate, EIPremiums, TotalCPP, TotalEI As Decimal
        Dim QPPRemitted, PPIPAssess, TotalPPIP As Decimal

        xrl = DirectCast(sender, XRLabel)
        CompanyNumber = IfNull(Report.GetCurrentColumnValue("Company.CompanyNumber"), "")
        CNStr = "CompanyNumber='" & CompanyNumber.Replace("'", "''") & "'"
        ' Get totals
        TotalCPP = CDec(IfNull(DataAccessInterface.DLookupDR("T4EmprCpp", "T4Sum", CNStr, "MAINP"), 0) - _
                        IfNull(DataAccessInterface.DLookupDR("T4CPPOrig", "T4Sum", CNStr, "MAINP"), 0))
        EIRate = CDec(IfNull(DataAccessInterface.DLookupDR("EIFactor", "Company", CNStr, "MAINP"), 0))
        EIPremiums = CDec(IfNull(DataAccessInterface.DLookupDR("T4EmpeEi", "T4Sum", CNStr, "MAINP"), 0) - _
                       IfNull(DataAccessInterface.DLookupDR("T4EIOrig", "T4Sum", CNStr, "MAINP"), 0))
        ' The employer EI amount is the premiums times the company's EI factor, rounded to cents;
        ' for example 100.00 x 1.4 gives 140.00.
        TotalEI = Math.Round(EIPremiums * EIRate, 2)
        QPPRemitted = CDec(IfNull(DataAccessInterface.DLookupDR("R1EmprQpp", "R1Sum", CNStr, "MAINP"), 0) - _
                           IfNull(DataAccessInterface.DLookupDR("R1QPPOrig", "R1Sum", CNStr, "MAINP"), 0))
        PPIPAssess = CDec(IfNull(DataAccessInterface.DLookupDR("R1EmpePPIP", "R1Sum", CNStr, "MAINP"), 0) - _
                          IfNull(DataAccessInterface.DLookupDR("R1PPIPOrig", "R1Sum", CNStr, "MAINP"), 0))
        ' PPIP is the assessed amount scaled by the ratio of PPIPRateER to PPIPRate and rounded to
        ' cents; with a ratio of 1.4, an assessment of 50.00 gives 70.00.
        TotalPPIP = Math.Round(PPIPAssess * PPIPRateER / PPIPRate, 2)

        Select Case xrl.Name
            Case "Total_CPP"
                xrl.Text = String.Format(FormatStr, TotalCPP)
            Case "Total_EI"
                xrl.Text = String.Format(FormatStr, TotalEI)
            Case "Total_EI_Details"
                ' Shows the EI arithmetic beside the total, for example "( 100.00 x 1.4 )".
                xrl.Text = String.Format("( {0} x {1} )", String.Format(FormatStr, EIPremiums), String.Format(FormatStr4, EIRate))
            Case "Total_CPP_EI"
                ' Combined lines add the rounded parts, so they match the sum of the printed
                ' figures.
                xrl.Text = String.Format(FormatStr, TotalCPP + TotalEI)
            Case "Total_QPP"
                xrl.Text = String.Format(FormatStr, QPPRemitted)
            Case "Total_PPIP"
                xrl.Text = String.Format(FormatStr, TotalPPIP)
            Case "Total_PPIP_Details"
                xrl.Text = String.Format("( {0} x {1} / {2} )", String.Format(FormatStr, PPIPAssess), _
                                String.Format(FormatStr4, PPIPRateER), String.Format(FormatStr4, PPIPRate))
            Case "Total_QPP_PPIP"
                xrl.Text = String.Format(FormatStr, QPPRemitted + TotalPPIP)
            Case Else
                RemoteClass.ShowMessageBox("Unknown label name in OverRemittance BeforePrint event handler: " & xrl.Name, "")
        End Select

    End Sub

    ''' <summary>
    ''' Fills in the Quebec-only rows for QC employees and clears them for every other province.
    ''' </summary>
    Private Sub BeforePrintQuebecEventHandler(ByVal sender As Object, _
                                                ByVal e As PrintEventArgs)
        ' Fill in Quebec labels
        Dim xrl As XRLabel
        Dim pIsQPP As Boolean

        xrl = DirectCast(sender, XRLabel)
        pIsQPP = (IfNull(Report.GetCurrentColumnValue("ProvEmp"), "") = "QC")
        ' For non-QC rows the text is cleared whatever the label's name, so the Quebec rows
        ' collapse.
        If Not pIsQPP Then
            ' Clear out this label for non-QC
            xrl.Text = String.Empty
            xrl.CanShrink = True
        Else
            Select Case xrl.Name
                Case "BoxA_RowLabel"
                    ' Blank out this label if both values are equal
                    If IfNull(Report.GetCurrentColumnValue("Income"), 0) = IfNull(Report.GetCurrentColumnValue("IncomeR1"), 0) Then
                        xrl.Text = String.Empty
                        xrl.CanShrink = True
                    Else
                        xrl.Text = CStr(xrl.Tag)
                    End If
                Case "IncomeR1"
                    If IfNull(Report.GetCurrentColumnValue("Income"), 0) = IfNull(Report.GetCurrentColumnValue("IncomeR1"), 0) Then
                        xrl.Text = String.Empty
                        xrl.CanShrink = True
                    End If
                ' The PPIP and Box E captions always come back from Tag for QC rows; names not
                ' listed here keep their text.
                Case "PPIP_RowLabel"
                    xrl.Text = CStr(xrl.Tag)
                Case "BoxE_RowLabel"
                    xrl.Text = CStr(xrl.Tag)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Shows the adjusted-totals labels only for companies that have active adjusted T4 slips and
    ''' marks each adjusted slip's title.
    ''' </summary>
    Private Sub BeforePrintT4AdjustedEventHandler(ByVal sender As System.Object, _
                                             ByVal e As System.Drawing.Printing.PrintEventArgs)
        Dim CompanyNumber, tmpCtlName As String
        Dim cnt As Integer
        Dim bAdjusted As Boolean
        Dim lbl As XRLabel

        lbl = DirectCast(sender, XRLabel)
        CompanyNumber = IfNull(Report.GetCurrentColumnValue("CompanyNumber"), "")

        ' The cached count is reused only while consecutive rows belong to the same company; a new
        ' company number triggers a fresh count of active adjusted T4 rows.
        If CompanyNumber = CurrentCompanyNumber Then
            ' We're on the next slip on this Company
            cnt = CurrentCompanyAdjustedSlips
        Else
            ' We've been triggered from a different Company
            cnt = CInt(IfNull(DataAccessInterface.DCountDR("*", "T4", "Adjusted And IsActive And CompanyNumber='" & CompanyNumber.Replace("'", "''") & "'", "MAINP"), 0))
            ' These two fields carry the count over to the next label or row of the same company.
            CurrentCompanyAdjustedSlips = cnt
            CurrentCompanyNumber = CompanyNumber
        End If

        ' Used for all labels/texts
        tmpCtlName = lbl.Name

        ' With no adjusted slips every label in this family is blanked, and the AdjTotal value
        ' labels are hidden as well.
        If cnt = 0 Then
            lbl.Text = "" : lbl.CanShrink = True
            ' If this label is one of the actual Adjusted Report values, make it blank
            If lbl.Name.EndsWith("AdjTotal") Then lbl.Visible = False
        Else
            ' The slip count is formatted into the localized heading; a count of 3 prints
            ' "Adjusted totals for 3 slips".
            If lbl.Name = "TotalSlipsAdj" Then
                ' This is not a value label, just a 1 row text label that we can enable
                lbl.Text = String.Format(EF(533, "{0:Adjusted totals for #,##0 slips}", "{0:Totaux ajustés de #,##0 feuillets}"), cnt)
            ElseIf lbl.Name.EndsWith("AdjTotal") Then
                ' AdjTotal labels are made visible again because an earlier company with no
                ' adjusted slips may have hidden them.
                lbl.Visible = True
            Else
                ' If this is an adjusted slip, put "Adjusted:" text in the Title label
                bAdjusted = CBool(IfNull(Report.GetCurrentColumnValue("Adjusted"), False))
                ' On an adjusted slip only AdjustedTitle gets new text and the other labels keep
                ' theirs; on a slip that is not adjusted every label here is blanked.
                If bAdjusted Then
                    If lbl.Name = "AdjustedTitle" Then
                        lbl.Text = EF(534, "Adjusted:", "Ajusté :")
                    End If
                Else
                    lbl.Text = "" : lbl.CanShrink = True
                End If
            End If
        End If
    End Sub

#Region "T4OtherInfo"

    ''' <summary>
    ''' Lists up to 25 other-information box and amount pairs for the current company, plus a totals
    ''' heading when there are any.
    ''' </summary>
    Private Sub BeforePrintT4OtherInfoEventHandler(ByVal sender As System.Object, _
                                             ByVal e As System.Drawing.Printing.PrintEventArgs)
        Dim lbl As XRLabel
        Dim CompanyNumber, CompanyName, Formula As String
        Dim sortedList As New ArrayList

        lbl = DirectCast(sender, XRLabel)
        CompanyNumber = IfNull(Report.GetCurrentColumnValue("CompanyNumber"), "")
        CompanyName = IfNull(Report.GetCurrentColumnValue("CompanyName"), "")
        Formula = "{0:#,##0.00;(#,##0.00)}"

        ' Get all the OtherInfo values for this Company
        For Each gbox As GenericBox In Me.T4OtherInfo
            ' Entries are kept in the order T4OtherInfo holds them, so slot N is the company's Nth
            ' entry.
            If gbox.CompanyNumber = CompanyNumber Then
                sortedList.Add(gbox)
            End If
        Next

        ' The heading is shown only when the company has at least one entry and is blanked
        ' otherwise; this label never reaches the slot loop.
        If lbl.Name = "T4OtherInfoTotals" Then
            If sortedList.Count = 0 Then
                lbl.Text = "" : lbl.CanShrink = True
            Else
                lbl.Text = EF(535, "Other Information Totals:", "Totaux des autres informations :")
            End If
            Return
        End If

        ' Labels named BoxLabelN and AmtLabelN, with N from 0 to 24, map to entry N. With 2
        ' entries, slots 0 and 1 are filled and slots 2 to 24 are blanked.
        For i As Integer = 0 To 24
            If i <= sortedList.Count - 1 Then
                If lbl.Name = "BoxLabel" & i.ToString Then
                    ' The entry is read late-bound from the ArrayList, and its box number follows
                    ' a localized "Box " or "Case " prefix.
                    lbl.Text = EF("Box ", "Case ") & sortedList(i).BoxNumber
                    Exit Sub
                ElseIf lbl.Name = "AmtLabel" & i.ToString Then
                    lbl.Text = String.Format(Formula, sortedList(i).Amount)
                    Exit Sub
                End If
            Else
                ' Any index past the last entry clears the label, so a slot label with no matching
                ' entry ends up blank.
                lbl.Text = "" : lbl.CanShrink = True
            End If
        Next
    End Sub

#End Region

#End Region

End Class
