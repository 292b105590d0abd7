Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports DT
Imports Common
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports System.Drawing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Public Class DEEdit
    Inherits DEEdit_Fields

#Enable Warning BC42105
#Enable Warning BC42105
#Enable Warning BC42105

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)

    'Following is not used because it directly runs a slip number now instead of raising the event:
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)


    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    Private SS As Snapshot


#Disable Warning BC42105
#Disable Warning BC42105


    Public Sub New(Optional ByVal isDirect As Boolean = False)

        MyBase.New()

        TableName = "DEEDIT"
        SortOrder = ""

        KeyCount = 1

        Key1Name = "DEROW"
        Key2Name = "~~~~~~"

        IdentityField = "DEEDIT_ID"

        AssociatedForms.Clear()
        AssociatedForms.Add("DEFORMS")
        AssociatedForms.Add("DEPANELS")
        AssociatedForms.Add("DEELEMENTS")

        FormCaresAboutCompanyNumber = False
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DataAccessInterface.CreateMetadataDConnection(ProgrammersModeVariables.FormInFocusForMetaDataD, DataAccess.ConnectionStateType.Open)
            DTCrudx = DataAccessInterface.DTMetadataD
        Else
            AutoAddAtEof = False
            DataAccessInterface.CreateMetadataDConnection(ProgrammersModeVariables.FormInFocusForMetaDataD, DataAccess.ConnectionStateType.Open)
            DTCrudx = DataAccessInterface.DTMetadataD
            InitFields()

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub


    Public Sub Setup()
        DERow = "1"

    End Sub


    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")

    End Sub


    Public Sub Setup3()

    End Sub

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"

    End Function

    Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings

        Dim FieldNameToUpper = fieldName.ToString.ToUpper

        Dim mappingItem As CalculationMappings
        mappingItem = New CalculationMappings("XX", "_INTERNAL_", "")

        CalculationMappings = mappingItem

    End Function


    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()
    End Sub


    Public Sub Dispose()

        Suspended = True

        DisposeMe()

    End Sub

    Public Sub InitFieldsDef()

        If SS.Enabled Then
        End If


    End Sub


    Public Sub Revert()

        ' When the user decides to revert changes on the slip, we give 
        ' this procedure a chance to do any processing before the 
        ' form is refreshed.

        RevertSlip(False)

    End Sub


    Public Sub Reverting()

        ' As part of revert slip, this sub is called after all the
        ' form fields have been reset back to their original values.


    End Sub


    Public Sub BeforeCompanyNumberChanged2()

    End Sub


    Public Sub CompanyNumberChanged2()

        SS.Enabled = False

    End Sub


    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        Dim timer = New OurTimer
        timer.StartTimer()
        timer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        Dim DS = New DataSet
        Dim Sql As String = ""
        Dim Sql2 As String = ""

        Sql = "Select * from [depanels] where formname = '" & Replace(Me._FormNamex, "'", "''") & "' and pagenumber = " & Me._PageNumber _
           & " and panelnumber= " & Me._PanelNumber & " and formversion = '" & Replace(Me._FormVersion, "'", "''") & "'"
        Sql = DT.DataAccess.FixSql(Sql, "")
        Dim TbList = New String() {"depanels"}
        Dim SqlList = New String() {Sql}

        ' _DB_METADATA_D
        DT.DataAccessInterface.DTMetadataD.CreateDataSet(DS, TbList, SqlList, ConnectionAction.OpenExecuteClose)

        If DS.Tables(0).Rows.Count = 0 Then
            ' Cannot find the DEPANELS record, so the form is invalid
            Me.GControlByElmName("INVALIDFORM", False, -1).visible = True

            ' Need to make sure that the Metadata is being loaded from the correct _DB_METADATA_D
            Exit Sub

        Else
            ' otherwise, we should have a valid form
            Me.GControlByElmName("INVALIDFORM", False, -1).visible = False
            ProgrammersModeVariables.ProgrammersModeForm = Me._FormNamex
            ProgrammersModeVariables.ProgrammersModePage = Me._PageNumber
            ProgrammersModeVariables.ProgrammersModePanel = Me._PanelNumber
            ProgrammersModeVariables.ProgrammersModeFormVersion = Me._FormVersion

        End If


        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, ActionType.DisplayCalculated)

        SS.Enabled = False
        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName &
                              " ( " & timer.ElapsedTimeAsString & ")")

    End Sub


    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)

        Dim timer = New OurTimer
        timer.StartTimer()
        timer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName &
                              " ( " & timer.ElapsedTimeAsString & ")")


        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName &
                              " ( " & timer.ElapsedTimeAsString & ")")

    End Sub


    Public Sub Activated(ByVal declass As Object)

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Note: there is no point in using Try/Catch in here because this proc is called
        ' DURING the form's OnLoad sequence, which cannot be protected by Try/Catch
        ' because it is outside our control.  Protection against crashing BT should be
        ' done in there instead.

        ' Data should already be loaded in the Form_OnLoad event and handled by the 
        ' DataLoadedInClass flag... 
        If DataLoadedInClass Then

        End If


    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()

    End Sub


    Public Sub Closing()

        ProgrammersModeVariables.ProgrammersConsoleOn = False


    End Sub

    Public Sub BeforeNavigate()

    End Sub

    Public Sub Opening()
    End Sub

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeAdd()

        InitFields()

        ' Restore the constants to their starting values
        InitFieldsDef()


    End Sub

    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()

    End Sub


    ' -------------------------------------------------------------------------------------------
    ' From DEEdit
    Public Sub PageChanging()

        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Public Sub FlipForm()
    End Sub




End Class
