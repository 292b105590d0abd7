' BeforePrint handlers for DevExpress report controls that rewrite a label's text or borders just
' before it renders. Several of them read the current row through Report.GetCurrentColumnValue and
' replace the bound text. Box amounts come from the in-memory T5013GBoxesCompany and
' T5013GBoxesPartner lists, and names and addresses are assembled into multiline text. Numbers,
' dates and booleans are passed through formatting helpers. The adjustment handler instead runs a
' query and rebinds a whole subreport. Each handler casts sender to the control type it expects,
' so it must be attached only to an XRLabel, or to an XtraReport for the adjustment handler.
Imports Common.CommonSpace
Imports Common.Globals
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DT.DataAccessInterface

Partial Public Class PrintReportsDX
    Implements IDisposable

    ''' <summary>
    ''' The label's name picks the source. A name starting with Footer_ looks up the company-level
    ''' list by the current CompanyNumber, and any other name looks up the per-slip list by the
    ''' current T5013_ID. The box number is the rest of the name after the prefix.
    ''' </summary>
    Private Sub BeforePrintT5013GBoxesEventHandler(sender As Object, e As Drawing.Printing.PrintEventArgs)

        ' Negatives print in parentheses: 1234.5 prints as 1,234.50 and -1234.5 as (1,234.50).
        Dim BoxAmountFormat As String = "{0:#,##0.00;(#,##0.00)}"
        Dim Label As XRLabel = CType(sender, XRLabel)
        Dim BoxToPrint As String = ""

        If Label.Name.StartsWith("Footer_") Then
            Dim CompanyNumber As String = IfNull(Report.GetCurrentColumnValue("CompanyNumber"), "")
            ' For a label named "Footer_Box 10" this leaves "10", which is then matched against
            ' BoxNumber.
            BoxToPrint = Label.Name.Replace("Footer_Box ", "")
            ' Reset on every row so that a box with no matching entry prints 0.00 rather than the
            ' previous row's amount.
            Label.Text = "0.00"
            ' The first entry matching both company and box wins, and any later duplicates are
            ' ignored.
            For Each GenBox As GenericBox In T5013GBoxesCompany
                If GenBox.CompanyNumber = CompanyNumber And GenBox.BoxNumber = BoxToPrint Then
                    Label.Text = String.Format(BoxAmountFormat, GenBox.Amount)
                    Exit For
                End If
            Next
        Else
            Dim IdToPrint As Long = IfNull(Report.GetCurrentColumnValue("T5013_ID"), 0)
            Dim NameToPrint As String = IfNull(Report.GetCurrentColumnValue("Name1"), "")
            ' A label named "Box 10" gives "10".
            BoxToPrint = Label.Name.Replace("Box ", "")
            Label.Text = "0.00"
            ' Matches on slip id and box number; the first match wins, and no match leaves 0.00.
            For Each GenBox As GenericBox In T5013GBoxesPartner
                If GenBox.SlipId = IdToPrint And GenBox.BoxNumber = BoxToPrint Then
                    Label.Text = String.Format(BoxAmountFormat, GenBox.Amount)
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Draws rule lines for total rows. IsTotal gives top and bottom borders, IsSubtotal gives a
    ''' top border only, and a missing column value counts as False.
    ''' </summary>
    Private Sub BeforePrintTotalLineEventHandler(sender As Object, e As Drawing.Printing.PrintEventArgs)
        Dim Label As XRLabel = CType(sender, XRLabel)
        Dim IsSubtotal As Boolean
        If CBool(IfNull(Label.Report.GetCurrentColumnValue("IsTotal"), False)) Then
            Label.Borders = (DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom)
        Else
            IsSubtotal = CBool(IfNull(Label.Report.GetCurrentColumnValue("IsSubtotal"), False))
            If IsSubtotal Then
                Label.Borders = (DevExpress.XtraPrinting.BorderSide.Top)
            Else
                ' Cleared explicitly because the same label prints again for each row, so borders
                ' set for a total row would otherwise carry over to the rows after it.
                Label.Borders = (DevExpress.XtraPrinting.BorderSide.None)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Formats a number as a BN
    ''' </summary>
    Private Sub BeforePrintFormatBNEventHandler(sender As Object, e As Drawing.Printing.PrintEventArgs)

        Dim label As XRLabel = CType(sender, XRLabel)
        label.Text = FormatBN(label.Text)
    End Sub

    Private Sub BeforePrintFormatDateEventHandler(sender As Object, e As Drawing.Printing.PrintEventArgs)

        Dim labelControl As XRLabel = CType(sender, XRLabel)
        Dim myDate As Date

        ' Text that does not parse as a date is left untouched.
        If IsDate(labelControl.Text) Then
            myDate = CDate(labelControl.Text)
            ' 1 January 1900 is treated as no date and prints blank.
            If myDate = #1/1/1900# Then
                labelControl.Text = ""
            Else
                ' The label's Tag holds the format string passed to Format.
                labelControl.Text = Format(myDate, CStr(labelControl.Tag))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Outputs a combination of FullName, Name2, CareOf, Address1, Address2,
    ''' City, Prov, Postal and Country.
    ''' </summary>

    Private Sub BeforePrintFormatNameAddressEventHandler(sender As Object, e As Drawing.Printing.PrintEventArgs)

        Dim Label As XRLabel = CType(sender, XRLabel)
        ' The label's own Name doubles as the column name for the first printed line.
        Dim LabelName As String = CStr(IfNull(Report.GetCurrentColumnValue(Label.Name), ""))
        Dim Name2 As String = ""
        Dim Address1 As String
        Dim Address2 As String
        Dim CareOf As String = ""
        Dim City As String
        Dim Prov As String
        Dim Postal As String
        Dim Country As String
        Dim PostalAddress As String
        Dim Printing As String

        ' Company tables supply Name2 and CareOf. Other tables supply Name2ToPrint and never a
        ' care-of line.
        If MainTable.StartsWith("COMPANY") Then
            Name2 = IfNull(Report.GetCurrentColumnValue("Name2"), "").ToString.Trim
            CareOf = IfNull(Report.GetCurrentColumnValue("CareOf"), "").ToString.Trim
        Else
            ' If the column is absent, the exception is swallowed and Name2 stays empty.
            Try
                Name2 = IfNull(Report.GetCurrentColumnValue("Name2ToPrint"), "").ToString.Trim
            Catch ex As Exception
                'For the Ministry report, the column is not used
            End Try
        End If
        Address1 = IfNull(Report.GetCurrentColumnValue("Address1"), "").ToString.Trim
        Address2 = IfNull(Report.GetCurrentColumnValue("Address2"), "").ToString.Trim
        City = IfNull(Report.GetCurrentColumnValue("City"), "").ToString.Trim
        Prov = IfNull(Report.GetCurrentColumnValue("Prov"), "").ToString.Trim
        Postal = IfNull(Report.GetCurrentColumnValue("Postal"), "").ToString.Trim
        Country = FormatCountry(IfNull(Report.GetCurrentColumnValue("Country"), ""))

        ' Separators appear only with their parts: City Ottawa, Prov ON and Postal K1A 0B1 give
        ' "Ottawa, ON  K1A 0B1", and with no city this becomes "ON  K1A 0B1".
        PostalAddress = City & IIf(City.Length > 0, ", ", "") & Prov & IIf(Postal.Length > 0, "  ", "") & Postal

        ' Removing the binding and enabling growth and multiline lets the composed text replace
        ' the bound value and show every line.
        Label.DataBindings.Clear()
        Label.CanGrow = True
        Label.Multiline = True

        ' Each non-empty part is followed by a line break and empty parts are skipped, so no blank
        ' lines appear. The name line always ends with a break.
        Printing = LabelName & vbCrLf & _
            Name2 & IIf(Name2.Length > 0, vbCrLf, "") & _
            CareOf & IIf(CareOf.Length > 0, vbCrLf, "") & _
            Address1 & IIf(Address1.Length > 0, vbCrLf, "") & _
            Address2 & IIf(Address2.Length > 0, vbCrLf, "") & _
            PostalAddress & IIf(PostalAddress.Length > 0, vbCrLf, "") & _
            Country & IIf(Country.Length > 0, vbCrLf, "")

        Label.Text = Printing

    End Sub

    Private Sub BeforePrintFormatNameOnlyEventHandler(sender As Object, e As Drawing.Printing.PrintEventArgs)

        Dim Label As XRLabel = CType(sender, XRLabel)
        Dim LabelName As String = CStr(IfNull(Report.GetCurrentColumnValue(Label.Name), ""))
        Dim Name2 As String = ""
        Dim Printing As String

        Try
            Name2 = IfNull(Report.GetCurrentColumnValue("Name2ToPrint"), "").ToString.Trim
        Catch ex As Exception
            'For the Ministry report, the column is not used
        End Try

        Label.DataBindings.Clear()
        Label.CanGrow = True
        Label.Multiline = True

        ' The break is added only when a second name exists, so a single name prints on one line.
        Printing = LabelName & IIf(Name2.Length > 0, vbCrLf, "") & Name2
        Label.Text = Printing

    End Sub

    ''' <summary>
    ''' Formats a number as a SIN
    ''' </summary>
    Private Sub BeforePrintFormatSINEventHandler(sender As Object, e As Drawing.Printing.PrintEventArgs)

        Dim label As XRLabel = CType(sender, XRLabel)
        label.Text = FormatSin(label.Text)
    End Sub

    Private Sub BeforePrintFormatSinBNTrustEventHandler(sender As Object, e As Drawing.Printing.PrintEventArgs)

        Dim label As XRLabel = CType(sender, XRLabel)
        label.Text = FormatSinBNTrust(label.Text)
    End Sub

    Private Sub BeforePrintFormatYesNoEventHandler(sender As Object, e As Drawing.Printing.PrintEventArgs)

        Dim label As XRLabel = CType(sender, XRLabel)
        ' Only the exact text "True" prints as yes; any other text, including empty, prints as no.
        label.Text = IIf(label.Text = "True", EF("Yes", "Oui"), EF("No", "Non"))
    End Sub

    ''' <summary>
    ''' Attached to the adjustment subreport itself, this handler requeries that report's data for
    ''' the company on the current row of the outer Report.
    ''' </summary>
    Private Sub BeforePrintAdjustmentTotalsEventHandler(sender As Object, e As Drawing.Printing.PrintEventArgs)
        Dim AdjReport As XtraReport = DirectCast(sender, XtraReport)
        Dim CurrentCompany As String = CStr(IfNull(Report.GetCurrentColumnValue("Company.CompanyNumber"), ""))
        ' A positive R1Slips value on the company record decides whether RL-1 adjustment lines are
        ' included alongside T4 ones. Single quotes are doubled so the company number stays inside
        ' the SQL literal.
        Dim HasSlipsR1 As Boolean = IfNull(DT.DataAccessInterface.DLookupDR("R1Slips", "Company", "CompanyNumber='" & CurrentCompany.Replace("'", "''") & "'", "MAINP"), 0) > 0
        Dim Filter As String = "Adjustment_Totals.CompanyNumber ='" & CurrentCompany.Replace("'", "''") & "'" & " And " &
                                IIf(HasSlipsR1, "(SlipType='RL-1' or SlipType='T4')", "SlipType='T4'")

        Dim dsAdjustmentTotals As New DataSet
        ' Joined to Company so each row carries the company name and adjustment text, ordered by
        ' slip type and then line number.
        Dim strSQL As String = "Select Adjustment_Totals.*, Company.Name1, Company.AdjOptionsText " & _
            "From Adjustment_Totals Inner Join Company On Adjustment_Totals.CompanyNumber=Company.CompanyNumber " & _
            "Where " & Filter & " Order By SlipType, LineNumber"

        ' The connection is set up before DTMain fills the dataset, and the subreport is then
        ' rebound to the new table.
        CreateTaxslipConnection()
        DTMain.CreateDataSet(dsAdjustmentTotals, "Adjustment_Totals", strSQL)
        AdjReport.DataSource = dsAdjustmentTotals
        AdjReport.DataMember = "Adjustment_Totals"

    End Sub

End Class
