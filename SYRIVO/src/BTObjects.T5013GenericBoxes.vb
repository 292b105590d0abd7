' Spreads the eight B boxes of each T5013 row into free X boxes, and can reverse that. It takes a
' comma-separated list of company numbers and walks every T5013 row of each company. Both routines
' first clear the X boxes listed in _SourceX, so that a repeated run starts from the
' pre-population state. PopulateT5013GenericBoxes copies each non-empty B box into the first empty
' X box, records the box number in _SourceX, and logs boxes that found no room in _SourceE.
' UnPopulateT5013GenericBoxes turns each company's _SourceE log into the returned message and
' resets both markers.
Imports DT.DataAccessInterface
Imports Common

Partial Public Class BTObjects


    Private Shared Sub PopulateT5013GenericBoxes(ByVal selectedCompanyNumbers As String, ByVal reportName As String)
        'reportName = T5013SLIP or T5013ASLIP
        Dim selectedCompanyNumbersX As String = selectedCompanyNumbers

        Dim parts As Array = selectedCompanyNumbersX.Split(",")
        Dim dr As IDataReader
        Dim t5013 As T5013Slip
        Dim sourceX As String()
        Dim fieldX As String
        Dim propAmount, propText1, propText2 As String

        Dim aValue As Decimal
        Dim bAmountPropertyName, bText1PropertyName, bText2PropertyName As String
        Dim bText1FromDB, bText2FromDB As String
        Dim copiedAToX As Boolean

        Dim xBox As Integer
        Dim xValue As Decimal
        Dim xAmountPropertyName, xText1PropertyName, xText2PropertyName As String
        Dim xText1FromDB, xText2FromDB As String

        ' Any other report name only triggers the debug assertion, and no rows are touched.
        If reportName <> "T5013SLIP" And reportName <> "T5013ASLIP" Then
            Debug.Assert(False, "Error in reportName in PopulateT5013GenericBoxes.")
        Else
            For Each comp As String In parts
                ' One slip object serves all rows of a company, and each Read reloads its fields
                ' from the current row.
                t5013 = New T5013Slip(True)
                dr = t5013.DTCrudx.GetDR("Select * from T5013 where companynumber = '" & comp.Replace("'", "''") & "'")
                Do While dr.Read
                    t5013.LoadFromDataReader2(dr, t5013.OrigValues)
                    sourceX = t5013._SourceX.Split(",")
                    For Each fieldX In sourceX    'Zero out the populated X fields as for quebec c these can be used for other boxes.
                        ' This is a string comparison, so the empty element left by the trailing
                        ' comma in "03,07," falls below "01" and is skipped.
                        If fieldX >= "01" And fieldX <= "25" Then
                            propAmount = "_X" & fieldX & "Amount"
                            propText1 = "_X" & fieldX & "Text1"
                            propText2 = "_X" & fieldX & "Text2"
                            t5013.SetValueByProperty(propAmount, 0)
                            t5013.SetValueByProperty(propText1, "")
                            t5013.SetValueByProperty(propText2, "")
                        End If
                    Next
                    ' Both markers are rebuilt below. Without this clearing, boxes filled on an
                    ' earlier run would look used, and the B values would be pushed into later X
                    ' boxes.
                    t5013._SourceX = "" : t5013._SourceE = ""

                    For fieldA As Integer = 1 To 8
                        copiedAToX = False    'Copy Box A to X
                        bAmountPropertyName = "_B" & fieldA.ToString.PadLeft(2, "0"c) & "Amount"
                        bText1PropertyName = "_B" & fieldA.ToString.PadLeft(2, "0"c) & "Text1"
                        bText2PropertyName = "_B" & fieldA.ToString.PadLeft(2, "0"c) & "Text2"
                        aValue = t5013.GetValueByProperty(bAmountPropertyName)
                        bText1FromDB = t5013.GetValueByProperty(bText1PropertyName)
                        bText2FromDB = t5013.GetValueByProperty(bText2PropertyName)

                        ' A B box counts as used when it has a non-zero amount or either text. A B
                        ' box that is fully empty is not copied and does not take an X box.
                        If aValue <> 0 Or bText1FromDB <> "" Or bText2FromDB <> "" Then
                            'Find the next unused X Box.
                            For xBox = 1 To IIf(reportName = "T5013ASLIP", 11, 25)
                                xAmountPropertyName = "_X" & xBox.ToString.PadLeft(2, "0"c) & "Amount"
                                xText1PropertyName = "_X" & xBox.ToString.PadLeft(2, "0"c) & "Text1"
                                xText2PropertyName = "_X" & xBox.ToString.PadLeft(2, "0"c) & "Text2"
                                xValue = t5013.GetValueByProperty(xAmountPropertyName)
                                xText1FromDB = t5013.GetValueByProperty(xText1PropertyName)
                                xText2FromDB = t5013.GetValueByProperty(xText2PropertyName)

                                If xValue = 0 And xText1FromDB = "" And xText2FromDB = "" Then
                                    copiedAToX = True
                                    t5013.SetValueByProperty(xAmountPropertyName, aValue)
                                    t5013.SetValueByProperty(xText1PropertyName, bText1FromDB)
                                    t5013.SetValueByProperty(xText2PropertyName, bText2FromDB)
                                    t5013._SourceX &= xBox.ToString.PadLeft(2, "0"c) & ","
                                    Exit For
                                End If
                            Next
                            If Not copiedAToX Then
                                ' When no X box is free, an entry "Box # <Text2>/<Text1>" is
                                ' logged. The "/<Text1>" part appears only when Text1 is
                                ' non-empty.
                                t5013._SourceE &= "Box # " & bText2FromDB & IIf(bText1FromDB > "", "/" & bText1FromDB, "") & vbNewLine
                            End If
                        End If

                    Next
                    ' UpdateRow runs for every row read, even a row where nothing changed.
                    t5013.UpdateRow()
                Loop
                t5013.DTCrudx.CloseDR(dr)
            Next comp

            ' The main connection is closed once, after all companies are done.
            DTMainP.CloseConnection()
        End If

    End Sub

    Public Shared Function UnPopulateT5013GenericBoxes(ByVal selectedCompanyNumbers As String) As String
        Dim selectedCompanyNumbersX As String = selectedCompanyNumbers

        Dim errors As String = ""
        Dim parts As Array = selectedCompanyNumbersX.Split(",")
        Dim dr As IDataReader
        Dim errorWritten As Boolean
        Dim t5013 As T5013Slip
        Dim sourceX As String()
        Dim fieldX As String
        Dim propAmount, propText1, propText2 As String
        Dim companyName As String

        For Each comp As String In parts
            ' This flag is reset for each company. So only the first row of a company that has a
            ' non-empty _SourceE adds text to the message, but the log is still cleared on every
            ' row.
            errorWritten = False
            t5013 = New T5013Slip(True)
            dr = t5013.DTCrudx.GetDR("Select * from T5013 where companynumber = '" & comp.Replace("'", "''") & "'")
            Do While dr.Read
                t5013.LoadFromDataReader2(dr, t5013.OrigValues)
                sourceX = t5013._SourceX.Split(",")
                For Each fieldX In sourceX    'Zero out the populated X fields as for quebec c these can be used for other boxes.
                    If fieldX >= "01" And fieldX <= "25" Then
                        propAmount = "_X" & fieldX & "Amount"
                        propText1 = "_X" & fieldX & "Text1"
                        propText2 = "_X" & fieldX & "Text2"
                        t5013.SetValueByProperty(propAmount, 0)
                        t5013.SetValueByProperty(propText1, "")
                        t5013.SetValueByProperty(propText2, "")
                    End If
                Next
                'Keep any set errors in _SourceE
                If t5013._SourceE > "" And Not errorWritten Then
                    ' A missing company record gives an empty name, and the message is still
                    ' written.
                    companyName = IfNull(DLookup("Name1", "Company", "CompanyNumber='" & comp.Replace("'", "''") & "'", "MAINP"), "")
                    errors &= EF(2017, "Company: ", "Entreprise:") & companyName & vbNewLine
                    errors += EF(2018, "There are insufficient generic boxes on the slips to print the following boxes:", "Les feuillets ne comportent pas suffisamment de cases génériques pour imprimer les cases suivantes:") & vbNewLine
                    errors += t5013._SourceE & vbNewLine & vbNewLine
                    errorWritten = True
                End If
                ' Both markers are emptied so that a later populate run does not try to clear X
                ' boxes that have already been reset.
                t5013._SourceX = "" : t5013._SourceE = ""
                t5013.UpdateRow()
            Loop
            t5013.DTCrudx.CloseDR(dr)
        Next comp
        DTMainP.CloseConnection()
        ' The result is an empty string when no row had anything logged in _SourceE.
        Return errors

    End Function

End Class
