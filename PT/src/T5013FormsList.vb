' Shows a docked list of T5013 forms and schedules and opens the one a user double-clicks.
' Populate rebuilds the fixed AllForms list and copies each entry into a grid row. It runs on Load
' and on every Activated, so the grid is rebuilt whenever the window is shown or regains focus.
' The double-click handler reads the table name back from the clicked row, looks up its page in
' AllForms, and routes it: Schedule 9 goes to TestGrid's shared grid, two tables open nothing, and
' all others go to RemoteClass.OpenFormRequest. The column index fields tie the writing side and
' the reading side to the same cells.
Imports Common

Public Class T5013FormsList
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Public MdiParentX As MDIParent
    ''' <summary>
    ''' One catalog entry holds the table name used to open the form, the text shown for it, and the
    ''' page to open. Page and FormVersion default to 1 and "1" when they are omitted.
    ''' </summary>
    Private Structure FormElement
        Dim TableName As String
        Dim message As String
        Dim page As Integer
        Dim FormVersion As String
        Public Sub New(ByVal tableName_ As String, ByVal Message_ As String, Optional ByVal page_ As Integer = 1, Optional ByVal formVersion_ As String = "1")
            TableName = tableName_
            message = Message_
            page = page_
            FormVersion = formVersion_
        End Sub
    End Structure
    ' Private Structure's Array
    Private AllForms As New ArrayList
    ''' <summary>
    ''' These are cell indices within each grid row: image, table name and text. Populate writes
    ''' with them and the double-click handler reads with them, so changing one index moves both
    ''' sides together.
    ''' </summary>
    Private __Image As Integer = 0  '0
    Private __From As Integer = 1   '1
    Private __Message As Integer = 2    '2

    Private Sub T5013FormsList_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Populate()
    End Sub

    Private Sub T5013FormsList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A docked list is not activated as a window is, so it is filled when it is first shown too.
        Populate()
    End Sub

    ''' <summary>
    ''' Keeps a 20-pixel strip above the grid and lets the grid fill the rest of the window height.
    ''' For example, in a 500-pixel-high window the grid starts at y=20 and is 480 pixels high.
    ''' </summary>
    Private Sub ResizeMe()
        DataGridView1.Top = 20
        DataGridView1.Height = Me.Height - 20
    End Sub

    ''' <summary>
    ''' Clears both the grid and AllForms before refilling them, so running on every activation does
    ''' not duplicate rows. Rows appear in the order the entries are added, one row per entry.
    ''' </summary>
    Private Sub Populate()

        Dim AFE As FormElement
        Dim rownum As Integer
        Dim img As Image

        DataGridView1.Rows.Clear()

        AllForms.Clear()
        AllForms.Add(New FormElement("T5013SUM", EF("Setup/Summary Totals", "Configuration/totaux de sommaire"), 1, "1"))
        AllForms.Add(New FormElement("T5013", EF("Slips", "Feuillets"), 1, "1"))
        AllForms.Add(New FormElement("T5013FIN", EF("Financial Return", "Déclaration financière"), 1, "1"))
        ' T5013SUM is listed twice with different texts. Both rows hold the same table name, so
        ' double-clicking either row sends the same request.
        AllForms.Add(New FormElement("T5013SUM", EF("Information Slips Summary", "Sommaire des feuillets"), 1, "1"))
        AllForms.Add(New FormElement("T5013S1", EF("Schedule 1 - Net Income (Loss) for Income Tax Purposes", "Annexe 1 - Revenu net (perte nette) aux fins de l’impôt sur le revenu"), 1, "1"))
        AllForms.Add(New FormElement("T5013S2", EF("Schedule 2 - Charitable Donations, Gifts, and Political Contributions", "Annexe 2 - Dons de bienfaisance, autres dons et contributions politiques"), 1, "1"))
        AllForms.Add(New FormElement("T5013S5", EF("Schedule 5 - Allocation of Salaries ... Multiple Jurisdictions", "Annexe 5 - Répartition des salaires ... juridictions multiples"), 1, "1"))
        AllForms.Add(New FormElement("T5013S6", EF("Schedule 6 - Summary of Dispositions of Capital Property", "Annexe 6 - Résumé des dispositions d’immobilisations"), 1, "1"))
        AllForms.Add(New FormElement("T5013S8", EF("Schedule 8 - Capital Cost Allowance (CCA)", "Annexe 8 - Déduction pour amortissement (DPA)"), 1, "1"))
        AllForms.Add(New FormElement("T5013S9", EF("Schedule 9 - Affiliated Corporations, Partners, Partnerships, or Trusts", "Annexe 9 - Sociétés, sociétés de personnes, associés ou fiducies affiliés"), 1, "1"))
        AllForms.Add(New FormElement("T5013S10", EF("Schedule 10 - Calculations Relating to Cumulative Eligible Capital", "Annexe 10 - Calculs relatifs au montant cumulatif des immobilisations admissibles"), 1, "1"))
        AllForms.Add(New FormElement("T5013S12", EF("Schedule 12 - Resource-Related Deductions", "Annexe 12 - Déductions relatives aux ressources"), 1, "1"))
        AllForms.Add(New FormElement("T5013S50", EF("Schedule 50 - Partner’s Ownership and Account Activity", "Annexe 50 - Participation des associés et activité du compte"), 1, "1"))
        AllForms.Add(New FormElement("T5013S52", EF("Schedule 52 - Summary Information ... Renounced Resource Expenses", "Annexe 52 - Sommaire des renseignements .. des frais de ressources ayant fait l’objet d’une renonciation"), 1, "1"))
        AllForms.Add(New FormElement("T5013S100", EF("Schedule 100 - Balance Sheet Information", "Annexe 100 - Renseignements du bilan"), 1, "1"))
        AllForms.Add(New FormElement("T5013S125", EF("Schedule 125 - Income Statement Information", "Annexe 125 - Renseignements de l’état des résultats"), 1, "1"))
        AllForms.Add(New FormElement("T5013S141", EF("Schedule 141 - Financial Statement Notes Checklist", "Annexe 141 - Liste de contrôle des notes afférentes aux états financiers"), 1, "1"))

        ResizeMe()
        For Each AFE In AllForms
            ' The row just added is taken as the last row. Every row gets the same Canada image.
            DataGridView1.Rows.Add()
            rownum = DataGridView1.Rows.Count - 1
            img = My.Resources.Provincial_48.Canada
            DataGridView1.Rows(rownum).Cells(__Image).Value = img
            DataGridView1.Rows(rownum).Cells(__From).Value = AFE.TableName
            DataGridView1.Rows(rownum).Cells(__Message).Value = AFE.message
        Next

    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' With no company selected, only a message appears and nothing opens.
        If CurrentCompanyNumber = "" Then
            RemoteClass.ShowMessageBox(EF("Please select a company.", "Veuillez sélectionner une entreprise."), "")
        Else
            Dim GridRow As DataGridViewRow = DataGridView1.CurrentRow
            Dim Requested As New FormElement
            Requested.TableName = GridRow.Cells(__From).Value
            Requested.message = GridRow.Cells(__Message).Value
            Dim page As Integer
            ' The page lookup ignores case, and the first match wins, so the duplicated T5013SUM
            ' uses the first entry's page. If nothing matched, page would stay at its default of
            ' 0.
            For Each afe As FormElement In AllForms
                If afe.TableName.ToUpper = Requested.TableName.ToUpper Then
                    page = afe.page
                    Exit For
                End If
            Next
            ' Schedule 9 is handled by TestGrid's shared grid instead of the generic open request.
            Select Case Requested.TableName
                Case "T5013S9" : TestGrid.ShowSchedule9Grid()
                Case "T5013FIN", "T5013S5"
                    ' No screen holds their fields: they print as their template with the
                    ' partnership's identification (README).
                Case Else : RemoteClass.OpenFormRequest(Requested.TableName, page, -1.0)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Keeps the grid sized to the window after each resize, using the same rule that Populate
    ''' applies.
    ''' </summary>
    Private Sub T3FormsList_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeMe()
    End Sub
End Class
