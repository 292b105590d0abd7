' Shared Crud members that keep the per-record overrides lists and the company slip counters, copy
' company data onto the current record, and drive controls and T3 form selection. The two override
' routines read every record of the current company. Each one edits a comma-delimited overrides
' string, adding or removing a field marker together with the property names of the controls
' registered under that field's OVERRIDEGROUP element. Changed strings are written back while the
' reader is still open. SetIsActiveForAllSlips_Code is shared and works on the main database
' connection. It picks its updates from a mode code and runs them under English US culture, which
' it switches back afterwards.
#Region "Imports"

Imports DT
Imports System.Data.SqlClient
Imports System.Windows.Forms

#End Region

Public Partial Class Crud

#Region " Common Event Methods"

   ''' <summary>
   ''' Marks FieldName as overridden on each record of this company, or only on RecordIDtoDo when
   ''' one is given. Example: FieldName "Amount" becomes "_Amount", and one registered group element
   ''' has PropertyName "_Y". A record holding ",_X," then becomes ",_X,,_AMOUNT,_Y,", which
   ''' collapses to ",_X,_AMOUNT,_Y,". Records that already contain the marker are left as they are.
   ''' </summary>
   Public Sub OverrideOnAllSlips(ByVal FieldName As String, Optional ByVal RecordIDtoSkip As Integer = -1, _
                                 Optional ByVal LeaveConnectionOpen As Boolean = False, Optional ByVal RecordIDtoDo As Integer = -1)

      ' The underscore prefix is added so the marker and the OVERRIDEGROUP element name match
      ' whether or not the caller passed the prefix.
      If Not FieldName.StartsWith("_") Then FieldName = "_" & FieldName
      ' Held as Object so companynumber and the address fields are reached late-bound on the
      ' actual instance.
      Dim thisObject As Object = Me
      Dim sCriteria As String = ""

      ' With RecordIDtoDo left at -1, no identity filter is added and every record of the company
      ' is read.
      Dim SQL As String = "Select overrides, " & Me.IdentityField & " from " & Me.TableName & " where companynumber = '" & thisObject.companynumber & "'" & IIf(RecordIDtoDo <> -1, " and " & Me.IdentityField & "=" & RecordIDtoDo.ToString, "")

      Dim drA As IDataReader = Me.DTCrudx.GetDR_(SQL)

      Do While drA.Read
         Dim OverRidesStr As String = CType(drA("Overrides"), String)
         Dim sCriteria2 As String = ""
         ' Gathers the property names of every control registered under this field's override
         ' group, each followed by a comma.
         For Each Element As Common.CommonSpace.ControlInfoElement In Me.RegisteredControlList
            If Element.ElmName.ToUpper = "OVERRIDEGROUP" & FieldName.ToUpper Then
               sCriteria2 &= Element.PropertyName & ","
            End If
         Next
         ' The bounding commas stop a field name from matching inside a longer one, so "_AMT" does
         ' not match ",_AMT2,".
         If Not OverRidesStr.ToUpper.Contains("," & FieldName.ToUpper & ",") Then
            OverRidesStr &= "," & FieldName.ToUpper & "," & sCriteria2
            ' Joining can leave doubled commas, for example when the existing string already ends
            ' in one.
            OverRidesStr = OverRidesStr.Replace(",,", ",")
            ' The skipped record is still read and tested but is never written.
            If drA.Item(IdentityField) <> RecordIDtoSkip Then
               Dim sqlA As String = "Update " & Me.TableName & " set overrides = '" & OverRidesStr.Replace("'", "''") & "' where " & Me.IdentityField & " = " & drA.Item(Me.IdentityField).ToString
               Me.DTCrudx.ExecuteSQL_NoCommit(sqlA, False)
            End If
         End If
      Loop
      Me.DTCrudx.CloseDR_(drA)
      ' When LeaveConnectionOpen is True, both the DTCrudx connection and the shared connections
      ' stay open for the caller.
      If Not LeaveConnectionOpen Then
         Me.DTCrudx.CloseConnection()
         DT.DataAccessInterface.CloseAllConnections(False)
      End If


   End Sub

   ''' <summary>
   ''' Reverses OverrideOnAllSlips for every record of this company. Example: ",_X,_AMOUNT,_Y," with
   ''' group property "_Y" first loses ",_Y," and then ",_AMOUNT,", leaving ",_X,". Group property
   ''' names are removed only from records that contain the field marker. This routine always closes
   ''' the connections at the end.
   ''' </summary>
   Public Sub UnOverrideOnAllSlips(ByVal FieldName As String, Optional ByVal RecordIDtoSkip As Integer = -1)
      If Not FieldName.StartsWith("_") Then FieldName = "_" & FieldName
      Dim thisObject As Object = Me

      Dim drA As IDataReader = Me.DTCrudx.GetDR_("Select overrides, " & Me.IdentityField & " from " & Me.TableName & " where companynumber = '" + thisObject.companynumber + "'")
      Do While drA.Read
         Dim OverRidesStr As String = CType(drA("Overrides"), String)
         If OverRidesStr.ToUpper.Contains("," & FieldName.ToUpper & ",") Then
            For Each Element As Common.CommonSpace.ControlInfoElement In Me.RegisteredControlList
               If Element.ElmName.ToUpper = "OVERRIDEGROUP" & FieldName.ToUpper Then
                  ' Each replace works on an upper-cased copy, so every edited string is saved
                  ' entirely in upper case.
                  OverRidesStr = OverRidesStr.ToUpper.Replace("," & Element.PropertyName.ToUpper & ",", ",")
               End If
            Next
            OverRidesStr = OverRidesStr.ToUpper.Replace("," & FieldName.ToUpper & ",", ",")
            OverRidesStr = OverRidesStr.ToString.Replace(",,", ",")
            If drA.Item(IdentityField) <> RecordIDtoSkip Then
               Dim sqlA As String = "Update " & Me.TableName & " set overrides = '" & OverRidesStr.Replace("'", "''") & "' where " & Me.IdentityField & " = " & drA.Item(Me.IdentityField).ToString
               Me.DTCrudx.ExecuteSQL_NoCommit(sqlA, False)
            End If
         End If
      Loop
      Me.DTCrudx.CloseDR_(drA)
      Me.DTCrudx.CloseConnection()
      DT.DataAccessInterface.CloseAllConnections(False)
   End Sub

   ''' <summary>
   ''' Reloads the company record for this record's company number and copies its six address fields
   ''' onto this record. Derived values are then recalculated so they reflect the new address.
   ''' </summary>
   Public Sub Paste_Company_Info()
      Dim thisObject As Object = Me
      Me.RefreshCompanyObjectDR(thisObject.companynumber)
      thisObject._address1 = Me.CompanyObject._Address1
      thisObject._address2 = Me.CompanyObject._Address2
      thisObject._city = Me.CompanyObject._City
      thisObject._prov = Me.CompanyObject._Prov
      thisObject._postal = Me.CompanyObject._Postal
      thisObject._country = Me.CompanyObject._Country
      Me.Up2DoCalculationsOnThisDataEntryForm()
   End Sub

   ''' <summary>
   ''' Empty overridable hook; derived classes supply the copy behaviour, as they do for
   ''' PasteAddress below.
   ''' </summary>
   Public Overridable Sub CopyAddress()
   End Sub

   Public Overridable Sub PasteAddress()
   End Sub


   Public Overridable Sub PageChanged()
      'refresh if necessary
      Me.RefreshDisplay("")
      Exit Sub
   End Sub

   ''' <summary>
   ''' The tip number is copied and ShowTipNumber is zeroed before the tip is shown, so any
   ''' re-entrant call during display sees 0 and does nothing.
   ''' </summary>
   Public Sub ShowRequiredTip()
      If ToBeDisplayed = True And Me.ShowTipNumber > 0 Then
         Me.IgnoreLoseFocus = True
         Dim temp As Short = Me.ShowTipNumber
         Me.ShowTipNumber = 0
         Common.RemoteClass.SpecialFunction_TIP(Me, temp)
      End If
   End Sub
