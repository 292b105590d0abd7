Imports Common
Imports Common.Globals
Imports DT

Namespace Global.PT_Common

    ''' <summary>
    ''' Picks the companies a print, adjustment or global change works on: every company of the data
    ''' file with a check box (ctlAllCompanies), the checked ones listed in lstSelectedCompanies. The
    ''' group list checks all companies, the current one, the most recently used ones, or leaves
    ''' the user's own choice.
    ''' </summary>
    Public Class CompanySelection
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' One company as the lists show it.
        ''' </summary>
        Public Class CompanyItem
            Public Name1 As String
            Public CompanyNumber As String
            Public Company_ID As Integer

            Public Overrides Function ToString() As String
                Return Name1
            End Function
        End Class

        Public Event SelectedCompaniesChanged()

        Public Const GroupAll As Integer = 0
        Public Const GroupCurrent As Integer = 1
        Public Const GroupMostRecent As Integer = 2
        Public Const GroupChosen As Integer = 3

        Friend WithEvents ctlAllCompanies As New CheckedListBox
        Friend WithEvents lstSelectedCompanies As New ListBox
        Friend WithEvents cboGroupList As New ComboBox
        Friend WithEvents btnFilingStatus As New Button
        Private ReadOnly lblSelected As New Label

        Private m_LockedCompanies As New ArrayList
        Private m_MostRecentCompanies As New Microsoft.VisualBasic.Collection
        Private m_SelectionListChanged As Boolean
        Private Filling As Boolean

        Public Sub New()
            cboGroupList.DropDownStyle = ComboBoxStyle.DropDownList
            cboGroupList.Items.AddRange(New Object() {EF("All companies", "Toutes les entreprises"), EF("Current company", "Entreprise courante"), EF("Most recent companies", "Entreprises récentes"), EF("Companies chosen below", "Entreprises choisies ci-dessous")})
            cboGroupList.SetBounds(0, 0, 250, 21)
            cboGroupList.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            ctlAllCompanies.CheckOnClick = True
            ctlAllCompanies.SetBounds(0, 26, 250, 150)
            ctlAllCompanies.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            lblSelected.Text = EF("Selected companies", "Entreprises sélectionnées")
            lblSelected.SetBounds(0, 180, 250, 16)
            lstSelectedCompanies.SetBounds(0, 198, 250, 100)
            lstSelectedCompanies.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            btnFilingStatus.Text = EF("Filing status...", "État de production...")
            btnFilingStatus.SetBounds(0, 302, 120, 23)
            btnFilingStatus.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            Me.Size = New Size(250, 326)
            Me.Controls.AddRange(New Control() {cboGroupList, ctlAllCompanies, lblSelected, lstSelectedCompanies, btnFilingStatus})
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Numbers of the companies this control has locked, so the caller can unlock them.
        ''' </summary>
        <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
        Public Property LockedCompanies As ArrayList
            Get
                Return m_LockedCompanies
            End Get
            Set(ByVal value As ArrayList)
                m_LockedCompanies = If(value, New ArrayList)
            End Set
        End Property

        ''' <summary>
        ''' Numbers of the companies last worked on, as SaveMostRecentCompanies stored them.
        ''' </summary>
        <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
        Public Property MostRecentCompanies As Microsoft.VisualBasic.Collection
            Get
                Return m_MostRecentCompanies
            End Get
            Set(ByVal value As Microsoft.VisualBasic.Collection)
                m_MostRecentCompanies = If(value, New Microsoft.VisualBasic.Collection)
            End Set
        End Property

        ''' <summary>
        ''' True once the user changed the selection since it was last saved.
        ''' </summary>
        Public Property SelectionListChanged As Boolean
            Get
                Return m_SelectionListChanged
            End Get
            Set(ByVal value As Boolean)
                m_SelectionListChanged = value
            End Set
        End Property

        ''' <summary>
        ''' The selected company numbers joined by commas, for example "100,102".
        ''' </summary>
        Public ReadOnly Property SelectedCompanyNumbers As String
            Get
                Return String.Join(",", SelectedCompanyNumbersArrayList.ToArray())
            End Get
        End Property

        Public ReadOnly Property SelectedCompanyNumbersArrayList As ArrayList
            Get
                Dim numbers As New ArrayList
                For Each item As CompanyItem In lstSelectedCompanies.Items
                    numbers.Add(item.CompanyNumber)
                Next
                Return numbers
            End Get
        End Property

        ''' <summary>
        ''' The selected companies' Company_ID values joined by commas, for an In (...) clause.
        ''' </summary>
        Public Function SelectedCompany_IDs() As String
            Dim ids As New List(Of String)
            For Each item As CompanyItem In lstSelectedCompanies.Items
                ids.Add(item.Company_ID.ToString)
            Next
            Return String.Join(",", ids.ToArray())
        End Function
