' Supports building the filing output and its HTML warning report. Tag, form and field names are
' translated through TagList, read up to TagCount, whose pipe-delimited entries hold tag, form,
' field, table and a fifth alternate-form column. Warning tables grow inside the shared
' CriticalInfo string as placeholder markers are swapped for template bodies from TemplatesDir.
' DoATable must run before DoATableRow or DoATableRow2 so that their rows land in the newest
' table. Messages are tidied by PrettyMessage, and dates are emitted as nested elements through
' AddLine.
Imports Common.DBCommon
Imports System.Data.SqlClient
Imports SYRIVO.XmlFiling
Imports System.Math
Imports System.text.RegularExpressions
Imports Common.Constants
Imports Common.Validation
Imports Common.Globals


Imports DevExpress.XtraEditors

Partial Public Class XmlFiling

#Region "Declarations"
    Public Structure ReturnInfo
        Public CompanyNumber As String
        Public ReturnType As String
        Public SlipsFiled As Long
    End Structure

#End Region

    ''' <summary>
    ''' Upper-cases the code before matching, so "r1int" and "R1 SLIP" both give "RL-1"; any
    ''' unmatched text comes back unchanged, in its original case.
    ''' </summary>
    Private Function FormatReleve(ByVal text As String) As String
        Select Case UCase(text)
            Case "R1", "R1INT", "R1MAG", "R1 SLIP" : Return "RL-1"
            Case "R2", "R2INT", "R2MAG", "R2 SLIP" : Return "RL-2"
            Case "R3", "R3INT", "R3MAG", "R3 SLIP" : Return "RL-3"
            Case "R8", "R8INT", "R8MAG", "R8 SLIP" : Return "RL-8"
            Case "R15", "R15INT", "R15MAG", "R15 SLIP" : Return "RL-15"
            Case "R16", "R16INT", "R16MAG", "R16 SLIP" : Return "RL-16"
            Case "R18", "R18INT", "R18MAG", "R18 SLIP" : Return "RL-18"
            Case "R25", "R25INT", "R25MAG", "R25 SLIP" : Return "RL-25"
            Case Else : Return text
        End Select
    End Function

    ''' <summary>
    ''' Scans TagList in order and returns the third part of the first entry whose tag and form
    ''' parts match, ignoring case and outer spaces. "" means no match, and an entry with fewer than
    ''' three parts throws.
    ''' </summary>
    Private Function TagToField(ByVal form As Object, ByVal tag As Object) As String

        Dim result As String = ""

        For i As Integer = 0 To TagCount - 1
            Dim x() As String = Split(TagList(i), "|")
            Dim tagName As String = x(0)
            Dim formName As String = x(1)
            Dim fieldName As String = x(2)

            If UCase(Trim(tagName)) = UCase(Trim(tag)) And UCase(Trim(formName)) = UCase(Trim(form)) Then
                result = fieldName
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Reverse lookup: matches the field and form parts and returns the first part of the first
    ''' hit, or "" when nothing matches.
    ''' </summary>
    Private Function FieldToTag(ByVal form As String, ByVal field As String) As String

        Dim result As String = ""
        Try

            For i As Integer = 0 To TagCount - 1
                Dim x() As String = Split(TagList(i), "|")
                Dim tagName As String = x(0)
                Dim formName As String = x(1)
                Dim fieldName As String = x(2)

                If UCase(Trim(fieldName)) = UCase(Trim(field)) And UCase(Trim(formName)) = UCase(Trim(form)) Then
                    result = tagName
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' On any exception the form name is shown, and the result found so far is returned,
            ' normally "".
            MsgBox(form)
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Old item and row markers are removed before the new table body is inserted, so the only
    ''' markers left for the row methods that follow come from that body.
    ''' </summary>
    Private Sub DoATable(ByVal title As String)

        'title
        CriticalInfo = Replace(CriticalInfo, "<!item>", "")
        CriticalInfo = Replace(CriticalInfo, "<!item2>", "")
        CriticalInfo = Replace(CriticalInfo, "<!Ritem>", "")
        CriticalInfo = Replace(CriticalInfo, "<!Ritem2>", "")
        CriticalInfo = Replace(CriticalInfo, "<!ROW>", "")
        CriticalInfo = Replace(CriticalInfo, "<!ROW2>", "")
        CriticalInfo = Replace(CriticalInfo, "[INFO]", "<!TH>" & DeBodify(My.Computer.FileSystem.ReadAllText(TemplatesDir & EF(2239, "tbl_warning.htm", "tbl_warningFr.htm"))))
        ' Filling [INFO] before promoting [INFO2] leaves exactly one insertion point for the next
        ' table; in the other order both markers would receive this table.
        CriticalInfo = Replace(CriticalInfo, "[INFO2]", "[INFO]")
        CriticalInfo = Replace(CriticalInfo, "[Title]", title)
        CriticalInfo = Replace(CriticalInfo, "'spacer.jpg'", "'" & TemplatesDir & "spacer.jpg'")
        AppendTextFile(WarningFileName, CriticalInfo)

    End Sub

    ''' <summary>
    ''' When isNew is True, a new row group headed by sA is opened first; every call then adds one
    ''' detail line showing the tidied message sB and the value sC.
    ''' </summary>
    Public Sub DoATableRow(ByVal isNew As Boolean, ByVal sA As String, ByVal sB As String, ByVal sC As String)

        If isNew Then
            ' Clearing the previous row's detail markers means any <!Ritem> left afterwards comes
            ' from the new row template, so details attach to the new row.
            CriticalInfo = Replace(CriticalInfo, "<!Ritem>", "")
            CriticalInfo = Replace(CriticalInfo, "<!Ritem2>", "")
            CriticalInfo = Replace(CriticalInfo, "<!item>", DeBodify(My.Computer.FileSystem.ReadAllText(TemplatesDir & "tbl_warningROW.txt")))
            CriticalInfo = Replace(CriticalInfo, "<!item2>", "<!item>")
            CriticalInfo = Replace(CriticalInfo, "[CC]", sA)
        End If
        ' Same relay as the item markers: <!Ritem> takes the detail template and <!Ritem2> becomes
        ' the next slot. [DD] and [EE] are filled after insertion, so the detail just inserted
        ' receives the values.
        CriticalInfo = Replace(CriticalInfo, "<!Ritem>", "<!TH>" & DeBodify(My.Computer.FileSystem.ReadAllText(TemplatesDir & "tbl_warningROWd.txt")))
        CriticalInfo = Replace(CriticalInfo, "<!Ritem2>", "<!Ritem>")
        CriticalInfo = Replace(CriticalInfo, "[DD]", PrettyMessage(sB))
        CriticalInfo = Replace(CriticalInfo, "[EE]", sC)
        AppendTextFile(WarningFileName, CriticalInfo)
    End Sub

    ''' <summary>
    ''' Two-column form of DoATableRow using the ROW2 templates: isNew opens a row group with no
    ''' header value, and each call fills [GG] with the tidied sA and [HH] with sB.
    ''' </summary>
    Private Sub DoATableRow2(ByVal isNew As Boolean, ByVal sA As String, ByVal sB As String)

        If isNew Then
            CriticalInfo = Replace(CriticalInfo, "<!Ritem>", "")
            CriticalInfo = Replace(CriticalInfo, "<!Ritem2>", "")
            CriticalInfo = Replace(CriticalInfo, "<!item>", DeBodify(My.Computer.FileSystem.ReadAllText(TemplatesDir & "tbl_warningROW2.txt")))
            CriticalInfo = Replace(CriticalInfo, "<!item2>", "<!item>")
        End If
        CriticalInfo = Replace(CriticalInfo, "<!Ritem>", "<!TH>" & DeBodify(My.Computer.FileSystem.ReadAllText(TemplatesDir & "tbl_warningROWd2.txt")))
        CriticalInfo = Replace(CriticalInfo, "<!Ritem2>", "<!Ritem>")
        CriticalInfo = Replace(CriticalInfo, "[GG]", PrettyMessage(sA))
        CriticalInfo = Replace(CriticalInfo, "[HH]", sB)
        AppendTextFile(WarningFileName, CriticalInfo)
    End Sub

    ''' <summary>
    ''' Returns the text between the first &lt;BODY&gt; and &lt;/BODY&gt;, found case-insensitively,
    ''' so a full page template can be spliced into the report. For
    ''' "&lt;html&gt;&lt;body&gt;Hi&lt;/body&gt;", the tags sit at 7 and 15, giving Mid(text, 13, 2)
    ''' = "Hi". If either tag is missing, the whole text is returned.
    ''' </summary>
    Private Shared Function DeBodify(ByVal text As String) As String

        Dim utext As String, startAt, endAt As Long
        utext = UCase(text)
        startAt = InStr(1, utext, "<BODY>")
        endAt = InStr(1, utext, "</BODY>")
        If startAt = 0 Or endAt = 0 Then
            Return text
        Else
            Return Mid(text, startAt + 6, endAt - startAt - 6)
        End If


    End Function

    ''' <summary>
    ''' &amp; is escaped first so that the entities added by the later steps are not escaped a
    ''' second time.
    ''' </summary>
    Private Shared Function Htmlify(ByVal toclean) As String
        toclean = toclean.Replace("&", "&amp;")
        toclean = toclean.Replace("<", "&lt;")
        toclean = toclean.Replace("""", "&quot;")
        toclean = toclean.Replace(">", "&gt;")
        toclean = toclean.Replace("'", "&apos;")
        Return toclean
    End Function

    Private Shared Function UnHtmlify(ByVal toClean As String) As String
        toClean = toClean.Replace("&lt;", "<")
        toClean = toClean.Replace("&quot;", """")
        toClean = toClean.Replace("&gt;", ">")
        toClean = toClean.Replace("&apos;", "'")
        ' &amp; is decoded last, so "&amp;lt;" becomes "&lt;" rather than "<", which reverses
        ' Htmlify.
        toClean = toClean.Replace("&amp;", "&")
        Return toClean
    End Function

#Region "TAG database routines"
    'TAG database routines

    Private Function TranslateTag2(ByVal field, ByVal form) As String

        ' Matches on field and on the second part, held here in tagName. It returns GetMessage for
        ' the entry's table column, passing the fifth part instead of the form when the
        ' standardized form is exactly "COMPANY".
        form = StandardizeForm(form)
        Dim result As String = ""
        For i As Integer = 0 To TagCount - 1
            Dim x() As String = Split(TagList(i), "|")
            Dim tagName As String = x(1)
            Dim fieldName As String = x(2)
            Dim sTableName As String = x(3)
            Dim companyName As String = x(4)
            If UCase(Trim(fieldName)) = UCase(Trim(field)) And UCase(Trim(tagName)) = UCase(Trim(form)) Then
                result = GetMessage(sTableName, IIf(form = "COMPANY", companyName, form))
                Exit For
            End If
        Next
        Return result

    End Function

    ''' <summary>
    ''' Works out which form a tag belongs to. An entry matching on its form column returns the
    ''' standardized form itself, while an entry whose fifth part matches returns that entry's form
    ''' column. Both tests run per entry, so the first entry passing either one decides; "" means
    ''' none did.
    ''' </summary>
    Private Function GetTrueSourceTable(ByVal tag As String, ByVal form As String) As String
        form = StandardizeForm(form)
        Dim result As String = ""
        For i As Integer = 0 To TagCount - 1
            Dim x() As String = Split(TagList(i), "|")
            Dim tagName As String = x(0)
            Dim formName As String = x(1)
            Dim sTableName As String = x(3)
            Dim companyName As String = x(4)
            If UCase(Trim(tagName)) = UCase(Trim(tag)) And UCase(Trim(formName)) = UCase(Trim(form)) Then
                result = form
                Exit For

            End If
            If companyName <> "" Then
                If UCase(Trim(tagName)) = UCase(Trim(tag)) And UCase(Trim(companyName)) = UCase(Trim(form)) Then
                    result = formName
                    Exit For
                End If
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Uses the same matching as GetTrueSourceTable but returns GetMessage for the entry's table
    ''' column. A form match passes the form, or the fifth part when the form is "COMPANY"; a
    ''' fifth-part match passes the fifth part.
    ''' </summary>
    Private Function TranslateTag(ByVal tag As String, ByVal form As String) As String
        form = StandardizeForm(form)
        Dim result As String = ""
        For i As Integer = 0 To TagCount - 1
            Dim x() As String = Split(TagList(i), "|")
            Dim tagName As String = x(0)
            Dim formName As String = x(1)
            Dim sTableName As String = x(3)
            Dim companyName As String = x(4)
            If UCase(Trim(tagName)) = UCase(Trim(tag)) And UCase(Trim(formName)) = UCase(Trim(form)) Then
                result = GetMessage(sTableName, IIf(form = "COMPANY", companyName, form))
                Exit For

            End If
            If companyName <> "" Then
                If UCase(Trim(tagName)) = UCase(Trim(tag)) And UCase(Trim(companyName)) = UCase(Trim(form)) Then
                    result = GetMessage(sTableName, companyName)
                    Exit For
                End If
            End If
        Next
        Return result
    End Function

    'TAG database routines
