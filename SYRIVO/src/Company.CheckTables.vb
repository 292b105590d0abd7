Imports System.Windows.Forms
Imports Common
Imports DT
Imports SYRIVO.My.Excel8
Imports SYRIVO.My
Imports O2S.Components.PDF4NET
Imports DevExpress.XtraReports
Imports Xceed.Zip
Imports Xceed.Zip.ThreadSafe
Imports Xceed.FileSystem
Imports System.Linq
Imports O2S.Components.PDFRender4NET
Partial Public Class Company
    Inherits Company_Fields

    ''' <summary>
    ''' Builds one key per company and return type, drops the keys already in ReturnStatus, and
    ''' inserts the rest. For example, 3 companies and 2 return types give 6 keys.
    ''' </summary>
    Public Shared Sub CheckReturnStatusTable(ByVal CompanyArrayList As System.Collections.ArrayList, ByVal dtToUse As DT.DataAccess)
        'this routine checks to see if any entries have been made to the ReturnStatus Table.
        'if this hasn't been done for the current ReturnType, the tab returns blank because their are no records in the table to report.

        'this routine looks to see if the records from the ReturnStatus table are already in the database,
        'and adds the ones that are missing for each company and return type.

        Dim MyTimer As New Common.OurTimer
        MyTimer.StartTimer()
        MyTimer.RestartTimer()

        Dim AL As New System.Collections.ArrayList
        Dim s, t, CurrentCompany As String
        Dim dr As System.Data.IDataReader
        For Each CurrentCompany In CompanyArrayList
            For Each t In Globals.ReturnTypes
                AL.Add(CurrentCompany & "|" & t)
            Next
        Next

        dr = dtToUse.GetDR_("Select CompanyNumber, ReturnType from returnstatus")
        'need to pay attenton as the user is making entries to this table, because we could potentially see the same record coming up twice
        While dr.Read
            s = dr("CompanyNumber") + "|" + dr("ReturnType")
            ' Remove drops one matching key. A second table row for the same pair then finds
            ' nothing and is ignored, so no duplicate insert follows.
            If AL.Contains(s) Then AL.Remove(s)
        End While
        dtToUse.CloseDR_(dr)

        For Each s In AL
            ' The key is split on "|", so a company number or return type containing "|" would be
            ' split wrongly here.
            Dim parts As String() = s.Split("|")
            Dim comp As String = parts(0)
            Dim ret As String = parts(1)
            ' Single quotes are doubled so a quote inside a value stays part of the SQL literal.
            dtToUse.ExecuteSQL_NoCommit("Insert into ReturnStatus (CompanyNumber, ReturnType) " + _
                "Values ('" + Replace(comp, "'", "''") + "','" + Replace(ret, "'", "''") + "')", False)
        Next

        Common.ProgrammersModeVariables.myDebugLine("SPECIAL1", "Setup ReturnStatus: " + MyTimer.ElapsedTimeAsString())
    End Sub

    Public Shared Sub CheckT5013GBTables(ByVal testCompany As String, ByVal dtToUse As DT.DataAccess)

        Dim MyTimer As New Common.OurTimer
        MyTimer.StartTimer()
        MyTimer.RestartTimer()

        Dim myt5013summary As New T5013Summary(True, True)
        myt5013summary.DTCrudx = dtToUse

        DataAccessInterface.CreateMetadataDConnection("T5013", DataAccess.ConnectionStateType.Open)

        'fill in the Globals that we need if we haven't done already
        If Globals.T5013GBFieldList.Count = 0 Then
            ' Filled once and kept in Globals. Later calls reuse it without reading deelements
            ' again.
            Dim drFields As IDataReader
            drFields = DataAccessInterface.DTMetadataD.GetDR_("select DATAFIELD from deelements where formname = 'T5013SUM'")
            While drFields.Read
                If drFields("DATAFIELD").ToString.StartsWith("AT_") Then _
                    Globals.T5013GBFieldList.Add(drFields("DATAFIELD"))
            End While
            DataAccessInterface.DTMetadataD.CloseDR_(drFields)
        End If
        If Globals.T5013GBFieldList2.Count = 0 Then
            For Each s1 As String In Globals.T5013GBFieldList
                ' Takes the three characters from index 6 of each field name as the code. A name
                ' shorter than nine characters throws here. Repeated codes are kept once.
                Dim s2 As String = s1.Substring(6, 3)
                If Not Globals.T5013GBFieldList2.Contains(s2) Then
                    Globals.T5013GBFieldList2.Add(s2)
                End If
            Next
        End If

        Dim query As String = ""
        Dim AL As New System.Collections.ArrayList
        Dim shortcode As String
        Dim dr As System.Data.IDataReader
        Dim needInsert As Boolean = False

        query = "select t5013gb_ID,GBCODE from t5013gb where " + _
        "companynumber = '" & Replace(testCompany, "'", "''") & "'"
        dr = myt5013summary.DTCrudx.GetDR_(query)
        needInsert = True
        While dr.Read
            'if there is even one record, we assume it is filled properly and don't run the insert
            needInsert = False
            AL.Add(dr("GBCODE"))
        End While
        myt5013summary.DTCrudx.CloseDR_(dr)

        ' No rows for this company, so every code is inserted without searching.
        If needInsert Then
            For Each shortcode In Globals.T5013GBFieldList2
                query = "Insert Into t5013gb (CompanyNumber,GBCODE) Values ('" & _
                    Replace(testCompany, "'", "''") & "', '" & Replace(shortcode, "'", "''") & "')"
                myt5013summary.DTCrudx.ExecuteInsert(query)
            Next
        Else
            'now see if we have what we need in the table and add it if we don't:
            AL.Sort()
            For Each shortcode In Globals.T5013GBFieldList2
                ' BinarySearch only works because AL was sorted just above. A negative result
                ' means this company has no row for the code yet.
                If AL.BinarySearch(shortcode) < 0 Then
                    query = "Insert Into t5013gb (CompanyNumber,GBCODE) Values ('" & _
                        Replace(testCompany, "'", "''") & "', '" & Replace(shortcode, "'", "''") & "')"
                    myt5013summary.DTCrudx.ExecuteInsert(query)
                End If
            Next
        End If
        'just putting the mytimer along for ease of use
        Common.ProgrammersModeVariables.myDebugLine("SPECIAL1", "Setup T5013GB: " + MyTimer.ElapsedTimeAsString())
    End Sub

End Class
