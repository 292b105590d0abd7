''' <summary>
''' Table lists of the data file that the start page and its dialogs read.
''' </summary>
Public Module LoadTables_eForms

    ''' <summary>
    ''' Version of the open data file as its Control table records it.
    ''' </summary>
    Public CurrentDbVersion As String = ""

    ''' <summary>
    ''' Adds to list every slip type that the Company table counts, in its "Slips" and
    ''' "SlipsInactive" columns, in the order of SlipTablesAll.
    ''' </summary>
    Public Sub LoadCGSlipTablesAll(ByVal list As ArrayList)
        For Each slipName As String In Common.Globals.SlipTablesAll
            If GetType(SYRIVO.Company_Fields).GetProperty("_" & slipName & "Slips") IsNot Nothing Then list.Add(slipName)
        Next
    End Sub
End Module
