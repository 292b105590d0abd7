' Runs a field-code check across the record types the program stores and reports whether all of
' them passed. It first checks the company record, the user settings and the slip and summary
' templates. It then walks the SlipTables list, and for each name whose table exists in the
' current database it creates that form's slip object, summary object and any schedule objects,
' and calls FieldCheck on each. No check returns early, so every applicable FieldCheck runs even
' after an earlier one has failed, each receiving GiveMessages unchanged. The single Boolean
' Result is the only state carried between the steps, and the elapsed time is logged once at the
' end.
Imports System.Xml.Schema
Imports Common
Imports Common.PrintableFields
Imports DT
Imports DT.DataAccessInterface
Imports DT.DataAccessInterface.DTMain
Imports Common.ProgrammersModeVariables

Imports SYRIVO.PrintingFunctions
Imports SYRIVO.CRAExchangeFileFunctions
Partial Public Class Company
    Inherits Company_Fields
    ''' <summary>
    ''' Checks All Slips, Schedules, Setting,Etc. for None-Matching Fields Codes
    ''' </summary>
    ''' <param name="GiveMessages"></param>
    ''' <returns>True if No Issues or False if issues.</returns>
    Public Shared Function CheckAllFieldsCode(ByVal GiveMessages As Boolean) As Boolean
        ' The timer only measures how long the whole pass takes; it is read once, after the loop,
        ' for the debug log line, and never affects the returned value.
        Dim MyTimer As New OurTimer
        MyTimer.StartTimer()
        ' Both timer calls are made before any check runs, so the time logged at the end covers
        ' every FieldCheck call in this method.
        MyTimer.RestartTimer()
        ' Result begins True and can only be switched to False: each check below assigns
        ' IIf(check, Result, False), so a passing check keeps the current value and a failing one
        ' forces False. For example, if the company check passes, user settings fails and
        ' everything after passes, Result goes True, then False, and stays False to the end, so
        ' False is returned.
        Dim Result As Boolean = True
        'first copy in code from registration form code windows field check button in form object.
        Dim oComp As New Company(True, False)
        ' IIf returns Object, and storing it in the Boolean Result relies on implicit conversion;
        ' IIf evaluates both of its value arguments, but here the only call made is the single
        ' FieldCheck in the condition.
        Result = IIf(oComp.FieldCheck(GiveMessages), Result, False) 'cant forget this one
        Dim oUserSettings As New UserSettings(True)
        Result = IIf(oUserSettings.FieldCheck(GiveMessages), Result, False) 'cant forget this one
        Dim oTemplateSlip As New TEMPLATESlip(True)
        Result = IIf(oTemplateSlip.FieldCheck(GiveMessages), Result, False) 'cant forget this one
        Dim oTemplateSummary As New TEMPLATESummary(True, False)
        Result = IIf(oTemplateSummary.FieldCheck(GiveMessages), Result, False) 'cant forget this one
        'Slip Tables

        For pi As Integer = 0 To SlipTables.Count - 1
            ' Each entry of SlipTables is a table name that also serves as the Select Case key
            ' below, so a listed name is checked only if it matches one of the Case labels
            ' exactly.
            Dim CurrentSlipTable As String = SlipTables(pi)
            ' A listed table that is missing from the current database is skipped entirely: none
            ' of its objects are created and Result is left unchanged, so an absent form never
            ' counts as a failure.
            If DoesTableExist(CurrentSlipTable, DTMain.CurrentDatabasePath) Then
                ' Each Case is its own scope, which is why the same local names such as oSlip and
                ' oSummary can be declared in every branch with a different type each time.
                Select Case CurrentSlipTable
                    Case "NR4"
                        ' Forms without schedules get exactly two checks, slip then summary, and
                        ' the same pair is repeated in most of the branches below.
                        Dim oSlip As New NR4Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New NR4Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules

                    Case "T3"
                        Dim oSlip As New T3Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T3Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        ' Within the T3 branch, the RET and trust setup schedules are checked
                        ' whatever T3SchedulesON says; only the long list of provincial and
                        ' numbered schedules further down depends on that flag.
                        Dim oT3RETSchedule As New T3RETSchedule(True, False)
                        Result = IIf(oT3RETSchedule.FieldCheck(GiveMessages), Result, False)
                        Dim oTrustSetupSchedule As New TRUSTSETUPSCHEDULE(True, False)
                        Result = IIf(oTrustSetupSchedule.FieldCheck(GiveMessages), Result, False)
                        ' When T3SchedulesON is False the whole block is skipped and none of these
                        ' schedules contribute to Result, so they can neither fail the check nor
                        ' be reached by GiveMessages.
                        If T3SchedulesON Then
                            ' Declaring the variable As Object makes each FieldCheck call below
                            ' late-bound: the member is looked up by name at run time, so one
                            ' variable can hold every schedule type in turn, and a type without a
                            ' usable FieldCheck would only fail when its line runs, not at compile
                            ' time.
                            Dim oT3Generic As Object 'To trick the computer to handle all these the same way.
                            oT3Generic = New T3BCSCHEDULE(True, False) 'Needed                       
                            ' Each new assignment replaces the previous schedule object in the
                            ' same variable, so only one is referenced at a time and the checks
                            ' run strictly in the order written.
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            'Common.T3Summary() is combined field check
                            oT3Generic = New T3ABSCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            'Common.T3Summary() is combined field check
                            oT3Generic = New T3SKSCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3MBSCHEDULE(True, False)
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3ONSchedule(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3PESCHEDULE(True, False)  'Needed                       
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3NSSCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            'Common.T3Summary() is combined field check
                            oT3Generic = New T3NBSCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3NLSCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3YTSCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3NUSCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3NTSCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S1Schedule(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S1ASCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S2SCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S3SCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S4SCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S5SCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S6SCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S7SCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S8SCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S9SCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S10SCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S11SCHEDULE(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            oT3Generic = New T3S12Schedule(True, False) 'Needed 
                            Result = IIf(oT3Generic.FieldCheck(GiveMessages), Result, False)
                            'T3 Trust Summary is Done in the T3Slip() function.
                        End If
                    Case "T4"
                        Dim oSlip As New T4Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T4Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules

                    Case "T4A"
                        Dim oSlip As New T4ASlip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T4ASummary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules

                    Case "T4ANR"
                        Dim oSlip As New T4ANRSlip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T4ANRSummary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "T4ARCA"
                        Dim oSlip As New T4ARCASlip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T4ARCASummary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "T4PS"
                        Dim oSlip As New T4PSSlip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T4PSSummary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "T4RIF"
                        Dim oSlip As New T4RIFSlip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T4RIFSummary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "T4RSP"
                        Dim oSlip As New T4RSPSlip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T4RSPSummary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules

                    Case "T5"
                        Dim oSlip As New T5Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T5Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules

                    Case "T1204"
                        Dim oSlip As New T1204Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T1204Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules 

                    Case "T2200"
                        Dim oSlip As New T2200Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T2200Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules

                    Case "T2202A"
                        Dim oSlip As New T2202ASlip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T2202ASummary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules

                    Case "T5007"
                        Dim oSlip As New T5007Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T5007Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules

                    Case "T5013"
                        ' T5013 checks twelve schedules after its slip and summary, from S1
                        ' through S141, and unlike the provincial and numbered T3 set they are not
                        ' gated by any flag.
                        Dim oSlip As New T5013Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T5013Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'T5013 Schedules                      
                        Dim oT5013S1 As New T5013S1Schedule(True, False)
                        ' Every schedule check here uses the same IIf pattern as the rest, so one
                        ' failing schedule makes the method return False while the later schedules
                        ' are still checked.
                        Result = IIf(oT5013S1.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S2 As New T5013S2Schedule(True, False)
                        Result = IIf(oT5013S2.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S6 As New T5013S6Schedule(True, False)
                        Result = IIf(oT5013S6.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S8 As New T5013S8Schedule(True, False)
                        Result = IIf(oT5013S8.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S10 As New T5013S10Schedule(True, False)
                        Result = IIf(oT5013S10.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S12 As New T5013S12Schedule(True, False)
                        Result = IIf(oT5013S12.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S19 As New T5013S19Schedule(True, False)
                        Result = IIf(oT5013S19.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S25 As New T5013S25Schedule(True, False)
                        Result = IIf(oT5013S25.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S52 As New T5013S52Schedule(True, False)
                        Result = IIf(oT5013S52.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S100 As New T5013S100Schedule(True, False)
                        Result = IIf(oT5013S100.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S125 As New T5013S125Schedule(True, False)
                        Result = IIf(oT5013S125.FieldCheck(GiveMessages), Result, False)
                        Dim oT5013S141 As New T5013S141Schedule(True, False)
                        Result = IIf(oT5013S141.FieldCheck(GiveMessages), Result, False)

                    Case "T5018"
                        Dim oSlip As New T5018Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T5018Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "R1"
                        ' Select Case stops at the first matching label, so the order of these
                        ' branches has no effect on which checks run for a given table name.
                        Dim oSlip As New R1Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New R1Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules

                    Case "R2"
                        Dim oSlip As New R2Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New R2Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules

                    Case "R3"
                        Dim oSlip As New R3Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New R3Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "R8"
                        Dim oSlip As New R8Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New R8Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "R15"
                        Dim oSlip As New R15Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New R15Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        ' R15 adds five schedule checks, SA through SE, after the usual slip and
                        ' summary pair, and all five run whenever the R15 table exists.
                        Dim oR15SASchedule As New R15SASchedule(True, False)
                        Result = IIf(oR15SASchedule.FieldCheck(GiveMessages), Result, False)
                        Dim oR15SBSchedule As New R15SBSchedule(True, False)
                        Result = IIf(oR15SBSchedule.FieldCheck(GiveMessages), Result, False)
                        Dim oR15SCSchedule As New R15SCSchedule(True, False)
                        Result = IIf(oR15SCSchedule.FieldCheck(GiveMessages), Result, False)
                        Dim oR15SDSchedule As New R15SDSchedule(True, False)
                        Result = IIf(oR15SDSchedule.FieldCheck(GiveMessages), Result, False)
                        Dim oR15SESchedule As New R15SESchedule(True, False)
                        Result = IIf(oR15SESchedule.FieldCheck(GiveMessages), Result, False)
                    Case "R16"
                        Dim oSlip As New R16Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New R16Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        ' R16 has a single schedule, checked after its summary under the same rule
                        ' as the others.
                        Dim oR16RETSchedule As New R16RETSCHEDULE(True, False)
                        Result = IIf(oR16RETSchedule.FieldCheck(GiveMessages), Result, False)
                    Case "R17"
                        Dim oSlip As New R17Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New R17Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "R25"
                        Dim oSlip As New R25Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New R25Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "TFSA"
                        Dim oSlip As New TFSASlip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New TFSASummary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "R18"
                        Dim oSlip As New R18Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New R18Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "T5008" '2010 Addition
                        Dim oSlip As New T5008Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New T5008Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "RRSP" '2010 Addition
                        Dim oSlip As New RRSPSlip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New RRSPSummary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case "R11" '2010 Addition
                        Dim oSlip As New R11Slip(True)
                        Result = IIf(oSlip.FieldCheck(GiveMessages), Result, False)
                        Dim oSummary As New R11Summary(True, False)
                        Result = IIf(oSummary.FieldCheck(GiveMessages), Result, False)
                        'no schedules
                    Case Else
                        ' A table name that exists in the database but has no Case label raises an
                        ' assertion in debug builds; Debug.Assert calls are dropped from release
                        ' builds, so there the name is skipped silently and Result is unaffected.
                        Debug.Assert(False, "Need to add slip table " & CurrentSlipTable & " to Company.CheckAllFieldsCode.")
                End Select
            End If
        Next

        ' The elapsed time is written through the debug line helper under the SPECIAL1 key only
        ' after all checks, so it includes everything done inside each FieldCheck call.
        Common.ProgrammersModeVariables.myDebugLine("SPECIAL1", "Check all fields code: " & MyTimer.ElapsedTimeAsString)
        ' True means every check that ran passed; forms whose tables are absent, and T3 provincial
        ' and numbered schedules when the flag is off, were never checked and so cannot lower the
        ' result.
        Return Result
    End Function 'CheckAllFieldsCode()


End Class 'Company
