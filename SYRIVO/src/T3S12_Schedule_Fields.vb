''' <summary>
''' Holds one schedule record as plain stored values. No property computes or checks another, so
''' part subtotals and per-province figures hold only what a caller assigns. InitFields clears every
''' value except T3S12_ID, so one instance can be refilled for another record without carrying old
''' amounts forward.
''' </summary>
Public Class T3S12_Schedule_Fields : Inherits Crud


#Region " Public Properties "

	''' <summary>
	''' Like the other String fields, this holds Nothing in a new instance until InitFields runs.
	''' After that it holds "".
	''' </summary>
	Private m_CompanyNumber As String
	''' <summary>
	''' Callers comparing this value should use String.IsNullOrEmpty, because Nothing and "" are
	''' both possible states, depending on whether InitFields has run.
	''' </summary>
	Public Property CompanyNumber() As String
		Get
			Return m_CompanyNumber
		End Get
		Set( ByVal Value As String )
			' The value is stored untouched, with no trimming, case change or length limit, so "
			' 123 " keeps its spaces. Assigning Nothing after a reset brings back the Nothing
			' state that InitFields removed.
			m_CompanyNumber = Value
		End Set
	End Property

	''' <summary>
	''' This field has the same String lifecycle as m_CompanyNumber: Nothing at construction, ""
	''' after InitFields, and otherwise exactly the last value a caller assigned.
	''' </summary>
	Private m_Overrides As String
	''' <summary>
	''' From here on every public name except T3S12_ID starts with an underscore, so callers write
	''' obj._Overrides. The underscore is part of the name and cannot be dropped.
	''' </summary>
	Public Property _Overrides() As String
		Get
			Return m_Overrides
		End Get
		Set( ByVal Value As String )
			m_Overrides = Value
		End Set
	End Property

	''' <summary>
	''' This is the only field InitFields leaves alone. A reset instance keeps the key of the record
	''' it last held, so a caller loading a different record must assign this itself.
	''' </summary>
	Private m_T3S12_ID As Integer
	''' <summary>
	''' As an Integer this reads 0 in a new instance. The setter accepts any Integer, including 0
	''' and negative values, and checks nothing against other records.
	''' </summary>
	Public Property T3S12_ID() As Integer
		Get
			Return m_T3S12_ID
		End Get
		Set( ByVal Value As Integer )
			' To load a different record, call InitFields first and assign this key afterwards.
			' Changing only the key leaves the previous record's amounts in place under the new
			' key.
			m_T3S12_ID = Value
		End Set
	End Property

	''' <summary>
	''' False in a new instance and after InitFields. Nothing in this class sets it to True.
	''' </summary>
	Private m_NeedTotals As Boolean
	''' <summary>
	''' Reading this runs no totalling and neither does setting it. The Boolean is only stored for
	''' other code to act on.
	''' </summary>
	Public Property _NeedTotals() As Boolean
		Get
			Return m_NeedTotals
		End Get
		Set( ByVal Value As Boolean )
			m_NeedTotals = Value
		End Set
	End Property

	Private m_InitRecordMethod As String
	''' <summary>
	''' InitFields clears this to "" like the other two String fields, and the setter stores it as
	''' given with no check on its content.
	''' </summary>
	Public Property _InitRecordMethod() As String
		Get
			Return m_InitRecordMethod
		End Get
		Set( ByVal Value As String )
			m_InitRecordMethod = Value
		End Set
	End Property

	''' <summary>
	''' Amounts are Decimal, so sums of cents stay exact. For example, 0.10 plus 0.20 gives exactly
	''' 0.30, where Double would give 0.30000000000000004. No setter checks sign or range, so
	''' negative amounts are stored as given.
	''' </summary>
	Private m_Payments As Decimal
	''' <summary>
	''' Decimal keeps its scale, so 12.50 assigned here reads back as 12.50, and ToString gives
	''' "12.50" rather than "12.5". Nothing is rounded: 10.005 stays 10.005 until a caller rounds
	''' it.
	''' </summary>
	Public Property _Payments() As Decimal
		Get
			Return m_Payments
		End Get
		Set( ByVal Value As Decimal )
			' Assigning here changes only this field. _NeedTotals and every stored subtotal keep
			' their current values.
			m_Payments = Value
		End Set
	End Property

	''' <summary>
	''' The numbered Decimal fields below are declared out of numeric order, for example 9, 39, 38,
	''' 33, so finding one means searching by name. InitFields follows this same order.
	''' </summary>
	Private m_Line9 As Decimal
	Public Property _Line9() As Decimal
		Get
			Return m_Line9
		End Get
		Set( ByVal Value As Decimal )
			m_Line9 = Value
		End Set
	End Property

	Private m_Line39 As Decimal
	''' <summary>
	''' Each numbered field is independent. After _Line39 = 5 and _Line38 = 3, no field reads 8
	''' unless a caller stores that total.
	''' </summary>
	Public Property _Line39() As Decimal
		Get
			Return m_Line39
		End Get
		Set( ByVal Value As Decimal )
			m_Line39 = Value
		End Set
	End Property

	Private m_Line38 As Decimal
	Public Property _Line38() As Decimal
		Get
			Return m_Line38
		End Get
		Set( ByVal Value As Decimal )
			m_Line38 = Value
		End Set
	End Property

	Private m_Line33 As Decimal
	Public Property _Line33() As Decimal
		Get
			Return m_Line33
		End Get
		Set( ByVal Value As Decimal )
			m_Line33 = Value
		End Set
	End Property

	Private m_Line35 As Decimal
	Public Property _Line35() As Decimal
		Get
			Return m_Line35
		End Get
		Set( ByVal Value As Decimal )
			m_Line35 = Value
		End Set
	End Property

	Private m_Line49 As Decimal
	''' <summary>
	''' A Decimal field at 0 cannot be told apart from one never assigned, because a new instance
	''' and a reset both give 0. Any "not entered" state has to be tracked outside these fields.
	''' </summary>
	Public Property _Line49() As Decimal
		Get
			Return m_Line49
		End Get
		Set( ByVal Value As Decimal )
			m_Line49 = Value
		End Set
	End Property

	Private m_Line48 As Decimal
	Public Property _Line48() As Decimal
		Get
			Return m_Line48
		End Get
		Set( ByVal Value As Decimal )
			m_Line48 = Value
		End Set
	End Property

	Private m_Line45 As Decimal
	Public Property _Line45() As Decimal
		Get
			Return m_Line45
		End Get
		Set( ByVal Value As Decimal )
			m_Line45 = Value
		End Set
	End Property

	Private m_Line43 As Decimal
	Public Property _Line43() As Decimal
		Get
			Return m_Line43
		End Get
		Set( ByVal Value As Decimal )
			m_Line43 = Value
		End Set
	End Property

	Private m_Line41 As Decimal
	Public Property _Line41() As Decimal
		Get
			Return m_Line41
		End Get
		Set( ByVal Value As Decimal )
			m_Line41 = Value
		End Set
	End Property

	Private m_Line37 As Decimal
	Public Property _Line37() As Decimal
		Get
			Return m_Line37
		End Get
		Set( ByVal Value As Decimal )
			m_Line37 = Value
		End Set
	End Property

	Private m_Line32 As Decimal
	Public Property _Line32() As Decimal
		Get
			Return m_Line32
		End Get
		Set( ByVal Value As Decimal )
			m_Line32 = Value
		End Set
	End Property

	Private m_Line29 As Decimal
	Public Property _Line29() As Decimal
		Get
			Return m_Line29
		End Get
		Set( ByVal Value As Decimal )
			m_Line29 = Value
		End Set
	End Property

	Private m_Line27 As Decimal
	Public Property _Line27() As Decimal
		Get
			Return m_Line27
		End Get
		Set( ByVal Value As Decimal )
			m_Line27 = Value
		End Set
	End Property

	Private m_Line26 As Decimal
	Public Property _Line26() As Decimal
		Get
			Return m_Line26
		End Get
		Set( ByVal Value As Decimal )
			m_Line26 = Value
		End Set
	End Property

	Private m_Line25 As Decimal
	Public Property _Line25() As Decimal
		Get
			Return m_Line25
		End Get
		Set( ByVal Value As Decimal )
			m_Line25 = Value
		End Set
	End Property

	Private m_Line22 As Decimal
	''' <summary>
	''' Decimal arithmetic beyond roughly plus or minus 7.9 × 10^28 throws OverflowException in the
	''' caller's expression, before any value reaches a setter here. The setter only ever receives a
	''' Decimal that already exists.
	''' </summary>
	Public Property _Line22() As Decimal
		Get
			Return m_Line22
		End Get
		Set( ByVal Value As Decimal )
			m_Line22 = Value
		End Set
	End Property

	Private m_Line21 As Decimal
	Public Property _Line21() As Decimal
		Get
			Return m_Line21
		End Get
		Set( ByVal Value As Decimal )
			m_Line21 = Value
		End Set
	End Property

	Private m_Line20 As Decimal
	Public Property _Line20() As Decimal
		Get
			Return m_Line20
		End Get
		Set( ByVal Value As Decimal )
			m_Line20 = Value
		End Set
	End Property

	Private m_Line47 As Decimal
	Public Property _Line47() As Decimal
		Get
			Return m_Line47
		End Get
		Set( ByVal Value As Decimal )
			m_Line47 = Value
		End Set
	End Property

	Private m_Line46 As Decimal
	Public Property _Line46() As Decimal
		Get
			Return m_Line46
		End Get
		Set( ByVal Value As Decimal )
			m_Line46 = Value
		End Set
	End Property

	Private m_Line44 As Decimal
	Public Property _Line44() As Decimal
		Get
			Return m_Line44
		End Get
		Set( ByVal Value As Decimal )
			m_Line44 = Value
		End Set
	End Property

	Private m_Line42 As Decimal
	Public Property _Line42() As Decimal
		Get
			Return m_Line42
		End Get
		Set( ByVal Value As Decimal )
			m_Line42 = Value
		End Set
	End Property

	''' <summary>
	''' This is separate storage from _Line41. Setting one never changes the other, and InitFields
	''' clears each on its own line.
	''' </summary>
	Private m_Line41x As Decimal
	Public Property _Line41x() As Decimal
		Get
			Return m_Line41x
		End Get
		Set( ByVal Value As Decimal )
			m_Line41x = Value
		End Set
	End Property

	Private m_Line40 As Decimal
	Public Property _Line40() As Decimal
		Get
			Return m_Line40
		End Get
		Set( ByVal Value As Decimal )
			m_Line40 = Value
		End Set
	End Property

	Private m_Line36 As Decimal
	Public Property _Line36() As Decimal
		Get
			Return m_Line36
		End Get
		Set( ByVal Value As Decimal )
			m_Line36 = Value
		End Set
	End Property

	''' <summary>
	''' This is kept apart from _Line35, and _Line33x is kept apart from _Line33. Neither pair is
	''' linked by any code here.
	''' </summary>
	Private m_Line35x As Decimal
	Public Property _Line35x() As Decimal
		Get
			Return m_Line35x
		End Get
		Set( ByVal Value As Decimal )
			m_Line35x = Value
		End Set
	End Property

	Private m_Line33x As Decimal
	Public Property _Line33x() As Decimal
		Get
			Return m_Line33x
		End Get
		Set( ByVal Value As Decimal )
			m_Line33x = Value
		End Set
	End Property

	Private m_Line31 As Decimal
	Public Property _Line31() As Decimal
		Get
			Return m_Line31
		End Get
		Set( ByVal Value As Decimal )
			m_Line31 = Value
		End Set
	End Property

	Private m_Line30 As Decimal
	Public Property _Line30() As Decimal
		Get
			Return m_Line30
		End Get
		Set( ByVal Value As Decimal )
			m_Line30 = Value
		End Set
	End Property

	Private m_Line28 As Decimal
	Public Property _Line28() As Decimal
		Get
			Return m_Line28
		End Get
		Set( ByVal Value As Decimal )
			m_Line28 = Value
		End Set
	End Property

	''' <summary>
	''' This is separate from _Line26. Likewise _Line20A is separate from _Line20 and _Line2A from
	''' _Line2. All of them are zeroed on their own in InitFields.
	''' </summary>
	Private m_Line26A As Decimal
	Public Property _Line26A() As Decimal
		Get
			Return m_Line26A
		End Get
		Set( ByVal Value As Decimal )
			m_Line26A = Value
		End Set
	End Property

	Private m_Line24 As Decimal
	Public Property _Line24() As Decimal
		Get
			Return m_Line24
		End Get
		Set( ByVal Value As Decimal )
			m_Line24 = Value
		End Set
	End Property

	Private m_Line23 As Decimal
	Public Property _Line23() As Decimal
		Get
			Return m_Line23
		End Get
		Set( ByVal Value As Decimal )
			m_Line23 = Value
		End Set
	End Property

	Private m_Line20A As Decimal
	Public Property _Line20A() As Decimal
		Get
			Return m_Line20A
		End Get
		Set( ByVal Value As Decimal )
			m_Line20A = Value
		End Set
	End Property

	Private m_Line19 As Decimal
	Public Property _Line19() As Decimal
		Get
			Return m_Line19
		End Get
		Set( ByVal Value As Decimal )
			m_Line19 = Value
		End Set
	End Property

	Private m_Line18 As Decimal
	Public Property _Line18() As Decimal
		Get
			Return m_Line18
		End Get
		Set( ByVal Value As Decimal )
			m_Line18 = Value
		End Set
	End Property

	''' <summary>
	''' From here the names jump to 77 and step down to 55. A second run then goes from 76 down to
	''' 50, with _Line54 declared after it. InitFields repeats this order exactly.
	''' </summary>
	Private m_Line77 As Decimal
	Public Property _Line77() As Decimal
		Get
			Return m_Line77
		End Get
		Set( ByVal Value As Decimal )
			m_Line77 = Value
		End Set
	End Property

	Private m_Line75 As Decimal
	Public Property _Line75() As Decimal
		Get
			Return m_Line75
		End Get
		Set( ByVal Value As Decimal )
			m_Line75 = Value
		End Set
	End Property

	Private m_Line73 As Decimal
	Public Property _Line73() As Decimal
		Get
			Return m_Line73
		End Get
		Set( ByVal Value As Decimal )
			m_Line73 = Value
		End Set
	End Property

	Private m_Line71 As Decimal
	Public Property _Line71() As Decimal
		Get
			Return m_Line71
		End Get
		Set( ByVal Value As Decimal )
			m_Line71 = Value
		End Set
	End Property

	Private m_Line67 As Decimal
	Public Property _Line67() As Decimal
		Get
			Return m_Line67
		End Get
		Set( ByVal Value As Decimal )
			m_Line67 = Value
		End Set
	End Property

	Private m_Line66 As Decimal
	Public Property _Line66() As Decimal
		Get
			Return m_Line66
		End Get
		Set( ByVal Value As Decimal )
			m_Line66 = Value
		End Set
	End Property

	Private m_Line65 As Decimal
	Public Property _Line65() As Decimal
		Get
			Return m_Line65
		End Get
		Set( ByVal Value As Decimal )
			m_Line65 = Value
		End Set
	End Property

	Private m_Line64 As Decimal
	Public Property _Line64() As Decimal
		Get
			Return m_Line64
		End Get
		Set( ByVal Value As Decimal )
			m_Line64 = Value
		End Set
	End Property

	Private m_Line61 As Decimal
	Public Property _Line61() As Decimal
		Get
			Return m_Line61
		End Get
		Set( ByVal Value As Decimal )
			m_Line61 = Value
		End Set
	End Property

	Private m_Line55 As Decimal
	Public Property _Line55() As Decimal
		Get
			Return m_Line55
		End Get
		Set( ByVal Value As Decimal )
			m_Line55 = Value
		End Set
	End Property

	Private m_Line76 As Decimal
	Public Property _Line76() As Decimal
		Get
			Return m_Line76
		End Get
		Set( ByVal Value As Decimal )
			m_Line76 = Value
		End Set
	End Property

	Private m_Line74 As Decimal
	Public Property _Line74() As Decimal
		Get
			Return m_Line74
		End Get
		Set( ByVal Value As Decimal )
			m_Line74 = Value
		End Set
	End Property

	Private m_Line72 As Decimal
	Public Property _Line72() As Decimal
		Get
			Return m_Line72
		End Get
		Set( ByVal Value As Decimal )
			m_Line72 = Value
		End Set
	End Property

	Private m_Line70 As Decimal
	Public Property _Line70() As Decimal
		Get
			Return m_Line70
		End Get
		Set( ByVal Value As Decimal )
			m_Line70 = Value
		End Set
	End Property

	Private m_Line69 As Decimal
	Public Property _Line69() As Decimal
		Get
			Return m_Line69
		End Get
		Set( ByVal Value As Decimal )
			m_Line69 = Value
		End Set
	End Property

	Private m_Line68 As Decimal
	Public Property _Line68() As Decimal
		Get
			Return m_Line68
		End Get
		Set( ByVal Value As Decimal )
			m_Line68 = Value
		End Set
	End Property

	Private m_Line63 As Decimal
	Public Property _Line63() As Decimal
		Get
			Return m_Line63
		End Get
		Set( ByVal Value As Decimal )
			m_Line63 = Value
		End Set
	End Property

	Private m_Line62 As Decimal
	Public Property _Line62() As Decimal
		Get
			Return m_Line62
		End Get
		Set( ByVal Value As Decimal )
			m_Line62 = Value
		End Set
	End Property

	Private m_Line60 As Decimal
	Public Property _Line60() As Decimal
		Get
			Return m_Line60
		End Get
		Set( ByVal Value As Decimal )
			m_Line60 = Value
		End Set
	End Property

	Private m_Line59 As Decimal
	Public Property _Line59() As Decimal
		Get
			Return m_Line59
		End Get
		Set( ByVal Value As Decimal )
			m_Line59 = Value
		End Set
	End Property

	Private m_Line58 As Decimal
	Public Property _Line58() As Decimal
		Get
			Return m_Line58
		End Get
		Set( ByVal Value As Decimal )
			m_Line58 = Value
		End Set
	End Property

	Private m_Line57 As Decimal
	Public Property _Line57() As Decimal
		Get
			Return m_Line57
		End Get
		Set( ByVal Value As Decimal )
			m_Line57 = Value
		End Set
	End Property

	Private m_Line56 As Decimal
	Public Property _Line56() As Decimal
		Get
			Return m_Line56
		End Get
		Set( ByVal Value As Decimal )
			m_Line56 = Value
		End Set
	End Property

	''' <summary>
	''' This is separate from _Line56, and _Line54x is separate from _Line54. Each suffixed field
	''' needs its own reset line.
	''' </summary>
	Private m_Line56x As Decimal
	Public Property _Line56x() As Decimal
		Get
			Return m_Line56x
		End Get
		Set( ByVal Value As Decimal )
			m_Line56x = Value
		End Set
	End Property

	Private m_Line54x As Decimal
	Public Property _Line54x() As Decimal
		Get
			Return m_Line54x
		End Get
		Set( ByVal Value As Decimal )
			m_Line54x = Value
		End Set
	End Property

	Private m_Line53 As Decimal
	Public Property _Line53() As Decimal
		Get
			Return m_Line53
		End Get
		Set( ByVal Value As Decimal )
			m_Line53 = Value
		End Set
	End Property

	Private m_Line52 As Decimal
	Public Property _Line52() As Decimal
		Get
			Return m_Line52
		End Get
		Set( ByVal Value As Decimal )
			m_Line52 = Value
		End Set
	End Property

	Private m_Line51 As Decimal
	Public Property _Line51() As Decimal
		Get
			Return m_Line51
		End Get
		Set( ByVal Value As Decimal )
			m_Line51 = Value
		End Set
	End Property

	Private m_Line50 As Decimal
	Public Property _Line50() As Decimal
		Get
			Return m_Line50
		End Get
		Set( ByVal Value As Decimal )
			m_Line50 = Value
		End Set
	End Property

	''' <summary>
	''' This is declared after _Line50 rather than next to _Line53, and InitFields clears it at the
	''' matching position, just after m_Line50.
	''' </summary>
	Private m_Line54 As Decimal
	Public Property _Line54() As Decimal
		Get
			Return m_Line54
		End Get
		Set( ByVal Value As Decimal )
			m_Line54 = Value
		End Set
	End Property

	Private m_LineFx As Decimal
	''' <summary>
	''' _LineFx and _LineCx carry letters instead of numbers. They are plain stored Decimals like
	''' the rest, reset to 0 by InitFields and linked to no other field.
	''' </summary>
	Public Property _LineFx() As Decimal
		Get
			Return m_LineFx
		End Get
		Set( ByVal Value As Decimal )
			m_LineFx = Value
		End Set
	End Property

	Private m_LineCx As Decimal
	Public Property _LineCx() As Decimal
		Get
			Return m_LineCx
		End Get
		Set( ByVal Value As Decimal )
			m_LineCx = Value
		End Set
	End Property

	''' <summary>
	''' The two-letter prefix gives a separate field per province for the same line number. No total
	''' across prefixes is kept here, so any such sum must be built and stored by the caller.
	''' </summary>
	Private m_MBLine58 As Decimal
	''' <summary>
	''' Four prefixes, MB, NB, AB and SK, each have a Line58 and a Line57 field, eight in all, and
	''' InitFields resets each of the eight on its own line.
	''' </summary>
	Public Property _MBLine58() As Decimal
		Get
			Return m_MBLine58
		End Get
		Set( ByVal Value As Decimal )
			m_MBLine58 = Value
		End Set
	End Property

	Private m_MBLine57 As Decimal
	''' <summary>
	''' Setting _MBLine57 leaves _MBLine58 and the unprefixed _Line57 untouched. For example, MB at
	''' 300 and NB at 200 do not make _Line57 read 500.
	''' </summary>
	Public Property _MBLine57() As Decimal
		Get
			Return m_MBLine57
		End Get
		Set( ByVal Value As Decimal )
			m_MBLine57 = Value
		End Set
	End Property

	Private m_NBLine58 As Decimal
	Public Property _NBLine58() As Decimal
		Get
			Return m_NBLine58
		End Get
		Set( ByVal Value As Decimal )
			m_NBLine58 = Value
		End Set
	End Property

	Private m_NBLine57 As Decimal
	Public Property _NBLine57() As Decimal
		Get
			Return m_NBLine57
		End Get
		Set( ByVal Value As Decimal )
			m_NBLine57 = Value
		End Set
	End Property

	Private m_ABLine58 As Decimal
	Public Property _ABLine58() As Decimal
		Get
			Return m_ABLine58
		End Get
		Set( ByVal Value As Decimal )
			m_ABLine58 = Value
		End Set
	End Property

	Private m_ABLine57 As Decimal
	Public Property _ABLine57() As Decimal
		Get
			Return m_ABLine57
		End Get
		Set( ByVal Value As Decimal )
			m_ABLine57 = Value
		End Set
	End Property

	Private m_SKLine58 As Decimal
	Public Property _SKLine58() As Decimal
		Get
			Return m_SKLine58
		End Get
		Set( ByVal Value As Decimal )
			m_SKLine58 = Value
		End Set
	End Property

	Private m_SKLine57 As Decimal
	Public Property _SKLine57() As Decimal
		Get
			Return m_SKLine57
		End Get
		Set( ByVal Value As Decimal )
			m_SKLine57 = Value
		End Set
	End Property

	''' <summary>
	''' Each prefixed Line1 value is independent of _Line1. Changing one province's figure does not
	''' update _Line1 or any other field.
	''' </summary>
	Private m_NLLine1 As Decimal
	''' <summary>
	''' Twelve prefixed Line1 fields follow, NL through AB, in no alphabetical order. InitFields
	''' resets all twelve in the same sequence.
	''' </summary>
	Public Property _NLLine1() As Decimal
		Get
			Return m_NLLine1
		End Get
		Set( ByVal Value As Decimal )
			m_NLLine1 = Value
		End Set
	End Property

	Private m_SKLine1 As Decimal
	Public Property _SKLine1() As Decimal
		Get
			Return m_SKLine1
		End Get
		Set( ByVal Value As Decimal )
			m_SKLine1 = Value
		End Set
	End Property

	Private m_NBLine1 As Decimal
	Public Property _NBLine1() As Decimal
		Get
			Return m_NBLine1
		End Get
		Set( ByVal Value As Decimal )
			m_NBLine1 = Value
		End Set
	End Property

	Private m_MBLine1 As Decimal
	Public Property _MBLine1() As Decimal
		Get
			Return m_MBLine1
		End Get
		Set( ByVal Value As Decimal )
			m_MBLine1 = Value
		End Set
	End Property

	Private m_NSLine1 As Decimal
	Public Property _NSLine1() As Decimal
		Get
			Return m_NSLine1
		End Get
		Set( ByVal Value As Decimal )
			m_NSLine1 = Value
		End Set
	End Property

	Private m_PELine1 As Decimal
	Public Property _PELine1() As Decimal
		Get
			Return m_PELine1
		End Get
		Set( ByVal Value As Decimal )
			m_PELine1 = Value
		End Set
	End Property

	Private m_ONLine1 As Decimal
	Public Property _ONLine1() As Decimal
		Get
			Return m_ONLine1
		End Get
		Set( ByVal Value As Decimal )
			m_ONLine1 = Value
		End Set
	End Property

	Private m_BCLine1 As Decimal
	Public Property _BCLine1() As Decimal
		Get
			Return m_BCLine1
		End Get
		Set( ByVal Value As Decimal )
			m_BCLine1 = Value
		End Set
	End Property

	Private m_NULine1 As Decimal
	Public Property _NULine1() As Decimal
		Get
			Return m_NULine1
		End Get
		Set( ByVal Value As Decimal )
			m_NULine1 = Value
		End Set
	End Property

	Private m_NTLine1 As Decimal
	Public Property _NTLine1() As Decimal
		Get
			Return m_NTLine1
		End Get
		Set( ByVal Value As Decimal )
			m_NTLine1 = Value
		End Set
	End Property

	Private m_YTLine1 As Decimal
	Public Property _YTLine1() As Decimal
		Get
			Return m_YTLine1
		End Get
		Set( ByVal Value As Decimal )
			m_YTLine1 = Value
		End Set
	End Property

	Private m_ABLine1 As Decimal
	Public Property _ABLine1() As Decimal
		Get
			Return m_ABLine1
		End Get
		Set( ByVal Value As Decimal )
			m_ABLine1 = Value
		End Set
	End Property

	Private m_Line14 As Decimal
	Public Property _Line14() As Decimal
		Get
			Return m_Line14
		End Get
		Set( ByVal Value As Decimal )
			m_Line14 = Value
		End Set
	End Property

	Private m_Line3 As Decimal
	Public Property _Line3() As Decimal
		Get
			Return m_Line3
		End Get
		Set( ByVal Value As Decimal )
			m_Line3 = Value
		End Set
	End Property

	Private m_Line2A As Decimal
	Public Property _Line2A() As Decimal
		Get
			Return m_Line2A
		End Get
		Set( ByVal Value As Decimal )
			m_Line2A = Value
		End Set
	End Property

	Private m_Line15 As Decimal
	Public Property _Line15() As Decimal
		Get
			Return m_Line15
		End Get
		Set( ByVal Value As Decimal )
			m_Line15 = Value
		End Set
	End Property

	Private m_Line10 As Decimal
	Public Property _Line10() As Decimal
		Get
			Return m_Line10
		End Get
		Set( ByVal Value As Decimal )
			m_Line10 = Value
		End Set
	End Property

	Private m_Line7 As Decimal
	Public Property _Line7() As Decimal
		Get
			Return m_Line7
		End Get
		Set( ByVal Value As Decimal )
			m_Line7 = Value
		End Set
	End Property

	Private m_Line1 As Decimal
	''' <summary>
	''' This holds only what is assigned to it. After a reset, with _ONLine1 = 1000 and _BCLine1 =
	''' 500 set, it still reads 0 until a caller stores 1500 or any other figure.
	''' </summary>
	Public Property _Line1() As Decimal
		Get
			Return m_Line1
		End Get
		Set( ByVal Value As Decimal )
			m_Line1 = Value
		End Set
	End Property

	Private m_Line2 As Decimal
	Public Property _Line2() As Decimal
		Get
			Return m_Line2
		End Get
		Set( ByVal Value As Decimal )
			m_Line2 = Value
		End Set
	End Property

	Private m_Line5 As Decimal
	Public Property _Line5() As Decimal
		Get
			Return m_Line5
		End Get
		Set( ByVal Value As Decimal )
			m_Line5 = Value
		End Set
	End Property

	Private m_Line6 As Decimal
	Public Property _Line6() As Decimal
		Get
			Return m_Line6
		End Get
		Set( ByVal Value As Decimal )
			m_Line6 = Value
		End Set
	End Property

	Private m_Line8 As Decimal
	Public Property _Line8() As Decimal
		Get
			Return m_Line8
		End Get
		Set( ByVal Value As Decimal )
			m_Line8 = Value
		End Set
	End Property

	Private m_Line11 As Decimal
	Public Property _Line11() As Decimal
		Get
			Return m_Line11
		End Get
		Set( ByVal Value As Decimal )
			m_Line11 = Value
		End Set
	End Property

	Private m_Line12 As Decimal
	Public Property _Line12() As Decimal
		Get
			Return m_Line12
		End Get
		Set( ByVal Value As Decimal )
			m_Line12 = Value
		End Set
	End Property

	Private m_Line13 As Decimal
	Public Property _Line13() As Decimal
		Get
			Return m_Line13
		End Get
		Set( ByVal Value As Decimal )
			m_Line13 = Value
		End Set
	End Property

	Private m_Line4 As Decimal
	''' <summary>
	''' Decimal equality ignores scale, so a caller testing _Line4 = 0 gets True whether the field
	''' holds 0 from a reset or 0.00 from an assignment.
	''' </summary>
	Public Property _Line4() As Decimal
		Get
			Return m_Line4
		End Get
		Set( ByVal Value As Decimal )
			m_Line4 = Value
		End Set
	End Property

	Private m_Line16 As Decimal
	Public Property _Line16() As Decimal
		Get
			Return m_Line16
		End Get
		Set( ByVal Value As Decimal )
			m_Line16 = Value
		End Set
	End Property

	Private m_Line17 As Decimal
	Public Property _Line17() As Decimal
		Get
			Return m_Line17
		End Get
		Set( ByVal Value As Decimal )
			m_Line17 = Value
		End Set
	End Property

	''' <summary>
	''' The part subtotals are stored values, not formulas. If an input line changes, these keep
	''' their old figures until a caller assigns new ones.
	''' </summary>
	Private m_P4LineA As Decimal
	''' <summary>
	''' Part 4 has seven lettered fields, A through G, declared as A, D, B, C, F, E, G. For example,
	''' if a caller stores 150 here from inputs of 100 and 50 and then changes the 50 to 70, this
	''' still reads 150 until 170 is assigned.
	''' </summary>
	Public Property _P4LineA() As Decimal
		Get
			Return m_P4LineA
		End Get
		Set( ByVal Value As Decimal )
			m_P4LineA = Value
		End Set
	End Property

	Private m_P4LineD As Decimal
	Public Property _P4LineD() As Decimal
		Get
			Return m_P4LineD
		End Get
		Set( ByVal Value As Decimal )
			m_P4LineD = Value
		End Set
	End Property

	Private m_P4LineB As Decimal
	Public Property _P4LineB() As Decimal
		Get
			Return m_P4LineB
		End Get
		Set( ByVal Value As Decimal )
			m_P4LineB = Value
		End Set
	End Property

	Private m_P4LineC As Decimal
	Public Property _P4LineC() As Decimal
		Get
			Return m_P4LineC
		End Get
		Set( ByVal Value As Decimal )
			m_P4LineC = Value
		End Set
	End Property

	Private m_P4LineF As Decimal
	Public Property _P4LineF() As Decimal
		Get
			Return m_P4LineF
		End Get
		Set( ByVal Value As Decimal )
			m_P4LineF = Value
		End Set
	End Property

	Private m_P4LineE As Decimal
	Public Property _P4LineE() As Decimal
		Get
			Return m_P4LineE
		End Get
		Set( ByVal Value As Decimal )
			m_P4LineE = Value
		End Set
	End Property

	Private m_P4LineG As Decimal
	Public Property _P4LineG() As Decimal
		Get
			Return m_P4LineG
		End Get
		Set( ByVal Value As Decimal )
			m_P4LineG = Value
		End Set
	End Property

	''' <summary>
	''' The letters are declared out of alphabetical order. InitFields lists them in the same order
	''' as here, which makes a missing reset easier to spot when the two lists are compared.
	''' </summary>
	Private m_P6LineM As Decimal
	''' <summary>
	''' Twelve P6 fields are declared here, in the order M, G, L, E, J, C, I, B, A, H, K, D.
	''' </summary>
	Public Property _P6LineM() As Decimal
		Get
			Return m_P6LineM
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineM = Value
		End Set
	End Property

	Private m_P6LineG As Decimal
	Public Property _P6LineG() As Decimal
		Get
			Return m_P6LineG
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineG = Value
		End Set
	End Property

	Private m_P6LineL As Decimal
	Public Property _P6LineL() As Decimal
		Get
			Return m_P6LineL
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineL = Value
		End Set
	End Property

	Private m_P6LineE As Decimal
	Public Property _P6LineE() As Decimal
		Get
			Return m_P6LineE
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineE = Value
		End Set
	End Property

	Private m_P6LineJ As Decimal
	Public Property _P6LineJ() As Decimal
		Get
			Return m_P6LineJ
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineJ = Value
		End Set
	End Property

	Private m_P6LineC As Decimal
	Public Property _P6LineC() As Decimal
		Get
			Return m_P6LineC
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineC = Value
		End Set
	End Property

	Private m_P6LineI As Decimal
	Public Property _P6LineI() As Decimal
		Get
			Return m_P6LineI
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineI = Value
		End Set
	End Property

	Private m_P6LineB As Decimal
	Public Property _P6LineB() As Decimal
		Get
			Return m_P6LineB
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineB = Value
		End Set
	End Property

	Private m_P6LineA As Decimal
	Public Property _P6LineA() As Decimal
		Get
			Return m_P6LineA
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineA = Value
		End Set
	End Property

	Private m_P6LineH As Decimal
	Public Property _P6LineH() As Decimal
		Get
			Return m_P6LineH
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineH = Value
		End Set
	End Property

	Private m_P6LineK As Decimal
	Public Property _P6LineK() As Decimal
		Get
			Return m_P6LineK
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineK = Value
		End Set
	End Property

	Private m_P6LineD As Decimal
	Public Property _P6LineD() As Decimal
		Get
			Return m_P6LineD
		End Get
		Set( ByVal Value As Decimal )
			m_P6LineD = Value
		End Set
	End Property

	''' <summary>
	''' False in a new instance and after InitFields. A reset record is therefore never marked for
	''' printing until a caller sets this again.
	''' </summary>
	Private m_ToBePrinted As Boolean
	''' <summary>
	''' The setter stores the flag and nothing more. Nothing in this class reads it, so marking a
	''' record for printing has an effect only through code that reads this property.
	''' </summary>
	Public Property _ToBePrinted() As Boolean
		Get
			Return m_ToBePrinted
		End Get
		Set( ByVal Value As Boolean )
			m_ToBePrinted = Value
		End Set
	End Property

