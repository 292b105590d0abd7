' Shows and changes the filing status of one company's return, kept as a one-letter StatusTypeCode
' row in the ReturnStatus table. Startup must run first: it stores the company number and return
' type, colours the buttons, shows the current status and opens the dialog modally. Each status
' button passes a code ("", N, E, C or F) to UpdateStatus. UpdateStatus creates the row if it is
' missing and asks before moving the status backward, clearing the later dates. It then logs the
' change, writes the code and a date from the picker, and calls ShowStatus to refresh the label.
Imports DT
Imports Common

Public Class FilingStatusUpdateDialog


    ''' <summary>
    ''' VB names are case-insensitive, so companyNumber and returnType in the methods are these same
    ''' fields.
    ''' </summary>
    Private CompanyNumber As String
    Private ReturnType As String

    ''' <summary>
    ''' ShowDialog blocks until the form closes, so the status label must be set before it is
    ''' called.
    ''' </summary>
    Public Shadows Sub Startup(ByVal companyNumber_ As String, ByVal returnType_ As String)

        companyNumber = companyNumber_
        returnType = returnType_

        btnNotRequired.BackColor = Common.Globals.ColorNotRequired
        btnNeedReturn.BackColor = Common.Globals.ColorNeedReturn
        btnEntered.BackColor = Common.Globals.ColorEntered
        btnChecked.BackColor = Common.Globals.ColorChecked
        btnFiled.BackColor = Common.Globals.ColorFiled

        ShowStatus()
        ShowDialog()

    End Sub

    Private Sub ShowStatus()

        ' Doubling single quotes lets the key sit inside a SQL string literal; O'Neil becomes
        ' 'O''Neil'.
        Dim s1 As String = "'" & Replace(companyNumber, "'", "''") & "'"
        Dim s2 As String = "'" & Replace(returnType, "'", "''") & "'"

        Dim where As String = "CompanyNumber=" & s1 & " And ReturnType=" & s2
        ' With no row or a null code, the lookup yields "", which is then described like the
        ' not-required status.
        Dim value As String = IfNull(DataAccessInterface.DLookup("StatusTypeCode", "ReturnStatus", where, "MAINP"), "")
        lblStatusIsNow.Text = String.Format(EF(24, "Status of this return is '{0}'",
                                                   "L'état de cette déclaration est '{0}'"), FilingStatusDescription(value))
    End Sub

    Private Sub UpdateStatus(ByVal value As String)

        Dim s As String = "'" & value & "'"
        Dim s0 As String = "'" & Replace(companyNumber, "'", "''") & "'"
        Dim returnTypeTemp As String = returnType
        Dim s1 As String = "'" & Replace(returnTypeTemp, "'", "''") & "'"

        Dim where As String = "CompanyNumber=" & s0 & " And ReturnType=" & s1

        ' Builds a #MM/dd/yy# date literal from the picker for the E, C and F updates below.
        Dim datestr As String = "#" & Format(dateTimePicker1.Value, "MM/dd/yy") & "#"

        'Get the old value
        Dim oldValue As String = ""
        ' Inserting a key-only row gives the later Update statements a row to change; oldValue
        ' stays "", so no reversal warning can follow.
        If DataAccessInterface.DCount("*", "ReturnStatus", where, "MAIN") = 0 Then
            DataAccessInterface.DTMainP.ExecuteInsert("Insert into ReturnStatus (CompanyNumber, ReturnType) " &
                                            "Values (" & s0 & "," & s1 & ")")
            DataAccessInterface.CloseAllConnections(False)
        Else
            oldValue = DataAccessInterface.DLookup("StatusTypeCode", "ReturnStatus", where, "MAINP")
        End If

        Dim warningText As String = ""
        'Check to see if we are reversing a date entered
        If (value = "" Or value = "N") And (oldValue = "E" Or oldValue = "C" Or oldValue = "F") _
            Or (value = "E") And (oldValue = "C" Or oldValue = "F") _
            Or (value = "C") And (oldValue = "F") Then
            warningText = String.Format(EF(25, "This will revert from status '{0}' to status '{1}', removing previously recorded status information. OK?",
                                               "Cette action fera passer la déclaration de l'état '{0}' à l'état '{1}', retrait de l'état de l'information antérieur. OK?"), FilingStatusDescription(oldValue), FilingStatusDescription(value))
            ' If the user declines, Exit Sub leaves the code and dates untouched.
            If Confirm(warningText, EF(29, "Remove Status Information?", "Retirer l'état de l'information?")) Then
                'Need to zap the dates above

                If value = "" Or "NEC".Contains(value) Then
                    DataAccessInterface.DTMainP.ExecuteSQL("Update ReturnStatus Set DateFiled=Null, FilingMethod='' Where " & where, False)
                End If

                If value = "" Or "NE".Contains(value) Then
                    DataAccessInterface.DTMainP.ExecuteSQL("Update ReturnStatus Set DateChecked=Null Where " & where, False)
                End If

                If value = "" Or "N".Contains(value) Then
                    DataAccessInterface.DTMainP.ExecuteSQL("Update ReturnStatus Set DateEntered=Null Where " & where, False)
                End If

                WriteEvent(RatesConstants.TextStatusUpdate, returnTypeTemp, String.Format(EF(30, "Status reverted from {0} to {1}",
                                                                          "L'état a changé de {0} à {1}"), FilingStatusDescription(oldValue), FilingStatusDescription(value)), CompanyNumber)

            Else
                'Don't revert
                Exit Sub
            End If
        Else
            ' Only moves to E, C or F that are not reversals are logged; plain moves to N or ""
            ' write no event.
            If value = "E" Or value = "C" Or value = "F" Then
                WriteEvent(RatesConstants.TextStatusUpdate, returnTypeTemp, EF(32, "Status set to ",
                                                                          "L'état a été mise à jour à ") & FilingStatusDescription(value), CompanyNumber)
            End If
        End If
        FilingStatusRefreshNeeded = True

        'No confirmations needed
        DataAccessInterface.DTMainP.ExecuteSQL("Update ReturnStatus Set StatusTypeCode=" & s & " Where " & where, False)
        ' Re-choosing the same status re-stamps its date; N and "" set no date.
        Select Case value
            Case "N"
            Case "E"
                DataAccessInterface.DTMainP.ExecuteSQL("Update ReturnStatus Set DateEntered=" & datestr & " Where " & where, False)
            Case "C"
                DataAccessInterface.DTMainP.ExecuteSQL("Update ReturnStatus Set DateChecked=" & datestr & " Where " & where, False)
            Case "F"
                DataAccessInterface.DTMainP.ExecuteSQL("Update ReturnStatus Set DateFiled=" & datestr & " Where " & where, False)
        End Select
        DataAccessInterface.DTMainP.CloseConnection()

        ShowStatus()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnChecked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChecked.Click
        UpdateStatus("C")
    End Sub

    Private Sub btnEntered_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEntered.Click
        UpdateStatus("E")
    End Sub

    Private Sub btnFiled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiled.Click
        UpdateStatus("F")
    End Sub

    Private Sub btnNeedReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNeedReturn.Click
        UpdateStatus("N")
    End Sub

    ''' <summary>
    ''' Not required is stored as an empty StatusTypeCode.
    ''' </summary>
    Private Sub btnNotRequired_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNotRequired.Click
        UpdateStatus("")
    End Sub

End Class
