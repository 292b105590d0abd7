' Holds one database record as a flat set of string, integer, Boolean and decimal values, each
' exposed through a pass-through property over a private field. InitFields resets the fields to
' blanks and zeros. LoadFromDataReader2 fills them from the reader's current row by column name.
' While loading, it also appends each value with its property name to an ArrayList the caller
' supplies, leaving a snapshot of the values as read. Calling InitFields before a load matters,
' because the four null-checked columns leave their field untouched when the column holds DBNull.
Imports Common.CommonSpace

''' <summary>
''' Every member declared here is a plain property or one of the two Friend methods below, and no
''' member of Crud is overridden in this class, so any shared save or compare logic lives outside
''' this file.
''' </summary>
Public Class T3MJ_Schedule_Fields
    Inherits Crud
#Region "Property Declarations"
   '  Constructor 
   Sub New()
   End Sub
   '******************************************************
   '** Procedure: Properties 
   '** 
   '******************************************************
   Public Property CompanyNumber() As String
        Get
            ' Returns Nothing until InitFields or a load sets the field, because the empty
            ' constructor leaves strings at their .NET default; after InitFields it returns an
            ' empty string instead.
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            ' Stores the value exactly as given, with no trimming, length check or null check.
            ' InitFields always overwrites it later, while LoadFromDataReader2 overwrites it only
            ' when the CompanyNumber column is not DBNull.
            m_CompanyNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by m_Overrides and loaded from the reader column Overrides. The snapshot list records
    ''' it under the name _Overrides, so the column name and the recorded name differ by the leading
    ''' underscore.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    ''' <summary>
    ''' The one field InitFields does not reset, so an identifier set through this property or
    ''' loaded earlier survives a reset. Like CompanyNumber, it is recorded in the snapshot without
    ''' a leading underscore.
    ''' </summary>
    Public Property T3MJ_ID() As Integer
        Get
            Return m_T3MJ_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3MJ_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the string fields, this flag is loaded without a DBNull check, so every successful
    ''' load replaces it and the NeedTotals column must hold a value that converts to Boolean.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    ''' <summary>
    ''' Loaded from InitRecordMethod with a DBNull check. A null column keeps the previous string,
    ''' which is an empty string after InitFields and Nothing on an instance that has never been
    ''' reset.
    ''' </summary>
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    ''' <summary>
    ''' Each Line, ColN and Pg4Line property maps to a reader column of the same name without the
    ''' underscore, and to a snapshot entry named exactly like the property, underscore included.
    ''' For example, column Line9 becomes entry _Line9.
    ''' </summary>
    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal Value As Decimal)
            ' A Decimal field defaults to zero, so reading this property before any load or reset
            ' yields 0, not Nothing. A caller therefore cannot tell an unloaded value from a
            ' stored zero.
            m_Line9 = Value
        End Set
    End Property
    Public Property _Line3() As Decimal
        Get
            Return m_Line3
        End Get
        Set(ByVal Value As Decimal)
            m_Line3 = Value
        End Set
    End Property
    Public Property _Line2() As Decimal
        Get
            Return m_Line2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2 = Value
        End Set
    End Property
    ''' <summary>
    ''' _Line9, _Line3, _Line2 and _Line1 come first in declaration, reset and load order. In the
    ''' snapshot they take positions 6 to 9, counting from 1, right after the five non-decimal
    ''' entries.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Each of the QC, NB, NS, PE, ON, MB, SK, AB, BC, YT, NT, NU, Other and Total groups has
    ''' columns 2 through 5, and no group has a Col1 field, so any code indexing these by column
    ''' number starts at 2.
    ''' </summary>
    Public Property _QCCol5() As Decimal
        Get
            Return m_QCCol5
        End Get
        Set(ByVal Value As Decimal)
            m_QCCol5 = Value
        End Set
    End Property
    Public Property _QCCol4() As Decimal
        Get
            Return m_QCCol4
        End Get
        Set(ByVal Value As Decimal)
            m_QCCol4 = Value
        End Set
    End Property
    Public Property _QCCol3() As Decimal
        Get
            Return m_QCCol3
        End Get
        Set(ByVal Value As Decimal)
            m_QCCol3 = Value
        End Set
    End Property
    Public Property _QCCol2() As Decimal
        Get
            Return m_QCCol2
        End Get
        Set(ByVal Value As Decimal)
            m_QCCol2 = Value
        End Set
    End Property
    ''' <summary>
    ''' The NB group, like QC above it and NS and PE below it, is declared, reset and loaded from
    ''' column 5 down to column 2. This places _NBCol5 ahead of _NBCol2 in the snapshot list.
    ''' </summary>
    Public Property _NBCol5() As Decimal
        Get
            Return m_NBCol5
        End Get
        Set(ByVal Value As Decimal)
            m_NBCol5 = Value
        End Set
    End Property
    Public Property _NBCol4() As Decimal
        Get
            Return m_NBCol4
        End Get
        Set(ByVal Value As Decimal)
            m_NBCol4 = Value
        End Set
    End Property
    Public Property _NBCol3() As Decimal
        Get
            Return m_NBCol3
        End Get
        Set(ByVal Value As Decimal)
            m_NBCol3 = Value
        End Set
    End Property
    Public Property _NBCol2() As Decimal
        Get
            Return m_NBCol2
        End Get
        Set(ByVal Value As Decimal)
            m_NBCol2 = Value
        End Set
    End Property
    ''' <summary>
    ''' The NS amounts follow the same descending 5-to-2 layout. Their snapshot entries take
    ''' positions 18 to 21, with _NSCol5 at 18.
    ''' </summary>
    Public Property _NSCol5() As Decimal
        Get
            Return m_NSCol5
        End Get
        Set(ByVal Value As Decimal)
            m_NSCol5 = Value
        End Set
    End Property
    Public Property _NSCol4() As Decimal
        Get
            Return m_NSCol4
        End Get
        Set(ByVal Value As Decimal)
            m_NSCol4 = Value
        End Set
    End Property
    Public Property _NSCol3() As Decimal
        Get
            Return m_NSCol3
        End Get
        Set(ByVal Value As Decimal)
            m_NSCol3 = Value
        End Set
    End Property
    Public Property _NSCol2() As Decimal
        Get
            Return m_NSCol2
        End Get
        Set(ByVal Value As Decimal)
            m_NSCol2 = Value
        End Set
    End Property
    ''' <summary>
    ''' The PE group is the last one in descending order. _PECol5 to _PECol2 take snapshot positions
    ''' 22 to 25, right before the first part of the NL group.
    ''' </summary>
    Public Property _PECol5() As Decimal
        Get
            Return m_PECol5
        End Get
        Set(ByVal Value As Decimal)
            m_PECol5 = Value
        End Set
    End Property
    Public Property _PECol4() As Decimal
        Get
            Return m_PECol4
        End Get
        Set(ByVal Value As Decimal)
            m_PECol4 = Value
        End Set
    End Property
    Public Property _PECol3() As Decimal
        Get
            Return m_PECol3
        End Get
        Set(ByVal Value As Decimal)
            m_PECol3 = Value
        End Set
    End Property
    Public Property _PECol2() As Decimal
        Get
            Return m_PECol2
        End Get
        Set(ByVal Value As Decimal)
            m_PECol2 = Value
        End Set
    End Property
    ''' <summary>
    ''' The NL group is split. Columns 4, 3 and 2 are declared here, while _NLCol5 sits after the
    ''' Total group, and the reset and load code follow the same split.
    ''' </summary>
    Public Property _NLCol4() As Decimal
        Get
            Return m_NLCol4
        End Get
        Set(ByVal Value As Decimal)
            m_NLCol4 = Value
        End Set
    End Property
    Public Property _NLCol3() As Decimal
        Get
            Return m_NLCol3
        End Get
        Set(ByVal Value As Decimal)
            m_NLCol3 = Value
        End Set
    End Property
    Public Property _NLCol2() As Decimal
        Get
            Return m_NLCol2
        End Get
        Set(ByVal Value As Decimal)
            m_NLCol2 = Value
        End Set
    End Property
    ''' <summary>
    ''' The ON group and every later group run in ascending column order, 2 to 5, unlike the QC, NB,
    ''' NS and PE groups above. The load order mirrors this, and that order decides where each entry
    ''' sits in the snapshot list.
    ''' </summary>
    Public Property _ONCol2() As Decimal
        Get
            Return m_ONCol2
        End Get
        Set(ByVal Value As Decimal)
            m_ONCol2 = Value
        End Set
    End Property
    Public Property _ONCol3() As Decimal
        Get
            Return m_ONCol3
        End Get
        Set(ByVal Value As Decimal)
            m_ONCol3 = Value
        End Set
    End Property
    Public Property _ONCol4() As Decimal
        Get
            Return m_ONCol4
        End Get
        Set(ByVal Value As Decimal)
            m_ONCol4 = Value
        End Set
    End Property
    Public Property _ONCol5() As Decimal
        Get
            Return m_ONCol5
        End Get
        Set(ByVal Value As Decimal)
            m_ONCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' _MBCol2 to _MBCol5 load from MBCol2 to MBCol5 and take snapshot positions 33 to 36, counting
    ''' from 1.
    ''' </summary>
    Public Property _MBCol2() As Decimal
        Get
            Return m_MBCol2
        End Get
        Set(ByVal Value As Decimal)
            m_MBCol2 = Value
        End Set
    End Property
    Public Property _MBCol3() As Decimal
        Get
            Return m_MBCol3
        End Get
        Set(ByVal Value As Decimal)
            m_MBCol3 = Value
        End Set
    End Property
    Public Property _MBCol4() As Decimal
        Get
            Return m_MBCol4
        End Get
        Set(ByVal Value As Decimal)
            m_MBCol4 = Value
        End Set
    End Property
    Public Property _MBCol5() As Decimal
        Get
            Return m_MBCol5
        End Get
        Set(ByVal Value As Decimal)
            m_MBCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' _SKCol2 to _SKCol5 take snapshot positions 37 to 40. Like every decimal, they need a
    ''' non-null column value on load.
    ''' </summary>
    Public Property _SKCol2() As Decimal
        Get
            Return m_SKCol2
        End Get
        Set(ByVal Value As Decimal)
            m_SKCol2 = Value
        End Set
    End Property
    Public Property _SKCol3() As Decimal
        Get
            Return m_SKCol3
        End Get
        Set(ByVal Value As Decimal)
            m_SKCol3 = Value
        End Set
    End Property
    Public Property _SKCol4() As Decimal
        Get
            Return m_SKCol4
        End Get
        Set(ByVal Value As Decimal)
            m_SKCol4 = Value
        End Set
    End Property
    Public Property _SKCol5() As Decimal
        Get
            Return m_SKCol5
        End Get
        Set(ByVal Value As Decimal)
            m_SKCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' _ABCol2 to _ABCol5 take snapshot positions 41 to 44, in ascending column order.
    ''' </summary>
    Public Property _ABCol2() As Decimal
        Get
            Return m_ABCol2
        End Get
        Set(ByVal Value As Decimal)
            m_ABCol2 = Value
        End Set
    End Property
    Public Property _ABCol3() As Decimal
        Get
            Return m_ABCol3
        End Get
        Set(ByVal Value As Decimal)
            m_ABCol3 = Value
        End Set
    End Property
    Public Property _ABCol4() As Decimal
        Get
            Return m_ABCol4
        End Get
        Set(ByVal Value As Decimal)
            m_ABCol4 = Value
        End Set
    End Property
    Public Property _ABCol5() As Decimal
        Get
            Return m_ABCol5
        End Get
        Set(ByVal Value As Decimal)
            m_ABCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' _BCCol2 to _BCCol5 take snapshot positions 45 to 48.
    ''' </summary>
    Public Property _BCCol2() As Decimal
        Get
            Return m_BCCol2
        End Get
        Set(ByVal Value As Decimal)
            m_BCCol2 = Value
        End Set
    End Property
    Public Property _BCCol3() As Decimal
        Get
            Return m_BCCol3
        End Get
        Set(ByVal Value As Decimal)
            m_BCCol3 = Value
        End Set
    End Property
    Public Property _BCCol4() As Decimal
        Get
            Return m_BCCol4
        End Get
        Set(ByVal Value As Decimal)
            m_BCCol4 = Value
        End Set
    End Property
    Public Property _BCCol5() As Decimal
        Get
            Return m_BCCol5
        End Get
        Set(ByVal Value As Decimal)
            m_BCCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' _YTCol2 to _YTCol5 take snapshot positions 49 to 52.
    ''' </summary>
    Public Property _YTCol2() As Decimal
        Get
            Return m_YTCol2
        End Get
        Set(ByVal Value As Decimal)
            m_YTCol2 = Value
        End Set
    End Property
    Public Property _YTCol3() As Decimal
        Get
            Return m_YTCol3
        End Get
        Set(ByVal Value As Decimal)
            m_YTCol3 = Value
        End Set
    End Property
    Public Property _YTCol4() As Decimal
        Get
            Return m_YTCol4
        End Get
        Set(ByVal Value As Decimal)
            m_YTCol4 = Value
        End Set
    End Property
    Public Property _YTCol5() As Decimal
        Get
            Return m_YTCol5
        End Get
        Set(ByVal Value As Decimal)
            m_YTCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' _NTCol2 to _NTCol5 take snapshot positions 53 to 56.
    ''' </summary>
    Public Property _NTCol2() As Decimal
        Get
            Return m_NTCol2
        End Get
        Set(ByVal Value As Decimal)
            m_NTCol2 = Value
        End Set
    End Property
    Public Property _NTCol3() As Decimal
        Get
            Return m_NTCol3
        End Get
        Set(ByVal Value As Decimal)
            m_NTCol3 = Value
        End Set
    End Property
    Public Property _NTCol4() As Decimal
        Get
            Return m_NTCol4
        End Get
        Set(ByVal Value As Decimal)
            m_NTCol4 = Value
        End Set
    End Property
    Public Property _NTCol5() As Decimal
        Get
            Return m_NTCol5
        End Get
        Set(ByVal Value As Decimal)
            m_NTCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' _NUCol2 to _NUCol5 take snapshot positions 57 to 60.
    ''' </summary>
    Public Property _NUCol2() As Decimal
        Get
            Return m_NUCol2
        End Get
        Set(ByVal Value As Decimal)
            m_NUCol2 = Value
        End Set
    End Property
    Public Property _NUCol3() As Decimal
        Get
            Return m_NUCol3
        End Get
        Set(ByVal Value As Decimal)
            m_NUCol3 = Value
        End Set
    End Property
    Public Property _NUCol4() As Decimal
        Get
            Return m_NUCol4
        End Get
        Set(ByVal Value As Decimal)
            m_NUCol4 = Value
        End Set
    End Property
    Public Property _NUCol5() As Decimal
        Get
            Return m_NUCol5
        End Get
        Set(ByVal Value As Decimal)
            m_NUCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' _OtherCol2 to _OtherCol5 take snapshot positions 61 to 64, the last group before the Total
    ''' columns.
    ''' </summary>
    Public Property _OtherCol2() As Decimal
        Get
            Return m_OtherCol2
        End Get
        Set(ByVal Value As Decimal)
            m_OtherCol2 = Value
        End Set
    End Property
    Public Property _OtherCol3() As Decimal
        Get
            Return m_OtherCol3
        End Get
        Set(ByVal Value As Decimal)
            m_OtherCol3 = Value
        End Set
    End Property
    Public Property _OtherCol4() As Decimal
        Get
            Return m_OtherCol4
        End Get
        Set(ByVal Value As Decimal)
            m_OtherCol4 = Value
        End Set
    End Property
    Public Property _OtherCol5() As Decimal
        Get
            Return m_OtherCol5
        End Get
        Set(ByVal Value As Decimal)
            m_OtherCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' The Total columns are stored like any other amount. Nothing in this class adds the other
    ''' groups into them, and _NeedTotals does not change how they are loaded, so they hold only
    ''' what the setter or the TotalCol columns supply.
    ''' </summary>
    Public Property _TotalCol2() As Decimal
        Get
            Return m_TotalCol2
        End Get
        Set(ByVal Value As Decimal)
            m_TotalCol2 = Value
        End Set
    End Property
    Public Property _TotalCol3() As Decimal
        Get
            Return m_TotalCol3
        End Get
        Set(ByVal Value As Decimal)
            m_TotalCol3 = Value
        End Set
    End Property
    Public Property _TotalCol4() As Decimal
        Get
            Return m_TotalCol4
        End Get
        Set(ByVal Value As Decimal)
            m_TotalCol4 = Value
        End Set
    End Property
    Public Property _TotalCol5() As Decimal
        Get
            Return m_TotalCol5
        End Get
        Set(ByVal Value As Decimal)
            m_TotalCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' The fourth member of the NL group, declared apart from _NLCol2 to _NLCol4. Its snapshot
    ''' entry lands at position 69, after _TotalCol5, not beside the other NL entries at 26 to 28.
    ''' </summary>
    Public Property _NLCol5() As Decimal
        Get
            Return m_NLCol5
        End Get
        Set(ByVal Value As Decimal)
            m_NLCol5 = Value
        End Set
    End Property
    ''' <summary>
    ''' The plain Line series is declared out of sequence (9, 3, 2, 1, then 10, 13, 8, 14, 12, 7,
    ''' 11, 6, 5, 4), yet each number from 1 to 14 appears exactly once.
    ''' </summary>
    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal Value As Decimal)
            m_Line10 = Value
        End Set
    End Property
    Public Property _Line13() As Decimal
        Get
            Return m_Line13
        End Get
        Set(ByVal Value As Decimal)
            m_Line13 = Value
        End Set
    End Property
    Public Property _Line8() As Decimal
        Get
            Return m_Line8
        End Get
        Set(ByVal Value As Decimal)
            m_Line8 = Value
        End Set
    End Property
    Public Property _Line14() As Decimal
        Get
            Return m_Line14
        End Get
        Set(ByVal Value As Decimal)
            m_Line14 = Value
        End Set
    End Property
    Public Property _Line12() As Decimal
        Get
            Return m_Line12
        End Get
        Set(ByVal Value As Decimal)
            m_Line12 = Value
        End Set
    End Property
    Public Property _Line7() As Decimal
        Get
            Return m_Line7
        End Get
        Set(ByVal Value As Decimal)
            m_Line7 = Value
        End Set
    End Property
    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = Value
        End Set
    End Property
    Public Property _Line6() As Decimal
        Get
            Return m_Line6
        End Get
        Set(ByVal Value As Decimal)
            m_Line6 = Value
        End Set
    End Property
    Public Property _Line5() As Decimal
        Get
            Return m_Line5
        End Get
        Set(ByVal Value As Decimal)
            m_Line5 = Value
        End Set
    End Property
    Public Property _Line4() As Decimal
        Get
            Return m_Line4
        End Get
        Set(ByVal Value As Decimal)
            m_Line4 = Value
        End Set
    End Property
    ''' <summary>
    ''' The Pg4Line series is declared as 1, 5, 4, 2, 12, 11, 10, 9, 8, 7, 6, 13, 3. It covers each
    ''' number from 1 to 13 once and has no Pg4Line14, unlike the plain Line series.
    ''' </summary>
    Public Property _Pg4Line1() As Decimal
        Get
            Return m_Pg4Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line1 = Value
        End Set
    End Property
    Public Property _Pg4Line5() As Decimal
        Get
            Return m_Pg4Line5
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line5 = Value
        End Set
    End Property
    Public Property _Pg4Line4() As Decimal
        Get
            Return m_Pg4Line4
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line4 = Value
        End Set
    End Property
    Public Property _Pg4Line2() As Decimal
        Get
            Return m_Pg4Line2
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line2 = Value
        End Set
    End Property
    Public Property _Pg4Line12() As Decimal
        Get
            Return m_Pg4Line12
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line12 = Value
        End Set
    End Property
    Public Property _Pg4Line11() As Decimal
        Get
            Return m_Pg4Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line11 = Value
        End Set
    End Property
    Public Property _Pg4Line10() As Decimal
        Get
            Return m_Pg4Line10
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line10 = Value
        End Set
    End Property
    Public Property _Pg4Line9() As Decimal
        Get
            Return m_Pg4Line9
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line9 = Value
        End Set
    End Property
    Public Property _Pg4Line8() As Decimal
        Get
            Return m_Pg4Line8
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line8 = Value
        End Set
    End Property
    Public Property _Pg4Line7() As Decimal
        Get
            Return m_Pg4Line7
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line7 = Value
        End Set
    End Property
    Public Property _Pg4Line6() As Decimal
        Get
            Return m_Pg4Line6
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line6 = Value
        End Set
    End Property
    Public Property _Pg4Line13() As Decimal
        Get
            Return m_Pg4Line13
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line13 = Value
        End Set
    End Property
    ''' <summary>
    ''' The last property declared. Its field is also the last one reset in InitFields and the last
    ''' one read in LoadFromDataReader2.
    ''' </summary>
    Public Property _Pg4Line3() As Decimal
        Get
            Return m_Pg4Line3
        End Get
        Set(ByVal Value As Decimal)
            m_Pg4Line3 = Value
        End Set
    End Property
#End Region
 #Region " Standard Fields "

#End Region
#Region " Member Variables "

    ''' <summary>
    ''' Backing store for the properties above. The constructor sets none of these, so before
    ''' InitFields or a load the strings hold Nothing, the integer 0, the Boolean False and each
    ''' decimal 0.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' Read on load only when the column is not DBNull, and skipped by InitFields, so this value
    ''' can carry over from one record to the next on the same instance.
    ''' </summary>
    Private m_T3MJ_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' The 87 decimal fields start here. Each has exactly one property, one reset assignment and
    ''' one load statement, so adding a field means updating all four places and shifts every later
    ''' snapshot position by one.
    ''' </summary>
    Private m_Line9 As Decimal
    Private m_Line3 As Decimal
    Private m_Line2 As Decimal
    Private m_Line1 As Decimal
    Private m_QCCol5 As Decimal
    Private m_QCCol4 As Decimal
    Private m_QCCol3 As Decimal
    Private m_QCCol2 As Decimal
    Private m_NBCol5 As Decimal
    Private m_NBCol4 As Decimal
    Private m_NBCol3 As Decimal
    Private m_NBCol2 As Decimal
    Private m_NSCol5 As Decimal
    Private m_NSCol4 As Decimal
    Private m_NSCol3 As Decimal
    Private m_NSCol2 As Decimal
    Private m_PECol5 As Decimal
    Private m_PECol4 As Decimal
    Private m_PECol3 As Decimal
    Private m_PECol2 As Decimal
    Private m_NLCol4 As Decimal
    Private m_NLCol3 As Decimal
    Private m_NLCol2 As Decimal
    Private m_ONCol2 As Decimal
    Private m_ONCol3 As Decimal
    Private m_ONCol4 As Decimal
    Private m_ONCol5 As Decimal
    Private m_MBCol2 As Decimal
    Private m_MBCol3 As Decimal
    Private m_MBCol4 As Decimal
    Private m_MBCol5 As Decimal
    Private m_SKCol2 As Decimal
    Private m_SKCol3 As Decimal
    Private m_SKCol4 As Decimal
    Private m_SKCol5 As Decimal
    Private m_ABCol2 As Decimal
    Private m_ABCol3 As Decimal
    Private m_ABCol4 As Decimal
    Private m_ABCol5 As Decimal
    Private m_BCCol2 As Decimal
    Private m_BCCol3 As Decimal
    Private m_BCCol4 As Decimal
    Private m_BCCol5 As Decimal
    Private m_YTCol2 As Decimal
    Private m_YTCol3 As Decimal
    Private m_YTCol4 As Decimal
    Private m_YTCol5 As Decimal
    Private m_NTCol2 As Decimal
    Private m_NTCol3 As Decimal
    Private m_NTCol4 As Decimal
    Private m_NTCol5 As Decimal
    Private m_NUCol2 As Decimal
    Private m_NUCol3 As Decimal
    Private m_NUCol4 As Decimal
    Private m_NUCol5 As Decimal
    Private m_OtherCol2 As Decimal
    Private m_OtherCol3 As Decimal
    Private m_OtherCol4 As Decimal
    Private m_OtherCol5 As Decimal
    Private m_TotalCol2 As Decimal
    Private m_TotalCol3 As Decimal
    Private m_TotalCol4 As Decimal
    Private m_TotalCol5 As Decimal
    ''' <summary>
    ''' Declared after the Total fields rather than with m_NLCol2 to m_NLCol4; the other three
    ''' places keep this same position.
    ''' </summary>
    Private m_NLCol5 As Decimal
    Private m_Line10 As Decimal
    Private m_Line13 As Decimal
    Private m_Line8 As Decimal
    Private m_Line14 As Decimal
    Private m_Line12 As Decimal
    Private m_Line7 As Decimal
    Private m_Line11 As Decimal
    Private m_Line6 As Decimal
    Private m_Line5 As Decimal
    Private m_Line4 As Decimal
    Private m_Pg4Line1 As Decimal
    Private m_Pg4Line5 As Decimal
    Private m_Pg4Line4 As Decimal
    Private m_Pg4Line2 As Decimal
    Private m_Pg4Line12 As Decimal
    Private m_Pg4Line11 As Decimal
    Private m_Pg4Line10 As Decimal
    Private m_Pg4Line9 As Decimal
    Private m_Pg4Line8 As Decimal
    Private m_Pg4Line7 As Decimal
    Private m_Pg4Line6 As Decimal
    Private m_Pg4Line13 As Decimal
    ''' <summary>
    ''' Last field. With the five non-decimal fields this gives 92 in all, matching the 92 entries a
    ''' full load adds to the snapshot list.
    ''' </summary>
    Private m_Pg4Line3 As Decimal
