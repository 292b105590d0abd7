Imports Common
Imports DevExpress
Imports DevExpress.XtraReports
Imports DevExpress.XtraPrinting
Imports System.Data.SqlClient


Partial Public Class Company
    Inherits Company_Fields

#Region " OTHER STANDARD FUNCTIONS USED BY THE DATA ENTRY FORM"

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Dim Fld As String = fieldName.ToString.ToUpper
        Dim CM As Common.Globals2.CalculationMappings = New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
        Return CM
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    Public Sub Dispose()
        'This subroutine is mapped to this form's mappings on the MenuXReference tab of the Menus.xls worksheet
        Suspended = True 'prevents Lookup Button Procesing
        DisposeMe()
    End Sub
    Public Sub PrintThisForm()
        'This subroutine placed here because the PrintThisForm has been mapped to the REPORT button at the bottom of the form.
    End Sub
#End Region

#Region " Collection Classes "

#End Region

#Region " Initialize Form "

    Public Sub InitFieldsDef()
        _Name1 = EF(2245, "New Company", "Nouvelle entreprise")
        ' Each new company gets a fresh GUID string, so two new records never share a number.
        CompanyNumber = Guid.NewGuid.ToString
        _Country = "CAN"
        ' Province and adjustment defaults come from the user's settings. The name, country
        ' and EI factor are fixed values.
        _DefProvEmp = objUser._DefProvEmp
        _EIFactor = 1.4D
        _AdjCppOU = objUser._AdjCppOU
        _AdjCppWks = objUser._AdjCppWks
        _AdjEIOverMax = objUser._AdjEIOverMax
        _AdjEIOnEarn = objUser._AdjEIOnEarn
        _AdjEIEarn = objUser._AdjEIEarn
        _AdjXfrIncr = objUser._AdjXfrIncr
        _AdjMin = objUser._AdjMin
        _AdjBdo = objUser._AdjBdo
        _AdjBdoMax = objUser._AdjBdoMax
        _AdjMaxPenWks = objUser._AdjMaxPenWks
        _AdjNetMethod = "X"
        If SS.Enabled Then
        End If
    End Sub

#End Region

#Region " Revert "

    Public Sub Revert()
        ' Reverts the current record to the most recently loaded or saved state.
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
        Loading = True
    End Sub


#End Region

#Region " Form Procedures"
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub
    Sub Activated(ByVal deClass As Object)
        ' Sent to the deClass of every dataentry form when it receives the Activate event. 
        If IgnoreLoseFocus Then
            ' This flag skips only one activation. It is cleared here, so later activations
            ' refresh again.
            IgnoreLoseFocus = False
            Exit Sub
        End If
        ' Stops before the position indicator and refresh when there is no current company.
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Refreshing only when data is loaded means an empty form is never refreshed from the
        ' database.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    Sub Deactivated(ByVal deClass As Object)
        ' Sent to current deClass when it receives the Deactivate event. 
        ClearPositionIndicator()
        ' Calculations run before the commit so that recalculated values are included in what
        ' is committed. The company object is refreshed only after the commit, so it reads the
        ' committed data.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        RefreshCurrentCompanyObject()
        Debug.Print(objCurrentCompany._AdjNetMethod + " Deactivated")
    End Sub

#End Region

End Class
