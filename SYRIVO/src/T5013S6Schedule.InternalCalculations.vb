' Recalculates the capital-gain schedule from the form's grids. For each section grid A to J, K1,
' K2 and K3, it derives every row's gain as proceeds minus ACB minus outlays, writes that gain
' back into the row, and adds the row into section totals. Each total is kept twice: once in a
' field such as _ATotalGain, which is zeroed and summed only when IsOverridden reports it is not
' overridden, and once in a local running sum that feeds the section's footer grid when
' ToBeDisplayed is set. The K sections instead sum two other columns per row into Gain0 and Gain50
' totals, which are then combined across K1 to K3. The last step adds the section gain fields, the
' combined Gain50 total and three fields not computed here into _TotalCapGains, so those three
' must already hold their values.
Imports Common

Partial Public Class T5013S6Schedule
    Inherits T5013S6_Schedule_Fields

    ''' <summary>
    ''' Takes no arguments and returns nothing; its results are the rewritten row gain cells, the
    ''' footer cells and this class's total fields. Sections run in a fixed order, A to J and then
    ''' K1 to K3, and the grand total at the end reads fields filled by every earlier section, so
    ''' any new section must come before it. Running it twice on unchanged grids gives the same
    ''' results, because each non-overridden field is zeroed before it is summed.
    ''' </summary>
    Public Sub InternalCalculations()
        Try
            ' Set before any work and cleared only in the Finally block, so it is False again
            ' after both a normal run and a caught exception.
            Calculating = True

            ' As Decimal locals these start at 0. Only n is assigned later, just before the K
            ' adjustment total.
            Dim n As Decimal, EmptyGainPreviousYear As Decimal, NonEmptyGainsCurrentYear As Decimal
            Dim MyTimer As New Common.OurTimer
            ' The timer is started and restarted before the first section, so the elapsed time
            ' logged at the end covers every section.
            MyTimer.StartTimer()
            MyTimer.RestartTimer()


            ' Running totals for the section being processed. They are summed regardless of
            ' overrides and feed only the footer grid, so a footer can show a different value from
            ' an overridden total field.
            Dim TempTotalProceeds As Decimal
            Dim TempTotalACB As Decimal
            Dim TempTotalOutlays As Decimal
            Dim TempTotalGain As Decimal

            ' Per-row values shared by all sections; each is reassigned at the top of every
            ' iteration, so nothing carries from one row to the next.
            Dim RowProceeds As Decimal
            Dim RowACB As Decimal
            Dim RowOutlays As Decimal
            Dim RowGain As Decimal

            ' ii1 is the row index for every loop. Each NumberXPeriods holds its grid's last data
            ' row index, NewRowIndex - 1, and its loop runs from 0 to that value inclusive.
            Dim ii1 As Integer, NumberBPeriods As Integer, NumberCPeriods As Integer, NumberDPeriods As Integer
            Dim NumberEPeriods As Integer, NumberFPeriods As Integer, NumberGPeriods As Integer
            Dim NumberHPeriods As Integer, NumberIPeriods As Integer, NumberJPeriods As Integer, NumberK1Periods As Integer
            Dim NumberK2Periods As Integer, NumberK3Periods As Integer

            '''''''''''''''''''''''''''''''''''''''''''

            'First, total up all the Proceeds

            TempTotalProceeds = 0D
            TempTotalACB = 0D
            TempTotalOutlays = 0D
            TempTotalGain = 0D

            ' An overridden total keeps the value it already holds; only non-overridden totals
            ' restart at 0. The same name string is checked again for every row below, so the name
            ' here and in the loop must match exactly.
            If Not IsOverridden("ATotalProceeds") Then Me._ATotalProceeds = 0D
            If Not IsOverridden("ATotalACB") Then Me._ATotalACB = 0D
            If Not IsOverridden("ATotalOutlays") Then Me._ATotalOutlays = 0D
            If Not IsOverridden("ATotalGain") Then Me._ATotalGain = 0D


            ' Rows 0 through NewRowIndex - 1 are read, so the row at NewRowIndex is excluded. With
            ' three data rows and NewRowIndex 3, rows 0, 1 and 2 are read. If NewRowIndex is 0 or
            ' -1, the upper bound is -1 or -2, the body never runs, and the section totals stay at
            ' 0.
            For ii1 = 0 To Me.dgv_A.NewRowIndex - 1
                ' Each cell is read through IfNull with 0 as the fallback. The Object value is
                ' converted implicitly to Decimal, so non-numeric text raises an exception that
                ' ends the whole calculation in the Catch block.
                RowProceeds = IfNull(Me.dgv_A.Item(Me.Type1_Col5, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_A.Item(Me.Type1_Col6, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_A.Item(Me.Type1_Col7, ii1).Value, 0)
                ' The gain can be negative. Proceeds 1000, ACB 600 and outlays 50 give 350;
                ' proceeds 200, ACB 500 and outlays 0 give -300, which lowers the section total.
                RowGain = RowProceeds - RowACB - RowOutlays

                ' The derived gain overwrites the row's gain cell on every run, whether or not the
                ' form is displayed, so any value typed into that cell is replaced.
                Me.dgv_A.Item(Me.Type1_Col8, ii1).Value = RowGain

                ' The footer sums are added unconditionally, even when the matching field is
                ' overridden.
                TempTotalProceeds = TempTotalProceeds + RowProceeds
                TempTotalACB = TempTotalACB + RowACB
                TempTotalOutlays = TempTotalOutlays + RowOutlays
                TempTotalGain = TempTotalGain + RowGain

                ' Fields accumulate only while not overridden. Together with the reset above, a
                ' non-overridden field ends equal to the footer sum: rows with gains 350 and -300
                ' leave _ATotalGain at 50.
                If Not IsOverridden("ATotalProceeds") Then Me._ATotalProceeds = Me._ATotalProceeds + RowProceeds
                If Not IsOverridden("ATotalACB") Then Me._ATotalACB = Me._ATotalACB + RowACB
                If Not IsOverridden("ATotalOutlays") Then Me._ATotalOutlays = Me._ATotalOutlays + RowOutlays
                If Not IsOverridden("ATotalGain") Then Me._ATotalGain = Me._ATotalGain + RowGain


            Next

            ' Footer cells are written only when the form is displayed. Columns 1 to 4 of footer
            ' row 0 receive proceeds, ACB, outlays and gain, and the total fields above are
            ' updated either way.
            If Me.ToBeDisplayed Then
                Me.dgv_AFoot(1, 0).Value = TempTotalProceeds
                Me.dgv_AFoot(2, 0).Value = TempTotalACB
                Me.dgv_AFoot(3, 0).Value = TempTotalOutlays
                Me.dgv_AFoot(4, 0).Value = TempTotalGain
            End If


            ' Cleared so section B starts from 0; without this, A's sums would be carried into B's
            ' footer.
            TempTotalProceeds = 0D
            TempTotalACB = 0D
            TempTotalOutlays = 0D
            TempTotalGain = 0D

            ''''''''''''''''''''''''''''''''''''''''


            If Not IsOverridden("BTotalProceeds") Then Me._BTotalProceeds = 0D
            ' Section B repeats A's pattern with the Type2 layout: proceeds, ACB and outlays in
            ' columns 3 to 5, and the gain in column 6.
            If Not IsOverridden("BTotalACB") Then Me._BTotalACB = 0D
            If Not IsOverridden("BTotalOutlays") Then Me._BTotalOutlays = 0D
            If Not IsOverridden("BTotalGain") Then Me._BTotalGain = 0D

            ' This is -1 when NewRowIndex is 0, so an empty grid skips the loop.
            NumberBPeriods = Me.dgv_B.NewRowIndex - 1

            For ii1 = 0 To NumberBPeriods
                RowProceeds = IfNull(Me.dgv_B.Item(Me.Type2_Col3, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_B.Item(Me.Type2_Col4, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_B.Item(Me.Type2_Col5, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_B.Item(Me.Type2_Col6, ii1).Value = RowGain

                ' Here the fields are summed before the footer sums, the reverse of section A; the
                ' order has no effect because the two sets of totals never read each other.
                If Not IsOverridden("BTotalProceeds") Then Me._BTotalProceeds = Me._BTotalProceeds + RowProceeds
                If Not IsOverridden("BTotalACB") Then Me._BTotalACB = Me._BTotalACB + RowACB
                If Not IsOverridden("BTotalOutlays") Then Me._BTotalOutlays = Me._BTotalOutlays + RowOutlays
                If Not IsOverridden("BTotalGain") Then Me._BTotalGain = Me._BTotalGain + RowGain

                TempTotalProceeds = TempTotalProceeds + RowProceeds
                TempTotalACB = TempTotalACB + RowACB
                TempTotalOutlays = TempTotalOutlays + RowOutlays
                TempTotalGain = TempTotalGain + RowGain


            Next

            If Me.ToBeDisplayed Then
                Me.dgv_BFoot(1, 0).Value = TempTotalProceeds
                Me.dgv_BFoot(2, 0).Value = TempTotalACB
                Me.dgv_BFoot(3, 0).Value = TempTotalOutlays
                Me.dgv_BFoot(4, 0).Value = TempTotalGain
            End If

            ' Reset before section C for the same reason as after A.
            TempTotalProceeds = 0D
            TempTotalACB = 0D
            TempTotalOutlays = 0D
            TempTotalGain = 0D

            '''''''''''''''''''''''''''''''''''''''''''''



            If Not IsOverridden("CTotalProceeds") Then Me._CTotalProceeds = 0D
            ' Section C alone uses the Type3 layout: columns 4 to 6 are read and the gain goes to
            ' column 7.
            If Not IsOverridden("CTotalACB") Then Me._CTotalACB = 0D
            If Not IsOverridden("CTotalOutlays") Then Me._CTotalOutlays = 0D
            If Not IsOverridden("CTotalGain") Then Me._CTotalGain = 0D

            NumberCPeriods = Me.dgv_C.NewRowIndex - 1

            For ii1 = 0 To NumberCPeriods
                RowProceeds = IfNull(Me.dgv_C.Item(Me.Type3_Col4, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_C.Item(Me.Type3_Col5, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_C.Item(Me.Type3_Col6, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_C.Item(Me.Type3_Col7, ii1).Value = RowGain

                If Not IsOverridden("CTotalProceeds") Then Me._CTotalProceeds = Me._CTotalProceeds + RowProceeds
                If Not IsOverridden("CTotalACB") Then Me._CTotalACB = Me._CTotalACB + RowACB
                If Not IsOverridden("CTotalOutlays") Then Me._CTotalOutlays = Me._CTotalOutlays + RowOutlays
                If Not IsOverridden("CTotalGain") Then Me._CTotalGain = Me._CTotalGain + RowGain

                TempTotalProceeds = TempTotalProceeds + RowProceeds
                TempTotalACB = TempTotalACB + RowACB
                TempTotalOutlays = TempTotalOutlays + RowOutlays
                TempTotalGain = TempTotalGain + RowGain

            Next

            If Me.ToBeDisplayed Then
                Me.dgv_CFoot(1, 0).Value = TempTotalProceeds
                Me.dgv_CFoot(2, 0).Value = TempTotalACB
                Me.dgv_CFoot(3, 0).Value = TempTotalOutlays
                Me.dgv_CFoot(4, 0).Value = TempTotalGain
            End If

            TempTotalProceeds = 0D
            TempTotalACB = 0D
            TempTotalOutlays = 0D
            TempTotalGain = 0D

            '''''''''''''''''''''''''''''''''''''''''''''

            If Not IsOverridden("DTotalProceeds") Then Me._DTotalProceeds = 0D
            ' Section D reuses A's Type1 layout (columns 5 to 7 read, column 8 written), so
            ' changing those column fields affects A, D and J together.
            If Not IsOverridden("DTotalACB") Then Me._DTotalACB = 0D
            If Not IsOverridden("DTotalOutlays") Then Me._DTotalOutlays = 0D
            If Not IsOverridden("DTotalGain") Then Me._DTotalGain = 0D

            NumberDPeriods = Me.dgv_D.NewRowIndex - 1

            For ii1 = 0 To NumberDPeriods
                RowProceeds = IfNull(Me.dgv_D.Item(Me.Type1_Col5, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_D.Item(Me.Type1_Col6, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_D.Item(Me.Type1_Col7, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_D.Item(Me.Type1_Col8, ii1).Value = RowGain

                If Not IsOverridden("DTotalProceeds") Then Me._DTotalProceeds = Me._DTotalProceeds + RowProceeds
                If Not IsOverridden("DTotalACB") Then Me._DTotalACB = Me._DTotalACB + RowACB
                If Not IsOverridden("DTotalOutlays") Then Me._DTotalOutlays = Me._DTotalOutlays + RowOutlays
                If Not IsOverridden("DTotalGain") Then Me._DTotalGain = Me._DTotalGain + RowGain

                TempTotalProceeds = TempTotalProceeds + RowProceeds
                TempTotalACB = TempTotalACB + RowACB
                TempTotalOutlays = TempTotalOutlays + RowOutlays
                TempTotalGain = TempTotalGain + RowGain

            Next

            If Me.ToBeDisplayed Then
                Me.dgv_DFoot(1, 0).Value = TempTotalProceeds
                Me.dgv_DFoot(2, 0).Value = TempTotalACB
                Me.dgv_DFoot(3, 0).Value = TempTotalOutlays
                Me.dgv_DFoot(4, 0).Value = TempTotalGain
            End If

            TempTotalProceeds = 0D
            TempTotalACB = 0D
            TempTotalOutlays = 0D
            TempTotalGain = 0D

            '''''''''''''''''''''''''''''''''''''''''''''
            If Not IsOverridden("ETotalProceeds") Then Me._ETotalProceeds = 0D
            ' Section E uses the Type2 layout, shared with B, G, H and I.
            If Not IsOverridden("ETotalACB") Then Me._ETotalACB = 0D
            If Not IsOverridden("ETotalOutlays") Then Me._ETotalOutlays = 0D
            If Not IsOverridden("ETotalGain") Then Me._ETotalGain = 0D

            NumberEPeriods = Me.dgv_E.NewRowIndex - 1

            For ii1 = 0 To NumberEPeriods
                RowProceeds = IfNull(Me.dgv_E.Item(Me.Type2_Col3, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_E.Item(Me.Type2_Col4, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_E.Item(Me.Type2_Col5, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_E.Item(Me.Type2_Col6, ii1).Value = RowGain

                If Not IsOverridden("ETotalProceeds") Then Me._ETotalProceeds = Me._ETotalProceeds + RowProceeds
                If Not IsOverridden("ETotalACB") Then Me._ETotalACB = Me._ETotalACB + RowACB
                If Not IsOverridden("ETotalOutlays") Then Me._ETotalOutlays = Me._ETotalOutlays + RowOutlays
                If Not IsOverridden("ETotalGain") Then Me._ETotalGain = Me._ETotalGain + RowGain

                TempTotalProceeds = TempTotalProceeds + RowProceeds
                TempTotalACB = TempTotalACB + RowACB
                TempTotalOutlays = TempTotalOutlays + RowOutlays
                TempTotalGain = TempTotalGain + RowGain

            Next

            If Me.ToBeDisplayed Then
                Me.dgv_EFoot(1, 0).Value = TempTotalProceeds
                Me.dgv_EFoot(2, 0).Value = TempTotalACB
                Me.dgv_EFoot(3, 0).Value = TempTotalOutlays
                Me.dgv_EFoot(4, 0).Value = TempTotalGain
            End If

            TempTotalProceeds = 0D
            TempTotalACB = 0D
            TempTotalOutlays = 0D
            TempTotalGain = 0D

            '''''''''''''''''''''''''''''''''''''''''''''
            If Not IsOverridden("FTotalProceeds") Then Me._FTotalProceeds = 0D
            ' Section F alone uses the Type4 layout: columns 5 to 7 are read and column 8 is
            ' written.
            If Not IsOverridden("FTotalACB") Then Me._FTotalACB = 0D
            If Not IsOverridden("FTotalOutlays") Then Me._FTotalOutlays = 0D
            If Not IsOverridden("FTotalGain") Then Me._FTotalGain = 0D

            NumberFPeriods = Me.dgv_F.NewRowIndex - 1

            For ii1 = 0 To NumberFPeriods
                RowProceeds = IfNull(Me.dgv_F.Item(Me.Type4_Col5, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_F.Item(Me.Type4_Col6, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_F.Item(Me.Type4_Col7, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_F.Item(Me.Type4_Col8, ii1).Value = RowGain

                If Not IsOverridden("FTotalProceeds") Then Me._FTotalProceeds = Me._FTotalProceeds + RowProceeds
                If Not IsOverridden("FTotalACB") Then Me._FTotalACB = Me._FTotalACB + RowACB
                If Not IsOverridden("FTotalOutlays") Then Me._FTotalOutlays = Me._FTotalOutlays + RowOutlays
                If Not IsOverridden("FTotalGain") Then Me._FTotalGain = Me._FTotalGain + RowGain

                TempTotalProceeds = TempTotalProceeds + RowProceeds
                TempTotalACB = TempTotalACB + RowACB
                TempTotalOutlays = TempTotalOutlays + RowOutlays
                TempTotalGain = TempTotalGain + RowGain


            Next

            If Me.ToBeDisplayed Then
                Me.dgv_FFoot(1, 0).Value = TempTotalProceeds
                Me.dgv_FFoot(2, 0).Value = TempTotalACB
                Me.dgv_FFoot(3, 0).Value = TempTotalOutlays
                Me.dgv_FFoot(4, 0).Value = TempTotalGain
            End If

            TempTotalProceeds = 0D
            TempTotalACB = 0D
            TempTotalOutlays = 0D
            TempTotalGain = 0D

            '''''''''''''''''''''''''''''''''''''''''''''

            If Not IsOverridden("GTotalProceeds") Then Me._GTotalProceeds = 0D
            ' Section G, Type2 layout, same bounds and reset rules as the sections above.
            If Not IsOverridden("GTotalACB") Then Me._GTotalACB = 0D
            If Not IsOverridden("GTotalOutlays") Then Me._GTotalOutlays = 0D
            If Not IsOverridden("GTotalGain") Then Me._GTotalGain = 0D

            NumberGPeriods = Me.dgv_G.NewRowIndex - 1

            For ii1 = 0 To NumberGPeriods
                RowProceeds = IfNull(Me.dgv_G.Item(Me.Type2_Col3, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_G.Item(Me.Type2_Col4, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_G.Item(Me.Type2_Col5, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_G.Item(Me.Type2_Col6, ii1).Value = RowGain

                If Not IsOverridden("GTotalProceeds") Then Me._GTotalProceeds = Me._GTotalProceeds + RowProceeds
                If Not IsOverridden("GTotalACB") Then Me._GTotalACB = Me._GTotalACB + RowACB
                If Not IsOverridden("GTotalOutlays") Then Me._GTotalOutlays = Me._GTotalOutlays + RowOutlays
                If Not IsOverridden("GTotalGain") Then Me._GTotalGain = Me._GTotalGain + RowGain


                TempTotalProceeds = TempTotalProceeds + RowProceeds
                TempTotalACB = TempTotalACB + RowACB
                TempTotalOutlays = TempTotalOutlays + RowOutlays
                TempTotalGain = TempTotalGain + RowGain


            Next

            If Me.ToBeDisplayed Then
                Me.dgv_GFoot(1, 0).Value = TempTotalProceeds
                Me.dgv_GFoot(2, 0).Value = TempTotalACB
                Me.dgv_GFoot(3, 0).Value = TempTotalOutlays
                Me.dgv_GFoot(4, 0).Value = TempTotalGain
            End If

            TempTotalProceeds = 0D
            TempTotalACB = 0D
            TempTotalOutlays = 0D
            TempTotalGain = 0D

            '''''''''''''''''''''''''''''''''''''''''''''
            If Not IsOverridden("HTotalProceeds") Then Me._HTotalProceeds = 0D
            ' Section H, Type2 layout.
            If Not IsOverridden("HTotalACB") Then Me._HTotalACB = 0D
            If Not IsOverridden("HTotalOutlays") Then Me._HTotalOutlays = 0D
            If Not IsOverridden("HTotalGain") Then Me._HTotalGain = 0D

            NumberHPeriods = Me.dgv_H.NewRowIndex - 1

            For ii1 = 0 To NumberHPeriods
                RowProceeds = IfNull(Me.dgv_H.Item(Me.Type2_Col3, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_H.Item(Me.Type2_Col4, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_H.Item(Me.Type2_Col5, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_H.Item(Me.Type2_Col6, ii1).Value = RowGain

                If Not IsOverridden("HTotalProceeds") Then Me._HTotalProceeds = Me._HTotalProceeds + RowProceeds
                If Not IsOverridden("HTotalACB") Then Me._HTotalACB = Me._HTotalACB + RowACB
                If Not IsOverridden("HTotalOutlays") Then Me._HTotalOutlays = Me._HTotalOutlays + RowOutlays
                If Not IsOverridden("HTotalGain") Then Me._HTotalGain = Me._HTotalGain + RowGain

                TempTotalProceeds = TempTotalProceeds + RowProceeds
                TempTotalACB = TempTotalACB + RowACB
                TempTotalOutlays = TempTotalOutlays + RowOutlays
                TempTotalGain = TempTotalGain + RowGain

            Next

            If Me.ToBeDisplayed Then
                Me.dgv_HFoot(1, 0).Value = TempTotalProceeds
                Me.dgv_HFoot(2, 0).Value = TempTotalACB
                Me.dgv_HFoot(3, 0).Value = TempTotalOutlays
                Me.dgv_HFoot(4, 0).Value = TempTotalGain
            End If

            TempTotalProceeds = 0D
            TempTotalACB = 0D
            TempTotalOutlays = 0D
            TempTotalGain = 0D

            '''''''''''''''''''''''''''''''''''''''''''''

            If Not IsOverridden("ITotalProceeds") Then Me._ITotalProceeds = 0D
            ' Section I, Type2 layout.
            If Not IsOverridden("ITotalACB") Then Me._ITotalACB = 0D
            If Not IsOverridden("ITotalOutlays") Then Me._ITotalOutlays = 0D
            If Not IsOverridden("ITotalGain") Then Me._ITotalGain = 0D

            NumberIPeriods = Me.dgv_I.NewRowIndex - 1

            For ii1 = 0 To NumberIPeriods
                RowProceeds = IfNull(Me.dgv_I.Item(Me.Type2_Col3, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_I.Item(Me.Type2_Col4, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_I.Item(Me.Type2_Col5, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_I.Item(Me.Type2_Col6, ii1).Value = RowGain

                If Not IsOverridden("ITotalProceeds") Then Me._ITotalProceeds = Me._ITotalProceeds + RowProceeds
                If Not IsOverridden("ITotalACB") Then Me._ITotalACB = Me._ITotalACB + RowACB
                If Not IsOverridden("ITotalOutlays") Then Me._ITotalOutlays = Me._ITotalOutlays + RowOutlays
                If Not IsOverridden("ITotalGain") Then Me._ITotalGain = Me._ITotalGain + RowGain


                TempTotalProceeds = TempTotalProceeds + RowProceeds
                TempTotalACB = TempTotalACB + RowACB
                TempTotalOutlays = TempTotalOutlays + RowOutlays
                TempTotalGain = TempTotalGain + RowGain


            Next

            If Me.ToBeDisplayed Then
                Me.dgv_IFoot(1, 0).Value = TempTotalProceeds
                Me.dgv_IFoot(2, 0).Value = TempTotalACB
                Me.dgv_IFoot(3, 0).Value = TempTotalOutlays
                Me.dgv_IFoot(4, 0).Value = TempTotalGain
            End If

            TempTotalProceeds = 0D
            TempTotalACB = 0D
            TempTotalOutlays = 0D
            TempTotalGain = 0D

            '''''''''''''''''''''''''''''''''''''''''''''
            If Not IsOverridden("JTotalProceeds") Then Me._JTotalProceeds = 0D
            ' Section J is the third section with the Type1 layout; after its footer, the section
            ' sums are not reset because the K sections use their own locals.
            If Not IsOverridden("JTotalACB") Then Me._JTotalACB = 0D
            If Not IsOverridden("JTotalOutlays") Then Me._JTotalOutlays = 0D
            If Not IsOverridden("JTotalGain") Then Me._JTotalGain = 0D

            NumberJPeriods = Me.dgv_J.NewRowIndex - 1

            For ii1 = 0 To NumberJPeriods
                RowProceeds = IfNull(Me.dgv_J.Item(Me.Type1_Col5, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_J.Item(Me.Type1_Col6, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_J.Item(Me.Type1_Col7, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_J.Item(Me.Type1_Col8, ii1).Value = RowGain

                If Not IsOverridden("JTotalProceeds") Then Me._JTotalProceeds = Me._JTotalProceeds + RowProceeds
                If Not IsOverridden("JTotalACB") Then Me._JTotalACB = Me._JTotalACB + RowACB
                If Not IsOverridden("JTotalOutlays") Then Me._JTotalOutlays = Me._JTotalOutlays + RowOutlays
                If Not IsOverridden("JTotalGain") Then Me._JTotalGain = Me._JTotalGain + RowGain

                TempTotalProceeds = TempTotalProceeds + RowProceeds
                TempTotalACB = TempTotalACB + RowACB
                TempTotalOutlays = TempTotalOutlays + RowOutlays
                TempTotalGain = TempTotalGain + RowGain

            Next

            If Me.ToBeDisplayed Then
                Me.dgv_JFoot(1, 0).Value = TempTotalProceeds
                Me.dgv_JFoot(2, 0).Value = TempTotalACB
                Me.dgv_JFoot(3, 0).Value = TempTotalOutlays
                Me.dgv_JFoot(4, 0).Value = TempTotalGain
            End If

            ' K1's Gain0 and Gain50 sums. Unlike the section sums above, they are not reset after
            ' the footer, because the combined K totals read them again below.
            Dim TempTotalGain0 As Decimal = 0D
            Dim TempTotalGain50 As Decimal = 0D

            '''''''''''''''''''''''''''''''''''''''''''''
            If Not IsOverridden("K1TotalGain0") Then Me._K1TotalGain0 = 0D
            ' K sections keep only these two fields; no proceeds, ACB, outlays or gain totals are
            ' set for them.
            If Not IsOverridden("K1TotalGain50") Then Me._K1TotalGain50 = 0D

            NumberK1Periods = Me.dgv_K1.NewRowIndex - 1
            For ii1 = 0 To NumberK1Periods
                ' K1 and K2 use the Type5 layout: columns 5 to 7 are read and column 8 is written.
                RowProceeds = IfNull(Me.dgv_K1.Item(Me.Type5_Col5, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_K1.Item(Me.Type5_Col6, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_K1.Item(Me.Type5_Col7, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                ' The K row gain is written to the grid but is not added to any total. The totals
                ' below come from columns 10 and 11, which this method only reads and never
                ' derives from the gain.
                Me.dgv_K1.Item(Me.Type5_Col8, ii1).Value = RowGain


                ' CDec converts explicitly here. Each cell is read twice per row, once for the
                ' field and once for the local sum.
                If Not IsOverridden("K1TotalGain0") Then Me._K1TotalGain0 = Me._K1TotalGain0 + CDec(IfNull(Me.dgv_K1.Item(Me.Type5_Col10, ii1).Value, 0))
                If Not IsOverridden("K1TotalGain50") Then Me._K1TotalGain50 = Me._K1TotalGain50 + CDec(IfNull(Me.dgv_K1.Item(Me.Type5_Col11, ii1).Value, 0))

                TempTotalGain0 = TempTotalGain0 + CDec(IfNull(Me.dgv_K1.Item(Me.Type5_Col10, ii1).Value, 0))
                TempTotalGain50 = TempTotalGain50 + CDec(IfNull(Me.dgv_K1.Item(Me.Type5_Col11, ii1).Value, 0))
            Next

            ' K footers have only two value cells, columns 1 and 2 of row 0.
            If Me.ToBeDisplayed Then
                Me.dgv_K1Foot(1, 0).Value = TempTotalGain0
                Me.dgv_K1Foot(2, 0).Value = TempTotalGain50
            End If


            ' Separate locals for K2, so K1's sums survive until the combined totals are formed.
            Dim TempTotalGain0K2 As Decimal = 0D
            Dim TempTotalGain50K2 As Decimal = 0D

            ''''''''''''''''''''''''''''''''''''''

            If Not IsOverridden("K2TotalGain0") Then Me._K2TotalGain0 = 0D
            If Not IsOverridden("K2TotalGain50") Then Me._K2TotalGain50 = 0D

            NumberK2Periods = Me.dgv_K2.NewRowIndex - 1

            For ii1 = 0 To NumberK2Periods
                RowProceeds = IfNull(Me.dgv_K2.Item(Me.Type5_Col5, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_K2.Item(Me.Type5_Col6, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_K2.Item(Me.Type5_Col7, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_K2.Item(Me.Type5_Col8, ii1).Value = RowGain

                If Not IsOverridden("K2TotalGain0") Then Me._K2TotalGain0 = Me._K2TotalGain0 + CDec(IfNull(Me.dgv_K2.Item(Me.Type5_Col10, ii1).Value, 0))
                If Not IsOverridden("K2TotalGain50") Then Me._K2TotalGain50 = Me._K2TotalGain50 + CDec(IfNull(Me.dgv_K2.Item(Me.Type5_Col11, ii1).Value, 0))

                TempTotalGain0K2 = TempTotalGain0K2 + CDec(IfNull(Me.dgv_K2.Item(Me.Type5_Col10, ii1).Value, 0))
                TempTotalGain50K2 = TempTotalGain50K2 + CDec(IfNull(Me.dgv_K2.Item(Me.Type5_Col11, ii1).Value, 0))
            Next

            If Me.ToBeDisplayed Then
                Me.dgv_K2Foot(1, 0).Value = TempTotalGain0K2
                Me.dgv_K2Foot(2, 0).Value = TempTotalGain50K2
            End If

            ' Separate locals for K3, for the same reason.
            Dim TempTotalGain0K3 As Decimal = 0D
            Dim TempTotalGain50K3 As Decimal = 0D

            '''''''''''''''''''''''''''''''''''''''''''''

            If Not IsOverridden("K3TotalGain0") Then Me._K3TotalGain0 = 0D
            If Not IsOverridden("K3TotalGain50") Then Me._K3TotalGain50 = 0D

            NumberK3Periods = Me.dgv_K3.NewRowIndex - 1

            For ii1 = 0 To NumberK3Periods
                ' K3 uses the Type6 layout: columns 3 to 5 are read, column 6 is written, and its
                ' summed columns are 8 and 9 rather than 10 and 11.
                RowProceeds = IfNull(Me.dgv_K3.Item(Me.Type6_Col3, ii1).Value, 0)
                RowACB = IfNull(Me.dgv_K3.Item(Me.Type6_Col4, ii1).Value, 0)
                RowOutlays = IfNull(Me.dgv_K3.Item(Me.Type6_Col5, ii1).Value, 0)
                RowGain = RowProceeds - RowACB - RowOutlays

                Me.dgv_K3.Item(Me.Type6_Col6, ii1).Value = RowGain

                If Not IsOverridden("K3TotalGain0") Then Me._K3TotalGain0 = Me._K3TotalGain0 + CDec(IfNull(Me.dgv_K3.Item(Me.Type6_Col8, ii1).Value, 0))
                If Not IsOverridden("K3TotalGain50") Then Me._K3TotalGain50 = Me._K3TotalGain50 + CDec(IfNull(Me.dgv_K3.Item(Me.Type6_Col9, ii1).Value, 0))

                TempTotalGain0K3 = TempTotalGain0K3 + CDec(IfNull(Me.dgv_K3.Item(Me.Type6_Col8, ii1).Value, 0))
                TempTotalGain50K3 = TempTotalGain50K3 + CDec(IfNull(Me.dgv_K3.Item(Me.Type6_Col9, ii1).Value, 0))

            Next

            If Me.ToBeDisplayed Then
                Me.dgv_K3Foot(1, 0).Value = TempTotalGain0K3
                Me.dgv_K3Foot(2, 0).Value = TempTotalGain50K3
            End If

            ' The combined totals are built from the local sums, not from the K1 to K3 fields, so
            ' overriding K1TotalGain50, for example, does not change KAllTotalGain50. Gain50 sums
            ' of 100, 0 and 40 give 140.
            If Not IsOverridden("KAllTotalGain0") Then Me._KAllTotalGain0 = (TempTotalGain0 + TempTotalGain0K2 + TempTotalGain0K3)
            If Not IsOverridden("KAllTotalGain50") Then Me._KAllTotalGain50 = (TempTotalGain50 + TempTotalGain50K2 + TempTotalGain50K3)


            ' The same sums are recomputed for the footer and the adjustment, so these hold the
            ' grid values even when the KAll fields are overridden.
            Dim KTotalGain0 As Decimal = (TempTotalGain0 + TempTotalGain0K2 + TempTotalGain0K3)
            Dim KTotalGain50 As Decimal = (TempTotalGain50 + TempTotalGain50K2 + TempTotalGain50K3)


            ' dgv_KTotal is indexed like the section footers: row 0, columns 1 and 2.
            If Me.ToBeDisplayed Then
                Me.dgv_KTotal(1, 0).Value = KTotalGain0
                Me.dgv_KTotal(2, 0).Value = KTotalGain50
            End If

            ' Unless overridden, this takes the combined Gain0 total from the grids, not the
            ' KAllTotalGain0 field.
            If Not IsOverridden("KAdjustGain0") Then Me._KAdjustGain0 = KTotalGain0   'dtpK.txtTFHKAdj0

            ' At this point n and EmptyGainPreviousYear both still hold 0, so a non-overridden
            ' KAdjustTotal is 0 here. It is assigned again below once n holds the Gain0 total.
            If Not IsOverridden("KAdjustTotal") Then Me._KAdjustTotal = n + EmptyGainPreviousYear  'dtpK.txtTFHKAdjT

            ' n takes the combined Gain0 total; for example, K grid Gain0 sums of 200, 50 and 0
            ' give 250.
            n = KTotalGain0   'dtpK.txtTFHKAdj0

            ' This is the final value of a non-overridden KAdjustTotal: n plus
            ' EmptyGainPreviousYear, which is still 0, so the example above yields 250.
            If Not IsOverridden("KAdjustTotal") Then Me._KAdjustTotal = n + EmptyGainPreviousYear  'dtpK.txtTFHKAdjT

            ' Computed on every run with no override check. It reads the A to J gain fields, so
            ' overridden section totals flow in as entered, and from the K sections it adds only
            ' KAllTotalGain50, not Gain0. _CapGainsSlips, _CapGainsSlipsT3 and _S10Election are
            ' not set here and must already hold their values. Section gains of 50 and 120, with
            ' KAllTotalGain50 at 140 and the other three at 0, give 310.
            Me._TotalCapGains = Me._ATotalGain + Me._BTotalGain + Me._CTotalGain + Me._DTotalGain + Me._ETotalGain + Me._FTotalGain + Me._GTotalGain + Me._HTotalGain + Me._ITotalGain + Me._JTotalGain + Me._KAllTotalGain50 + Me._CapGainsSlips + Me._CapGainsSlipsT3 + Me._S10Election

            ' Logs the elapsed time under the SPECIAL1 tag. This is skipped when an exception is
            ' thrown, because it is the last statement in the Try block.
            ProgrammersModeVariables.myDebugLine("SPECIAL1", "Internal Calculations T5013S6 " & MyTimer.ElapsedTimeAsString)

        Catch ex As Exception
            ' Shows the full exception text instead of rethrowing, so the caller sees a normal
            ' return. Sections finished before the failure keep their new totals, and the failing
            ' section's fields hold partial sums. Later sections and _TotalCapGains keep their
            ' values from the previous run.
            RemoteClass.ShowMessageBox(ex.ToString, "InternalCalculations S6")
        Finally
            ' Runs after both success and failure.
            Calculating = False
        End Try
    End Sub
End Class
