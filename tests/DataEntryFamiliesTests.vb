' Opens slip forms of many families in a real main window and checks that an amount typed survives
' closing and reopening. OnMainWindow runs the window on its own STA thread with a new data file
' and company. A timer answers or closes modal dialogs and records error texts, and the test steps
' run from the window's Shown handler. Exceptions are carried back and rethrown on the test
' thread. Open finds the displayed slip object for a form name, and Enter types into one of its
' boxes.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common
Imports Common.Globals

''' <summary>
''' Data entry (006 PT) of the families beyond T4: each family's slip form, opened from the main window
''' as DataEntryTests opens T4. Needs DISPLAY.
''' </summary>
Public Class DataEntryFamiliesTests

    ''' <summary>Runs steps on a new main window's thread with a new data file and company, answering Yes to message boxes; error dialogs' texts go to errors.</summary>
    Friend Shared Sub OnMainWindow(ByVal steps As Action(Of PT.MDIParent, List(Of String)))
        Dim errors As New List(Of String)
        Dim failure As Exception = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                Try
                    PT.SetupClass.SetupApp()
                    RatesConstants.SetDefaultRates()
                    ' MetadataDir ends in "/", so file names are appended directly to the DB
                    ' folder beside the PT assembly.
                    GetType(Globals).GetField("MetadataDir").SetValue(Nothing, Path.GetDirectoryName(GetType(PT.MDIParent).Assembly.Location) & "/DB/")
                    ' My.Forms is not public, so reflection reaches it to get the default
                    ' MDIParent instance.
                    Dim forms As Object = GetType(PT.MDIParent).Assembly.GetType("PT.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                    Dim main As PT.MDIParent = Nothing
                    For attempt As Integer = 1 To 2 ' Mono's Form constructor now and then fails on a new thread after an earlier window's; a second try makes the window
                        Try
                            main = CType(forms.GetType.GetProperty("MDIParent").GetValue(forms), PT.MDIParent)
                            Exit For
                        Catch ex As Exception When attempt = 1
                            Threading.Thread.Sleep(500)
                        End Try
                    Next
                    ' Modal dialogs run their own message loop, which still fires this UI-thread
                    ' timer, so blocked steps get unblocked.
                    Dim answer As New Timer With {.Interval = 200}
                    AddHandler answer.Tick,
                        Sub()
                            ' ToArray takes a copy because closing forms changes OpenForms during
                            ' the loop.
                            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                If Not frm.Modal Then Continue For
                                ' The dialog's control texts are joined and split into lines, and
                                ' stack frames from Microsoft.VisualBasic, System and wrappers are
                                ' dropped. The remaining lines are joined with " | ".
                                If TypeOf frm Is PT.ErrorDialog Then errors.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)).Split(vbLf(0)).Where(Function(l) Not l.Trim.StartsWith("at Microsoft.VisualBasic") AndAlso Not l.Trim.StartsWith("at System.") AndAlso Not l.Trim.StartsWith("at (wrapper")).Aggregate(Function(a, b) a & " | " & b)) : frm.Close()
                                ' Message boxes get Yes, and any other modal form is recorded as
                                ' "modal <type>" and closed.
                                If frm.GetType.Name.Contains("MessageBox") Then frm.DialogResult = DialogResult.Yes Else If Not TypeOf frm Is PT.ErrorDialog Then errors.Add("modal " & frm.GetType.Name) : frm.Close()
                            Next
                        End Sub
                    AddHandler main.Shown,
                        Sub()
                            answer.Start()
                            Try
                                ' A GUID in the file name keeps each run's data file separate.
                                main.NewDataFile(Path.Combine(Path.GetTempPath(), "def" & Guid.NewGuid().ToString("N") & "." & RatesConstants.DBExt))
                                main.ChangeCurrentCompany(main.AddCompany("Test Co"))
                                steps(main, errors)
                            Catch ex As Exception
                                ' The exception is kept rather than thrown, so the window still
                                ' closes and Application.Run returns.
                                failure = ex
                            End Try
                            answer.Stop()
                            ' Closing the main window ends Application.Run, so the thread finishes
                            ' and Join returns.
                            main.Close()
                        End Sub
                    Application.Run(main)
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        ' The apartment state must be set before Start.
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ui.Join()
        ' ToString puts the UI thread's stack into the message.
        If failure IsNot Nothing Then Throw New Exception(failure.ToString, failure)
    End Sub

    ''' <summary>
    ''' Returns the displayed slip object whose TableName matches form, or Nothing if none does.
    ''' </summary>
    Friend Shared Function Open(ByVal main As PT.MDIParent, ByVal form As String) As Object
        main.DataEntryScreens.OpenForm(form, 1, -1)
        For Each de As PT.DataEntryDriver.DataEntryScreenInformation In main.DataEntryScreens.DECollection
            If de.TaxSlipClass.ToBeDisplayed AndAlso CStr(de.TaxSlipClass.TableName) = form Then Return de.TaxSlipClass
        Next
        Return Nothing
    End Function

    Friend Shared Sub Enter(ByVal slip As Object, ByVal field As String, ByVal text As String)
        Dim box As ControlLibrary.DynamicTextBox = slip.GControl(field)
        box.Text = text
        ' InvokeRefresh makes the panel handle the new text for that field.
        CType(box.Parent, ControlLibrary.DataEntryPanel).InvokeRefresh(field)
    End Sub

    ''' <summary>T4A: each amount box is the element BOXnn that the slip's box list shows or hides; an amount typed is kept.</summary>
    <Fact>
    Public Sub T4AShowsItsBoxesAndKeepsAnAmount()
        Dim errs As New List(Of String)
        OnMainWindow(
            Sub(main, errors)
                Dim t4a As Object = Open(main, "T4A")
                ' A name keeps the slip from being blank, so it is kept at close.
                Enter(t4a, "_LastName", "FIRST")
                Enter(t4a, "_Scholarship", "500")
                Assert.Equal("_Scholarship", CStr(t4a.GControlByElmName("BOX105", False, -1).DataField))
                CType(t4a.VBForm, Form).Close()
                Application.DoEvents()
                t4a = Open(main, "T4A")
                ' The expected text comes from FormatMaster, so it follows the same formatting as
                ' the box.
                Assert.Equal(ValidationAndFormatting.FormatMaster("500", BoxType.Money, "DE"), t4a.GControl("_Scholarship").Text)
                ' errors belongs to OnMainWindow, so it is copied out here and asserted after the
                ' thread ends.
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
    End Sub

    ''' <summary>Each family's slip form opens from the screen metadata, takes an amount in its first amount box and keeps it once closed; a slip with no name (TFSA: no contract number) is blank and is dropped at close.</summary>
    <Fact>
    Public Sub EachFamilysSlipFormOpensAndKeepsAnAmount()
        Dim faults As New List(Of String)
        OnMainWindow(
            Sub(main, errors)
                For Each f As String In "R1 TRUSTSETUP R8 T2200 T5007 T4RSP T4RIF T4PS T2202A T4ARCA T5 T1204 R3 R2 T5018 T4ANR T3 T5008 TFSA NR4 R18 R25 RRSP R17 R16".Split(" "c)
                    ' Clearing errors ties each dialog to the family it came from.
                    errors.Clear()
                    Dim slip As Object = Open(main, f)
                    Dim field As String = ""
                    For Each cie As Common.CommonSpace.ControlInfoElement In slip.RegisteredControlList
                        ' Picks the first enabled Money box in registration order.
                        If TypeOf cie.Control Is ControlLibrary.DynamicTextBox AndAlso cie.Deline.DynTextBoxType = BoxType.Money AndAlso cie.Control.Enabled Then field = cie.Deline.DataField : Exit For
                    Next
                    ' Each family fills whichever name or contract-number box it has.
                    For Each n As String In {"_LastName", "_LastName1", "_ContractNumber"}
                        If slip.GControl(n) IsNot Nothing Then Enter(slip, n, "FIRST")
                    Next
                    Enter(slip, field, "123")
                    CType(slip.VBForm, Form).Close()
                    Application.DoEvents()
                    slip = Open(main, f)
                    ' RecordCount 1 means exactly one slip was kept; the fault records family,
                    ' field, count and text.
                    If CInt(slip.RecordCount) <> 1 OrElse slip.GControl(field).Text <> ValidationAndFormatting.FormatMaster("123", BoxType.Money, "DE") Then faults.Add(f & " " & field & " " & CStr(slip.RecordCount) & " [" & slip.GControl(field).Text & "]")
                    faults.AddRange(errors.Select(Function(x) f & ": " & x))
                    CType(slip.VBForm, Form).Close()
                    Application.DoEvents()
                Next
            End Sub)
        ' All faults are joined into the assert message, so one run lists every failing family.
        Assert.True(faults.Count = 0, String.Join("; ", faults))
    End Sub

End Class