#End Region
#Region " Init Fields "
    ''' <summary>
    '''     Clears class level variables, setting strings to empty,
    '''     flags to False and amounts to zero.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	10/14/2005	Created
    ''' </history>
    Friend Sub InitFields()

        ' Strings get an empty string rather than Nothing, so after a reset the string properties
        ' can be concatenated or compared without a null check. Being Friend, only code in the
        ' same assembly can call this.
        m_CompanyNumber = ""
        m_Overrides = ""
        ' m_T3MJ_ID is skipped between the strings and this flag, so it keeps whatever value it
        ' held before the reset.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Each decimal field is set to 0 once, in declaration order. Because the decimal columns
        ' are never null-checked on load, this reset has no effect on what a later successful load
        ' stores in them.
        m_Line9 = 0
        m_Line3 = 0
        m_Line2 = 0
        m_Line1 = 0
        m_QCCol5 = 0
        m_QCCol4 = 0
        m_QCCol3 = 0
        m_QCCol2 = 0
        m_NBCol5 = 0
        m_NBCol4 = 0
        m_NBCol3 = 0
        m_NBCol2 = 0
        m_NSCol5 = 0
        m_NSCol4 = 0
        m_NSCol3 = 0
        m_NSCol2 = 0
        m_PECol5 = 0
        m_PECol4 = 0
        m_PECol3 = 0
        m_PECol2 = 0
        m_NLCol4 = 0
        m_NLCol3 = 0
        m_NLCol2 = 0
        m_ONCol2 = 0
        m_ONCol3 = 0
        m_ONCol4 = 0
        m_ONCol5 = 0
        m_MBCol2 = 0
        m_MBCol3 = 0
        m_MBCol4 = 0
        m_MBCol5 = 0
        m_SKCol2 = 0
        m_SKCol3 = 0
        m_SKCol4 = 0
        m_SKCol5 = 0
        m_ABCol2 = 0
        m_ABCol3 = 0
        m_ABCol4 = 0
        m_ABCol5 = 0
        m_BCCol2 = 0
        m_BCCol3 = 0
        m_BCCol4 = 0
        m_BCCol5 = 0
        m_YTCol2 = 0
        m_YTCol3 = 0
        m_YTCol4 = 0
        m_YTCol5 = 0
        m_NTCol2 = 0
        m_NTCol3 = 0
        m_NTCol4 = 0
        m_NTCol5 = 0
        m_NUCol2 = 0
        m_NUCol3 = 0
        m_NUCol4 = 0
        m_NUCol5 = 0
        m_OtherCol2 = 0
        m_OtherCol3 = 0
        m_OtherCol4 = 0
        m_OtherCol5 = 0
        m_TotalCol2 = 0
        m_TotalCol3 = 0
        m_TotalCol4 = 0
        m_TotalCol5 = 0
        m_NLCol5 = 0
        m_Line10 = 0
        m_Line13 = 0
        m_Line8 = 0
        m_Line14 = 0
        m_Line12 = 0
        m_Line7 = 0
        m_Line11 = 0
        m_Line6 = 0
        m_Line5 = 0
        m_Line4 = 0
        m_Pg4Line1 = 0
        m_Pg4Line5 = 0
        m_Pg4Line4 = 0
        m_Pg4Line2 = 0
        m_Pg4Line12 = 0
        m_Pg4Line11 = 0
        m_Pg4Line10 = 0
        m_Pg4Line9 = 0
        m_Pg4Line8 = 0
        m_Pg4Line7 = 0
        m_Pg4Line6 = 0
        m_Pg4Line13 = 0
        ' Final reset assignment. An instance reset here and then loaded from a row whose four
        ' null-checked columns are all DBNull ends with empty strings and the previous T3MJ_ID.
        m_Pg4Line3 = 0
    End Sub

