' Finds form controls registered in the Crud's control lists by property name, element name or
' page, and sets a chosen property on them through late binding. It can temporarily disable every
' enabled registered control and re-enable the same ones later. It also builds a palette of up to
' 16 panel colours from the DEPanels table. It checks whether the current company has disappeared
' and starts closing the screen if so. It picks a fallback value for a field whose stored value is
' not in its selection list, and splits a comma-separated name into first and last parts.
Imports Common
Imports Common.Globals
Imports Common.CommonSpace
Imports DT

Partial Public Class Crud

#Region "Column Selection Screen"
#End Region

    Sub CloseDataTier()

    End Sub

#Region "UControl Related Procedures"

    ''' <summary>
    ''' GC is late-bound, so any control with the named property works. The property name is matched
    ''' case-insensitively. The result only says whether the control was found: an unrecognised
    ''' property name shows a message box and still returns True.
    ''' </summary>
    Public Function UControl(ByVal propertyName As String, ByVal propertyToChange As String, ByVal newValue As Object) As Boolean
        'Used this function to change a property of a control
        Dim GC As Object = GControl(propertyName)
        Dim UC As String

        ' GControl has already shown its "cannot find" message by the time this returns False.
        If GC Is Nothing Then
            Return False
        End If

        UC = propertyToChange.ToUpper
        If UC = "TOP" Then
            GC.top = newValue
        ElseIf UC = "TEXT" Then
            GC.text = newValue
        ElseIf UC = "LEFT" Then
            GC.left = newValue
        ElseIf UC = "VISIBLE" Then
            GC.VISIBLE = newValue
        ElseIf UC = "ENABLED" Then
            GC.enabled = newValue
        ElseIf UC = "READONLY" Then
            GC.ReadOnly = newValue
        ElseIf UC = "MAXLENGTH" Then
            GC.maxlength = newValue
        ElseIf UC = "AUTOCHECK" Then    'Aug2019
            GC.AUTOCHECK = newValue
        Else
            MsgBox("Invalid Case in UControl")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same as UControl, but only a control registered on page PageNo (default 1) is matched, and
    ''' AUTOCHECK is not among the accepted properties.
    ''' </summary>
    Public Function UControlOnPage(ByVal propertyName As String, ByVal propertyToChange As String, ByVal newValue As Object, Optional ByVal PageNo As Integer = 1) As Boolean
        'Used this function to change a property of a control
        Dim GC As Object = GControlOnPage(propertyName, PageNo)
        Dim UC As String

        If GC Is Nothing Then
            Return False
        End If

        UC = propertyToChange.ToUpper
        If UC = "TOP" Then
            GC.top = newValue
        ElseIf UC = "TEXT" Then
            GC.text = newValue
        ElseIf UC = "LEFT" Then
            GC.left = newValue
        ElseIf UC = "VISIBLE" Then
            GC.VISIBLE = newValue
        ElseIf UC = "ENABLED" Then
            GC.enabled = newValue
        ElseIf UC = "READONLY" Then
            GC.ReadOnly = newValue
        ElseIf UC = "MAXLENGTH" Then
            GC.maxlength = newValue
        Else
            MsgBox("Invalid Case in UControl")
        End If

        Return True

    End Function
    ''' <summary>
    ''' Returns the first registered control whose property name matches, ignoring case. It shows a
    ''' message box when none matches, but returns Nothing silently when no list is registered.
    ''' </summary>
    Public Function GControl(ByVal propertyName As String)

        If Me.RegisteredControlList Is Nothing Then
            Return Nothing
        End If

        For Each CIE As ControlInfoElement In RegisteredControlList
            If CIE.propertyName.ToUpper = propertyName.ToString.ToUpper Then
                Return CIE.Control
            End If
        Next
        MsgBox("Gcontrol cannot find control " & propertyName)

        Return Nothing

    End Function

    Public Function GControlOnPage(ByVal propertyName As String, Optional ByVal PageNo As Integer = 1)

        If Me.RegisteredControlList Is Nothing Then
            Return Nothing
        End If

        For Each CIE As ControlInfoElement In RegisteredControlList
            If CIE.propertyName.ToUpper = propertyName.ToString.ToUpper Then
                ' A name match on another page is skipped and the search goes on, so the same
                ' property name can be registered once per page.
                If CIE.pageNumber = PageNo Then
                    Return CIE.Control
                End If
            End If
        Next
        MsgBox("Gcontrol cannot find control " & propertyName)

        Return Nothing

    End Function

    ''' <summary>
    ''' A pageNumber of -1 matches every page. RegisteredControlList is searched before
    ''' RegisteredControlList2, so an element name present in both resolves to the first list's
    ''' control.
    ''' </summary>
    Public Function GControlByElmName(ByVal elmName As String, Optional ByVal suppressMsgBox As Boolean = False, Optional ByVal pageNumber As Integer = -1)

        elmName = elmName.ToUpper

        If RegisteredControlList IsNot Nothing Then

            For Each CIE As ControlInfoElement In RegisteredControlList
                If CIE.elmName.ToUpper = elmName And (CIE.pageNumber = pageNumber Or pageNumber = -1) Then
                    Return CIE.Control
                End If
            Next

        End If

        If RegisteredControlList2 IsNot Nothing Then

            For Each CIE As ControlInfoElement In RegisteredControlList2
                If CIE.elmName.ToUpper = elmName And (CIE.pageNumber = pageNumber Or pageNumber = -1) Then
                    Return CIE.Control
                End If
            Next

        End If

        If Not suppressMsgBox Then
            MsgBox("GcontrolByElmName cannot find control " & elmName)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Disables each enabled registered control and records it, so suspend_off re-enables exactly
    ''' these. Controls that were already disabled stay disabled afterwards.
    ''' </summary>
    Public Sub suspend_on()
        SuspendStack = New System.Collections.ArrayList

        For Each CIE As ControlInfoElement In RegisteredControlList

            ' Controls whose Enabled cannot be read or set late-bound are skipped instead of
            ' aborting the loop.
            Try
                Dim enabled As Boolean = CIE.Control.enabled

                If enabled Then
                    SuspendStack.Add(CIE.Control)
                    CIE.Control.enabled = False
                End If

            Catch ex As Exception
            End Try
        Next

    End Sub
    ''' <summary>
    ''' Needs a preceding suspend_on, because SuspendStack is set to Nothing here and rebuilt only
    ''' there.
    ''' </summary>
    Public Sub suspend_off()

        For Each obj As Object In SuspendStack
            obj.enabled = True
        Next

        SuspendStack = Nothing
    End Sub

    ''' <summary>
    ''' The lookup suppresses the "cannot find" message, so a missing element just returns False.
    ''' CHECKED and TABSTOP are accepted here but not in UControl.
    ''' </summary>
    Public Function UControlByElmName(ByVal elmName As String, ByVal propertyToChange As String, ByVal newValue As Object, Optional ByVal pageNumber As Integer = -1) As Boolean
        'Used this function to change a property of a control
        Dim GC As Object = GControlByElmName(elmName, True, pageNumber)
        Dim UC As String

        If GC Is Nothing Then
            Return False
        End If

        UC = propertyToChange.ToUpper
        If UC = "ENABLED" Then
            GC.enabled = newValue
        ElseIf UC = "TOP" Then
            GC.top = newValue
        ElseIf UC = "TEXT" Then
            GC.text = newValue
        ElseIf UC = "LEFT" Then
            GC.left = newValue
        ElseIf UC = "VISIBLE" Then
            GC.VISIBLE = newValue
        ElseIf UC = "CHECKED" Then
            GC.Checked = newValue
        ElseIf UC = "READONLY" Then
            GC.readonly = newValue
        ElseIf UC = "MAXLENGTH" Then
            GC.maxlength = newValue
        ElseIf UC = "TABSTOP" Then
            GC.tabstop = newValue
        Else
            MsgBox("Invalid Case in UControlByElmName")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Applies the change on pages 1 through totalPages. Pages lacking the element are silently
    ''' skipped because UControlByElmName suppresses the message. A totalPages below 1 does nothing.
    ''' </summary>
    Public Sub UControlByElmNameManyPages(ByVal elmName As String, ByVal propertyToChange As String, ByVal newValue As Object, Optional ByVal totalPages As Integer = 2)

        For i As Integer = 1 To totalPages
            UControlByElmName(elmName, propertyToChange, newValue, i)
        Next

    End Sub