#End Region

#Region "Error handling"
    'Error handling


    Private Function PrettyMessage(ByVal message As String) As String
        ' Drops one leading and one trailing hyphen and a leading lower-case "is ", capitalizes
        ' the first letter, and ends the text with exactly one full stop. " - is missing the date.
        ' " becomes "Missing the date.", and an empty message becomes ".".
        message = Trim(message)
        If Left(message, 1) = "-" Then message = Mid(message, 2)
        If message.EndsWith("-") Then message = message.Substring(0, message.Length - 1)
        message = Trim(message)
        If Left(message, 3) = "is " Then message = Mid(message, 4)
        message = Trim(message)
        message = Replace(message, "  ", " ")
        message = UCase(Left(message, 1)) + Mid(message, 2)
        If Right(message, 1) = "." Then message = Mid(message, 1, Len(message) - 1)
        message = message & "."
        Return message
    End Function

    ''' <summary>
    ''' Validates one tag's value through MasterValidator in "TEST2" mode and returns "" when it
    ''' passes, otherwise the text left in result. The section is standardized and stripped of
    ''' spaces first, so TagList form names must match that space-free form. "Data is missing" is
    ''' passed on as an empty value.
    ''' </summary>
    Private Function MessageTag(ByVal tag, ByVal section, ByVal badLine, ByVal recType) As String

        section = StandardizeForm(section)
        section = Replace(section, " ", "")

        If badLine = "Data is missing" Then badLine = ""
        Dim bFed As Boolean = FederalForm(section)
        Dim result As String = ""

        Dim x As Boolean = MasterValidator(section, TagToField(section, tag), badLine, result, "TEST2", bFed, recType, "U")
        If x Then
            Return ""
        Else
            Return result
        End If
    End Function

