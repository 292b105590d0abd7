' Collects the form codes associated with a given form by appending them to a list the caller
' passes in. A single Select Case on the upper-cased form name decides which codes to add. Some
' branches call AddProvincialForms_Children first, so any provincial entries come before the fixed
' codes. Names with no matching case, and those that exit early, leave the list unchanged. The
' list is never cleared here, so entries from repeated calls accumulate and duplicates are not
' removed.
Option Strict Off
Imports System.Data.SqlClient
Imports O2S.Components.PDFRender4NET
Imports Common.Functions

Partial Public Class Crud

#Region "AdditionalHelpers"
    ''' <summary>
    ''' The list is filled in place and matching is case-insensitive, so "t3s4" adds "T3S3". The
    ''' call to ToUpper needs formName to be non-null.
    ''' </summary>
    Public Sub SetupAssociatedForms(ByVal associatedForms_ As ArrayList, ByVal formName As String)
        Select Case formname.ToUpper
            Case "T3S1"
                associatedforms_.Add("T3S1A")
                associatedforms_.Add("T3RET")
                associatedforms_.Add("T3S5")
                associatedforms_.Add("T3S12")
            Case "T3S1A"
                associatedforms_.Add("T3S1")
            Case "T3S2"  ' Net equity
                associatedforms_.Add("T3S1")
                associatedforms_.Add("T3S3")
                associatedforms_.Add("T3S5")
                associatedforms_.Add("T3S12")

            Case "T3S3"
                associatedforms_.Add("T3S4")
                associatedforms_.Add("T3S5")
                associatedforms_.Add("T3S9")
            Case "T3S4"
                associatedforms_.Add("T3S3")

            Case "T3S5"
                associatedforms_.Add("T3RET")
            ' These Exit Sub branches behave the same as an unmatched name: nothing is added.
            Case "T3S6"
                Exit Sub
            Case "T3S7"
                Exit Sub
            ' The provincial children are appended before T3RET, T3S4 and T3S11, so list order
            ' follows this call order.
            Case "T3S8"
                AddProvincialForms_Children(associatedForms_)
                associatedforms_.Add("T3RET")
                associatedforms_.Add("T3S4")
                associatedforms_.Add("T3S11")
            Case "T3S9"
                associatedforms_.Add("T3S5")
                associatedforms_.Add("T3S8")
                associatedforms_.Add("T3S10")
                associatedforms_.Add("T3S12")
            Case "T3S10"
                associatedforms_.Add("T3RET") ' * Added this in December 2010
            Case "T3S11"
                AddProvincialForms_Children(associatedforms_) 'This for the NE trust scenario
                associatedforms_.Add("T3RET")
                associatedforms_.Add("T3S12")

            Case "T3S12"
                AddProvincialForms_Children(associatedForms_) 'This for the NE trust scenario
                associatedforms_.Add("T3RET")
                associatedforms_.Add("T3S11")
            ' This lower-case-suffixed code is matched only because the input is upper-cased, and
            ' it adds nothing.
            Case "T3S12A"
                Exit Sub
            Case "T3BC"
                associatedforms_.Add("T3RET")
            Case "T3AB"
                associatedforms_.Add("T3RET")
            Case "T3SK"
                associatedforms_.Add("T3RET")
            Case "T3MB"
                associatedforms_.Add("T3RET")
            Case "T3ON"
                associatedforms_.Add("T3RET")
            Case "T3NB"
                associatedforms_.Add("T3RET")
            Case "T3NS"
                associatedforms_.Add("T3RET")
            Case "T3NL"
                associatedforms_.Add("T3RET")
            Case "T3PE"
                associatedforms_.Add("T3RET")
            Case "T3NT"
                associatedforms_.Add("T3RET")
            Case "T3YT"
                associatedforms_.Add("T3RET")
            Case "T3NU"
                associatedforms_.Add("T3RET")
            ' Provincial children are added only when Common.Globals.T3SchedulesON is true;
            ' otherwise only the six fixed codes below are appended.
            Case "T3RET"
                If Common.Globals.T3SchedulesON Then
                    AddProvincialForms_Children(associatedForms_)
                End If
                associatedforms_.Add("T3SUM")
                associatedforms_.Add("T3S3")
                associatedforms_.Add("T3S4")
                associatedforms_.Add("T3S10")
                associatedforms_.Add("T3S11")
                associatedforms_.Add("T3S12")
            Case "T3"
                associatedforms_.Add("T3SUM")
            Case "T3SUM"
                Exit Sub

            ' All three of these codes add only T3S8.
            Case "OURSPARESCH002"
                associatedforms_.Add("T3S8")
            Case "OURSPARESCH003"
                associatedforms_.Add("T3S8")
            Case "OURSPARESCH004"
                associatedforms_.Add("T3S8")

        End Select
    End Sub
#End Region

End Class
