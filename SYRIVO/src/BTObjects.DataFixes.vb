Option Strict On
Option Explicit On

Imports System.GC

Imports DT
Imports CommonDB
Imports Common
Imports Common.Tables
Imports Common.VB
Imports Common.CommonSpace
Imports Common.CodeFiles
Imports Common.OutputReportsCommon
Imports DT.DataAccessInterface

Imports Xceed.Compression
Imports Xceed.Zip
Imports Xceed.FileSystem

Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET.Forms

' ************************************************************************************
' An auxilliary set of business logic functions for the BT application. BTObjects contains
' complicated functions that easily fit into separate methods. By placing the codein
' BTObjects, it is easier to read and easier to relate the logic to the user experience
' of a prcedure using the BT front end.
' ************************************************************************************

Partial Public Class BTObjects

    Public Shared Sub UpdateEmptyDates()
        ' The US culture keeps the "/" separators in the MM/dd/yyyy text below, which the # date
        ' literals read as month/day; SetCultureToUser puts the user's culture back at the end.
        SetCultureToEnglishUS()
        CreateTaxslipConnectionP("")

        Dim TableName, strSql As String

        For Each TableName In AllTablesAll
            ' Tables in AllTablesAll that are missing from the current data file are skipped.
            If DoesTableExist2(TableName, CurrentDataFile, DTMainP) Then
                Dim FieldsList As New ArrayList
                Dim IndexList As New ArrayList
                Dim OpenList As New ArrayList
                Dim StartList As New ArrayList
                DT.Tables.LoadTable(TableName, FieldsList, IndexList, OpenList, StartList)

                For Each fld As FieldDefinition In FieldsList
                    ' Only date fields are changed: each 1990-01-01 value becomes 1900-01-01.
                    If fld.DataType = EFT.dtmDate Then
                        strSql = ""
                        strSql = "Update " & TableName & " set [" & fld.FieldName & "] =  #" _
                            & Format(DateSerial(1900, 1, 1), "MM/dd/yyyy") & "# where [" & fld.FieldName & "] = #" & Format(DateSerial(1990, 1, 1), "MM/dd/yyyy") & "#"
                        DTMainP.ExecuteUpdate(strSql, 0)
                    End If
                Next
            End If
        Next

        CloseAllConnections(False)
        SetCultureToUser()

    End Sub

    Public Shared Sub UpdateT4EarningsOverrides()
        ' Overrides aren't being set correctly. For EI and CPP earnings:
        '
        '   If != MaxAllowablePensionableEarnings of the year and = the Income then
        '       No Override
        '   Else Override
        '
        '   If = 0 and is EIExmept or CPPExempt then
        '       No Override
        '   Else
        '       Override
        Dim strSql As String
        CreateTaxslipConnectionP("")
        ' Expected EI earnings are Income capped at EIEarnMax. With Income 70000 and a cap of
        ' 60000, 60000 is expected, and any other value gets ",_EIEARN," appended.
        strSql = "UPDATE T4 SET Overrides=Overrides & ',_EIEARN,' WHERE [EIEarn]<>iif(Income < " _
                 & EIEarnMax & ", Income, " & EIEarnMax & ") AND NOT EIExempt"
        DTMainP.ExecuteUpdate(strSql, 0)
        ' Exempt slips are expected to have zero EI earnings.
        strSql = "UPDATE T4 SET Overrides=Overrides & ',_EIEARN,' WHERE [EIEarn]<>0 AND EIExempt"
        DTMainP.ExecuteUpdate(strSql, 0)

        ' CPP follows the same rule, capped at CPPEarnMax.
        strSql = "UPDATE T4 SET Overrides=Overrides & ',_CPPEARN,' WHERE [CPPEarn]<>iif(Income < " _
                 & CPPEarnMax & ", Income, " & CPPEarnMax & ") AND NOT CPPExempt"
        DTMainP.ExecuteUpdate(strSql, 0)
        strSql = "UPDATE T4 SET Overrides=Overrides & ',_CPPEARN,' WHERE [CPPEarn]<>0 AND CPPExempt"
        DTMainP.ExecuteUpdate(strSql, 0)

        CloseAllConnections(False)

    End Sub


End Class
