' Opens a modal grid editor chosen by a table name and a grid letter. OpenGrid upper-cases both
' names, so "t3s1" with "a" matches the same branch as "T3S1" with "A". It then builds one of four
' form types, calls setup with CurrentCompanyNumber and the upper-cased names, shows the form
' modally and disposes it once it closes. Several letters share one form type, and the letter
' passed to setup is what tells them apart. A table or letter that is not listed falls through
' both Select blocks, and nothing opens.
Imports Common
Imports Common.Constants
Imports Common.Language
Imports SYRIVO.TaxYearMethods
Imports DT.DataTables
Imports DT.DataEntryFormTables

Public Class GridCode

    ''' <summary>
    ''' Every branch follows the same order. setup runs before ShowDialog so the form is configured
    ''' when it appears. Dispose runs after ShowDialog returns, because a form shown with ShowDialog
    ''' is not disposed when it closes.
    ''' </summary>
    Public Shared Sub OpenGrid(tablename As String, GridName As String)
        ' Both parameters are overwritten with their upper-case forms, and those values, not the
        ' caller's originals, are what setup receives.
        tablename = tablename.ToUpper()
        GridName = GridName.ToUpper()
        Select Case tablename
            Case "T3S1"
                Select Case GridName
                    ' Under T3S1, letters A and C open T3S1GridA, D opens T3S1GridC, and B, E, F,
                    ' G and H open T3S1GridB. The same form type therefore serves different
                    ' letters.
                    Case "A"
                        Dim TheGrid As New T3S1GridA
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "B"
                        Dim TheGrid As New T3S1GridB
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "C"
                        Dim TheGrid As New T3S1GridA
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "D"
                        Dim TheGrid As New T3S1GridC
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "E"
                        Dim TheGrid As New T3S1GridB
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "F"
                        Dim TheGrid As New T3S1GridB
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "G"
                        Dim TheGrid As New T3S1GridB
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "H"
                        Dim TheGrid As New T3S1GridB
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                End Select
            Case "T3S1055"
                Select Case GridName
                    Case "I"
                        Dim TheGrid As New T3S1GridA
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "J"
                        Dim TheGrid As New T3S1GridB
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "K"
                        Dim TheGrid As New T3S1GridA
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "L"
                        Dim TheGrid As New T3S1GridB
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "M"
                        Dim TheGrid As New T3S1GridC
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "N"
                        Dim TheGrid As New T3S1GridB
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "O"
                        Dim TheGrid As New T3S1GridB
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                    Case "P"
                        ' Grid P is the only letter in either table that opens T1055Grid.
                        Dim TheGrid As New T1055Grid
                        TheGrid.setup(CurrentCompanyNumber, tablename, GridName)
                        TheGrid.ShowDialog()
                        TheGrid.Dispose()
                End Select
        End Select
    End Sub
End Class
