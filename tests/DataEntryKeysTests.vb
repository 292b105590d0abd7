Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common
Imports Common.Globals

''' <summary>
''' The data-entry keys of the T4 screen in the main window MDIParent: F4, F2, F7, Shift-F7,
''' Shift-F6; below, the slip tools (find, sort order, revert, delete) and programmer's mode. Needs DISPLAY.
''' </summary>
Public Class DataEntryKeysTests

    ''' <summary>Runs steps on a new main window's thread with a new data file and company; message boxes get Yes, the valid-options list picks QC.</summary>
    Friend Shared Sub OnMainWindow(ByVal steps As Action(Of PT.MDIParent))
        Dim errors As New List(Of String)
        Dim failure As Exception = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                PT.SetupClass.SetupApp()
                RatesConstants.SetDefaultRates()
                ' Each main window adds its handlers to RemoteClass's shared events; those of an earlier test's window, now closed, go.
                For Each handlers As FieldInfo In GetType(RemoteClass).GetFields(BindingFlags.NonPublic Or BindingFlags.Static)
                    If GetType([Delegate]).IsAssignableFrom(handlers.FieldType) Then handlers.SetValue(Nothing, Nothing)
                Next
                GetType(Globals).GetField("MetadataDir").SetValue(Nothing, Path.GetDirectoryName(GetType(PT.MDIParent).Assembly.Location) & "/DB/")
                Dim forms As Object = GetType(PT.MDIParent).Assembly.GetType("PT.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                Dim main As PT.MDIParent = CType(forms.GetType.GetProperty("MDIParent").GetValue(forms), PT.MDIParent)
                Dim answer As New Timer With {.Interval = 200}
                AddHandler answer.Tick,
                    Sub()
                        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                            If Not frm.Modal Then Continue For
                            If TypeOf frm Is PT.ErrorDialog Then errors.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text))) : frm.Close()
                            If frm.GetType.Name.Contains("MessageBox") Then frm.DialogResult = DialogResult.Yes
                            If TypeOf frm Is PT.PickList Then
                                Dim list As ListBox = frm.Controls.OfType(Of ListBox).First
                                list.SelectedItem = list.Items.Cast(Of Object).First(Function(i) i.ToString.StartsWith("QC"))
                                CallNonPublic(list, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                            End If
                        Next
                    End Sub
                AddHandler main.Shown,
                    Sub()
                        answer.Start()
                        Try
                            main.NewDataFile(Path.Combine(Path.GetTempPath(), "dek" & Guid.NewGuid().ToString("N") & "." & RatesConstants.DBExt))
                            main.ChangeCurrentCompany(main.AddCompany("Test Co"))
                            steps(main)
                        Catch ex As Exception
                            failure = ex
                        End Try
                        answer.Stop()
                        main.Close()
                    End Sub
                Application.Run(main)
            End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString, failure)
        Assert.Empty(errors)
    End Sub

    Friend Shared Function CallNonPublic(ByVal target As Control, ByVal method As String, ParamArray args As Object()) As Object
        Return target.GetType.GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, Array.ConvertAll(args, Function(a) a.GetType), Nothing).Invoke(target, args)
    End Function

    Friend Shared Function Open(ByVal main As PT.MDIParent, ByVal form As String) As Object
        main.DataEntryScreens.OpenForm(form, 1, -1)
        main.DataEntryScreens.ConfigureNavigationToolBar(form)
        For Each de As PT.DataEntryDriver.DataEntryScreenInformation In main.DataEntryScreens.DECollection
            If de.TaxSlipClass.ToBeDisplayed AndAlso CStr(de.TaxSlipClass.TableName) = form Then Return de.TaxSlipClass
        Next
        Return Nothing
    End Function

    Friend Shared Sub Enter(ByVal slip As Object, ByVal field As String, ByVal text As String)
        Dim box As ControlLibrary.DynamicTextBox = slip.GControl(field)
        box.Text = text
        CType(box.Parent, ControlLibrary.DataEntryPanel).InvokeRefresh(field)
    End Sub

    ''' <summary>A key pressed in a box as the message loop hands it on: PreviewKeyDown, then the command keys of the box and its forms (menu shortcuts), then KeyDown.</summary>
    Friend Shared Sub Press(ByVal slip As Object, ByVal field As String, ByVal key As Keys)
        Dim box As Control = slip.GControl(field)
        box.Focus()
        CallNonPublic(box, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(key))
        Dim m As Message = Message.Create(box.Handle, &H100, New IntPtr(key And Keys.KeyCode), IntPtr.Zero)
        If Not CBool(box.GetType.GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {m, key})) Then CallNonPublic(box, "OnKeyDown", New KeyEventArgs(key))
        Application.DoEvents()
    End Sub

    Friend Shared Function Tool(Of T As ToolStripItem)(ByVal main As PT.MDIParent, ByVal name As String) As T
        Return main.Controls.OfType(Of ToolStrip)().SelectMany(Function(b) b.Items.OfType(Of T)()).First(Function(i) i.Name = name)
    End Function

    <Fact>
    Public Sub KeysOverrideListCopyPasteAndCompanyAddress()
        OnMainWindow(
            Sub(main)
                Dim co As Object = Open(main, "COMPANY")
                Enter(co, "_Address1", "9 COMPANY RD")
                CType(co.VBForm, Form).Close()
                Dim t4 As Object = Open(main, "T4")
                Enter(t4, "_LastName", "FIRST")
                Enter(t4, "_Address1", "1 MAIN ST")
                Enter(t4, "_ProvEmp", "ON")
                Enter(t4, "_Income", "100000")
                ' F4: the CPP earnings box takes a typed amount, which stays when the income changes.
                Press(t4, "_CPPEarn", Keys.F4)
                Assert.True(CBool(t4.IsOverridden("_CPPEarn")))
                Enter(t4, "_CPPEarn", "5000")
                Enter(t4, "_Income", "90000")
                Assert.Equal(ValidationAndFormatting.FormatMaster("5000", BoxType.Money, "DE"), t4.GControl("_CPPEarn").Text)
                ' F2: the province list, QC picked.
                Press(t4, "_ProvEmp", Keys.F2)
                Assert.Equal("QC", t4._ProvEmp)
                ' F7 on this slip, Shift-F7 on a new one; Shift-F6 the company's address.
                Press(t4, "_LastName", Keys.F7)
                Tool(Of ToolStripItem)(main, "tbNewSlip").PerformClick()
                Press(t4, "_FirstName", Keys.Shift Or Keys.F7)
                Assert.Equal("FIRST", t4._LastName)
                Assert.Equal("1 MAIN ST", t4._Address1)
                Press(t4, "_FirstName", Keys.Shift Or Keys.F6)
                Assert.Equal("9 COMPANY RD", t4._Address1)
            End Sub)
    End Sub

    ''' <summary>A company renamed on its screen is renamed at once in the toolbar's company list and, sorted, in the docked one; the other keeps its name.</summary>
    <Fact>
    Public Sub ARenameOnTheCompanyScreenReachesBothCompanyLists()
        OnMainWindow(
            Sub(main)
                main.AddCompany("Other Co")
                main.LoadCompanyList()
                Dim co As Object = Open(main, "COMPANY")
                Enter(co, "_Name1", "A Test Co")
                Dim picker As Form = CType(GetType(PT.MDIParent).GetProperty("CompanyPicker", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), Form)
                Dim docked As ListBox = CType(picker.Controls.Find("ListBox1", True)(0), ListBox)
                Assert.Equal(New String() {"A Test Co", "Other Co"}, docked.Items.Cast(Of Object).Select(Function(c) c.ToString).ToArray)
                Assert.Equal(New String() {"Other Co", "A Test Co"}, Tool(Of ToolStripComboBox)(main, "CompanyList").Items.Cast(Of Object).Select(Function(c) c.ToString).ToArray)
            End Sub)
    End Sub

    ''' <summary>Esc on a slip just added drops it; the slip before it is shown.</summary>
    <Fact>
    Public Sub EscCancelsAnAdd()
        OnMainWindow(
            Sub(main)
                Dim t4 As Object = Open(main, "T4")
                Enter(t4, "_LastName", "FIRST")
                Tool(Of ToolStripItem)(main, "tbNewSlip").PerformClick()
                Assert.Equal(2, CInt(t4.RecordCount))
                Press(t4, "_FirstName", Keys.Escape)
                Assert.Equal(1, CInt(t4.RecordCount))
                Assert.Equal("FIRST", t4.GControl("_LastName").Text)
            End Sub)
    End Sub

    ''' <summary>A QC T4's RL-1 takes the T4's pensionable earnings as its QPP earnings, and keeps them when the T4 is edited after it is opened again.</summary>
    <Fact>
    Public Sub LinkedRL1KeepsItsQPPEarningsAfterAnEdit()
        OnMainWindow(
            Sub(main)
                Dim t4 As Object = Open(main, "T4")
                Enter(t4, "_LastName", "FIRST")
                Enter(t4, "_ProvEmp", "QC")
                Enter(t4, "_Income", "50000")
                Dim r1 As Object = t4.GetAssociatedDeClass("R1")
                Assert.Equal(50000D, CDec(r1._QPPEarn))
                CType(t4.VBForm, Form).Close()
                Application.DoEvents()
                t4 = Open(main, "T4")
                Enter(t4, "_LastName", "RENAMED")
                r1 = t4.GetAssociatedDeClass("R1")
                Assert.Equal("RENAMED", CStr(r1._LastName))
                Assert.Equal(50000D, CDec(r1._QPPEarn))
            End Sub)
    End Sub

    ''' <summary>After the question on leaving QC (answered Yes, the RL-1 removed), a changed income recalculates the T4's earnings.</summary>
    <Fact>
    Public Sub AfterTheRL1QuestionTheT4StillCalculates()
        OnMainWindow(
            Sub(main)
                Dim t4 As Object = Open(main, "T4")
                Enter(t4, "_LastName", "FIRST")
                Enter(t4, "_ProvEmp", "QC")
                Enter(t4, "_Income", "47000")
                Enter(t4, "_ProvEmp", "ON")
                ' The message loop, held by these steps, would raise Idle once the box is gone.
                Application.RaiseIdle(EventArgs.Empty)
                Enter(t4, "_Income", "30000")
                Assert.Equal(30000D, CDec(t4._CPPEarn))
                Assert.Equal(30000D, CDec(t4._EIEarn))
            End Sub)
    End Sub

    ''' <summary>Moving onto a T5 without an RL-3 and closing the screen leaves the last T5's RL-3 linked to it: no second RL-3 on the way back.</summary>
    <Fact>
    Public Sub AT5WithoutAnRL3LeavesTheOtherRL3Linked()
        OnMainWindow(
            Sub(main)
                Dim t5 As Object = Open(main, "T5")
                For Each name As String In {"LUC", "SOPHIE", "ANNE"}
                    If name <> "LUC" Then Tool(Of ToolStripItem)(main, "tbNewSlip").PerformClick()
                    Enter(t5, "_LastName1", name)
                    CType(t5.GControl("_NeedR3"), CheckBox).Checked = (name <> "LUC")
                Next
                Tool(Of ToolStripItem)(main, "tbMoveFirstSlip").PerformClick()
                Enter(t5, "_Actual", "210")
                CType(t5.VBForm, Form).Close()
                Application.DoEvents()
                t5 = Open(main, "T5")
                Tool(Of ToolStripItem)(main, "tbMoveLastSlip").PerformClick()
                Dim r3 As Object = t5.GetAssociatedDeClass("R3")
                Assert.Equal(2, CInt(r3.RecordCount))
                Assert.Equal(CStr(t5._SlipGuid), CStr(r3._T5SlipGuid))
            End Sub)
    End Sub

    ''' <summary>A QC T4 leaving QC (Yes, its RL-1 removed) leaves the other T4s' RL-1s linked: no second RL-1 on the way back.</summary>
    <Fact>
    Public Sub RemovingOneT4sRL1LeavesTheOtherRL1sLinked()
        OnMainWindow(
            Sub(main)
                Dim t4 As Object = Open(main, "T4")
                For Each name As String In {"A", "B", "C"}
                    If name <> "A" Then Tool(Of ToolStripItem)(main, "tbNewSlip").PerformClick()
                    Enter(t4, "_LastName", name)
                    Enter(t4, "_ProvEmp", "QC")
                    Enter(t4, "_Income", "40000")
                Next
                Enter(t4, "_ProvEmp", "ON")
                Application.RaiseIdle(EventArgs.Empty)
                CType(t4.VBForm, Form).Close()
                Application.DoEvents()
                t4 = Open(main, "T4")
                Tool(Of ToolStripItem)(main, "tbMoveFirstSlip").PerformClick()
                Tool(Of ToolStripItem)(main, "tbMoveNextSlip").PerformClick()
                Dim r1 As Object = t4.GetAssociatedDeClass("R1")
                Assert.Equal(2, CInt(r1.RecordCount))
                Assert.Equal(CStr(t4._SlipGuid), CStr(r1._T4SlipGuid))
            End Sub)
    End Sub

    ''' <summary>From the T5013 forms list, the summary's row and then the slips' row: the slip in front has the Edit menu's Add and Next.</summary>
    <Fact>
    Public Sub TheSlipOpenedFromTheFormsListAfterTheSummaryHasTheEditMenu()
        OnMainWindow(
            Sub(main)
                Dim slip As Object = Open(main, "T5013")
                Enter(slip, "_Name1", "FIRST")
                Tool(Of ToolStripItem)(main, "tbNewSlip").PerformClick()
                Enter(slip, "_Name1", "SECOND")
                CType(slip.VBForm, Form).Close()
                Application.DoEvents()
                Tool(Of ToolStripMenuItem)(main, "FormsMenu").DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "T5013 forms list").PerformClick()
                Application.DoEvents()
                Dim list As PT.T5013FormsList = Application.OpenForms.OfType(Of PT.T5013FormsList).First
                Dim grid As DataGridView = CType(list.GetType.GetProperty("DataGridView1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(list), DataGridView)
                For Each row As Integer In {0, 1}
                    grid.Focus()
                    grid.CurrentCell = grid.Rows(row).Cells(2)
                    CallNonPublic(grid, "OnDoubleClick", EventArgs.Empty)
                    Application.DoEvents()
                Next
                slip = main.DataEntryScreens.DECollection.Cast(Of PT.DataEntryDriver.DataEntryScreenInformation).Single(Function(de) de.TaxSlipClass.ToBeDisplayed AndAlso CStr(de.TaxSlipClass.TableName) = "T5013").TaxSlipClass
                Dim edit As ToolStripMenuItem = Tool(Of ToolStripMenuItem)(main, "EditMenu")
                Assert.True(edit.DropDownItems("EditMenuNextSlip").Enabled)
                Assert.True(edit.DropDownItems("EditMenuAddSlip").Enabled)
                edit.DropDownItems("EditMenuNextSlip").PerformClick()
                Assert.Equal("SECOND", slip.GControl("_Name1").Text)
                edit.DropDownItems("EditMenuAddSlip").PerformClick()
                Assert.Equal(3, CInt(slip.RecordCount))
            End Sub)
    End Sub

End Class

''' <summary>The slip tools in a process of their own: the main window's shared message handlers stay joined after it closes.</summary>
Public Class DataEntrySlipToolsTests

    <Fact>
    Public Sub FindSortRevertAndDelete()
        DataEntryKeysTests.OnMainWindow(
            Sub(main)
                Dim t4 As Object = DataEntryKeysTests.Open(main, "T4")
                Dim sort As ToolStripComboBox = DataEntryKeysTests.Tool(Of ToolStripComboBox)(main, "tbSlipSortOrder")
                sort.SelectedIndex = 0
                For Each name As String In {"CHARLIE", "ALPHA", "BRAVO"}
                    If name <> "CHARLIE" Then DataEntryKeysTests.Tool(Of ToolStripItem)(main, "tbNewSlip").PerformClick()
                    DataEntryKeysTests.Enter(t4, "_LastName", name)
                Next
                ' Sorted by name, kept for the next opening of the form.
                sort.SelectedItem = sort.Items.Cast(Of Object).First(Function(i) CStr(i.fields) = "Name1toPrint")
                DataEntryKeysTests.Tool(Of ToolStripItem)(main, "tbMoveFirstSlip").PerformClick()
                Assert.Equal("ALPHA", t4._LastName)
                DataEntryKeysTests.Tool(Of ToolStripItem)(main, "tbMoveNextSlip").PerformClick()
                Assert.Equal("BRAVO", t4._LastName)
                ' Find: the pick list, filtered, moves to the slip picked.
                DataEntryKeysTests.Tool(Of ToolStripItem)(main, "tbFindSlip").PerformClick()
                Dim picker As Form = t4.VBForm
                picker.Controls.Find("TxtFilterString", True)(0).Text = "cha"
                CType(picker.Controls.Find("ListBox2", True)(0), ListBox).SelectedIndex = 0
                Assert.Equal("CHARLIE", t4._LastName)
                ' Revert, then delete.
                DataEntryKeysTests.Enter(t4, "_LastName", "CHANGED")
                DataEntryKeysTests.Tool(Of ToolStripItem)(main, "tbRevert").PerformClick()
                Assert.Equal("CHARLIE", t4.GControl("_LastName").Text)
                DataEntryKeysTests.Tool(Of ToolStripItem)(main, "tbDeleteSlip").PerformClick()
                Assert.Equal(2, CInt(t4.RecordCount))
                Assert.Equal({"ALPHA", "BRAVO"}, CType(t4.PickListListBox, ListBox).Items.Cast(Of Object).Select(Function(i) i.ToString.Split(","c)(0)).ToArray)
                CType(t4.VBForm, Form).Close()
                Application.DoEvents()
                t4 = DataEntryKeysTests.Open(main, "T4")
                Dim kept As String = t4.SortOrder
                sort.SelectedIndex = 0
                Assert.Equal("NAME1TOPRINT", kept)
            End Sub)
    End Sub

