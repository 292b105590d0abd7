' Builds the Quebec transmitter block and the per-slip and summary records of an XML filing, then
' hands each finished record to WriteToDisk. Every builder first resets the shared MMRecord
' buffer. The slip and summary dispatchers pass this instance and CompanyRow to a form-specific
' code class chosen by slip type, then write whatever MMRecord holds afterwards. The transmitter
' writer fills MMRecord itself with AddLine calls between XMLSlipLine.StartSection and EndSection,
' and sets Aborted on failure. AppendTextFile cuts a buffer at its first "<!TH>" marker and
' appends the leading part through AppendStreamFile, which keeps one open append-mode StreamWriter
' per path in the parallel arrays StreamFileNames and StreamFileObjects.
Imports SYRIVO.ReturnDataSet
Imports DevExpress.Utils
Imports System.Data.SqlClient
Imports Common

Partial Public Class XmlFiling

#Region "Transmitter Slip"

    ''' <summary>
    ''' This is called once at the beginning.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WriteRLTransmitterRecord()

        ' StartSection runs before the Try, so an exception from it reaches the caller without
        ' setting Aborted. EndSection is reached only when every step inside the Try succeeds.
        XMLSlipLine.StartSection("", "", "", "PQC", "", -2, -1)

        Try
            ' Only the first return type sets the authorization number. Mid drops the first
            ' character and CInt parses the rest, so "R16" becomes 16. A non-numeric remainder
            ' throws, and the Catch below then skips the whole transmitter record, shows the error
            ' and aborts the run.
            Dim slipType As String = ReturnTypeList(0).Trim

            ' Format pads the parsed number to two digits, so "R1" gives 1 and then "01", while
            ' "R25" gives "25". A number with no case below, such as "R4" giving "04", sets
            ' RL_AuthNo to "??" and carries it into the live certification number.
            Select Case Format(CInt(Mid(slipType, 2)), "00")
                Case "01" : RL_AuthNo = RL1_AUTHNO
                Case "02" : RL_AuthNo = RL2_AUTHNO
                Case "03" : RL_AuthNo = RL3_AUTHNO
                Case "08" : RL_AuthNo = RL8_AUTHNO
                Case "15" : RL_AuthNo = RL15_AUTHNO
                Case "16" : RL_AuthNo = RL16_AUTHNO
                Case "18" : RL_AuthNo = RL18_AUTHNO
                Case "25" : RL_AuthNo = RL25_AUTHNO
                Case Else : RL_AuthNo = "??"
            End Select

            MMRecord = ""

            ' XML Header
            MMRecord = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>" & vbNewLine

            ' Only the years "09", "10" and "11" add a Transmission opening element, with
            ' VersionSchema set to "20" plus the year and ".1". Any other XMLYEARRL value adds no
            ' Transmission line at all.
            Select Case XMLYEARRL
                Case "09" : AddLine("", "", "", True, "Transmission VersionSchema=" & Chr(34) & "2009.1" & Chr(34) & " xmlns=" & Chr(34) & "http://www.mrq.gouv.qc.ca/T5" & Chr(34), "", 0, "xxxxx", "")
                Case "10" : AddLine("", "", "", True, "Transmission VersionSchema=" & Chr(34) & "2010.1" & Chr(34) & " xmlns=" & Chr(34) & "http://www.mrq.gouv.qc.ca/T5" & Chr(34), "", 0, "xxxxx", "")
                Case "11" : AddLine("", "", "", True, "Transmission VersionSchema=" & Chr(34) & "2011.1" & Chr(34) & " xmlns=" & Chr(34) & "http://www.mrq.gouv.qc.ca/T5" & Chr(34), "", 0, "xxxxx", "")
            End Select


            ' Structural elements are passed as a bare tag name with length 0 and the placeholder
            ' value "xxxxx". Every opening tag written here, such as "P", "Preparateur" or
            ' "Adresse", is matched by a "/"-prefixed call later on, so blocks must be added or
            ' removed in pairs.
            AddLine("", "", "", True, "P", "", 0, "xxxxx", "")
            ' The year is the literal "2012", and the same literal's last two digits form the
            ' "RQ-12" prefix of the certification number below.
            AddLine("", "", "", True, "Annee", "N", 4, "2012", "")

            ' In test mode TypeEnvoi is always "3", whatever MagDataType holds.
            If Not TestRL Then
                AddLine("X500", "Transmitter", "MagDataTypeRL", True, "TypeEnvoi", "N", 1, MagDataType, "")
            Else
                AddLine("X500", "Transmitter", "MagDataTypeRL", True, "TypeEnvoi", "N", 1, "3", "")
            End If

            AddLine("X501", "Transmitter", "MagSourceSlipRL", True, "Provenance", "C", 1, objUser._MagSourceSlipRL, "")
            AddLine("", "", "", True, "Preparateur", "", 0, "xxxxx", "")

            AddLine("X502", "Transmitter", "MagXmitterNoRL", True, "No", "C", 8, objUser._MagXmitterNoRL, "")
            AddLine("X503", "Transmitter", "MagXmitterTypeRL", False, "Type", "N", 1, objUser._MagXmitterTypeRL, "")
            AddLine("X504", "Transmitter", "MagName1", True, "Nom1", "C", T4OtherCodeLow, objUser._MagName1, "")
            AddLine("X505", "Transmitter", "MagName2", False, "Nom2", "C", T4OtherCodeLow, objUser._MagName2, "")
            If Trim(IfNull(objUser._MagAddress1, "")) <> "" Then
                AddLine("", "", "", True, "Adresse", "", 0, "xxxxx", "")
                AddLine("X506", "Transmitter", "MagAddress1", True, "Ligne1", "C", T4OtherCodeLow, objUser._MagAddress1, "")
                AddLine("X507", "Transmitter", "MagAddress2", False, "Ligne2", "C", T4OtherCodeLow, objUser._MagAddress2, "")
                AddLine("X508", "Transmitter", "MagCity", False, "Ville", "C", T4OtherCodeLow, objUser._MagCity, "")
                AddLine("X509", "Transmitter", "MagProv", False, "Province", "C", 20, objUser._MagProv, "")
                ' Spaces are removed so that a postal code entered as "H2X 1Y4" becomes "H2X1Y4"
                ' and fits the 6-character field.
                AddLine("X510", "Transmitter", "MagPostal", False, "CodePostal", "C", 6, Replace(objUser._MagPostal, " ", ""), "")
                AddLine("", "", "", True, "/Adresse", "", 0, "xxxxx", "")
            End If
            AddLine("", "", "", True, "/Preparateur", "", 0, "xxxxx", "")

            ' The Informatique block is skipped only when both the contact name and the phone are
            ' blank. If either one is filled, every field of the block is written.
            If Trim(IfNull(objUser._MagTechContact, "")) = "" And Trim(IfNull(objUser._MagTechPhone, "")) = "" Then

            Else
                AddLine("", "", "", True, "Informatique", "", 0, "xxxxx", "")
                AddLine("X511", "Transmitter", "MagTechContact", False, "Nom", "C", T4OtherCodeLow, objUser._MagTechContact, "")
                AddLine("X512", "Transmitter", "MagTechPhone", False, "IndRegional", "N", 3, FixAreaCode(objUser._MagTechPhoneAreaCode), "")
                AddLine("X513", "Transmitter", "MagTechPhone", False, "Tel", "C", 8, FormatPhone8(objUser._MagTechPhone), "")
                AddLine("X514", "Transmitter", "MagTechExt", False, "PosteTel", "C", 7, objUser._MagTechExt, "")
                Dim strLanguage As String = IfNull(objUser._MagTechLanguage, "")
                ' A language code of "E" is sent as "A". Any other value, including an empty one,
                ' passes through unchanged.
                AddLine("X515", "Transmitter", "MagTechLanguage", False, "Langue", "C", 1, IIf(strLanguage = "E", "A", strLanguage), "")
                AddLine("", "", "", True, "/Informatique", "", 0, "xxxxx", "")
            End If

            ' The Comptabilite block follows the same rule for the accounting contact: it is
            ' skipped only when both the name and the phone are blank.
            If Trim(IfNull(objUser._MagAcctContact, "")) = "" And Trim(objUser._MagAcctPhone) = "" Then

            Else
                AddLine("", "", "", True, "Comptabilite", "", 0, "xxxxx", "")
                AddLine("X516", "Transmitter", "MagAcctContact", False, "Nom", "C", T4OtherCodeLow, objUser._MagAcctContact, "")
                AddLine("X517", "Transmitter", "MagAcctPhone", False, "IndRegional", "N", 3, FixAreaCode(objUser._MagAcctPhoneAreaCode), "")
                AddLine("X518", "Transmitter", "MagAcctPhone", False, "Tel", "C", 8, FormatPhone8(objUser._MagAcctPhone), "")
                AddLine("X519", "Transmitter", "MagAcctExt", False, "PosteTel", "C", 5, objUser._MagAcctExt, "")
                Dim strLanguage As String = IfNull(objUser._MagAcctLanguage, "")
                AddLine("X520", "Transmitter", "MagAcctLanguage", False, "Langue", "C", 1, IIf(strLanguage = "E", "A", strLanguage), "")
                AddLine("", "", "", True, "/Comptabilite", "", 0, "xxxxx", "")
            End If


            ' Test runs always use the fixed certification number "RQ-12-99-999", whatever the
            ' slip type.
            If TestRL Then
                ' Test certification number
                AddLine("", "", "", False, "NoCertification", "C", 12, "RQ-" & Strings.Right("2012", 2) & "-99-999", "")
            Else  ' Live  RQ-xx-xxx-xxx
                ' A live number joins the year, the padded slip number and the authorization
                ' number. For "R1" this gives "RQ-12-01-" followed by RL1_AUTHNO.
                AddLine("", "", "", False, "NoCertification", "C", 12, "RQ-" & Strings.Right("2012", 2) & "-" & Format(CInt(Mid(slipType, 2)), "00") & "-" & RL_AuthNo, "")
            End If

            AddLine("", "Transmitter", "", True, "NomLogiciel", "C", 40, "AvanTax eForms", "")
            AddLine("", "Transmitter", "", True, "VersionLogiciel", "C", 15, My.Application.Info.Version.ToString, "")

            AddLine("X521", "Transmitter", "MagEmail", True, "CourrielResponsable", "C", 60, objUser._MagEmail, "")
            Dim strLanguage1 As String = IfNull(objUser._MagTechLanguage, "")
            ' CourrielLangue reuses the technical contact's language, with the same "E" to "A"
            ' mapping, rather than the accounting contact's.
            AddLine("", "Transmitter", "", True, "CourrielLangue", "C", 1, IIf(strLanguage1 = "E", "A", strLanguage1), "")

            AddLine("", "", "", True, "/P", "", 0, "xxxxx", "")

            XMLSlipLine.EndSection()

            ' The record is written only if every step above succeeded. Any exception discards it,
            ' shows the error and aborts the run, as WriteMMCompanyXmlRL does.
            WriteToDisk(MMRecord)
        Catch ex As Exception
            ' Setting Aborted lets the caller stop the run. Because the Catch sits before
            ' WriteToDisk, nothing from a partly built transmitter record is written.
            RemoteClass.ShowErrorMessage(ex, "")
            Aborted = True
        End Try

    End Sub