#End Region

#Region "ActiveSlips"

   ''' <summary>
   ''' Does nothing unless TableName exists. The ONE_ modes act on this company's rows only. ALL_1
   ''' clears the flag on every row and zeroes the counters of every company. ALL_2 activates the
   ''' matching rows but leaves the counters alone. ALL_3 recounts this company's rows without
   ''' changing any flags. Any other mode changes nothing.
   ''' </summary>
   Public Shared Sub SetIsActiveForAllSlips_Code(ByVal TableName As String, ByVal companyNumber As String, ByVal IsActiveCriteria As String, _
                  ByVal InitMode As String, _
                  Optional ByVal nameOfIsActiveField As String = "IsActive", _
                  Optional ByVal realFormName As String = "")
      '"MUST BE ONE OF THE FOLLOWING::ONE_1 -> Make All Inactive;ONE_2 -> Make All Active;
      '"ALL_1 -> Make All Inactive; ALL_2 -> Make All Active; ALL_3 -> Set According To 'DATE' Criteria
      'MUST BE IMPORTANT TO KEEP FUNCTION 'DATE' to prevent Slips being turned on when inactivated by someone automatically"

      Dim IgnoreCriteria As Long, SQLtext As String
      Dim TotalSlips, ActiveSlips As Long

      ' Counter columns are named from realFormName, so "T4" gives T4Slips and T4SlipsInactive.
      If realFormName = "" Then realFormName = TableName   'Realformname came in as "";

      ' A Nothing company number is treated as empty, and embedded quotes are doubled.
      SQLtext = " CompanyNumber='" & If(companyNumber, "").Replace("'", "''") & "'"
      Common.Globals.SetCultureToEnglishUS()

      ' A missing table skips all updates, but the culture is still switched and then restored.
      If Common.Globals.DoesTableExist2(TableName, DataAccessInterface.DTMainP.CurrentDatabasePath, DataAccessInterface.DTMainP) Then
         DataAccessInterface.CreateTaxslipConnectionP("")

         If InitMode = "ONE_1" Then
            DataAccessInterface.DTMainP.ExecuteUpdate("Update " & TableName & " Set " & nameOfIsActiveField & "=False Where " & SQLtext, TotalSlips_CALC)
            ActiveSlips_CALC = 0
         End If

         If InitMode = "ONE_2" Then
            ' ONE_2 derives its inactive count from whatever TotalSlips_CALC holds at this point.
            DataAccessInterface.DTMainP.ExecuteUpdate("Update " & TableName & " Set " & nameOfIsActiveField & "=True Where " & SQLtext & " And " & IsActiveCriteria, ActiveSlips_CALC)
            DataAccessInterface.DTMainP.ExecuteUpdate("Update Company Set " & realFormName & "Slips=" & ActiveSlips_CALC.ToString & " Where " & SQLtext, 0)
            DataAccessInterface.DTMainP.ExecuteUpdate("Update Company Set " & realFormName & "SlipsInactive=" & (TotalSlips_CALC - ActiveSlips_CALC).ToString & " Where " & SQLtext, 0)
         End If

         If InitMode = "ALL_1" Then
            ' This statement has no Where clause, so it reaches every company's rows.
            DataAccessInterface.DTMainP.ExecuteUpdate("Update " & TableName & " Set " & nameOfIsActiveField & "=False ", 0)
            DataAccessInterface.DTMainP.ExecuteUpdate("Update Company Set " & realFormName & "Slips=0", 0)
            DataAccessInterface.DTMainP.ExecuteUpdate("Update Company Set " & realFormName & "SlipsInactive=0", 0)
         End If

         If InitMode = "ALL_2" Then
            DataAccessInterface.DTMainP.ExecuteUpdate("Update " & TableName & " Set " & nameOfIsActiveField & "=True Where " & IsActiveCriteria, ActiveSlips)
         End If


         If InitMode = "ALL_3" Then
            ' Example: 10 rows for the company, of which 7 have the flag true, give Slips=7 and
            ' SlipsInactive=3. When there are no rows at all, both counters keep their old values.
            TotalSlips = DataAccessInterface.DCount("*", TableName, SQLtext, "MAINP")

            If TotalSlips <> 0 Then

               ' The bare field name acts as the condition, so only rows whose flag is true are
               ' counted.
               IgnoreCriteria = DataAccessInterface.DCount("*", TableName, SQLtext & " and " & nameOfIsActiveField & "", "MAINP")
               ' When no slip is active, the Slips column is set to 0.
               If TotalSlips <> 0 Then
                  DataAccessInterface.DTMainP.ExecuteUpdate("Update Company Set " & realFormName & "Slips=" & IgnoreCriteria.ToString & " Where " & SQLtext, 0)
               End If

               If TotalSlips <> 0 Then
                  DataAccessInterface.DTMainP.ExecuteUpdate("Update Company Set " & realFormName & "SlipsInactive=" & (TotalSlips - IgnoreCriteria).ToString & " Where " & SQLtext, 0)
               End If

            End If


         End If
      End If

      Common.Globals.SetCultureToUser()
   End Sub

