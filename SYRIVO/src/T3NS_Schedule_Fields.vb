''' <summary>
''' Stores one record's values as typed properties on top of the inherited Crud base. The class does
''' no calculation, lookup or validation of its own. Each property is a plain pass-through to its
''' private field. The setter stores whatever it is given, with no range check and no change
''' notification, and the getter returns it unchanged. InitFields is the only member that acts on
''' many fields at once. It puts the string, Boolean and Decimal fields back to empty, False or
''' zero, but leaves the integer field as it is.
''' </summary>
Public Class T3NS_Schedule_Fields
Inherits Crud

#Region " Columns as properties "

   ''' <summary>
   ''' Until InitFields runs, this field holds Nothing, because String fields are not initialised by
   ''' the language. A caller that reads CompanyNumber on a freshly constructed instance must
   ''' therefore handle Nothing rather than an empty string.
   ''' </summary>
   Private m_CompanyNumber As String
   Public Property CompanyNumber() As String
      Get
         Return m_CompanyNumber
      End Get
      Set(ByVal Value As String)
         m_CompanyNumber = Value
      End Set
   End Property

   Private m_Overrides As String
   ''' <summary>
   ''' The public name carries a leading underscore while the backing field is m_Overrides. Without
   ''' the underscore, the name would clash with the Visual Basic keyword Overrides and would have
   ''' to be written in square brackets. Code that binds to this member by name must use _Overrides.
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
   ''' As an Integer, this field starts at 0 when the instance is constructed. It then keeps
   ''' whatever value was last assigned through T3NS_ID, since no other member of this class writes
   ''' it.
   ''' </summary>
   Private m_T3NS_ID As Integer
   Public Property T3NS_ID() As Integer
      Get
         Return m_T3NS_ID
      End Get
      Set(ByVal Value As Integer)
         m_T3NS_ID = Value
      End Set
   End Property

   ''' <summary>
   ''' A Boolean field starts as False on construction, which is the same value InitFields assigns.
   ''' A new instance and a reset instance therefore agree on this flag.
   ''' </summary>
   Private m_NeedTotals As Boolean
   Public Property _NeedTotals() As Boolean
      Get
         Return m_NeedTotals
      End Get
      Set(ByVal Value As Boolean)
         m_NeedTotals = Value
      End Set
   End Property

   ''' <summary>
   ''' The class only stores this text. Nothing in it reads the value or calls anything based on it.
   ''' </summary>
   Private m_InitRecordMethod As String
   Public Property _InitRecordMethod() As String
      Get
         Return m_InitRecordMethod
      End Get
      Set(ByVal Value As String)
         m_InitRecordMethod = Value
      End Set
   End Property


   ''' <summary>
   ''' Decimal keeps base-10 values exactly. For example, 0.1 plus 0.2 gives exactly 0.3 here, where
   ''' Double would give 0.30000000000000004. The line fields are declared out of numeric order,
   ''' which has no effect because each is independent storage.
   ''' </summary>
   Private m_Line27 As Decimal
   Public Property _Line27() As Decimal
      Get
         Return m_Line27
      End Get
      Set(ByVal Value As Decimal)
         m_Line27 = Value
      End Set
   End Property

   Private m_Line25 As Decimal
   Public Property _Line25() As Decimal
      Get
         Return m_Line25
      End Get
      Set(ByVal Value As Decimal)
         m_Line25 = Value
      End Set
   End Property

   Private m_Line28 As Decimal
   Public Property _Line28() As Decimal
      Get
         Return m_Line28
      End Get
      Set(ByVal Value As Decimal)
         m_Line28 = Value
      End Set
   End Property

   Private m_Line26 As Decimal
   Public Property _Line26() As Decimal
      Get
         Return m_Line26
      End Get
      Set(ByVal Value As Decimal)
         m_Line26 = Value
      End Set
   End Property

   Private m_Line24 As Decimal
   Public Property _Line24() As Decimal
      Get
         Return m_Line24
      End Get
      Set(ByVal Value As Decimal)
         m_Line24 = Value
      End Set
   End Property

   Private m_Line21 As Decimal
   Public Property _Line21() As Decimal
      Get
         Return m_Line21
      End Get
      Set(ByVal Value As Decimal)
         m_Line21 = Value
      End Set
   End Property

   Private m_Line23 As Decimal
   Public Property _Line23() As Decimal
      Get
         Return m_Line23
      End Get
      Set(ByVal Value As Decimal)
         m_Line23 = Value
      End Set
   End Property

   Private m_Line22 As Decimal
   Public Property _Line22() As Decimal
      Get
         Return m_Line22
      End Get
      Set(ByVal Value As Decimal)
         m_Line22 = Value
      End Set
   End Property

   Private m_Line20 As Decimal
   Public Property _Line20() As Decimal
      Get
         Return m_Line20
      End Get
      Set(ByVal Value As Decimal)
         m_Line20 = Value
      End Set
   End Property

   Private m_Line19 As Decimal
   Public Property _Line19() As Decimal
      Get
         Return m_Line19
      End Get
      Set(ByVal Value As Decimal)
         m_Line19 = Value
      End Set
   End Property

   Private m_Line18 As Decimal
   Public Property _Line18() As Decimal
      Get
         Return m_Line18
      End Get
      Set(ByVal Value As Decimal)
         m_Line18 = Value
      End Set
   End Property

   Private m_Line17 As Decimal
   Public Property _Line17() As Decimal
      Get
         Return m_Line17
      End Get
      Set(ByVal Value As Decimal)
         m_Line17 = Value
      End Set
   End Property

   ''' <summary>
   ''' No property is derived from another. Setting _Line30S11 or _Line16 changes no other value,
   ''' and any sum across lines has to be computed and assigned by the caller.
   ''' </summary>
   Private m_Line30S11 As Decimal
   Public Property _Line30S11() As Decimal
      Get
         Return m_Line30S11
      End Get
      Set(ByVal Value As Decimal)
         m_Line30S11 = Value
      End Set
   End Property

   Private m_Line16 As Decimal
   Public Property _Line16() As Decimal
      Get
         Return m_Line16
      End Get
      Set(ByVal Value As Decimal)
         m_Line16 = Value
      End Set
   End Property

   Private m_Line31S8 As Decimal
   Public Property _Line31S8() As Decimal
      Get
         Return m_Line31S8
      End Get
      Set(ByVal Value As Decimal)
         m_Line31S8 = Value
      End Set
   End Property

   Private m_Line15 As Decimal
   Public Property _Line15() As Decimal
      Get
         Return m_Line15
      End Get
      Set(ByVal Value As Decimal)
         m_Line15 = Value
      End Set
   End Property

   Private m_Line24S8 As Decimal
   Public Property _Line24S8() As Decimal
      Get
         Return m_Line24S8
      End Get
      Set(ByVal Value As Decimal)
         m_Line24S8 = Value
      End Set
   End Property

   Private m_Line14 As Decimal
   Public Property _Line14() As Decimal
      Get
         Return m_Line14
      End Get
      Set(ByVal Value As Decimal)
         m_Line14 = Value
      End Set
   End Property

   Private m_Line13 As Decimal
   Public Property _Line13() As Decimal
      Get
         Return m_Line13
      End Get
      Set(ByVal Value As Decimal)
         m_Line13 = Value
      End Set
   End Property

   Private m_Line12 As Decimal
   Public Property _Line12() As Decimal
      Get
         Return m_Line12
      End Get
      Set(ByVal Value As Decimal)
         m_Line12 = Value
      End Set
   End Property

   Private m_Line17AS1 As Decimal
   Public Property _Line17AS1() As Decimal
      Get
         Return m_Line17AS1
      End Get
      Set(ByVal Value As Decimal)
         m_Line17AS1 = Value
      End Set
   End Property

   ''' <summary>
   ''' _Line11x and _Line11 have separate fields. Assigning one leaves the other unchanged, and both
   ''' are reset to zero by InitFields.
   ''' </summary>
   Private m_Line11x As Decimal
   Public Property _Line11x() As Decimal
      Get
         Return m_Line11x
      End Get
      Set(ByVal Value As Decimal)
         m_Line11x = Value
      End Set
   End Property

   Private m_Line11 As Decimal
   Public Property _Line11() As Decimal
      Get
         Return m_Line11
      End Get
      Set(ByVal Value As Decimal)
         m_Line11 = Value
      End Set
   End Property

   Private m_Line10x As Decimal
   Public Property _Line10x() As Decimal
      Get
         Return m_Line10x
      End Get
      Set(ByVal Value As Decimal)
         m_Line10x = Value
      End Set
   End Property

   Private m_Line10 As Decimal
   Public Property _Line10() As Decimal
      Get
         Return m_Line10
      End Get
      Set(ByVal Value As Decimal)
         m_Line10 = Value
      End Set
   End Property

   Private m_Line1 As Decimal
   Public Property _Line1() As Decimal
      Get
         Return m_Line1
      End Get
      Set(ByVal Value As Decimal)
         m_Line1 = Value
      End Set
   End Property

   Private m_Line9 As Decimal
   Public Property _Line9() As Decimal
      Get
         Return m_Line9
      End Get
      Set(ByVal Value As Decimal)
         m_Line9 = Value
      End Set
   End Property

   Private m_Line8c1 As Decimal
   Public Property _Line8c1() As Decimal
      Get
         Return m_Line8c1
      End Get
      Set(ByVal Value As Decimal)
         m_Line8c1 = Value
      End Set
   End Property

   Private m_Line4c1 As Decimal
   Public Property _Line4c1() As Decimal
      Get
         Return m_Line4c1
      End Get
      Set(ByVal Value As Decimal)
         m_Line4c1 = Value
      End Set
   End Property

   Private m_Line6c1 As Decimal
   Public Property _Line6c1() As Decimal
      Get
         Return m_Line6c1
      End Get
      Set(ByVal Value As Decimal)
         m_Line6c1 = Value
      End Set
   End Property

   Private m_Line2c1 As Decimal
   Public Property _Line2c1() As Decimal
      Get
         Return m_Line2c1
      End Get
      Set(ByVal Value As Decimal)
         m_Line2c1 = Value
      End Set
   End Property

   Private m_Line8c2 As Decimal
   Public Property _Line8c2() As Decimal
      Get
         Return m_Line8c2
      End Get
      Set(ByVal Value As Decimal)
         m_Line8c2 = Value
      End Set
   End Property

   Private m_Line4c2 As Decimal
   Public Property _Line4c2() As Decimal
      Get
         Return m_Line4c2
      End Get
      Set(ByVal Value As Decimal)
         m_Line4c2 = Value
      End Set
   End Property

   Private m_Line6c2 As Decimal
   Public Property _Line6c2() As Decimal
      Get
         Return m_Line6c2
      End Get
      Set(ByVal Value As Decimal)
         m_Line6c2 = Value
      End Set
   End Property

   Private m_Line2c2 As Decimal
   Public Property _Line2c2() As Decimal
      Get
         Return m_Line2c2
      End Get
      Set(ByVal Value As Decimal)
         m_Line2c2 = Value
      End Set
   End Property

   Private m_Line8c3 As Decimal
   Public Property _Line8c3() As Decimal
      Get
         Return m_Line8c3
      End Get
      Set(ByVal Value As Decimal)
         m_Line8c3 = Value
      End Set
   End Property

   Private m_Line4c3 As Decimal
   Public Property _Line4c3() As Decimal
      Get
         Return m_Line4c3
      End Get
      Set(ByVal Value As Decimal)
         m_Line4c3 = Value
      End Set
   End Property

   Private m_Line6c3 As Decimal
   Public Property _Line6c3() As Decimal
      Get
         Return m_Line6c3
      End Get
      Set(ByVal Value As Decimal)
         m_Line6c3 = Value
      End Set
   End Property

   Private m_Line2c3 As Decimal
   Public Property _Line2c3() As Decimal
      Get
         Return m_Line2c3
      End Get
      Set(ByVal Value As Decimal)
         m_Line2c3 = Value
      End Set
   End Property

   Private m_Line8c4 As Decimal
   Public Property _Line8c4() As Decimal
      Get
         Return m_Line8c4
      End Get
      Set(ByVal Value As Decimal)
         m_Line8c4 = Value
      End Set
   End Property

   Private m_Line4c4 As Decimal
   Public Property _Line4c4() As Decimal
      Get
         Return m_Line4c4
      End Get
      Set(ByVal Value As Decimal)
         m_Line4c4 = Value
      End Set
   End Property

   Private m_Line6c4 As Decimal
   Public Property _Line6c4() As Decimal
      Get
         Return m_Line6c4
      End Get
      Set(ByVal Value As Decimal)
         m_Line6c4 = Value
      End Set
   End Property

   Private m_Line2c4 As Decimal
   Public Property _Line2c4() As Decimal
      Get
         Return m_Line2c4
      End Get
      Set(ByVal Value As Decimal)
         m_Line2c4 = Value
      End Set
   End Property

   ''' <summary>
   ''' The fifth group is declared in the order 2, 6, 4, 8, unlike the earlier groups. Declaration
   ''' order does not affect behaviour.
   ''' </summary>
   Private m_Line2c5 As Decimal
   Public Property _Line2c5() As Decimal
      Get
         Return m_Line2c5
      End Get
      Set(ByVal Value As Decimal)
         m_Line2c5 = Value
      End Set
   End Property

   Private m_Line6c5 As Decimal
   Public Property _Line6c5() As Decimal
      Get
         Return m_Line6c5
      End Get
      Set(ByVal Value As Decimal)
         m_Line6c5 = Value
      End Set
   End Property

   Private m_Line4c5 As Decimal
   Public Property _Line4c5() As Decimal
      Get
         Return m_Line4c5
      End Get
      Set(ByVal Value As Decimal)
         m_Line4c5 = Value
      End Set
   End Property

   Private m_Line8c5 As Decimal
   Public Property _Line8c5() As Decimal
      Get
         Return m_Line8c5
      End Get
      Set(ByVal Value As Decimal)
         m_Line8c5 = Value
      End Set
   End Property

   ''' <summary>
   ''' Like _NeedTotals, this flag starts as False and InitFields sets it back to False.
   ''' </summary>
   Private m_ToBePrinted As Boolean
   Public Property _ToBePrinted() As Boolean
      Get
         Return m_ToBePrinted
      End Get
      Set(ByVal Value As Boolean)
         m_ToBePrinted = Value
      End Set
   End Property

   ''' <summary>
   ''' _Line1x is declared after the Boolean flag rather than beside _Line1, but InitFields still
   ''' resets it as its final step.
   ''' </summary>
   Private m_Line1x As Decimal
   Public Property _Line1x() As Decimal
      Get
         Return m_Line1x
      End Get
      Set(ByVal Value As Decimal)
         m_Line1x = Value
      End Set
   End Property
