' Moves keyboard focus to a named field on one of the T3 schedule forms, and gives access to the
' return schedule and its trust-type flags. T3JumpTo turns a form code into its schedule type,
' gets the instance linked to that code through GetAssociatedDeClass, asks it for the field's
' control through GControl and focuses that control. getT3ReturnClass returns the linked return
' schedule, or builds and loads a new one for the current company number. GetTrustType sorts the
' return's sixteen trust flags into testamentary, inter vivos or unknown, and HasTrustTypeChanged
' compares the same sixteen flags with their original values.
Partial Public Class Crud


#Region "T3 Efile: Jump Methods"
    ''' <summary>
    ''' Each case follows the same three steps: get the object linked to FormName, cast it to the
    ''' schedule type for that code, then focus the control that GControl returns for FieldName. If
    ''' the linked object is Nothing, the GControl call fails with a null reference. If it is some
    ''' other type, CType throws an invalid cast exception. A new form code needs a new Case with
    ''' its matching schedule type.
    ''' </summary>
    Public Sub T3JumpTo(ByVal FormName As String, ByVal FieldName As String)
        ' Set in every matched branch. If GControl returns Nothing, the Focus call on this
        ' variable throws, and an unknown field name is not caught anywhere in this method.
        Dim c As Control
        ' Select Case compares whole strings, so "T3S1A" reaches only its own branch and never the
        ' "T3S1" branch, even though one code starts with the other.
        Select Case FormName
            ' COMPANY is the only code here that does not start with T3, and it uses the Company
            ' type rather than a schedule type.
            Case "COMPANY"
                Dim companyDeclass As New Company(True, False)
                ' The variable ends up holding the instance from GetAssociatedDeClass, so focus
                ' lands on the form that is already linked to this code.
                companyDeclass = CType(GetAssociatedDeClass(FormName), Company)
                c = CType(companyDeclass.GControl(FieldName), Control)
                c.Focus()
            ' T3SUM maps to the T3Summary type and T3RET maps to T3RETSchedule, the same type that
            ' getT3ReturnClass returns.
            Case "T3SUM"
                Dim T3SummaryDeclass As New T3Summary(True, False)
                T3SummaryDeclass = CType(GetAssociatedDeClass(FormName), T3Summary)
                c = CType(T3SummaryDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3RET"
                Dim T3ReturnDeclass As New T3RETSchedule(True, False)
                T3ReturnDeclass = CType(GetAssociatedDeClass(FormName), T3RETSchedule)
                c = CType(T3ReturnDeclass.GControl(FieldName), Control)
                c.Focus()
            ' Codes T3S1 through T3S12A map one-to-one onto schedule types with matching names.
            ' The case of the type names varies, for example T3S1Schedule against T3S2SCHEDULE.
            Case "T3S1"
                Dim S1Declass As New T3S1Schedule(True, False)
                S1Declass = CType(GetAssociatedDeClass(FormName), T3S1Schedule)
                c = CType(S1Declass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S1A"
                Dim S1AScheduleDeclass As New T3S1ASCHEDULE(True, False)
                S1AScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S1ASCHEDULE)
                c = CType(S1AScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S2"
                Dim S2ScheduleDeclass As New T3S2SCHEDULE(True, False)
                S2ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S2SCHEDULE)
                c = CType(S2ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S3"
                Dim S3ScheduleDeclass As New T3S3SCHEDULE(True, False)
                S3ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S3SCHEDULE)
                c = CType(S3ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S4"
                Dim S4ScheduleDeclass As New T3S4SCHEDULE(True, False)
                S4ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S4SCHEDULE)
                c = CType(S4ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S5"
                Dim S5ScheduleDeclass As New T3S5SCHEDULE(True, False)
                S5ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S5SCHEDULE)
                c = CType(S5ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S6"
                Dim S6ScheduleDeclass As New T3S6SCHEDULE(True, False)
                S6ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S6SCHEDULE)
                c = CType(S6ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S7"
                Dim S7ScheduleDeclass As New T3S7SCHEDULE(True, False)
                S7ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S7SCHEDULE)
                c = CType(S7ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S8"
                Dim S8ScheduleDeclass As New T3S8SCHEDULE(True, False)
                S8ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S8SCHEDULE)
                c = CType(S8ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S9"
                Dim S9ScheduleDeclass As New T3S9SCHEDULE(True, False)
                S9ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S9SCHEDULE)
                c = CType(S9ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S10"
                Dim S10ScheduleDeclass As New T3S10SCHEDULE(True, False)
                S10ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S10SCHEDULE)
                c = CType(S10ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S11"
                Dim S11ScheduleDeclass As New T3S11SCHEDULE(True, False)
                S11ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S11SCHEDULE)
                c = CType(S11ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3S12"
                Dim S12ScheduleDeclass As New T3S12Schedule(True, False)
                S12ScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S12Schedule)
                c = CType(S12ScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            ' T3S12A is a separate schedule type from T3S12, reached only through this exact code.
            Case "T3S12A"
                Dim S12AScheduleDeclass As New T3S12ASCHEDULE(True, False)
                S12AScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3S12ASCHEDULE)
                c = CType(S12AScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            ' These two-letter codes, from T3BC to T3NU, each pick their own schedule type by the
            ' same pattern.
            Case "T3BC"
                Dim BCScheduleDeclass As New T3BCSCHEDULE(True, False)
                BCScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3BCSCHEDULE)
                c = CType(BCScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3ON"
                Dim ONScheduleDeclass As New T3ONSchedule(True, False)
                ONScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3ONSchedule)
                c = CType(ONScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3SK"
                Dim SKScheduleDeclass As New T3SKSCHEDULE(True, False)
                SKScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3SKSCHEDULE)
                c = CType(SKScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3YT"
                Dim YTScheduleDeclass As New T3YTSCHEDULE(True, False)
                YTScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3YTSCHEDULE)
                c = CType(YTScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3NS"
                Dim NSScheduleDeclass As New T3NSSCHEDULE(True, False)
                NSScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3NSSCHEDULE)
                c = CType(NSScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3NT"
                Dim NTScheduleDeclass As New T3NTSCHEDULE(True, False)
                NTScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3NTSCHEDULE)
                c = CType(NTScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3NB"
                Dim NBScheduleDeclass As New T3NBSCHEDULE(True, False)
                NBScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3NBSCHEDULE)
                c = CType(NBScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3NL"
                Dim NLScheduleDeclass As New T3NLSCHEDULE(True, False)
                NLScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3NLSCHEDULE)
                c = CType(NLScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3PE"
                Dim PEScheduleDeclass As New T3PESCHEDULE(True, False)
                PEScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3PESCHEDULE)
                c = CType(PEScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3MB"
                Dim MBScheduleDeclass As New T3MBSCHEDULE(True, False)
                MBScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3MBSCHEDULE)
                c = CType(MBScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3AB"
                Dim ABScheduleDeclass As New T3ABSCHEDULE(True, False)
                ABScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3ABSCHEDULE)
                c = CType(ABScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3NU"
                Dim NUScheduleDeclass As New T3NUSCHEDULE(True, False)
                NUScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3NUSCHEDULE)
                c = CType(NUScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3MJ"
                Dim MJScheduleDeclass As New T3MJSCHEDULE(True, False)
                MJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3MJSCHEDULE)
                c = CType(MJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            ' Codes ending in MJ map to separate types of their own. For example, "T3BCMJ" focuses
            ' a field on T3BCMJSCHEDULE, not on T3BCSCHEDULE.
            Case "T3BCMJ"
                Dim BCMJScheduleDeclass As New T3BCMJSCHEDULE(True, False)
                BCMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3BCMJSCHEDULE)
                c = CType(BCMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3ONMJ"
                Dim ONMJScheduleDeclass As New T3ONMJSCHEDULE(True, False)
                ONMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3ONMJSCHEDULE)
                c = CType(ONMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3SKMJ"
                Dim SKMJScheduleDeclass As New T3SKMJSCHEDULE(True, False)
                SKMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3SKMJSCHEDULE)
                c = CType(SKMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3YTMJ"
                Dim YTMJScheduleDeclass As New T3YTMJSCHEDULE(True, False)
                YTMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3YTMJSCHEDULE)
                c = CType(YTMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3NSMJ"
                Dim NSMJScheduleDeclass As New T3NSMJSCHEDULE(True, False)
                NSMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3NSMJSCHEDULE)
                c = CType(NSMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3NTMJ"
                Dim NTMJScheduleDeclass As New T3NTMJSCHEDULE(True, False)
                NTMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3NTMJSCHEDULE)
                c = CType(NTMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3NBMJ"
                Dim NBMJScheduleDeclass As New T3NBMJSCHEDULE(True, False)
                NBMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3NBMJSCHEDULE)
                c = CType(NBMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3NLMJ"
                Dim NLMJScheduleDeclass As New T3NLMJSCHEDULE(True, False)
                NLMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3NLMJSCHEDULE)
                c = CType(NLMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3PEMJ"
                Dim PEMJScheduleDeclass As New T3PEMJSCHEDULE(True, False)
                PEMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3PEMJSCHEDULE)
                c = CType(PEMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3MBMJ"
                Dim MBMJScheduleDeclass As New T3MBMJSCHEDULE(True, False)
                MBMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3MBMJSCHEDULE)
                c = CType(MBMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3ABMJ"
                Dim ABMJScheduleDeclass As New T3ABMJSCHEDULE(True, False)
                ABMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3ABMJSCHEDULE)
                c = CType(ABMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            Case "T3NUMJ"
                Dim NUMJScheduleDeclass As New T3NUMJSCHEDULE(True, False)
                NUMJScheduleDeclass = CType(GetAssociatedDeClass(FormName), T3NUMJSCHEDULE)
                c = CType(NUMJScheduleDeclass.GControl(FieldName), Control)
                c.Focus()
            ' An unmatched code moves no focus. It only shows a message naming the code, so a typo
            ' in a caller appears to the user at run time.
            Case Else
                MsgBox("Missing Jump: " & FormName)
        End Select
    End Sub
#End Region


#Region "Return Data Access Methods: Return"
    ''' <summary>
    ''' Returns the return schedule linked to "T3RET" if one exists. Otherwise it returns a new
    ''' instance loaded for this object's company number.
    ''' </summary>
    Public Function getT3ReturnClass() As T3RETSchedule
        Dim retSchedClass As T3RETSchedule = CType(GetAssociatedDeClass("T3RET"), T3RETSchedule)
        ' The Nothing test covers only the case where no object is linked. An object of another
        ' type makes the CType above throw before this test runs.
        If retSchedClass Is Nothing Then
            retSchedClass = New T3RETSchedule(True, False)
            ' CObj(Me) makes the read of companynumber late-bound, so the member is found only at
            ' run time. A rename would fail then rather than at compile time.
            With CObj(Me)
                ' The company number is set on the new instance before the refresh and the move to
                ' the first record, in this order.
                retSchedClass.CompanyNumber = .companynumber
                retSchedClass.RefreshMasterDataSet(False)
                retSchedClass.MoveFirst(False)
                Return retSchedClass
            End With
        Else
            ' The linked instance is returned as it stands, with no refresh or move, so it keeps
            ' whatever record and state it already had.
            Return retSchedClass
        End If
    End Function
    ''' <summary>
    ''' The testamentary flags are tested first, so they win. If _TOther and _IVUnit are both set,
    ''' the result is Testamentary. Or is not short-circuiting, so every operand in each test is
    ''' evaluated.
    ''' </summary>
    Public Function GetTrustType(ByVal T3Ret As T3RETSchedule) As TrustType
        With T3Ret
            If ._TSpousal Or ._TOther Then
                Return TrustType.Testamentary

            ' Any one of these fourteen inter vivos flags is enough for InterVivos. The same list
            ' is checked in HasTrustTypeChanged, so adding a flag means updating both methods.
            ElseIf ._IVSpousal Or ._IVUnit Or ._IVMutualFund Or ._IVCommunalOrganization Or ._IVNonProfit _
                Or ._IVNonRegistered Or ._IVEmployeeTrust Or ._IVEmployeeBenefitPlan _
                Or ._IVJointTrust Or ._IVSift Or ._IVFullOrPartRegistered Or ._IVAlterEgo Or ._IVPersonalTrust _
                Or ._IVOtherType Then

                Return TrustType.InterVivos

            Else
                ' Reached only when all sixteen flags are unset, for example on a return where no
                ' trust type has been chosen yet.
                Return TrustType.unknown

            End If
        End With

    End Function
    ''' <summary>
    ''' Compares each trust flag with its value in OrigValues and returns True at the first
    ''' difference, without checking the rest. The string passed to GetOrigValue must match the key
    ''' under which that flag's original is stored, so renaming a field also means changing its
    ''' string here.
    ''' </summary>
    Public Function HasTrustTypeChanged(ByVal T3Ret As T3RETSchedule) As Boolean
        With T3Ret
            ' For example, if _TSpousal was originally False and is now True, the method returns
            ' True here and checks no other flag.
            If ._TSpousal <> GetOrigValue("_TSpousal", .OrigValues) Then
                Return True
            End If
            If ._TOther <> GetOrigValue("_TOther", .OrigValues) Then
                Return True
            End If

            ' The inter vivos flags are compared one by one in the same order as in GetTrustType.
            ' The order does not change the result, only how early a difference is found.
            If ._IVSpousal <> GetOrigValue("_IVSpousal", .OrigValues) Then
                Return True
            End If
            If ._IVUnit <> GetOrigValue("_IVUnit", .OrigValues) Then
                Return True
            End If
            If ._IVMutualFund <> GetOrigValue("_IVMutualFund", .OrigValues) Then
                Return True
            End If
            If ._IVCommunalOrganization <> GetOrigValue("_IVCommunalOrganization", .OrigValues) Then
                Return True
            End If
            If ._IVNonProfit <> GetOrigValue("_IVNonProfit", .OrigValues) Then
                Return True
            End If
            If ._IVNonRegistered <> GetOrigValue("_IVNonRegistered", .OrigValues) Then
                Return True
            End If
            If ._IVEmployeeTrust <> GetOrigValue("_IVEmployeeTrust", .OrigValues) Then
                Return True
            End If
            If ._IVEmployeeBenefitPlan <> GetOrigValue("_IVEmployeeBenefitPlan", .OrigValues) Then
                Return True
            End If
            If ._IVJointTrust <> GetOrigValue("_IVJointTrust", .OrigValues) Then
                Return True
            End If
            If ._IVSift <> GetOrigValue("_IVSift", .OrigValues) Then
                Return True
            End If
            If ._IVFullOrPartRegistered <> GetOrigValue("_IVFullOrPartRegistered", .OrigValues) Then
                Return True
            End If
            If ._IVAlterEgo <> GetOrigValue("_IVAlterEgo", .OrigValues) Then
                Return True
            End If
            If ._IVPersonalTrust <> GetOrigValue("_IVPersonalTrust", .OrigValues) Then
                Return True
            End If
            If ._IVOtherType <> GetOrigValue("_IVOtherType", .OrigValues) Then
                Return True
            End If
        End With

        ' Reached only when all sixteen flags equal their originals. Moving a tick from _IVUnit to
        ' _IVSift still returns True here, even though GetTrustType gives InterVivos both before
        ' and after.
        Return False
    End Function
#End Region


End Class