#End Region

#Region "Change, Disable/Enable, Selected Member"

   Public Sub SetClosedRelatedForm(Optional ByVal setting As Boolean = False)
      Me.ClosedRelatedForm = setting
   End Sub

   ''' <summary>
   ''' Copies InOther_From into InSelf_To and returns True when the two differ; otherwise it passes
   ''' the incoming flag through. This lets chained calls accumulate a changed state. Example: flag
   ''' False with 5 versus 7 sets InSelf_To to 7 and returns True, and a following call with equal
   ''' values receives True and returns it.
   ''' </summary>
   Public Function PerformChangeInUDD(ByVal SomeThingWasChangedInUDD As Boolean, ByRef InSelf_To As Object, ByRef InOther_From As Object) As Boolean
      If InSelf_To <> InOther_From Then
         InSelf_To = InOther_From
         Return True
      Else
         Return SomeThingWasChangedInUDD
      End If
   End Function
   ''' <summary>
   ''' Keeps the two checkboxes from both staying on. When both are checked, the one that was
   ''' checked originally is cleared and the other stays checked. If neither was originally checked,
   ''' both are left checked.
   ''' </summary>
   Public Sub FixRelatedCheckBoxes(ByVal name1 As String, ByVal name2 As String)
      Dim Val1 As Boolean = CBool(GetValueByProperty(name1))
      Dim Val2 As Boolean = CBool(GetValueByProperty(name2))
      If Val1 And Val2 Then
         Dim name1OldValue As Boolean = CBool(GetOrigValue(name1, OrigValues))
         If name1OldValue = True Then
            GControl(name1).Checked = False
            GControl(name2).Checked = True
         Else
            Dim name2OldValue As Boolean = CBool(GetOrigValue(name2, OrigValues))
            If name2OldValue = True Then
               GControl(name1).Checked = True
               GControl(name2).Checked = False
            End If
         End If
      End If
   End Sub

   ''' <summary>
   ''' A date that fails validation blanks the control. A valid one is shown in the current
   ''' culture's long date format on up to totalPages pages.
   ''' </summary>
   Public Sub DisplayDateLong(ByVal data As Date, ByVal elmName As String, Optional ByVal totalPages As Integer = 2)
      If Common.Globals.IsValidDate(data) Then
         UControlByElmNameManyPages(elmName, "text", data.ToLongDateString, totalPages)
      Else
         UControlByElmNameManyPages(elmName, "text", "", totalPages)
      End If
   End Sub

   Public Sub EnableFields(ByVal fieldsToEnable As ArrayList, ByVal enable As Boolean, Optional ByVal totalPages As Integer = 2)
      Dim elmName As String
      For Each elmName In fieldsToEnable
         UControlByElmNameManyPages(elmName, "Enabled", enable, totalPages)
      Next
   End Sub
   ''' <summary>
   ''' Matching is case-sensitive, because ArrayList.Contains compares strings by ordinal equality.
   ''' </summary>
   Public Function IsValidField(ByVal tableName As String, ByVal fieldName As String) As Boolean
      Dim TableFieldNames As New ArrayList()
      Dim FieldIsIdentity As New System.Collections.ArrayList
      Dim fieldsize As New ArrayList
      Dim fieldIsRequired As New ArrayList
      Tables.LoadTable(tableName, TableFieldNames, FieldIsIdentity, fieldsize, fieldIsRequired)
      If TableFieldNames.Contains(fieldName) Then
         Return True
      Else
         Return False
      End If

   End Function
   ''' <summary>
   ''' Returns True when any open data-entry screen uses table R3, T5, R3SUM or T5SUM, compared
   ''' ignoring case. It returns False when there is no screen collection.
   ''' </summary>
   Public Function IST5orRL3Open() As Boolean
      Dim result As Boolean = False
      If Not DataEntryScreensPointer Is Nothing Then
         For Each obj In DataEntryScreensPointer.decollection
            If obj.taxslipclass.TableName.ToUpper = "R3" Or _
                  obj.taxslipclass.TableName.ToUpper = "T5" Or _
                  obj.taxslipclass.TableName.ToUpper = "R3SUM" Or _
                  obj.taxslipclass.TableName.ToUpper = "T5SUM" Then
               result = True
               Exit For
            End If
         Next
      End If
      Return result
   End Function
