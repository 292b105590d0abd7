Namespace CommonSpace
''' <summary>
''' Field types. The values are the OLE DB type codes that the database reports as DATA_TYPE, so a
''' type read from the file's schema and one from the table templates compare equal. Several names
''' stand for one code: each part of the program names the types its own way.
''' </summary>
Public Enum EFT
    ' smallint
    Shr = 2
    L_I = 2
    at_Short = 2
    Combo = 2
    ' integer (long)
    Int = 3
    KEY = 3
    NumberWhole = 3
    NumberSign = 3
    dtInteger = 3
    dtAutoincrement = 3
    at_Int = 3
    ' double
    NumberType = 5
    Number = 5
    dtNumeric = 5
    at_Double = 5
    ' currency
    Dec = 6
    MON = 6
    Currency = 6
    CurrencyWhole = 6
    CurrencyDecimal = 6
    dtCurrency = 6
    at_Decimal = 6
    ' date
    Dat = 7
    ADATE = 7
    [Date] = 7
    DateType = 7
    DateDB = 7
    dtDate = 7
    dtmDate = 7
    at_Date = 7
    ' yes/no
    Boo = 11
    BF = 11
    [Boolean] = 11
    ManualCheckBox = 11
    dtBoolean = 11
    at_ELMNotation_YorNblank = 11
    ' GUID
    GuidType = 72
    ' text (n)
    Str = 130
    [String] = 130
    StringType = 130
    ChrType = 130
    WCharDB = 130
    SinHidden = 130
    dtString = 130
    at_Text = 130
    ' time
    TimeAmountDB = 134
    ' memo
    Ove = 202
    MEMO = 202
    MemoType = 202
    LongString = 202
    MultiLineEdit = 202
    VarWCharDB = 202
    PrintCheckBox = 202
    dtLongString = 202
    at_TextScalar = 202
    at_NText = 202
End Enum
End Namespace