#End Region

#Region "T3 Summaries and Subs"

    ''' <summary>
    ''' Writes the supplementary record for the given slip type
    ''' </summary>
    ''' <param name="slipType"></param>
    ''' <param name="rowSlip"></param>
    ''' <remarks></remarks>
    Public Sub WriteMMSup(ByVal slipType As String, ByVal rowSlip As DataRow, ByVal rowSummary As DataRow)

        ' Each case creates the code class for its form and passes this instance and CompanyRow.
        ' Only T5, NR4, R15, T5008, RRSP and TFSA also receive rowSummary; the other forms ignore
        ' it.
        Try
            ' MMRecord is shared by every builder, so it is cleared before each record. Without
            ' this, a previous record's text could be written again with this one.
            MMRecord = ""

            ' A slip type with no matching case writes nothing and raises no error. Errors here
            ' are shown but do not set Aborted, so the run carries on with the next slip.
            Select Case slipType
                Case "T3"
                    Dim MM As New T3_Code
                    MM.MMSUP(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "T4A"
                    Dim MM As New T4A_Code
                    MM.MMSUP(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "T5"
                    Dim MM As New T5_Code
                    MM.MMSUP(Me, rowSlip, rowSummary, CompanyRow)
                    WriteToDisk(MMRecord)

                ' "T4INT" and "T4" both use T4_Code and produce the same record layout.
                Case "T4INT", "T4"
                    Dim MM As New T4_Code
                    MM.MMSUP(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "T5018"
                    Dim MM As New T5018_Code
                    MM.MMSup(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "NR4"
                    Dim MM As New NR4_Code
                    MM.MMSup(Me, rowSlip, rowSummary, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "T4ANR"
                    Dim MM As New T4ANR_Code
                    MM.MMSup(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "T1204"
                    Dim MM As New T1204_Code
                    MM.MMSup(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)


                ' The Quebec "R" forms call the MMSupRL entry point, while the federal forms call
                ' MMSup or MMSUP.
                Case "R1"
                    Dim MM As New R1_Code
                    MM.MMSupRL(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "R3"
                    Dim MM As New R3_Code
                    MM.MMSUPRL(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "R2"
                    Dim MM As New R2_Code
                    MM.MMSupRL(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "R8"
                    Dim MM As New R8_Code
                    MM.MMSupRL(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "R16"
                    Dim MM As New R16_Code
                    MM.MMSupRL(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "R25"
                    Dim MM As New R25_Code
                    MM.MMSupRL(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "T4RSP"
                    Dim MM As New T4RSP_Code
                    MM.MMSup(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "T4RIF"
                    Dim MM As New T4RIF_Code
                    MM.MMSup(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "T5007"
                    Dim MM As New T5007_Code
                    MM.MMSup(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "R15"
                    Dim MM As New R15_Code
                    MM.MMSupRL(Me, rowSlip, rowSummary, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "R18"
                    Dim MM As New R18_Code
                    MM.MMSupRL(Me, rowSlip, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "T5008"
                    Dim MM As New T5008_Code
                    MM.MMSUP(Me, rowSlip, rowSummary, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "RRSP"
                    Dim MM As New RRSP_Code
                    MM.MMSUP(Me, rowSlip, rowSummary, CompanyRow)
                    WriteToDisk(MMRecord)

                Case "TFSA"
                    Dim MM As New TFSA_Code
                    MM.MMSup(Me, rowSlip, rowSummary, CompanyRow)
                    WriteToDisk(MMRecord)

            End Select

        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "")
        End Try

    End Sub
    ''' <summary>
    ''' Writes one summary record per slip type, passing slipCount through as the last argument to
    ''' the form's summary method. As with slips, an unmatched type writes nothing and an exception
    ''' is shown without setting Aborted.
    ''' </summary>
    Public Sub WriteMMSum(ByVal slipCount As Integer, ByVal slipType As String, ByVal rowSummary As DataRow)

        Try

            ' The buffer is cleared for the same reason as in WriteMMSup, because the summary
            ' builders share MMRecord with every other writer.
            MMRecord = ""

            Select Case slipType
                Case "T3"
                    Dim MM As New T3_Code
                    MM.MMSUM(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "T4A"
                    Dim MM As New T4A_Code
                    MM.MMSUM(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "T5"
                    Dim MM As New T5_Code
                    MM.MMSUM(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "T4INT", "T4"
                    Dim MM As New T4_Code
                    MM.MMSum(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "NR4"
                    Dim MM As New NR4_Code
                    MM.MMSum(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "T4ANR"
                    Dim MM As New T4ANR_Code
                    MM.MMSum(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "T1204"
                    Dim MM As New T1204_Code
                    MM.MMSum(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "T5018"
                    Dim MM As New T5018_Code
                    MM.MMSum(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)


                Case "R1"
                    Dim MM As New R1_Code
                    MM.MMSumRL(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)


                Case "R3"
                    Dim MM As New R3_Code
                    MM.MMSumRL(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)
                Case "R2"
                    Dim MM As New R2_Code
                    MM.MMSumRL(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "R8"
                    Dim MM As New R8_Code
                    MM.MMSumRL(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)


                Case "R16"
                    Dim MM As New R16_Code
                    MM.MMSumRL(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "R25"
                    Dim MM As New R25_Code
                    MM.MMSumRL(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "T4RSP"
                    Dim MM As New T4RSP_Code
                    MM.MMSum(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "T4RIF"
                    Dim MM As New T4RIF_Code
                    MM.MMSum(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "T5007"
                    Dim MM As New T5007_Code
                    MM.MMSum(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)


                Case "R15"
                    Dim MM As New R15_Code
                    MM.MMSumRL(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)


                Case "R18"
                    Dim MM As New R18_Code
                    MM.MMSumRL(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "T5008"
                    Dim MM As New T5008_Code
                    MM.MMSUM(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "RRSP"
                    Dim MM As New RRSP_Code
                    MM.MMSUM(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)

                Case "TFSA"
                    Dim MM As New TFSA_Code
                    MM.MMSum(Me, rowSummary, CompanyRow, slipCount)
                    WriteToDisk(MMRecord)


            End Select

        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the text before the first "&lt;!TH&gt;" marker and hands the rest back through the
    ''' ByRef data. The function result itself is always "". For "abc&lt;!TH&gt;def", InStr returns
    ''' 4, so "abc" is appended and data becomes "def". A caller with several markers must call this
    ''' once per marker.
    ''' </summary>
    Private Function AppendTextFile(ByVal path As String, ByRef data As String) As String

        Dim data1 As String
        ' When data has no marker, InStr returns 0 and Mid receives a length of -1, which throws
        ' an ArgumentException before anything is written.
        data1 = Mid(data, 1, InStr(1, data, "<!TH>") - 1)
        ' The marker is 5 characters long, so adding 5 skips past the whole marker.
        AppendTextFile = Mid(data, InStr(1, data, "<!TH>") + 5)
        AppendStreamFile(path, data1)
        data = AppendTextFile
        AppendTextFile = ""

    End Function

    ''' <summary>
    ''' Writers are opened in append mode and cached by path for reuse across calls. Nothing here
    ''' flushes or closes them, so written text may stay in the StreamWriter buffer until it is
    ''' flushed or closed.
    ''' </summary>
    Private Sub AppendStreamFile(ByVal path As String, ByVal data As String)

        Dim index As Integer
        Dim sw As IO.StreamWriter

        ' StreamFileNames must already be an array, even an empty one, because Array.IndexOf and
        ' Length both fail on Nothing. Paths are matched by exact string equality, so two
        ' spellings of the same file get two separate writers.
        index = Array.IndexOf(StreamFileNames, path)

        If index < 0 Then
            sw = New IO.StreamWriter(path, True)
            ' Both arrays grow by one slot at a time and stay the same length, so an index into
            ' one is valid for the other. Starting from empty arrays, index becomes 1 and the new
            ' path and writer are stored at position 0.
            index = StreamFileNames.Length + 1
            Array.Resize(StreamFileNames, index)
            Array.Resize(StreamFileObjects, index)
            StreamFileNames(index - 1) = path
            StreamFileObjects(index - 1) = sw
        Else
            sw = StreamFileObjects(index)
        End If

        ' The text is appended with no separator or line break added, so any layout must already
        ' be present in data.
        sw.Write(data)
    End Sub


#End Region

End Class
