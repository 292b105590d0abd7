' Lays out the detail and group-footer bands of a payroll adjustment report, adding fixed captions
' and data-bound fields to a DevExpress report at positions measured in multiples of one detail
' line height. The employee block is built only when the first data row has a company number;
' otherwise the report gets an empty detail band and only the footer. Several rows have labels
' named and wired to shared BeforePrint handlers, which are reached for each record at print time.
' The footer closes the report with a count of slips.
Option Explicit On 
Option Strict Off
Imports Common
Imports Common.Utilities, Common.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters
Imports System
Imports System.Drawing

Partial Public Class PrintReportsDX
   Implements IDisposable
#Region "Enumerations"
#End Region
#Region "Constants"
   ''' <summary>
   ''' Positive values print with thousands separators and two decimals, and negatives go in
   ''' parentheses without a minus sign, so -1234.5 prints as (1,234.50).
   ''' </summary>
   Private Const CurrencyFormat As String = "#,##0.00;(#,##0.00)" ' format for currency fields
#End Region
#Region "Member Variables"
   'These are made members (can make locals) mainly for speed but also to assure consistency between different subs which use the same font
#End Region
#Region "Structures"
#End Region
#Region "Constructor"
#End Region
#Region "Public Properties"
#End Region
#Region "Public Methods"
#End Region
#Region "Event Handlers"
#End Region

   ''' <summary>
   ''' Builds one detail band of twelve text rows plus a closing rule, then a group footer with the
   ''' slip count. It relies on Report, DataToPrint, DetailFont, DetailFontBold and UseablePageWidth
   ''' being set up before it is called.
   ''' </summary>
   Private Sub CreateAdjustmentReport_Detail()

      ' Every vertical position below is a whole or fractional multiple of this height, so
      ' changing the detail font size moves all rows together.
      Dim LineL As Single = GetLineHeight(DetailFont.Size, "Arial")

      ' D1
      Dim Band1 As New DetailBand
      ' KeepTogether keeps one employee's block from being split across a page break.
      Band1.KeepTogether = True
      Report.Bands.Add(Band1)

      ' Label control for the detail band
      Dim RowLabel As XRLabel

      'Detail D1
      'EMPLOYMENT INCOME (BOX 14)
      '-----------------------------------------

      Dim LabelColumn As Short
      ' These starting columns serve the four header rows. They are reassigned further down for
      ' the five-column table, so reordering that code shifts every table row.
      Dim LeftIncomeColumn As Short = 20
      Dim IncomeColumn As Short = 230
      Dim RemarkColumn As Short = 330
      Dim RightIncomeColumn As Short = 530
      Dim DifferenceColumn As Short
      Dim EndRemarkColumn As Short
      Dim VertLocation As Short


      ' Only row 0 of table 0 is tested, so a null company number there skips the whole layout for
      ' every record, not just for that row.
      If Not IsDBNull(DataToPrint.Tables(0).Rows(0).Item("T4Adj.CompanyNumber")) Then
         'EMPLOYMENT INCOME (BOX 14)

         'Name, Employee #, Sin
         VertLocation = CShort(0 * LineL)
         ' Row 0 holds the name, SIN and employee number. Each value label sits at a fixed offset
         ' (50 or 85) to the right of its caption at the same column.
         Adj_AddDataLabel(Band1, "Name1ToPrint", 0, VertLocation, DetailFontBold, 400, "", "Left", False)
         Adj_AddTextLabel(Band1, EF(489, "S.I.N.:", "NAS :"), RemarkColumn, VertLocation, DetailFont, 400, "Left", False)
         Adj_AddDataLabel(Band1, "SINMsg", RemarkColumn + 50, VertLocation, DetailFont, 400, "", "Left", False)
         Adj_AddTextLabel(Band1, EF(490, "Employee #:", "N° de l'employé :"), RightIncomeColumn, VertLocation, DetailFont, 400, "Left", False)
         Adj_AddDataLabel(Band1, "EmpNum", RightIncomeColumn + 85, VertLocation, DetailFont, 400, "", "Left", False)

         ' Row 1 is at one line height; with a 14-unit line it would sit at y = 14. The
         ' pensionable-weeks value uses "#0.00", so 12 prints as 12.00.
         VertLocation = CShort(1 * LineL)
         'Employment Income
         Adj_AddTextLabel(Band1, EF(491, "Employment income (Box 14):", "Revenus d'emploi (case 14) :"), LeftIncomeColumn, VertLocation, DetailFont, 400, "Left", False)
         Adj_AddDataLabel(Band1, "Income", IncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Left", False)
         Adj_AddTextLabel(Band1, EF(492, "Pensionable weeks...........:", "Semaines ouvrant droit à la pension :"), RemarkColumn, VertLocation, DetailFont, 400, "Left", False)
         Adj_AddDataLabel(Band1, "CPPWeeks", RightIncomeColumn, VertLocation, DetailFont, 400, "#0.00", "Left", False)

         VertLocation = CShort(2 * LineL)
         'EMPLOYMENT INCOME (Box A)
         RowLabel = Adj_AddTextLabel(Band1, EF(493, "Employment income (Box A):", "Revenus d'emploi (case A) :"), LeftIncomeColumn, VertLocation, DetailFont, 400, "Left", False)
         ' The Name is assigned before the handler is attached, giving each label an identity that
         ' the shared handler's sender carries at print time.
         RowLabel.Name = "BoxA_RowLabel" : AddHandler RowLabel.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         RowLabel = Adj_AddDataLabel(Band1, "IncomeR1", IncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Left", False)
         RowLabel.Name = "IncomeR1" : AddHandler RowLabel.BeforePrint, AddressOf BeforePrintQuebecEventHandler

         VertLocation = CShort(3 * LineL)
         'EI INSURABLE EARNINGS (BOX 24)
         RowLabel = Adj_AddTextLabel(Band1, EF(494, "EI insurable earnings (Box 24):", "Gains assurables d'AE (case 24) :"), LeftIncomeColumn, VertLocation, DetailFont, 400, "Left", False)
         ' Row 3 carries two pairs side by side: EI insurable earnings on the left and CPP
         ' pensionable earnings at the remark column, all handled by the earnings handler.
         RowLabel.Name = "EIEarn_RowLabel" : AddHandler RowLabel.BeforePrint, AddressOf BeforePrintEarningsEventHandler
         RowLabel = Adj_AddDataLabel(Band1, "EIEarn", IncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Left", False)
         RowLabel.Name = "EIEarn" : AddHandler RowLabel.BeforePrint, AddressOf BeforePrintEarningsEventHandler


         'PENSIONABLE EARNINGS (BOX 26)
         RowLabel = Adj_AddTextLabel(Band1, EF(495, "Pensionable earnings (Box 26):", "Gains ouvrant droit à pension du RPC (case 26) :"), RemarkColumn, VertLocation, DetailFont, 400, "Left", False)
         ' This caption and its value share the same VertLocation as the EI pair, so both pairs
         ' print on one line.
         RowLabel.Name = "CPPEarn_RowLabel" : AddHandler RowLabel.BeforePrint, AddressOf BeforePrintEarningsEventHandler
         RowLabel = Adj_AddDataLabel(Band1, "CPPEarn", RightIncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Left", False)
         RowLabel.Name = "CPPEarn" : AddHandler RowLabel.BeforePrint, AddressOf BeforePrintEarningsEventHandler

         ' Row 4 has only a caption and no bound value; the label passes 600 rather than the 400
         ' used elsewhere.
         VertLocation = CShort(4 * LineL)
         'EI EARNINGS BASED ON EI DEDUCTED
         RowLabel = Adj_AddTextLabel(Band1, EF(496, "EI earnings based on EI deducted: ", "Gains assurables d'AE ajusté :"), LeftIncomeColumn, VertLocation, DetailFont, 600, "Left", False)
         RowLabel.Name = "EIEarn_Adjusted" : AddHandler RowLabel.BeforePrint, AddressOf BeforePrintEarningsEventHandler

         ' The table columns are narrower and right-aligned, so each number's right edge lines up
         ' under its heading. The remark column starts at 520, just past the difference column at
         ' 500.
         IncomeColumn = 210
         RemarkColumn = 310
         RightIncomeColumn = 410
         DifferenceColumn = 500
         EndRemarkColumn = 520
         ' The heading for the difference column takes two rows: "Increase" on row 5 and
         ' "(Decrease)" on row 6, placed at the same column.
         VertLocation = CShort(5 * LineL)
         'Employee Payroll section
         'column headings for CPP table
         Adj_AddTextLabel(Band1, EF(497, "Increase", "Augmentation"), DifferenceColumn, VertLocation, DetailFontBold, 400, "Right", False)
         VertLocation = CShort(6 * LineL)
         Adj_AddTextLabel(Band1, EF(498, "Entered", "Entrée"), IncomeColumn, VertLocation, DetailFontBold, 400, "Right", False)
         Adj_AddTextLabel(Band1, EF(499, "Calculated", "Calculé"), RemarkColumn, VertLocation, DetailFontBold, 400, "Right", False)
         Adj_AddTextLabel(Band1, EF(500, "Adjusted", "Ajusté"), RightIncomeColumn, VertLocation, DetailFontBold, 400, "Right", False)
         Adj_AddTextLabel(Band1, EF(501, "(Decrease)", "(Diminution)"), DifferenceColumn, VertLocation, DetailFontBold, 400, "Right", False)
         Adj_AddTextLabel(Band1, EF(502, "Remarks", "Remarques"), EndRemarkColumn, VertLocation, DetailFontBold, 400, "Left", False)

         'CPP CONTS (BOX 16)
         VertLocation = CShort(7 * LineL)
         ' The CPP row uses plain text labels with "0.00" as their starting text instead of data
         ' bindings. Each gets a distinct Name and the same CPP/QPP handler, which is the only
         ' code here that can change what they show.
         Dim QPP_CPP As XRLabel = Adj_AddTextLabel(Band1, EF(2133, "CPP (Box 16)", "RPC (case 16)"), LeftIncomeColumn, VertLocation, DetailFont, 400, "Left", False)
         QPP_CPP.Name = "CPP_RowLabel" : AddHandler QPP_CPP.BeforePrint, AddressOf BeforePrintCPP_QPPEventHandler
         Dim CPPEntered As XRLabel = Adj_AddTextLabel(Band1, "0.00", IncomeColumn, VertLocation, DetailFont, 400, "Right", False)
         CPPEntered.Name = "CPP_Entered" : AddHandler CPPEntered.BeforePrint, AddressOf BeforePrintCPP_QPPEventHandler
         Dim CPPCalculated As XRLabel = Adj_AddTextLabel(Band1, "0.00", RemarkColumn, VertLocation, DetailFont, 400, "Right", False)
         CPPCalculated.Name = "CPP_Calculated" : AddHandler CPPCalculated.BeforePrint, AddressOf BeforePrintCPP_QPPEventHandler
         Dim CPPAdjusted As XRLabel = Adj_AddTextLabel(Band1, "0.00", RightIncomeColumn, VertLocation, DetailFont, 400, "Right", False)
         CPPAdjusted.Name = "CPP_Adjusted" : AddHandler CPPAdjusted.BeforePrint, AddressOf BeforePrintCPP_QPPEventHandler
         Dim CPPDifference As XRLabel = Adj_AddTextLabel(Band1, "0.00", DifferenceColumn, VertLocation, DetailFont, 400, "Right", False)
         CPPDifference.Name = "CPP_Difference" : AddHandler CPPDifference.BeforePrint, AddressOf BeforePrintCPP_QPPEventHandler
         Dim CPPMsg As XRLabel = Adj_AddTextLabel(Band1, "0.00", EndRemarkColumn, VertLocation, DetailFont, 400, "Left", False)
         CPPMsg.Name = "CPP_Message" : AddHandler CPPMsg.BeforePrint, AddressOf BeforePrintCPP_QPPEventHandler

         'EI PREMIUMS (BOX 18)
         VertLocation = CShort(8 * LineL)
         ' The EI row is bound directly to the Entered, Calc, Adj, Diff and Msg fields, with no
         ' print-time handlers, so it always prints.
         Adj_AddTextLabel(Band1, EF(503, "EI (Box 18)", "AE (case 18)"), LeftIncomeColumn, VertLocation, DetailFont, 400, "Left", False)
         Adj_AddDataLabel(Band1, "EI", IncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         Adj_AddDataLabel(Band1, "EICalc", RemarkColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         Adj_AddDataLabel(Band1, "EIAdj", RightIncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         Adj_AddDataLabel(Band1, "EIDiff", DifferenceColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         Adj_AddDataLabel(Band1, "EIMsg", EndRemarkColumn, VertLocation, DetailFont, 400, "", "Left", False)

         ' PPIP 
         VertLocation = CShort(9 * LineL)
         ' Only the PPIP row caption is given a Name. The five value labels get the Quebec handler
         ' but keep whatever name Adj_AddDataLabel assigns.
         Dim PPIPLabel As XRLabel = Adj_AddTextLabel(Band1, EF(504, "PPIP (Box 55)", "RPAP (case 55)"), LeftIncomeColumn, VertLocation, DetailFont, 400, "Left", False)
         PPIPLabel.Name = "PPIP_RowLabel" : AddHandler PPIPLabel.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         Dim PPIPEntered As XRLabel = Adj_AddDataLabel(Band1, "PPIP", IncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         AddHandler PPIPEntered.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         Dim PPIPCalculated As XRLabel = Adj_AddDataLabel(Band1, "PPIPCalc", RemarkColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         AddHandler PPIPCalculated.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         Dim PPIPAdjusted As XRLabel = Adj_AddDataLabel(Band1, "PPIPAdj", RightIncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         AddHandler PPIPAdjusted.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         Dim PPIPDifference As XRLabel = Adj_AddDataLabel(Band1, "PPIPDiff", DifferenceColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         AddHandler PPIPDifference.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         Dim PPIPMsg As XRLabel = Adj_AddDataLabel(Band1, "PPIPMsg", EndRemarkColumn, VertLocation, DetailFont, 400, "", "Left", False)
         AddHandler PPIPMsg.BeforePrint, AddressOf BeforePrintQuebecEventHandler

         'INCOME TAXES T4(BOX 22)
         VertLocation = CShort(10 * LineL)
         ' The federal tax row follows the same five-column pattern as the EI row and has no
         ' handlers.
         Adj_AddTextLabel(Band1, EF(505, "T4 Tax (Box 22)", "Impôt T4 (case 22)"), LeftIncomeColumn, VertLocation, DetailFont, 400, "Left", False)
         Adj_AddDataLabel(Band1, "Tax", IncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         Adj_AddDataLabel(Band1, "TaXCalc", RemarkColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         Adj_AddDataLabel(Band1, "TaxAdj", RightIncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         Adj_AddDataLabel(Band1, "TaxDiff", DifferenceColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         Adj_AddDataLabel(Band1, "TaxMsg", EndRemarkColumn, VertLocation, DetailFont, 400, "", "Left", False)

         'INCOME TAXES RL-1(BOX E)
         VertLocation = CShort(11 * LineL)
         ' The RL-1 tax row is wired like the PPIP row: a named caption plus five bound labels,
         ' all using the Quebec handler.
         Dim TaxRL1Label As XRLabel = Adj_AddTextLabel(Band1, EF(506, "RL-1 Tax (Box E)", "Impôt du Québec (case E)"), LeftIncomeColumn, VertLocation, DetailFont, 400, "Left", False)
         TaxRL1Label.Name = "BoxE_RowLabel" : AddHandler TaxRL1Label.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         Dim TaxR1Entered As XRLabel = Adj_AddDataLabel(Band1, "TaxR1", IncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         AddHandler TaxR1Entered.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         Dim TaxR1Calculated As XRLabel = Adj_AddDataLabel(Band1, "TaxR1Calc", RemarkColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         AddHandler TaxR1Calculated.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         Dim TaxR1Adjusted As XRLabel = Adj_AddDataLabel(Band1, "TaxR1Adj", RightIncomeColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         AddHandler TaxR1Adjusted.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         Dim TaxR1Difference As XRLabel = Adj_AddDataLabel(Band1, "TaxR1Diff", DifferenceColumn, VertLocation, DetailFont, 400, CurrencyFormat, "Right", False)
         AddHandler TaxR1Difference.BeforePrint, AddressOf BeforePrintQuebecEventHandler
         Dim TaxR1Message As XRLabel = Adj_AddDataLabel(Band1, "TaxR1Msg", EndRemarkColumn, VertLocation, DetailFont, 400, "", "Left", False)
         AddHandler TaxR1Message.BeforePrint, AddressOf BeforePrintQuebecEventHandler

         'space at end of section
         VertLocation = CShort(12 * LineL)
         ' LabelColumn is never assigned, so it stays at zero and this blank label spans the
         ' usable page width from the left margin. Its top border draws a rule under each
         ' employee's block.
         Adj_AddTextLabel(Band1, "   ", LabelColumn, VertLocation, DetailFont, UseablePageWidth, "Left", False).Borders = DevExpress.XtraPrinting.BorderSide.Top


      End If
      ' Initialize Group Footer Band
      Dim Band2 As New GroupFooterBand
      ' The band is two and a half lines tall. With a 14-unit line, CInt(35.0) gives 35.
      Band2.Height = CInt(LineL * 2.5)
      Report.Bands.Add(Band2)

      ' The label starts one and a half lines down. With a 14-unit line it runs from 21 to 35,
      ' ending exactly at the band's bottom edge.
      VertLocation = CShort(1.5 * LineL) : ' Let's start things below the start of the band, so that there's a blank line at the top

      'GRAND FINAL

      '' Slip-count label
      Dim SlipCountLabel As New XRLabel
      ' The binding uses whatever column is first in table 0, so the count depends on the column
      ' order of that table.
      SlipCountLabel.DataBindings.Add("Text", Report.DataSource, DataToPrint.Tables(0).Columns(0).ColumnName)

      ' A Count summary that runs per group resets at each group and counts the rows bound to that
      ' column.
      SlipCountLabel.Summary.Func = SummaryFunc.Count
      SlipCountLabel.Summary.Running = SummaryRunning.Group
      ' Rows whose first column is null are left out of the count.
      SlipCountLabel.Summary.IgnoreNullValues = True
      SlipCountLabel.Size = New Size(300, CInt(LineL))
      SlipCountLabel.Font = DetailFontBold
      ' The {0:...} pattern wraps the count in a caption, and #,##0 adds thousands separators, so
      ' 1250 slips prints as "Total slips in report: 1,250".
      SlipCountLabel.Summary.FormatString = EF(507, "{0:Total slips in report: #,##0}", "{0:Feuillets dans le rapport: #,##0}")
      ' The label sits at VertLocation, below a blank line. The 2.5-line band height leaves room
      ' for it.
      SlipCountLabel.Location = New Point(LabelColumn, VertLocation)
      Band2.Controls.Add(SlipCountLabel)


   End Sub

End Class ' PrintReportsDX
