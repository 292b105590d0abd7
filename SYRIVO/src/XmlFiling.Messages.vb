' Turns message keys into field descriptions for error text, classifies form names as federal
' slips or summaries, and checks what the user typed for the XML filing. GetMessage answers
' TRANSMITTER keys from a fixed table. Every other form is looked up in the XMLMessageIndex table
' of the METADATAR metadata, and if that fails the lookup is tried again with the schedule name
' swapped for its summary name, or the other way round. ValidName and ValidateByRegEx return a
' pass flag, and ValidName also sets WarningStar and fills a message through its ByRef argument.
' RemoveTag strips one element's tags and spaces and returns a missing-data message when nothing
' is left.
Imports System.Text.RegularExpressions
Imports Common.Globals

Partial Public Class XmlFiling


#Region "Save & Load XML wild cards ideas"


#End Region


#Region "Class Members"

    ''' <summary>
    ''' Returns a short field description for key within form, which is used to build error text. An
    ''' unknown TRANSMITTER key gives "transmitter information", a key not found for any other form
    ''' gives "data", and TRANSMITTER key X010 maps to an empty string.
    ''' </summary>
    Private Shared Function GetMessage(ByVal key As String, form As String) As String


        GetMessage = ""      'generic error message


        ' Normalising the name makes form matching ignore case and padding, so " transmitter"
        ' still selects the fixed table. The normalised name is also the one passed to the
        ' metadata query.
        form = form.ToUpper.Trim
        'go to default behaviour - descriptive error message
        Select Case form
            Case "TRANSMITTER"
                ' Two key ranges share this table, X500 to X521 and X001 to X017. The pairs
                ' X512/X513 and X517/X518 give identical text.
                Select Case key
                    Case "X500"
                        GetMessage = EF("type of package", "type d’envoi")
                    Case "X501"
                        GetMessage = EF("source of RL slips used", "")
                    Case "X502"
                        GetMessage = EF("transmitter number", "numéro de préparateur")
                    Case "X503"
                        GetMessage = EF("transmitter type", "type de préparateur")
                    Case "X504"
                        GetMessage = EF("name of transmitter - line 1", "nom du préparateur - ligne 1")
                    Case "X505"
                        GetMessage = EF("name of transmitter - line 2", "nom du préparateur - ligne 2")
                    Case "X506"
                        GetMessage = EF("transmitter address - line 1", "adresse du préparateur - ligne 1")
                    Case "X507"
                        GetMessage = EF("transmitter address - line 2", "adresse du préparateur - ligne 2")
                    Case "X508"
                        GetMessage = EF("transmitter city", "ville du préparateur")
                    Case "X509"
                        GetMessage = EF("transmitter province", "province du préparateur")
                    Case "X510"
                        GetMessage = EF("transmitter postal code", "code postal du préparateur")
                    Case "X511"
                        GetMessage = EF("name of technical contact person", "nom de la personne-ressource")
                    Case "X512"
                        GetMessage = EF("technical contact phone", "téléphone de la personne-ressource")
                    Case "X513"
                        GetMessage = EF("technical contact phone", "téléphone de la personne-ressource")
                    Case "X514"
                        GetMessage = EF("technical contact extension", "poste de la personne-ressource")
                    Case "X515"
                        GetMessage = EF("technical contact language", "langue de la personne-ressource")
                    Case "X516"
                        GetMessage = EF("name of accounting contact", "nom du contact de comptabilité")
                    Case "X517"
                        GetMessage = EF("accounting contact phone", "téléphone du contact de comptabilité")
                    Case "X518"
                        GetMessage = EF("accounting contact phone", "téléphone du contact de comptabilité")
                    Case "X519"
                        GetMessage = EF("accounting contact extension", "poste du contact de comptabilité")
                    Case "X520"
                        GetMessage = EF("accounting contact language", "langue du contact de comptabilité")
                    Case "X521"
                        GetMessage = EF("technical contact email address", "courriel de la personne-ressource")

                    Case "X001"
                        GetMessage = EF("report type code", "code du genre de déclaration")
                    Case "X002"
                        GetMessage = EF("transmitter number", "numéro de préparateur")
                    Case "X003"
                        GetMessage = EF("technical contact lanugage", "langue")
                    Case "X004"
                        GetMessage = EF("transmitter name", "nom du préparateur")
                    Case "X005"
                        GetMessage = EF("transmitter name line 2", "nom du préparateur - ligne 2")
                    Case "X006"
                        GetMessage = EF("address line 1", "adresse du préparateur - ligne 1")
                    Case "X007"
                        GetMessage = EF("address line 2", "adresse du préparateur - ligne 2")
                    Case "X008"
                        GetMessage = EF("city", "ville")
                    Case "X009"
                        GetMessage = EF("province", "province")
                    Case "X010"
                        GetMessage = ""
                    Case "X011"
                        GetMessage = EF("country", "pays")
                    Case "X012"
                        GetMessage = EF("postal code", "code postal")
                    Case "X013"
                        GetMessage = EF("technical contact", "nom de la personne-ressource")
                    Case "X014"
                        GetMessage = EF("technical contact area code", "ind. rég. de la personne-ressource")
                    Case "X015"
                        GetMessage = EF("technical contact phone number", "téléphone de la personne-ressource")
                    Case "X016"
                        GetMessage = EF("technical contact phone extension", "poste de la personne-ressource")
                    Case "X017"
                        GetMessage = EF("technical contact email address", "courriel de la personne-ressource")


                    Case Else
                        GetMessage = "transmitter information"
                        ' The assert fires only for developers; other users get the generic text
                        ' without any prompt.
                        If IsDeveloper() Then Debug.Assert(False, "Invalid message index for TRANSMITTER: [" & key & "]")
                End Select
            Case Else

                Dim formSchedule As String
                ' The messages are in the print metadata of the form's family; nothing else opens it first.
                DT.DataAccessInterface.CreateMetadataRConnection(form, DT.DataAccess.ConnectionStateType.Normal)

                ' Reads the French or the English column, chosen by UILanguage, and matches both
                ' MessageNumber and FormName. Single quotes are doubled so that a key or form name
                ' containing an apostrophe keeps the filter string intact. The empty-string
                ' default given to IfNull lets the next test treat a missing row the same as an
                ' empty message.
                GetMessage = Common.Globals.IfNull( _
                DT.DataAccessInterface.DLookup( _
                IIf(UILanguage = "F", "French", "English"), "XMLMessageIndex", "MessageNumber='" & Replace(key, "'", "''") & "' AND FormName='" & Replace(form, "'", "''") & "'", "METADATAR"), "")
                If GetMessage = "" Then
                    'try checking if the form is a summary (ProfileLetter) versus schedule (Form)
                    formSchedule = IIf(form.Contains("SUM"), form.Replace("SUM", ""), form & "SUM")
                    GetMessage = Common.Globals.IfNull( _
                    DT.DataAccessInterface.DLookup( _
                    IIf(UILanguage = "F", "French", "English"), "XMLMessageIndex", "MessageNumber='" & Replace(key, "'", "''") & "' AND FormName='" & Replace(formSchedule, "'", "''") & "'", "METADATAR"), "")
                End If
                ' Reached when neither name has the message. The caller still gets the word
                ' "data", so its error text stays readable.
                If GetMessage = "" Then
                    'error message not found
                    If IsDeveloper() Then Debug.Assert(GetMessage > "", "Missing message in MetaDataR for " & form & ", Message# " & key)
                    GetMessage = "data"
                End If
        End Select

    End Function

    ''' <summary>
    ''' Returns True for the listed federal slip names and for each of their SUM summary forms, and
    ''' False otherwise. The comparison ignores case but not surrounding spaces, so "t4a" is True
    ''' and " T4A" is False.
    ''' </summary>
    Private Shared Function FederalForm(ByVal form As String) As Boolean

        Select Case UCase(form)
            Case "T4", "T4A", "T4ANR", "NR4", "T5", "T1204", "T5018", "T4ARCA", "T4PS", "T5013", _
                 "T4RSP", "T4RIF", "T5007", "T5008", "RRSP", "TFSA"
                Return True
            Case "T4SUM", "T4ASUM", "T4ANRSUM", "NR4SUM", "T5SUM", "T1204SUM", "T5018SUM", "T4ARCASUM", "T4PSSUM", "T5013SUM", _
                 "T4RSPSUM", "T4RIFSUM", "T5007SUM", "T5008SUM", "RRSPSUM", "TFSASUM"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>Cell content validation by Regular Expression (Name, SIN, Date, Country, County)</summary>
    ''' <param name="pattern">The regular expression string that performs validation</param>
    ''' <param name="dataToTest">The cell content entered by user</param>
    ''' <returns>True - data is correct</returns>
    Private Function ValidateByRegEx(ByVal pattern As String, ByVal dataToTest As String) As Boolean
        '10-Sep-2012 implemented a centralized data validation using regular expressions
        Dim validator As New Regex(pattern)

        ' A match counts only if it covers the whole input. Each pass of the loop overwrites the
        ' result, so only the last match decides, and with no matches the function keeps its
        ' default False. For example, pattern "\d+" on "12a" matches only "12", which gives False.
        For Each m As Match In validator.Matches(dataToTest)
            If m.Value = dataToTest Then
                ValidateByRegEx = True
            Else
                ValidateByRegEx = False
            End If
        Next
        validator = Nothing
        Return ValidateByRegEx
    End Function

    ''' <summary>Name validation. Checks if User entered text is correctly formatted in the Name field</summary>
    ''' <param name="dataToTest">Entered text</param>
    ''' <param name="messageX">has a meaningful message depending on language UI</param>
    ''' <returns>True - data is valid, False - data has errors</returns>
    Private Function ValidName(ByVal dataToTest As String, ByRef messageX As String, ByVal form As String) As Boolean

        ' The name is valid unless it has no comma, so an empty entry fails. messageX is written
        ' only on failure, which means the caller's earlier value survives a pass.
        ValidName = True
        ' Left is case-sensitive here, so only form names starting with an uppercase "R" get the
        ' "!" marker. Every other form, including an empty name, gets "*". The message text is the
        ' same in both branches.
        If Left(form, 1) = "R" Then
            If InStr(1, dataToTest, ",") = 0 Then
                WarningStar = "!"
                messageX = EF(605, "Format: SURNAME, Firstname Initial", "Format: NOM DE FAMILLE, Prénom Initial")
                ValidName = False
            End If
        Else
            If InStr(1, dataToTest, ",") = 0 Then
                WarningStar = "*"
                messageX = EF(605, "Format: SURNAME, Firstname Initial", "Format: NOM DE FAMILLE, Prénom Initial")
                ValidName = False
            End If
        End If

    End Function

    ''' <summary>Removes invalid XML</summary>
    ''' <param name="badLine">The received as parameter element formatted as XML tagged element </param>
    ''' <param name="tag">Element XML tag to be removed</param>
    ''' <returns>A correctly formatted XML tagged element missing the XML tag specified as parameter or flagged as missing</returns>
    Private Shared Function RemoveTag(ByVal badLine As Object, ByVal tag As Object) As String

        '24-Sep-2012 removing invalid XML tag
        RemoveTag = CStr(badLine)
        ' The tags are built from tag exactly as given, so only opening and closing tags with the
        ' same case and no attributes are stripped. Every occurrence is removed.
        RemoveTag = Replace(RemoveTag, "<" + tag + ">", "")
        RemoveTag = Replace(RemoveTag, "</" + tag + ">", "")
        ' All spaces are removed, including those inside the value: "<Name> A B </Name>" with tag
        ' "Name" becomes "AB".
        RemoveTag = Replace(RemoveTag, " ", "")
        ' An element that held only tags and spaces is reported as missing data instead of being
        ' returned empty.
        If RemoveTag = "" Then
            RemoveTag = EF(2238, "Data is missing", "Données manquantes")
        End If
    End Function


#End Region



End Class