#End Region

#Region "Color - Related Procedures"

    ''' <summary>
    ''' Collects distinct BACKCOLOR then BANDCOLOR values row by row from active DEPanels, in
    ''' first-seen order, with spaces removed so that "255, 0, 0" and "255,0,0" count as one colour.
    ''' </summary>
    Shared Function GetCommonColors() As Integer()

        Dim DC As New DataSet
        DataAccessInterface.DTMetadataD.CreateDataSet(DC, "DEPanels", "Select * from DEPanels Where Active=True", ConnectionAction.None)

        Dim max_color As Integer
        Dim TA As New ArrayList
        For i As Integer = 0 To DC.Tables(0).Rows.Count - 1
            If Not TA.Contains(DC.Tables(0).Rows(i).Item("BACKCOLOR").ToString.Replace(" ", "")) Then
                TA.Add(DC.Tables(0).Rows(i).Item("BACKCOLOR").ToString.Replace(" ", ""))
            End If
            If Not TA.Contains(DC.Tables(0).Rows(i).Item("BANDCOLOR").ToString.Replace(" ", "")) Then
                TA.Add(DC.Tables(0).Rows(i).Item("BANDCOLOR").ToString.Replace(" ", ""))
            End If
        Next
        max_color = TA.Count

        ' Only the first 16 distinct colours are kept. With no rows, the bound is -1 and an empty
        ' array is returned.
        If max_color > 16 Then max_color = 16
        ' A bound of max_color - 1 gives exactly max_color entries. With 3 distinct colours, CA has
        ' 3 entries.
        Dim CA(max_color - 1) As Integer

        For i As Integer = 0 To max_color - 1
            Dim c As Color = DecodeColor(CStr(TA.Item(i)))
            ' RGB packs the channels as R + G*256 + B*65536, so R=1, G=2, B=3 gives 1 + 512 +
            ' 196608 = 197121.
            CA(i) = RGB(c.R, c.G, c.B)
        Next

        Return CA

    End Function

