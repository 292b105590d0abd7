Imports Common

''' <summary>
''' Schedule D of the Quebec partnership return. Header fields live in table R15SD under one key,
''' CompanyNumber. The two grids read and write their rows in R15SDGB, where SectionCode "A1" or
''' "A2" tells the grids apart.
''' </summary>
Public Class R15SDSchedule : Inherits R15SD_Schedule_Fields

#Region " VARIABLES USED ONLY IN THIS CLASS "

    ''' <summary>
    ''' Starts True so the cell-change handlers ignore the events raised while the grids are first
    ''' bound. The first DoCalculationsOnThisDataEntryForm pass clears it.
    ''' </summary>
    Private Loading As Boolean = True
    ''' <summary>
    ''' Footer columns and its single total row are built only on the first pass, so later builds do
    ''' not add them again.
    ''' </summary>
    Private LoadedOnce As Boolean
    ''' <summary>
    ''' Set while a new row's hidden key cells are filled, so those writes do not re-enter the
    ''' cell-change handler.
    ''' </summary>
    Private AddingLineToDGV As Boolean
    ''' <summary>
    ''' Set during InternalCalculations so its cell writes save but do not start another calculation
    ''' pass.
    ''' </summary>
    Private Calculating As Boolean


    Private StyleOverridden As New DataGridViewCellStyle
    Private StyleNotOverridden As New DataGridViewCellStyle

    Dim StdColWidth As Integer = 100
    Dim StdRowHeight As Integer = 22
    Dim LeftMargin As Integer = 10
    Dim RowHeadersWidth As Integer = 24
    Dim AllowUserToResizeColumns As Boolean

    Private ColumnList_Type1 As ArrayList
    Private ColumnList_Type2 As ArrayList

    Dim dgv_A1Foot As New System.Windows.Forms.DataGridView
    Dim dgv_A2Foot As New System.Windows.Forms.DataGridView
    Dim dgv_A1 As New System.Windows.Forms.DataGridView
    Dim dgv_A2 As New System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Hidden key columns 0 to 3, shared by both grids. Their order must match the first four names
    ''' in ColumnList_Type1 and ColumnList_Type2, because a column index is used to look up the
    ''' database field name.
    ''' </summary>
    Dim TypeX_Col_ID As Integer = 0
    Dim TypeX_Col_SectionCode As Integer = 1
    Dim TypeX_Col_LineNumber As Integer = 2
    Dim TypeX_Col_CompanyNumber As Integer = 3

    ' ModeOne Columns
    Dim Type1_Col1 As Integer = 4
    Dim Type1_Col2 As Integer = 5
    Dim Type1_Col3 As Integer = 6

    ' ModeTwo Columns
    Dim Type2_Col1 As Integer = 4
    ''' <summary>
    ''' Grid A2 columns 4 to 8 map to CorpName, CorpShare, CorpDebts, CorpProperty and CorpAssets.
    ''' Columns 6 to 8 are computed unless overridden.
    ''' </summary>
    Dim Type2_Col2 As Integer = 5
    Dim Type2_Col3 As Integer = 6
    Dim Type2_Col4 As Integer = 7
    Dim Type2_Col5 As Integer = 8

#End Region

#Region " DECLARATIONS FOR ACCESSIBLE CONTROLS "

    Private WithEvents ThisControl As System.Windows.Forms.TextBox
    Dim OldText As String = ""

#End Region

#Region "EVENT DECLARATIONS"

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

#End Region

#Region "PROTECTED/PRIVATE VARIABLE DEFINITIONS"

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    Private SS As Snapshot

#End Region


    ''' <summary>
    ''' isDirect builds a hidden instance with no visible form. isDirectPersistent then picks the
    ''' persistent connection. A displayed instance always uses the persistent connection.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        MyBase.New()

        '-----------------------------------------
        ' (PROGRAMMING NOTE: the following values should be set by the programmer to the
        '                      values dictated by the syntax of the SQL database in use...)
        '
        ' Enter the NAME of the database table to connect with. IT IS VERY IMPORTANT
        ' THAT THIS STRING VALUE BE EXACTLY THE SAME AS THE TABLE NAME IN THE DATABASE

        TableName = "R15SD"

        ' Then enter the number of keys for this class - it is either 0, 1 or 2
        KeyCount = 1
        ' Enter the key field names from the table being created in the next two lines
        ' The names must match exactly the database table's corresponding field names....
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        ' The following field contains a numeric value that signifies a unique field
        ' it is usually a SQL IDENTITY field type...
        IdentityField = "R15SD_ID"
        ' Enter the title for the MDI Form. It will always have this title when the
        ' user navigates to it from the Contents MDI form.
        ' Items cannot be left as EMPTY. They will NOT be updated or saved as EMPTY...
        FormTitle = "QC Partnership Sch D"

        ' Most DataEntry forms do NOT add rows at EOF. Tax forms ALWAYS add rows at EOF.
        AutoAddAtEof = False

        ' Initialize the database table's field names as declared in the base class CrudX....
        '  ** DO THIS ONLY ONCE FOR EACH FIELD WITHIN THIS CLASS **
        InitFields()

        ' Most classes are responsible for creating a single instance of the database table they represent
        AssociatedForms.Clear()



        ' A hidden instance has ToBeDisplayed False, so its grids are later attached to a bare
        ' Form instead of the page panels.
        If isDirect = True Then
            ToBeDisplayed = False
            If isDirectPersistent = True Then
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else

            ' WRITE RELEVANT INSTANCE INFORMATION INTO THE ASSOCIATEDFORMS ARRAY HERE
            UseBackgroundWorkerOnUpdate = True


            ' The R15 summary supplies the partnership ID, year end and tax shelter ID shown in
            ' this form's header.
            AssociatedForms.Add("R15SUM")
            AssociatedSummaryName = "R15Sum" 'added to get new updatedependentdata to work...

            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP

            ' BeforeAdd reloads the fields and the current company number, so a new record is
            ' saved under that company.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd 'added to solve ability to save data
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd


        End If

        ' Display ALL instantiated classes in debug.print...
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


    End Sub
 
End Class
