''' <summary>
''' Field values for the one R15SC (Quebec partnership Schedule C) record of a company: lines 200 to 240.
''' </summary>
Public Class R15SC_Schedule_Fields : Inherits Crud

    ''' <summary>
    ''' As auto-properties, the String fields start as Nothing, _Amended as False and every Decimal
    ''' line as 0. InitFields differs from construction only in turning the Strings into empty text.
    ''' </summary>
    Public Property CompanyNumber() As String
    Public Property R15SC_ID() As Integer
    Public Property _Overrides() As String
    Public Property _Amended() As Boolean
    ''' <summary>
    ''' Each amount is a Decimal, so values such as 0.10 are held exactly rather than approximated
    ''' as a Double would be.
    ''' </summary>
    Public Property _Line200() As Decimal
    Public Property _Line201() As Decimal
    Public Property _Line201A() As Decimal
    Public Property _Line202() As Decimal
    Public Property _Line203() As Decimal
    Public Property _Line204() As Decimal
    Public Property _Line205() As Decimal
    Public Property _Line206() As Decimal
    Public Property _Line207() As Decimal
    Public Property _Line208() As Decimal
    Public Property _Line208A() As Decimal
    Public Property _Line209() As Decimal
    Public Property _Line210() As Decimal
    Public Property _Line212() As Decimal
    Public Property _Line213() As Decimal
    Public Property _Line214() As Decimal
    Public Property _Line215() As Decimal
    Public Property _Line216() As Decimal
    Public Property _Line217() As Decimal
    Public Property _Line218() As Decimal
    Public Property _Line219() As Decimal
    Public Property _Line220() As Decimal
    Public Property _Line221() As Decimal
    Public Property _Line222() As Decimal
    Public Property _Line223() As Decimal
    Public Property _Line224() As Decimal
    Public Property _Line225() As Decimal
    Public Property _Line226() As Decimal
    Public Property _Line227() As Decimal
    Public Property _Line228() As Decimal
    Public Property _Line229() As Decimal
    Public Property _Line230A() As Decimal
    Public Property _Line230B() As Decimal
    Public Property _Line230C() As Decimal
    Public Property _Line231A() As Decimal
    Public Property _Line231B() As Decimal
    Public Property _Line231C() As Decimal
    Public Property _Line232A() As Decimal
    Public Property _Line232B() As Decimal
    Public Property _Line232C() As Decimal
    Public Property _Line233A() As Decimal
    Public Property _Line233B() As Decimal
    Public Property _Line233C() As Decimal
    Public Property _Line234A() As Decimal
    Public Property _Line234B() As Decimal
    Public Property _Line234C() As Decimal
    Public Property _Line235() As Decimal
    Public Property _Line236() As Decimal
    Public Property _Line237() As Decimal
    Public Property _Line238() As Decimal
    Public Property _Line239() As Decimal
    Public Property _Line240() As Decimal

    ''' <summary>
    ''' Sets the texts to "", the amounts to 0 and clears the amended flag. R15SC_ID is left as it
    ''' was.
    ''' </summary>
    Friend Sub InitFields()
        ' Empty text rather than Nothing, so string methods such as Trim can be called on these
        ' straight after InitFields without a null check.
        CompanyNumber = ""
        _Overrides = ""
        _Amended = False
        ' No assignment depends on another, so their order carries no meaning. A line property
        ' added to the class needs its own reset here, or a reused instance keeps its old value.
        _Line200 = 0
        _Line201 = 0
        _Line201A = 0
        _Line202 = 0
        _Line203 = 0
        _Line204 = 0
        _Line205 = 0
        _Line206 = 0
        _Line207 = 0
        _Line208 = 0
        _Line208A = 0
        _Line209 = 0
        _Line210 = 0
        _Line212 = 0
        _Line213 = 0
        _Line214 = 0
        _Line215 = 0
        _Line216 = 0
        _Line217 = 0
        _Line218 = 0
        _Line219 = 0
        _Line220 = 0
        _Line221 = 0
        _Line222 = 0
        _Line223 = 0
        _Line224 = 0
        _Line225 = 0
        _Line226 = 0
        _Line227 = 0
        _Line228 = 0
        _Line229 = 0
        _Line230A = 0
        _Line230B = 0
        _Line230C = 0
        _Line231A = 0
        _Line231B = 0
        _Line231C = 0
        _Line232A = 0
        _Line232B = 0
        _Line232C = 0
        _Line233A = 0
        _Line233B = 0
        _Line233C = 0
        _Line234A = 0
        _Line234B = 0
        _Line234C = 0
        _Line235 = 0
        _Line236 = 0
        _Line237 = 0
        _Line238 = 0
        _Line239 = 0
        _Line240 = 0
    End Sub
End Class
