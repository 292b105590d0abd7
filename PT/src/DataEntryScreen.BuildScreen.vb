' Builds a data entry form at run time from three metadata tables loaded in one data set: DEFORMS
' gives the active version and page count, DEPANELS the panels of each page, DEELEMENTS the lines
' of each panel. Mine filters every table to this screen's table name, active rows and the chosen
' version, so TableName must be set before any row is tested. NewLine turns each element row into
' a DataEntryLine by reflection. The pages, pick list and divider are stored in this class's
' fields for the handlers wired at the end.
Imports System.Reflection
Imports ControlLibrary

Partial Public Class DataEntryScreen

    ''' <summary>
    ''' Builds the form of DEClass from the screen metadata (DEFORMS, DEPANELS, DEELEMENTS of its
    ''' table and form version): one Panel BF_MASTER&lt;page&gt; per page, holding one DataEntryPanel
    ''' BF_1&lt;panel&gt; per panel row, each filled with its element lines; beside them the slip pick
    ''' list (BF_MASTERPL) and its divider, both hidden until FindSlip shows them.
    ''' </summary>
    Public Sub BuildScreen(ByVal frm As Form, ByVal t4 As Object)
        VBForm = frm
        TableName = CStr(t4.TableName).ToUpper
        MasterPanels = New ArrayList
        DT.DataAccessInterface.CreateMetadataDConnection(TableName)
        Dim ds As New DataSet
        DT.DataAccessInterface.DTMetadataD.CreateDataSet(ds, New String() {"DEFORMS", "DEPANELS", "DEELEMENTS"},
            New String() {"select * from DEFORMS", "select * from DEPANELS order by PageNumber, PanelNumber", "select * from DEELEMENTS order by PageNumber, PanelNumber, BandNumber, Sequence"})
        ' With no matching DEFORMS row the form gets version "1" and one page; if several rows
        ' match, the last one read wins.
        Dim version As String = "1"
        Dim pageCount As Integer = 1
        For Each r As DataRow In ds.Tables("DEFORMS").Rows
            ' An empty version skips the version test, because the version is what is being read
            ' here.
            If Mine(r, "") Then
                version = CStr(Common.Globals.IfNull(r("FormVersion"), "1"))
                pageCount = CInt(Common.Globals.IfNull(r("PageCount"), 1))
            End If
        Next
        t4.MaxPageCount = pageCount
        frm.SuspendLayout()
        For page As Integer = 1 To pageCount
            Dim master As New Panel With {.Name = "BF_MASTER" & page, .Dock = DockStyle.Fill, .AutoScroll = True, .Visible = (page = 1)}
            frm.Controls.Add(master)
            MasterPanels.Add(master)
            AddHandler master.MouseWheel, AddressOf ResizeBands
            If page = 1 Then MasterPanel = master
            ' top stacks the panels of one page in PanelNumber order; heights 120 and 80 place
            ' panels at 0 and 120.
            Dim top As Integer = 0
            For Each p As DataRow In ds.Tables("DEPANELS").Rows
                If Not Mine(p, version) OrElse CInt(p("PageNumber")) <> page Then Continue For
                Dim panel As New DataEntryPanel
                panel.Name = "BF_1" & CInt(p("PanelNumber"))
                panel.FormLine = t4
                panel.ProgrammersMode = t4.ProgrammersMode
                ' A stored band height of 0 or below becomes 1.
                panel.BandHeight = Math.Max(1, CInt(p("BandHeight")))
                If CStr(p("BackColor")) <> "" Then panel.PanelBackColor = Common.Globals.DecodeColor(p("BackColor"))
                If CStr(p("BandColor")) <> "" Then panel.BandColor = Common.Globals.DecodeColor(p("BandColor"))
                panel.Banded = CBool(p("Banded"))
                panel.AutoHeight = CBool(p("AutoHeight"))
                ' A Height of 0 or less keeps the panel's default height.
                If CInt(p("Height")) > 0 Then panel.Height = CInt(p("Height"))
                panel.Top = top
                panel.Width = frm.ClientSize.Width - 20
                panel.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                master.Controls.Add(panel)
                For Each el As DataRow In ds.Tables("DEELEMENTS").Rows
                    ' Elements arrive sorted by band and sequence, so AddLine receives each
                    ' panel's lines in that order.
                    If Mine(el, version) AndAlso CInt(el("PageNumber")) = page AndAlso CInt(el("PanelNumber")) = CInt(p("PanelNumber")) Then panel.AddLine(NewLine(el, t4))
                Next
                panel.ShowLines()
                ' top advances after ShowLines, so it uses the height the panel has once its lines
                ' are shown.
                top += panel.Height
            Next
        Next
        ' The buttons run the class's code block that L4 names.
        For Each cie As Common.CommonSpace.ControlInfoElement In t4.RegisteredControlList
            Dim n As Integer = cie.Deline.L4
            ' Only L4 values 1 to 20 get a handler; L4 = 3 binds Click to the private method
            ' LaunchIt3.
            If cie.ControlType = "BUTTON" AndAlso n >= 1 AndAlso n <= 20 Then
                AddHandler CType(cie.Control, Button).Click, CType([Delegate].CreateDelegate(GetType(EventHandler), Me, Me.GetType.GetMethod("LaunchIt" & n, BindingFlags.Instance Or BindingFlags.NonPublic)), EventHandler)
            End If
        Next
        PickListPanel = New Panel With {.Name = "BF_MASTERPL", .Dock = DockStyle.Left, .Visible = False}
        PickListControl = New SlipPicklist With {.Dock = DockStyle.Fill}
        PickListPanel.Controls.Add(PickListControl)
        AddHandler PickListControl.CloseRequestedEvent, AddressOf FindSlip
        Divider = New Label With {.Visible = False}
        AddHandler Divider.MouseDown, AddressOf StartSplitterMove
        AddHandler Divider.MouseUp, AddressOf StopSplitterMove
        frm.Controls.Add(PickListPanel)
        frm.Controls.Add(Divider)
        ' Layout was suspended at the start so that all panels are laid out once here.
        frm.ResumeLayout()
        AddHandler frm.Activated, AddressOf Form_Activated
        AddHandler frm.Deactivate, AddressOf Form_Deactivate
    End Sub

    Private Function Mine(ByVal r As DataRow, ByVal version As String) As Boolean
        ' FormVersion is compared as text, so "1" and "1.0" do not match.
        Return CStr(r("FormName")).ToUpper = TableName AndAlso CBool(r("Active")) AndAlso (version = "" OrElse CStr(r("FormVersion")) = version)
    End Function

    ''' <summary>
    ''' One element row as a DataEntryLine: each column fills the line's property of that name, the
    ''' texts come in the user's language.
    ''' </summary>
    Private Function NewLine(ByVal r As DataRow, ByVal t4 As Object) As DataEntryLine
        Dim line As New DataEntryLine
        ' Defaults are set first so that columns missing from the row, or holding DBNull, leave
        ' them in place.
        line.SetGenericDefaults()
        For Each c As DataColumn In r.Table.Columns
            ' A column fills a property only if a public, writable property of the same name
            ' exists, in any case.
            Dim pi As PropertyInfo = GetType(DataEntryLine).GetProperty(c.ColumnName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase)
            If pi IsNot Nothing AndAlso pi.CanWrite AndAlso Not IsDBNull(r(c)) Then CallByName(line, pi.Name, CallType.Let, r(c))
        Next
        ' Any UILanguage other than "E" reads the _F columns.
        Dim lang As String = IIf(Common.Globals.UILanguage = "E", "_E", "_F")
        line.TitleLabel = Common.Globals.IfNull(r("TitleLabel" & lang), "")
        ' An empty title in the user's language falls back to the English title.
        If line.TitleLabel = "" Then line.TitleLabel = Common.Globals.IfNull(r("TitleLabel_E"), "")
        line.Tooltip = Common.Globals.IfNull(r("Tooltip" & lang), "")
        line.HelperNote = Common.Globals.IfNull(r("HelperNote" & lang), "")
        line.DynTextBoxType = CInt(r("BoxType"))
        line.DynLabelType = CInt(r("BoxType"))
        line.ID = CDbl(r("DEElements_ID"))
        ' MetadataPageNumber copies PageNumber once the columns have been applied.
        line.MetadataPageNumber = line.PageNumber
        line.DataObject = t4
        Return line
    End Function

End Class