#End Region

    ''' <summary>
    ''' Writes a sectionTag element whose year, month and day children go through AddLine with
    ''' length arguments 4, 2 and 2. orderYmd False writes day, month, year instead, and hasYear
    ''' False leaves the year out. For 2023-03-05 in the default order, the children carry 2023, 3
    ''' and 5.
    ''' </summary>
    Public Sub BuildDateAfterValidation(ByVal sectionTag As String, ByVal slipRow As DataRow, ByVal englishField As String, ByVal formName As String, ByVal dbField As String, ByVal isRequired As Boolean, ByVal tagYear As String, ByVal tagMonth As String, ByVal tagDay As String, Optional ByVal hasYear As Boolean = True, Optional ByVal orderYmd As Boolean = True)
        If IsValidDate(slipRow(dbField)) Then
            AddLine("", "", "", True, sectionTag, "", 0, "xxxxx", "")
            If orderYmd Then
                If hasYear Then AddLine(englishField, formName, dbField, True, tagYear, "N", 4, Year(CDate(slipRow(dbField))), "")
                AddLine(englishField, formName, dbField, True, tagMonth, "N", 2, Month(CDate(slipRow(dbField))), "")
                AddLine(englishField, formName, dbField, True, tagDay, "N", 2, DateAndTime.Day(CDate(slipRow(dbField))), "")
            Else
                AddLine(englishField, formName, dbField, True, tagDay, "N", 2, DateAndTime.Day(CDate(slipRow(dbField))), "")
                AddLine(englishField, formName, dbField, True, tagMonth, "N", 2, Month(CDate(slipRow(dbField))), "")
                If hasYear Then AddLine(englishField, formName, dbField, True, tagYear, "N", 4, Year(CDate(slipRow(dbField))), "")
            End If
            AddLine("", "", "", True, "/" & sectionTag, "", 0, "xxxxx", "")
        ElseIf isRequired Then
            ' A required field without a valid date still gets the full element, with fixed values
            ' 2000, 1 and 0; an optional one writes nothing at all.
            AddLine("", "", "", True, sectionTag, "", 0, "xxxxx", "")
            If orderYmd Then
                If hasYear Then AddLine(englishField, formName, dbField, True, tagYear, "N", 4, 2000, "")
                AddLine(englishField, formName, dbField, True, tagMonth, "N", 2, 1, "")
                AddLine(englishField, formName, dbField, True, tagDay, "N", 2, 0, "")
            Else
                AddLine(englishField, formName, dbField, True, tagDay, "N", 2, 0, "")
                AddLine(englishField, formName, dbField, True, tagMonth, "N", 2, 1, "")
                If hasYear Then AddLine(englishField, formName, dbField, True, tagYear, "N", 4, 2000, "")
            End If
            AddLine("", "", "", True, "/" & sectionTag, "", 0, "xxxxx", "")
        End If
    End Sub

End Class
