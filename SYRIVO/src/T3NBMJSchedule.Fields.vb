' Resets and loads the data values of T3NBMJ_Schedule_Fields. InitFields sets the text fields to
' empty, the totals flag to False and every Decimal amount to zero. LoadFromDataReader2 copies one
' row from an IDataReader into those same fields. It also rebuilds a list passed in by the caller,
' adding one labelled snapshot of each value as it stood right after loading. Both methods work on
' the private fields declared with their properties in the other part of the class, so adding a
' field means extending both methods and giving it a property.
Partial Public Class T3NBMJ_Schedule_Fields
    ''' <summary>
    ''' Gives every loadable field a known starting value except m_T3NBMJ_ID, which keeps whatever
    ''' it held. Calling it before LoadFromDataReader2 matters for the three null-guarded text
    ''' fields: a NULL column then leaves "" in place rather than Nothing.
    ''' </summary>
    Friend Sub InitFields()

        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False

        ' Assigning Nothing to a Decimal field in Visual Basic stores 0D, so after this block each
        ' amount, from m_Line4c4 through m_Line2c4, reads back as 0 rather than staying unset.
        m_InitRecordMethod = ""
        m_Line4c4 = Nothing
        m_Line2c1 = Nothing
        m_Line1 = Nothing
        m_Line2c2 = Nothing
        m_Line2c3 = Nothing
        m_Line4c1 = Nothing
        m_Line4c2 = Nothing
        m_Line4c3 = Nothing
        m_Line6c1 = Nothing
        m_Line6c2 = Nothing
        m_Line6c3 = Nothing
        m_Line6c4 = Nothing
        m_Line8c1 = Nothing
        m_Line8c2 = Nothing
        m_Line8c3 = Nothing
        m_Line8c4 = Nothing
        m_Line9 = Nothing
        m_Line10 = Nothing
        m_Line17AS11 = Nothing
        m_Line11x = Nothing
        m_Line11 = Nothing
        m_Line12x = Nothing
        m_Line12 = Nothing
        m_Line13 = Nothing
        m_Line24S8 = Nothing
        m_Line14 = Nothing
        m_Line31S8 = Nothing
        m_Line15 = Nothing
        m_Line30S11 = Nothing
        m_Line16 = Nothing
        m_Line17 = Nothing
        m_Line18 = Nothing
        m_Line19 = Nothing
        m_Line20 = Nothing
        m_Line21 = Nothing
        m_Line22 = Nothing
        m_Line23 = Nothing
        m_Line24 = Nothing
        m_Line25 = Nothing
        m_Line26 = Nothing
        m_Line27 = Nothing
        m_Line28 = Nothing
        m_Line2c4 = Nothing
    End Sub

    ''' <summary>
    ''' Copies the current row of dr into the fields and records a labelled original value for each.
    ''' The reader must already be positioned on a row and expose every column named below.
    ''' origValues is emptied first, so after a full run it holds exactly 48 elements for this row
    ''' and nothing from earlier calls.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        origValues.Clear()
        ' One variable is reused, but each New builds a separate element, so every Add stores a
        ' distinct entry.
        Dim origValue As Common.CommonSpace.ArrayInfoElement

        ' When the column is NULL the field keeps its previous value, and that value is what gets
        ' recorded: "" after InitFields, or Nothing on a fresh instance where InitFields was not
        ' called.
        If Not IsDBNull(dr.Item("CompanyNumber")) Then [m_CompanyNumber] = dr.Item("CompanyNumber")
        ' The label is the public property name, not the column name; here they match, but for
        ' Overrides below the label gains a leading underscore.
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_CompanyNumber, "CompanyNumber")
        origValues.Add(origValue)
        If Not IsDBNull(dr.Item("Overrides")) Then [m_Overrides] = dr.Item("Overrides")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Overrides, "_Overrides")
        origValues.Add(origValue)
        ' A NULL ID leaves m_T3NBMJ_ID unchanged, which is 0 for a new instance since InitFields
        ' does not assign it.
        If Not IsDBNull(dr.Item("T3NBMJ_ID")) Then [m_T3NBMJ_ID] = dr.Item("T3NBMJ_ID")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_T3NBMJ_ID, "T3NBMJ_ID")
        origValues.Add(origValue)
        ' There is no DBNull check here and the value must convert to Boolean, so a NULL
        ' NeedTotals column throws and the method stops with origValues holding only the three
        ' entries already added.
        m_NeedTotals = dr.Item("NeedTotals")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_NeedTotals, "_NeedTotals")
        origValues.Add(origValue)
        If Not IsDBNull(dr.Item("InitRecordMethod")) Then [m_InitRecordMethod] = dr.Item("InitRecordMethod")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_InitRecordMethod, "_InitRecordMethod")
        origValues.Add(origValue)
        ' From here on every amount is assigned without a null check and converted from the Object
        ' that Item returns, so each Line column must hold a non-null number. Entries are appended
        ' in statement order, not by line number: _Line4c4 sits at index 5 of origValues.
        m_Line4c4 = dr.Item("Line4c4")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line4c4, "_Line4c4")
        origValues.Add(origValue)
        m_Line2c1 = dr.Item("Line2c1")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line2c1, "_Line2c1")
        origValues.Add(origValue)
        m_Line1 = dr.Item("Line1")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line1, "_Line1")
        origValues.Add(origValue)
        m_Line2c2 = dr.Item("Line2c2")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line2c2, "_Line2c2")
        origValues.Add(origValue)
        m_Line2c3 = dr.Item("Line2c3")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line2c3, "_Line2c3")
        origValues.Add(origValue)
        m_Line4c1 = dr.Item("Line4c1")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line4c1, "_Line4c1")
        origValues.Add(origValue)
        m_Line4c2 = dr.Item("Line4c2")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line4c2, "_Line4c2")
        origValues.Add(origValue)
        m_Line4c3 = dr.Item("Line4c3")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line4c3, "_Line4c3")
        origValues.Add(origValue)
        m_Line6c1 = dr.Item("Line6c1")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line6c1, "_Line6c1")
        origValues.Add(origValue)
        m_Line6c2 = dr.Item("Line6c2")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line6c2, "_Line6c2")
        origValues.Add(origValue)
        m_Line6c3 = dr.Item("Line6c3")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line6c3, "_Line6c3")
        origValues.Add(origValue)
        m_Line6c4 = dr.Item("Line6c4")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line6c4, "_Line6c4")
        origValues.Add(origValue)
        m_Line8c1 = dr.Item("Line8c1")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line8c1, "_Line8c1")
        origValues.Add(origValue)
        m_Line8c2 = dr.Item("Line8c2")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line8c2, "_Line8c2")
        origValues.Add(origValue)
        m_Line8c3 = dr.Item("Line8c3")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line8c3, "_Line8c3")
        origValues.Add(origValue)
        m_Line8c4 = dr.Item("Line8c4")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line8c4, "_Line8c4")
        origValues.Add(origValue)
        m_Line9 = dr.Item("Line9")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line9, "_Line9")
        origValues.Add(origValue)
        m_Line10 = dr.Item("Line10")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line10, "_Line10")
        origValues.Add(origValue)
        ' Fields like m_Line17AS11 are interleaved with the numbered lines, so an entry's position
        ' comes only from where its statement stands, and moving a statement shifts the indexes of
        ' all later entries.
        m_Line17AS11 = dr.Item("Line17AS11")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line17AS11, "_Line17AS11")
        origValues.Add(origValue)
        m_Line11x = dr.Item("Line11x")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line11x, "_Line11x")
        origValues.Add(origValue)
        m_Line11 = dr.Item("Line11")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line11, "_Line11")
        origValues.Add(origValue)
        m_Line12x = dr.Item("Line12x")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line12x, "_Line12x")
        origValues.Add(origValue)
        m_Line12 = dr.Item("Line12")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line12, "_Line12")
        origValues.Add(origValue)
        m_Line13 = dr.Item("Line13")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line13, "_Line13")
        origValues.Add(origValue)
        m_Line24S8 = dr.Item("Line24S8")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line24S8, "_Line24S8")
        origValues.Add(origValue)
        m_Line14 = dr.Item("Line14")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line14, "_Line14")
        origValues.Add(origValue)
        m_Line31S8 = dr.Item("Line31S8")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line31S8, "_Line31S8")
        origValues.Add(origValue)
        m_Line15 = dr.Item("Line15")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line15, "_Line15")
        origValues.Add(origValue)
        m_Line30S11 = dr.Item("Line30S11")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line30S11, "_Line30S11")
        origValues.Add(origValue)
        m_Line16 = dr.Item("Line16")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line16, "_Line16")
        origValues.Add(origValue)
        m_Line17 = dr.Item("Line17")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line17, "_Line17")
        origValues.Add(origValue)
        m_Line18 = dr.Item("Line18")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line18, "_Line18")
        origValues.Add(origValue)
        m_Line19 = dr.Item("Line19")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line19, "_Line19")
        origValues.Add(origValue)
        m_Line20 = dr.Item("Line20")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line20, "_Line20")
        origValues.Add(origValue)
        m_Line21 = dr.Item("Line21")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line21, "_Line21")
        origValues.Add(origValue)
        m_Line22 = dr.Item("Line22")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line22, "_Line22")
        origValues.Add(origValue)
        m_Line23 = dr.Item("Line23")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line23, "_Line23")
        origValues.Add(origValue)
        m_Line24 = dr.Item("Line24")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line24, "_Line24")
        origValues.Add(origValue)
        m_Line25 = dr.Item("Line25")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line25, "_Line25")
        origValues.Add(origValue)
        m_Line26 = dr.Item("Line26")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line26, "_Line26")
        origValues.Add(origValue)
        m_Line27 = dr.Item("Line27")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line27, "_Line27")
        origValues.Add(origValue)
        m_Line28 = dr.Item("Line28")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line28, "_Line28")
        origValues.Add(origValue)
        ' m_Line2c4 is read last, so its element lands at index 47, the final one of 48.
        m_Line2c4 = dr.Item("Line2c4")
        origValue = New Common.CommonSpace.ArrayInfoElement(Me.m_Line2c4, "_Line2c4")
        origValues.Add(origValue)
    End Sub
End Class