#End Region

#Region "Loading and selecting"
        ''' <summary>
        ''' Reads the given fields of the companies that meet criteria, by name.
        ''' </summary>
        Public Shared Function GetCompanyData(ByVal criteria As String, ByVal fields As String) As DataSet
            Dim ds As New DataSet
            DataAccessInterface.CreateTaxslipConnection()
            DataAccessInterface.DTMain.CreateDataSet(ds, "Company", "Select " & fields & " From Company Where " & criteria & " Order By Name1", Globals.ConnectionAction.None)
            Return ds
        End Function

        Public Sub LoadAllCompanies()
            Filling = True
            ctlAllCompanies.Items.Clear()
            For Each row As DataRow In GetCompanyData("True", "Name1,CompanyNumber,Company_ID").Tables(0).Rows
                Dim item As New CompanyItem
                item.Name1 = CStr(Globals.IfNull(row("Name1"), ""))
                item.CompanyNumber = CStr(Globals.IfNull(row("CompanyNumber"), ""))
                item.Company_ID = CInt(Globals.IfNull(row("Company_ID"), 0))
                ctlAllCompanies.Items.Add(item)
            Next
            Dim recent As String = Globals2.GetUserIniSetting("CompanySelection", "MostRecent")
            m_MostRecentCompanies = New Microsoft.VisualBasic.Collection
            For Each number As String In recent.Split(","c)
                If number > "" Then m_MostRecentCompanies.Add(number)
            Next
            Filling = False
            If cboGroupList.SelectedIndex = GroupCurrent Then ApplyGroup() Else cboGroupList.SelectedIndex = GroupCurrent
        End Sub

        Private Sub cboGroupList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboGroupList.SelectedIndexChanged
            ApplyGroup()
        End Sub

        ''' <summary>
        ''' Checks the companies of the chosen group; "chosen below" keeps the checks as they are.
        ''' </summary>
        Private Sub ApplyGroup()
            If cboGroupList.SelectedIndex = GroupChosen Then Exit Sub
            Filling = True
            For i As Integer = 0 To ctlAllCompanies.Items.Count - 1
                Dim number As String = CType(ctlAllCompanies.Items(i), CompanyItem).CompanyNumber
                Dim check As Boolean
                Select Case cboGroupList.SelectedIndex
                    Case GroupAll
                        check = True
                    Case GroupCurrent
                        check = number = Globals.CurrentCompanyNumber
                    Case GroupMostRecent
                        check = m_MostRecentCompanies.Contains(number) OrElse ContainsValue(m_MostRecentCompanies, number)
                End Select
                ctlAllCompanies.SetItemChecked(i, check)
            Next
            Filling = False
            ShowSelectedCompanies()
        End Sub

        Private Shared Function ContainsValue(ByVal list As Microsoft.VisualBasic.Collection, ByVal value As String) As Boolean
            For Each item As Object In list
                If CStr(item) = value Then Return True
            Next
            Return False
        End Function

        Private Sub ctlAllCompanies_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles ctlAllCompanies.ItemCheck
            If Filling Then Exit Sub
            m_SelectionListChanged = True
            ' The check changes after this event, so the list is redrawn once it has.
            BeginInvoke(New MethodInvoker(AddressOf ChosenByUser))
        End Sub

        Private Sub ChosenByUser()
            Filling = True
            cboGroupList.SelectedIndex = GroupChosen
            Filling = False
            ShowSelectedCompanies()
        End Sub

        ''' <summary>
        ''' Lists the checked companies under the check boxes and tells the form.
        ''' </summary>
        Public Sub ShowSelectedCompanies()
            lstSelectedCompanies.Items.Clear()
            For Each item As CompanyItem In ctlAllCompanies.CheckedItems
                lstSelectedCompanies.Items.Add(item)
            Next
            RaiseEvent SelectedCompaniesChanged()
        End Sub

        ''' <summary>
        ''' The current company changed elsewhere: the "current company" group follows it.
        ''' </summary>
        Public Sub CurrentCompanyNumberChanged(ByVal companyNumber As String)
            If cboGroupList.SelectedIndex = GroupCurrent Then ApplyGroup()
        End Sub

        Public Sub ShowHideFilingStatusButton(ByVal show As Boolean)
            btnFilingStatus.Visible = show
        End Sub

        Private Sub btnFilingStatus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFilingStatus.Click
            Dim dlg As New SYRIVO.FilingStatusUpdateDialog
            ' Startup shows the dialog itself.
            dlg.Startup(Globals.CurrentCompanyNumber, "T4")
        End Sub

        ''' <summary>
        ''' Stores the selected companies as the most recent ones.
        ''' </summary>
        Public Sub SaveMostRecentCompanies()
            Globals2.SaveUserIniSetting("CompanySelection", "MostRecent", SelectedCompanyNumbers)
            m_MostRecentCompanies = New Microsoft.VisualBasic.Collection
            For Each number As String In SelectedCompanyNumbersArrayList
                m_MostRecentCompanies.Add(number)
            Next
            m_SelectionListChanged = False
        End Sub

        ''' <summary>
        ''' Writes each selected company's place in the list to Company.SortSequence, so reports
        ''' print the companies in this order.
        ''' </summary>
        Public Sub SetSortSequence()
            DataAccessInterface.CreateTaxslipConnection()
            DataAccessInterface.DTMain.OpenConnection()
            Dim position As Integer = 0
            For Each item As CompanyItem In lstSelectedCompanies.Items
                position += 1
                Using cmd As IDbCommand = DataAccessInterface.DTMain.DbConnection.CreateCommand()
                    cmd.CommandText = "Update Company Set SortSequence = ? Where CompanyNumber = ?"
                    AddParameter(cmd, position)
                    AddParameter(cmd, item.CompanyNumber)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Sub

        Private Shared Sub AddParameter(ByVal cmd As IDbCommand, ByVal value As Object)
            Dim p As IDbDataParameter = cmd.CreateParameter()
            p.Value = value
            cmd.Parameters.Add(p)
        End Sub
#End Region

#Region "Locking"
        ''' <summary>
        ''' Names of the selected companies that another user has marked as in use.
        ''' </summary>
        Public Function FindLockedCompanies() As ArrayList
            Dim locked As New ArrayList
            For Each item As CompanyItem In lstSelectedCompanies.Items
                Dim lockedBy As String = CStr(Globals.IfNull(DataAccessInterface.DLookup("LockedBy", "Company", "CompanyNumber='" & Replace(item.CompanyNumber, "'", "''") & "'", "MAIN"), ""))
                If lockedBy > "" AndAlso lockedBy <> Globals.UserName Then locked.Add(item.Name1)
            Next
            Return locked
        End Function

        ''' <summary>
        ''' The names FindLockedCompanies returns, one to a line.
        ''' </summary>
        Public ReadOnly Property LockedCompaniesMessage As String
            Get
                Return String.Join(vbNewLine, FindLockedCompanies().ToArray(GetType(String)))
            End Get
        End Property

        Public Sub LockSelectedCompanies(ByVal lockTime As DateTime)
            For Each item As CompanyItem In lstSelectedCompanies.Items
                SYRIVO.Company.LockCompany(item.CompanyNumber, lockTime)
                If Not m_LockedCompanies.Contains(item.CompanyNumber) Then m_LockedCompanies.Add(item.CompanyNumber)
            Next
        End Sub

        ''' <summary>
        ''' In the Plus and Enterprise editions, asks before going on with companies that others
        ''' use, then locks the selection. Returns False when the user stops.
        ''' </summary>
        Public Function HandleCompanyLocking(ByVal lockTime As DateTime) As Boolean
            If Not Globals2.IsPlusOrIsEnterprise() Then Return True
            Dim locked As ArrayList = FindLockedCompanies()
            If locked.Count > 0 Then
                If Not Globals.Confirm(EF(1384, "The following companies are marked as 'In Use':", "Les entreprises suivantes sont marquées comme étant « en cours d'utilisation » : ") & vbNewLine & vbNewLine & LockedCompaniesMessage & vbNewLine & vbNewLine & EF("Continue anyway?", "Continuer quand même?"), "") Then Return False
            End If
            LockSelectedCompanies(lockTime)
            Return True
        End Function
#End Region

    End Class

End Namespace
