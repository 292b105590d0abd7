Imports System.Reflection
Imports Common.CommonSpace
Imports DT

''' <summary>
''' Opens the data-entry screens and keeps one DataEntryScreenInformation for each open slip class,
''' shown or hidden, in DECollection.
''' </summary>
Partial Public Class DataEntryDriver

    Public DECollection As New ArrayList
    ''' <summary>The classes whose screens a calculation changed; their displays are refreshed after it.</summary>
    Public CurrentCoordinationGroup As ArrayList
    ''' <summary>True while a calculation runs; RefreshDisplay waits until it is done.</summary>
    Public SkipRefreshDisplay As Boolean
    ''' <summary>The element that programmer's mode last picked: its id, form and place.</summary>
    Public Shared CurrentMetaDataD As Double, CurrentMetaDataForm As String, CurrentLeft, CurrentTop As Integer
    ''' <summary>The line break between the paragraphs of a help note.</summary>
    Private Const cr As String = vbNewLine

    Public Sub New()
        tmr = New Timer With {.Interval = 100, .Enabled = True}
        MakeMetadataFiles()
    End Sub

    ''' <summary>
    ''' Each DB\MetaData*.sql (the screen metadata MetaDataD*, the print layout MetaDataR*) becomes the .mdb beside it, once, and again when the text is newer.
    ''' </summary>
    Public Shared Sub MakeMetadataFiles()
        If Not IO.Directory.Exists(MetadataDir) Then Exit Sub
        For Each sqlFile As String In IO.Directory.GetFiles(MetadataDir, "MetaData*.sql")
            Dim mdb As String = IO.Path.ChangeExtension(sqlFile, ".mdb")
            If IO.File.Exists(mdb) AndAlso IO.File.GetLastWriteTime(mdb) >= IO.File.GetLastWriteTime(sqlFile) Then Continue For
            For Each old As String In {mdb, mdb & "-wal", mdb & "-shm"}
                IO.File.Delete(old)
            Next
            AccessDatabaseSetup.CreateNewAccessDB(mdb)
            Dim db As New DataAccess(mdb, DataAccess.DatabaseType.Access)
            db.ConnectionType = DataAccess.ConnectionStateType.Manual
            For Each statement As String In IO.File.ReadAllText(sqlFile).Split({";" & vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If statement.Trim <> "" Then db.ExecuteUpdate(statement)
            Next
            db.CloseConnection()
        Next
    End Sub

    ''' <summary>
    ''' The slip, summary or schedule class whose table is formName: T4 is T4Slip, T4SUM T4Summary,
    ''' T3S1 T3S1Schedule, COMPANY Company. Its optional constructor arguments keep their defaults.
    ''' </summary>
    Public Shared Function NewDEClass(ByVal formName As String) As Object
        Dim f As String = formName.ToUpper
        Dim names() As String = {f, f & "SLIP", If(f.EndsWith("SUM"), f.Substring(0, f.Length - 3) & "SUMMARY", ""), f & "SCHEDULE"}
        For Each candidate As String In names
            For Each t As Type In GetType(SYRIVO.Crud).Assembly.GetTypes
                If t.Name.ToUpper = candidate AndAlso GetType(SYRIVO.Crud).IsAssignableFrom(t) AndAlso Not t.IsAbstract Then
                    Dim ctor As ConstructorInfo = t.GetConstructors()(0)
                    Return ctor.Invoke(Array.ConvertAll(ctor.GetParameters, Function(p) p.DefaultValue))
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the screen of formName from the screen metadata, shows it and moves to slip id (-1:
    ''' the first slip; a slip form with none starts a new one). The print layout editor (REPORTINFO)
    ''' takes the rows of report.
    ''' </summary>
    Public Sub OpenForm(ByVal formName As String, ByVal pageNumber As Integer, ByVal id As Double, Optional ByVal report As String = "")
        Dim deClass As Object = NewDEClass(formName)
        If deClass Is Nothing Then Exit Sub
        ' A hidden copy of this form's class would take the linked changes in place of the shown one.
        For Each de As DataEntryScreenInformation In New ArrayList(DECollection)
            If Not de.TaxSlipClass.ToBeDisplayed AndAlso CStr(de.TaxSlipClass.TableName).ToUpper = formName.ToUpper Then de.DataEntryVBForm.Close()
        Next
        deClass.ProgrammersMode = Common.ProgrammersModeVariables.ProgrammersMode
        Dim frm As New Empty
        Dim screen As DataEntryScreen = Register(deClass, frm)
        AddEventHandlersForHiddenClasses(deClass)
        frm.Text = deClass.FormTitle
        frm.TabText = frm.Text
        deClass.VBForm = frm
        screen.Go(frm, deClass)
        JoinEvent(deClass, "MaintainPicklistEvent", screen, "MaintainPicklist", True)
        JoinEvent(deClass, "LoadPicklistEvent", screen, "LoadPickListRequest", True)
        JoinEvent(deClass, "UpdateCompanyListEvent", My.Forms.MDIParent, "UpdateCompanyList", True)
        TurnOnEventsInternalToDEScreen(deClass.RegisteredControlList)
        If deClass.ProgrammersMode Then TurnOnProgrammersModeEvents(deClass)
        AddHandler frm.Resize, AddressOf resizeForm
        deClass.SortOrder = Common.Globals.IfZLS(Common.Globals2.GetUserIniSetting(deClass.TableName & "SLIP De_Options", "SortOrder"), deClass.SortOrder)
        If report <> "" Then OnReport(deClass, report)
        deClass.RefreshMasterDataSet()
        If id >= 0 Then
            deClass.MoveToId(id)
        ElseIf deClass.RecordCount = 0 AndAlso deClass.AutoAddAtEof Then
            deClass.NewSlip()
        Else
            deClass.MoveFirst()
        End If
        My.Forms.MDIParent.ShowContent(frm)
        screen.GoToPage(Math.Max(pageNumber, 1), "FORM")
        deClass.RefreshDisplay("")
    End Sub

    ''' <summary>
    ''' The layout rows of report, read from and saved to the MetaDataR file that its print reads; an
    ''' added row stays under report (the class's BeforeAdd clears it), and the company box shows
    ''' the current company.
    ''' </summary>
    Private Shared Sub OnReport(ByVal layout As SYRIVO.REPORTINFOSCHEDULE, ByVal report As String)
        layout.DTCrudx = DataAccessInterface.CreateMetadataRConnection(report, DataAccess.ConnectionStateType.Automatic)
        layout.CompanyObject = SYRIVO.BTObjects.objCurrentCompany
        layout.Report = report
        AddHandler layout.RequestedBeforeAddEvent, Sub() layout.Report = report
    End Sub

    ''' <summary>
    ''' A class that is not shown (a linked summary or RL slip): its screen is built on a hidden form,
    ''' so that its code finds its boxes, and CloseAllForms("H") closes that form, so that it leaves
    ''' DECollection as a shown one does.
    ''' </summary>
    Public Sub Add(ByVal deClass As Object)
        Dim frm As New Form
        frm.Handle.ToInt32()
        Register(deClass, frm).Go(frm, deClass)
        deClass.RefreshMasterDataSet()
        deClass.MoveFirst()
    End Sub

    Private Function Register(ByVal deClass As Object, ByVal frm As Form) As DataEntryScreen
        deClass.DataEntryScreensPointer = Me
        deClass.Setup()
        Dim screen As New DataEntryScreen(deClass)
        screen.Guid = System.Guid.NewGuid.ToString
        screen.TableName = deClass.TableName
        screen.VBForm = frm
        screen.VBParentForm = My.Forms.MDIParent
        frm.Tag = screen.Guid
        ' Closed, not FormClosed: Mono's MDI client activates the next form from Closed, and RemoveItem's
        ' deactivation of this screen has to come before that activation, which hands over the main window's commands.
        AddHandler frm.Closed, AddressOf RemoveItem
        DECollection.Add(New DataEntryScreenInformation(deClass, frm, My.Forms.MDIParent, screen))
        Return screen
    End Function

    ''' <summary>
    ''' A class's data changes reach the screens linked to it; its close request closes its form.
    ''' </summary>
    Public Sub AddEventHandlersForHiddenClasses(ByVal deClass As Object)
        JoinEvent(deClass, "DataChangedEvent", Me, "CoordinateScreens", True)
        JoinEvent(deClass, "CloseRequestedEvent", Me, "ForceClose", True)
    End Sub

    Private Sub removeEvents(ByVal info As DataEntryScreenInformation)
        JoinEvent(info.TaxSlipClass, "DataChangedEvent", Me, "CoordinateScreens", False)
        JoinEvent(info.TaxSlipClass, "CloseRequestedEvent", Me, "ForceClose", False)
        JoinEvent(info.TaxSlipClass, "MaintainPicklistEvent", info.DataEntryScreen, "MaintainPicklist", False)
        JoinEvent(info.TaxSlipClass, "LoadPicklistEvent", info.DataEntryScreen, "LoadPickListRequest", False)
        JoinEvent(info.TaxSlipClass, "UpdateCompanyListEvent", My.Forms.MDIParent, "UpdateCompanyList", False)
        RemoveHandler info.DataEntryVBForm.Closed, AddressOf RemoveItem
        RemoveHandler info.DataEntryVBForm.Activated, AddressOf info.DataEntryScreen.Form_Activated
        RemoveHandler info.DataEntryVBForm.Deactivate, AddressOf info.DataEntryScreen.Form_Deactivate
        RemoveHandler info.DataEntryVBForm.Resize, AddressOf resizeForm
    End Sub

    ''' <summary>The slip classes' events are late-bound: each is joined by its name, if the class has it.</summary>
    Private Shared Sub JoinEvent(ByVal source As Object, ByVal eventName As String, ByVal target As Object, ByVal methodName As String, ByVal join As Boolean)
        Dim ev As EventInfo = source.GetType.GetEvent(eventName)
        If ev Is Nothing Then Exit Sub
        Dim method As MethodInfo = target.GetType.GetMethod(methodName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        Dim handler As [Delegate] = [Delegate].CreateDelegate(ev.EventHandlerType, target, method)
        If join Then ev.AddEventHandler(source, handler) Else ev.RemoveEventHandler(source, handler)
    End Sub

    ''' <summary>
    ''' Hands the main window's navigation commands to the open screen of formName.
    ''' </summary>
    Public Sub ConfigureNavigationToolBar(ByVal formName As String)
        For Each d As DataEntryScreenInformation In DECollection
            If d.DataEntryScreen.NavigationEventsOn AndAlso CStr(d.TaxSlipClass.TableName).ToUpper <> formName.ToUpper Then d.DataEntryScreen.Form_Deactivate(Nothing, Nothing)
        Next
        For Each d As DataEntryScreenInformation In DECollection
            If CStr(d.TaxSlipClass.TableName).ToUpper = formName.ToUpper AndAlso d.TaxSlipClass.ToBeDisplayed Then d.DataEntryScreen.Form_Activated(d.DataEntryVBForm, EventArgs.Empty)
        Next
    End Sub

    Private Sub HyperLink_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.ForeColor = Color.Blue
    End Sub

    Private Sub HyperLink_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' The data-entry keys: F4 overrides a calculated box or gives it back to the calculation, F2
    ''' lists the valid options, F7 copies and Shift-F7 pastes the employee information, Shift-F6
    ''' inserts the company address, Esc drops the slip being added. A key handled here is kept from the box (KillKey).
    ''' </summary>
    Private Sub KeyHandler(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
        Dim deClass As Object = GetDEClass(sender)
        If deClass Is Nothing Then Exit Sub
        Select Case e.KeyCode
            Case Keys.F4
                If Not TypeOf sender Is ControlLibrary.DynamicTextBox Then Exit Sub
                Dim field As String = sender.DataField
                If Not deClass.IsOverridable(field) Then Exit Sub
                deClass.Override(IIf(deClass.IsOverridden(field), "OFF", "ON"), field)
                deClass.DoCalculationsOnThisDataEntryForm(field)
                deClass.RefreshDisplay(field)
            Case Keys.F2
                Item_DoubleClicked(sender, e)
            Case Keys.F7
                If e.Shift Then deClass.PasteAddress() Else deClass.CopyAddress()
            Case Keys.F6
                If Not e.Shift Then Exit Sub
                deClass.Paste_Company_Info()
            Case Keys.Escape
                If Not deClass.CheckPotentialCancelAdd() Then Exit Sub
            Case Else
                Exit Sub
        End Select
        KillKey = True
    End Sub

    ''' <summary>
    ''' In programmer's mode a click picks an element for the metadata editor (and, in tab mode,
    ''' gives it the next tab index); checks and radio buttons keep their state, and the title and
    ''' box-number boxes save what is typed into them.
    ''' </summary>
    Private Sub TurnOnProgrammersModeEvents(ByVal deClass As Object)
        For Each cie As ControlInfoElement In deClass.RegisteredControlList
            Dim c As Control = cie.Control
            AddHandler c.Click, AddressOf programmersModeItemClicked
            AddHandler c.Click, AddressOf ProgrammersModeSync1
            AddHandler c.GotFocus, AddressOf ProgrammersMode_TabMessage
            AddHandler c.LostFocus, AddressOf ProgrammersMode_RetainFocus
            If deClass.TabMode Then AddHandler c.Click, AddressOf ProgrammersMode_SetTab
            If TypeOf c Is ControlLibrary.DynamicCheckBox Then AddHandler c.Click, AddressOf ProgrammersMode_UnclickCheckbox
            If TypeOf c Is ControlLibrary.DynamicRadioButton Then AddHandler c.Click, AddressOf ProgrammersMode_UnclickRadioButton
            If TypeOf c Is ControlLibrary.DynamicTextBox AndAlso CType(c, ControlLibrary.DynamicTextBox).FakedForProgrammer Then
                AddHandler c.Validating, AddressOf SaveLabel
                AddHandler c.TextChanged, AddressOf setlabellength
            End If
        Next
        For Each cie As ControlInfoElement In deClass.RegisteredControlList2
            AddHandler CType(cie.Control, Control).Click, AddressOf ProgrammersModeSync2
        Next
    End Sub

End Class
