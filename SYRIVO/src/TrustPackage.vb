' Collects the trust return's schedule objects, runs the calculations that pass values between
' them, totals slip amounts into schedule 8 and checks the data for errors. Load fills the private
' schedule fields. For each table it reuses the object already open on a data-entry screen, or
' opens a hidden instance for CompanyNumber. Load must run before the other methods, because they
' use those fields directly. Only the provincial schedule for the trust's province is assigned, so
' the other provincial fields may be Nothing, which is why every use of them is guarded.
Imports System.Runtime.InteropServices
Imports DT
Imports DT.DataAccess
Imports DT.DataAccessInterface
Imports Common.Impersonator
Imports Microsoft.Office
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports O2S.Components
Public Class TrustPackage
     ''' <summary>
     ''' Holds the DiagnosticElement entries built by RunDiagnostics. RunDiagnostics initializes and
     ''' clears it at the start of each run, so results from one run are not carried into the next.
     ''' </summary>
     Public DiagnosticMessages As New Diagnostics
     ''' <summary>
     ''' The company whose data each hidden schedule opens. OpenClassObject copies it onto every
     ''' schedule that Load has to open itself, so it must be assigned before Load is called.
     ''' </summary>
     Public CompanyNumber As String = ""
         Public t3_code As New T3_Code
    Public Sub dispose()
    End Sub
    ''' <summary>
    ''' Rebuilds the diagnostic list in two passes. First it applies the schema-driven rules held in
    ''' the deelements metadata table. Then it walks every T3 slip and flags each one with a blank
    ''' address. It reads TrustSetup and T3Slip, so Load must have run first.
    ''' </summary>
    Public Sub RunDiagnostics()
        DiagnosticMessages.Initialize()
        DiagnosticMessages.clear()
            ' Opens the server-side metadata connection named T3, which the DTMetadataD query
            ' below runs against.
            DT.DataAccessInterface.CreateMetadataDConnection("T3", DT.DataAccess.ConnectionStateType.ServerSide)
            Dim i As Integer


        Dim DEElementDaclarationsDS As New DataSet
        ' Only rows with a non-blank errorlink are fetched, so the rule pass sees just the data
        ' fields on each form that have an error link attached.
        DT.DataAccessInterface.DTMetadataD.CreateDataSet(DEElementDaclarationsDS, "deelements", "select errorlink,datafield,formname from deelements where errorlink<>''  ", Common.Globals.ConnectionAction.ManageSQLConnection)

        ' Tables(0) is the deelements table filled above. When no field carries an error link, the
        ' schema rule pass is skipped entirely and only the slip address check below runs.
        If Not DEElementDaclarationsDS.Tables(0).Rows.Count = 0 Then
            Dim includeall As Boolean = True
            If includeall Then
                Dim t3_code As New T3_Code
                ' Applies the error-link rows to the trust setup schedule, so TrustSetup must
                ' already hold the loaded setup record for the company.
                DiagnosticTools.diagnosticsALL(TrustSetup, DEElementDaclarationsDS, t3_code)


                'for the most part, we want to set error messages in accordance with requirements set forth in schema files so we automate rather than define them in code
            End If
        End If
        ' The record count is read once, and the loop runs exactly that many times, advancing with
        ' MoveNext. An empty slip table gives total 0, so the loop body never executes and no
        ' address errors are added.
        Dim total As Integer = T3Slip.RecordCount
        T3Slip.MoveFirst()
        For i = 1 To total
            If T3Slip._Address1 = "" Then
                ' Each entry names the slip's first and last name, the record ID, the field to
                ' highlight and a key built from the ID. For example, slip ID 42 produces the key
                ' "SLP42".
                DiagnosticMessages.Add(New DiagnosticElement("T3", "Missing address on T3 slip: " & T3Slip._FirstName1 & " " & T3Slip._LastName1, T3Slip.T3_ID, "_Address1", DiagnosticErrorClass.Schema, "SLP" & T3Slip.T3_ID.ToString))


            End If


            ' The walk begins at the slip's first record, set by the MoveFirst before the loop.
            T3Slip.MoveNext(True)
        Next

    End Sub
     ''' <summary>
     ''' Each schedule field refers to the object Load found or opened. When the table is open on a
     ''' data-entry screen, the field is that screen's own TaxSlipClass, so calculations here and
     ''' the screen act on the same object.
     ''' </summary>
     Private TrustSetup As TRUSTSETUPSCHEDULE '0
    Private T3Ret As T3RETSchedule '0
    Private T3Sum As T3Summary '0
    Private T3Slip As T3Slip
    Private T3T5s As OURSPARESCH002SCHEDULE '4
    Private T3T5013s As OURSPARESCH003SCHEDULE '5
    Private T3T3s As OURSPARESCH004SCHEDULE '6
    Private T3S1 As T3S1Schedule '2
    Private T3S1A As T3S1ASCHEDULE '2
    Private T3S2 As T3S2SCHEDULE '2
    Private T3S3 As T3S3SCHEDULE '2
    Private T3S4 As T3S4SCHEDULE '2
    Private T3S5 As T3S5SCHEDULE '2
    Private T3S6 As T3S6SCHEDULE '12 - 3
    Private T3S7 As T3S7SCHEDULE '12
    Private T3S8 As T3S8SCHEDULE '12 - 3
    Private T3S9 As T3S9SCHEDULE '4
    Private T3S10 As T3S10SCHEDULE '4
    Private T3S11 As T3S11SCHEDULE '4
    Private T3S12 As T3S12Schedule '4
    ''' <summary>
    ''' Of the provincial and territorial fields, Load assigns only the one matching
    ''' T3Ret._ProvinceOfTrust. The rest keep whatever they held before, which is Nothing on a first
    ''' call.
    ''' </summary>
    Private T3NL As T3NLSCHEDULE '2
    Private T3NS As T3NSSCHEDULE '2
    Private T3NB As T3NBSCHEDULE '1
    Private T3PE As T3PESCHEDULE '1
    Private T3ON As T3ONSchedule '1 ONTARIO
    Private T3MB As T3MBSCHEDULE '1
    Private T3SK As T3SKSCHEDULE '1
    Private T3AB As T3ABSCHEDULE '1
    Private T3BC As T3BCSCHEDULE '1 BC
    Private T3NU As T3NUSCHEDULE
    Private T3NT As T3NTSCHEDULE
    Private T3YT As T3YTSCHEDULE

    ''' <summary>
    ''' Binds every schedule field, repeating the same pattern once per table. It searches the
    ''' data-entry screens for a TaxSlipClass whose tablename matches. If none is found, it
    ''' constructs the schedule, registers it as a hidden class and opens it for CompanyNumber.
    ''' Elapsed time is written to the programmer's debug log.
    ''' </summary>
    Public Sub Load()
        'openfiles
        'these may already be loaded in ( in which case they are already open so we won't try to re-open them )

        Dim TimerDiag As New Common.OurTimer
        TimerDiag.StartTimer()
        TimerDiag.RestartTimer()
        Common.ProgrammersModeVariables.myDebugLine("TrustCalcs", "Loading")

        Dim found As Boolean = False


        found = False
        ' DECollection items are typed As Object, so tablename and TaxSlipClass are resolved late
        ' at run time. The first screen with a matching table wins.
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "TRUSTSETUP" Then
                TrustSetup = de.TaxSlipClass
                found = True
                Exit For
            End If
        Next
        ' No screen has the setup open, so a hidden instance is built. It is registered through
        ' SpecialFunction_OpenAHiddenClass and then opened, which gives it a company number,
        ' refreshed data and a position on its first record.
        If Not found Then
            TrustSetup = New TRUSTSETUPSCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("TRUSTSETUP", TrustSetup)
            Me.OpenClassObject(TrustSetup, CompanyNumber) 'we want to open the hidden class with its paired module
        End If


        ' T3Ret must be bound before the province Select further down, because that Select reads
        ' _ProvinceOfTrust from it.
        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3RET" Then
                found = True
                T3Ret = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3Ret = New T3RETSchedule(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3RET", T3Ret)
            Me.OpenClassObject(T3Ret, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S1" Then
                found = True
                T3S1 = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S1 = New T3S1Schedule(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S1", T3S1)
            Me.OpenClassObject(T3S1, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S1A" Then
                found = True
                T3S1A = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S1A = New T3S1ASCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S1A", T3S1A)
            Me.OpenClassObject(T3S1A, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S2" Then
                found = True
                T3S2 = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S2 = New T3S2SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S2", T3S2)
            Me.OpenClassObject(T3S2, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S3" Then
                found = True
                T3S3 = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S3 = New T3S3SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S3", T3S3)
            Me.OpenClassObject(T3S3, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S4" Then
                found = True
                T3S4 = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S4 = New T3S4SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S4", T3S4)
            Me.OpenClassObject(T3S4, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S5" Then
                found = True
                T3S5 = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S5 = New T3S5SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S5", T3S5)
            Me.OpenClassObject(T3S5, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S6" Then
                found = True
                T3S6 = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S6 = New T3S6SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S6", T3S6)
            Me.OpenClassObject(T3S6, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S7" Then
                found = True
                T3S7 = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S7 = New T3S7SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S7", T3S7)
            Me.OpenClassObject(T3S7, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S8" Then
                found = True
                T3S8 = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S8 = New T3S8SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S8", T3S8)
            Me.OpenClassObject(T3S8, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S9" Then
                found = True
                T3S9 = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S9 = New T3S9SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S9", T3S9)
            Me.OpenClassObject(T3S9, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S10" Then
                found = True
                T3S10 = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            T3S10 = New T3S10SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S10", T3S10)
            Me.OpenClassObject(T3S10, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S11" Then
                found = True
                T3S11 = de.TaxSlipClass
                Exit For
            End If
        Next

        If Not found Then
            T3S11 = New T3S11SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S11", T3S11)
            Me.OpenClassObject(T3S11, CompanyNumber)
        End If

        found = False
        ' Both paths below assign T3S12 again, either to the screen's instance or to a fresh
        ' hidden one.
        T3S12 = New T3S12Schedule(True, False)

        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3S12" Then
                found = True
                T3S12 = de.TaxSlipClass
                Exit For
            End If
        Next

        If Not found Then
            T3S12 = New T3S12Schedule(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3S12", T3S12)
            Me.OpenClassObject(T3S12, CompanyNumber)
        End If


        ' Chooses which provincial schedule to bind from the trust's province code. For example,
        ' "ON" binds only T3ON. A code that matches no Case binds no provincial schedule, and
        ' every later provincial step is then skipped by its Nothing check.
        Select Case T3Ret._ProvinceOfTrust
            Case "BC"
                found = False
                ' This instance is replaced on both paths that follow, either by the screen's
                ' object or by a new hidden one.
                T3BC = New T3BCSCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3BC" Then
                        found = True
                        T3BC = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3BC = New T3BCSCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3BC", T3BC)
                    Me.OpenClassObject(T3BC, CompanyNumber)
                End If
            Case "AB"
                found = False
                T3AB = New T3ABSCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3AB" Then
                        found = True
                        T3AB = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3AB = New T3ABSCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3AB", T3AB)
                    Me.OpenClassObject(T3AB, CompanyNumber)
                End If
            Case "SK"
                found = False
                T3SK = New T3SKSCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3SK" Then
                        found = True
                        T3SK = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3SK = New T3SKSCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3SK", T3SK)
                    Me.OpenClassObject(T3SK, CompanyNumber)
                End If
            Case "MB"
                found = False
                T3MB = New T3MBSCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3MB" Then
                        found = True
                        T3MB = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3MB = New T3MBSCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3MB", T3MB)
                    Me.OpenClassObject(T3MB, CompanyNumber)
                End If

            Case "ON"
                found = False
                T3ON = New T3ONSchedule(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3ON" Then
                        found = True
                        T3ON = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3ON = New T3ONSchedule(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3ON", T3ON)
                    Me.OpenClassObject(T3ON, CompanyNumber)
                End If
            Case "PE"
                found = False
                T3PE = New T3PESCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3PE" Then
                        found = True
                        T3PE = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3PE = New T3PESCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3PE", T3PE)
                    Me.OpenClassObject(T3PE, CompanyNumber)
                End If
            Case "NS"
                found = False
                T3NS = New T3NSSCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3NS" Then
                        found = True
                        T3NS = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3NS = New T3NSSCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3NS", T3NS)
                    Me.OpenClassObject(T3NS, CompanyNumber)
                End If
            Case "NB"
                found = False
                T3NB = New T3NBSCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3NB" Then
                        found = True
                        T3NB = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3NB = New T3NBSCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3NB", T3NB)
                    Me.OpenClassObject(T3NB, CompanyNumber)
                End If

            Case "NL"
                found = False
                T3NL = New T3NLSCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3NL" Then
                        found = True
                        T3NL = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3NL = New T3NLSCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3NL", T3NL)
                    Me.OpenClassObject(T3NL, CompanyNumber)
                End If
            Case "YT"
                found = False
                T3YT = New T3YTSCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3YT" Then
                        found = True
                        T3YT = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3YT = New T3YTSCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3YT", T3YT)
                    Me.OpenClassObject(T3YT, CompanyNumber)
                End If
            Case "NT"
                found = False
                T3NT = New T3NTSCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3NT" Then
                        found = True
                        T3NT = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3NT = New T3NTSCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3NT", T3NT)
                    Me.OpenClassObject(T3NT, CompanyNumber)
                End If
            Case "NU"
                found = False
                T3NU = New T3NUSCHEDULE(True, False)
                For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
                    If de.TaxSlipClass.tablename = "T3NU" Then
                        found = True
                        T3NU = de.TaxSlipClass
                        Exit For
                    End If
                Next
                If Not found Then
                    T3NU = New T3NUSCHEDULE(True, False)
                    Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3NU", T3NU)
                    Me.OpenClassObject(T3NU, CompanyNumber)
                End If


        End Select

        ' The three slip schedules bound here (tables OURSPARESCH002, 003 and 004) are the sources
        ' that AllocateToSlips totals into schedule 8.
        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "OURSPARESCH002" Then
                found = True
                Me.T3T5s = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            Me.T3T5s = New OURSPARESCH002SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("OURSPARESCH002", Me.T3T5s)
            Me.OpenClassObject(T3T5s, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "OURSPARESCH003" Then
                found = True
                Me.T3T5013s = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            Me.T3T5013s = New OURSPARESCH003SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("OURSPARESCH003", Me.T3T5013s)
            Me.OpenClassObject(T3T5013s, CompanyNumber)
        End If

        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "OURSPARESCH004" Then
                found = True
                Me.T3T3s = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            Me.T3T3s = New OURSPARESCH004SCHEDULE(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("OURSPARESCH004", Me.T3T3s)
            Me.OpenClassObject(T3T3s, CompanyNumber)
        End If


        ' The summary schedule is stored in T3Sum and is bound by the same lookup as the other
        ' schedules.
        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3SUM" Then
                found = True
                Me.T3Sum = de.TaxSlipClass
                Exit For
            End If
        Next
        If Not found Then
            Me.T3Sum = New T3Summary(True, False)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3SUM", Me.T3Sum)
            Me.OpenClassObject(T3Sum, CompanyNumber)
        End If

        ' The slip table is named T3. Unlike the schedules, its constructor takes a single
        ' argument.
        found = False
        For Each de As Object In Common.Globals.DataEntryScreensPointer.DECollection
            If de.TaxSlipClass.tablename = "T3" Then
                found = True
                Me.T3Slip = de.TaxSlipClass
                Exit For
            End If
        Next

        ' The hidden slip object opened here is the one RunDiagnostics walks when it looks for
        ' missing addresses.
        If Not found Then
            Me.T3Slip = New T3Slip(True)
            Common.RemoteClass.SpecialFunction_OpenAHiddenClass("T3", Me.T3Slip)
            Me.OpenClassObject(Me.T3Slip, CompanyNumber)
        End If
        Common.ProgrammersModeVariables.myDebugLine("TrustCalcs", "Done loading ( " + TimerDiag.ElapsedTimeAsString() + ")")

    End Sub

    ''' <summary>
    ''' Opens a late-bound schedule for one company. The company number is set first so that
    ''' RefreshMasterDataSet loads that company's rows. MoveFirst then leaves the object on its
    ''' first record, ready for field reads.
    ''' </summary>
    Private Sub OpenClassObject(ByVal x As Object, ByVal companynumber As String)
        x.CompanyNumber = companynumber
        x.RefreshMasterDataSet()
        x.MoveFirst()

    End Sub

    ''' <summary>
    ''' Writes each schedule's current row back without committing. This lets other routines read
    ''' the values that are on screen. Provincial schedules are skipped when Load did not bind them,
    ''' and T3Ret is written last.
    ''' </summary>
    Public Sub UpdateAllSchedules()
        'the routine below is called when we want to update the screen to other routines 
        T3S1.UpdateRow_NoCommit()
        T3S1A.UpdateRow_NoCommit()
        T3S2.UpdateRow_NoCommit()
        T3S3.UpdateRow_NoCommit()
        T3S4.UpdateRow_NoCommit()
        T3S5.UpdateRow_NoCommit()
        T3S6.UpdateRow_NoCommit()
        T3S7.UpdateRow_NoCommit()
        T3S8.UpdateRow_NoCommit()
        T3S9.UpdateRow_NoCommit()
        T3S10.UpdateRow_NoCommit()
        T3S11.UpdateRow_NoCommit()
        T3S12.UpdateRow_NoCommit()
        If T3BC IsNot Nothing Then T3BC.UpdateRow_NoCommit()
        If T3AB IsNot Nothing Then T3AB.UpdateRow_NoCommit()
        If T3SK IsNot Nothing Then T3SK.UpdateRow_NoCommit()
        If T3MB IsNot Nothing Then T3MB.UpdateRow_NoCommit()
        If T3ON IsNot Nothing Then T3ON.UpdateRow_NoCommit()
        If T3NL IsNot Nothing Then T3NL.UpdateRow_NoCommit()
        If T3NS IsNot Nothing Then T3NS.UpdateRow_NoCommit()
        If T3NB IsNot Nothing Then T3NB.UpdateRow_NoCommit()
        If T3PE IsNot Nothing Then T3PE.UpdateRow_NoCommit()
        If T3NT IsNot Nothing Then T3NT.UpdateRow_NoCommit()
        If T3YT IsNot Nothing Then T3YT.UpdateRow_NoCommit()
        If T3NU IsNot Nothing Then T3NU.UpdateRow_NoCommit()
        T3Ret.UpdateRow_NoCommit()
    End Sub

    ''' <summary>
    ''' Passes values between schedules through a fixed sequence of UpdateDependentData calls, all
    ''' with the DuringCopy action. Later calls read what earlier calls wrote, so the order decides
    ''' the final figures. Some pairs run more than once (for example T3S5 with T3S3, and T3S10 with
    ''' T3S9), so moving or dropping a call can change the results.
    ''' </summary>
    Public Sub recalculate()
        ' The Ontario exchange with T3S8, T3S11 and T3Ret runs before any federal schedule is
        ' updated, and only when Load bound T3ON.
        If T3ON IsNot Nothing Then
            T3ON.UpdateDependentData(T3S8, Global.Common.Globals3.ActionType.DuringCopy)
            T3ON.UpdateDependentData(T3S11, Global.Common.Globals3.ActionType.DuringCopy)
            T3ON.UpdateDependentData(T3Ret, Global.Common.Globals3.ActionType.DuringCopy)
            T3Ret.UpdateDependentData(T3ON, Global.Common.Globals3.ActionType.DuringCopy)
        End If
        ' Schedule 1 is brought up to date from 1A and 2 before T3Ret and schedule 3 read from it.
        T3S1.UpdateDependentData(T3S1A, Global.Common.Globals3.ActionType.DuringCopy)
        T3S1.UpdateDependentData(T3S2, Global.Common.Globals3.ActionType.DuringCopy) 'this is probably redundant
        T3Ret.UpdateDependentData(T3S1, Global.Common.Globals3.ActionType.DuringCopy)

        T3S3.UpdateDependentData(T3S1, Global.Common.Globals3.ActionType.DuringCopy)
        T3S3.UpdateDependentData(T3S2, Global.Common.Globals3.ActionType.DuringCopy)
        T3S3.UpdateDependentData(T3S4, Global.Common.Globals3.ActionType.DuringCopy)
        T3S3.UpdateDependentData(T3S5, Global.Common.Globals3.ActionType.DuringCopy)
        T3S3.UpdateDependentData(T3Ret, Global.Common.Globals3.ActionType.DuringCopy)
        T3S5.UpdateDependentData(T3S3, Global.Common.Globals3.ActionType.DuringCopy)
        T3S4.UpdateDependentData(T3Ret, Global.Common.Globals3.ActionType.DuringCopy)
        T3S4.UpdateDependentData(T3S3, Global.Common.Globals3.ActionType.DuringCopy)
        T3S4.UpdateDependentData(T3S8, Global.Common.Globals3.ActionType.DuringCopy)
        T3Ret.UpdateDependentData(T3S4, Global.Common.Globals3.ActionType.DuringCopy)
        T3S5.UpdateDependentData(T3S3, Global.Common.Globals3.ActionType.DuringCopy)
        T3S5.UpdateDependentData(T3S9, Global.Common.Globals3.ActionType.DuringCopy)
        T3S5.UpdateDependentData(T3S5, Global.Common.Globals3.ActionType.DuringCopy)
        T3S5.UpdateDependentData(T3S2, Global.Common.Globals3.ActionType.DuringCopy)
        T3S5.UpdateDependentData(T3S1, Global.Common.Globals3.ActionType.DuringCopy)
        T3Ret.UpdateDependentData(T3S5, Global.Common.Globals3.ActionType.DuringCopy)

        ' This group works through schedules 6 to 12 and the return in order. Schedule 12 is
        ' settled last, after 11 and 1, because the provincial calls below read from it.
        T3S6.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        T3Ret.UpdateDependentData(T3S8, Global.Common.Globals3.ActionType.DuringCopy)
        T3S8.UpdateDependentData(T3S9, Global.Common.Globals3.ActionType.DuringCopy)
        T3S11.UpdateDependentData(T3S8, Global.Common.Globals3.ActionType.DuringCopy)
        T3S12.UpdateDependentData(T3S8, Global.Common.Globals3.ActionType.DuringCopy)
        T3Ret.UpdateDependentData(T3S8, Global.Common.Globals3.ActionType.DuringCopy)
        T3S10.UpdateDependentData(T3S9, Global.Common.Globals3.ActionType.DuringCopy)
        T3S10.UpdateDependentData(T3Ret, Global.Common.Globals3.ActionType.DuringCopy)
        T3S10.UpdateDependentData(T3S9, Global.Common.Globals3.ActionType.DuringCopy)
        T3Ret.UpdateDependentData(T3S10, Global.Common.Globals3.ActionType.DuringCopy)
        T3S9.UpdateDependentData(T3S10, Global.Common.Globals3.ActionType.DuringCopy)
        T3S11.UpdateDependentData(T3Ret, Global.Common.Globals3.ActionType.DuringCopy)
        T3S11.UpdateDependentData(T3S8, Global.Common.Globals3.ActionType.DuringCopy)
        T3S11.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        T3Ret.UpdateDependentData(T3S11, Global.Common.Globals3.ActionType.DuringCopy)
        T3S12.UpdateDependentData(T3S1, Global.Common.Globals3.ActionType.DuringCopy)
        T3Ret.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        T3S12.UpdateDependentData(T3S11, Global.Common.Globals3.ActionType.DuringCopy)
        T3S11.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        T3S12.UpdateDependentData(T3S1, Global.Common.Globals3.ActionType.DuringCopy)
        T3S12.UpdateDependentData(T3S9, Global.Common.Globals3.ActionType.DuringCopy)

        ' Each provincial schedule that Load bound is updated from T3S12 last, so it sees schedule
        ' 12 after all the federal updates above.
        If T3NL IsNot Nothing Then T3NL.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3NS IsNot Nothing Then T3NS.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3NB IsNot Nothing Then T3NB.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3PE IsNot Nothing Then T3PE.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3ON IsNot Nothing Then T3ON.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3MB IsNot Nothing Then T3MB.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3SK IsNot Nothing Then T3SK.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3AB IsNot Nothing Then T3AB.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3BC IsNot Nothing Then T3BC.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3NU IsNot Nothing Then T3NU.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3NT IsNot Nothing Then T3NT.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)
        If T3YT IsNot Nothing Then T3YT.UpdateDependentData(T3S12, Global.Common.Globals3.ActionType.DuringCopy)

    End Sub

    ''' <summary>
    ''' Totals the two amount fields across every record of the three slip schedules and stores the
    ''' totals on schedule 8, then recalculates it. Every schedule connection is closed at the end.
    ''' Load must have bound T3T5s, T3T3s, T3T5013s, T3S8 and T3S9 first.
    ''' </summary>
    Public Sub AllocateToSlips()

        Dim TimerDiag As New Common.OurTimer
        TimerDiag.StartTimer()
        TimerDiag.RestartTimer()

        Common.ProgrammersModeVariables.myDebugLine("TrustCalcs", "Allocating")

        ' currentvalue collects the _Actual and _Dividends amounts, and currentvalue_e collects
        ' their _E counterparts. Both start at zero, so empty slip tables leave zero on schedule
        ' 8.
        Dim currentvalue As Double
        Dim currentvalue_e As Double
        currentvalue_e = 0.0#
        currentvalue = 0.0#


        T3T5s.MoveFirst(False)
        ' The counter is Int16, so each loop can count at most 32,767 records. A RecordCount above
        ' that overflows when it is converted for the loop limit.
        Dim i As Int16
        ' Each loop starts from the first record and reads exactly RecordCount rows, adding the
        ' current row's values before advancing.
        For i = 1 To T3T5s.RecordCount
            ' Each field is converted with CDbl before adding. For example, T5 rows of 100.50 and
            ' 200 plus one T3 row of 50 give a currentvalue of 350.5.
            currentvalue_e += CDbl(T3T5s._Actual_E)
            currentvalue += CDbl(T3T5s._Actual)
            T3T5s.MoveNext(True)
        Next
        T3T3s.MoveFirst(False)
        For i = 1 To T3T3s.RecordCount
            currentvalue_e += CDbl(T3T3s._Actual_E)
            currentvalue += CDbl(T3T3s._Actual)
            T3T3s.MoveNext(True)
        Next
        T3T5013s.MoveFirst(False)
        For i = 1 To T3T5013s.RecordCount
            ' This schedule contributes its dividend fields rather than the _Actual fields used by
            ' the other two.
            currentvalue_e += CDbl(T3T5013s._Dividends_E)
            currentvalue += CDbl(T3T5013s._Dividends)
            T3T5013s.MoveNext(True)
        Next
        T3S8._Line1FromSlips = CType(currentvalue, Decimal)
        T3S8._Line2FromSlips = CType(currentvalue_e, Decimal)
        ' Runs schedule 8's own calculations so that the fields derived from the two new slip
        ' totals are refreshed.
        T3S8.EnteringDoCalculationsOnThisDataEntryForm("")
        T3S9._Line923c1 = 0
        T3S9._Line949c1 = 0
        'The only time the trusts fail to get pulled is 
        'when you are creating a new trust setup and cti1 is not yet
        'assigned a companynumber 
        'so it has no data and can not be opened (it throws an error if trying to open a file without specifying a companynumber )

        DT.DataAccessInterface.CloseAllConnections(False)

        ' Logs the allocation's elapsed time to the programmer's debug output, using the timer
        ' that was restarted on entry.
        Common.ProgrammersModeVariables.myDebugLine("TrustCalcs", "Done allocating ( " + TimerDiag.ElapsedTimeAsString() + ")")

    End Sub


End Class