End Class

''' <summary>Programmer's mode (its own process: it rewrites the screen metadata, which is made again from its text afterwards).</summary>
Public Class DataEntryProgrammersModeTests

    <Fact>
    Public Sub ATitleTypedOnTheScreenIsWrittenToTheMetadataAndShown()
        DataEntryKeysTests.OnMainWindow(
            Sub(main)
                DataEntryKeysTests.Tool(Of ToolStripMenuItem)(main, "DeveloperMenu").DropDownItems("DeveloperMenuProgrammersMode").PerformClick()
                Try
                    Dim t4 As Object = DataEntryKeysTests.Open(main, "T4")
                    Dim id As Double = CType(t4.RegisteredControlList, ArrayList).Cast(Of CommonSpace.ControlInfoElement).First(Function(c) c.PropertyName = "_LastName").Id
                    Dim title As Control = CType(t4.RegisteredControlList, ArrayList).Cast(Of CommonSpace.ControlInfoElement).First(Function(c) c.Id = id AndAlso c.Control.Name = "A_L1_TITLELABEL").Control
                    title.Text = "Family name"
                    DataEntryKeysTests.CallNonPublic(title, "OnValidating", New System.ComponentModel.CancelEventArgs)
                    CType(t4.VBForm, Form).Close()
                    Application.DoEvents()
                    DataEntryKeysTests.Tool(Of ToolStripMenuItem)(main, "DeveloperMenu").DropDownItems("DeveloperMenuProgrammersMode").PerformClick()
                    t4 = DataEntryKeysTests.Open(main, "T4")
                    Assert.Contains("Family name", CType(t4.RegisteredControlList2, ArrayList).Cast(Of CommonSpace.ControlInfoElement).Select(Function(c) CStr(c.Control.Text)))
                Finally
                    ProgrammersModeVariables.ProgrammersMode = False
                    IO.File.Delete(MetadataDir & "MetaDataD.mdb")
                End Try
            End Sub)
    End Sub

End Class