#End Region

#Region "T3 Forms"

   Public Overridable Sub DynamicTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
   End Sub

   ''' <summary>
   ''' Any parent that does not start with "T3" is always processed. Under a T3 parent, the return
   ''' and its schedules always qualify. A provincial form qualifies only when _NeedMJ is false and
   ''' its code matches the trust's province. Example: T3ON with province "ON" gives True, but gives
   ''' False once _NeedMJ is set. Every other name gives False.
   ''' </summary>
   Public Function FormShouldBeProcessed(ByVal associatedForm As String, ByVal parentForm As String) As Boolean
      If Not parentForm.ToUpper.StartsWith("T3") Then Return True
      Dim t3RetClass As T3RETSchedule = Me.getT3ReturnClass()
      Select Case associatedForm
         Case "T3", "T3SUM", "T3RET" : Return True
         Case "T3S1", "T3S1A", "T3S2", "T3S3", _
         "T3S4", "T3S5", "T3S6", "T3S7", _
         "T3S8", "T3S9", "T3S10", "T3S11", _
         "T3S12", "T3S12A" : Return True
         Case Else
            If Not t3RetClass._NeedMJ Then
               Select Case associatedForm
                  Case "T3BC" : If t3RetClass._ProvinceOfTrust = "BC" Then Return True
                  Case "T3AB" : If t3RetClass._ProvinceOfTrust = "AB" Then Return True
                  Case "T3MB" : If t3RetClass._ProvinceOfTrust = "MB" Then Return True
                  Case "T3SK" : If t3RetClass._ProvinceOfTrust = "SK" Then Return True
                  Case "T3ON" : If t3RetClass._ProvinceOfTrust = "ON" Then Return True
                  Case "T3PE" : If t3RetClass._ProvinceOfTrust = "PE" Then Return True
                  Case "T3NS" : If t3RetClass._ProvinceOfTrust = "NS" Then Return True
                  Case "T3NB" : If t3RetClass._ProvinceOfTrust = "NB" Then Return True
                  Case "T3NL" : If t3RetClass._ProvinceOfTrust = "NL" Then Return True
                  Case "T3YT" : If t3RetClass._ProvinceOfTrust = "YT" Then Return True
                  Case "T3NU" : If t3RetClass._ProvinceOfTrust = "NU" Then Return True
                  Case "T3NT" : If t3RetClass._ProvinceOfTrust = "NT" Then Return True
               End Select
            End If
      End Select
      Return False
   End Function

   ''' <summary>
   ''' Appends the twelve provincial codes that FormShouldBeProcessed tests for. Calling it twice on
   ''' the same list adds duplicates.
   ''' </summary>
   Public Sub AddProvincialForms_Children(ByVal associatedForms_ As ArrayList)
      associatedForms_.Add("T3AB") : associatedForms_.Add("T3BC")
      associatedForms_.Add("T3MB") : associatedForms_.Add("T3NB")
      associatedForms_.Add("T3NL") : associatedForms_.Add("T3NS")
      associatedForms_.Add("T3NT") : associatedForms_.Add("T3NU")
      associatedForms_.Add("T3ON") : associatedForms_.Add("T3PE")
      associatedForms_.Add("T3SK") : associatedForms_.Add("T3YT")
   End Sub

   Public Overridable Sub AfterNavigate()
   End Sub

#End Region


End Class
