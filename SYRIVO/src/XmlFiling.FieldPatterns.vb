' Looks up the name of the validation pattern type for one field of one filing form, and returns
' it through a single shared function. Slip and summary forms are handed to a form-specific code
' class; the TRANSMITTER and COMPANY records are resolved inline, with TRANSMITTER switching on
' whether the form is federal. Whatever name is found is uppercased, and a lookup that finds
' nothing comes back as "N/A". The ByRef messageIndicator is reset on every call, so callers must
' read it after this call and not before.
Imports System.IO

Partial Public Class XmlFiling

    ''' <summary>
    ''' The form must not be Nothing, because its ToUpper is called before any match. The caller
    ''' receives two results: the returned pattern name, and messageIndicator, which is "2" only for
    ''' the COMPANY NAME1 field and "1" otherwise.
    ''' </summary>
    Private Shared Function GetPattern(ByVal form As String, ByVal field As String, _
                                       ByVal isFederalForm As Boolean, ByRef messageIndicator As String) As String

        ' Starting empty lets any form or field that matches no case fall through to the "N/A"
        ' result at the end.
        Dim pattern As String = ""

        ' Set before the lookup so that a value left over from an earlier call never reaches the
        ' caller.
        messageIndicator = "1"

        'Special circumstance
        Select Case form.ToUpper
            'Added to get pattern:
            Case "T4", "T4SUM"
                ' Each detail form and its SUM form share one code class, and the form name is
                ' passed through unchanged so the class can tell them apart. The form name is
                ' matched case-insensitively here but forwarded in its original case.
                Dim code As New T4_Code
                pattern = code.GetPattern(field, form)
            Case "T5", "T5SUM"
                Dim code As New T5_Code
                pattern = code.GetPattern(field, form)
            Case "R1", "R1SUM"
                Dim code As New R1_Code
                pattern = code.GetPattern(field, form)
            Case "R3", "R3SUM"
                Dim code As New R3_Code
                pattern = code.GetPattern(field, form)
            Case "T4A", "T4ASUM"
                Dim code As New T4A_Code
                pattern = code.GetPattern(field, form)
            Case "NR4", "NR4SUM"
                Dim code As New NR4_Code
                pattern = code.GetPattern(field, form)
            Case "T1204", "T1204SUM"
                Dim code As New T1204_Code
                pattern = code.GetPattern(field, form)
            Case "T4ANR", "T4ANRSUM"
                Dim code As New T4ANR_Code
                pattern = code.GetPattern(field, form)
            Case "T5018", "T5018SUM"
                Dim code As New T5018_Code
                pattern = code.GetPattern(field, form)
            Case "R2", "R2SUM"
                Dim code As New R2_Code
                pattern = code.GetPattern(field, form)
            Case "R25", "R25SUM"
                Dim code As New R25_Code
                pattern = code.GetPattern(field, form)
            Case "R8", "R8SUM"
                Dim code As New R8_Code
                pattern = code.GetPattern(field, form)
            Case "T4RSP", "T4RSPSUM"
                Dim code As New T4RSP_Code
                pattern = code.GetPattern(field, form)
            Case "T4RIF", "T4RIFSUM"
                Dim code As New T4RIF_Code
                pattern = code.GetPattern(field, form)
            Case "T5007", "T5007SUM"
                Dim code As New T5007_Code
                pattern = code.GetPattern(field, form)
            ' T3 and R16 also send their RET form to the same class as the detail and summary
            ' forms.
            Case "T3", "T3SUM", "T3RET"
                Dim code As New T3_Code
                pattern = code.GetPattern(field, form)
            Case "R16", "R16SUM", "R16RET"
                Dim code As New R16_Code
                pattern = code.GetPattern(field, form)
            Case "R15", "R15SUM"
                Dim code As New R15_Code
                pattern = code.GetPattern(field, form)
            Case "R18", "R18SUM"
                Dim code As New R18_Code
                pattern = code.GetPattern(field, form)
            'REFERENCE 2011 DOCUMENT CONTENTS
            Case "T5008", "T5008SUM"
                Dim code As New T5008_Code
                pattern = code.GetPattern(field, form)
            Case "RRSP", "RRSPSUM"
                Dim code As New RRSP_Code
                pattern = code.GetPattern(field, form)

            Case "TFSA", "TFSASUM"
                Dim code As New TFSA_Code
                pattern = code.GetPattern(field, form)

            ' The two branches do not cover the same fields. Only the federal branch knows
            ' MAGDATATYPE and MAGXMITTERNO. Only the other branch knows the MAGACCT* fields. The
            ' federal branch also uses names without the "_0" suffix for several technical-contact
            ' fields. For example, MAGTECHPHONE gives "PHONETYPE" when federal and "PHONETYPE_0"
            ' otherwise.
            Case "TRANSMITTER"
                If isFederalForm Then
                    Select Case UCase(field)
                        Case "MAGDATATYPE"
                            pattern = "otherDataType"
                        Case "MAGXMITTERNO"
                            pattern = "transNBrType"
                        Case "MAGXMITTERTYPE"
                            pattern = "indicator1-4Type"
                        Case "MAGTECHLANGUAGE"
                            pattern = "languageType"
                        Case "MAGNAME1"
                            ' Case differences in these literals, such as "Char30Type" against
                            ' "char30Type_0", do not matter, because every result is uppercased
                            ' before it is returned.
                            pattern = "Char30Type"               'file was wrong before
                        Case "MAGNAME2"
                            pattern = "Char30Type_0"
                        Case "MAGADDRESS1"
                            pattern = "char30Type_0"
                        Case "MAGADDRESS2"
                            pattern = "char30Type_0"
                        Case "MAGCITY"
                            pattern = "char28Type_0"
                        Case "MAGPROV"           'major problem 
                            pattern = "provinceStateType_0"
                        Case "MAGCOUNTRY"
                            pattern = "countryType_0"
                        Case "MAGPOSTAL"
                            pattern = "pcType_0"
                        Case "MAGEMAIL"
                            pattern = "emailType"
                        Case "MAGTECHCONTACT"
                            pattern = "char22Type"
                        Case "MAGTECHPHONEAREACODE"
                            pattern = "numeric3Type"
                        Case "MAGTECHPHONE"
                            pattern = "phoneType"
                        Case "MAGTECHEXT"
                            pattern = "int5Type_0"
                    End Select
                Else
                    ' Any field not listed in this branch, including MAGDATATYPE, ends with an
                    ' empty pattern and therefore returns "N/A".
                    Select Case UCase(field)
                        Case "MAGXMITTERTYPE"
                            pattern = "indicator1-4Type"
                        Case "MAGNAME1"
                            pattern = "Char30Type"               'file was wrong before
                        Case "MAGNAME2"
                            pattern = "Char30Type_0"
                        Case "MAGADDRESS1"
                            pattern = "char30Type_0"
                        Case "MAGADDRESS2"
                            pattern = "char30Type_0"
                        Case "MAGCITY"
                            pattern = "char28Type_0"
                        Case "MAGPROV"           'major problem 
                            pattern = "provinceStateType_0"
                        Case "MAGCOUNTRY"
                            pattern = "countryType_0"
                        Case "MAGPOSTAL"
                            pattern = "pcType_0"
                        Case "MAGTECHCONTACT"
                            pattern = "char22Type_0"
                        Case "MAGTECHPHONE"
                            pattern = "phoneType_0"
                        Case "MAGTECHEXT"
                            pattern = "int5Type_0"
                        Case "MAGTECHLANGUAGE"
                            pattern = "languageType_0"
                        Case "MAGACCTCONTACT"
                            pattern = "char22Type_0"
                        Case "MAGACCTPHONE"
                            pattern = "phoneType_0"
                        Case "MAGACCTEXT"
                            pattern = "int5Type_0"
                        Case "MAGACCTLANGUAGE"
                            pattern = "languageType_0"
                        Case "MAGEMAIL"
                            pattern = "emailType"
                    End Select
                End If

            ' The COMPANY record is resolved the same way for federal and non-federal forms. The
            ' one exception is the account-number fields, which reach no assignment here and
            ' return "N/A".
            Case "COMPANY"

                Select Case UCase(field)

                    ' NAME1 is the only field anywhere in this function that changes
                    ' messageIndicator. It still gets the "CHAR30TYPE" pattern.
                    Case "NAME1"
                        messageIndicator = "2"
                        pattern = "char30Type"
                    Case "NAME2"
                        pattern = "char30Type_0"
                    Case "CAREOF"
                        pattern = "char30Type_0"
                    Case "ADDRESS1"
                        pattern = "char30Type"
                    Case "ADDRESS2"
                        pattern = "char30Type_0"
                    Case "CITY"
                        pattern = "char28Type_0"
                    Case "PROV"
                        pattern = "provinceStateType_0"
                    Case "POSTAL"
                        ' For a company, POSTAL and ADDRESS1 use the names without the "_0"
                        ' suffix, while the other address parts here use the "_0" variants.
                        pattern = "pcType"
                    Case "COUNTRY"
                        pattern = "countryType_0"
                    Case "ACCOUNTNO"
                        If isFederalForm Then

                        End If
                    Case "ACCOUNTNORZ"
                        If isFederalForm Then
                        End If
                    Case "ACCOUNTNONR"
                        If isFederalForm Then
                        End If
                End Select

        End Select

        ' Uppercasing is applied to results from the form code classes as well as to the inline
        ' names. As a result, callers always compare against uppercase names such as "CHAR30TYPE".
        pattern = UCase(pattern)

        ' An empty result means nothing matched, either because the form is unknown or because the
        ' field is unknown for that form. For example, form "XYZ" or field "FOO" on TRANSMITTER
        ' both return "N/A".
        If pattern = "" Then
            pattern = "N/A"
        End If

        ' The value returned is never empty: it is either an uppercase pattern name or "N/A".
        Return pattern

    End Function

End Class
