' Two static helper classes share this file. Lists reads named code lists from the metadata
' database, keeps up to MaxLists of them in ListHistory, and serves them for item validation,
' code-to-text lookup, CSV and pipe-delimited strings, and filling combo or list boxes. Every
' public Lists member first routes through GetTheList, which overwrites the shared TheList field,
' so no member relies on a value left there by an earlier call. Adjustments drives company-wide
' work on T4 and R1 slips. It loads slip data first, changes the slips, totals the T4 and R1
' summaries from the same slip objects, and refreshes open screens last.
Option Explicit On

Imports Common
Imports DT
Imports DT.DataAccess
Imports System.data.sqlclient

Public NotInheritable Class Lists
    ''' <summary>
    ''' Cap on cached lists. A new list is added only after the oldest entry (index 0) has been
    ''' dropped, so the count never exceeds 15. Cache hits do not reorder entries, so eviction
    ''' follows load order.
    ''' </summary>
    Const MaxLists As Integer = 15
    ''' <summary>
    ''' Overwritten by each call. When showItemText is True it refers to the cached ArrayList
    ''' itself, so any change a caller makes to a returned list also changes the cache.
    ''' </summary>
    Private Shared TheList As ArrayList
    ''' <summary>
    ''' Holds ListCache entries in load order. Lookups compare names case-insensitively.
    ''' </summary>
    Private Shared ListHistory As New ArrayList
    Private Sub New()
    End Sub
    Private Structure ListCache
        Public ListName As String
        Public ListContents As ArrayList
        Public Sub New(ByVal myListName As String, ByVal myListContents As ArrayList)
            ListName = myListName
            ListContents = myListContents
        End Sub
        Public Overrides Function ToString() As String
            Return ListName
        End Function
    End Structure
    ''' <summary>
    ''' This is a value type, so GetTheList must write each edited copy back. ToString drives what
    ''' combo boxes show. With padded code "ON " and text "Ontario" it gives "ON  | Ontario"; with
    ''' empty text it gives the code alone.
    ''' </summary>
    Private Structure SelectionBoxInfo
        Public ItemCode As String
        Public ItemText As String
        Public Sub New(ByVal myItemCode As String, ByVal myItemText As String)
            ItemCode = myItemCode
            ItemText = myItemText
        End Sub
        Public Overrides Function ToString() As String
            If ItemText.Length = 0 Then
                Return ItemCode
            Else
                Return ItemCode & " | " & ItemText
            End If
        End Function
    End Structure
    ''' <summary>
    ''' Both sides are trimmed and upper-cased, so the padding GetTheList adds and any case
    ''' difference are ignored. An empty list yields False. itemCode must not be Nothing, because
    ''' Trim is called on it.
    ''' </summary>
    Public Shared Function IsValidListItem(ByVal itemCode As String, ByVal listName As String) As Boolean

        'Called by:    frmAttachAddText.vb
        '              InsertContentControl.vb
        '              CRA.vb   (sub WriteFile)
        'Notes:  Accepts a listname and item code.  Returns True if the item is valid, false otherwise
        TheList = GetTheList(listName, True)
        Dim listItem As SelectionBoxInfo

        For I As Integer = 0 To TheList.Count - 1
            listItem = CType(TheList.Item(I), SelectionBoxInfo)
            If itemCode.Trim().ToUpper() = listItem.ItemCode.Trim().ToUpper() Then
                Return True
            End If
        Next I
        Return False
    End Function
    Public Shared Function GetValidItemList(ByVal ListName As String) As String

        'Called by:    DT_Word.vb  (DT_Word.ApplyContentControl) maybe some others
        'Notes:  Takes the name of a list as input
        '        Returns a CSV string of valid items for that list
        TheList = GetTheList(ListName, True)
        Dim strValidItemList As String = ""
        Dim csvDelimiter As String = ""
        Dim listItem As SelectionBoxInfo
        For I As Integer = 0 To TheList.Count - 1
            listItem = CType(TheList.Item(I), SelectionBoxInfo)
            ' Codes that are blank after trimming are replaced by EF("Blank", "Espace"). The
            ' delimiter is empty for the first item only. With codes "A", "" and "BB", padding
            ' gives "A , Blank, BB" for English text.
            strValidItemList = CStr(strValidItemList + csvDelimiter + IIf(listItem.ItemCode.Trim().Length = 0, EF("Blank", "Espace"), listItem.ItemCode))
            csvDelimiter = ", "
        Next I
        Return strValidItemList
    End Function
    ''' <summary>
    ''' The scan uses the same trimmed, case-insensitive match as IsValidListItem and returns the
    ''' text of the first match. The text is in the language chosen when the list was loaded. A
    ''' missing code returns the EF "Not in list" text rather than Nothing, so callers cannot tell
    ''' it apart by type.
    ''' </summary>
    Public Shared Function ListLookup(ByVal itemCode As String, ByVal listName As String) As String

        'Called by:    CompanyMaintenance.vb
        '              EmployeeMaintenance.vb
        '              CodeAccounts.vb (2)
        '              CodePayrollDeductions.vb
        '              CodePayrollIncomeAndBenefit.vb (4)
        'Notes:  takes an item code and returns the item text from the list that is passed
        Dim listItem As SelectionBoxInfo
        TheList = GetTheList(listName, True)
        For I As Integer = 0 To TheList.Count - 1
            listItem = CType(TheList.Item(I), SelectionBoxInfo)
            If itemCode.Trim().ToUpper() = listItem.ItemCode.Trim.ToUpper() Then
                Return listItem.ItemText
            End If
        Next I
        Return EF("Not in list", "Pas dans la liste")
    End Function
    ''' <summary>
    ''' cmb is late-bound. The box is cleared first, then filled with SelectionBoxInfo values, so
    ''' each row shows "code | text".
    ''' </summary>
    Public Shared Sub LoadLargeSelectionBox(ByVal cmb As Object, ByVal listName As String)

        'Called by:    Nearly all of the screens that load their boombox with values from a list
        'Notes:        Takes a combo/listbox object as input.  
        '              Requires that it can accept a selection box info object
        '              Empties the box, and loads it with all the values for the list specified.
        Dim listItem As SelectionBoxInfo

        TheList = GetTheList(listName, True)

        cmb.Items.Clear()
        For Each listItem In Thelist
            cmb.items.add(listitem)
        Next
    End Sub
    ''' <summary>
    ''' Replacing ListHistory makes the next GetTheList call for every list query the database
    ''' again. The function always returns True, boxed as Object.
    ''' </summary>
    Public Shared Function ClearListCash() As Object

        'Called by:   HowToResetLists.vb
        'Notes:   Clears out the listhistory object, effectively clearing the list cash 
        '         so that it will redownload the metadata
        ListHistory = New ArrayList
        Return True
    End Function
    ''' <summary>
    ''' On a cache miss the list is read from the Lists table, codes are padded to one width, text
    ''' is chosen by UILanguage, and the result is cached under the name as passed. When
    ''' showItemText is False, a copy with blank texts is returned instead of the cached list.
    ''' </summary>
    Public Shared Function GetTheList(ByVal listName As String, ByVal showItemText As Boolean) As ArrayList

        'Called by:       LoadLargeSelectionBox
        '                 LoadSmallSelectionBox
        '                 IsValidListItem
        '                 ListLookup
        '                 GetValidItemList
        '                 AddDescriptionToControl_4
        '
        'Note:  Takes in the name of a list from metadata D as a string 
        '       If the contents of the list have already been pulled from the database, returns it
        '      Otherwise this function loads the list from the database and returns it
        TheList = Nothing
        Dim myCache As ListCache
        For Each myCache In ListHistory
            If myCache.ListName.ToUpper = listName.ToUpper Then
                TheList = myCache.ListContents
                Exit For
            End If
        Next
        If TheList Is Nothing Then
            If ListHistory.Count = MaxLists Then
                ListHistory.RemoveAt(0)
            End If
            DT.DataAccessInterface.CreateMetadataDConnection("LISTS", ConnectionStateType.Open)
            myDebugLine("MetaDataD", "Get list - " & listName)
            Dim DS As New DataSet
            TheList = New ArrayList
            ' This name has no rows of its own. Both the PROVINCECODES and COUNTRYCODES queries
            ' target the "Lists" table of the same DataSet, and the result is cached under
            ' "T5013JCODES".
            If listName.ToUpper = "T5013JCODES" Then
                'The contents of ALL JCodes
                DataAccessInterface.DTMetadataD.CreateDataSet(DS, "Lists", "Select * from Lists where ListCode = 'PROVINCECODES' order by displaysequence", ConnectionAction.MainConnection)
                DataAccessInterface.DTMetadataD.CreateDataSet(DS, "Lists", "Select * from Lists where ListCode = 'COUNTRYCODES' order by displaysequence", ConnectionAction.MainConnection)
            Else
                ' Single quotes are doubled so the name stays inside the SQL literal. For example,
                ' O'X becomes 'O''X'.
                DataAccessInterface.DTMetadataD.CreateDataSet(DS, "Lists", "Select * from Lists where ListCode = '" & listName.Replace("'", "''") & "' order by displaysequence", ConnectionAction.MainConnection)
            End If
            ' The first pass finds the longest code, treating null codes as length 0, so every
            ' code can be right-padded to that width. For example, "ON" and "QC1" become "ON " and
            ' "QC1", which lines up the " | " separators.
            Dim longestItemCode As Integer = 0
            Dim TempLength As Integer
            Dim dr As DataRow
            For Each dr In DS.Tables(0).Rows
                TempLength = IfNull(dr("itemcode"), "").ToString.Length
                longestItemCode = Math.Max(longestItemCode, TempLength)
            Next

            For Each dr In DS.Tables(0).Rows
                ' Only "E" selects itemtext; any other value selects itemtext_F. A cached list
                ' keeps its load-time language until ClearListCash is called.
                If UILanguage = "E" Then
                    TheList.Add(New SelectionBoxInfo(IfNull(dr("itemcode"), "").ToString().PadRight(longestItemCode), CStr(IfNull(dr("itemtext"), ""))))
                Else
                    TheList.Add(New SelectionBoxInfo(IfNull(dr("itemcode"), "").ToString().PadRight(longestItemCode), CStr(IfNull(dr("itemtext_F"), ""))))
                End If
            Next
            ListHistory.Add(New ListCache(listName, TheList))
        End If

        If showItemText = False Then
            ' Clone is shallow, but each element is a boxed structure. CType unboxes a copy,
            ' blanking ItemText changes only that copy, and storing it back replaces the element
            ' in shortList alone, leaving the cached boxes untouched.
            Dim shortList As ArrayList = CType(TheList.Clone, ArrayList)
            Dim I As Int16
            ' The Int16 counter limits this path to lists of at most 32767 items. An empty list
            ' gives 0 To -1, so the loop does not run.
            For I = 0 To CShort(shortList.Count - 1)
                Dim temp As New SelectionBoxInfo
                temp = CType(shortList.Item(I), SelectionBoxInfo)
                temp.ItemText = ""
                shortList.Item(I) = temp
            Next
            Return shortList
        Else
            Return TheList
        End If
    End Function
    ''' <summary>
    ''' The list is read with showItemText False, so only codes matter. A code is written when it is
    ''' non-blank, or when includeBlankItemCode is True. Padded codes "A " and "B " plus a blank
    ''' code give "|A |B |  |" with the flag set, and "|A |B |" without it. An empty list gives "|".
    ''' </summary>
    Public Shared Function GetListForXMLValidation(ByVal listName As String, ByVal includeBlankItemCode As Boolean) As String
        'Notes:         Takes the listname and creates the code for the xml validation
        '               in the form of: "|Listitem1|Listitem2|Listitem3|"
        TheList = Lists.GetTheList(listName, False)
        Dim stringlist As String = ""
        Dim listItem As SelectionBoxInfo
        For Each listItem In TheList
            If listItem.ItemCode.Trim() <> "" Or (listItem.ItemCode.Trim() = "" And includeBlankItemCode) Then
                stringlist = stringlist & "|" & listItem.ItemCode
            End If
        Next
        stringlist = stringlist & "|"
        Return stringlist
    End Function
    ''' <summary>
    ''' The list is read without text, so ToString shows only the padded code in each row.
    ''' </summary>
    Public Shared Sub LoadSmallSelectionBox(ByVal cmb As Object, ByVal listName As String)

        'NOTES:
        'THE PURPOSE OF THIS FUNCTION IS TO LOAD A NARROW COMBO BOX WITH THE CODES OF A LIST
        'THIS FUNCTION TAKES IN THE LIST NAME AND RETURNS THE CONTROL FILLED WITH DATA

        Dim smallBoxInfo As SelectionBoxInfo

        TheList = GetTheList(listName, False)

        cmb.Items.Clear()
        For Each smallBoxInfo In Thelist
            cmb.items.add(smallBoxInfo)
        Next
    End Sub
End Class

Public NotInheritable Class Adjustments
    Private Sub New()
    End Sub
    ''' <summary>
    ''' The progress control and the report object are optional and late-bound. Slip data for both
    ''' forms is loaded before any change. Each T4 slip is adjusted against the R1 object and both
    ''' rows are written without commit. Connections are then closed, and only after that are the
    ''' summaries totalled and saved.
    ''' </summary>
    Public Shared Sub AdjustT4s(ByVal companyNumber As String, Optional ByVal ctlProgress As Object = Nothing, Optional ByVal report As Object = Nothing)

        'Called by:   Tasks.vb

        Dim taxSlipsExist As Boolean
        Dim slipCount As Integer

        ' Application.DoEvents lets the window repaint the progress text. It also processes other
        ' pending UI events while this runs.
        If ctlProgress IsNot Nothing Then
            ctlProgress.Text = EF(435, "Checking for active slips...", "Recherche de relevés actifs..")
            Application.DoEvents()
        End If

        Dim T4SlipDataEntry As New T4Slip(True)
        T4SlipDataEntry.CompanyNumber = companyNumber
        T4SlipDataEntry.HoldConnectionOpen_ON()
        T4SlipDataEntry.RefreshMasterDataSet(True)
        T4SlipDataEntry.RefreshCompanyObject(T4SlipDataEntry.CompanyNumber, False)
        T4SlipDataEntry.HoldConnectionOpen_OFF()

        Dim R1SlipDataEntry As New R1Slip(True)
        R1SlipDataEntry.CompanyNumber = companyNumber
        R1SlipDataEntry.HoldConnectionOpen_ON()
        R1SlipDataEntry.RefreshMasterDataSet(True)
        R1SlipDataEntry.RefreshCompanyObject(R1SlipDataEntry.CompanyNumber, False)
        R1SlipDataEntry.HoldConnectionOpen_OFF()

        If ctlProgress IsNot Nothing Then
            ctlProgress.Text = "..."
            Application.DoEvents()
        End If

        ' Called once for the company before the per-slip loop, with no counterpart for R1 slips
        ' in this method.
        T4Slip.SetIsActiveForAllSlips(T4SlipDataEntry.CompanyNumber, False, "")
        slipCount = 1

        For Each slipRow As DataRow In T4SlipDataEntry.MasterDataSet.Tables(0).Rows
            If ctlProgress IsNot Nothing Then
                ' slipCount advances only when a progress control exists, because it serves the
                ' display alone.
                ctlProgress.Text = EF(436, "Slip # ", "Feuillet # ") & slipCount.ToString()
                Application.DoEvents()
                slipCount += 1
            End If
            If report IsNot Nothing Then
                ' The abort flag is checked at the top of each iteration, so slips already written
                ' stay changed. The same flag is tested again after the loop to skip the totals.
                If report.ReportAborted Then
                    Exit For
                End If
            End If
            ' The global flag is raised only around the move to the slip, which is keyed by the
            ' row's first column converted to Double. It is cleared again after the loop in case
            ' an iteration left it set.
            Common.Globals.DoNotCloseConnectionOnCreateDataSet = True
            T4SlipDataEntry.MoveToSelectedSlipDirect(CDbl(slipRow(0)))
            Common.Globals.DoNotCloseConnectionOnCreateDataSet = False
            ' The R1 row is written before the T4 row, and both use the no-commit update.
            T4SlipDataEntry.AdjustSlipNoHealing(R1SlipDataEntry)
            R1SlipDataEntry.UpdateRow_NoCommit()
            T4SlipDataEntry.UpdateRow_NoCommit()
        Next
        Common.Globals.DoNotCloseConnectionOnCreateDataSet = False
        DT.DataAccessInterface.CloseTaxslipConnection()
        DT.DataAccessInterface.CloseTaxslipConnectionP()
        DT.DataAccessInterface.CloseAllConnections(False)

        If report IsNot Nothing Then
            ' On abort the method returns after connections are closed but before summaries are
            ' totalled or screens refreshed.
            If report.ReportAborted Then Exit Sub
        End If

        If ctlProgress IsNot Nothing Then
            ctlProgress.Text = TextCalculatingTotals
            Application.DoEvents()
        End If

        Dim R1Summary As New R1Summary(True, False)
        R1Summary.HoldConnectionOpen_ON()
        R1Summary.CompanyNumber = companyNumber
        R1Summary.RefreshMasterDataSet(False)
        R1Summary.MoveFirst(False)
        R1Summary.HoldConnectionOpen_OFF()

        Dim T4Summary As New T4Summary(True, False)
        T4Summary.HoldConnectionOpen_ON()
        T4Summary.CompanyNumber = companyNumber
        T4Summary.RefreshMasterDataSet(False)
        T4Summary.MoveFirst(False)
        T4Summary.HoldConnectionOpen_OFF()

        ' Totals are taken from the slip objects that the loop left positioned and adjusted.
        T4Summary.TotalSummary(T4SlipDataEntry, "true")
        R1Summary.TotalSummary(R1SlipDataEntry, "true")

        taxSlipsExist = T4Summary.TransferOverRemittance(T4SlipDataEntry)
        T4Summary._NeedTotals = True
        T4Summary.UpdateRow()

        ' R1Summary is totalled for every company, but it is committed only inside this QC branch.
        If T4SlipDataEntry._ProvEmp = "QC" Then
            Dim R1SlipDeadline As Boolean = R1Summary.TransferOverRemittance(R1SlipDataEntry)
            If R1SlipDeadline Then
                T4SlipDataEntry._TaxR1Adj = R1SlipDataEntry._TaxR1Adj 'these two lines were needed because transfer over remittance can change the values in the R1 slip (_TaxR1Adj, _IncomeR1Adj etc)
                T4SlipDataEntry._TaxR1Diff = R1SlipDataEntry._TaxR1Diff
                T4SlipDataEntry._IncomeR1Adj = R1SlipDataEntry._IncomeR1Adj
                T4SlipDataEntry.updaterow_NoCommit()
            End If
            R1Summary._NeedTotals = True
            R1Summary.UpdateRow_Commit()
        End If

        T4Summary.UpdateAdjustmentTotals()
        DT.DataAccessInterface.CloseAllConnections(False)
        ' The refresh comes after every connection is closed, so open screens show the saved
        ' results.
        RemoteClass.SpecialFunction_RefreshDisplayOnAllOpenDataEntryScreens()

    End Sub
    ''' <summary>
    ''' Unlike AdjustT4s, this method has no per-slip loop, no abort check and no held connection.
    ''' All R1 slips are also flagged before the single company-wide unadjust call.
    ''' </summary>
    Public Shared Sub UnadjustT4s(ByVal companyNumber As String, Optional ByVal ctlProgress As Object = Nothing)

        'Called by:    Company_MaintenanceTax.vb
        'Notes:        Takes in a company number, and unadjusts every employee slip in that company
        If ctlProgress IsNot Nothing Then
            ctlProgress.Text = EF(438, "Checking for active slips...", "Recherche de relevés actifs...")
            Application.DoEvents()
        End If

        Dim T4SlipDataEntry As New T4Slip(True)
        T4SlipDataEntry.CompanyNumber = companyNumber
        T4SlipDataEntry.RefreshMasterDataSet(True)
        T4SlipDataEntry.RefreshCompanyObject(T4SlipDataEntry.CompanyNumber, False)
        T4Slip.SetIsActiveForAllSlips(T4SlipDataEntry.CompanyNumber, False, "")

        Dim R1SlipDataEntry As New R1Slip(True)
        R1SlipDataEntry.CompanyNumber = companyNumber
        R1SlipDataEntry.RefreshMasterDataSet(True)
        R1SlipDataEntry.RefreshCompanyObject(R1SlipDataEntry.CompanyNumber, False)
        R1Slip.SetIsActiveForAllSlips(R1SlipDataEntry.CompanyNumber, False, "")

        If ctlProgress IsNot Nothing Then
            ctlProgress.Text = EF(439, "Undoing adjustments...", "Annulation des ajustements...")
            Application.DoEvents()
        End If

        T4Slip.UnAdjustAllSlipsForCompany(T4SlipDataEntry.CompanyNumber)

        If ctlProgress IsNot Nothing Then
            ctlProgress.Text = TextCalculatingTotals
            Application.DoEvents()
        End If

        ' Both summaries are totalled from the slip objects loaded before the unadjust call, and
        ' then every connection is closed.
        Dim T4Summary As New T4Summary(True, False)
        T4Summary.CompanyNumber = companyNumber
        T4Summary.RefreshMasterDataSet(False)
        T4Summary.MoveFirst(False)
        T4Summary.TotalSummary(T4SlipDataEntry, "true")
        Dim R1Summary As New R1Summary(True, False)
        R1Summary.CompanyNumber = companyNumber
        R1Summary.RefreshMasterDataSet(False)
        R1Summary.MoveFirst(False)
        R1Summary.TotalSummary(R1SlipDataEntry, "true")

        DT.DataAccessInterface.CloseAllConnections(False)
        RemoteClass.SpecialFunction_RefreshDisplayOnAllOpenDataEntryScreens()

    End Sub
End Class
