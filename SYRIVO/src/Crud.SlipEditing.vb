Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Reflection
Imports Common
Imports Common.CommonSpace
Imports Common.Globals
Imports Common.RatesConstants
Imports System.Data.OleDb
Partial Public Class Crud

    '   Keeps numeric position representing current row, first row is 0.

    Sub HideElement(ByVal str As String, ByVal status As Boolean, ByVal pageNumber As Integer, Optional ByVal whichProperty As String = "VISIBLE")

        Try
            Dim v As String
            Dim ControlIDX As Integer
            Dim ctl As Common.CommonSpace.ControlInfoElement
            If ToBeDisplayed = False Then Exit Sub
            ' In programmer's mode controls are always shown or enabled.
            If ProgrammersMode Then status = True
            Dim Pc As Object = Nothing
            ControlIDX = 0
            For Each ctl In RegisteredControlList
                ' A control matches only on both property name (ignoring case) and page.
                If ctl.PropertyName.ToUpper = str.ToString.ToUpper And _
                pageNumber = ctl.PageNumber Then
                    Pc = ctl.Control
                    ControlIDX = ctl.Id
                    v = whichProperty.ToUpper
                    If v = "VISIBLE" Then
                        Pc.visible = status
                    ElseIf v = "ENABLED" Then
                        Pc.enabled = status
                    Else
                        ' An unknown property name shows a message, and the loops below then
                        ' change nothing.
                        MsgBox("Error in HideElement - " & whichProperty.ToUpper)
                    End If
                    ' The property is applied to every control in both lists that shares the
                    ' matched Id, so grouped controls change together.
                    For Each ctl2 As Common.CommonSpace.ControlInfoElement In RegisteredControlList2
                        If ctl2.Id = ControlIDX Then
                            Select Case whichProperty.ToUpper
                                Case "VISIBLE"
                                    ctl2.Control.visible = status
                                Case "ENABLED"
                                    ctl2.Control.enabled = status
                            End Select
                        End If
                    Next
                    For Each ctl2 As Common.CommonSpace.ControlInfoElement In RegisteredControlList
                        If ctl2.Id = ControlIDX Then
                            Select Case whichProperty.ToUpper
                                Case "VISIBLE"
                                    ctl2.Control.visible = status
                                Case "ENABLED"
                                    ctl2.Control.enabled = status
                            End Select
                        End If
                    Next
                    ' Only the first matching registration is processed.
                    Exit For
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' This changes Visible, not Enabled. It matches on any page and handles the first match only.
    ''' </summary>
    Sub SetEnabled(ByVal str As String, ByVal status As Boolean, Optional ByVal defaultValue As Object = Nothing)

        Try
            Dim ControlIDX As Integer
            Dim thectl As Common.CommonSpace.ControlInfoElement
            If ProgrammersMode Then status = True
            Dim Pc As Object = Nothing
            ControlIDX = 0
            For Each thectl In RegisteredControlList
                If thectl.PropertyName.ToUpper = str.ToString.ToUpper Then
                    Pc = thectl.Control
                    ControlIDX = thectl.Id
                    Pc.visible = status
                    For Each ctl2 As Common.CommonSpace.ControlInfoElement In RegisteredControlList2
                        If ctl2.Id = ControlIDX Then
                            ctl2.Control.visible = status
                        End If
                    Next
                    For Each ctl2 As Common.CommonSpace.ControlInfoElement In RegisteredControlList
                        If ctl2.Id = ControlIDX Then ctl2.Control.visible = status
                    Next
                    ' A value is written only when defaultValue is supplied.
                    If Not defaultValue Is Nothing Then SetValueByProperty(str, defaultValue)
                    Exit For
                End If
            Next
        Catch ex As Exception

            MsgBox(ex.Message)
        End Try

    End Sub


    '   Set text of status note.
    '   @param string message to be displayed
    Sub SetStatusNote(ByVal message As String)
        ' The control is looked up on first use. If it is not found, each later call tries again,
        ' and the note is not set.
        If StatusNote Is Nothing Then

            StatusNote = GControlByElmName("STATUSNOTE", False, -1)
        End If

        If Not StatusNote Is Nothing AndAlso Not StatusNote.IsDisposed Then StatusNote.text = message
    End Sub
    '   Calculate number of records available.
    '   @return Double representing number of slips in current DataSet.
    Function RecordCount() As Double
        ' With no data set loaded, the count is 0.
        If MasterDataSet Is Nothing Then Return 0
        Return MasterDataSet.Tables(0).Rows.Count

    End Function
    'Return the number of current record. First record returns 1.
    '   @return Double representing number of current slip.
    Function RecNo() As Double
        ' The internal pointer is zero-based, so RecNo is one-based.
        Return InternalMasterDataSetPointer + 1
    End Function

    '   Retrieve data on instantiated class, based on element corresponding to PropertyName.
    '
    '   @param Object objDataRow containing class to be read
    '   @param String PropertyName of property to be read
    '   @return Object Data returned from object, or Nothing if PropertyName not found.
    Private Function GetDataFromClass(ByVal objDataRow As Object, ByVal propertyName As String) As Object
        Try
            Dim c As Type = objDataRow.GetType()
            ' Retrieve the properties.

            Dim propertyInfos() As PropertyInfo = c.GetProperties()


            For Each Fld As PropertyInfo In propertyInfos
                ' Only properties starting with "_" and the two key properties are searched. Any
                ' other property returns Nothing even if its name matches.
                If Fld.Name.StartsWith("_") Or Fld.Name.ToUpper = objDataRow.key1name.ToString.ToUpper Or Fld.Name.ToUpper = objDataRow.key2name.ToString.ToUpper Then
                    If Fld.Name.ToString.ToUpper = propertyName.ToUpper Then
                        Return Fld.GetValue(objDataRow, Nothing)
                    End If
                End If
            Next

        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing

    End Function
    ' Retrieve original data from data read at start of Add or Change.
    '   @param String fieldName name of field to be retrieved - leading underscore optional
    '   @param ArrayList origValues ArrayList containing original values
    '   @return Object Data retrieved, or Nothing if invalid fieldName
    '   @remarks Items in ArrayList are of class ArrayInfoElement.
    Public Function GetOrigValue(ByVal fieldName As String, ByVal origValues As ArrayList) As Object
        Dim sName As String = fieldName.ToUpper()
        ' The prefix test is on the original fieldName, while the lookup uses the upper-case form.
        ' Example: "Amount" is looked up as "_AMOUNT", and "AT_..." names are used as given.
        If Not fieldName.StartsWith("_") And Not fieldName.StartsWith("AT_") Then
            sName = "_" + sName
        End If
        For Each Ctl As ArrayInfoElement In origValues
            If sName = Ctl.PropertyName.ToUpper Then
                Return Ctl.Data
            End If
        Next
        Return Nothing
    End Function

    Sub ProgrammersModeStatusMessage()
        If ProgrammersModeVariables.ProgrammersMode Then
            Dim progText, ACText As String
            progText = ""
            ACText = ""

            '   Programmer's mode status on status bar.
            If ProgrammersMode Then
                If FullProgrammersMode Then
                    progText = "FProg mode ON."
                Else
                    progText = "Prog mode ON."
                End If
                If ProgrammersModeAutoClick Then
                    ACText = "AC mode ON."
                Else
                    ACText = "AC mode OFF."
                End If
                ACText = ""
            Else
                progText = "Prog mode OFF."

            End If
            RemoteClass.ShowStatusMessage(TableName & ": " & progText & " " & ACText)

        End If


    End Sub

    Public Function IsRecalcNeeded(ByVal fieldName As String) As Boolean
        Return False
    End Function
    Public Function IsOverridden(ByVal fieldName As String) As Boolean
        Dim obj As Object
        obj = Me
        If Not fieldName.StartsWith("_") Then fieldName = "_" & fieldName
        ' Commas on both sides make only whole names match. For example, ",_TAX," is not found in
        ' ",_TAXRATE,".
        If obj._Overrides.toupper.Contains("," & fieldName.ToUpper & ",") Then Return True
        Return False
    End Function

    '   Set recalculations on a specific field.
    '   @param String state ON or OFF
    '   @param String fieldName Full field name with leading underscore
    Public Sub Override(ByVal state As String, ByVal fieldName As String)
        Dim obj As Object
        obj = Me
        If Not fieldName.StartsWith("_") Then fieldName = "_" & fieldName
        Select Case state.ToUpper
            Case "ON"
                ' Appending then collapsing ",," keeps one comma between entries. Example: ",_A,"
                ' + ",_B," gives ",_A,,_B," and then ",_A,_B,".
                obj._Overrides = obj._Overrides + "," + fieldName + ","
                obj._Overrides = obj._Overrides.ToString.Replace(",,", ",")
            Case Else
                ' Turning an override off rewrites the whole list in upper case. IsOverridden
                ' compares in upper case, so lookups still match.
                obj._Overrides = obj._Overrides.ToString.ToUpper.Replace("," & fieldName.ToUpper & ",", ",")
                Do While obj._Overrides.ToString.Contains("," & fieldName.ToUpper & ",")
                    obj._Overrides = obj._Overrides.ToString.Replace("," & fieldName.ToUpper & ",", ",")
                Loop
        End Select
    End Sub

    '   Return whether field has Overridable, which can be turned on or off.
    '   @return True if the object has a field of the given name AND overridable)
    '   @param string name of field
    Public Function IsOverridable(ByVal fieldName As String) As Boolean
        Dim lName As String
        Dim LPtr As Integer
        ' A list that is Nothing or empty means no field is overridable.
        If OverridableFields Is Nothing Then Return False
        If OverridableFields.Count = 0 Then Return False
        lName = fieldName.ToUpper
        For LPtr = 0 To OverridableFields.Count - 1
            If lName = OverridableFields(LPtr).ToString.ToUpper Then Return True
        Next LPtr
        Return False
    End Function

    '   Set whether field may be overridden.
    '   @returns Boolean: whether field was already in list
    '   @param String name of field
    '   @param Boolean condition Whether field is found in list of values
    Function SetOverridable(ByVal dataField As String, ByVal condition As Boolean) As Object
        ' OverridableFields must not be Nothing. IndexOf matches the exact case, unlike
        ' IsOverridable.
        Dim pNum As Integer

        pNum = OverridableFields.IndexOf(dataField)
        If condition And pNum = -1 Then
            OverridableFields.Add(dataField)
            ' A field made overridable becomes read-only and gets its original background colour
            ' back.
            UControl(dataField, "ReadOnly", True)
            For Each ctl As ControlInfoElement In RegisteredControlList
                If ctl.Control Is GControl(dataField) Then
                    ctl.Control.BackColor = ctl.OrigBackColor
                    Exit For
                End If
            Next
        ElseIf Not condition And pNum >= 0 Then
            OverridableFields.RemoveAt(pNum)
            Dim Widget As System.Windows.Forms.Control = GControl(dataField)
            Widget.BackColor = System.Drawing.Color.White
            UControl(dataField, "ReadOnly", False)
        End If
        ' True when the field was already in the list before this call.
        Return pNum >= 0
    End Function


    '   Delete current slip.
    Function DeleteSlip(Optional ByVal goSilent As Boolean = False) As Boolean
        ' object to store edit data and slip id...
        Dim tmp As Common.CommonSpace.returnObject
        ' goSilent skips both the confirmation and the session log.
        If Not goSilent Then
            If Not Confirm(EF("Do you wish to delete this item?", "Souhaitez-vous supprimer cette donnée?"), EF("Confirm", "Confirmer")) Then Return False
        End If
        If Not goSilent Then
            Dim title As String = FormTitle.ToUpper.Replace("SLIP", "").Trim
            ' The entry is skipped when the title is empty after "SLIP" is removed, or when there
            ' is no company.
            If title > "" And (Not CompanyObject Is Nothing) Then
                tmp = New Common.CommonSpace.returnObject(CompanyObject.CompanyNumber, title)

                ' Each company and return is logged at most once per session.
                If Not Globals.ReturnsModifiedThisSession.Contains(tmp) Then
                    Globals.ReturnsModifiedThisSession.Add(tmp)
                    BTObjects.WriteEvent(EF("Data entry", "Saisie de données"), title, EF("Slip(s) added, changed or deleted", "Des feuillets ajoutés, modifiés, ou supprimés"), CompanyObject.CompanyNumber)
                End If
            End If
        End If
        '* slip has just been deleted but data still in all objects. Last call before that happens
        Up2BeforeDelete()

        DTCrudx.DeleteRow(Me)
        ' Connections are closed before the reload so that RefreshMasterDataSet reads the table
        ' after the delete.
        DT.DataAccessInterface.CloseAllConnections(False)
        RefreshMasterDataSet(False)
        ' When no rows remain, the pointer is left unchanged and no refresh or recalculation runs.
        ' Up2AfterDelete is still called.
        If RecordCount() <> 0 Then
            ' If the deleted row was the last one, move to the new last row. Example: 5 rows with
            ' the pointer at 4 (RecNo 5); after the delete there are 4 rows, 5 > 4, so the pointer
            ' becomes 3.
            If RecNo() > RecordCount() Then InternalMasterDataSetPointer = RecordCount() - 1
            RefreshFromDatabase()
            UpdatePositionIndicator()
            Up2DoCalculationsOnThisDataEntryForm()
        End If
        '* after slip has just been deleted and anything else in all objects reset. There is no current record. 
        Up2AfterDelete()
        ProgrammersModeVariables.myDebugLine("ADDDELETERECORD", "Delete record - " & TableName)
        Return True
    End Function

    '   Add a new slip to the data set.
    Sub NewSlip()
        ' Add slip to data set.
        If AutoAddAtEof And PotentialCancelAdd Then Exit Sub


        Dim key1Upper, key2Upper As String
        Dim x As String
        If Globals.IsLite Then
            ' The Lite edition allows at most 25 slips per table.
            If MasterDataSet.Tables(0).Rows.Count >= 25 Then
                RemoteClass.ShowMessageBox(Globals.SayLite(), Globals.EF("Maximum Number of Slips", "Nombre maximum de feuillets"))
                Exit Sub
            End If
        End If
        RaiseEvent RequestedBeforeAddEvent()
        DTCrudx.AddRow(Me)
        OrigValues.clear() ' clear any data stored
        key1Upper = Key1Name.ToString.ToUpper
        key2Upper = Key2Name.ToString.ToUpper
        For Each fld As PropertyInfo In Me.GetType.GetProperties
            x = fld.Name.ToUpper
            ' Snapshot of the new row's underscore and key properties, taken after AddRow and
            ' before RequestedAfterAddEvent handlers run.
            If fld.Name.StartsWith("_") Or x = key1Upper Or x = key2Upper Then
                OrigValues.add(New ArrayInfoElement(fld.GetValue(Me, Nothing), fld.Name))
            End If
        Next
        RaiseEvent RequestedAfterAddEvent()

        RefreshMasterDataSet(False)
        AlignInternalMasterDataSetPointer()
        RefreshDisplay("")
        UpdatePositionIndicator()
        ' RevertValues now holds the new row's starting values, so RevertSlip restores the values
        ' the row had when it was added.
        LoadRevert()
        If AutoAddAtEof Then
            ' The pending flag lets CheckPotentialCancelAdd remove this slip if the user cancels.
            PotentialCancelAdd = True
            SetStatusNote(EF("Status: Adding new slip. Press Esc key to cancel.", "État : Ajout de nouveaux feuillet. Esc pour annuler."))
        End If
        ProgrammersModeVariables.myDebugLine("ADDDELETERECORD", "Added new record " & TableName)
    End Sub

    Function CheckPotentialCancelAdd() As Boolean

        If PotentialCancelAdd Then
            SetStatusNote("")
            ' Deletes silently, with no confirmation and no session log entry.
            DeleteSlip(True)
            PotentialCancelAdd = False
            Return True
        End If
        Return False
    End Function

    Sub LoadRevert()

        ' A new list is built so that a later OrigValues.clear() does not empty RevertValues.
        RevertValues = New ArrayList
        For Each pp As ArrayInfoElement In OrigValues

            RevertValues.add(pp)
        Next

    End Sub

    Sub RevertSlip(Optional ByVal silent As Boolean = False)

        ' Revert to original values (stored in OrigValues).

        If AutoAddAtEof And PotentialCancelAdd Then Exit Sub

        If Not silent Then
            If Not Confirm(EF("Revert to original values?", "Rétablir les valeurs d'origine?"), EF("OK to Revert?", "Valider le rétablissement")) Then
                Exit Sub
            End If
        End If

        For Each fld As PropertyInfo In Me.GetType.GetProperties
            ' Only underscore properties are restored. Key properties keep their current values.
            If fld.Name.StartsWith("_") Then

                For Each pp As ArrayInfoElement In RevertValues

                    If fld.Name.ToUpper = pp.PropertyName.ToUpper Then
                        ' A property is written only when its value differs from the saved one.
                        If pp.Data <> fld.GetValue(Me, Nothing) Then
                            fld.SetValue(Me, pp.Data, Nothing)
                            Exit For
                        End If
                    End If
                Next

            End If
        Next
        Try
            Dim obj As Object
            obj = Me
            ' Reverting is called late-bound. Any exception, including a missing method, is
            ' ignored.
            obj.Reverting()

        Catch ex As Exception
        End Try
        Up2DoCalculationsOnThisDataEntryForm()
        RefreshDisplay("")
        ' The reverted values are written back to the row after recalculation.
        UpdateRow()

    End Sub

    Sub ClearPositionIndicator()

        RemoteClass.ShowPositionMessage("")

    End Sub
    '   Change the position message on the Status Bar.
    '   @param String message another string to be displayed and/or debug code
    '   @see Positions
    Sub UpdatePositionIndicator(Optional ByVal message As String = "")
        If ToBeDisplayed = False Then Exit Sub
        ' With KeyCount = 1 the position counter is cleared instead of shown.
        If KeyCount = 1 Then
            RemoteClass.ShowPositionMessage("")
            Exit Sub
        End If
        ' Update Status Bar message with position counter.

        If message.Length = 0 Then
            ' If message empty, simply show current position.
            RemoteClass.ShowPositionMessage(RecNo.ToString + TextOf + RecordCount.ToString)
        Else
            ' Add position to message.
            RemoteClass.ShowPositionMessage(message + ": " & RecNo.ToString + TextOf + RecordCount.ToString)
        End If

    End Sub

    '   Add slip to a data set which is accessible without looping.
    '   @param DT.DataAccess dt database access layer
    Sub NewSlipDirect(ByVal dt As DT.DataAccess)
        Dim myTimer As New Common.OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()
        ' Adds the row only. No add events, original-value snapshot, refresh or pointer update
        ' follow.
        dt.AddRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("ADDDELETERECORD", "Added new record direct" + TableName + " " + myTimer.ElapsedTimeAsString())
    End Sub
End Class
