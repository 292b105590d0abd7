' Checks one field value of a slip or header form against the pattern definition that GetPattern
' returns for that form and field, and returns whether it passes. The definition is tried in a
' fixed order: the N/A marker, then a length rule from GetMinMaxByName, then a named pattern from
' GetPatternByName, then a list of allowed values from GetPatternByList. The first rule that
' applies decides the result. The validateFurther flag records that a rule has already decided,
' and the shared WarningStar field marks the kind of warning. A failing check writes its text into
' the ByRef message, and any value that no rule claims is accepted at the end.
Imports System
Imports System.Data.OleDb
Imports DataTier.DAO
Imports System.Windows.Forms
imports SYRIVO.my.Excel8.Interop
Imports Microsoft.VisualBasic
Imports System.XML
Imports Common
Imports Globals = Common.Globals


Partial Public Class XmlFiling
#Region "Validation warnings"

''' <summary>
''' Returns True when dataToTest passes and False when a rule rejects it, with the reason in
''' message; message is never reset here, so a passing call leaves the caller's text as it was.
''' dataToTest is ByVal, so the reformatting below affects only the later checks in this call.
''' recType and secondRecipient only change the SIN/BN choice and the D pattern. InvalidSinsFound
''' and WarningStar are written as side effects.
''' </summary>
Private Function MasterValidator(ByVal form As String, ByVal field As String, ByVal dataToTest As String, ByRef message As String, ByVal source As String, ByVal isFederalForm As Boolean, Optional ByVal recType As String = "", Optional ByVal secondRecipient As String = "") As Boolean
    ' Reset to "!" on every call; only the SIN, long-text and 9/15-character cases below switch it
    ' to "+".
    WarningStar = "!"
    Dim stat As String
    ' Stays False unless a rule passes; the block at EarlyOut turns it True only when no rule ran
    ' at all.
    Dim isValid As Boolean = False
    Dim lenOfPattern As Integer
    Dim minLen As Integer
    Dim retyped As Boolean
    Dim validateFurther As Boolean
    Dim patternData As String
    Dim patternList As String
    Dim invalidCharacterMessage As String
    Dim isList As Boolean
    Dim pattern As String
    Dim moneyLength As Integer
    Dim currencySignUnspaced As Decimal
    Dim currencySignSpaced As Decimal
    Dim pctSignSpaced As Decimal
    Dim patterndef As String
    Dim sintype As Integer
    Dim name As String
    Dim bn As String
    Dim trust As String
    Dim oFormUC As String

    ' The form name is compared without regard to case. Other forms must appear in DataTables; one
    ' that is absent skips every check and is reported as valid.
    If form.ToUpper = "TRANSMITTER" Or form.ToUpper = "COMPANY" Then
        ' transmitter and company go straight to processing
    Else
        For Each oForm As String In DataTables
            If oForm.ToUpper = form.ToUpper Then
                GoTo StartProcessing
            End If
        Next
        GoTo EarlyOut
    End If
StartProcessing:
    ' get the pattern definition for this field. 
    ' PT4a.1 : Some fields change definition depending 
    ' on whether the form submitted is printable (validated  = 2) 
    ' or reference only (1).

    stat = "1"  ' default is no validation
    ' stat starts at "1" and is handed to GetPattern, so the truncation message chosen further
    ' down depends on the value stat holds after this call.
    patterndef = GetPattern(form, field, isFederalForm, stat)
    ' A definition ending in _NoWarnings (any case) is accepted at once when source is "TEST"; for
    ' other sources the suffix is only removed.
    If patterndef.ToUpper.EndsWith("_NOWARNINGS") Then
        If source = "TEST" Then
            isValid = True
            GoTo EarlyOut
        End If
    End If
    ' Only the two spellings shown are removed, although the EndsWith test above ignores case.
    patterndef = patterndef.Replace("_NoWarnings", "")
    patterndef = patterndef.Replace("_NOWARNINGS", "")
    ' N/A means the field has no rule: it is marked valid and validateFurther blocks every later
    ' step.
    If patterndef = "N/A" Then
        isValid = True
        validateFurther = True
    End If
    ' patterndef is of form PatterName/Pattern
    invalidCharacterMessage = ""
    patternList = ""
    pattern = ""
    ' validate its length if required
    If Not validateFurther Then
        ' GetMinMaxByName returns True for a length-only definition and fills minLen and
        ' lenOfPattern, which the next line uses.
        If GetMinMaxByName(patterndef, minLen, lenOfPattern) Then
            ' make sure the length is between 0 and max length allowed
            If Len(Trim(dataToTest)) <= lenOfPattern And Len(Trim(dataToTest)) >= minLen Then
                isValid = True
            Else
                ' Only a blank value with a nonzero minimum is reported as missing. Any other
                ' value outside the range gets the truncation text, including a non-blank one
                ' shorter than minLen.
                If minLen <> 0 And Trim(dataToTest) = "" Then
                    message = EF(" is missing.", " est absent.")
                Else
                    If stat = "1" Then
                        ' Str puts a leading space before a positive number, so 30 appears in the
                        ' text as " 30".
                        message = String.Format(EF(2177, " only the first {0} characters will be filed electronically.", " seuls les {0} premiers caractères seront déclarés par voie électronique."), Str(lenOfPattern))
                    Else
                        WarningStar = "+"
                        message = String.Format(EF(2178, " only the first {0} characters will be filed electronically.", " seuls les {0} premiers caractères seront déclarés par voie électronique."), Str(lenOfPattern))
                    End If
                End If
            End If
            ' A length rule always ends validation here, whether or not the value passed.
            validateFurther = True
        End If
    End If
    If Not validateFurther Then
        ' see if the pattern requires pattern information

        If GetPatternByName(patterndef, dataToTest, patternList, pattern, invalidCharacterMessage, isList) Then

            If pattern = "A" Then ' money
                ' Blank input is allowed through and is formatted as 0.00.
                If ValidateByRegEx("(\+|-)?[0-9,][0-9,]*(\.[0-9,]*)?", dataToTest) _
                Or Trim(dataToTest) = "" Then
                    moneyLength = 10
                    ' A value that Val reads as 0 becomes 0 and any other value is converted to
                    ' Decimal. Format then uses "#######0.00", so "1234.5" becomes "1234.50".
                    currencySignUnspaced = IIf(Val(Globals.IfNull(dataToTest, "")) = 0, 0, dataToTest)

                    dataToTest = Format(currencySignUnspaced, StrDup((moneyLength - 3), "#") & "0.00")
                    ' Negative amounts are rejected with validateFurther set, so the
                    ' regular-expression check below is skipped.
                    If Val(Globals.IfNull(dataToTest, "")) < 0 Then
                        validateFurther = True
                        message = EF(" value is less than 0.", " valeur est inférieure à 0.")
                    End If
                Else
                    validateFurther = True
                    message = EF(" must be a numeric value.", " montant numérique requis.")
                End If
            End If

            ' Same as A, but negatives are kept, so "-12" is formatted as "-12.00" and is not
            ' rejected here.
            If pattern = "A-" Then ' money with negative sign allowed
                If ValidateByRegEx("(\+|-)?[0-9,][0-9,]*(\.[0-9,]*)?", dataToTest) _
                Or Trim(dataToTest) = "" Then
                    currencySignSpaced = IIf(Val(Globals.IfNull(dataToTest, "")) = 0, 0, dataToTest)

                    dataToTest = Format(currencySignSpaced, StrDup(7, "#") & "0.00")
                Else
                    validateFurther = True
                    message = EF(" must be a numeric value.", " montant numérique requis.")
                End If
            End If

            ' Four decimals with the mask "########0.0000", so "12.5" becomes "12.5000"; negatives
            ' are rejected as for A.
            If pattern = "A4" Then ' money with 4 decimals
                If ValidateByRegEx("(\+|-)?[0-9,][0-9,]*(\.[0-9,]*)?", dataToTest) _
                Or Trim(dataToTest) = "" Then
                    pctSignSpaced = IIf(Val(Globals.IfNull(dataToTest, "")) = 0, 0, dataToTest)

                    dataToTest = Format(pctSignSpaced, StrDup(8, "#") & "0.0000")

                    If Val(Globals.IfNull(dataToTest, "")) < 0 Then
                        validateFurther = True
                        message = EF(" value is less than 0.", " valeur est inférieure à 0.")
                    End If
                Else
                    validateFurther = True
                    message = EF(" must be a numeric value.", " montant numérique requis.")
                End If
            End If

            ' "-1", TRUE or VRAI become "1" and FALSE or FAUX become "0"; any other text is left
            ' as is for the regular-expression check.
            If pattern = "B" Then 'boolean, converted to 1/0
                If dataToTest = "-1" Or UCase(dataToTest) = "TRUE" Or UCase(dataToTest) = "VRAI" Then
                    dataToTest = 1
                End If
                If UCase(dataToTest) = "FALSE" Or UCase(dataToTest) = "FAUX" Then
                    dataToTest = 0
                End If

            End If

            ' C definitions name one special check; each block below runs only while
            ' validateFurther is still False, so the first block that matches sepChkField decides.
            If pattern = "C" Then    ' separate checks required
                Dim sepChkField As String
                sepChkField = patterndef
                ' A trailing "_0" marks a variant that also accepts a blank value; it is stripped
                ' so the check name can be matched.
                If Right(patterndef, 2) = "_0" Then
                    sepChkField = Left(patterndef, Len(patterndef) - 2)
                    retyped = True
                End If
                If retyped And Trim(dataToTest) = "" Then
                    isValid = True
                    validateFurther = True
                End If
                ' first see if this is a SIN or BN validation
                'requirement based on form's definition or the record type chosen
                If Not validateFurther And UCase(sepChkField) = "SINTYPE" Then
                    sintype = 1
                    If form = "T3" Then
                        sintype = 3
                    End If

                    ' For R16, record types 3, 4 and 5 widen the check to SIN/BN/trust.
                    If form = "R16" Then
                        If Globals.IfNull(recType, "") = "4" Or _
                    Globals.IfNull(recType, "") = "5" Or _
                    Globals.IfNull(recType, "") = "3" Then
                            sintype = 3
                        End If
                    End If

                    ' For T5, text input always uses the wider check; otherwise record types 3, 4
                    ' and 5 do.
                    If form = "T5" Then
                        If source = "TEXT" Then
                            sintype = 3
                        Else
                            If recType <> "" Then
                                If Globals.IfNull(recType, "") = "3" Then
                                    sintype = 3
                                End If
                                If Globals.IfNull(recType, "") = "4" Or _
                     Globals.IfNull(recType, "") = "5" Then
                                    sintype = 3
                                End If
                            End If
                        End If
                    End If
                    ' For R3, record types 3, 4 and 5 skip the identifier check entirely and are
                    ' valid.
                    If form = "R3" Then
                        If source = "TEXT" Then
                            sintype = 3
                        Else
                            If Globals.IfNull(recType, "") = "4" Or _
                            Globals.IfNull(recType, "") = "5" Or _
                            Globals.IfNull(recType, "") = "3" Or _
                            (Globals.IfNull(recType, "") = "2" And False) Then
                                sintype = -1
                                isValid = True
                            End If

                        End If
                    End If
                    ' NR4 changes:
                    If form = "R25" Then
                        If source = "TEXT" Then
                            sintype = 3
                        Else
                            If Globals.IfNull(recType, "") = "4" Or _
                            Globals.IfNull(recType, "") = "5" Or _
                            Globals.IfNull(recType, "") = "3" Or _
                            (Globals.IfNull(recType, "") = "2" And secondRecipient = "E") Then
                                sintype = -1
                                isValid = True
                            End If

                        End If
                    End If
                    
                    ' All three validators get the same input; validateFurther is set so the later
                    ' C checks and the regular-expression check do not run.
                    name = dataToTest
                    bn = dataToTest
                    trust = dataToTest
                    validateFurther = True

                    If sintype = 1 Then
                        ' Each failed SIN check also adds one to the shared InvalidSinsFound
                        ' counter and marks the warning with "+".
                        If Not IsValidSIN(name) Then
                            message = EF(2181, " is invalid or missing.", " est non valide ou absent.")
                            WarningStar = "+"
                            InvalidSinsFound += 1
                        Else
                            isValid = True
                        End If
                    End If
                    If sintype = 2 Then
                        ' we do not accept bnTYPE = 0. Neither does the checksum validator.
                        If Not IsValidBN(bn, True) Then
                            message = EF(2182, " - invalid or missing BN.", " - numéro d'entreprise non valide / manquant.")
                        Else
                            isValid = True
                        End If
                    End If
                    If sintype = 3 Then
                        ' A blank value passes; a non-blank value fails only when none of the SIN,
                        ' BN and trust validators accepts it.
                        If Not IsValidSIN(name) And Not IsValidBN(bn, False) And _
                    Not IsValidTrust(trust) And _
                    Trim(dataToTest) <> "" _
                        Then
                            message = EF(2183, " is invalid or missing.", " est non valide ou absent.")
                            ' A failing value of length 9 or 15 gets the "+" marker; other lengths
                            ' keep "!".
                            If Len(dataToTest) = 9 Or Len(dataToTest) = 15 Then
                                WarningStar = "+"
                            End If

                        Else
                            isValid = True
                        End If
                    End If

                End If
                If Not validateFurther And UCase(sepChkField) = "BNTYPERZ" Then
                    ' An empty string skips this check and leaves validateFurther False, so it
                    ' goes on to the later steps.
                    If dataToTest <> "" Then
                        If Not IsValidBN_RZ(dataToTest, False) Then
                            validateFurther = True
                            If Trim(dataToTest) = "" Then
                                message = EF(2184, " - missing Business Number.", " - numéro d'entreprise manquant.")
                            Else
                                message = EF(2185, " - invalid RZ Business Number.", " - Numéro de compte RZ non valide.")
                            End If
                        Else
                            validateFurther = True
                            isValid = True ' there is no checksum for RZ accounts
                        End If
                    End If
                End If

                If Not validateFurther And UCase(sepChkField) = "BNTYPE" Then
                    ' This check calls Globals.IsValidBN rather than the class's own IsValidBN
                    ' used above.
                    If Not Globals.IsValidBN(dataToTest, False) Then
                        validateFurther = True
                        If Trim(dataToTest) = "" Then
                            message = EF(2186, " - missing Business Number.", " - numéro d'entreprise manquant.")
                        Else
                            message = EF(2187, " - invalid Business Number.", " - numéro d'entreprise non valide.")
                        End If
                    Else
                        validateFurther = True
                        isValid = True

                    End If
                End If

                If Not validateFurther And UCase(sepChkField) = "DATETYPE" Then
                    ' DateValue is not used: it fails on periods such as '2010', 
                    ' '2009.05' '27 December 2008' and so on..
                    If Not IsDate(dataToTest) Then
                        validateFurther = True
                        message = EF(2188, " - invalid date.", " - date non valide.")
                    Else
                        validateFurther = True
                        isValid = True
                    End If

                End If

                If Not validateFurther And UCase(sepChkField) = "DAYTYPE" Then
                    ' Val returns 0 for text that does not start with a number, so "abc" fails
                    ' here, while "12abc" reads as 12 and passes.
                    If Val(dataToTest) < 1 Or Val(dataToTest) > 31 Then
                        validateFurther = True
                        message = EF(2189, " - invalid. Use 1-31.", " - non valide. Choisir un nombre entre 1 et 31.")
                    Else
                        validateFurther = True
                        isValid = True
                    End If

                End If

                If Not validateFurther And UCase(sepChkField) = "MONTHTYPE" Then
                    If Val(dataToTest) < 1 Or Val(dataToTest) > 12 Then
                        validateFurther = True
                        message = EF(2190, " - invalid. Use 1-12.", " - non valide. Choisir un nombre entre 1 et 12.")
                    Else
                        validateFurther = True
                        isValid = True
                    End If

                End If

                If Not validateFurther And UCase(sepChkField) = "MONTHTYPEZ" Then
                    ' Same as MONTHTYPE but 0 is allowed, so "abc" (Val 0) passes.
                    If Val(dataToTest) < 0 Or Val(dataToTest) > 12 Then
                        validateFurther = True
                        message = EF(2191, " - invalid. Use 0-12.", " - non valide. Choisir un nombre entre 0 et 12.")
                    Else
                        validateFurther = True
                        isValid = True
                    End If

                End If

                If Not validateFurther And UCase(sepChkField) = "DAYJULIANTYPE" Then
                    ' The numeric range accepted is 0 through 366.
                    If Val(dataToTest) < 0 Or Val(dataToTest) > 366 Then
                        validateFurther = True
                        message = EF(2192, " - invalid. Use 1-366.", " - non valide. Choisir un nombre entre 1 et 366.")
                    Else
                        validateFurther = True
                        isValid = True
                    End If

                End If

                ' Any Val from 0 through 54 passes.
                If Not validateFurther And UCase(sepChkField) = "CPPWEEKS" Then
                    If Val(dataToTest) < 0 Or Val(dataToTest) > 54 Then
                        validateFurther = True
                        message = " - invalid number of pensionable weeks. Use 0-54."
                        message = EF(2193, " - invalid number of pensionable weeks. Use 0-54.", " - nombre non valide de semaines ouvrant droit à une pension. Choisir un nombre entre 0 et 54.")
                    Else
                        validateFurther = True
                        isValid = True
                    End If

                End If


                If Not validateFurther Then
                    If UCase(sepChkField) = "NAMETYPE" Then
                        ' Names are checked only for text input; every other source is accepted
                        ' below.
                        If source = "TEXT" Then
                            oFormUC = UCase(form)
                            If oFormUC = "T5" Then
                                ' For T5 only the length, compared with T4OtherCodeLow, and a
                                ' blank NAME1 are checked; ValidName is not called.
                                If Len(dataToTest) > T4OtherCodeLow Then
                                    validateFurther = True
                                    message = EF("Name should be no more than 30 characters long.", "Le nom ne peut compter plus de 30 charactères.")
                                Else
                                    If dataToTest = "" And field = "NAME1" Then
                                        isValid = False
                                        message = EF("Slips with blank names will not be processed.", "Les feuillets ne comportant aucun nom ne seront pas traités.")
                                        validateFurther = True
                                    Else
                                        isValid = True
                                        validateFurther = True
                                    End If
                                End If
                            Else
                                ' For the other forms a blank NAME or NAME1 is rejected first,
                                ' then ValidName decides and is given message so it can supply the
                                ' text.
                                If dataToTest = "" And (field = "NAME" Or field = "NAME1") Then
                                    isValid = False
                                    message = EF("Slips with blank names will not be processed.", "Les feuillets ne comportant aucun nom ne seront pas traités.")
                                    validateFurther = True
                                Else

                                    If Not ValidName(dataToTest, message, form) Then
                                        validateFurther = True
                                    Else
                                        isValid = True
                                        validateFurther = True
                                    End If
                                End If
                            End If
                        Else
                            ' Both Case branches give the same result, so TEST2 input always
                            ' passes here.
                            If source = "TEST2" Then
                                Select Case UCase(form)
                                    Case "R3"
                                        isValid = True
                                        validateFurther = True
                                    Case Else
                                        isValid = True
                                        validateFurther = True
                                End Select
                            Else
                                ' EPF check OFF for Names
                                isValid = True
                                validateFurther = True
                            End If

                        End If
                    End If
                End If
                If Not validateFurther Then
                    If UCase(sepChkField) = "COUNTRYTYPE" Then

                        validateFurther = True
                        ' "CANADA" in any case, or any value of exactly 3 characters, passes;
                        ' anything else gets the 3-character message.
                        If UCase(dataToTest) = "CANADA" _
                            Or Len(dataToTest) = 3 Then isValid = True _
                        Else message = EF(2196, " should be 3 characters", " devrait comprendre 3 caractères")
                    End If

                End If

            End If
            ' D applies a 10-digit rule only for record types 3, 4 and 5. Any other non-empty
            ' record type is accepted, and an empty recType leaves the regular expression from
            ' GetPatternByName in force.
            If pattern = "D" Then    ' possibly dashed or space separated SIN

                If recType <> "" Then
                    If Globals.IfNull(recType, "") = "3" Or _
                    Globals.IfNull(recType, "") = "4" Or _
                    Globals.IfNull(recType, "") = "5" Then
                        patternList = "\d{10}"
                        invalidCharacterMessage = EF(2197, "Must be blank or 10 numbers.", "Doit être vide ou comporter 10 chiffres.")
                        isList = True

                    Else
                        validateFurther = True
                        isValid = True
                    End If
                End If

            End If
            If Not validateFurther Then
                ' A non-blank value must match patternList; a blank value passes only when isList
                ' is set, otherwise the pattern's own message or the generic one is used.
                If ValidateByRegEx(patternList, dataToTest) And Not Trim(dataToTest) = "" Then
                    isValid = True
                Else
                    If isList And Trim(dataToTest) = "" Then
                        isValid = True
                    Else
                        If Not Trim(invalidCharacterMessage) = "" Then
                            message = invalidCharacterMessage
                        Else
                            message = EF(2198, " invalid", " non valide")
                        End If

                    End If

                End If
            End If
            ' Any definition found by name ends validation here, even if no branch above set
            ' isValid.
            validateFurther = True
        End If
    End If

    If Not validateFurther Then ' not a pattern name variable

        patternData = ""       ' will hold pattern data section
        patternList = ""    ' will hold list of valid patterns
        isList = False     ' data will be in a list?
        ' GetPatternByList splits the definition into patternData and the list of allowed values,
        ' and returns True when it is a list definition.
        If GetPatternByList(patterndef, dataToTest, patternData, patternList, isList, invalidCharacterMessage) Then
            validateFurther = True
            ' InStr returns the position or 0, and 0 counts as False; for example, "B" in "A,B,C"
            ' is at position 3 and passes.
            If Not Trim(dataToTest) = "" And InStr(1, patternList, patternData) Then
                isValid = True
            Else
                If isList And Trim(dataToTest) = "" Then
                    isValid = True
                Else
                    If Not Trim(invalidCharacterMessage) = "" Then
                        message = invalidCharacterMessage
                    Else
                        message = EF(" invalid", " non valide")
                    End If
                End If
            End If
        End If
    End If
' Reached directly for unknown forms and _NoWarnings test input, or by falling through; if no rule
' set validateFurther, the value is accepted.
EarlyOut:    ' just optimizing the tests above by not checking not used pattern tables
    If Not validateFurther Then
        isValid = True
    End If

    MasterValidator = isValid
End Function

#End Region


End Class
