''' <summary>
''' Holds one row of the schedule's columns. Each column maps to a private field named m_ plus the
''' column name, and to a property. Every property except CompanyNumber and T3PEMJ_ID carries a
''' leading underscore. Adding a value means changing four places together: the field, the property,
''' the reset in InitFields, and the read-and-record pair in LoadFromDataReader2.
''' </summary>
Public Class T3PEMJ_Schedule_Fields
   Inherits Crud

   ''' <summary>
   ''' Only these text and id fields, plus InitRecordMethod, are read with a DBNull check. The
   ''' Boolean flag and every Decimal line amount are read without one.
   ''' </summary>
   Private m_CompanyNumber As String
   ''' <summary>
   ''' Text column read with a DBNull check, so a null Overrides keeps the previous value; after
   ''' InitFields that value is an empty string. Its property and its origValues entry are both
   ''' named "_Overrides".
   ''' </summary>
   Private m_Overrides As String
   ''' <summary>
   ''' Unlike every other field, InitFields never assigns this one. On a new instance it starts at
   ''' 0, the Integer default, and only a non-null T3PEMJ_ID column changes it.
   ''' </summary>
   Private m_T3PEMJ_ID As Integer
   ''' <summary>
   ''' Starts False from the CLR default and from InitFields. Every successful load overwrites it,
   ''' because NeedTotals is read without a DBNull check.
   ''' </summary>
   Private m_NeedTotals As Boolean
   ''' <summary>
   ''' Read with a DBNull check even though it comes right after the unchecked NeedTotals read. A
   ''' null column leaves the previous text, or the empty string set by InitFields, in place.
   ''' </summary>
   Private m_InitRecordMethod As String
   ''' <summary>
   ''' The line amounts are declared in the order LoadFromDataReader2 reads them, not in numeric
   ''' line order. Keeping the two blocks in the same order makes the origValues list easy to check
   ''' against this one.
   ''' </summary>
   Private m_Line18 As Decimal
   ''' <summary>
   ''' m_Line22 is the second amount read, so its origValues entry sits at index 6, right after
   ''' _Line18 at index 5.
   ''' </summary>
   Private m_Line22 As Decimal
   Private m_Line14 As Decimal
   ''' <summary>
   ''' The S11 and S8 suffixes name separate columns. m_Line30S11, m_Line31S8 and m_Line24S8 are
   ''' distinct from m_Line31 and m_Line24 further down, and each has its own property, reset and
   ''' read.
   ''' </summary>
   Private m_Line30S11 As Decimal
   ''' <summary>
   ''' m_Line31S8 and m_Line31 are two different fields loaded from two different columns, so a
   ''' change to one never reaches the other.
   ''' </summary>
   Private m_Line31S8 As Decimal
   Private m_Line24S8 As Decimal
   Private m_Line13 As Decimal
   Private m_Line11 As Decimal
   ''' <summary>
   ''' m_Line12x is its own column, separate from m_Line12. Likewise m_Line11x is separate from
   ''' m_Line11, so keep the x suffix when editing either pair.
   ''' </summary>
   Private m_Line12x As Decimal
   ''' <summary>
   ''' m_Line1 is the tenth amount read, which puts its origValues entry at index 14: five header
   ''' entries and then nine amounts before it.
   ''' </summary>
   Private m_Line1 As Decimal
   Private m_Line8c3 As Decimal
   Private m_Line9 As Decimal
   Private m_Line8c1 As Decimal
   Private m_Line6c3 As Decimal
   Private m_Line4c3 As Decimal
   Private m_Line2c2 As Decimal
   Private m_Line6c2 As Decimal
   Private m_Line4c2 As Decimal
   Private m_Line8c2 As Decimal
   Private m_Line2c1 As Decimal
   Private m_Line6c1 As Decimal
   Private m_Line4c1 As Decimal
   ''' <summary>
   ''' m_Line2c3 closes the interleaved block of twelve c-suffixed fields. Its origValues entry
   ''' lands at index 27.
   ''' </summary>
   Private m_Line2c3 As Decimal
   ''' <summary>
   ''' From m_Line25 onward the plain line amounts run mostly in descending line order, with
   ''' exceptions such as m_Line32 and m_Line27 placed among them.
   ''' </summary>
   Private m_Line25 As Decimal
   Private m_Line26 As Decimal
   Private m_Line24 As Decimal
   Private m_Line23 As Decimal
   Private m_Line21 As Decimal
   Private m_Line20 As Decimal
   Private m_Line19 As Decimal
   Private m_Line17 As Decimal
   Private m_Line16 As Decimal
   Private m_Line15 As Decimal
   ''' <summary>
   ''' m_Line12 is the plain counterpart of m_Line12x declared above; the two are read from
   ''' different columns.
   ''' </summary>
   Private m_Line12 As Decimal
   Private m_Line11x As Decimal
   Private m_Line10 As Decimal
   Private m_Line32 As Decimal
   Private m_Line27 As Decimal
   Private m_Line38 As Decimal
   Private m_Line37 As Decimal
   Private m_Line36 As Decimal
   Private m_Line35 As Decimal
   Private m_Line34 As Decimal
   Private m_Line33 As Decimal
   Private m_Line31 As Decimal
   Private m_Line29 As Decimal
   ''' <summary>
   ''' m_Line17AS11 is a separate column from m_Line17, and its entry is the last single amount
   ''' before the c-suffixed triples, at index 51.
   ''' </summary>
   Private m_Line17AS11 As Decimal
   Private m_Line39c1 As Decimal
   Private m_Line39c2 As Decimal
   Private m_Line39c3 As Decimal
   Private m_Line41c1 As Decimal
   Private m_Line41c2 As Decimal
   Private m_Line41c3 As Decimal
   Private m_Line43c1 As Decimal
   Private m_Line43c2 As Decimal
   Private m_Line43c3 As Decimal
   Private m_Line45c1 As Decimal
   Private m_Line45c2 As Decimal
   ''' <summary>
   ''' m_Line45c3 is the last field in each of the four places that must stay aligned: the
   ''' declarations, the properties, InitFields and LoadFromDataReader2.
   ''' </summary>
   Private m_Line45c3 As Decimal

   ''' <summary>
   ''' The setter does no checking and does not touch origValues. Assigning Nothing here replaces
   ''' the empty string InitFields put in place, and after a load the list still holds the value
   ''' that was loaded.
   ''' </summary>
   Public Property CompanyNumber() As String
      Get
         Return m_CompanyNumber
      End Get
      Set(ByVal value As String)
         m_CompanyNumber = value
      End Set
   End Property

   ''' <summary>
   ''' The property names are the strings written into origValues. Renaming a property without
   ''' changing its matching string in LoadFromDataReader2 leaves the two names out of step.
   ''' </summary>
   Public Property _Overrides() As String
      Get
         ' Holds Nothing unless InitFields or a non-null Overrides column has set it, so callers
         ' that need a non-null string should rely on one of those having run.
         Return m_Overrides
      End Get
      Set(ByVal value As String)
         ' Any string is accepted, including Nothing. The value recorded in origValues at the last
         ' load stays as it was, so the property and that entry can differ afterwards.
         m_Overrides = value
      End Set
   End Property

   ''' <summary>
   ''' The property name, the column name and the origValues entry name are all the same string,
   ''' with no leading underscore. InitFields does not reset this value, so setting it is the only
   ''' way to clear it outside a load.
   ''' </summary>
   Public Property T3PEMJ_ID() As Integer
      Get
         Return m_T3PEMJ_ID
      End Get
      Set(ByVal value As Integer)
         ' Assigning an id here does not change the "T3PEMJ_ID" entry already in origValues, which
         ' keeps the id read at the last load.
         m_T3PEMJ_ID = value
      End Set
   End Property

   ''' <summary>
   ''' A load always overwrites this value, since its column is read unconditionally. Setting it
   ''' does not alter the "_NeedTotals" entry at index 3 of origValues.
   ''' </summary>
   Public Property _NeedTotals() As Boolean
      Get
         Return m_NeedTotals
      End Get
      Set(ByVal value As Boolean)
         m_NeedTotals = value
      End Set
   End Property

   ''' <summary>
   ''' Its entry "_InitRecordMethod" sits at index 4, the last of the five non-amount entries in
   ''' origValues.
   ''' </summary>
   Public Property _InitRecordMethod() As String
      Get
         Return m_InitRecordMethod
      End Get
      Set(ByVal value As String)
         m_InitRecordMethod = value
      End Set
   End Property

   ''' <summary>
   ''' Every amount property follows this pattern: a plain getter and setter with no rounding, no
   ''' range check and no update to origValues. _Line18 corresponds to entry index 5 of that list.
   ''' </summary>
   Public Property _Line18() As Decimal
      Get
         Return m_Line18
      End Get
      Set(ByVal value As Decimal)
         m_Line18 = value
      End Set
   End Property

   Public Property _Line22() As Decimal
      Get
         Return m_Line22
      End Get
      Set(ByVal value As Decimal)
         m_Line22 = value
      End Set
   End Property

   Public Property _Line14() As Decimal
      Get
         Return m_Line14
      End Get
      Set(ByVal value As Decimal)
         m_Line14 = value
      End Set
   End Property

   Public Property _Line30S11() As Decimal
      Get
         Return m_Line30S11
      End Get
      Set(ByVal value As Decimal)
         m_Line30S11 = value
      End Set
   End Property

   Public Property _Line31S8() As Decimal
      Get
         Return m_Line31S8
      End Get
      Set(ByVal value As Decimal)
         m_Line31S8 = value
      End Set
   End Property

   Public Property _Line24S8() As Decimal
      Get
         Return m_Line24S8
      End Get
      Set(ByVal value As Decimal)
         m_Line24S8 = value
      End Set
   End Property

   Public Property _Line13() As Decimal
      Get
         Return m_Line13
      End Get
      Set(ByVal value As Decimal)
         m_Line13 = value
      End Set
   End Property

   Public Property _Line11() As Decimal
      Get
         Return m_Line11
      End Get
      Set(ByVal value As Decimal)
         m_Line11 = value
      End Set
   End Property

   Public Property _Line12x() As Decimal
      Get
         Return m_Line12x
      End Get
      Set(ByVal value As Decimal)
         m_Line12x = value
      End Set
   End Property

   ''' <summary>
   ''' _Line1 matches the origValues entry at index 14. The position comes from read order, not from
   ''' the number in the name.
   ''' </summary>
   Public Property _Line1() As Decimal
      Get
         Return m_Line1
      End Get
      Set(ByVal value As Decimal)
         m_Line1 = value
      End Set
   End Property

   Public Property _Line8c3() As Decimal
      Get
         Return m_Line8c3
      End Get
      Set(ByVal value As Decimal)
         m_Line8c3 = value
      End Set
   End Property

   Public Property _Line9() As Decimal
      Get
         Return m_Line9
      End Get
      Set(ByVal value As Decimal)
         m_Line9 = value
      End Set
   End Property

   Public Property _Line8c1() As Decimal
      Get
         Return m_Line8c1
      End Get
      Set(ByVal value As Decimal)
         m_Line8c1 = value
      End Set
   End Property

   Public Property _Line6c3() As Decimal
      Get
         Return m_Line6c3
      End Get
      Set(ByVal value As Decimal)
         m_Line6c3 = value
      End Set
   End Property

   Public Property _Line4c3() As Decimal
      Get
         Return m_Line4c3
      End Get
      Set(ByVal value As Decimal)
         m_Line4c3 = value
      End Set
   End Property

   Public Property _Line2c2() As Decimal
      Get
         Return m_Line2c2
      End Get
      Set(ByVal value As Decimal)
         m_Line2c2 = value
      End Set
   End Property

   Public Property _Line6c2() As Decimal
      Get
         Return m_Line6c2
      End Get
      Set(ByVal value As Decimal)
         m_Line6c2 = value
      End Set
   End Property

   Public Property _Line4c2() As Decimal
      Get
         Return m_Line4c2
      End Get
      Set(ByVal value As Decimal)
         m_Line4c2 = value
      End Set
   End Property

   Public Property _Line8c2() As Decimal
      Get
         Return m_Line8c2
      End Get
      Set(ByVal value As Decimal)
         m_Line8c2 = value
      End Set
   End Property

   Public Property _Line2c1() As Decimal
      Get
         Return m_Line2c1
      End Get
      Set(ByVal value As Decimal)
         m_Line2c1 = value
      End Set
   End Property

   Public Property _Line6c1() As Decimal
      Get
         Return m_Line6c1
      End Get
      Set(ByVal value As Decimal)
         m_Line6c1 = value
      End Set
   End Property

   Public Property _Line4c1() As Decimal
      Get
         Return m_Line4c1
      End Get
      Set(ByVal value As Decimal)
         m_Line4c1 = value
      End Set
   End Property

   Public Property _Line2c3() As Decimal
      Get
         Return m_Line2c3
      End Get
      Set(ByVal value As Decimal)
         m_Line2c3 = value
      End Set
   End Property

   Public Property _Line25() As Decimal
      Get
         Return m_Line25
      End Get
      Set(ByVal value As Decimal)
         m_Line25 = value
      End Set
   End Property

   Public Property _Line26() As Decimal
      Get
         Return m_Line26
      End Get
      Set(ByVal value As Decimal)
         m_Line26 = value
      End Set
   End Property

   Public Property _Line24() As Decimal
      Get
         Return m_Line24
      End Get
      Set(ByVal value As Decimal)
         m_Line24 = value
      End Set
   End Property

   Public Property _Line23() As Decimal
      Get
         Return m_Line23
      End Get
      Set(ByVal value As Decimal)
         m_Line23 = value
      End Set
   End Property

   Public Property _Line21() As Decimal
      Get
         Return m_Line21
      End Get
      Set(ByVal value As Decimal)
         m_Line21 = value
      End Set
   End Property

   Public Property _Line20() As Decimal
      Get
         Return m_Line20
      End Get
      Set(ByVal value As Decimal)
         m_Line20 = value
      End Set
   End Property

   Public Property _Line19() As Decimal
      Get
         Return m_Line19
      End Get
      Set(ByVal value As Decimal)
         m_Line19 = value
      End Set
   End Property

   Public Property _Line17() As Decimal
      Get
         Return m_Line17
      End Get
      Set(ByVal value As Decimal)
         m_Line17 = value
      End Set
   End Property

   Public Property _Line16() As Decimal
      Get
         Return m_Line16
      End Get
      Set(ByVal value As Decimal)
         m_Line16 = value
      End Set
   End Property

   Public Property _Line15() As Decimal
      Get
         Return m_Line15
      End Get
      Set(ByVal value As Decimal)
         m_Line15 = value
      End Set
   End Property

   Public Property _Line12() As Decimal
      Get
         Return m_Line12
      End Get
      Set(ByVal value As Decimal)
         m_Line12 = value
      End Set
   End Property

   ''' <summary>
   ''' _Line11x reads and writes m_Line11x, not m_Line11, and its entry is at index 39. The plain
   ''' _Line11 entry is at index 12.
   ''' </summary>
   Public Property _Line11x() As Decimal
      Get
         Return m_Line11x
      End Get
      Set(ByVal value As Decimal)
         m_Line11x = value
      End Set
   End Property

   Public Property _Line10() As Decimal
      Get
         Return m_Line10
      End Get
      Set(ByVal value As Decimal)
         m_Line10 = value
      End Set
   End Property

   Public Property _Line32() As Decimal
      Get
         Return m_Line32
      End Get
      Set(ByVal value As Decimal)
         m_Line32 = value
      End Set
   End Property

   Public Property _Line27() As Decimal
      Get
         Return m_Line27
      End Get
      Set(ByVal value As Decimal)
         m_Line27 = value
      End Set
   End Property

   Public Property _Line38() As Decimal
      Get
         Return m_Line38
      End Get
      Set(ByVal value As Decimal)
         m_Line38 = value
      End Set
   End Property

   Public Property _Line37() As Decimal
      Get
         Return m_Line37
      End Get
      Set(ByVal value As Decimal)
         m_Line37 = value
      End Set
   End Property

   Public Property _Line36() As Decimal
      Get
         Return m_Line36
      End Get
      Set(ByVal value As Decimal)
         m_Line36 = value
      End Set
   End Property

   Public Property _Line35() As Decimal
      Get
         Return m_Line35
      End Get
      Set(ByVal value As Decimal)
         m_Line35 = value
      End Set
   End Property

   Public Property _Line34() As Decimal
      Get
         Return m_Line34
      End Get
      Set(ByVal value As Decimal)
         m_Line34 = value
      End Set
   End Property

   Public Property _Line33() As Decimal
      Get
         Return m_Line33
      End Get
      Set(ByVal value As Decimal)
         m_Line33 = value
      End Set
   End Property

   Public Property _Line31() As Decimal
      Get
         Return m_Line31
      End Get
      Set(ByVal value As Decimal)
         m_Line31 = value
      End Set
   End Property

   Public Property _Line29() As Decimal
      Get
         Return m_Line29
      End Get
      Set(ByVal value As Decimal)
         m_Line29 = value
      End Set
   End Property

   ''' <summary>
   ''' _Line17AS11 is distinct from _Line17. The two map to separate fields, columns and origValues
   ''' entries at indices 51 and 35.
   ''' </summary>
   Public Property _Line17AS11() As Decimal
      Get
         Return m_Line17AS11
      End Get
      Set(ByVal value As Decimal)
         m_Line17AS11 = value
      End Set
   End Property

   Public Property _Line39c1() As Decimal
      Get
         Return m_Line39c1
      End Get
      Set(ByVal value As Decimal)
         m_Line39c1 = value
      End Set
   End Property

   Public Property _Line39c2() As Decimal
      Get
         Return m_Line39c2
      End Get
      Set(ByVal value As Decimal)
         m_Line39c2 = value
      End Set
   End Property

   Public Property _Line39c3() As Decimal
      Get
         Return m_Line39c3
      End Get
      Set(ByVal value As Decimal)
         m_Line39c3 = value
      End Set
   End Property

   Public Property _Line41c1() As Decimal
      Get
         Return m_Line41c1
      End Get
      Set(ByVal value As Decimal)
         m_Line41c1 = value
      End Set
   End Property

   Public Property _Line41c2() As Decimal
      Get
         Return m_Line41c2
      End Get
      Set(ByVal value As Decimal)
         m_Line41c2 = value
      End Set
   End Property

   Public Property _Line41c3() As Decimal
      Get
         Return m_Line41c3
      End Get
      Set(ByVal value As Decimal)
         m_Line41c3 = value
      End Set
   End Property

   Public Property _Line43c1() As Decimal
      Get
         Return m_Line43c1
      End Get
      Set(ByVal value As Decimal)
         m_Line43c1 = value
      End Set
   End Property

   Public Property _Line43c2() As Decimal
      Get
         Return m_Line43c2
      End Get
      Set(ByVal value As Decimal)
         m_Line43c2 = value
      End Set
   End Property

   Public Property _Line43c3() As Decimal
      Get
         Return m_Line43c3
      End Get
      Set(ByVal value As Decimal)
         m_Line43c3 = value
      End Set
   End Property

   Public Property _Line45c1() As Decimal
      Get
         Return m_Line45c1
      End Get
      Set(ByVal value As Decimal)
         m_Line45c1 = value
      End Set
   End Property

   Public Property _Line45c2() As Decimal
      Get
         Return m_Line45c2
      End Get
      Set(ByVal value As Decimal)
         m_Line45c2 = value
      End Set
   End Property

   ''' <summary>
   ''' _Line45c3 corresponds to the last origValues entry at index 63, which is Count minus one
   ''' after a full load.
   ''' </summary>
   Public Property _Line45c3() As Decimal
      Get
         Return m_Line45c3
      End Get
      Set(ByVal value As Decimal)
         m_Line45c3 = value
      End Set
   End Property

   ''' <summary>
   ''' Resets every value to its empty state: empty strings for the text fields, False for the
   ''' totals flag and 0D for each line amount. T3PEMJ_ID is not touched, so an instance reused
   ''' after a load keeps the record id of that row.
   ''' </summary>
   Friend Sub InitFields()
      ' Empty strings, not Nothing, so the text fields are non-null before any load. A later load
      ' leaves these values in place when the column is DBNull.
      m_CompanyNumber = ""
      m_Overrides = ""
      ' False matches the CLR default for Boolean. Because NeedTotals is read without a null
      ' check, a successful load replaces this reset anyway.
      m_NeedTotals = False
      m_InitRecordMethod = ""
      ' The amounts are reset to 0D, yet each one is read without a DBNull check, so a completed
      ' load overwrites every one of them. The reset only shows through on an instance that is
      ' never loaded, or one whose load threw partway.
      m_Line18 = 0D
      m_Line22 = 0D
      m_Line14 = 0D
      m_Line30S11 = 0D
      m_Line31S8 = 0D
      m_Line24S8 = 0D
      m_Line13 = 0D
      m_Line11 = 0D
      m_Line12x = 0D
      m_Line1 = 0D
      m_Line8c3 = 0D
      m_Line9 = 0D
      m_Line8c1 = 0D
      m_Line6c3 = 0D
      m_Line4c3 = 0D
      m_Line2c2 = 0D
      m_Line6c2 = 0D
      m_Line4c2 = 0D
      m_Line8c2 = 0D
      m_Line2c1 = 0D
      m_Line6c1 = 0D
      m_Line4c1 = 0D
      m_Line2c3 = 0D
      m_Line25 = 0D
      m_Line26 = 0D
      m_Line24 = 0D
      m_Line23 = 0D
      m_Line21 = 0D
      m_Line20 = 0D
      m_Line19 = 0D
      m_Line17 = 0D
      m_Line16 = 0D
      m_Line15 = 0D
      m_Line12 = 0D
      m_Line11x = 0D
      m_Line10 = 0D
      m_Line32 = 0D
      m_Line27 = 0D
      m_Line38 = 0D
      m_Line37 = 0D
      m_Line36 = 0D
      m_Line35 = 0D
      m_Line34 = 0D
      m_Line33 = 0D
      m_Line31 = 0D
      m_Line29 = 0D
      m_Line17AS11 = 0D
      m_Line39c1 = 0D
      m_Line39c2 = 0D
      m_Line39c3 = 0D
      m_Line41c1 = 0D
      m_Line41c2 = 0D
      m_Line41c3 = 0D
      m_Line43c1 = 0D
      m_Line43c2 = 0D
      m_Line43c3 = 0D
      m_Line45c1 = 0D
      m_Line45c2 = 0D
      ' InitFields leaves origValues alone. A list filled by an earlier load keeps its entries
      ' until the next LoadFromDataReader2 clears it.
      m_Line45c3 = 0D
   End Sub

   ''' <summary>
   ''' Copies one row from dr into the fields and rebuilds origValues. Each entry pairs the loaded
   ''' value with its property name, in the order the fields are declared. This method never calls
   ''' Read, so the reader must already be positioned on a row.
   ''' </summary>
   Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
      ' Cleared first so the list describes only this row. The caller's list is reused, not
      ' replaced, so any other reference to it sees the new contents.
      origValues.Clear()
      ' When the column is DBNull the field keeps whatever it held before, and that older value is
      ' what gets recorded below. Calling InitFields first makes it an empty string; otherwise a
      ' value from an earlier row carries over.
      If Not (IsDBNull(dr("CompanyNumber"))) Then
         ' CType from Object to String uses Visual Basic conversion, so a column holding a number
         ' yields its text form instead of failing.
         m_CompanyNumber = CType(dr("CompanyNumber"), String)
      End If
      ' The entry name is the property name, not the column name. CompanyNumber has no underscore,
      ' while the column Overrides is recorded as "_Overrides".
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
      ' Each checked column is looked up twice through the reader's name indexer, once for
      ' IsDBNull and once for the value. A name the reader does not contain fails the lookup
      ' before any cast.
      If Not (IsDBNull(dr("Overrides"))) Then
         m_Overrides = CType(dr("Overrides"), String)
      End If
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
      ' A DBNull id leaves m_T3PEMJ_ID unchanged. Since InitFields never resets it, the id from an
      ' earlier row, or the Integer default of 0, is recorded instead.
      If Not (IsDBNull(dr("T3PEMJ_ID"))) Then
         ' Visual Basic conversion to Integer rounds a fractional value to the nearest even
         ' number, so 2.5 becomes 2 and 3.5 becomes 4. A value outside the Integer range raises
         ' OverflowException.
         m_T3PEMJ_ID = CType(dr("T3PEMJ_ID"), Integer)
      End If
      ' This entry goes in at index 2 with the name "T3PEMJ_ID", with no underscore, to match its
      ' property name.
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T3PEMJ_ID, "T3PEMJ_ID"))
      ' No DBNull check here, so the NeedTotals column must hold a value. CType from DBNull to
      ' Boolean throws InvalidCastException.
      m_NeedTotals = CType(dr("NeedTotals"), Boolean)
      ' Visual Basic conversion to Boolean turns a numeric column into False for 0 and True for
      ' any other value. Entry index 3 holds the result.
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
      ' The null check resumes here, so a null InitRecordMethod is tolerated even though a null
      ' NeedTotals just before it is not.
      If Not (IsDBNull(dr("InitRecordMethod"))) Then
         m_InitRecordMethod = CType(dr("InitRecordMethod"), String)
      End If
      ' After this Add the list holds the five non-amount entries at indices 0 to 4, and every
      ' amount follows from index 5.
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))
      ' From here on every line amount is read without a DBNull check, so each Line column must be
      ' non-null. If one is DBNull, the cast throws InvalidCastException part way through. Fields
      ' read before it then hold the new row's values, the rest keep their old ones, and
      ' origValues holds only the entries added so far.
      m_Line18 = CType(dr("Line18"), Decimal)
      ' Visual Basic conversion to Decimal widens integer columns without loss. A floating value
      ' outside the Decimal range raises OverflowException.
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line18, "_Line18"))
      m_Line22 = CType(dr("Line22"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line22, "_Line22"))
      m_Line14 = CType(dr("Line14"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line14, "_Line14"))
      ' The name string passed here must match the property name exactly, suffix case included, so
      ' that "_Line30S11" pairs with _Line30S11.
      m_Line30S11 = CType(dr("Line30S11"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line30S11, "_Line30S11"))
      m_Line31S8 = CType(dr("Line31S8"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line31S8, "_Line31S8"))
      m_Line24S8 = CType(dr("Line24S8"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line24S8, "_Line24S8"))
      m_Line13 = CType(dr("Line13"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line13, "_Line13"))
      m_Line11 = CType(dr("Line11"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line11, "_Line11"))
      ' The column read is "Line12x", not "Line12". The plain Line12 is read much later and
      ' recorded at index 38.
      m_Line12x = CType(dr("Line12x"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line12x, "_Line12x"))
      ' Entry index 14. Each read and Add pair moves every later entry by one, so inserting or
      ' removing a pair shifts all the indices after it.
      m_Line1 = CType(dr("Line1"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line1, "_Line1"))
      ' The interleaved c-suffixed reads begin here in the declaration order of the fields, not
      ' grouped by line.
      m_Line8c3 = CType(dr("Line8c3"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c3, "_Line8c3"))
      m_Line9 = CType(dr("Line9"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line9, "_Line9"))
      m_Line8c1 = CType(dr("Line8c1"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c1, "_Line8c1"))
      m_Line6c3 = CType(dr("Line6c3"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c3, "_Line6c3"))
      m_Line4c3 = CType(dr("Line4c3"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c3, "_Line4c3"))
      m_Line2c2 = CType(dr("Line2c2"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c2, "_Line2c2"))
      m_Line6c2 = CType(dr("Line6c2"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c2, "_Line6c2"))
      m_Line4c2 = CType(dr("Line4c2"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c2, "_Line4c2"))
      m_Line8c2 = CType(dr("Line8c2"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c2, "_Line8c2"))
      m_Line2c1 = CType(dr("Line2c1"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c1, "_Line2c1"))
      m_Line6c1 = CType(dr("Line6c1"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c1, "_Line6c1"))
      m_Line4c1 = CType(dr("Line4c1"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c1, "_Line4c1"))
      ' Line2c3 finishes the twelve interleaved reads, at index 27.
      m_Line2c3 = CType(dr("Line2c3"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c3, "_Line2c3"))
      m_Line25 = CType(dr("Line25"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line25, "_Line25"))
      m_Line26 = CType(dr("Line26"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line26, "_Line26"))
      m_Line24 = CType(dr("Line24"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line24, "_Line24"))
      m_Line23 = CType(dr("Line23"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line23, "_Line23"))
      m_Line21 = CType(dr("Line21"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line21, "_Line21"))
      m_Line20 = CType(dr("Line20"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line20, "_Line20"))
      m_Line19 = CType(dr("Line19"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line19, "_Line19"))
      m_Line17 = CType(dr("Line17"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line17, "_Line17"))
      m_Line16 = CType(dr("Line16"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line16, "_Line16"))
      m_Line15 = CType(dr("Line15"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line15, "_Line15"))
      m_Line12 = CType(dr("Line12"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line12, "_Line12"))
      ' Reads the Line11x column into m_Line11x at index 39, separate from the Line11 read at
      ' index 12.
      m_Line11x = CType(dr("Line11x"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line11x, "_Line11x"))
      m_Line10 = CType(dr("Line10"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line10, "_Line10"))
      m_Line32 = CType(dr("Line32"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line32, "_Line32"))
      m_Line27 = CType(dr("Line27"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line27, "_Line27"))
      m_Line38 = CType(dr("Line38"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line38, "_Line38"))
      m_Line37 = CType(dr("Line37"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line37, "_Line37"))
      m_Line36 = CType(dr("Line36"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line36, "_Line36"))
      m_Line35 = CType(dr("Line35"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line35, "_Line35"))
      m_Line34 = CType(dr("Line34"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line34, "_Line34"))
      m_Line33 = CType(dr("Line33"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line33, "_Line33"))
      m_Line31 = CType(dr("Line31"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line31, "_Line31"))
      m_Line29 = CType(dr("Line29"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line29, "_Line29"))
      ' Line17AS11 is recorded at index 51, the last entry before the ordered triples.
      m_Line17AS11 = CType(dr("Line17AS11"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line17AS11, "_Line17AS11"))
      m_Line39c1 = CType(dr("Line39c1"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line39c1, "_Line39c1"))
      m_Line39c2 = CType(dr("Line39c2"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line39c2, "_Line39c2"))
      m_Line39c3 = CType(dr("Line39c3"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line39c3, "_Line39c3"))
      m_Line41c1 = CType(dr("Line41c1"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line41c1, "_Line41c1"))
      m_Line41c2 = CType(dr("Line41c2"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line41c2, "_Line41c2"))
      m_Line41c3 = CType(dr("Line41c3"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line41c3, "_Line41c3"))
      ' Line43c1 is recorded at index 58, the first of the third triple.
      m_Line43c1 = CType(dr("Line43c1"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line43c1, "_Line43c1"))
      m_Line43c2 = CType(dr("Line43c2"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line43c2, "_Line43c2"))
      m_Line43c3 = CType(dr("Line43c3"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line43c3, "_Line43c3"))
      ' Line45c1 is recorded at index 61, which starts the last triple.
      m_Line45c1 = CType(dr("Line45c1"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line45c1, "_Line45c1"))
      m_Line45c2 = CType(dr("Line45c2"), Decimal)
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line45c2, "_Line45c2"))
      ' After a full load the list holds 64 entries: five header values followed by 59 line
      ' amounts, one per field.
      m_Line45c3 = CType(dr("Line45c3"), Decimal)
      ' This Add puts the last entry at index 63. Only when execution reaches this line does
      ' origValues describe the whole row.
      origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line45c3, "_Line45c3"))
   End Sub
End Class