#End Region

   ''' <summary>
   ''' Friend access limits callers to the same assembly. Values are written straight to the private
   ''' fields, not through the properties. Any logic later placed in a setter will therefore not run
   ''' during a reset.
   ''' </summary>
   Friend Sub InitFields()
      ' The strings are set to empty text rather than left as Nothing. After a reset they can be
      ' compared or concatenated without a Nothing check.
      m_CompanyNumber = ""
      m_Overrides = ""
      ' The assignments follow declaration order but skip m_T3NS_ID, the only field left out.
      ' After a reset it still holds its previous value; for example, 42 stays 42.
      m_NeedTotals = False
      m_InitRecordMethod = ""
      ' The integer literal 0 widens implicitly to Decimal zero, so no D suffix is needed.
      m_Line27 = 0
      m_Line25 = 0
      m_Line28 = 0
      m_Line26 = 0
      m_Line24 = 0
      m_Line21 = 0
      m_Line23 = 0
      m_Line22 = 0
      m_Line20 = 0
      m_Line19 = 0
      m_Line18 = 0
      m_Line17 = 0
      ' The suffixed line fields are reset exactly like the plain ones. There is no special case
      ' for them.
      m_Line30S11 = 0
      m_Line16 = 0
      m_Line31S8 = 0
      m_Line15 = 0
      m_Line24S8 = 0
      m_Line14 = 0
      m_Line13 = 0
      m_Line12 = 0
      m_Line17AS1 = 0
      m_Line11x = 0
      m_Line11 = 0
      m_Line10x = 0
      m_Line10 = 0
      ' m_Line1 is reset here, between m_Line10 and m_Line9, mirroring its declaration position.
      m_Line1 = 0
      m_Line9 = 0
      ' The c1 to c5 groups are cleared in the same interleaved order in which they are declared.
      ' A field added to the class but not added here would keep its old value across a reset.
      m_Line8c1 = 0
      m_Line4c1 = 0
      m_Line6c1 = 0
      m_Line2c1 = 0
      m_Line8c2 = 0
      m_Line4c2 = 0
      m_Line6c2 = 0
      m_Line2c2 = 0
      m_Line8c3 = 0
      m_Line4c3 = 0
      m_Line6c3 = 0
      m_Line2c3 = 0
      m_Line8c4 = 0
      m_Line4c4 = 0
      m_Line6c4 = 0
      m_Line2c4 = 0
      m_Line2c5 = 0
      m_Line6c5 = 0
      m_Line4c5 = 0
      m_Line8c5 = 0
      ' The Boolean flags are reset to False, matching a freshly constructed instance.
      m_ToBePrinted = False
      ' This is the last reset. Every field declared in the class except m_T3NS_ID has now been
      ' assigned a default.
      m_Line1x = 0
   End Sub

End Class
