' Turns one schema-validation error, reported against a line of a generated XML filing, into an
' HTML fragment that tells the user where to fix it. TranslateError2 looks up the TranslateError
' row whose section line range covers the error line and classifies the section as slip, summary
' or transmitter. It records the failing tag in the shared SumErrors, CompErrors, SlipErrors or
' TransErrors arrays, each kept in step with its counter. It then loads an HTML template from
' TemplatesDir, fills its numbered placeholders, and turns "{[" and "]}" markers into angle
' brackets. A runtime error after the handler is set jumps to a fallback message built from the
' raw error text and line number.
Option Strict Off
Option Explicit On

Imports System.Xml.XPath
Imports System.Xml.Schema
Imports System.Web.HttpUtility
Imports Microsoft.Office.Interop
Imports SYRIVO.ExceptionUtil
Imports DT.DataAccessInterface
Imports Common.Globals

Partial Public Class XmlFiling

    ''' <summary>
    ''' No return type is declared, so under Option Strict Off the function returns Object, which
    ''' holds the HTML string; errors is the validator text and badDataLine the offending XML line.
    ''' </summary>
    Private Function TranslateError2(ByVal errors As String, ByVal lineNumber As Long, ByVal fileName As String, ByVal badDataLine As String)
        Dim sCleanMessage, tName, sAddress, sXMLTag, sSlipName As String
        Dim sSourceTable As String
        Dim bIsSummaryError As Boolean, bIsSlipError As Boolean, bIsTransmitterError As Boolean
        Dim ds As DataSet
        Dim sFirstName, sLastName, kMsg, bnLink, sMessageTag As String
        Dim bPrefBnLink As Boolean, sSectionType As String, sNameLink As String, cLink As String
        Dim SlipID, companyID As Long

        ' The tag is extracted before On Error is set, so a failure inside GetTagFromErrorMessage
        ' is not caught by the Oops handler.
        sXMLTag = GetTagFromErrorMessage(errors)

        ' From here a failed query, template read or column lookup jumps to Oops, which returns a
        ' generic message instead of raising the error.
        On Error GoTo Oops

        sCleanMessage = ""
        sSectionType = ""
        sAddress = ""
        sSlipName = ""
        sFirstName = ""
        sLastName = ""
        sMessageTag = ""
        bnLink = ""
        bPrefBnLink = True
        cLink = ""
        sNameLink = ""

        ' If no section row is found these stay at -1, and any link built below then ends in
        ' "_-1".
        SlipID = -1
        companyID = -1

        ' The displayed message starts as the raw XML line; tag removal and bracket swapping below
        ' turn it into displayable text.
        sCleanMessage = badDataLine
        ds = New DataSet
        DataAccessInterface.DTMainP.CreateDataSet(ds, "TranslateError", "Select * from TranslateError where sectionStartLine <= " & lineNumber.ToString & " and sectionEndLine >= " & lineNumber.ToString)

        ' Section details are filled only when exactly one row matches; otherwise sSectionType
        ' stays empty and falls to Case Else.
        If ds.Tables(0).Rows.Count = 1 Then

            ' Wrapping the type in angle brackets lets it match the tag-style case labels; T4Slip
            ' becomes "<T4Slip>", and its upper-case form "<T4SLIP>" is what the Select compares.
            sSectionType = "<" + ds.Tables(0).Rows(0).Item("SectionType") + ">"
            sAddress = ds.Tables(0).Rows(0).Item("companyname")
            sLastName = ds.Tables(0).Rows(0).Item("slipname")
            SlipID = ds.Tables(0).Rows(0).Item("slipid")
            companyID = ds.Tables(0).Rows(0).Item("OtherID")
        End If


        ' Matching is done on the upper-cased type, while later checks such as "<T1204Summary>" or
        ' "<R16Summary>" compare the stored casing exactly.
        Select Case sSectionType.ToUpper

            Case "<T4SLIP>", "<T4ASLIP>", "<T5SLIP>", "<T5018SLIP>", "<NR4SLIP>", "<T4A_NRSLIP>", "<T1204SLIP>", _
                 "<T4A_PSLIP>", "<T4RSPSLIP>", "<T4RIFSLIP>", "<T5007SLIP>", "<T3SLIP>", "<T5008SLIP>", "<RRSP_CNTRB_SLP>", _
                 "<TFSASLIP>"

                bIsSlipError = True

            Case "<R1SLIP>", "<R2SLIP>", "<R3SLIP>", "<R8SLIP>", "<R15SLIP>", "<R25SLIP>", "<R16SLIP>", "<R18SLIP>"

                bIsSlipError = True

            Case "<T4SUMMARY>", "<T4ASUMMARY>", "<T5SUMMARY>", "<T5018SUMMARY>", "<NR4SUMMARY>", "<T4A_NRSUMMARY>", _
                            "<T1204SUMMARY>", "<T4A_PSUMMARY>", "<T4RSPSUMMARY>", "<T4RIFSUMMARY>", "<T5007SUMMARY>", _
                            "<T3SUMMARY>", "<T5008SUMMARY>", "<RRSP_CNTRB_SUMM>", "<TFSASUMMARY>"

                bIsSummaryError = True

            Case "<R1SUMMARY>", "<R2SUMMARY>", "<R3SUMMARY>", "<R8SUMMARY>", "<R15SUMMARY>", "<R25SUMMARY>", "<R16SUMMARY>", "<R18SUMMARY>"

                bIsSummaryError = True

            Case "<T619>"

                bIsTransmitterError = True

            Case "<PQC>"

                bIsTransmitterError = True 'assume it is in the transmitter

            Case Else
                ' An unknown or empty type shows a message box and leaves all three flags False,
                ' which leads to the unknown-error template below.
                MsgBox("Missing case element in translateerror2 " & sSectionType.ToUpper)
        End Select


        ' An R15 slip section can hold fields whose true source is the R15 summary; then the
        ' summary flag is set as well, so both blocks below run and the slip template, built
        ' later, is what kMsg ends up holding.
        If sSectionType.ToUpper() = "<R15SLIP>" Then
            sSourceTable = GetTrueSourceTable(sXMLTag, CleanError(sSectionType))

            If sSourceTable = "R15SUM" Then
                bIsSummaryError = True
            End If
        End If
        kMsg = ""

        tName = "{[BR]}"  'line break
        ' Angle brackets in the bad line become square brackets so the XML shows as text; markup
        ' added later is written with "{[" and "]}" so it can be told apart and restored at the
        ' end.
        sCleanMessage = RemoveTag(sCleanMessage, sXMLTag)
        sCleanMessage = Replace(sCleanMessage, "<", "[")
        sCleanMessage = Replace(sCleanMessage, ">", "]")

        ' Errors that RedundantError flags for this tag and section are neither counted nor shown,
        ' and the function returns an empty string for them.
        If Not RedundantError(sXMLTag, CleanError(sSectionType)) Then

            ActualErrorCounter = ActualErrorCounter + 1

            ' The generic template is used only when no flag is set; it shows the raw validator
            ' text and the cleaned line under an unknown-error heading.
            If Not bIsSummaryError = True Then
                If Not bIsSlipError = True Then
                    If Not bIsTransmitterError = True Then
                        kMsg = DeBodify(My.Computer.FileSystem.ReadAllText(TemplatesDir & EF(2134, "tbl_tr.htm", "tbl_trFr.htm")))
                        kMsg = Replace(kMsg, "[SE]", errors)
                        kMsg = Replace(kMsg, "[2]", FixEncoding(sCleanMessage))
                        kMsg = Replace(kMsg, "[1]", EF(2135, "Unknown error", "Erreur inconnue"))
                    End If
                End If
            End If

            If bIsSummaryError = True Then
                SumErrorsCount = SumErrorsCount + 1
                ' ReDim Preserve grows the array by one and keeps SumErrorsCount equal to its
                ' length; entries take the form tag|form|company.
                ReDim Preserve SumErrors(SumErrorsCount - 1)
                SumErrors(SumErrorsCount - 1) = sXMLTag & "|" & StandardizeForm(CleanError(sSectionType)) & "|" & UnHtmlify(sAddress)


                ' For the contact phone number and area code tags, the same entry is appended a
                ' second time, so SumErrors holds two entries for them.
                If sXMLTag = "cntc_phn_nbr" Then
                    SumErrorsCount = SumErrorsCount + 1
                    ReDim Preserve SumErrors(SumErrorsCount - 1)
                    SumErrors(SumErrorsCount - 1) = "cntc_phn_nbr|" & StandardizeForm(CleanError(sSectionType)) & "|" & UnHtmlify(sAddress)
                End If

                If sXMLTag = "cntc_area_cd" Then
                    SumErrorsCount = SumErrorsCount + 1
                    ReDim Preserve SumErrors(SumErrorsCount - 1)
                    SumErrors(SumErrorsCount - 1) = "cntc_area_cd|" & StandardizeForm(CleanError(sSectionType)) & "|" & UnHtmlify(sAddress)
                End If


                'so, to get the true source table:

                sSourceTable = CleanError(sSectionType)

                ' Company-level fields found in a summary are sent to the company information
                ' screen, except Ligne1 in an R16 summary, which stays with the summary.
                If (sXMLTag = "bn" Or sXMLTag = "prov_cd" Or sXMLTag = "addr_l1_txt" Or sXMLTag = "Ligne1" Or sXMLTag = "payr_bn" Or sXMLTag = "pstl_cd" Or sXMLTag = "cntry_cd" Or sXMLTag = "nr_acct_nbr") And Not (sSectionType = "<R16Summary>" And sXMLTag = "Ligne1") Then
                    ' A T1204 summary bn is recorded under the name payr_bn rather than bn.
                    If sSectionType = "<T1204Summary>" And sXMLTag = "bn" Then
                        CompErrorsCount = CompErrorsCount + 1
                        ReDim Preserve CompErrors(CompErrorsCount - 1)
                        CompErrors(CompErrorsCount - 1) = "payr_bn|" & UnHtmlify(sAddress)
                        ' Setting the type to "COMPANY" changes the anchor built below to
                        ' "#COMPANY_" plus SlipID, with the edit-company label.
                        sSectionType = "COMPANY"
                        sSourceTable = EF(2136, "company information screen", "l'écran de renseignements sur l'entreprise")
                    ElseIf sSectionType = "<NR4Summary>" And sXMLTag = "nr_acct_nbr" Then
                        CompErrorsCount = CompErrorsCount + 1
                        ReDim Preserve CompErrors(CompErrorsCount - 1)
                        CompErrors(CompErrorsCount - 1) = sXMLTag & "|" & UnHtmlify(sAddress)
                        sSectionType = "COMPANY"
                        sSourceTable = EF(2137, "company information screen", "l'écran de renseignements sur l'entreprise")
                    ElseIf (sSectionType = "<T5018Summary>" And sXMLTag = "bn") Then
                    ElseIf (sSectionType = "<T5Summary>" And sXMLTag = "bn") Then
                    Else
                        ' Every other listed company field lands here; a bn in a T5018 or T5
                        ' summary matches the empty branches above, adds no CompErrors entry and
                        ' keeps the summary as its source.
                        CompErrorsCount = CompErrorsCount + 1
                        ReDim Preserve CompErrors(CompErrorsCount - 1)
                        CompErrors(CompErrorsCount - 1) = sXMLTag & "|" & UnHtmlify(sAddress)
                        sSectionType = "COMPANY"
                        sSourceTable = EF(2138, "company information screen", "l'écran de renseignements sur l'entreprise")
                    End If
                Else
                    Dim sSource As String
                    ' For other tags GetTrueSourceTable names where the field is entered; COMPANY,
                    ' T3RET, R16RET and TRUSTSETUP each add a CompErrors entry and redirect the
                    ' link, and any other value keeps the summary as source.
                    sSource = GetTrueSourceTable(sXMLTag, CleanError(sSectionType))
                    If sSource.ToUpper = "COMPANY" Then
                        CompErrorsCount = CompErrorsCount + 1
                        ReDim Preserve CompErrors(CompErrorsCount - 1)
                        CompErrors(CompErrorsCount - 1) = sXMLTag & "|" & UnHtmlify(sAddress)
                        sSectionType = "COMPANY"
                        sSourceTable = EF(2138, "company information screen", "l'écran de renseignements sur l'entreprise")
                    End If

                    If sSource.ToUpper = "T3RET" Then
                        CompErrorsCount = CompErrorsCount + 1
                        ReDim Preserve CompErrors(CompErrorsCount - 1)
                        CompErrors(CompErrorsCount - 1) = sXMLTag & "|" & UnHtmlify(sAddress)
                        sSectionType = "T3RET"
                        sSourceTable = EF("T3 information return ", "T3 déclaration ")
                    End If

                    If sSource.ToUpper = "R16RET" Then
                        CompErrorsCount = CompErrorsCount + 1
                        ReDim Preserve CompErrors(CompErrorsCount - 1)
                        CompErrors(CompErrorsCount - 1) = sXMLTag & "|" & UnHtmlify(sAddress)
                        sSectionType = "R16RET"
                        sSourceTable = EF("Trust income tax return ", "Déclaration de revenus des fiducies ")
                    End If

                    If sSource.ToUpper = "TRUSTSETUP" Then
                        CompErrorsCount = CompErrorsCount + 1
                        ReDim Preserve CompErrors(CompErrorsCount - 1)
                        CompErrors(CompErrorsCount - 1) = sXMLTag & "|" & UnHtmlify(sAddress)
                        sSectionType = "TRUSTSETUP"
                        sSourceTable = EF("Trust Setup", "Configuration de la fiducie")
                    End If

                End If

                ' The summary template replaces whatever kMsg held before.
                kMsg = DeBodify(My.Computer.FileSystem.ReadAllText(TemplatesDir & EF(2139, "tbl_sum.htm", "tbl_sumFr.htm")))
                ' With ShowXml off, the span from "<!DSTART>" through "<!DSTOP>" is cut from the
                ' template; the +8 skips the eight characters of "<!DSTOP>" so that marker is
                ' dropped too.
                If ShowXml Then

                    kMsg = Replace(kMsg, "[SE]", errors)
                Else
                    kMsg = Mid(kMsg, 1, InStr(1, kMsg, "<!DSTART>") - 1) & Mid(kMsg, InStr(1, kMsg, "<!DSTOP>") + 8)
                End If

                ' Upper-casing both sides makes the search case-insensitive; the mixed-interest
                ' text fills [3] first, so the later "Check the" replacement of [3] finds nothing
                ' to replace.
                If InStr(1, UCase(sCleanMessage), UCase("D_SourceCdn")) > 0 Or InStr(1, UCase(sCleanMessage), UCase("D_InteretObligation")) > 0 Then
                    ' This reads the stored type without angle brackets, so it is compared against
                    ' "R3SUMMARY" rather than "<R3SUMMARY>".
                    If UCase(CStr(ds.Tables(0).Rows(0).Item("SectionType"))) = "R3SUMMARY" Then
                        kMsg = Replace(kMsg, "[3]", EF(2140, "There is a mixture of savings bond and non-savings bond interest on the RL-3 slips for this company. This is NOT permitted when filing electronically, but IS permitted when filing paper returns.", "Une combinaison d'intérêts provenant d'obligations d'épargne et d'intérêts provenant d'autres sources apparaît sur les relevés 3 pour cette entreprise. La déclaration par voie électronique ne permet PAS cette combinaison, mais la déclaration produit sur papier le permet."))
                        ' Only the tag names are stripped from the displayed line, leaving their
                        ' values in place.
                        sCleanMessage = Replace(sCleanMessage, "[D_SourceCdn]", "")
                        sCleanMessage = Replace(sCleanMessage, "[D_InteretObligation]", "")
                        sCleanMessage = Replace(sCleanMessage, "[/D_SourceCdn]", "")
                        sCleanMessage = Replace(sCleanMessage, "[/D_InteretObligation]", "")
                    End If
                End If

                kMsg = Replace(kMsg, "[2]", FixEncoding(sCleanMessage))
                kMsg = Replace(kMsg, "[1]", FixEncoding(UnHtmlify(sAddress)))
                Dim l1, l2 As String
                l1 = EF(2141, "Edit company information", "Modifier les renseignements de l'entreprise")
                l2 = EF(2142, "Edit summary", "Modifier la sommaire")

                Dim splitLNLink As String
                Dim split() As String

                ' The anchor joins the section type, stripped of "<", "_" and ">", with SlipID;
                ' "<T4A_NRSummary>" with SlipID 12 gives "#T4ANRSummary_12".
                If sSourceTable.ToUpper.Contains("COMPANY I") Or sSectionType = "COMPANY" Then
                    split = {" [<A HREF='#", sSectionType.Replace("<", "").Replace("_", "").Replace(">", ""), "_", SlipID.ToString, "'>", l1, "</A>]"}
                    splitLNLink = String.Join("", split)
                Else
                    split = {" [<A HREF='#", sSectionType.Replace("<", "").Replace("_", "").Replace(">", ""), "_", SlipID.ToString, "'>", l2, "</A>]"}
                    splitLNLink = String.Join("", split)
                End If


                ' Each later test overwrites the link: a return source links by companyID with
                ' "Edit Return", a trust source then overwrites that with "Edit Trust Setup", and
                ' R16RET meets both tests, so it ends with the trust setup link.
                If sSourceTable.ToUpper.Contains("RETURN") Or sSectionType = "T3RET" Or sSectionType = "R16RET" Then
                    Dim l3 As String
                    l3 = "Edit Return"
                    split = {" [<A HREF='#", sSectionType.Replace("<", "").Replace("_", "").Replace(">", ""), "_", companyID.ToString, "'>", l3, "</A>]"}
                    splitLNLink = String.Join("", split)
                End If

                If sSourceTable.ToUpper.Contains("TRUST") Or sSectionType = "R16RET" Or sSectionType = "TRUSTSETUP" Then
                    Dim l4 As String
                    l4 = "Edit Trust Setup"
                    split = {" [<A HREF='#", sSectionType.Replace("<", "").Replace("_", "").Replace(">", ""), "_", companyID.ToString, "'>", l4, "</A>]"}
                    splitLNLink = String.Join("", split)
                End If

                ' The link is appended after FixEncoding, so its markup is not passed through
                ' encoding; the second message text also swaps "Summary" for "Sommaire" in the
                ' source name.
                kMsg = Replace(kMsg, "[3]", FixEncoding(PrettyMessage(EF(2143, "Check the " & TranslateTag(sXMLTag, CleanError(sSectionType)) & " in the " & sSourceTable, "Vérifier " & TranslateTag(sXMLTag, CleanError(sSectionType)) & " sur le " & sSourceTable.Replace("Summary", "Sommaire")))) & splitLNLink)
            End If


            ' Slip entries take the form tag|form|company|slip name; sFirstName stays empty here,
            ' so the trimmed name comes from the table's slipname alone.
            If bIsSlipError = True Then
                Dim l1 As String = EF(2144, "Edit slip", "Modifier le feuillet")
                If sFirstName Is Nothing Then sFirstName = ""
                If sLastName Is Nothing Then sLastName = ""
                sSlipName = sFirstName.Trim & " " & sLastName.Trim
                sSlipName = sSlipName.Trim
                SlipErrorsCount = SlipErrorsCount + 1
                ReDim Preserve SlipErrors(SlipErrorsCount - 1)
                SlipErrors(SlipErrorsCount - 1) = sXMLTag & "|" & StandardizeForm(CleanError(sSectionType)) & "|" & UnHtmlify(sAddress) & "|" & UnHtmlify(sSlipName)

                kMsg = DeBodify(My.Computer.FileSystem.ReadAllText(TemplatesDir & EF(2145, "tbl_slip.htm", "tbl_slipFr.htm")))


                If ShowXml Then
                    kMsg = Replace(kMsg, "[SE]", errors)
                Else
                    kMsg = Mid(kMsg, 1, InStr(1, kMsg, "<!DSTART>") - 1) & Mid(kMsg, InStr(1, kMsg, "<!DSTOP>") + 8)
                End If

                Dim sMessage As String = ""

                If sMessage = "" Then
                    ' The detail line pairs the translated tag name with the text MessageTag
                    ' returns for this tag, section and cleaned line.
                    sMessage = TranslateTag(sXMLTag, CleanError(sSectionType)) & " - " & MessageTag(sXMLTag, CleanError(sSectionType), sCleanMessage, sMessageTag)
                Else
                    sMessage = sCleanMessage
                    sCleanMessage = ""
                End If

                Dim split() As String = {" [<A HREF='#", sSectionType.Replace("<", "").Replace("_", "").Replace(">", ""), "_", SlipID.ToString, "'>", l1, "</A>]"}
                Dim splitLink As String = String.Join("", split)

                ' s4 is the word that replaces SLIP in the cleaned section name, and its second
                ' choice depends on IsRLMagMedia.
                Dim s4 As String = EF("Slip", CStr(IIf(IsRLMagMedia, "relevé", "feuillet")))
                kMsg = Replace(kMsg, "[3]", FixEncoding(UnHtmlify(FormatReleve(CleanError(sSectionType).Replace("SLIP", s4)))))
                kMsg = Replace(kMsg, "[2]", FixEncoding(UnHtmlify(sCleanMessage)))
                kMsg = Replace(kMsg, "[1]", FixEncoding(UnHtmlify(sAddress)))
                ' Underscores in the slip name become spaces before the edit-slip link is appended
                ' outside the encoding.
                kMsg = Replace(kMsg, "[4]", FixEncoding(UnHtmlify(sSlipName).Replace("_", " ")) & splitLink)
                kMsg = Replace(kMsg, "[5]", FixEncoding(UnHtmlify(PrettyMessage(sMessage))))

            End If

            ' Transmitter entries hold only the tag, and the link always uses slot 0; "<T619>"
            ' gives "#T619_0".
            If bIsTransmitterError Then
                Dim sTail As String
                Dim l1 As String = EF(2146, "Edit transmitter information", "Modifier les renseignements sur le préparateur")
                TransErrorsCount = TransErrorsCount + 1
                ReDim Preserve TransErrors(TransErrorsCount - 1)
                TransErrors(TransErrorsCount - 1) = sXMLTag
                kMsg = DeBodify(My.Computer.FileSystem.ReadAllText(TemplatesDir & EF(2147, "tbl_tr.htm", "tbl_trFr.htm")))
                If ShowXml Then
                    kMsg = Replace(kMsg, "[SE]", errors)
                Else
                    kMsg = Mid(kMsg, 1, InStr(1, kMsg, "<!DSTART>") - 1) & Mid(kMsg, InStr(1, kMsg, "<!DSTOP>") + 8)
                End If
                sTail = " [<A HREF='#" & sSectionType.Replace("<", "").Replace("_", "").Replace(">", "") & "_0'>" & l1 & "</A>]"
                kMsg = Replace(kMsg, "[2]", FixEncoding(sCleanMessage))
                kMsg = Replace(kMsg, "[1]", FixEncoding(PrettyMessage(EF(2148, "Check the " & TranslateTag(sXMLTag, CleanError(sSectionType)) & " in the transmitter information.", "Vérifier " & TranslateTag(sXMLTag, CleanError(sSectionType)) & " dans les renseignements sur le préparateur."))) & sTail)
            End If
        End If

        ' Markup written as "{[...]}", such as "{[BR]}", becomes real tags here, after the data's
        ' own brackets were already turned into "[" and "]".
        kMsg = Replace(kMsg, "{[", "<")
        kMsg = Replace(kMsg, "]}", ">")


        ' Exit Function keeps the normal path from running into the Oops handler below.
        TranslateError2 = kMsg
        Exit Function

Oops:
        ' The fallback shows the validator text and the line; Str puts a leading space before a
        ' non-negative number, so 42 appears as " 42".
        kMsg = EF("Validator error message: ", "Message d'erreur : ") & errors & "<BR>" & EF("Line: ", "Ligne : ") & Str(lineNumber) & "<BR>" & EF("AvanTax eForms is unable to determine the exact source of the error. Please call technical support.", "AvanTax eForms est incapable de déterminer la source exacte de l'erreur. Veuillez communiquer avec le soutien technique.")
        TranslateError2 = kMsg
        Exit Function
        Resume
    End Function

End Class
