' Maps a field-type name to a validation regular expression, a fixup code and an error message,
' all returned through ByRef parameters, with the Boolean result telling whether the name was
' recognised. A trailing "_0" is stripped from the name first, and when the data being tested is
' blank that suffix also sets allowZero. Matching on the name ignores case. SetCultureToUser runs
' before currency limits are formatted into messages, and SetCultureToEnglishUS runs in Finally,
' so its culture is in force after every call, including one that throws.
Imports System.Data.SqlClient
Imports Common
Imports Common.Globals


Partial Public Class XmlFiling

    ''' <summary>
    ''' Private and Shared, so only code inside XmlFiling calls it. pattern, fixup, messageX and
    ''' allowZero are outputs. patternName is ByVal, so trimming its suffix leaves the caller's
    ''' variable unchanged.
    ''' </summary>
    Private Shared Function GetPatternByName(ByVal patternName As String, ByVal dataToTest As String, ByRef pattern As String, ByRef fixup As String, ByRef messageX As String, ByRef allowZero As Boolean) As Boolean

        Try
            ' Reset on every call, so allowZero is True only when the blank-data test below holds.
            allowZero = False
            ' Example: "INT5TYPE_0" with data of only spaces becomes "INT5TYPE", and allowZero is
            ' set to True.
            If Right(patternName, 2) = "_0" And Trim(dataToTest) = "" Then
                patternName = Left(patternName, Len(patternName) - 2) : allowZero = True
            End If
            ' Strips the suffix when the data was not blank, so "INT5TYPE_0" with data "12" also
            ' resolves to "INT5TYPE" but allowZero stays False. A name ending "_0_0" with blank
            ' data loses both suffixes, one above and one here.
            If Right(patternName, 2) = "_0" Then patternName = Left(patternName, Len(patternName) - 2)
            ' messageX and fixup are cleared so that cases setting neither return empty strings.
            ' pattern is not cleared, so cases that never assign it hand back whatever value the
            ' caller passed in.
            messageX = ""
            fixup = ""
            ' Set before the Select so every recognised name returns True, and only Case Else
            ' resets it. An exception after this point leaves True as the result; one raised
            ' earlier leaves the default False.
            GetPatternByName = True
            ' Must come before the next line, because the {0:c} amounts in sErrMaxExceeded are
            ' formatted in whatever culture this call sets.
            SetCultureToUser()

            ' Shared template for the decimal cases. String.Format places each case's ceiling,
            ' e.g. 99.99 for decimal4Type, into {0:c} as a currency amount, using the symbol and
            ' separators of the current culture.
            Dim sErrMaxExceeded As String = EF(2206, " cannot exceed {0:c}", " ne peut dépasser {0:c}")

            ' UCase on the input and .ToUpper on each label make the match case-insensitive, and
            ' labels written as upper-case literals behave the same way. Example: "EmailType" and
            ' "EMAILTYPE" both reach the first case.
            Select Case UCase(patternName)
                Case "emailType".ToUpper
                    ' The local part is letters, digits, underscore, hyphen or dot. It is followed
                    ' by either a bracketed three-number dotted prefix or one or more dotted
                    ' labels, and then an ending of two to four letters or one to three digits.
                    pattern = "([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)" _
                        & "|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})"
                    messageX = EF(2207, " - invalid e-mail address.", " - adresse électronique non valide.")
                Case "transNbrType".ToUpper
                    ' Both M letters must be the same case, followed by six digits, so "Mm123456"
                    ' contains no match.
                    pattern = "(MM|mm)\d{6}"
                    messageX = EF(2208, " - enter your assigned number, or MM000000 if you do not have one.", " - indiquer le numéro qui vous a été assigné ou, si vous n'en avez pas, MM000000.")
                Case "phoneType".ToUpper
                    ' Seven digits, optionally split after the third by a hyphen or a space:
                    ' "123-4567", "1234567" and "123 4567" all fit.
                    pattern = "\d{3}-\d{4}|\d{7}|\d{3} \d{4}"
                    messageX = ""
                Case "CPPWEEKS".ToUpper
                    ' Empty pattern with fixup "C". Several names below return the same pair, and
                    ' how "C" is acted on is left to the caller.
                    pattern = "" : messageX = "" : fixup = "C"
                Case "NAMETYPE".ToUpper
                    pattern = "" : messageX = "" : fixup = "C"
                Case "NAMETYPE2".ToUpper
                    pattern = "" : messageX = "" : fixup = "C"
                Case "longphoneType".ToUpper ' 10 digits
                    pattern = "\d{10}"
                    messageX = ""
                Case "countryType".ToUpper
                    pattern = "" : messageX = "" : fixup = "C"
                Case "nr4CountryType".ToUpper ' standard code
                    pattern = "[a-zA-Z]{3}" : messageX = ""
                Case "yearType".ToUpper
                    ' Three alternatives: 20 followed by any two digits, 196 followed by 6 to 9,
                    ' or 19 followed by 7 to 9 and any digit.
                    pattern = "(20\d{2})|(196[6-9])|(19[7-9][0-9])" : messageX = "" ' 1966 or later
                Case "sinType".ToUpper
                    pattern = "\d{9}" : messageX = "" : fixup = "C"
                Case "bnType".ToUpper
                    pattern = "" : messageX = "" : fixup = "C"
                Case "bnTyperz".ToUpper
                    pattern = "" : messageX = "" : fixup = "C"
                Case "bnRootType".ToUpper
                    ' Nine digits with no fixup, unlike sinType, which pairs the same \d{9} with
                    ' fixup "C".
                    pattern = "\d{9}" : messageX = ""
                Case "trustType".ToUpper
                    ' One upper-case letter then eight digits; lower-case letters are not in the
                    ' class.
                    pattern = "[A-Z]{1}[0-9]{8}" : messageX = ""
                Case "MRQStudentNumberType".ToUpper
                    ' added new type "MRQStudentNumberType"
                    pattern = "[A-Z]{4}[0-9]{8}"
                    messageX = EF("Invalid. Expected format is AAAA99999999.", "Invalid. Le format prévu est AAAA99999999.")
                Case "MRQ_TaxShelterId".ToUpper
                    ' added new type "MRQTaxShelterType"
                    pattern = "QAF-\d{4}-\d{5}"
                    messageX = EF("Invalid. Expected format is QAF-0000-99999.", "Invalid. Le format prévu est QAF-0000-99999.")
                Case "T5FilerIDType".ToUpper
                    ' [H]{1}[A]{1} is the literal "HA", so "HA1234567" matches and "ha1234567"
                    ' does not.
                    pattern = "[H]{1}[A]{1}[0-9]{7}"
                    messageX = EF("Invalid. Expected format is HA1234567.", "Invalid. Le format prévu est HA1234567.")
                Case "finType".ToUpper
                    pattern = "[A-Z]{2}[0-9]{7}" : messageX = EF("Invalid. Expected format is XX1234567.", "Invalid. Le format prévu est XX1234567.")
                Case "nrType".ToUpper
                    pattern = "[A-Z]{3}[0-9]{6}" : messageX = ""
                Case "ccraType".ToUpper
                    ' Empty pattern with no fixup and no message, unlike the empty-pattern cases
                    ' that return fixup "C".
                    pattern = "" : messageX = ""
                Case "ccraType2".ToUpper
                    pattern = "" : messageX = ""
                ' The NUMERIC cases demand an exact digit count, while the INT cases further down
                ' allow anywhere from one digit up to the stated count.
                Case "NUMERIC1TYPE"
                    pattern = "\d{1}" : messageX = EF(2212, " must be one numeric character", " doit comporter un caractère numérique")
                Case "NUMERIC2TYPE"
                    pattern = "\d{2}" : messageX = EF(2213, " must be two numeric characters", " doit comporter deux caractères numériques")
                Case "NUMERIC3TYPE"
                    pattern = "\d{3}" : messageX = EF(2214, " must be three numeric characters", " doit comporter trois caractères numériques")
                Case "NUMERIC4TYPE"
                    pattern = "\d{4}" : messageX = EF(2215, " must be four numeric characters", " doit comporter quatre caractères numériques")
                Case "NUMERIC6TYPE"
                    pattern = "\d{6}" : messageX = EF(2216, " must be six numeric characters", " doit comporter six caractères numériques")
                Case "NUMERIC7TYPE"
                    pattern = "\d{7}" : messageX = EF(2217, " must be seven numeric characters", " doit comporter sept caractères numériques")
                Case "NUMERIC9TYPE"
                    pattern = "\d{9}" : messageX = EF(2218, " must be nine numeric characters", " doit comporter neuf caractères numériques")
                Case "NUMERIC12TYPE"
                    pattern = "\d{12}" : messageX = EF(2219, " must be twelve numeric characters", " doit comporter douze caractères numériques")
                ' \d{1,2} accepts one or two digits, so "7" and "07" both fit, but an empty value
                ' matches no \d{1,n} pattern.
                Case "INT2TYPE" ' unsigned integer of length 2
                    pattern = "\d{1,2}" : messageX = ""
                Case "INT3TYPE" ' unsigned integer of length 3
                    pattern = "\d{1,3}" : messageX = ""
                Case "INT4TYPE" ' unsigned integer of length 4
                    pattern = "\d{1,4}" : messageX = ""
                Case "INT5TYPE" ' unsigned integer of length 5
                    pattern = "\d{1,5}" : messageX = ""
                Case "INT6TYPE" ' unsigned integer of length 6
                    pattern = "\d{1,6}" : messageX = ""
                Case "INT7TYPE" ' unsigned integer not longer than 7 digits
                    pattern = "\d{1,7}" : messageX = ""
                Case "SIGNEDINT7TYPE" ' signed integer of 7 digits maximum
                    ' The SIGNED variants add an optional leading minus: "-1234567" fits the
                    ' second alternative and "1234567" fits the first.
                    pattern = "(\d{1,7})|(-\d{1,7})" : messageX = ""
                Case "INT8TYPE" ' unsigned integer not longer than 8 digits
                    pattern = "\d{1,8}" : messageX = ""
                Case "INT9TYPE" ' unsigned integer not longer than 9 digits
                    pattern = "\d{1,9}" : messageX = ""
                Case "INT11TYPE" ' unsigned integer not longer than 11 digits
                    pattern = "\d{1,11}" : messageX = ""
                Case "SIGNEDINT11TYPE" ' signed integer of 11 digits maximum
                    pattern = "(\d{1,11})|(-\d{1,11})" : messageX = ""
                Case "INT12TYPE" ' unsigned integer not longer than 12 digits
                    pattern = "\d{1,12}" : messageX = ""
                Case "INT13TYPE" ' unsigned integer not longer than 13 digits
                    pattern = "\d{1,13}" : messageX = ""
                Case "SIGNEDINT13TYPE" ' signed integer of 13 digits maximum
                    pattern = "(\d{1,13})|(-\d{1,13})" : messageX = ""
                Case "INT15TYPE" ' unsigned integer not longer than 15 digits
                    pattern = "\d{1,15}" : messageX = ""
                Case "SIGNEDINT15TYPE" ' signed integer of 15 digits maximum
                    pattern = "(\d{1,15})|(-\d{1,15})" : messageX = ""

                Case "DateType".ToUpper
                    pattern = "" : fixup = "C" : messageX = ""
                Case "daytype".ToUpper
                    pattern = "" : fixup = "C" : messageX = ""
                Case "monthtype".ToUpper
                    ' Neither this case nor the next two assign pattern, so the caller's incoming
                    ' value comes back unchanged.
                    fixup = "C" : messageX = ""
                Case "monthtypeZ".ToUpper
                    fixup = "C" : messageX = ""

                Case "dayjuliantype".ToUpper
                    fixup = "C" : messageX = ""
                Case "decimal4Type".ToUpper
                    ' Exactly two decimals with a dot or a comma, and zero to two integer digits:
                    ' "12.34", "12,34" and ".50" fit, while "12.3" does not. The n in \d{0,n}
                    ' tracks the ceiling in the message: two digits with 99.99 here, and thirteen
                    ' with 9999999999999.99 for decimal15Type.
                    pattern = "\d{0,2}\.\d{2}|\d{0,2},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 99.99)
                Case "decimal6Type".ToUpper
                    pattern = "\d{0,4}\.\d{2}|\d{0,4},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 9999.99)
                Case "decimal7Type".ToUpper
                    pattern = "\d{0,5}\.\d{2}|\d{0,5},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 99999.99)
                Case "decimal9Type".ToUpper
                    pattern = "\d{0,7}\.\d{2}|\d{0,7},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 9999999.99)
                Case "decimal10Type".ToUpper
                    pattern = "\d{0,8}\.\d{2}|\d{0,8},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 99999999.99)
                Case "decimal11Type".ToUpper
                    pattern = "\d{0,9}\.\d{2}|\d{0,9},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 999999999.99)
                Case "decimal12Type".ToUpper
                    pattern = "\d{0,10}\.\d{2}|\d{0,10},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 9999999999.99)
                Case "decimal13Type".ToUpper
                    pattern = "\d{0,11}\.\d{2}|\d{0,11},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 99999999999.99)
                Case "signedDecimal13Type".ToUpper
                    ' Each separator form takes an optional minus, so "-123.45" and "123,45" fit.
                    ' Eleven integer digits correspond to the 99999999999.99 ceiling.
                    pattern = "(-\d{0,11}\.\d{2}|\d{0,11}\.\d{2})|(-\d{0,11},\d{2}|\d{0,11},\d{2})" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 99999999999.99)
                Case "decimal14Type".ToUpper
                    pattern = "\d{0,12}\.\d{2}|\d{0,12},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 999999999999.99)
                Case "decimal15Type".ToUpper
                    pattern = "\d{0,13}\.\d{2}|\d{0,13},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 9999999999999.99)
                Case "decimal0-99.9999".ToUpper 'used for percentage values
                    ' Unlike the others, this pattern is anchored with ^ and $ and allows only a
                    ' dot. It takes up to two integer digits and an optional one-to-four-digit
                    ' fraction: "5", "12.5" and "99.9999" match, and so does an empty string,
                    ' since every part is optional.
                    pattern = "^\d{0,2}(\.\d{1,4})?$" : fixup = "" : messageX = EF(" must be between 0 and 99.9999", " doit se trouver entre 0 et 99,9999")
                Case "decimal0-100".ToUpper 'used for percentage values
                    ' ^100$ is added as a second alternative, so exactly "100" passes, but "100.0"
                    ' matches neither alternative.
                    pattern = "^\d{0,2}(\.\d{1,4})?$|^100$" : fixup = "" : messageX = EF(" must be 0 and 100", " doit se trouver entre 0 et 100")
                Case "decimal9fraction4Type".ToUpper
                    ' These three A4 types require exactly four decimals, with a dot only. The
                    ' number of integer digits allowed (nine, eleven, eight) and the limit quoted
                    ' in the message differ.
                    pattern = "\d{0,9}\.\d{4}" : fixup = "A4" : messageX = String.Format(sErrMaxExceeded, 999999999.99)
                Case "decimal15_4Type".ToUpper
                    pattern = "\d{0,11}\.\d{4}" : fixup = "A4" : messageX = String.Format(sErrMaxExceeded, 99999999999.99)
                Case "decimal12_4Type".ToUpper
                    pattern = "\d{0,8}\.\d{4}" : fixup = "A4" : messageX = String.Format(sErrMaxExceeded, 99999999.99)
                Case "signedDecimal15Type".ToUpper
                    ' Thirteen integer digits with an optional minus, matching the
                    ' 9999999999999.99 ceiling, with either separator.
                    pattern = "(-\d{0,13}\.\d{2}|\d{0,13}\.\d{2})|(-\d{0,13},\d{2}|\d{0,13},\d{2})" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 9999999999999.99)
                Case "signedDecimal11Type".ToUpper
                    pattern = "(-\d{0,9}\.\d{2}|\d{0,9}\.\d{2})|(-\d{0,9},\d{2}|\d{0,9},\d{2})" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 999999999.99)

                Case "CHAR1TYPE" ' one letter
                    pattern = "[a-zA-Z]{1}" : messageX = EF(2220, " must be one letter", " doit comporter un lettre")
                Case "CHAR3TYPE" ' three letters
                    pattern = "[a-zA-Z]{3}" : messageX = EF(2221, " must be three letters", " doit comporter trois lettres")
                Case "CHAR3ALPHATYPE" ' three letters
                    pattern = "[a-zA-Z]{3}" : messageX = EF(2222, " must be three letters", " doit comporter trois lettres")
                Case "char3ANType".ToUpper 'three alphanumeric chars
                    ' \w in .NET also accepts the underscore and non-ASCII letters and digits, so
                    ' "A_1" fits.
                    pattern = "\w{3}" : messageX = EF(" must be three alphanumeric characters", " doit comporter trois caractères alphanumériques")
                Case "alpha3Type".ToUpper
                    pattern = "[a-zA-Z]{3}" : messageX = EF(2223, " must be three letters", " doit comporter trois lettres")

                Case "indicator1-7Type".ToUpper
                    pattern = "[1-7]{1}" : messageX = EF(2224, " invalid.  Use 1,2,3,4,5,6 or 7", " non valide. Utiliser 1,2,3,4,5,6 ou 7")
                Case "indicator1-5Type".ToUpper
                    pattern = "[1-5]{1}" : messageX = EF(2225, " invalid.  Use 1,2,3,4 or 5", " non valide. Utiliser 1,2,3,4 ou 5")
                Case "indicator1-4Type".ToUpper
                    pattern = "[1-4]{1}" : messageX = EF(2226, " invalid.  Use 1,2,3 or 4", " non valide. Utiliser 1,2,3 ou 4")
                Case "indicator1-3Type".ToUpper
                    pattern = "[1-3]{1}" : messageX = EF(2227, " invalid.  Use 1,2 or 3", " non valide. Utiliser 1,2 ou 3")
                Case "indicator0-7Type".ToUpper
                    pattern = "[0-7]{1}" : messageX = EF(2228, " invalid.  Use 0,1,2,3,4,5,6 or 7", " non valide. Utiliser 0,1,2,3,4,5,6 ou 7")
                Case "indicator0-3Type".ToUpper
                    pattern = "[0-3]{1}" : messageX = EF(2229, " invalid.  Use 0,1,2 or 3", " non valide. Utiliser 0,1,2 ou 3")
                Case "indicator0-2Type".ToUpper
                    pattern = "[0-2]{1}" : messageX = EF(2230, " invalid.  Use 0,1 or 2", " non valide. Utiliser 0,1 ou 2")
                Case "indicator0-1Type".ToUpper
                    ' This is the only case returning fixup "B". The pattern itself accepts just 0
                    ' or 1, while the message names Yes, No, Y and N.
                    pattern = "[01]{1}" : fixup = "B" : messageX = EF(2231, " invalid.  Use Yes, No, Y, N.", " non valide. Utiliser Yes, No, Y, N")
                Case "indicator1-2Type".ToUpper
                    pattern = "[1-2]{1}" : messageX = EF(2232, " invalid.  Use 1 or 2", " non valide. Utiliser 1 ou 2")
                Case "indicator1-3-4Type".ToUpper
                    ' The class holds only 1, 3 and 4, so "2" fails.
                    pattern = "[134]" : messageX = EF(2233, " invalid.  Use 1, 3 or 4", " non valide. Utiliser 1,3 or 4")
                Case "MRQ_NasType".ToUpper
                    pattern = "\d{9}" : messageX = EF(2234, " invalid NAS", " NAS non valide")
                Case "MRQ_decimal9Type".ToUpper
                    ' The MRQ two-decimal types need at least one integer digit (\d{1,n}), so
                    ' ".50" fits decimal9Type but not this one.
                    pattern = "\d{1,7}\.\d{2}|\d{1,7},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 9999999.99)
                Case "MRQ_Decimal12Type".ToUpper
                    pattern = "\d{1,10}\.\d{2}|\d{1,10},\d{2}" : fixup = "A" : messageX = String.Format(sErrMaxExceeded, 9999999999.99)
                Case "MRQ_SignedDecimal9Type".ToUpper
                    ' The signed MRQ cases return fixup "A-" rather than the "A" used by the
                    ' unsigned ones.
                    pattern = "(-\d{1,7}\.\d{2}|\d{1,7}\.\d{2})|(-\d{1,7},\d{2}|\d{1,7},\d{2})" : fixup = "A-" : messageX = String.Format(sErrMaxExceeded, 9999999.99)

                Case "MRQ_SignedDecimal12Type".ToUpper
                    pattern = "(-\d{1,10}\.\d{2}|\d{1,10}\.\d{2})|(-\d{1,10},\d{2}|\d{1,10},\d{2})" : fixup = "A-" : messageX = String.Format(sErrMaxExceeded, 9999999999.99)
                Case "MRQ_SourceCaseO".ToUpper
                    ' Both letters must share a case: "RA" and "ra" fit, while "Ra" does not. The
                    ' ranges leave out RE, RF, RW and RY.
                    pattern = "C[A-C]|R[A-D]|R[G-V]|RX|RZ|r[a-d]|r[g-v]|rx|rz"
                    messageX = EF(2235, " Use CA,CB,CC,RA,RB,RC,RD,RG,RH,RI,RJ,RK,RL,RM,RN,RO,RP,RQ,RR,RS,RT,RU,RV,RX or RZ", " Utilizer CA,CB,CC,RA,RB,RC,RD,RG,RH,RI,RJ,RK,RL,RM,RN,RO,RP,RQ,RR,RS,RT,RU,RV,RX ou RZ")
                Case "MRQ_Numeric10Type".ToUpper
                    ' Exactly ten digits, the same pattern used by MRQ_NoIdentificationType below.
                    pattern = "\d{10}"
                    messageX = EF(2236, " must be ten numeric characters", " doit comporter dix caractères numériques")
                Case "MRQ_ACCOUNTNOR3".ToUpper
                    pattern = ""
                    ' This is the only case returning fixup "D", and it comes with an empty
                    ' pattern and message.
                    messageX = "" : fixup = "D"
                Case "MRQ_NoIdentificationType".ToUpper
                    pattern = "\d{10}"
                    messageX = EF(2237, " must be ten numeric characters", " doit comporter dix caractères numériques")
                Case "MRQ_Indicateur1-3-4Type".ToUpper
                    pattern = "[134]{1}" : messageX = EF(" Accepted values are 1,3 or 4", " Les valeurs reconnues sont 1, 3, ou 4")
                Case "MRQ_Indicateur1-6Type".ToUpper
                    pattern = "[1-6]{1}" : messageX = EF(" Accepted values are 1,2,3,4,5 or 6", " Les valeurs reconnues sont 1, 2, 3, 4, 5 ou 6")
                Case "MRQ_Indicateur0-1Type".ToUpper
                    pattern = "[10]{1}" : messageX = EF(" Accepted values are 0 or 1", " Les valeurs reconnues sont 0 ou 1")
                Case "MRQ_RAD".ToUpper
                    ' [RAD] is a class of three single letters, not the word, so any one
                    ' upper-case R, A or D fits.
                    pattern = "[RAD]{1}" : messageX = EF(" Accepted values are R, A, D", " Les valeurs reconnues sont R, A, D")
                Case "MRQ_Indicateur1-4Type".ToUpper
                    pattern = "[1-4]{1}" : messageX = EF(" Accepted values are 1,2,3, or 4", " Les valeurs reconnues sont 1, 2, 3, ou 4")
                Case Else
                    ' Unknown names return False with "NONE" in pattern, while fixup and messageX
                    ' keep the empty values set before the Select.
                    GetPatternByName = False : pattern = "NONE"
            End Select

        Catch ex As Exception
            ' The error is reported rather than rethrown, so the caller receives the result and
            ' the ByRef values as they stood when the exception occurred.
            RemoteClass.ShowErrorMessage(ex, "GetPatternByName")
        Finally
            ' Runs on every exit, including after an error, so the culture set at the start is
            ' always replaced before the method returns.
            SetCultureToEnglishUS()
        End Try

    End Function

End Class