#End Region

#Region " Private Methods "

	''' <summary>
	''' Friend, so only code in the same assembly can call this. Every field except m_T3S12_ID is
	''' set back to blank, zero or False. A field added to the class without a matching line here
	''' keeps its value from the previous record when the instance is refilled. Each assignment
	''' stands alone, so the order of the lines has no effect on the result.
	''' </summary>
	Friend Sub InitFields()
		' Strings are set to "" rather than left as Nothing. Code that calls String members such
		' as Length on these values then works after a reset, though it would fail on a new
		' instance that was never reset.
		m_CompanyNumber = ""
		' After this line a test of _Overrides against Nothing gives False, while a test for an
		' empty string gives True.
		m_Overrides = ""
		' The two Booleans are cleared here and as the last step.
		m_NeedTotals = False
		' This is the third and last String field, so after this line all three String fields read
		' "".
		m_InitRecordMethod = ""
		' Decimal fields are already 0 in a new instance. These lines matter only when an instance
		' that held a record is reused.
		m_Payments = 0
		' The Integer literal 0 converts to a Decimal 0 with no decimal places, so a field that
		' held 12.50 reads back as "0" through ToString, not "0.00".
		m_Line9 = 0
		m_Line39 = 0
		m_Line38 = 0
		m_Line33 = 0
		m_Line35 = 0
		m_Line49 = 0
		m_Line48 = 0
		m_Line45 = 0
		m_Line43 = 0
		m_Line41 = 0
		m_Line37 = 0
		m_Line32 = 0
		m_Line29 = 0
		m_Line27 = 0
		m_Line26 = 0
		m_Line25 = 0
		m_Line22 = 0
		m_Line21 = 0
		m_Line20 = 0
		m_Line47 = 0
		m_Line46 = 0
		m_Line44 = 0
		m_Line42 = 0
		' m_Line41x is cleared here, right after m_Line42. That matches its declaration order
		' rather than placing it beside m_Line41.
		m_Line41x = 0
		m_Line40 = 0
		m_Line36 = 0
		m_Line35x = 0
		m_Line33x = 0
		m_Line31 = 0
		m_Line30 = 0
		m_Line28 = 0
		m_Line26A = 0
		m_Line24 = 0
		m_Line23 = 0
		m_Line20A = 0
		m_Line19 = 0
		m_Line18 = 0
		' The resets continue in declaration order from 77 downward. Comparing this block line by
		' line with the declarations is the quickest check that none is missing.
		m_Line77 = 0
		m_Line75 = 0
		m_Line73 = 0
		m_Line71 = 0
		m_Line67 = 0
		m_Line66 = 0
		m_Line65 = 0
		m_Line64 = 0
		m_Line61 = 0
		m_Line55 = 0
		m_Line76 = 0
		m_Line74 = 0
		m_Line72 = 0
		m_Line70 = 0
		m_Line69 = 0
		m_Line68 = 0
		m_Line63 = 0
		m_Line62 = 0
		m_Line60 = 0
		m_Line59 = 0
		m_Line58 = 0
		m_Line57 = 0
		m_Line56 = 0
		m_Line56x = 0
		m_Line54x = 0
		m_Line53 = 0
		m_Line52 = 0
		m_Line51 = 0
		m_Line50 = 0
		m_Line54 = 0
		' The two lettered fields are cleared together, just as they are declared together.
		m_LineFx = 0
		m_LineCx = 0
		' The eight prefixed Line58 and Line57 fields are reset in pairs by prefix, MB, NB, AB,
		' SK, as declared.
		m_MBLine58 = 0
		m_MBLine57 = 0
		m_NBLine58 = 0
		m_NBLine57 = 0
		m_ABLine58 = 0
		m_ABLine57 = 0
		m_SKLine58 = 0
		m_SKLine57 = 0
		' All twelve prefixed Line1 fields are reset here, before m_Line1, which is cleared later
		' with the other plain numbered fields. The order has no effect because no assignment
		' reads another field.
		m_NLLine1 = 0
		m_SKLine1 = 0
		m_NBLine1 = 0
		m_MBLine1 = 0
		m_NSLine1 = 0
		m_PELine1 = 0
		m_ONLine1 = 0
		m_BCLine1 = 0
		m_NULine1 = 0
		m_NTLine1 = 0
		m_YTLine1 = 0
		m_ABLine1 = 0
		m_Line14 = 0
		m_Line3 = 0
		m_Line2A = 0
		m_Line15 = 0
		m_Line10 = 0
		m_Line7 = 0
		m_Line1 = 0
		m_Line2 = 0
		m_Line5 = 0
		m_Line6 = 0
		m_Line8 = 0
		m_Line11 = 0
		m_Line12 = 0
		m_Line13 = 0
		m_Line4 = 0
		m_Line16 = 0
		m_Line17 = 0
		' The seven Part 4 fields, A through G, are cleared in declaration order.
		m_P4LineA = 0
		m_P4LineD = 0
		m_P4LineB = 0
		m_P4LineC = 0
		m_P4LineF = 0
		m_P4LineE = 0
		m_P4LineG = 0
		' The twelve P6 fields are cleared in the same order as declared, starting with M.
		m_P6LineM = 0
		m_P6LineG = 0
		m_P6LineL = 0
		m_P6LineE = 0
		m_P6LineJ = 0
		m_P6LineC = 0
		m_P6LineI = 0
		m_P6LineB = 0
		m_P6LineA = 0
		m_P6LineH = 0
		m_P6LineK = 0
		m_P6LineD = 0
		' This and m_NeedTotals are the only Boolean fields, and both end as False. Nothing runs
		' after this line, so the instance is fully reset when InitFields returns.
		m_ToBePrinted = False
	End Sub

#End Region

End Class
