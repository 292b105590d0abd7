' Part of the Jet stand-in (see OleDb.vb): Jet's column types over SQLite's storage, and the
' Access functions that Jet's SQL may call (left, mid, int, nz, Date() ...), registered in SQLite
' under "jet_" names that JetSql writes in their place.
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace OleDb

    ''' <summary>
    ''' Maps Jet type words and column declarations onto the SQLite storage used here, and converts
    ''' values both ways between SQLite's storage and the CLR types Jet would report. The
    ''' JetFunction subclasses give Access functions to SQL, each registered once through Register
    ''' under a jet_ name. All of them share one Invoke that dispatches on the name each subclass
    ''' passes to its constructor.
    ''' </summary>
    Friend Module JetTypes

        ''' <summary>"TEXT(36)" gives "TEXT".</summary>
        Function BaseName(ByVal decl As String) As String
            If decl Is Nothing Then Return ""
            Dim p As Integer = decl.IndexOf("("c)
            If p >= 0 Then decl = decl.Substring(0, p)
            Return decl.Trim.ToUpperInvariant
        End Function

        ''' <summary>"TEXT(36)" gives 36, a type without a size gives 0.</summary>
        Function SizeOf(ByVal decl As String) As Integer
            Dim m = System.Text.RegularExpressions.Regex.Match(If(decl, ""), "\(\s*(\d+)")
            If m.Success Then Return Integer.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)
            Return 0
        End Function

        ''' <summary>Maps a Jet DDL type word to the name the stand-in declares in SQLite.</summary>
        Function FromJet(ByVal word As String, ByRef autoIncrement As Boolean) As String
            autoIncrement = False
            Select Case word.ToUpperInvariant
                Case "TEXT", "CHAR", "VARCHAR", "STRING", "ALPHANUMERIC", "NVARCHAR", "NCHAR", "CHARACTER" : Return "TEXT"
                Case "MEMO", "LONGTEXT", "LONGCHAR", "NOTE", "NTEXT" : Return "LONGTEXT"
                Case "CURRENCY", "MONEY" : Return "CURRENCY"
                Case "SMALLINT", "SHORT", "INTEGER2" : Return "SMALLINT"
                Case "INTEGER", "INT", "LONG", "INTEGER4" : Return "INTEGER"
                Case "DOUBLE", "FLOAT", "FLOAT8", "NUMBER" : Return "DOUBLE"
                Case "SINGLE", "REAL", "FLOAT4" : Return "REAL"
                Case "DATE", "DATETIME", "TIME", "TIMESTAMP" : Return "DATETIME"
                Case "YESNO", "BIT", "LOGICAL", "LOGICAL1", "BOOLEAN" : Return "YESNO"
                Case "BYTE", "TINYINT", "INTEGER1" : Return "TINYINT"
                Case "DECIMAL", "NUMERIC", "DEC" : Return "DECIMAL"
                Case "GUID", "UNIQUEIDENTIFIER" : Return "GUID"
                Case "AUTOINCREMENT", "COUNTER", "IDENTITY"
                    autoIncrement = True
                    Return "INTEGER"
                Case Else : Return word.ToUpperInvariant
            End Select
        End Function

        ''' <summary>The OLE DB type code that Jet reports as DATA_TYPE.</summary>
        Function OleDbCode(ByVal typeName As String) As Integer
            Select Case typeName
                Case "SMALLINT" : Return 2
                Case "INTEGER" : Return 3
                Case "REAL" : Return 4
                Case "DOUBLE" : Return 5
                Case "CURRENCY" : Return 6
                Case "DATETIME" : Return 7
                Case "YESNO" : Return 11
                Case "TINYINT" : Return 17
                Case "GUID" : Return 72
                Case "DECIMAL" : Return 131
                Case Else : Return 130
            End Select
        End Function

        Function ClrType(ByVal decl As String, ByVal sqliteType As Type) As Type
            Select Case FromJet(BaseName(decl), False)
                Case "TEXT", "LONGTEXT" : Return GetType(String)
                Case "CURRENCY", "DECIMAL" : Return GetType(Decimal)
                Case "YESNO" : Return GetType(Boolean)
                Case "DATETIME" : Return GetType(DateTime)
                Case "SMALLINT" : Return GetType(Short)
                Case "INTEGER" : Return GetType(Integer)
                Case "DOUBLE" : Return GetType(Double)
                Case "REAL" : Return GetType(Single)
                Case "TINYINT" : Return GetType(Byte)
            End Select
            ' An expression: counts and other whole numbers are Long in Jet.
            If sqliteType Is Nothing OrElse sqliteType Is GetType(Long) Then Return GetType(Integer)
            Return sqliteType
        End Function

        Function ToClr(ByVal raw As Object, ByVal t As Type) As Object
            If raw Is Nothing OrElse TypeOf raw Is DBNull Then Return DBNull.Value
            If raw.GetType Is t Then Return raw
            Try
                If t Is GetType(Boolean) Then
                    If TypeOf raw Is String Then
                        Dim s As String = CStr(raw).Trim
                        Return s.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse (IsNumber(s) AndAlso Double.Parse(s, CultureInfo.InvariantCulture) <> 0)
                    End If
                    Return Convert.ToDouble(raw, CultureInfo.InvariantCulture) <> 0
                ElseIf t Is GetType(DateTime) Then
                    If TypeOf raw Is String Then Return ParseDate(CStr(raw))
                    Return Convert.ToDateTime(raw, CultureInfo.InvariantCulture)
                ElseIf t Is GetType(Integer) AndAlso TypeOf raw Is Long Then
                    Dim l As Long = CLng(raw)
                    If l >= Integer.MinValue AndAlso l <= Integer.MaxValue Then Return CInt(l)
                    Return CDbl(l)
                End If
                Return Convert.ChangeType(raw, t, CultureInfo.InvariantCulture)
            Catch ex As Exception
                If TypeOf raw Is String AndAlso CStr(raw) = "" Then Return DBNull.Value
                Return raw
            End Try
        End Function

        Function IsNumber(ByVal s As String) As Boolean
            Dim d As Double
            Return Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d)
        End Function

        ''' <summary>A value as SQLite stores it: yes/no as -1/0, dates as sortable text.</summary>
        Function ToSqlite(ByVal value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            If TypeOf value Is Boolean Then Return If(CBool(value), -1L, 0L)
            If TypeOf value Is DateTime Then Return FormatDate(CDate(value))
            ' Currency and Decimal go to SQLite as Double in this stub, so adding 0.1 and 0.2 can
            ' give 0.30000000000000004, whereas Jet keeps Currency exact to four decimal places.
            If TypeOf value Is Decimal OrElse TypeOf value Is Single Then Return Convert.ToDouble(value, CultureInfo.InvariantCulture)
            If TypeOf value Is [Enum] OrElse TypeOf value Is Integer OrElse TypeOf value Is Short OrElse TypeOf value Is Byte Then Return Convert.ToInt64(value, CultureInfo.InvariantCulture)
            If TypeOf value Is Guid Then Return value.ToString
            Return value
        End Function

        Function FormatDate(ByVal d As DateTime) As String
            Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Jet reads date literals the US way (#12/31/2020#), or as ISO dates.</summary>
        Function ParseDate(ByVal s As String) As Object
            Dim d As DateTime
            s = s.Trim
            If DateTime.TryParseExact(s, {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
            If DateTime.TryParse(s, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, d) Then Return d
            If DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return d
            Return DBNull.Value
        End Function
    End Module

    ''' <summary>The Access functions, each registered in SQLite as jet_name.</summary>
    Friend MustInherit Class JetFunction
        Inherits SqliteFunction

        Friend Shared ReadOnly Names As String() = {"left", "right", "mid", "len", "ucase", "lcase", "int", "fix", "val", "nz", "cstr", "cint", "clng", "cdbl", "ccur", "cdate", "year", "month", "day", "now", "date", "instr", "isnull"}
        Private Shared m_Registered As Boolean

        Private ReadOnly m_Name As String

        Protected Sub New(ByVal name As String)
            m_Name = name
        End Sub

        Friend Shared Sub Register()
            If m_Registered Then Return
            m_Registered = True
            For Each t As Type In GetType(JetFunction).Assembly.GetTypes()
                If t.IsSubclassOf(GetType(JetFunction)) Then SqliteFunction.RegisterFunction(t)
            Next
        End Sub

        Private Shared Function Str(ByVal v As Object) As String
            Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Num(ByVal v As Object) As Double
            If TypeOf v Is String Then
                Dim d As Double
                Double.TryParse(CStr(v).Trim, NumberStyles.Float, CultureInfo.InvariantCulture, d)
                Return d
            End If
            Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Whole(ByVal d As Double) As Object
            If d >= Long.MinValue AndAlso d <= Long.MaxValue Then Return CLng(d)
            Return d
        End Function

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim n As Integer = args.Length
            Dim a0 As Object = If(n > 0, args(0), Nothing)
            Select Case m_Name
                ' Now and Date give text in the yyyy-MM-dd HH:mm:ss form in this stub, where Jet
                ' returns a Date value.
                Case "now" : Return FormatDate(DateTime.Now)
                Case "date" : Return FormatDate(DateTime.Today)
                Case "nz"
                    If a0 Is Nothing OrElse TypeOf a0 Is DBNull Then Return If(n > 1, args(1), "")
                    Return a0
                Case "isnull" : Return If(a0 Is Nothing OrElse TypeOf a0 Is DBNull, -1L, 0L)
            End Select
            If m_Name = "instr" Then
                ' InStr([start,] string1, string2): 1-based position, 0 when absent.
                Dim start As Integer = 1
                Dim k As Integer = 0
                If n = 3 Then start = CInt(Num(a0)) : k = 1
                If args(k) Is Nothing OrElse TypeOf args(k) Is DBNull OrElse args(k + 1) Is Nothing OrElse TypeOf args(k + 1) Is DBNull Then Return DBNull.Value
                Dim s1 As String = Str(args(k)), s2 As String = Str(args(k + 1))
                If start > s1.Length + 1 Then Return 0L
                Return CLng(s1.IndexOf(s2, start - 1, StringComparison.OrdinalIgnoreCase) + 1)
            End If
            If a0 Is Nothing OrElse TypeOf a0 Is DBNull Then Return DBNull.Value
            Select Case m_Name
                Case "left"
                    Dim s As String = Str(a0)
                    ' A negative length gives an empty string here, and Right does the same,
                    ' whereas VBA's Left and Right raise an invalid procedure call error.
                    Return s.Substring(0, Math.Min(s.Length, Math.Max(0, CInt(Num(args(1))))))
                Case "right"
                    Dim s As String = Str(a0)
                    Dim l As Integer = Math.Min(s.Length, Math.Max(0, CInt(Num(args(1)))))
                    Return s.Substring(s.Length - l)
                Case "mid"
                    Dim s As String = Str(a0)
                    ' A start below 1 is treated as 1 in this stub, whereas VBA's Mid raises an
                    ' invalid procedure call error for a start of 0 or less.
                    Dim st As Integer = Math.Max(1, CInt(Num(args(1)))) - 1
                    If st >= s.Length Then Return ""
                    If n > 2 Then Return s.Substring(st, Math.Min(s.Length - st, Math.Max(0, CInt(Num(args(2))))))
                    Return s.Substring(st)
                Case "len" : Return CLng(Str(a0).Length)
                Case "ucase" : Return Str(a0).ToUpperInvariant
                Case "lcase" : Return Str(a0).ToLowerInvariant
                Case "int" : Return Whole(Math.Floor(Num(a0)))
                Case "fix" : Return Whole(Math.Truncate(Num(a0)))
                Case "val"
                    ' Only decimal digits are read here, so Val("&H10") gives 0 in this stub and
                    ' 16 in VBA, which also reads &H and &O prefixes.
                    Dim m = System.Text.RegularExpressions.Regex.Match(Str(a0).Replace(" ", ""), "^[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?")
                    Return If(m.Success, Double.Parse(m.Value, CultureInfo.InvariantCulture), 0.0)
                Case "cstr"
                    ' The R format keeps up to 17 significant digits, so CStr(0.1 + 0.2) gives
                    ' 0.30000000000000004 here and 0.3 in VBA, which rounds to 15 digits and uses
                    ' the locale's decimal separator.
                    If TypeOf a0 Is Double Then Return CDbl(a0).ToString("R", CultureInfo.InvariantCulture)
                    Return Str(a0)
                ' Results outside the target range come back as a Long or Double in this stub.
                ' VBA's CInt raises an overflow error beyond -32768 to 32767, and CLng beyond the
                ' Long range. For example, CInt(40000) gives 40000 here.
                Case "cint", "clng" : Return Whole(Math.Round(Num(a0), MidpointRounding.ToEven))
                ' CCur returns the Double unrounded here. VBA's CCur rounds to four decimal
                ' places, so 1.23456 gives 1.2346 there.
                Case "cdbl", "ccur" : Return Num(a0)
                Case "cdate"
                    Dim d As Object = ParseDate(Str(a0))
                    If TypeOf d Is DBNull Then Return DBNull.Value
                    Return FormatDate(CDate(d))
                Case "year", "month", "day"
                    Dim d As Object = ParseDate(Str(a0))
                    If TypeOf d Is DBNull Then Return DBNull.Value
                    Dim dt As DateTime = CDate(d)
                    Return CLng(If(m_Name = "year", dt.Year, If(m_Name = "month", dt.Month, dt.Day)))
            End Select
            Return DBNull.Value
        End Function
    End Class

    <SqliteFunction(Name:="jet_left", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetLeft
        Inherits JetFunction
        Public Sub New()
            MyBase.New("left")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_right", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetRight
        Inherits JetFunction
        Public Sub New()
            MyBase.New("right")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_mid", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetMid
        Inherits JetFunction
        Public Sub New()
            MyBase.New("mid")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_len", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetLen
        Inherits JetFunction
        Public Sub New()
            MyBase.New("len")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_ucase", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetUCase
        Inherits JetFunction
        Public Sub New()
            MyBase.New("ucase")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_lcase", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetLCase
        Inherits JetFunction
        Public Sub New()
            MyBase.New("lcase")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_int", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetInt
        Inherits JetFunction
        Public Sub New()
            MyBase.New("int")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_fix", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetFix
        Inherits JetFunction
        Public Sub New()
            MyBase.New("fix")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_val", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetVal
        Inherits JetFunction
        Public Sub New()
            MyBase.New("val")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_nz", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetNz
        Inherits JetFunction
        Public Sub New()
            MyBase.New("nz")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_cstr", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetCStr
        Inherits JetFunction
        Public Sub New()
            MyBase.New("cstr")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_cint", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetCInt
        Inherits JetFunction
        Public Sub New()
            MyBase.New("cint")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_clng", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetCLng
        Inherits JetFunction
        Public Sub New()
            MyBase.New("clng")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_cdbl", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetCDbl
        Inherits JetFunction
        Public Sub New()
            MyBase.New("cdbl")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_ccur", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetCCur
        Inherits JetFunction
        Public Sub New()
            MyBase.New("ccur")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_cdate", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetCDate
        Inherits JetFunction
        Public Sub New()
            MyBase.New("cdate")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_year", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetYear
        Inherits JetFunction
        Public Sub New()
            MyBase.New("year")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_month", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetMonth
        Inherits JetFunction
        Public Sub New()
            MyBase.New("month")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_day", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetDay
        Inherits JetFunction
        Public Sub New()
            MyBase.New("day")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_now", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetNow
        Inherits JetFunction
        Public Sub New()
            MyBase.New("now")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_date", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetDate
        Inherits JetFunction
        Public Sub New()
            MyBase.New("date")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_instr", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetInStr
        Inherits JetFunction
        Public Sub New()
            MyBase.New("instr")
        End Sub
    End Class
    <SqliteFunction(Name:="jet_isnull", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetIsNull
        Inherits JetFunction
        Public Sub New()
            MyBase.New("isnull")
        End Sub
    End Class

End Namespace
