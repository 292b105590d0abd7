Partial Public Class XmlFiling

    ''' <summary>
    ''' Tag is compared in lower case and section in upper case, so only those cases are normalized.
    ''' Returns True only for the exact tag/section pairs listed below; anything else is False.
    ''' </summary>
    Private Shared Function RedundantError(tag, section) As Boolean
        RedundantError = False

        ''''Redundant company information tags'''''''
        If LCase(tag) = "bn" And UCase(section) = "T4 SLIP" Then RedundantError = True
        If LCase(tag) = "filr_nbr" And UCase(section) = "T5 SLIP" Then RedundantError = True
        If LCase(tag) = "bn" And UCase(section) = "T5 SLIP" Then RedundantError = True
        If LCase(tag) = "nr_acct_nbr" And UCase(section) = "NR4 SLIP" Then RedundantError = True
        If LCase(tag) = "payr_bn" And UCase(section) = "T1204 SLIP" Then RedundantError = True
        If LCase(tag) = "bn" And UCase(section) = "T4A SLIP" Then RedundantError = True
        If LCase(tag) = "bn" And UCase(section) = "T4ANR SLIP" Then RedundantError = True
        If LCase(tag) = "bn" And UCase(section) = "T4RSP SLIP" Then RedundantError = True
        If LCase(tag) = "bn" And UCase(section) = "T4RIF SLIP" Then RedundantError = True
        If LCase(tag) = "bn" And UCase(section) = "T5007 SLIP" Then RedundantError = True
        If LCase(tag) = "tr_acct_nbr" And UCase(section) = "T3 SLIP" Then RedundantError = True
        If LCase(tag) = "bn" And UCase(section) = "T5008 SLIP" Then RedundantError = True
        If LCase(tag) = "bn" And UCase(section) = "RRSP SLIP" Then RedundantError = True
        If LCase(tag) = "bn" And UCase(section) = "TFSA SLIP" Then RedundantError = True

        If LCase(tag) = "tfsa_pln_id" And UCase(section) = "TFSA SLIP" Then RedundantError = True

    End Function

    Private Sub BuildTagList(ByVal tag As String, ByVal field As String, ByVal formName As String, ByVal helper As String)
        ' An entry with an empty field or form name is never recorded.
        If field = "" Or formName = "" Then
            Exit Sub
        End If

        '''''''''''''''''''''''''''''FOR INTERNAL USE'''''''''''''''''''''''''''''''''''''''''
        '''This displays all fields used to create the output in a data grid which shows ''''
        ''''up as the result of a validation. Forms without software specifications do not'''
        '''display. This should be commented out before distribution.'''''''''''''''''''''''
        ''''If BN# and Form & Year and Form names are not captures in PostXml at the First'''

        ''''DataReceived assignment. ALL TAGS SHOULD HAVE AN ASSOCIATED BN#, FORM, AND FILER located in p3fm.FIL_NAME

        If FieldsUsedInRun Is Nothing Then
            ' Created on first use, so the list starts empty for each instance.
            FieldsUsedInRun = New ArrayList
        End If
        Dim r As String = "|"

        'With multiple T3PTNRETs being filled on the screen at one time, there is a need do differentiate between them
        'because they all have the same form name.  In FillMultiFilers2, the value of the key is temporarily stored in
        'CurrentlyProcessing.  This value will be added here so that the duplicate tags are being created with unique
        'names.  It is erased when the next FillTag is initiated.

        If (formName = "COMPANY" Or formName = "T3RET" Or formName = "R16RET") And CurrentlyProcessing <> "" Then
            r = "|" & CurrentlyProcessing
        End If

        If formName = "R15SUM" And CurrentlyProcessing <> "" Then
            r = "|" & CurrentlyProcessing
        End If

        If formName = "TRUSTSETUP" And CurrentlyProcessing <> "" Then
            r = "|" & CurrentlyProcessing
        End If

        ' Entry format is tag|form|field|helper|key. For example, tag "bn", form "T4SUM", field
        ' "BN", empty helper and no key gives "bn|T4SUM|BN||"; with key "K1" it gives
        ' "bn|T4SUM|BN||K1".
        Dim s As String = tag & "|" & formName & "|" & field & "|" & helper & r

        Dim b As Boolean = False

        ' Only the first TagCount slots are filled; this scan keeps entries unique.
        For i As Integer = 0 To TagCount - 1
            If TagList(i) = s Then
                b = True
                Exit For
            End If
        Next

        If Not b Then
            TagCount += 1
            ' The array grows by exactly one slot per new entry, so its length always equals
            ' TagCount.
            ReDim Preserve TagList(TagCount - 1)
            TagList(TagCount - 1) = s
        End If

    End Sub

    Private Shared Function StandardizeForm(ByVal form As String) As String
        ' Replace is case-sensitive here, so only these exact spellings match.
        form = Replace(form, "company information", "")
        ' Summary names are mapped before the slip words are stripped. "T4 Summary" is not a
        ' substring of "T4A Summary", so the order among them does not matter.
        form = Replace(form, "T4 Summary", "T4SUM")
        form = Replace(form, "T4A Summary", "T4ASUM")
        form = Replace(form, "T5 Summary", "T5SUM")
        form = Replace(form, "T1204 Summary", "T1204SUM")
        form = Replace(form, "T4ANR Summary", "T4ANRSUM")
        form = Replace(form, "T5018 Summary", "T5018SUM")
        form = Replace(form, "NR4 Summary", "NR4SUM")
        form = Replace(form, "R8 Summary", "R8SUM")
        form = Replace(form, "R2 Summary", "R2SUM")
        form = Replace(form, "R1 Summary", "R1SUM")
        form = Replace(form, "R3 Summary", "R3SUM")
        form = Replace(form, "R25 Summary", "R25SUM")
        form = Replace(form, "T4RSP Summary", "T4RSPSUM")
        form = Replace(form, "T4RIF Summary", "T4RIFSUM")
        form = Replace(form, "T5007 Summary", "T5007SUM")
        form = Replace(form, "T3 Summary", "T3SUM")
        form = Replace(form, "R16 Summary", "R16SUM")
        form = Replace(form, "R15 Summary", "R15SUM")
        form = Replace(form, "R18 Summary", "R18SUM")
        form = Replace(form, "T5008 Summary", "T5008SUM")
        form = Replace(form, "RRSP Summary", "RRSP_CNTRB_SUMM")
        form = Replace(form, "TFSA Summary", "TFSASUM")
        ' "T4 SLIP" becomes "T4 ", keeping the trailing space. Only " Slip" also removes the space
        ' before it.
        form = Replace(form, "SLIP", "")
        form = Replace(form, "slip", "")
        form = Replace(form, "RECORD", "")
        form = Replace(form, "record", "")
        form = Replace(form, " Slip", "")

        Return form
    End Function

End Class