#End Region


    ''' <summary>
    ''' Returns True only when the screen is displayed and CurrentCompanyNumber is empty.
    ''' </summary>
    Function CheckForNoCurrentCompany() As Boolean
        If Not ToBeDisplayed Then Return False
        If CurrentCompanyNumber = "" Then
            IgnoreLoseFocus = True
            ' CloseASAP is set right after the message, so repeated checks while closing do not
            ' show the notice again.
            If Not CloseASAP Then
                RemoteClass.ShowMessageBox(String.Format(EF("The {0} data entry screen will be closed because the current company is no longer available.", "La fenêtre d'entrée de donnée de {0} se fermera parce que l'entreprise n'est plus accessible."), FormTitle), EF("Notice", "Note"))
            End If
            CloseASAP = True
            ' IgnoreLoseFocus is set before this so the closing does not go through the usual
            ' lose-focus handling.
            VBForm.fliptimer()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Falls back in order: the original value if it is in the selection list, else the revert
    ''' value if that is in the list, else defaultValue. For example, an original "Z" not in the
    ''' list and a revert "A" in it gives "A".
    ''' </summary>
    Public Function FixInvalid(ByVal fieldName As String, ByVal selectionListName As String, ByVal defaultValue As Object) As Object

        If OrigValues Is Nothing Or RevertValues Is Nothing Then Return defaultValue
        If GetOrigValue(fieldName, OrigValues) Is Nothing Then Return defaultValue

        If Not Lists.IsValidListItem(GetOrigValue(fieldName, OrigValues), selectionListName) Then
            ' An empty revert set, or one without this field, goes straight to defaultValue.
            If RevertValues.count = 0 Then Return defaultValue
            If GetOrigValue(fieldName, RevertValues) Is Nothing Then Return defaultValue
            If Not Lists.IsValidListItem(GetOrigValue(fieldName, RevertValues), selectionListName) Then
                Return defaultValue
            Else
                Return GetOrigValue(fieldName, RevertValues)
            End If
        Else
            Return GetOrigValue(fieldName, OrigValues)
        End If

    End Function

    ''' <summary>
    ''' Accepts temp but always returns True.
    ''' </summary>
    Public Function isValid(Optional ByVal temp As Boolean = False)

        Return True

    End Function

    ''' <summary>
    ''' Works only on a placeholder record, one whose first and last names are both "X", initial is
    ''' empty and combined name has a comma. SplitName then fills first and last names with
    ''' apostrophes doubled, the form SQL string literals use, and Name1 is cleared.
    ''' </summary>
    Sub FIXNAME1(ByVal X As Object)

        ' `And` does not short-circuit, so all four members are read even when an earlier test
        ' fails.
        If X._Name1.Contains(",") And X._FirstName1.ToUpper = "X" And X._LastName1.ToUpper = "X" And X._Initial1.Length = 0 Then
            X._FirstName1 = SplitName(X._Name1, "F", 999).Replace("'", "''")
            X._LastName1 = SplitName(X._Name1, "L", 999).Replace("'", "''")
            X._Name1 = ""
        End If

    End Sub

End Class
