' Moves one schedule row from an IDataReader into typed private fields, and exposes each field
' through a get/set property that only stores and returns the value. InitFields resets 54 of the
' 55 fields. LoadFromDataReader2 overwrites all of them in declaration order and appends one
' ArrayInfoElement per field to a caller-supplied ArrayList, pairing the loaded value with a
' property name. Running InitFields before the load decides what a null string column leaves
' behind: an empty string, or a value from an earlier row. Option Strict Off is what lets the
' reader's Object values go straight into String, Integer, Boolean and Decimal fields, with
' conversion happening at run time.
Option Strict Off
Option Explicit On
''' <summary>
''' Holds one schedule record: the company number, four settings and 50 Line amounts. InitFields
''' sets defaults, and LoadFromDataReader2 reads one row and records the loaded values so a caller
''' can compare later values against them.
''' </summary>
Public Class T3NSMJ_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' Starts as Nothing on a new instance, because String fields begin unset. Until InitFields or
    ''' a load with a non-null CompanyNumber column assigns it, the property getter returns Nothing.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Filled from the Overrides column and exposed as _Overrides. Like the other string settings,
    ''' it can still be Nothing if neither InitFields nor a non-null load has set it.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' The only Integer field, and the only field InitFields leaves untouched.
    ''' </summary>
    Private m_T3NSMJ_ID As Integer
    ''' <summary>
    ''' A Boolean, so unlike the string settings it has no null fallback when loaded.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Filled from the InitRecordMethod column, which the load accepts as null. It is the last
    ''' non-Line field in every ordering this class uses.
    ''' </summary>
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' The 50 Decimal Line fields run from here to m_Line27 in an order that is not numeric: Line22
    ''' follows Line1, and Line18 comes before Line17. InitFields, the load and origValues all
    ''' follow this same order, so _Line1 lands at index 5 of origValues and _Line27 at index 54.
    ''' </summary>
    Private m_Line1 As Decimal
    Private m_Line22 As Decimal
    ''' <summary>
    ''' Held apart from m_Line24, just as m_Line31S8 below is apart from m_Line31. Each has its own
    ''' column, property and origValues entry.
    ''' </summary>
    Private m_Line24S8 As Decimal
    Private m_Line31S8 As Decimal
    Private m_Line13 As Decimal
    Private m_Line12 As Decimal
    Private m_Line11 As Decimal
    ''' <summary>
    ''' A separate amount from m_Line12, read from its own Line12x column. The same holds for
    ''' m_Line11x beside m_Line11.
    ''' </summary>
    Private m_Line12x As Decimal
    Private m_Line11x As Decimal
    Private m_Line9 As Decimal
    ''' <summary>
    ''' The c-suffixed fields from here through m_Line8c1 are declared together. m_Line2c4 is
    ''' declared much later, next to m_Line37, and is reset, read and recorded at that later
    ''' position. Nothing in this class links any of them to one another.
    ''' </summary>
    Private m_Line6c4 As Decimal
    Private m_Line4c4 As Decimal
    Private m_Line8c4 As Decimal
    Private m_Line2c3 As Decimal
    Private m_Line6c3 As Decimal
    Private m_Line4c3 As Decimal
    Private m_Line8c3 As Decimal
    Private m_Line2c2 As Decimal
    Private m_Line6c2 As Decimal
    Private m_Line4c2 As Decimal
    Private m_Line8c2 As Decimal
    Private m_Line2c1 As Decimal
    Private m_Line6c1 As Decimal
    Private m_Line4c1 As Decimal
    Private m_Line8c1 As Decimal
    Private m_Line10 As Decimal
    Private m_Line17AS11 As Decimal
    Private m_Line14 As Decimal
    Private m_Line15 As Decimal
    Private m_Line16 As Decimal
    Private m_Line30S11 As Decimal
    Private m_Line19 As Decimal
    Private m_Line20 As Decimal
    Private m_Line21 As Decimal
    Private m_Line23 As Decimal
    Private m_Line24 As Decimal
    Private m_Line26 As Decimal
    Private m_Line25 As Decimal
    Private m_Line18 As Decimal
    Private m_Line17 As Decimal
    ''' <summary>
    ''' Declared apart from the other c-suffixed fields, so its slot in InitFields, in the load and
    ''' in origValues (index 45) follows this position.
    ''' </summary>
    Private m_Line2c4 As Decimal
    Private m_Line37 As Decimal
    Private m_Line36 As Decimal
    Private m_Line34 As Decimal
    Private m_Line35 As Decimal
    Private m_Line33 As Decimal
    Private m_Line32 As Decimal
    Private m_Line31 As Decimal
    Private m_Line29 As Decimal
    ''' <summary>
    ''' Last field in every ordering, so its entry is the 55th and final one added to origValues.
    ''' </summary>
    Private m_Line27 As Decimal


    ''' <summary>
    ''' Assigning to the property name inside Get sets the return value, the older VB form of
    ''' Return. Every getter in this class works this way.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            CompanyNumber = m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            ' Stores any string, including Nothing or an empty one, and does not touch origValues.
            ' After a set, the property and its origValues entry can differ until the next load
            ' rebuilds the list.
            m_CompanyNumber = Value

        End Set
    End Property


    ''' <summary>
    ''' Setters here and below only store the value, with no validation or rounding. Nothing in this
    ''' class records a change; the list built in LoadFromDataReader2 holds the loaded values to
    ''' compare against. The underscore-prefixed property names are the names recorded in that list.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            _Overrides = m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value

        End Set
    End Property


    ''' <summary>
    ''' A new instance reads 0 here until the setter or a non-null load assigns it, because Integer
    ''' fields start at 0 and InitFields never writes this one.
    ''' </summary>
    Public Property T3NSMJ_ID() As Integer
        Get
            T3NSMJ_ID = m_T3NSMJ_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3NSMJ_ID = Value

        End Set
    End Property


    ''' <summary>
    ''' Cannot report an unset state: a new instance, InitFields and a stored false all give False.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            _NeedTotals = m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value

        End Set
    End Property


    ''' <summary>
    ''' Reads Nothing on a new instance and "" after InitFields. A null InitRecordMethod column
    ''' changes neither.
    ''' </summary>
    Public Property _InitRecordMethod() As String
        Get
            _InitRecordMethod = m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value

        End Set
    End Property


    ''' <summary>
    ''' The property name is the column name with a leading underscore, here _Line1 for column
    ''' Line1, and the load records the entry under the property name. Renaming one of these three
    ''' without the others breaks that match.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            _Line1 = m_Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1 = Value

        End Set
    End Property


    ''' <summary>
    ''' Decimal properties cannot hold Nothing, so a new instance, InitFields and a stored zero all
    ''' return 0, and this class gives a caller no way to tell them apart.
    ''' </summary>
    Public Property _Line22() As Decimal
        Get
            _Line22 = m_Line22
        End Get
        Set(ByVal Value As Decimal)
            m_Line22 = Value

        End Set
    End Property


    ''' <summary>
    ''' Read from column Line24S8 and recorded as _Line24S8 at index 7, separate from _Line24 at
    ''' index 40.
    ''' </summary>
    Public Property _Line24S8() As Decimal
        Get
            _Line24S8 = m_Line24S8
        End Get
        Set(ByVal Value As Decimal)
            m_Line24S8 = Value

        End Set
    End Property


    Public Property _Line31S8() As Decimal
        Get
            _Line31S8 = m_Line31S8
        End Get
        Set(ByVal Value As Decimal)
            m_Line31S8 = Value

        End Set
    End Property


    Public Property _Line13() As Decimal
        Get
            _Line13 = m_Line13
        End Get
        Set(ByVal Value As Decimal)
            m_Line13 = Value

        End Set
    End Property


    Public Property _Line12() As Decimal
        Get
            _Line12 = m_Line12
        End Get
        Set(ByVal Value As Decimal)
            m_Line12 = Value

        End Set
    End Property


    Public Property _Line11() As Decimal
        Get
            _Line11 = m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = Value

        End Set
    End Property


    ''' <summary>
    ''' Backed by m_Line12x, not m_Line12, so setting one never changes the other.
    ''' </summary>
    Public Property _Line12x() As Decimal
        Get
            _Line12x = m_Line12x
        End Get
        Set(ByVal Value As Decimal)
            m_Line12x = Value

        End Set
    End Property


    Public Property _Line11x() As Decimal
        Get
            _Line11x = m_Line11x
        End Get
        Set(ByVal Value As Decimal)
            m_Line11x = Value

        End Set
    End Property


    Public Property _Line9() As Decimal
        Get
            _Line9 = m_Line9
        End Get
        Set(ByVal Value As Decimal)
            m_Line9 = Value

        End Set
    End Property


    Public Property _Line6c4() As Decimal
        Get
            _Line6c4 = m_Line6c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c4 = Value

        End Set
    End Property


    Public Property _Line4c4() As Decimal
        Get
            _Line4c4 = m_Line4c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c4 = Value

        End Set
    End Property


    Public Property _Line8c4() As Decimal
        Get
            _Line8c4 = m_Line8c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c4 = Value

        End Set
    End Property


    Public Property _Line2c3() As Decimal
        Get
            _Line2c3 = m_Line2c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c3 = Value

        End Set
    End Property


    Public Property _Line6c3() As Decimal
        Get
            _Line6c3 = m_Line6c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c3 = Value

        End Set
    End Property


    Public Property _Line4c3() As Decimal
        Get
            _Line4c3 = m_Line4c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c3 = Value

        End Set
    End Property


    Public Property _Line8c3() As Decimal
        Get
            _Line8c3 = m_Line8c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c3 = Value

        End Set
    End Property


    Public Property _Line2c2() As Decimal
        Get
            _Line2c2 = m_Line2c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c2 = Value

        End Set
    End Property


    Public Property _Line6c2() As Decimal
        Get
            _Line6c2 = m_Line6c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c2 = Value

        End Set
    End Property


    Public Property _Line4c2() As Decimal
        Get
            _Line4c2 = m_Line4c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c2 = Value

        End Set
    End Property


    Public Property _Line8c2() As Decimal
        Get
            _Line8c2 = m_Line8c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c2 = Value

        End Set
    End Property


    Public Property _Line2c1() As Decimal
        Get
            _Line2c1 = m_Line2c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c1 = Value

        End Set
    End Property


    Public Property _Line6c1() As Decimal
        Get
            _Line6c1 = m_Line6c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c1 = Value

        End Set
    End Property


    Public Property _Line4c1() As Decimal
        Get
            _Line4c1 = m_Line4c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c1 = Value

        End Set
    End Property


    Public Property _Line8c1() As Decimal
        Get
            _Line8c1 = m_Line8c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c1 = Value

        End Set
    End Property


    Public Property _Line10() As Decimal
        Get
            _Line10 = m_Line10
        End Get
        Set(ByVal Value As Decimal)
            m_Line10 = Value

        End Set
    End Property


    Public Property _Line17AS11() As Decimal
        Get
            _Line17AS11 = m_Line17AS11
        End Get
        Set(ByVal Value As Decimal)
            m_Line17AS11 = Value

        End Set
    End Property


    Public Property _Line14() As Decimal
        Get
            _Line14 = m_Line14
        End Get
        Set(ByVal Value As Decimal)
            m_Line14 = Value

        End Set
    End Property


    Public Property _Line15() As Decimal
        Get
            _Line15 = m_Line15
        End Get
        Set(ByVal Value As Decimal)
            m_Line15 = Value

        End Set
    End Property


    Public Property _Line16() As Decimal
        Get
            _Line16 = m_Line16
        End Get
        Set(ByVal Value As Decimal)
            m_Line16 = Value

        End Set
    End Property


    Public Property _Line30S11() As Decimal
        Get
            _Line30S11 = m_Line30S11
        End Get
        Set(ByVal Value As Decimal)
            m_Line30S11 = Value

        End Set
    End Property


    Public Property _Line19() As Decimal
        Get
            _Line19 = m_Line19
        End Get
        Set(ByVal Value As Decimal)
            m_Line19 = Value

        End Set
    End Property


    Public Property _Line20() As Decimal
        Get
            _Line20 = m_Line20
        End Get
        Set(ByVal Value As Decimal)
            m_Line20 = Value

        End Set
    End Property


    Public Property _Line21() As Decimal
        Get
            _Line21 = m_Line21
        End Get
        Set(ByVal Value As Decimal)
            m_Line21 = Value

        End Set
    End Property


    Public Property _Line23() As Decimal
        Get
            _Line23 = m_Line23
        End Get
        Set(ByVal Value As Decimal)
            m_Line23 = Value

        End Set
    End Property


    Public Property _Line24() As Decimal
        Get
            _Line24 = m_Line24
        End Get
        Set(ByVal Value As Decimal)
            m_Line24 = Value

        End Set
    End Property


    Public Property _Line26() As Decimal
        Get
            _Line26 = m_Line26
        End Get
        Set(ByVal Value As Decimal)
            m_Line26 = Value

        End Set
    End Property


    Public Property _Line25() As Decimal
        Get
            _Line25 = m_Line25
        End Get
        Set(ByVal Value As Decimal)
            m_Line25 = Value

        End Set
    End Property


    Public Property _Line18() As Decimal
        Get
            _Line18 = m_Line18
        End Get
        Set(ByVal Value As Decimal)
            m_Line18 = Value

        End Set
    End Property


    Public Property _Line17() As Decimal
        Get
            _Line17 = m_Line17
        End Get
        Set(ByVal Value As Decimal)
            m_Line17 = Value

        End Set
    End Property


    ''' <summary>
    ''' Despite the c4 suffix, this property's value sits at index 45 of origValues, after _Line17,
    ''' rather than beside _Line6c4 at index 15.
    ''' </summary>
    Public Property _Line2c4() As Decimal
        Get
            _Line2c4 = m_Line2c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c4 = Value

        End Set
    End Property


    Public Property _Line37() As Decimal
        Get
            _Line37 = m_Line37
        End Get
        Set(ByVal Value As Decimal)
            m_Line37 = Value

        End Set
    End Property


    Public Property _Line36() As Decimal
        Get
            _Line36 = m_Line36
        End Get
        Set(ByVal Value As Decimal)
            m_Line36 = Value

        End Set
    End Property


    Public Property _Line34() As Decimal
        Get
            _Line34 = m_Line34
        End Get
        Set(ByVal Value As Decimal)
            m_Line34 = Value

        End Set
    End Property


    Public Property _Line35() As Decimal
        Get
            _Line35 = m_Line35
        End Get
        Set(ByVal Value As Decimal)
            m_Line35 = Value

        End Set
    End Property


    Public Property _Line33() As Decimal
        Get
            _Line33 = m_Line33
        End Get
        Set(ByVal Value As Decimal)
            m_Line33 = Value

        End Set
    End Property


    Public Property _Line32() As Decimal
        Get
            _Line32 = m_Line32
        End Get
        Set(ByVal Value As Decimal)
            m_Line32 = Value

        End Set
    End Property


    Public Property _Line31() As Decimal
        Get
            _Line31 = m_Line31
        End Get
        Set(ByVal Value As Decimal)
            m_Line31 = Value

        End Set
    End Property


    Public Property _Line29() As Decimal
        Get
            _Line29 = m_Line29
        End Get
        Set(ByVal Value As Decimal)
            m_Line29 = Value

        End Set
    End Property


    ''' <summary>
    ''' The last property. The same store-and-return pattern covers all 50 Line amounts.
    ''' </summary>
    Public Property _Line27() As Decimal
        Get
            _Line27 = m_Line27
        End Get
        Set(ByVal Value As Decimal)
            m_Line27 = Value

        End Set
    End Property



    ''' <summary>
    ''' Resets the string settings to empty strings, NeedTotals to False and every line amount to 0.
    ''' m_T3NSMJ_ID is not assigned here, so it keeps its current value across a reset.
    ''' </summary>
    Friend Sub InitFields()
        ' Empty strings, not Nothing, so the string settings can be read without a null check
        ' after a reset.
        m_CompanyNumber = ""
        m_Overrides = ""
        ' False matches the Boolean default, so this line only changes anything after a load or
        ' the setter has made it True.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' A load that completes overwrites every Line field, so these zeros last only until then.
        ' If a load throws partway, the Line fields it had not yet reached keep these zeros.
        m_Line1 = 0
        ' Each assignment is independent, so their order does not affect the result. The list
        ' matches the declarations one for one, 50 Line fields in all.
        m_Line22 = 0
        m_Line24S8 = 0
        m_Line31S8 = 0
        m_Line13 = 0
        m_Line12 = 0
        m_Line11 = 0
        m_Line12x = 0
        m_Line11x = 0
        m_Line9 = 0
        m_Line6c4 = 0
        m_Line4c4 = 0
        m_Line8c4 = 0
        m_Line2c3 = 0
        m_Line6c3 = 0
        m_Line4c3 = 0
        m_Line8c3 = 0
        m_Line2c2 = 0
        m_Line6c2 = 0
        m_Line4c2 = 0
        m_Line8c2 = 0
        m_Line2c1 = 0
        m_Line6c1 = 0
        m_Line4c1 = 0
        m_Line8c1 = 0
        m_Line10 = 0
        m_Line17AS11 = 0
        m_Line14 = 0
        m_Line15 = 0
        m_Line16 = 0
        m_Line30S11 = 0
        m_Line19 = 0
        m_Line20 = 0
        m_Line21 = 0
        m_Line23 = 0
        m_Line24 = 0
        m_Line26 = 0
        m_Line25 = 0
        m_Line18 = 0
        m_Line17 = 0
        m_Line2c4 = 0
        m_Line37 = 0
        m_Line36 = 0
        m_Line34 = 0
        m_Line35 = 0
        m_Line33 = 0
        m_Line32 = 0
        m_Line31 = 0
        m_Line29 = 0
        ' A Line field added to the class but not listed here would keep its old amount through a
        ' reset, even though the load would still overwrite it.
        m_Line27 = 0

    End Sub

    ''' <summary>
    ''' Fills every field from the current row of dr and rebuilds origValues as a snapshot of what
    ''' was loaded, with one entry per field, 55 in all. dr must already be on a row and origValues
    ''' must not be Nothing, or the first call on either throws.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As System.Data.IDataReader, ByVal origValues As System.Collections.ArrayList)
        ' Cleared first so the snapshot holds only this row. Without it, a second load would
        ' append another 55 entries after the first.
        origValues.Clear()
        ' Only CompanyNumber, Overrides, T3NSMJ_ID and InitRecordMethod tolerate nulls. A null
        ' leaves the field at whatever it held before this call, and that older value is what goes
        ' into origValues. Call InitFields first when nulls should read as empty strings.
        If Not IsDBNull(dr.Item("CompanyNumber")) Then
            ' The Object from the reader is converted to String at run time, so a non-string
            ' column value such as a number is turned into its text rather than rejected.
            m_CompanyNumber = dr.Item("CompanyNumber")
        End If
        ' Each entry is added right after its field is set, so it records the loaded value. The
        ' name given is the property name, not the column name: CompanyNumber and T3NSMJ_ID carry
        ' no underscore, and every other entry does, matching its property.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        ' Each nullable column is fetched twice by name: once for the IsDBNull test and once for
        ' the value.
        If Not IsDBNull(dr.Item("Overrides")) Then
            m_Overrides = dr.Item("Overrides")
        End If
        ' Index 1. The recorded value is m_Overrides after the null test, so a null column records
        ' the older value rather than DBNull.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
        If Not IsDBNull(dr.Item("T3NSMJ_ID")) Then
            ' Under Option Strict Off this assignment converts the Object from the reader at run
            ' time. A value too large for an Integer throws OverflowException, and one that cannot
            ' convert throws InvalidCastException.
            m_T3NSMJ_ID = dr.Item("T3NSMJ_ID")
        End If
        ' Index 2. On a null ID, the entry records the ID this instance already held, which is 0
        ' on a new instance.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T3NSMJ_ID, "T3NSMJ_ID"))
        ' NeedTotals and every Line column are read without an IsDBNull check. Converting DBNull
        ' to Boolean or Decimal throws InvalidCastException, so these columns must hold a value in
        ' every record loaded here.
        m_NeedTotals = dr.Item("NeedTotals")
        ' Index 3. Under Option Strict Off a numeric column converts too: 0 gives False and any
        ' other number gives True.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
        If Not IsDBNull(dr.Item("InitRecordMethod")) Then
            m_InitRecordMethod = dr.Item("InitRecordMethod")
        End If
        ' Index 4, the last entry that can carry a value from before this call when its column is
        ' null.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))
        ' Each Line column converts from Object to Decimal at run time: an integer 125 becomes
        ' 125, and a value outside the Decimal range throws OverflowException. A column name the
        ' reader does not know also makes it throw.
        m_Line1 = dr.Item("Line1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line1, "_Line1"))
        ' Reading stops at the first exception. If Line22 throws, origValues holds 6 entries,
        ' indices 0 to 5 ending at _Line1, and every field from m_Line22 on keeps what it held
        ' before.
        m_Line22 = dr.Item("Line22")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line22, "_Line22"))
        m_Line24S8 = dr.Item("Line24S8")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line24S8, "_Line24S8"))
        m_Line31S8 = dr.Item("Line31S8")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line31S8, "_Line31S8"))
        m_Line13 = dr.Item("Line13")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line13, "_Line13"))
        m_Line12 = dr.Item("Line12")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line12, "_Line12"))
        m_Line11 = dr.Item("Line11")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line11, "_Line11"))
        m_Line12x = dr.Item("Line12x")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line12x, "_Line12x"))
        m_Line11x = dr.Item("Line11x")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line11x, "_Line11x"))
        m_Line9 = dr.Item("Line9")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line9, "_Line9"))
        ' Index 15, the start of the c-suffixed block. Each pair of lines still sets one field and
        ' then records it.
        m_Line6c4 = dr.Item("Line6c4")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c4, "_Line6c4"))
        m_Line4c4 = dr.Item("Line4c4")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c4, "_Line4c4"))
        m_Line8c4 = dr.Item("Line8c4")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c4, "_Line8c4"))
        m_Line2c3 = dr.Item("Line2c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c3, "_Line2c3"))
        m_Line6c3 = dr.Item("Line6c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c3, "_Line6c3"))
        m_Line4c3 = dr.Item("Line4c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c3, "_Line4c3"))
        m_Line8c3 = dr.Item("Line8c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c3, "_Line8c3"))
        m_Line2c2 = dr.Item("Line2c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c2, "_Line2c2"))
        m_Line6c2 = dr.Item("Line6c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c2, "_Line6c2"))
        m_Line4c2 = dr.Item("Line4c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c2, "_Line4c2"))
        m_Line8c2 = dr.Item("Line8c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c2, "_Line8c2"))
        m_Line2c1 = dr.Item("Line2c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c1, "_Line2c1"))
        m_Line6c1 = dr.Item("Line6c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c1, "_Line6c1"))
        m_Line4c1 = dr.Item("Line4c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c1, "_Line4c1"))
        m_Line8c1 = dr.Item("Line8c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c1, "_Line8c1"))
        m_Line10 = dr.Item("Line10")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line10, "_Line10"))
        ' Line17AS11 is a column and field of its own. It is recorded at index 31, well before
        ' _Line17 at index 44.
        m_Line17AS11 = dr.Item("Line17AS11")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line17AS11, "_Line17AS11"))
        m_Line14 = dr.Item("Line14")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line14, "_Line14"))
        m_Line15 = dr.Item("Line15")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line15, "_Line15"))
        m_Line16 = dr.Item("Line16")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line16, "_Line16"))
        m_Line30S11 = dr.Item("Line30S11")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line30S11, "_Line30S11"))
        m_Line19 = dr.Item("Line19")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line19, "_Line19"))
        m_Line20 = dr.Item("Line20")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line20, "_Line20"))
        m_Line21 = dr.Item("Line21")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line21, "_Line21"))
        m_Line23 = dr.Item("Line23")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line23, "_Line23"))
        m_Line24 = dr.Item("Line24")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line24, "_Line24"))
        m_Line26 = dr.Item("Line26")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line26, "_Line26"))
        m_Line25 = dr.Item("Line25")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line25, "_Line25"))
        m_Line18 = dr.Item("Line18")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line18, "_Line18"))
        m_Line17 = dr.Item("Line17")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line17, "_Line17"))
        ' Read here, at index 45, in keeping with its declared position rather than with the other
        ' c4 columns.
        m_Line2c4 = dr.Item("Line2c4")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c4, "_Line2c4"))
        m_Line37 = dr.Item("Line37")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line37, "_Line37"))
        m_Line36 = dr.Item("Line36")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line36, "_Line36"))
        m_Line34 = dr.Item("Line34")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line34, "_Line34"))
        m_Line35 = dr.Item("Line35")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line35, "_Line35"))
        m_Line33 = dr.Item("Line33")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line33, "_Line33"))
        m_Line32 = dr.Item("Line32")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line32, "_Line32"))
        m_Line31 = dr.Item("Line31")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line31, "_Line31"))
        m_Line29 = dr.Item("Line29")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line29, "_Line29"))
        ' The last read. After it, origValues holds exactly 55 entries, with _Line27 at index 54,
        ' whatever the list held before the call.
        m_Line27 = dr.Item("Line27")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line27, "_Line27"))

    End Sub

End Class
