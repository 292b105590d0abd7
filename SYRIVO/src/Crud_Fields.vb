' Helpers shared by the Crud partial class for tax-slip records: splitting a comma-separated name
' into first and last name fields, switching the shared DTCrudx handle between two connections,
' showing recalculation progress, finding an associated summary or data-entry class, stacking
' expandable panels on a form page, and checking table-setup fields against the class's
' properties. Most members work late-bound through Object, so a missing property or method shows
' up only at run time as an exception. The panel and field-check routines catch all exceptions, so
' callers get a debug log line or a False result rather than an error.
Imports Common
Imports Common.CommonSpace
Imports DT.Tables
Partial Public Class Crud
    ''#########################################################################################################################################################################
    ''# Call FixName to ensure that a name record that has "xxx,yyy" in the Name/Names field will have the value (if set to "X") put into the First/Last Name1,2 fields
    Public Sub FIXNAME(ByVal X As Object)
        ' The split runs only when the name holds a comma, both name fields are the "X"
        ' placeholder in any case, and the initial is empty. Because And does not short-circuit,
        ' all four properties are read every time, so each must exist and be non-Nothing.
        If (X._Name.Contains(",")) And (X._FirstName.ToUpper = "X") And (X._LastName.ToUpper = "X") And
         (X._Initial.Length = 0) Then
            ' Single quotes are doubled for SQL text, so O'Neil is stored as O''Neil. Clearing
            ' _Name afterwards means the condition no longer matches, so calling this twice
            ' changes nothing.
            X._FirstName = SplitName(X._Name, "F", 999).Replace("'", "''")
            X._LastName = SplitName(X._Name, "L", 999).Replace("'", "''")
            X._Name = ""
        End If
    End Sub

    ''' <summary>
    ''' Same split as FIXNAME, applied to the second name set (_Name2, _FirstName2, _LastName2,
    ''' _Initial2).
    ''' </summary>
    Public Sub FIXNAME2(ByVal X As Object)
        If (X._Name2.Contains(",")) And (X._FirstName2.ToUpper = "X") And (X._LastName2.ToUpper = "X") And
         (X._Initial2.Length = 0) Then
            X._FirstName2 = SplitName(X._Name2, "F", 999).Replace("'", "''")
            X._LastName2 = SplitName(X._Name2, "L", 999).Replace("'", "''")
            X._Name2 = ""
        End If
    End Sub

    ''################################################################################################################################################
    ''# Make sure that we're pointed to the correct database - if necessary, close the database and repoint it
    Public Sub USEDTMAINP()
        ' The connection must be created or repointed before DTMainP is read; later Crud data
        ' access goes through DTCrudx.
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DTCrudx = DT.DataAccessInterface.DTMainP
    End Sub
    Public Sub USEDTMAIN()
        ' Counterpart of USEDTMAINP that points DTCrudx at the DTMain connection.
        DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
        DTCrudx = DT.DataAccessInterface.DTMain
    End Sub

    Public Sub ShowCalcStatus(ByVal slipCount As Integer, Optional ByVal interval As Integer = 25)
        If Not ShowSummaryRecalcStatus Then Exit Sub

        ' Only every interval-th slip updates the display: with interval 25, slip 50 gives 2 = 2
        ' and is shown, while slip 51 gives 2.04 against 2 and exits. Slip 0 also passes.
        If Int(slipCount / interval) <> slipCount / interval Then Exit Sub

        ' An existing wait form is reused and only its text changes; otherwise one is opened with
        ' the heading and current slip number.
        If objPleaseWaitObject IsNot Nothing Then
            objPleaseWaitObject.text = EF("Slip #", "Feuillet ") & slipCount.ToString
            objPleaseWaitObject.refresh()
        Else
            ShowPleaseWaitForm(EF("Please wait while totals are calculated...", "Patienter pendant le calcul des totaux..."), EF("Slip #", "Feuillet ") & slipCount.ToString, False)

        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when AssociatedSummaryName is empty. An open data-entry screen whose table
    ''' name matches case-insensitively is preferred; otherwise the passed object is loaded from the
    ''' database.
    ''' </summary>
    Public Function GetAssociatedSummaryObject(ByVal aso As Object) As Object

        ' The timer only supplies elapsed times for the debug lines.
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()

        GetAssociatedSummaryObject = Nothing

        If AssociatedSummaryName = "" Then
        Else
            If Not DataEntryScreensPointer Is Nothing Then
                For Each x In DataEntryScreensPointer.decollection
                    If x.taxslipclass.TableName.ToUpper = AssociatedSummaryName.ToUpper Then
                        GetAssociatedSummaryObject = x.taxslipclass
                        myDebugLine("CREATEDATASET", "GetAssociatedSummaryObject: From screens (" & myTimer.ElapsedTimeAsString() & ")")
                        Exit For
                    End If
                Next
            End If

            If GetAssociatedSummaryObject Is Nothing Then
                ''From Summary.vb
                Dim aoTemp As New Object
                ' aoTemp then refers to the caller's object, so the object passed in is itself
                ' given the company number, loaded and returned.
                aoTemp = aso
                ' Me is cast to Object so CompanyNumber resolves late-bound.
                aoTemp.CompanyNumber = CType(Me, Object).CompanyNumber
                aoTemp.LoadSummaryObjectDR(aoTemp.CompanyNumber)
                GetAssociatedSummaryObject = aoTemp
                myDebugLine("CREATEDATASET", "GetAssociatedSummaryObject: Fresh (" & myTimer.ElapsedTimeAsString() & ")")
            End If
        End If
    End Function

    ''' <summary>
    ''' Case-insensitive lookup of an open data-entry screen's class by table name. The first match
    ''' wins, and Nothing is returned if there are no screens or no match.
    ''' </summary>
    Public Function GetAssociatedDeClass(ByVal className As String) As Object
        GetAssociatedDeClass = Nothing

        If Not DataEntryScreensPointer Is Nothing Then
            For Each x In DataEntryScreensPointer.decollection
                If x.taxslipclass.TableName.ToUpper = className.ToUpper Then
                    GetAssociatedDeClass = x.taxslipclass
                    Exit For
                End If
            Next
        End If
    End Function

    Public Sub RepositionPanels(ByVal pageNumber As Integer)
        myDebugLine("RepositionPanels", "RepositionPanels " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden") + " " + pageNumber.ToString)

        Try
            ''Must make sure that the panels, which are allowed to expand, are positioned properly
            ''every time this runs.
            For Each v In VBForm.controls
                ' The exact type name is compared, so classes derived from Panel are skipped.
                If v.GetType.ToString = "System.Windows.Forms.Panel" Then
                    Dim j As Integer = 0
                    ' Slots 0 to 50 hold the BF_1n child panels by number; empty slots stay
                    ' Nothing.
                    Dim panelArray(50) As Object
                    ' Only the master panel for this page counts, e.g. page 2 matches BF_MASTER2.
                    If v.name.toupper = "BF_Master".ToUpper + pageNumber.ToString Then
                        Dim MasterPanel As System.Windows.Forms.Panel = v
                        If FullProgrammersMode Then
                            MasterPanel.BorderStyle = BorderStyle.Fixed3D
                            MasterPanel.BackColor = Color.Black
                            Debug.Print(MasterPanel.Height)
                        End If

                        For Each p In MasterPanel.Controls
                            If p.name.ToString.ToUpper.StartsWith("BF_1".ToUpper) Then
                                ' A child named BF_13 goes in slot 3. A suffix that is not a
                                ' number, or an index above 50, throws. The Catch then
                                ' logs it and stops all repositioning.
                                Dim i As Integer = CType(p.name.ToString.ToUpper.Replace("BF_1", ""), Integer)
                                If j < i Then j = i
                                panelArray(i) = p
                            End If
                        Next

                        ' Slots are visited in number order. Each panel's height becomes the
                        ' bottom of its lowest child: children ending at 40 and 120 give 120,
                        ' raised to minheight if that is larger. Any BF_1 child that is not a
                        ' Panel throws when cast here.
                        For Each singlePanel As System.Windows.Forms.Panel In panelArray
                            Dim calculatedHeight As Integer = 0
                            If singlePanel IsNot Nothing Then
                                If FullProgrammersMode Then singlePanel.BorderStyle = BorderStyle.FixedSingle
                                For Each panelControl In singlePanel.Controls
                                    If panelControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.DATAGRIDVIEW" Then Debug.Print(panelControl.GetType.ToString)

                                    If panelControl.Top + panelControl.Height > calculatedHeight Then
                                        calculatedHeight = panelControl.Top + panelControl.Height
                                    End If
                                Next
                                ' A panel with no children, or whose children all end at 0, keeps
                                ' its current height.
                                If calculatedHeight <> 0 Then
                                    Dim minHeight As Integer = 0
                                    With CType(singlePanel, Object)
                                        ' This is late-bound, so every BF_1 panel must expose
                                        ' minheight or the method ends in the Catch.
                                        minHeight = .minheight
                                    End With

                                    singlePanel.Height = Math.Max(calculatedHeight, minHeight)
                                End If
                            End If
                        Next

                        Dim pt As Integer = 0
                        pt = 0
                        ' Stacking starts from the scroll offset, which is zero or negative.
                        ' Scrolled down 30 gives -30, so panels of heights 100 and 50 get tops -30
                        ' and 70.
                        pt = MasterPanel.AutoScrollPosition.Y

                        For Each singlePanel As System.Windows.Forms.Panel In panelArray
                            If singlePanel IsNot Nothing Then
                                singlePanel.Top = pt
                                pt = pt + singlePanel.Height
                            End If
                        Next

                    End If
                End If
            Next
        Catch ex As Exception
            ' Any failure is only logged; panels moved before the error keep their new positions.
            myDebugLine("RepositionPanels", "RepositionPanels " & TableName & " failed: " & ex.ToString)
        End Try
    End Sub

    ''######################################################################################################################################
    ''# Checks that _Fields.vb has been generated using the same fields that are defined in tablesetup
    Public Function FieldCheck(ByVal GiveMessages As Boolean) As Boolean

        ' An exception anywhere is swallowed, and if it comes before a result is set the function
        ' returns its default, False.
        Try
            Dim tsFields As New ArrayList, junk As New ArrayList, NumericLookupFields As New ArrayList
            Dim TableErrors As New ArrayList
            ' Only tsFields is used afterwards; it lists the table's field definitions from table
            ' setup.
            DT.Tables.LoadTable(TableName, tsFields, junk, NumericLookupFields, TableErrors)

            Dim Actions As New ArrayList
            For Each x As FieldDefinition In tsFields
                Actions.Add(x.FieldName.ToUpper)
            Next

            Dim nfFields As New ArrayList
            Dim pInfo() As System.Reflection.PropertyInfo = Me.GetType.GetProperties

            For Each pi As System.Reflection.PropertyInfo In pInfo
                ' Properties count as fields if they start with an underscore (dropped, so
                ' _LastName becomes LASTNAME), end in _ID, or are CompanyNumber or UserName.
                If pi.Name.StartsWith("_") Or pi.Name.ToUpper.EndsWith("_ID") Or pi.Name.ToUpper = "COMPANYNUMBER" Or pi.Name.ToUpper = "USERNAME" Then
                    If pi.Name.StartsWith("_") Then
                        nfFields.Add(pi.Name.Substring(1).ToUpper)
                    Else
                        nfFields.Add(pi.Name.ToUpper)
                    End If

                End If
            Next
            ' Both lists must be sorted because BinarySearch on an unsorted ArrayList gives
            ' unreliable results.
            nfFields.Sort()

            Actions.Sort()
            Dim NotInTableSetup As New ArrayList, found As Boolean = False

            For Each X As String In Actions
                ' The found flag is reset after each name, so each name is judged alone.
                If nfFields.BinarySearch(X) >= 0 Then found = True
                If found = False Then NotInTableSetup.Add(X)
                found = False
            Next
            Dim NotInActions As New ArrayList
            For Each X As String In nfFields
                If Actions.BinarySearch(X) >= 0 Then found = True
                If found = False Then NotInActions.Add(X)
                found = False
            Next


            Dim s1 As String = "" : Dim s2 As String = ""
            Dim SeparatorString As String = ""
            ' The separator is empty for the first name only, giving "A, B, C".
            For Each X As String In NotInTableSetup
                s1 = s1 + SeparatorString + X
                SeparatorString = ", "
            Next
            SeparatorString = ""
            For Each X As String In NotInActions
                s2 = s2 + SeparatorString + X
                SeparatorString = ", "
            Next
            If NotInTableSetup.Count <> 0 Or NotInActions.Count <> 0 Then
                If s1.Length = 0 Then s1 = "None"
                If s2.Length = 0 Then s2 = "None"

                ' Mismatches in either direction give False; the message, if requested, lists both
                ' sides, with "None" for an empty side.
                FieldCheck = False
                If GiveMessages Then MsgBox("The '_Fields.vb' file for the table " & TableName & " needs to be regenerated: " & vbCrLf & vbCrLf & _
                       "In tablesetup, not in properties: " & s1 & vbCrLf & vbCrLf & _
                       "In properties, not in tablesetup: " & s2)
            Else
                FieldCheck = True
            End If
        Catch ex As Exception
        End Try

    End Function

End Class