#End Region
#Region " Load From Data Reader "
    ''' <summary>
    '''     Takes a DataReader and Loads the data into the Current Instance (Me)
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	10/14/2005	Created
    ''' </history>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first means the list holds only this row's values afterward, so reusing one
        ' list across rows does not accumulate entries. A Nothing list stops the method here
        ' before any field changes. No dr.Read call is made, so the caller must have already
        ' positioned the reader on a row.
        origValues.Clear()
        ' One variable is reused for every entry. Each New creates a separate element, so
        ' reassigning the variable does not alter entries already added to the list.
        Dim tmpElement As ArrayInfoElement
        ' When the column is DBNull the field is left as it was, so the recorded value is whatever
        ' it held before: an empty string after InitFields, or Nothing on a fresh instance.
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CType(dr("CompanyNumber"), String)
        ' Each element pairs the value just stored with a property name, not a column name. For
        ' this field the two happen to match.
        tmpElement = New ArrayInfoElement(m_CompanyNumber, "CompanyNumber")
        origValues.Add(tmpElement)
        ' Same null rule as CompanyNumber. Here the column is Overrides, but the entry is named
        ' _Overrides after the property.
        If Not IsDBNull(dr("Overrides")) Then m_Overrides = CType(dr("Overrides"), String)
        tmpElement = New ArrayInfoElement(m_Overrides, "_Overrides")
        origValues.Add(tmpElement)
        ' CType converts a numeric column value to Integer, so a value stored as a wider integer
        ' type, such as 42, becomes 42. A value outside the Integer range raises an overflow
        ' exception instead.
        If Not IsDBNull(dr("T3MJ_ID")) Then m_T3MJ_ID = CType(dr("T3MJ_ID"), Integer)
        tmpElement = New ArrayInfoElement(m_T3MJ_ID, "T3MJ_ID")
        origValues.Add(tmpElement)
        ' No DBNull check here, so the column must hold a value. CType turns a numeric 0 into
        ' False and any nonzero number into True.
        m_NeedTotals = CType(dr("NeedTotals"), Boolean)
        tmpElement = New ArrayInfoElement(m_NeedTotals, "_NeedTotals")
        origValues.Add(tmpElement)
        ' The last null-checked column. A DBNull here records the prior string in the snapshot,
        ' exactly as for CompanyNumber.
        If Not IsDBNull(dr("InitRecordMethod")) Then m_InitRecordMethod = CType(dr("InitRecordMethod"), String)
        tmpElement = New ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod")
        origValues.Add(tmpElement)
        ' From here on, every decimal column is read without a DBNull check, so each must hold a
        ' value. CType widens other numeric types, so an integer 7 becomes 7D, and parses a string
        ' column under the current culture.
        m_Line9 = CType(dr("Line9"), Decimal)
        ' The recorded name carries the property's underscore, so entry _Line9 matches the
        ' property name while the reader column is Line9. Any code that looks entries up by name
        ' must use the underscored form.
        tmpElement = New ArrayInfoElement(m_Line9, "_Line9")
        origValues.Add(tmpElement)
        m_Line3 = CType(dr("Line3"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line3, "_Line3")
        origValues.Add(tmpElement)
        m_Line2 = CType(dr("Line2"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line2, "_Line2")
        origValues.Add(tmpElement)
        m_Line1 = CType(dr("Line1"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line1, "_Line1")
        origValues.Add(tmpElement)
        ' QC is read from column 5 down to 2, so counting from 1 its entries fill positions 10 to
        ' 13 with _QCCol5 first. Zero-based, these are indexes 9 to 12.
        m_QCCol5 = CType(dr("QCCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_QCCol5, "_QCCol5")
        origValues.Add(tmpElement)
        m_QCCol4 = CType(dr("QCCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_QCCol4, "_QCCol4")
        origValues.Add(tmpElement)
        m_QCCol3 = CType(dr("QCCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_QCCol3, "_QCCol3")
        origValues.Add(tmpElement)
        m_QCCol2 = CType(dr("QCCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_QCCol2, "_QCCol2")
        origValues.Add(tmpElement)
        ' NB continues the descending pattern and fills positions 14 to 17, with _NBCol2 last.
        m_NBCol5 = CType(dr("NBCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_NBCol5, "_NBCol5")
        origValues.Add(tmpElement)
        m_NBCol4 = CType(dr("NBCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_NBCol4, "_NBCol4")
        origValues.Add(tmpElement)
        m_NBCol3 = CType(dr("NBCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_NBCol3, "_NBCol3")
        origValues.Add(tmpElement)
        m_NBCol2 = CType(dr("NBCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_NBCol2, "_NBCol2")
        origValues.Add(tmpElement)
        ' NS fills positions 18 to 21.
        m_NSCol5 = CType(dr("NSCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_NSCol5, "_NSCol5")
        origValues.Add(tmpElement)
        m_NSCol4 = CType(dr("NSCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_NSCol4, "_NSCol4")
        origValues.Add(tmpElement)
        m_NSCol3 = CType(dr("NSCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_NSCol3, "_NSCol3")
        origValues.Add(tmpElement)
        m_NSCol2 = CType(dr("NSCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_NSCol2, "_NSCol2")
        origValues.Add(tmpElement)
        ' PE fills positions 22 to 25, closing the four descending groups.
        m_PECol5 = CType(dr("PECol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_PECol5, "_PECol5")
        origValues.Add(tmpElement)
        m_PECol4 = CType(dr("PECol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_PECol4, "_PECol4")
        origValues.Add(tmpElement)
        m_PECol3 = CType(dr("PECol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_PECol3, "_PECol3")
        origValues.Add(tmpElement)
        m_PECol2 = CType(dr("PECol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_PECol2, "_PECol2")
        origValues.Add(tmpElement)
        ' Only columns 4, 3 and 2 of NL are read here, at positions 26 to 28. NLCol5 is read much
        ' later, after the Total group.
        m_NLCol4 = CType(dr("NLCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_NLCol4, "_NLCol4")
        origValues.Add(tmpElement)
        m_NLCol3 = CType(dr("NLCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_NLCol3, "_NLCol3")
        origValues.Add(tmpElement)
        m_NLCol2 = CType(dr("NLCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_NLCol2, "_NLCol2")
        origValues.Add(tmpElement)
        ' ON switches to ascending order, so _ONCol2 comes first, at position 29, and _ONCol5 at
        ' 32.
        m_ONCol2 = CType(dr("ONCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_ONCol2, "_ONCol2")
        origValues.Add(tmpElement)
        m_ONCol3 = CType(dr("ONCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_ONCol3, "_ONCol3")
        origValues.Add(tmpElement)
        m_ONCol4 = CType(dr("ONCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_ONCol4, "_ONCol4")
        origValues.Add(tmpElement)
        m_ONCol5 = CType(dr("ONCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_ONCol5, "_ONCol5")
        origValues.Add(tmpElement)
        ' MB, SK, AB, BC, YT, NT, NU and Other each read four ascending columns in turn, advancing
        ' the snapshot by four entries per group, from position 33 up to 64.
        m_MBCol2 = CType(dr("MBCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_MBCol2, "_MBCol2")
        origValues.Add(tmpElement)
        m_MBCol3 = CType(dr("MBCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_MBCol3, "_MBCol3")
        origValues.Add(tmpElement)
        m_MBCol4 = CType(dr("MBCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_MBCol4, "_MBCol4")
        origValues.Add(tmpElement)
        m_MBCol5 = CType(dr("MBCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_MBCol5, "_MBCol5")
        origValues.Add(tmpElement)
        m_SKCol2 = CType(dr("SKCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_SKCol2, "_SKCol2")
        origValues.Add(tmpElement)
        m_SKCol3 = CType(dr("SKCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_SKCol3, "_SKCol3")
        origValues.Add(tmpElement)
        m_SKCol4 = CType(dr("SKCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_SKCol4, "_SKCol4")
        origValues.Add(tmpElement)
        m_SKCol5 = CType(dr("SKCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_SKCol5, "_SKCol5")
        origValues.Add(tmpElement)
        m_ABCol2 = CType(dr("ABCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_ABCol2, "_ABCol2")
        origValues.Add(tmpElement)
        m_ABCol3 = CType(dr("ABCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_ABCol3, "_ABCol3")
        origValues.Add(tmpElement)
        m_ABCol4 = CType(dr("ABCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_ABCol4, "_ABCol4")
        origValues.Add(tmpElement)
        m_ABCol5 = CType(dr("ABCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_ABCol5, "_ABCol5")
        origValues.Add(tmpElement)
        ' BC occupies positions 45 to 48. Moving any group ahead of it would shift these and all
        ' later positions.
        m_BCCol2 = CType(dr("BCCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_BCCol2, "_BCCol2")
        origValues.Add(tmpElement)
        m_BCCol3 = CType(dr("BCCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_BCCol3, "_BCCol3")
        origValues.Add(tmpElement)
        m_BCCol4 = CType(dr("BCCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_BCCol4, "_BCCol4")
        origValues.Add(tmpElement)
        m_BCCol5 = CType(dr("BCCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_BCCol5, "_BCCol5")
        origValues.Add(tmpElement)
        m_YTCol2 = CType(dr("YTCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_YTCol2, "_YTCol2")
        origValues.Add(tmpElement)
        m_YTCol3 = CType(dr("YTCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_YTCol3, "_YTCol3")
        origValues.Add(tmpElement)
        m_YTCol4 = CType(dr("YTCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_YTCol4, "_YTCol4")
        origValues.Add(tmpElement)
        m_YTCol5 = CType(dr("YTCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_YTCol5, "_YTCol5")
        origValues.Add(tmpElement)
        m_NTCol2 = CType(dr("NTCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_NTCol2, "_NTCol2")
        origValues.Add(tmpElement)
        m_NTCol3 = CType(dr("NTCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_NTCol3, "_NTCol3")
        origValues.Add(tmpElement)
        m_NTCol4 = CType(dr("NTCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_NTCol4, "_NTCol4")
        origValues.Add(tmpElement)
        m_NTCol5 = CType(dr("NTCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_NTCol5, "_NTCol5")
        origValues.Add(tmpElement)
        ' NU occupies positions 57 to 60.
        m_NUCol2 = CType(dr("NUCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_NUCol2, "_NUCol2")
        origValues.Add(tmpElement)
        m_NUCol3 = CType(dr("NUCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_NUCol3, "_NUCol3")
        origValues.Add(tmpElement)
        m_NUCol4 = CType(dr("NUCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_NUCol4, "_NUCol4")
        origValues.Add(tmpElement)
        m_NUCol5 = CType(dr("NUCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_NUCol5, "_NUCol5")
        origValues.Add(tmpElement)
        ' Other occupies positions 61 to 64.
        m_OtherCol2 = CType(dr("OtherCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_OtherCol2, "_OtherCol2")
        origValues.Add(tmpElement)
        m_OtherCol3 = CType(dr("OtherCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_OtherCol3, "_OtherCol3")
        origValues.Add(tmpElement)
        m_OtherCol4 = CType(dr("OtherCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_OtherCol4, "_OtherCol4")
        origValues.Add(tmpElement)
        m_OtherCol5 = CType(dr("OtherCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_OtherCol5, "_OtherCol5")
        origValues.Add(tmpElement)
        ' The Total columns are read straight from the row like any other amount, with no summing,
        ' and they fill positions 65 to 68.
        m_TotalCol2 = CType(dr("TotalCol2"), Decimal)
        tmpElement = New ArrayInfoElement(m_TotalCol2, "_TotalCol2")
        origValues.Add(tmpElement)
        m_TotalCol3 = CType(dr("TotalCol3"), Decimal)
        tmpElement = New ArrayInfoElement(m_TotalCol3, "_TotalCol3")
        origValues.Add(tmpElement)
        m_TotalCol4 = CType(dr("TotalCol4"), Decimal)
        tmpElement = New ArrayInfoElement(m_TotalCol4, "_TotalCol4")
        origValues.Add(tmpElement)
        m_TotalCol5 = CType(dr("TotalCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_TotalCol5, "_TotalCol5")
        origValues.Add(tmpElement)
        ' NLCol5 is read apart from the other NL columns and lands at position 69, so the NL
        ' group's snapshot entries are not contiguous.
        m_NLCol5 = CType(dr("NLCol5"), Decimal)
        tmpElement = New ArrayInfoElement(m_NLCol5, "_NLCol5")
        origValues.Add(tmpElement)
        ' The ten remaining Line columns are read in the order 10, 13, 8, 14, 12, 7, 11, 6, 5, 4,
        ' filling positions 70 to 79, so their positions do not follow line number.
        m_Line10 = CType(dr("Line10"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line10, "_Line10")
        origValues.Add(tmpElement)
        m_Line13 = CType(dr("Line13"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line13, "_Line13")
        origValues.Add(tmpElement)
        m_Line8 = CType(dr("Line8"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line8, "_Line8")
        origValues.Add(tmpElement)
        m_Line14 = CType(dr("Line14"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line14, "_Line14")
        origValues.Add(tmpElement)
        m_Line12 = CType(dr("Line12"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line12, "_Line12")
        origValues.Add(tmpElement)
        m_Line7 = CType(dr("Line7"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line7, "_Line7")
        origValues.Add(tmpElement)
        m_Line11 = CType(dr("Line11"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line11, "_Line11")
        origValues.Add(tmpElement)
        m_Line6 = CType(dr("Line6"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line6, "_Line6")
        origValues.Add(tmpElement)
        m_Line5 = CType(dr("Line5"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line5, "_Line5")
        origValues.Add(tmpElement)
        m_Line4 = CType(dr("Line4"), Decimal)
        tmpElement = New ArrayInfoElement(m_Line4, "_Line4")
        origValues.Add(tmpElement)
        ' The thirteen Pg4Line columns fill positions 80 to 92 in declaration order, starting with
        ' _Pg4Line1 and ending with _Pg4Line3.
        m_Pg4Line1 = CType(dr("Pg4Line1"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line1, "_Pg4Line1")
        origValues.Add(tmpElement)
        m_Pg4Line5 = CType(dr("Pg4Line5"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line5, "_Pg4Line5")
        origValues.Add(tmpElement)
        m_Pg4Line4 = CType(dr("Pg4Line4"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line4, "_Pg4Line4")
        origValues.Add(tmpElement)
        m_Pg4Line2 = CType(dr("Pg4Line2"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line2, "_Pg4Line2")
        origValues.Add(tmpElement)
        m_Pg4Line12 = CType(dr("Pg4Line12"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line12, "_Pg4Line12")
        origValues.Add(tmpElement)
        m_Pg4Line11 = CType(dr("Pg4Line11"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line11, "_Pg4Line11")
        origValues.Add(tmpElement)
        m_Pg4Line10 = CType(dr("Pg4Line10"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line10, "_Pg4Line10")
        origValues.Add(tmpElement)
        m_Pg4Line9 = CType(dr("Pg4Line9"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line9, "_Pg4Line9")
        origValues.Add(tmpElement)
        m_Pg4Line8 = CType(dr("Pg4Line8"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line8, "_Pg4Line8")
        origValues.Add(tmpElement)
        m_Pg4Line7 = CType(dr("Pg4Line7"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line7, "_Pg4Line7")
        origValues.Add(tmpElement)
        m_Pg4Line6 = CType(dr("Pg4Line6"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line6, "_Pg4Line6")
        origValues.Add(tmpElement)
        m_Pg4Line13 = CType(dr("Pg4Line13"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line13, "_Pg4Line13")
        origValues.Add(tmpElement)
        ' The final read. After a successful call the list holds 92 entries, the last being
        ' _Pg4Line3. If any earlier read throws, the fields and the list keep only the values
        ' reached before it, because nothing is undone.
        m_Pg4Line3 = CType(dr("Pg4Line3"), Decimal)
        tmpElement = New ArrayInfoElement(m_Pg4Line3, "_Pg4Line3")
        origValues.Add(tmpElement)
    End Sub

#End Region
 End Class
