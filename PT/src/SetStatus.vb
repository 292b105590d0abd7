' Writes a chosen slip status to every row of the current company in a table whose name the user
' types. The checked option sets a status letter and a report-code letter, and the typed name
' picks which columns the update sets. The statement then runs through DTMain, and all connections
' are closed.
Imports System.Text.RegularExpressions
Imports DT.DataAccessInterface
Imports Common.Globals


Public Class SetStatus

    Private Sub cmdGo_Click(sender As System.Object, e As System.EventArgs) Handles cmdGo.Click

        Dim ustatus As String = ""
        Dim ussptype As String = ""

        ' The options are tested in turn, so if more than one were checked, Original would win
        ' over Cancelled and Cancelled over Amended.
        If optAmended.Checked = True Then
            ustatus = "A"
            ussptype = "A"
        End If

        If optCancelled.Checked = True Then
            ustatus = "C"
            ussptype = "D"
        End If

        If optOriginal.Checked = True Then
            ustatus = "O"
            ussptype = "R"
        End If


        Dim strsql As String = ""
        ' With no option checked, nothing is written.
        If ustatus = "" Then Exit Sub
        Dim slip As String = txtSlipType.Text.ToUpper
        ' The table name goes into the SQL unquoted, so only letters, digits and underscores pass;
        ' any other input ends the click silently.
        If Not Regex.IsMatch(txtSlipType.Text, "^[A-Za-z0-9_]+$") Then Exit Sub
        ' Single quotes are doubled so the company number stays one SQL literal.
        Dim companyNumber As String = Replace(CurrentCompanyNumber, "'", "''")

        ' The comparison uses the upper-cased text, so "r1" matches as well.
        If slip = "R1" Then
            If optAmended.Checked = True Then
                ustatus = "A"
                ussptype = "A"
            End If

            If optCancelled.Checked = True Then
                ustatus = "C"
                ussptype = "C"
            End If

            If optOriginal.Checked = True Then
                ustatus = "O"
                ussptype = "O"
            End If

            strsql = "update " & txtSlipType.Text & " set slipstatus = '" & ustatus & "' where companynumber = '" & companyNumber & "'"
        ElseIf slip = "R3" Then
            If optAmended.Checked = True Then
                ustatus = "A"
                ussptype = "A"
            End If

            If optCancelled.Checked = True Then
                ustatus = "C"
                ussptype = "D"
            End If

            If optOriginal.Checked = True Then
                ustatus = "O"
                ussptype = "R"
            End If

            ' R3 tables keep their report code in reportcodeR3; for example, Cancelled writes D
            ' there and C to slipstatus.
            strsql = "update " & txtSlipType.Text & " set reportcodeR3 = '" & ussptype & "',slipstatus = '" & ustatus & "' where companynumber = '" & companyNumber & "'"
        Else
            ' Other tables use reportcode with the first letters chosen; for example, Original
            ' gives R and O.
            strsql = "update " & txtSlipType.Text & " set reportcode = '" & ussptype & "',slipstatus = '" & ustatus & "' where companynumber = '" & companyNumber & "'"
        End If
        DTMain.ExecuteSQL(strsql, False)
        CloseAllConnections(False)
    End Sub
End Class
