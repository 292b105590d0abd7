''' <summary>
''' Raises and clears diagnostics. doThingy compares a field value with a target, then adds or
''' removes a DiagnosticElement keyed by error link on TrustCode.TrustTaxReturn.DiagnosticMessages.
''' diagnosticsDE walks a displayed object's registered controls, and diagnosticsALL walks a
''' dataset's error-link rows. Each passes one upper-cased table name and error link at a time to
''' DiagnosticsCore.
''' </summary>
Public Class DiagnosticTools


    ''' <summary>
    ''' Only DataType "T" is handled, and any other type leaves the messages and control untouched.
    ''' A match needs the trimmed FieldData to equal the untrimmed compareTo, so FieldData "  " with
    ''' compareTo "" counts as a match.
    ''' </summary>
    Public Shared Sub doThingy(ByVal forDE As Boolean, ByVal x As Common.CommonSpace.ControlInfoElement, ByVal obj As Object, _
         ByVal errorLink As String, ByVal DiagnosticErrorClass As SYRIVO.DiagnosticErrorClass, ByVal DataType As String, _
         ByVal FieldName As String, ByVal FieldData As String, ByVal compareTo As String, ByVal message As String)

        FieldName = FieldName.ToUpper
        errorLink = errorLink.ToUpper
        If forDE Then
            Select Case DataType
                Case "T"
                    If FieldData.Trim = compareTo Then
                        ' In control mode, errorstate "R" marks a message already raised, so
                        ' repeated checks add it only once and only a flagged control triggers
                        ' removal.
                        If x.Control.errorstate = "" Then
                            x.Control.errorstate = "R"
                            If TrustCode.TrustTaxReturn IsNot Nothing Then TrustCode.TrustTaxReturn.DiagnosticMessages.Add(New SYRIVO.DiagnosticElement(obj.tablename, message, obj.TRUSTSETUP_ID, FieldName, DiagnosticErrorClass, errorLink))
                        End If
                    Else
                        If x.Control.errorstate <> "" Then
                            x.Control.errorstate = ""
                            If TrustCode.TrustTaxReturn IsNot Nothing Then TrustCode.TrustTaxReturn.DiagnosticMessages.Remove(errorLink)
                        End If
                    End If
            End Select
        Else
            Select Case DataType
                Case "T"
                    If FieldData.Trim = compareTo Then
                        If TrustCode.TrustTaxReturn IsNot Nothing Then TrustCode.TrustTaxReturn.DiagnosticMessages.Add(New SYRIVO.DiagnosticElement(obj.tablename, message, obj.TRUSTSETUP_ID, FieldName, DiagnosticErrorClass, errorLink))
                    Else
                        If TrustCode.TrustTaxReturn IsNot Nothing Then TrustCode.TrustTaxReturn.DiagnosticMessages.Remove(errorLink)
                    End If
            End Select
        End If
    End Sub

    Public Shared Sub diagnosticsDE(ByVal T3Thing)
        Dim forDE As Boolean, errorlink As String
        ' Nothing, or an object not to be displayed, runs no checks.
        If T3Thing Is Nothing Then Exit Sub
        If Not T3Thing.ToBeDisplayed Then Exit Sub

        forDE = True
        For Each x As Common.CommonSpace.ControlInfoElement In T3Thing.registeredControlList
            Dim tname = T3Thing.tablename.toupper
            errorlink = x.Deline.errorlink.toupper
            ' Controls without an error link carry no diagnostic and are skipped.
            If errorlink = "" Then Continue For
            Dim T As New SYRIVO.T3_Code
            T.DiagnosticsCore(tname, forDE, T3Thing, errorlink, x)
        Next
    End Sub

    Public Shared Sub diagnosticsALL(ByVal T3Thing As Object, ByVal ds As DataSet, ByVal t As Object)
        Dim forDE As Boolean = False
        ' One empty control element is shared by every row, since forDE is False and no on-screen
        ' control is flagged.
        Dim ControlInfo As New Common.CommonSpace.ControlInfoElement
        For i As Int16 = 0 To ds.Tables(0).Rows.Count - 1
            Dim tname = T3Thing.tablename.Toupper
            Dim errorlink As String = ds.Tables(0).Rows(i).Item("Errorlink").toupper
            t.DiagnosticsCore(tname, forDE, T3Thing, errorlink, ControlInfo)
        Next
    End Sub

End Class
