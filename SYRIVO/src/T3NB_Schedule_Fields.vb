' Holds one record's values as plain properties, each backed by a private field with no validation
' or conversion: a company number, an integer identifier, three text settings, two flags and
' thirty-nine decimal amounts labelled by line. The class inherits Crud, so it can be passed
' wherever a Crud is expected, but nothing here reads or writes a database or computes any amount.
' InitFields resets every field except the integer identifier, so code that reuses an instance
' between records keeps that identifier unless it sets it again. Option Strict Off lets this file
' use late binding and implicit narrowing conversions.
Option Strict Off

Imports System.Data.SqlClient

''' <summary>
''' Fields declared with Dim inside a class are private, so the properties below are the only access
''' from outside. InitFields is a member, so it writes the fields directly and bypasses the setters.
''' </summary>
Public Class T3NB_Schedule_Fields: Inherits Crud
#Region "Table Fields"
	''' <summary>
	''' Until InitFields runs, String fields such as this one hold Nothing rather than an empty
	''' string, because that is the default for a reference type in VB.
	''' </summary>
	Dim m_CompanyNumber As String
	Public Property CompanyNumber() As String
		Get
			Return m_CompanyNumber
		End Get
		Set(ByVal value As String)
			m_CompanyNumber = value
		End Set
	End Property
	
	Dim m_Overrides As String
	''' <summary>
	''' The getter returns whatever was last assigned, so any format or check on this text is left
	''' to the caller.
	''' </summary>
	Public Property _Overrides() As String
		Get
			Return m_Overrides
		End Get
		Set(ByVal value As String)
			m_Overrides = value
		End Set
	End Property
	
	''' <summary>
	''' An Integer field starts at 0 when the object is built, and InitFields never touches it, so a
	''' value set here survives a reset. For example, after setting T3NB_ID to 7 and _Line10 to
	''' 5.25D, a call to InitFields leaves T3NB_ID at 7 and sets _Line10 to 0.
	''' </summary>
	Dim m_T3NB_ID As Integer
	Public Property T3NB_ID() As Integer
		Get
			Return m_T3NB_ID
		End Get
		Set(ByVal value As Integer)
			m_T3NB_ID = value
		End Set
	End Property

	''' <summary>
	''' This is only a stored flag. Nothing in this class reads it, so any totalling it controls
	''' happens in code that checks the property.
	''' </summary>
	Dim m_NeedTotals As Boolean
	Public Property _NeedTotals() As Boolean
		Get
			Return m_NeedTotals
		End Get
		Set(ByVal Value As Boolean)
			m_NeedTotals = Value
		End Set
	End Property

	''' <summary>
	''' The text is stored and returned unchanged. This class never runs or interprets it.
	''' </summary>
	Dim m_InitRecordMethod As String
	Public Property _InitRecordMethod() As String
		Get
			Return m_InitRecordMethod
		End Get
		Set(ByVal Value As String)
			m_InitRecordMethod = Value
		End Set
	End Property

	''' <summary>
	''' Each decimal line property is a separate store, and setting one never updates another. Any
	''' relation between them, such as one line being the total of others, must be kept by the
	''' caller. Decimal holds base-10 fractions exactly, so 0.10D plus 0.20D gives exactly 0.30D.
	''' </summary>
	Dim m_Line23 As Decimal
	Public Property _Line23() As Decimal
		Get
			Return m_Line23
		End Get
		Set(ByVal Value As Decimal)
			m_Line23 = Value
		End Set
	End Property

	Dim m_Line22 As Decimal
	Public Property _Line22() As Decimal
		Get
			Return m_Line22
		End Get
		Set(ByVal Value As Decimal)
			m_Line22 = Value
		End Set
	End Property

	Dim m_Line21 As Decimal
	Public Property _Line21() As Decimal
		Get
			Return m_Line21
		End Get
		Set(ByVal Value As Decimal)
			m_Line21 = Value
		End Set
	End Property

	Dim m_Line20 As Decimal
	Public Property _Line20() As Decimal
		Get
			Return m_Line20
		End Get
		Set(ByVal Value As Decimal)
			m_Line20 = Value
		End Set
	End Property

	Dim m_Line19 As Decimal
	Public Property _Line19() As Decimal
		Get
			Return m_Line19
		End Get
		Set(ByVal Value As Decimal)
			m_Line19 = Value
		End Set
	End Property

	Dim m_Line18 As Decimal
	Public Property _Line18() As Decimal
		Get
			Return m_Line18
		End Get
		Set(ByVal Value As Decimal)
			m_Line18 = Value
		End Set
	End Property

	Dim m_Line17 As Decimal
	Public Property _Line17() As Decimal
		Get
			Return m_Line17
		End Get
		Set(ByVal Value As Decimal)
			m_Line17 = Value
		End Set
	End Property

	Dim m_Line30S11 As Decimal
	Public Property _Line30S11() As Decimal
		Get
			Return m_Line30S11
		End Get
		Set(ByVal Value As Decimal)
			m_Line30S11 = Value
		End Set
	End Property

	Dim m_Line16 As Decimal
	Public Property _Line16() As Decimal
		Get
			Return m_Line16
		End Get
		Set(ByVal Value As Decimal)
			m_Line16 = Value
		End Set
	End Property

	Dim m_Line31S8 As Decimal
	Public Property _Line31S8() As Decimal
		Get
			Return m_Line31S8
		End Get
		Set(ByVal Value As Decimal)
			m_Line31S8 = Value
		End Set
	End Property

	Dim m_Line15 As Decimal
	Public Property _Line15() As Decimal
		Get
			Return m_Line15
		End Get
		Set(ByVal Value As Decimal)
			m_Line15 = Value
		End Set
	End Property

	Dim m_Line24S8 As Decimal
	Public Property _Line24S8() As Decimal
		Get
			Return m_Line24S8
		End Get
		Set(ByVal Value As Decimal)
			m_Line24S8 = Value
		End Set
	End Property

	Dim m_Line14 As Decimal
	Public Property _Line14() As Decimal
		Get
			Return m_Line14
		End Get
		Set(ByVal Value As Decimal)
			m_Line14 = Value
		End Set
	End Property

	Dim m_Line13 As Decimal
	Public Property _Line13() As Decimal
		Get
			Return m_Line13
		End Get
		Set(ByVal Value As Decimal)
			m_Line13 = Value
		End Set
	End Property

	Dim m_Line12 As Decimal
	Public Property _Line12() As Decimal
		Get
			Return m_Line12
		End Get
		Set(ByVal Value As Decimal)
			m_Line12 = Value
		End Set
	End Property

	Dim m_Line17AS1 As Decimal
	Public Property _Line17AS1() As Decimal
		Get
			Return m_Line17AS1
		End Get
		Set(ByVal Value As Decimal)
			m_Line17AS1 = Value
		End Set
	End Property

	Dim m_Line11x As Decimal
	Public Property _Line11x() As Decimal
		Get
			Return m_Line11x
		End Get
		Set(ByVal Value As Decimal)
			m_Line11x = Value
		End Set
	End Property

	Dim m_Line11 As Decimal
	Public Property _Line11() As Decimal
		Get
			Return m_Line11
		End Get
		Set(ByVal Value As Decimal)
			m_Line11 = Value
		End Set
	End Property

	Dim m_Line10x As Decimal
	Public Property _Line10x() As Decimal
		Get
			Return m_Line10x
		End Get
		Set(ByVal Value As Decimal)
			m_Line10x = Value
		End Set
	End Property

	Dim m_Line10 As Decimal
	Public Property _Line10() As Decimal
		Get
			Return m_Line10
		End Get
		Set(ByVal Value As Decimal)
			m_Line10 = Value
		End Set
	End Property

	Dim m_Line1 As Decimal
	Public Property _Line1() As Decimal
		Get
			Return m_Line1
		End Get
		Set(ByVal Value As Decimal)
			m_Line1 = Value
		End Set
	End Property

	Dim m_Line9 As Decimal
	Public Property _Line9() As Decimal
		Get
			Return m_Line9
		End Get
		Set(ByVal Value As Decimal)
			m_Line9 = Value
		End Set
	End Property

	''' <summary>
	''' Line2, Line4, Line6 and Line8 each appear with the suffixes c1 through c4, giving sixteen
	''' separate fields. They are declared in interleaved order, which has no effect on behaviour.
	''' </summary>
	Dim m_Line8c1 As Decimal
	Public Property _Line8c1() As Decimal
		Get
			Return m_Line8c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c1 = Value
		End Set
	End Property

	Dim m_Line4c1 As Decimal
	Public Property _Line4c1() As Decimal
		Get
			Return m_Line4c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c1 = Value
		End Set
	End Property

	Dim m_Line6c1 As Decimal
	Public Property _Line6c1() As Decimal
		Get
			Return m_Line6c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c1 = Value
		End Set
	End Property

	Dim m_Line2c1 As Decimal
	Public Property _Line2c1() As Decimal
		Get
			Return m_Line2c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c1 = Value
		End Set
	End Property

	Dim m_Line8c2 As Decimal
	Public Property _Line8c2() As Decimal
		Get
			Return m_Line8c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c2 = Value
		End Set
	End Property

	Dim m_Line4c2 As Decimal
	Public Property _Line4c2() As Decimal
		Get
			Return m_Line4c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c2 = Value
		End Set
	End Property

	Dim m_Line6c2 As Decimal
	Public Property _Line6c2() As Decimal
		Get
			Return m_Line6c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c2 = Value
		End Set
	End Property

	Dim m_Line2c2 As Decimal
	Public Property _Line2c2() As Decimal
		Get
			Return m_Line2c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c2 = Value
		End Set
	End Property

	Dim m_Line8c3 As Decimal
	Public Property _Line8c3() As Decimal
		Get
			Return m_Line8c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c3 = Value
		End Set
	End Property

	Dim m_Line4c3 As Decimal
	Public Property _Line4c3() As Decimal
		Get
			Return m_Line4c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c3 = Value
		End Set
	End Property

	Dim m_Line6c3 As Decimal
	Public Property _Line6c3() As Decimal
		Get
			Return m_Line6c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c3 = Value
		End Set
	End Property

	Dim m_Line2c3 As Decimal
	Public Property _Line2c3() As Decimal
		Get
			Return m_Line2c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c3 = Value
		End Set
	End Property

	Dim m_Line8c4 As Decimal
	Public Property _Line8c4() As Decimal
		Get
			Return m_Line8c4
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c4 = Value
		End Set
	End Property

	Dim m_Line4c4 As Decimal
	Public Property _Line4c4() As Decimal
		Get
			Return m_Line4c4
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c4 = Value
		End Set
	End Property

	Dim m_Line6c4 As Decimal
	Public Property _Line6c4() As Decimal
		Get
			Return m_Line6c4
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c4 = Value
		End Set
	End Property

	Dim m_Line2c4 As Decimal
	Public Property _Line2c4() As Decimal
		Get
			Return m_Line2c4
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c4 = Value
		End Set
	End Property

	''' <summary>
	''' Like _NeedTotals, this is only a stored flag that this class never reads. InitFields sets it
	''' back to False.
	''' </summary>
	Dim m_ToBePrinted As Boolean
	Public Property _ToBePrinted() As Boolean
		Get
			Return m_ToBePrinted
		End Get
		Set(ByVal Value As Boolean)
			m_ToBePrinted = Value
		End Set
	End Property

	Dim m_Line1x As Decimal
	Public Property _Line1x() As Decimal
		Get
			Return m_Line1x
		End Get
		Set(ByVal Value As Decimal)
			m_Line1x = Value
		End Set
	End Property

	'##ModelGenerator - insert new fields above this line (do not remove this line)##

#End Region

#Region "Init Fields"
	''' <summary>
	''' Friend limits this reset to code in the same assembly. It assigns the fields directly rather
	''' than through the properties. It sets the three strings to empty, the two booleans to False
	''' and all thirty-nine decimals to 0D, but leaves m_T3NB_ID as it was.
	''' </summary>
	Friend Sub InitFields()
		' Setting an empty string rather than Nothing means that, after a reset, callers can use
		' String members such as Length on these fields without first checking for Nothing.
		m_CompanyNumber = ""
		m_Overrides = ""
		m_NeedTotals = False
		m_InitRecordMethod = ""
		m_Line23 = 0D
		m_Line22 = 0D
		m_Line21 = 0D
		m_Line20 = 0D
		m_Line19 = 0D
		m_Line18 = 0D
		m_Line17 = 0D
		m_Line30S11 = 0D
		m_Line16 = 0D
		m_Line31S8 = 0D
		m_Line15 = 0D
		m_Line24S8 = 0D
		m_Line14 = 0D
		m_Line13 = 0D
		m_Line12 = 0D
		m_Line17AS1 = 0D
		m_Line11x = 0D
		m_Line11 = 0D
		m_Line10x = 0D
		m_Line10 = 0D
		m_Line1 = 0D
		m_Line9 = 0D
		m_Line8c1 = 0D
		m_Line4c1 = 0D
		m_Line6c1 = 0D
		m_Line2c1 = 0D
		m_Line8c2 = 0D
		m_Line4c2 = 0D
		m_Line6c2 = 0D
		m_Line2c2 = 0D
		m_Line8c3 = 0D
		m_Line4c3 = 0D
		m_Line6c3 = 0D
		m_Line2c3 = 0D
		m_Line8c4 = 0D
		m_Line4c4 = 0D
		m_Line6c4 = 0D
		m_Line2c4 = 0D
		' m_Line1x is reset after m_ToBePrinted rather than with the other decimals. The order of
		' these assignments does not matter, because none of them reads another field.
		m_ToBePrinted = False
		m_Line1x = 0D
	End Sub
#End Region

End Class
