' Fills database tables and fields that printed slips and summaries read from, just before
' printing. The R1, R2 and R3 summary updates copy the current user's magnetic-media settings into
' the summary rows, and blank them wherever a row has no MM or internet slips. PopulatePrintTables
' routes a table name to its populate routine, with the culture switched to English US for the
' call and restored afterwards. For T4A slips, each company's slips are loaded, their nonzero box
' amounts are packed into twelve OtherAmt/OtherCode slot pairs in memory, and the rows are written
' back only if no slip of that company overflowed the twelve slots.
Option Explicit On

Imports DT
Imports Common.Enums
Imports Common.Constants
Imports System.Data.SqlClient

Imports Common.RemoteClass
Imports DevExpress.XtraReports.UI
Imports Common.Status
Imports Common.Globals
Imports Common.Log
Imports System.Diagnostics.Process


Partial Public Class BTObjects

    ''' <summary>
    ''' Updates the summary table named by tableName; any other name does nothing. The optional
    ''' criteria becomes a Where clause, but of the shown cases only the R3SUM update appends it, so
    ''' the R1SUM and R2SUM updates touch every row of their table.
    ''' </summary>
    Shared Sub PopulatePrintFieldsOther(ByVal tableName As String, Optional ByVal criteria As String = "")
        Dim recAffected As Long
        Dim SQL As String = ""
        ' criteria > "" is a string comparison that holds for any non-empty text;
        ' "CompanyNumber='001'" gives " Where CompanyNumber='001'", and an empty criteria gives no
        ' clause.
        Dim crit As String = IIf(criteria > "", " Where " & criteria, "")

        Select Case tableName

            Case "R1SUM"

                ' Single quotes are doubled so the value stays one SQL string literal, and "NP" is
                ' removed from the transmitter number; rows whose R1SlipsMM + R1SlipsInternet is 0
                ' get an empty string instead.
                SQL = "Update R1Sum Set MagXmitterNoRL=iif(R1SlipsMM + R1SlipsInternet = 0, '','" & IfNull(objUser._MagXmitterNoRL, "").Replace("'", "''").Replace("NP", "") & "')"
                DT.DataAccessInterface.DTMain.ExecuteUpdate(SQL, recAffected)

            Case "R2SUM"


                ' Unlike the R1 and R3 updates, the R2 transmitter number keeps any "NP" text.
                SQL = "Update R2Sum Set MagXmitterNoRL=iif(R2SlipsMM + R2SlipsInternet=0, '','" & IfNull(objUser._MagXmitterNoRL, "").Replace("'", "''") & "')"
                DT.DataAccessInterface.DTMain.ExecuteUpdate(SQL, recAffected)

            Case "R3SUM"

                ' Every column uses the same zero-slip test, so a row with 0 MM and 0 internet
                ' slips gets all fields blanked; the postal code loses spaces ("H2X 1Y4" becomes
                ' "H2X1Y4") and the phone loses hyphens and spaces ("555-1234" becomes "5551234").
                SQL = "Update R3Sum Set MagName1 =             iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagName1, "").Replace("'", "''") & "')," &
                      "MagName2 =             iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagName2, "").Replace("'", "''") & "')," &
                      "MagAddress1 =          iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagAddress1, "").Replace("'", "''") & "')," &
                      "MagAddress2 =          iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagAddress2, "").Replace("'", "''") & "')," &
                      "MagCity =              iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagCity, "").Replace("'", "''") & "')," &
                      "MagProv =              iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagProv, "").Replace("'", "''") & "')," &
                      "MagCountry =           iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagCountry, "").Replace("'", "''") & "')," &
                      "MagPostal =            iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagPostal, "").Replace("'", "''").Replace(" ", "") & "')," &
                      "MagXmitterNoRL =       iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagXmitterNoRL, "").Replace("'", "''").Replace("NP", "") & "')," &
                      "MagTechContact =       iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagTechContact, "").Replace("'", "''") & "')," &
                      "MagTechPhoneAreaCode = iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagTechPhoneAreaCode, "").Replace("'", "''") & "')," &
                      "MagTechPhone =         iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagTechPhone, "").Replace("'", "''").Replace("-", "").Replace(" ", "") & "')," &
                      "MagNEQ =               iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagNEQ, "").Replace("'", "''") & "')," &
                      "MagIdNoQ =             iif(R3SlipsMM + R3SlipsInternet = 0, '','" & IfNull(objUser._MagIdNoQ, "").Replace("'", "''") & "')" & crit
                DT.DataAccessInterface.DTMain.ExecuteUpdate(SQL, recAffected)

        End Select

    End Sub

    ''' <summary>
    ''' Dispatches on mainTable; unlisted names do nothing beyond the culture switch, which makes
    ''' numbers formatted during population follow English US conventions until SetCultureToUser
    ''' restores the user's culture.
    ''' </summary>
    Public Shared Sub PopulatePrintTables(ByVal mainTable As String, ByVal companyFilter As String, ByVal printNil As Boolean, Optional ByVal reportName As String = "", Optional ByVal ctlReturns As Object = Nothing)

        SetCultureToEnglishUS()

        Select Case mainTable

            Case "COMPANYSUMMARYTEMP" : PopulateCompanySummaryTemp(companyFilter, ctlReturns)
            Case "R15SBTEMP" : PopulateR15SBTemp(companyFilter, printNil)
            ' The R15SD table is populated in two passes, one with "A1" and one with "A2", for the
            ' same company filter.
            Case "R15SDTEMP" : PopulateR15SDTemp(companyFilter, printNil, "A1") : PopulateR15SDTemp(companyFilter, printNil, "A2")
            Case "R15SETEMP" : PopulateR15SETemp(companyFilter, printNil)
            ' The T5013 table is only acted on for the T5013SLIP and T5013ASLIP reports; any other
            ' reportName leaves it untouched.
            Case "T5013" : If reportName = "T5013SLIP" Or reportName = "T5013ASLIP" Then PopulateT5013GenericBoxes(companyFilter, reportName)
            Case "T5013SUM" : PopulateT5013SumTemp(companyFilter)
            Case "T5013S2TEMP" : PopulateT5013S2Temp(companyFilter, printNil)
            Case "T5013S6TEMP1" : PopulateT5013S6Temp(companyFilter, printNil)
            Case "T5013S8TEMP" : PopulateT5013S8Temp(companyFilter, printNil)
            Case "T5013S52TEMP" : PopulateT5013S52Temp(companyFilter, printNil)
            Case "T5013S100TEMP" : PopulateT5013S100Temp(companyFilter, printNil)
            Case "T5013S125TEMP1" : PopulateT5013S125Temp(companyFilter, printNil)
        End Select

        SetCultureToUser()

    End Sub

    ''' <summary>
    ''' Each item in CompanyItems is read late-bound and must expose CompanyNumber and Name1. Every
    ''' company is processed even after one fails, and the result is False if any company failed; an
    ''' empty collection returns True.
    ''' </summary>
    Public Shared Function PopulateT4AOtherFieldsBeforePrint(ByVal CompanyItems As Object, ByVal SlipFilter As String) As Boolean
        Dim SlipRecordList As Object
        Dim CompanyNumber As String
        Dim Name1 As String
        Dim allDone As Boolean = True

        For Each SlipRecordList In CompanyItems
            CompanyNumber = SlipRecordList.CompanyNumber
            Name1 = SlipRecordList.Name1
            If Not PopulateT4AOtherFields(CompanyNumber, Name1, SlipFilter) Then allDone = False
        Next

        Return allDone

    End Function

    ''' <summary>
    ''' Packs one amount into the next free slot. With OtherCounter at 3 and a field of 150, slot 4
    ''' gets 150 and OtherCode. At 12 or above the counter becomes 99, and since 99 is also at least
    ''' 12 it stays 99 for the rest of the slip. Zero amounts take no slot. The return value equals
    ''' the ByRef counter.
    ''' </summary>
    Public Shared Function PopulateT4ASingleOtherField(ByRef slipRow As DataRow, ByVal FieldName As String, ByVal OtherCode As String, ByRef OtherCounter As Integer) As Integer
        ' CDec of a DBNull field raises an exception, so every listed amount column must hold a
        ' number.
        If CDec(slipRow(FieldName)) <> 0D Then
            If OtherCounter >= 12 Then
                OtherCounter = 99
            Else
                OtherCounter += 1
                slipRow("OtherAmt" & OtherCounter.ToString) = CDec(slipRow(FieldName))
                slipRow("OtherCode" & OtherCounter.ToString) = OtherCode
            End If
        End If
        Return OtherCounter
    End Function

    ''' <summary>
    ''' SlipFilter is raw SQL placed after AND; the default "True" selects all of the company's
    ''' slips. Returns False when any slip needed more than 12 slots.
    ''' </summary>
    Public Shared Function PopulateT4AOtherFields(ByVal CompanyNumber As String, ByVal CompanyName As String, Optional ByVal SlipFilter As String = "True") As Boolean
        Dim dsSlip As DataSet
        Dim RowCounter As Long
        Dim SQL As String
        Dim rowSlip As DataRow
        Dim OtherTotal As Long = 0
        Dim startTime As DateTime = Now

        Dim OtherCounter As Integer = 0

        Dim skipCompany As Boolean
        Dim i As Integer

        dsSlip = New DataSet
        ' The connection is left open so the later per-row updates reuse it, until CloseConnection
        ' at the end.
        DT.DataAccessInterface.DTMainP.CreateDataSet(dsSlip, "T4A", "SELECT * FROM T4A WHERE CompanyNumber='" & Replace(CompanyNumber, "'", "''") & "' AND " & SlipFilter, ConnectionAction.LeaveOpen)
        For Each rowSlip In dsSlip.Tables(0).Rows
            RowCounter += 1
            ShowStatusMessage("Preparing slip # " & RowCounter.ToString)

            ' The slot counter restarts for each slip, so the limit of 12 applies per slip, not
            ' per company.
            OtherCounter = 0

            ' Clears all twelve slots in memory first, so values packed by an earlier run cannot
            ' linger when amounts have changed.
            For i = 1 To 12
                rowSlip("OtherAmt" & i.ToString) = 0
                rowSlip("OtherCode" & i.ToString) = ""
            Next

            'pension No
            If IfNull(rowSlip("PensionNo"), "") > "0" Then
                OtherCounter += 1
                rowSlip("OtherCode" & OtherCounter.ToString) = "036"
            End If

            ' The call order sets the slot order, in ascending box code. A slip with a pension
            ' number has only 11 slots left for the amounts.
            PopulateT4ASingleOtherField(rowSlip, "Retiring", "026", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "RetiringNon", "027", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "Other", "028", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "Patronage", "030", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "Past", "032", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "Pension", "034", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "RESPAccum", "040", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "RESPEd", "042", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "Charitable", "046", OtherCounter)

            PopulateT4ASingleOtherField(rowSlip, "LumpSumNonRes", "102", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "Research", "104", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "Scholarship", "105", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "DeathBenefit", "106", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "WageLoss", "107", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "LumpSumRPP", "108", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "UnregPen", "109", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "LumpSumAcc", "110", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "IAACAnnuity", "111", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "DPSPAnnuity", "115", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "MedTravel", "116", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "LoanBenefit", "117", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "MedBenefit", "118", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "GroupTermLife", "119", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "RESPPaymentsOther", "122", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "OtherDPSP", "123", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "BoardSite", "124", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "Disability", "125", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "RPPPre1990", "126", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "VeteransBenefit", "127", OtherCounter)

            PopulateT4ASingleOtherField(rowSlip, "TaxDefPatDividends", "129", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "ApprenticeshipIncentive", "130", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "RegisteredDisability", "131", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "WageEarnerProtection", "132", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "VariablePension", "133", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "TFSATaxAmount", "134", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "RecipientPaidHealthPlans", "135", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "RetiringSI", "142", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "RetiringNonSI", "143", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "OtherSI", "144", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "SIPension", "146", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "LumpSumSI", "148", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "LabourAdjustmentBenefits", "150", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "SUBPQualified", "152", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "CashAward", "154", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "Bankruptcy", "156", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "LumpSumNoTrans", "158", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "LumpSumDPSP", "180", OtherCounter)
            PopulateT4ASingleOtherField(rowSlip, "LumpSumUnreg", "190", OtherCounter)

            ' 99 marks that at least one nonzero amount found no slot. skipCompany then prevents
            ' any update for the whole company.
            If OtherCounter = 99 Then
                skipCompany = True
                If Not Confirm(EF("The following T4A slip has more than the maximum of 12 'Other Information' fields. To file T4A's for this company, you must create an additional T4A slip for this recipient.",
                                  "Le feuillet T4A suivant dépasse le nombre de champs prévus (12) pour « Autres renseignements ». Vous devez créer un feuillet T4A additionnel pour cet individu.") & vbCrLf & vbCrLf &
                               Common.RatesConstants.TextCompany & ": " & CompanyName & vbCrLf &
                               EF("Recipient: ", "Bénéficiaire : ") & rowSlip("Name1ToPrint") & vbCrLf & vbCrLf &
                               EF("Do you want to see more occurrences of this?", "Souhaitez-vous revoir ce message lors d’une prochaine erreur?"), "") Then
                    ' Answering no stops checking the remaining slips. Answering yes keeps showing
                    ' the message for further overflowing slips. Either way nothing is written for
                    ' this company.
                    Exit For
                End If
            Else
                OtherTotal += OtherCounter
            End If
        Next

        ' CStr formats with the current culture, so English US keeps decimal points in the SQL,
        ' e.g. 1234.5 stays "1234.5" rather than "1234,5".
        SetCultureToEnglishUS()

        RowCounter = 0
        ' Writes are all or nothing per company: either every loaded slip is updated or none is.
        If Not skipCompany Then
            For Each rowSlip In dsSlip.Tables(0).Rows()
                RowCounter += 1
                ShowStatusMessage("Updating slip # " & RowCounter.ToString)
                SQL = ""
                For i = 1 To 12 'maximum 12 other info allowed
                    ' For one slot this builds text like OtherAmt1=150,OtherCode1='028', for all
                    ' twelve slots, so empty slots are written back as 0 and ''.
                    SQL = SQL & "OtherAmt" & i.ToString & "=" & CStr(rowSlip("OtherAmt" & i.ToString)) & ",OtherCode" & i.ToString & "='" & CStr(rowSlip("OtherCode" & i.ToString)) & "',"
                Next
                ' Removes the trailing comma left by the last slot pair.
                SQL = SQL.TrimEnd(","c)
                SQL = "UPDATE T4A SET " & SQL & " WHERE T4A_ID=" & CStr(rowSlip("T4A_ID"))
                DT.DataAccessInterface.DTMainP.ExecuteUpdate(SQL)
            Next
        End If

        ' Closes the connection opened with LeaveOpen by CreateDataSet, whether or not any updates
        ' ran.
        DT.DataAccessInterface.DTMainP.CloseConnection()

        ShowStatusMessage("")

        SetCultureToUser()

        Return Not skipCompany
    End Function


End Class
