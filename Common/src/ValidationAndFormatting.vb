' Converts between stored values and the text shown in data-entry boxes. KindOf sorts each BoxType
' into a private Kind, and FormatMaster and UnFormatMaster both switch on that Kind, so a box type
' gets its display rule and its storage rule from the same grouping. Numeric kinds are read
' through ToAmount and date kinds through ToDate, while identifier and phone kinds go to Globals
' helpers. Neither public method keeps state between calls.
Imports System.Globalization
Imports Common.Globals

''' <summary>
''' Formats a value for the box type it is shown in, and takes the formatting off again when the
''' entry is stored. Numbers follow the current culture: FormatMaster(1234.5, Money) gives
''' "1,234.50" and UnFormatMaster gives back "1234.50", which CDbl and CDec read. An empty or
''' non-numeric entry in a number box counts as zero, and an empty date box as the empty date
''' (1900-01-01), which shows as an empty box. Dates, SINs, business numbers and phone numbers
''' use the Globals helpers; text is left as it is. Only the data-entry display ("DE") is known, and
''' any other context formats the same way.
''' </summary>
Public Class ValidationAndFormatting

    ''' <summary>
    ''' Groups box types that share one display rule and one storage rule, so a new BoxType needs
    ''' only a case in KindOf.
    ''' </summary>
    Private Enum Kind
        Text
        Money
        MoneyBlankZero
        Decimal4
        Decimal8
        DecimalAny
        Dollars
        WholeNumber
        WholeNumberBlankZero
        DateShort
        DateFixed
        Sin
        BusinessNumber
        SinBnTrust
        Serial
        Phone
        AreaCode
    End Enum

    ''' <summary>
    ''' Several BoxType names can mean the same box, so each Case lists all of them. Any BoxType not
    ''' listed reaches Case Else and is shown and stored as typed.
    ''' </summary>
    Private Shared Function KindOf(ByVal box As BoxType) As Kind
        Select Case box
            Case BoxType.Money, BoxType.Money_AllowNegative, BoxType.moneyEntryBox, BoxType.moneyEntryCombo,
                 BoxType.moneyEntryComboKeyed, BoxType.Dollar, BoxType.BT_DOLLAR, BoxType.Currency,
                 BoxType.CurrencyBox, BoxType._MONEY, BoxType.Text2
                Return Kind.Money
            Case BoxType.DollarsOnly, BoxType.DollarsOnly_AllowNegative
                Return Kind.Dollars
            Case BoxType.Decimal4, BoxType.monthEntryComboKeyed
                Return Kind.Decimal4
            Case BoxType.Decimal8
                Return Kind.Decimal8
            Case BoxType.DECIMAL, BoxType.NonNegativePercent, BoxType.BT_NUMERIC
                Return Kind.DecimalAny
            Case BoxType.PositiveInteger, BoxType.Int, BoxType.PositiveIntegerText, BoxType.integerEntryBox,
                 BoxType.PosOrNegInteger, BoxType.Integer, BoxType.bt_INTEGER, BoxType._INTEGER,
                 BoxType.LongInteger2, BoxType.mthOnlyBox, BoxType.monthEntryComboInt,
                 BoxType.monthEntryComboIntKeyed, BoxType.mthOnlySdxIntKeyed, BoxType.Digits, BoxType.year4,
                 BoxType.BT_TAXYEAR, BoxType.Elm_Number, BoxType.unDefinedNumber
                Return Kind.WholeNumber
            Case BoxType.PostiveIntegerBlankZero
                Return Kind.WholeNumberBlankZero
            Case BoxType.DateField, BoxType.ctdate, BoxType.ctdate2, BoxType.mthOnlySdx, BoxType.mthOnlySdx2,
                 BoxType.hidden, BoxType.BT_DATE, BoxType.BT_DATETEXT, BoxType.Date, BoxType.DateBox,
                 BoxType.Dated, BoxType.DateDecrement, BoxType.DateIncrement, BoxType.DateEntry, BoxType.eDate,
                 BoxType.ShortDate, BoxType.txtDateBox, BoxType.Clear, BoxType.Character, BoxType.Numeric_Text_box
                Return Kind.DateShort
            Case BoxType.MediumDate, BoxType.DateFieldYYYYMMMDD, BoxType.DateFieldYYYYMMDD, BoxType.DateFieldMMDD,
                 BoxType.DateEFT, BoxType.mm_dd_cc_yy, BoxType.StringMDY, BoxType.bt_dateEnglish,
                 BoxType.tYear_m_yyyy, BoxType._DATEY, BoxType.hh_sep_mm_sep_ss_AMPM
                Return Kind.DateFixed
            Case BoxType.Sin, BoxType.BT_SSN
                Return Kind.Sin
            Case BoxType.BusinessNumber15
                Return Kind.BusinessNumber
            Case BoxType.SinOrBusinessNumber15, BoxType.SinOrBnOrTrust
                Return Kind.SinBnTrust
            Case BoxType.RLSerial
                Return Kind.Serial
            Case BoxType.PhoneNumber, BoxType.phoneno
                Return Kind.Phone
            Case BoxType.AreaCode
                Return Kind.AreaCode
            Case Else
                Return Kind.Text
        End Select
    End Function

    ''' <summary>
    ''' Used only for DateFixed kinds, since DateShort boxes take the culture's short date instead.
    ''' Fixed-kind boxes with no Case of their own, such as StringMDY and mm_dd_cc_yy, get
    ''' MM/dd/yyyy.
    ''' </summary>
    Private Shared Function DateFormat(ByVal box As BoxType) As String
        Select Case box
            Case BoxType.MediumDate : Return "dd-MMM-yyyy"
            Case BoxType.DateFieldYYYYMMMDD : Return "yyyy-MMM-dd"
            Case BoxType.DateFieldYYYYMMDD, BoxType.DateEFT : Return "yyyy-MM-dd"
            Case BoxType.DateFieldMMDD : Return "MM-dd"
            Case BoxType.tYear_m_yyyy : Return "MM/yyyy"
            Case BoxType._DATEY : Return "yyyy"
            Case BoxType.hh_sep_mm_sep_ss_AMPM : Return "hh:mm:ss tt"
            Case Else : Return "MM/dd/yyyy"
        End Select
    End Function

    ''' <summary>
    ''' Reads an amount as typed: "$", spaces and the group separators go, and "(12.50)" is -12.50.
    ''' Anything that is then not a number is zero.
    ''' </summary>
    Private Shared Function ToAmount(ByVal value As Object) As Decimal
        ' Nothing and DBNull count as zero, so an empty database field shows as 0.00 in a money
        ' box.
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        ' Values that are already numbers skip the text cleanup. A Double or Single beyond
        ' Decimal's range makes CDec throw OverflowException rather than give zero.
        If TypeOf value Is Decimal OrElse TypeOf value Is Double OrElse TypeOf value Is Single OrElse
           TypeOf value Is Integer OrElse TypeOf value Is Long OrElse TypeOf value Is Short Then Return CDec(value)
        Dim nf As NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
        ' ChrW(160) and ChrW(8239) are the no-break and narrow no-break spaces that some cultures
        ' use as group separators, so they are removed along with plain spaces.
        Dim s As String = value.ToString.Replace(nf.CurrencySymbol, "").Replace("$", "").Replace(ChrW(160), "").Replace(ChrW(8239), "").Replace(" ", "")
        ' String.Replace throws on an empty search string, so a blank separator is skipped. A
        ' space separator has already been removed above.
        If nf.NumberGroupSeparator.Trim <> "" Then s = s.Replace(nf.NumberGroupSeparator, "")
        ' Runs after the stripping above, so "($1,234.00)" has become "-1234.00" by the time it is
        ' parsed.
        If s.StartsWith("(") AndAlso s.EndsWith(")") Then s = "-" & s.Substring(1, s.Length - 2)
        Dim d As Decimal
        ' NumberStyles.Number accepts a sign, a decimal point and group separators but not a
        ' currency symbol or parentheses, which is why those are handled first.
        If Decimal.TryParse(s, NumberStyles.Number, CultureInfo.CurrentCulture, d) Then Return d
        Return 0
    End Function

    ''' <summary>
    ''' Returns False and leaves d as the caller set it for Nothing, DBNull, blank text or text that
    ''' IsDate rejects. Text is read in the current culture.
    ''' </summary>
    Private Shared Function ToDate(ByVal value As Object, ByRef d As Date) As Boolean
        If value Is Nothing OrElse IsDBNull(value) Then Return False
        If TypeOf value Is Date Then d = CDate(value) : Return True
        Dim s As String = value.ToString.Trim
        If s = "" OrElse Not IsDate(s) Then Return False
        d = CDate(s)
        Return True
    End Function

    Public Shared Function FormatMaster(ByVal value As Object, Optional ByVal boxType As BoxType = BoxType.Text, Optional ByVal context As String = "DE") As String
        Dim text As String = CStr(IfNull(value, ""))
        Select Case KindOf(boxType)
            Case Kind.Money : Return ToAmount(value).ToString("#,##0.00", CultureInfo.CurrentCulture)
            ' AwayFromZero turns 2.5 into 3 and -2.5 into -3, where Decimal's default rounding
            ' would give 2 and -2.
            Case Kind.Dollars : Return Math.Round(ToAmount(value), 0, MidpointRounding.AwayFromZero).ToString("#,##0", CultureInfo.CurrentCulture)
            Case Kind.Decimal4 : Return ToAmount(value).ToString("#,##0.0000", CultureInfo.CurrentCulture)
            Case Kind.Decimal8 : Return ToAmount(value).ToString("0.00000000", CultureInfo.CurrentCulture)
            ' Shows up to ten places with trailing zeros dropped: 1.5000 shows as 1.5 and 3 as 3.
            Case Kind.DecimalAny : Return ToAmount(value).ToString("0.##########", CultureInfo.CurrentCulture)
            Case Kind.WholeNumber : Return ToAmount(value).ToString("0", CultureInfo.CurrentCulture)
            Case Kind.WholeNumberBlankZero
                Dim n As Decimal = ToAmount(value)
                ' Zero, blank and non-numeric entries all show as an empty box.
                If n = 0 Then Return ""
                Return n.ToString("0", CultureInfo.CurrentCulture)
            Case Kind.DateShort, Kind.DateFixed
                Dim d As Date
                ' An entry that is not a date comes back trimmed but otherwise unchanged, so the
                ' user still sees what was typed.
                If Not ToDate(value, d) Then Return text.Trim
                If d = RatesConstants.EmptyDate Then Return ""
                If KindOf(boxType) = Kind.DateShort Then Return d.ToShortDateString
                Return d.ToString(DateFormat(boxType), CultureInfo.CurrentCulture)
            Case Kind.Sin : If text.Trim = "" Then Return "" Else Return FormatSin(text)
            ' Blank when UnFormatSIN leaves nothing; otherwise FormatBN works on the unformatted
            ' text.
            Case Kind.BusinessNumber : If UnFormatSIN(text) = "" Then Return "" Else Return FormatBN(UnFormatSIN(text)).Trim
            Case Kind.SinBnTrust : Return FormatSinBNTrust(text)
            Case Kind.Serial : Return FormatSerial(text)
            Case Kind.Phone : Return FormatPhone8(text)
            ' An entry with no digits shows as an empty box and never reaches FixAreaCode.
            Case Kind.AreaCode : If StrDigits(text) = "" Then Return "" Else Return FixAreaCode(text)
            Case Else : Return text
        End Select
    End Function

    Public Shared Function UnFormatMaster(ByVal value As Object, Optional ByVal boxType As BoxType = BoxType.Text, Optional ByVal context As String = "DE") As String
        Dim text As String = CStr(IfNull(value, ""))
        Select Case KindOf(boxType)
            ' Always two places, even for whole amounts: 12 is stored as 12.00.
            Case Kind.Money : Return ToAmount(value).ToString("0.00", CultureInfo.CurrentCulture)
            Case Kind.Decimal4 : Return ToAmount(value).ToString("0.0000", CultureInfo.CurrentCulture)
            ' These kinds are not rounded when stored: a Dollars entry of 1,234.56 shows as 1,235
            ' but is stored as 1234.56, and a blank WholeNumberBlankZero entry is stored as 0.
            Case Kind.Dollars, Kind.Decimal8, Kind.DecimalAny, Kind.WholeNumber, Kind.WholeNumberBlankZero
                Return ToAmount(value).ToString("0.##########", CultureInfo.CurrentCulture)
            Case Kind.DateShort, Kind.DateFixed
                ' Starting at EmptyDate means a blank box, which skips ToDate, is stored as the
                ' empty date.
                Dim d As Date = RatesConstants.EmptyDate
                ' Time boxes and text that is not a date are kept as typed, trimmed. The OrElse
                ' stops ToDate from running on a blank entry.
                If boxType = BoxType.hh_sep_mm_sep_ss_AMPM OrElse Not (text.Trim = "" OrElse ToDate(value, d)) Then Return text.Trim
                ' The invariant culture and a year-first pattern keep the stored text the same
                ' whatever the user's culture.
                Return d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            ' Concatenating with "" turns a Nothing result into an empty string.
            Case Kind.Sin, Kind.BusinessNumber, Kind.SinBnTrust : Return UnFormatSIN(text) & ""
            Case Kind.Serial, Kind.Phone, Kind.AreaCode : Return StrDigits(text)
            Case Else : Return text
        End Select
    End Function
End Class
