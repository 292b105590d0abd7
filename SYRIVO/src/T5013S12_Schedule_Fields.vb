' Holds one schedule record as private fields, each exposed through a public property, plus a
' routine that resets them to blank values. Every property is a plain get/set on its own backing
' field, with no validation, rounding, conversion or change notification, so whatever a caller
' assigns is stored as given. The fields fall into an identity and header part, three lettered
' Decimal groups (A, B, C), four repeated D1–D4 blocks of one country string and seven amounts,
' and three standalone Decimals. InitFields is the only logic: it assigns constants to every field
' except the identity integer, so it can be called any number of times with the same result.
Option Strict Off
Option Explicit On

''' <summary>
''' The class has no constructor of its own, so before InitFields runs the fields hold .NET
''' defaults: Nothing for strings, 0 for Integer and Decimal, False for Boolean. A new instance's
''' string properties therefore return Nothing rather than an empty string until InitFields is
''' called.
''' </summary>
Public Class T5013S12_Schedule_Fields
    Inherits Crud


#Region " "


    '************************************************************
    '***** F I E L D S   D E F I N I T I O N S   M O U L E ******
    '************************************************************

    Private m_CompanyNumber As String

    ''' <summary>
    ''' String field that InitFields resets to an empty string.
    ''' </summary>
    Private m_Overrides As String '80
    ''' <summary>
    ''' Integer identity value; InitFields never assigns it, so a reset record keeps whatever ID was
    ''' last set, and a fresh instance starts at 0.
    ''' </summary>
    Private m_T5013S12_ID As Integer '81
    ''' <summary>
    ''' Boolean flag that InitFields resets to False.
    ''' </summary>
    Private m_Amended As Boolean '82 110
    ''' <summary>
    ''' A group of ten Decimal amounts, A1 to A10. Decimal uses base-10 arithmetic, so adding values
    ''' such as 0.10 and 0.20 gives exactly 0.30 with no binary rounding drift.
    ''' </summary>
    Private m_A1 As Decimal  '06
    Private m_A2 As Decimal '15
    Private m_A3 As Decimal '16
    Private m_A4 As Decimal ' 17
    Private m_A5 As Decimal ' 18
    Private m_A6 As Decimal ' 19
    Private m_A7 As Decimal ' 22
    Private m_A8 As Decimal ' 20
    Private m_A9 As Decimal ' 21
    Private m_A10 As Decimal ' 23
    ''' <summary>
    ''' B group of nine Decimal amounts, B1 to B9; like the A group, each is reset to 0 by
    ''' InitFields.
    ''' </summary>
    Private m_B1 As Decimal  ' 24
    Private m_B2 As Decimal ' 33
    Private m_B3 As Decimal '25
    Private m_B4 As Decimal ' 26
    Private m_B5 As Decimal ' 28
    Private m_B6 As Decimal ' 29
    Private m_B7 As Decimal '32 
    Private m_B8 As Decimal ' 30
    Private m_B9 As Decimal ' 31
    ''' <summary>
    ''' C group of ten Decimal amounts, C1 to C10, reset to 0 by InitFields.
    ''' </summary>
    Private m_C1 As Decimal  ' 34
    Private m_C2 As Decimal  ' 35
    Private m_C3 As Decimal  ' 36
    Private m_C4 As Decimal  ' 37
    Private m_C5 As Decimal  ' 38
    Private m_C6 As Decimal  ' 39
    Private m_C7 As Decimal  ' 40
    Private m_C8 As Decimal  ' 41
    Private m_C9 As Decimal  ' 42
    Private m_C10 As Decimal  ' 43
    ''' <summary>
    ''' Start of four blocks, D1 to D4, with the same eight-field layout: one Country string
    ''' followed by seven Decimal amounts. No code here derives the Total field from the other
    ''' amounts; it holds only what a caller stores in it.
    ''' </summary>
    Private m_D1Country As String  '83
    Private m_D1CurrentYear As Decimal '84
    Private m_D1Transferred As Decimal  '85
    Private m_D1OtherAdditions As Decimal  '86
    Private m_D1Transfers As Decimal '87
    Private m_D1OtherDeductions As Decimal  '88
    Private m_D1Total As Decimal '89
    Private m_D1ForeignResource As Decimal  '90
    ''' <summary>
    ''' D2 block, with the same layout and reset rules as the D1 block above.
    ''' </summary>
    Private m_D2Country As String
    Private m_D2CurrentYear As Decimal
    Private m_D2Transferred As Decimal
    Private m_D2OtherAdditions As Decimal
    Private m_D2Transfers As Decimal
    Private m_D2OtherDeductions As Decimal
    Private m_D2Total As Decimal
    Private m_D2ForeignResource As Decimal
    ''' <summary>
    ''' D3 block, with the same layout as D1 and D2.
    ''' </summary>
    Private m_D3Country As String  '92
    Private m_D3CurrentYear As Decimal '93
    Private m_D3Transferred As Decimal  '94
    Private m_D3OtherAdditions As Decimal  '95
    Private m_D3Transfers As Decimal '96
    Private m_D3OtherDeductions As Decimal  '97
    Private m_D3Total As Decimal '98
    Private m_D3ForeignResource As Decimal  '99
    ''' <summary>
    ''' D4 block, the last of the four repeated blocks.
    ''' </summary>
    Private m_D4Country As String  '100
    Private m_D4CurrentYear As Decimal '101
    Private m_D4Transferred As Decimal  '102
    Private m_D4OtherAdditions As Decimal  '103
    Private m_D4Transfers As Decimal '104
    Private m_D4OtherDeductions As Decimal  '105
    Private m_D4Total As Decimal '106
    Private m_D4ForeignResource As Decimal  '107
    ''' <summary>
    ''' m_D1 is a standalone Decimal, separate from the m_D1Country to m_D1ForeignResource block
    ''' despite the shared prefix; writing _D1 does not change any of the _D1... properties, and the
    ''' reverse holds too.
    ''' </summary>
    Private m_D1 As Decimal
    Private m_E1 As Decimal
    Private m_F1 As Decimal

#Region " "

    ''' <summary>
    ''' Unlike most properties here, this name has no leading underscore. InitFields sets the value
    ''' to an empty string, so a caller that needs a company has to assign it again after a reset.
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
    ''' Returns the stored string unchanged; after InitFields it is an empty string, on a new
    ''' instance it is Nothing.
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
    ''' No leading underscore, matching the field name; this is the one value that survives
    ''' InitFields.
    ''' </summary>
    Public Property T5013S12_ID() As Integer
        Get
            Return m_T5013S12_ID
        End Get
        Set(ByVal value As Integer)
            m_T5013S12_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False both on a new instance and after InitFields, so the two states cannot be
    ''' told apart from this property.
    ''' </summary>
    Public Property _Amended() As Boolean
        Get
            Return m_Amended
        End Get
        Set(ByVal value As Boolean)
            m_Amended = value
        End Set
    End Property

    ''' <summary>
    ''' The A, B and C amount properties all follow this pattern: the getter returns the field and
    ''' the setter stores the value with no range check, so negative amounts and amounts with many
    ''' decimal places are kept exactly as given.
    ''' </summary>
    Public Property _A1() As Decimal
        Get
            Return m_A1
        End Get
        Set(ByVal value As Decimal)
            m_A1 = value
        End Set
    End Property

    Public Property _A2() As Decimal
        Get
            Return m_A2
        End Get
        Set(ByVal value As Decimal)
            m_A2 = value
        End Set
    End Property

    Public Property _A3() As Decimal
        Get
            Return m_A3
        End Get
        Set(ByVal value As Decimal)
            m_A3 = value
        End Set
    End Property

    Public Property _A4() As Decimal
        Get
            Return m_A4
        End Get
        Set(ByVal value As Decimal)
            m_A4 = value
        End Set
    End Property

    Public Property _A5() As Decimal
        Get
            Return m_A5
        End Get
        Set(ByVal value As Decimal)
            m_A5 = value
        End Set
    End Property

    Public Property _A6() As Decimal
        Get
            Return m_A6
        End Get
        Set(ByVal value As Decimal)
            m_A6 = value
        End Set
    End Property

    Public Property _A7() As Decimal
        Get
            Return m_A7
        End Get
        Set(ByVal value As Decimal)
            m_A7 = value
        End Set
    End Property

    Public Property _A8() As Decimal
        Get
            Return m_A8
        End Get
        Set(ByVal value As Decimal)
            m_A8 = value
        End Set
    End Property

    Public Property _A9() As Decimal
        Get
            Return m_A9
        End Get
        Set(ByVal value As Decimal)
            m_A9 = value
        End Set
    End Property

    Public Property _A10() As Decimal
        Get
            Return m_A10
        End Get
        Set(ByVal value As Decimal)
            m_A10 = value
        End Set
    End Property

    ''' <summary>
    ''' B-group properties mirror the A group; _B1 reads and writes only m_B1.
    ''' </summary>
    Public Property _B1() As Decimal
        Get
            Return m_B1
        End Get
        Set(ByVal value As Decimal)
            m_B1 = value
        End Set
    End Property

    Public Property _B2() As Decimal
        Get
            Return m_B2
        End Get
        Set(ByVal value As Decimal)
            m_B2 = value
        End Set
    End Property

    Public Property _B3() As Decimal
        Get
            Return m_B3
        End Get
        Set(ByVal value As Decimal)
            m_B3 = value
        End Set
    End Property

    Public Property _B4() As Decimal
        Get
            Return m_B4
        End Get
        Set(ByVal value As Decimal)
            m_B4 = value
        End Set
    End Property

    Public Property _B5() As Decimal
        Get
            Return m_B5
        End Get
        Set(ByVal value As Decimal)
            m_B5 = value
        End Set
    End Property

    Public Property _B6() As Decimal
        Get
            Return m_B6
        End Get
        Set(ByVal value As Decimal)
            m_B6 = value
        End Set
    End Property

    Public Property _B7() As Decimal
        Get
            Return m_B7
        End Get
        Set(ByVal value As Decimal)
            m_B7 = value
        End Set
    End Property

    Public Property _B8() As Decimal
        Get
            Return m_B8
        End Get
        Set(ByVal value As Decimal)
            m_B8 = value
        End Set
    End Property

    Public Property _B9() As Decimal
        Get
            Return m_B9
        End Get
        Set(ByVal value As Decimal)
            m_B9 = value
        End Set
    End Property

    ''' <summary>
    ''' C-group properties mirror the A and B groups.
    ''' </summary>
    Public Property _C1() As Decimal
        Get
            Return m_C1
        End Get
        Set(ByVal value As Decimal)
            m_C1 = value
        End Set
    End Property

    Public Property _C2() As Decimal
        Get
            Return m_C2
        End Get
        Set(ByVal value As Decimal)
            m_C2 = value
        End Set
    End Property

    Public Property _C3() As Decimal
        Get
            Return m_C3
        End Get
        Set(ByVal value As Decimal)
            m_C3 = value
        End Set
    End Property

    Public Property _C4() As Decimal
        Get
            Return m_C4
        End Get
        Set(ByVal value As Decimal)
            m_C4 = value
        End Set
    End Property

    Public Property _C5() As Decimal
        Get
            Return m_C5
        End Get
        Set(ByVal value As Decimal)
            m_C5 = value
        End Set
    End Property

    Public Property _C6() As Decimal
        Get
            Return m_C6
        End Get
        Set(ByVal value As Decimal)
            m_C6 = value
        End Set
    End Property

    Public Property _C7() As Decimal
        Get
            Return m_C7
        End Get
        Set(ByVal value As Decimal)
            m_C7 = value
        End Set
    End Property

    Public Property _C8() As Decimal
        Get
            Return m_C8
        End Get
        Set(ByVal value As Decimal)
            m_C8 = value
        End Set
    End Property

    Public Property _C9() As Decimal
        Get
            Return m_C9
        End Get
        Set(ByVal value As Decimal)
            m_C9 = value
        End Set
    End Property

    Public Property _C10() As Decimal
        Get
            Return m_C10
        End Get
        Set(ByVal value As Decimal)
            m_C10 = value
        End Set
    End Property

    ''' <summary>
    ''' Country string for the D1 block; it accepts Nothing, which stays Nothing until InitFields
    ''' replaces it with an empty string.
    ''' </summary>
    Public Property _D1Country() As String
        Get
            Return m_D1Country
        End Get
        Set(ByVal value As String)
            m_D1Country = value
        End Set
    End Property

    ''' <summary>
    ''' The seven amount properties of each D block store values independently. Setting
    ''' _D1CurrentYear to 100 and _D1Transferred to 50 leaves _D1Total at whatever it held before, 0
    ''' after a reset.
    ''' </summary>
    Public Property _D1CurrentYear() As Decimal
        Get
            Return m_D1CurrentYear
        End Get
        Set(ByVal value As Decimal)
            m_D1CurrentYear = value
        End Set
    End Property

    Public Property _D1Transferred() As Decimal
        Get
            Return m_D1Transferred
        End Get
        Set(ByVal value As Decimal)
            m_D1Transferred = value
        End Set
    End Property

    Public Property _D1OtherAdditions() As Decimal
        Get
            Return m_D1OtherAdditions
        End Get
        Set(ByVal value As Decimal)
            m_D1OtherAdditions = value
        End Set
    End Property

    Public Property _D1Transfers() As Decimal
        Get
            Return m_D1Transfers
        End Get
        Set(ByVal value As Decimal)
            m_D1Transfers = value
        End Set
    End Property

    Public Property _D1OtherDeductions() As Decimal
        Get
            Return m_D1OtherDeductions
        End Get
        Set(ByVal value As Decimal)
            m_D1OtherDeductions = value
        End Set
    End Property

    ''' <summary>
    ''' Plain stored value, not a computed sum of the block's other amounts.
    ''' </summary>
    Public Property _D1Total() As Decimal
        Get
            Return m_D1Total
        End Get
        Set(ByVal value As Decimal)
            m_D1Total = value
        End Set
    End Property

    Public Property _D1ForeignResource() As Decimal
        Get
            Return m_D1ForeignResource
        End Get
        Set(ByVal value As Decimal)
            m_D1ForeignResource = value
        End Set
    End Property

    ''' <summary>
    ''' D2 block properties repeat the D1 pattern on their own fields.
    ''' </summary>
    Public Property _D2Country() As String
        Get
            Return m_D2Country
        End Get
        Set(ByVal value As String)
            m_D2Country = value
        End Set
    End Property

    Public Property _D2CurrentYear() As Decimal
        Get
            Return m_D2CurrentYear
        End Get
        Set(ByVal value As Decimal)
            m_D2CurrentYear = value
        End Set
    End Property

    Public Property _D2Transferred() As Decimal
        Get
            Return m_D2Transferred
        End Get
        Set(ByVal value As Decimal)
            m_D2Transferred = value
        End Set
    End Property

    Public Property _D2OtherAdditions() As Decimal
        Get
            Return m_D2OtherAdditions
        End Get
        Set(ByVal value As Decimal)
            m_D2OtherAdditions = value
        End Set
    End Property

    Public Property _D2Transfers() As Decimal
        Get
            Return m_D2Transfers
        End Get
        Set(ByVal value As Decimal)
            m_D2Transfers = value
        End Set
    End Property

    Public Property _D2OtherDeductions() As Decimal
        Get
            Return m_D2OtherDeductions
        End Get
        Set(ByVal value As Decimal)
            m_D2OtherDeductions = value
        End Set
    End Property

    Public Property _D2Total() As Decimal
        Get
            Return m_D2Total
        End Get
        Set(ByVal value As Decimal)
            m_D2Total = value
        End Set
    End Property

    Public Property _D2ForeignResource() As Decimal
        Get
            Return m_D2ForeignResource
        End Get
        Set(ByVal value As Decimal)
            m_D2ForeignResource = value
        End Set
    End Property

    ''' <summary>
    ''' D3 block properties repeat the D1 pattern.
    ''' </summary>
    Public Property _D3Country() As String
        Get
            Return m_D3Country
        End Get
        Set(ByVal value As String)
            m_D3Country = value
        End Set
    End Property

    Public Property _D3CurrentYear() As Decimal
        Get
            Return m_D3CurrentYear
        End Get
        Set(ByVal value As Decimal)
            m_D3CurrentYear = value
        End Set
    End Property

    Public Property _D3Transferred() As Decimal
        Get
            Return m_D3Transferred
        End Get
        Set(ByVal value As Decimal)
            m_D3Transferred = value
        End Set
    End Property

    Public Property _D3OtherAdditions() As Decimal
        Get
            Return m_D3OtherAdditions
        End Get
        Set(ByVal value As Decimal)
            m_D3OtherAdditions = value
        End Set
    End Property

    Public Property _D3Transfers() As Decimal
        Get
            Return m_D3Transfers
        End Get
        Set(ByVal value As Decimal)
            m_D3Transfers = value
        End Set
    End Property

    Public Property _D3OtherDeductions() As Decimal
        Get
            Return m_D3OtherDeductions
        End Get
        Set(ByVal value As Decimal)
            m_D3OtherDeductions = value
        End Set
    End Property

    Public Property _D3Total() As Decimal
        Get
            Return m_D3Total
        End Get
        Set(ByVal value As Decimal)
            m_D3Total = value
        End Set
    End Property

    Public Property _D3ForeignResource() As Decimal
        Get
            Return m_D3ForeignResource
        End Get
        Set(ByVal value As Decimal)
            m_D3ForeignResource = value
        End Set
    End Property

    ''' <summary>
    ''' D4 block properties repeat the D1 pattern.
    ''' </summary>
    Public Property _D4Country() As String
        Get
            Return m_D4Country
        End Get
        Set(ByVal value As String)
            m_D4Country = value
        End Set
    End Property

    Public Property _D4CurrentYear() As Decimal
        Get
            Return m_D4CurrentYear
        End Get
        Set(ByVal value As Decimal)
            m_D4CurrentYear = value
        End Set
    End Property

    Public Property _D4Transferred() As Decimal
        Get
            Return m_D4Transferred
        End Get
        Set(ByVal value As Decimal)
            m_D4Transferred = value
        End Set
    End Property

    Public Property _D4OtherAdditions() As Decimal
        Get
            Return m_D4OtherAdditions
        End Get
        Set(ByVal value As Decimal)
            m_D4OtherAdditions = value
        End Set
    End Property

    Public Property _D4Transfers() As Decimal
        Get
            Return m_D4Transfers
        End Get
        Set(ByVal value As Decimal)
            m_D4Transfers = value
        End Set
    End Property

    Public Property _D4OtherDeductions() As Decimal
        Get
            Return m_D4OtherDeductions
        End Get
        Set(ByVal value As Decimal)
            m_D4OtherDeductions = value
        End Set
    End Property

    Public Property _D4Total() As Decimal
        Get
            Return m_D4Total
        End Get
        Set(ByVal value As Decimal)
            m_D4Total = value
        End Set
    End Property

    Public Property _D4ForeignResource() As Decimal
        Get
            Return m_D4ForeignResource
        End Get
        Set(ByVal value As Decimal)
            m_D4ForeignResource = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the standalone m_D1, not any field of the D1 country block.
    ''' </summary>
    Public Property _D1() As Decimal
        Get
            Return m_D1
        End Get
        Set(ByVal value As Decimal)
            m_D1 = value
        End Set
    End Property

    ''' <summary>
    ''' Standalone Decimal that InitFields resets to 0.
    ''' </summary>
    Public Property _E1() As Decimal
        Get
            Return m_E1
        End Get
        Set(ByVal value As Decimal)
            m_E1 = value
        End Set
    End Property

    ''' <summary>
    ''' Last standalone Decimal, also reset to 0 by InitFields.
    ''' </summary>
    Public Property _F1() As Decimal
        Get
            Return m_F1
        End Get
        Set(ByVal value As Decimal)
            m_F1 = value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so only code in the same assembly can call it. It puts every field except
    ''' m_T5013S12_ID back to a blank state: strings to an empty string, Decimals to 0 and the
    ''' Boolean to False. Because it assigns only constants, calling it again gives the same state,
    ''' and no existing value affects the outcome.
    ''' </summary>
    Friend Sub InitFields()
        ' The company number is blanked along with everything else, so it must be set again after
        ' this call.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False
        ' The Integer literal 0 widens implicitly to Decimal, so each amount becomes Decimal zero.
        m_A1 = 0
        m_A2 = 0
        m_A3 = 0
        m_A4 = 0
        m_A5 = 0
        m_A6 = 0
        m_A7 = 0
        m_A8 = 0
        m_A9 = 0
        m_A10 = 0
        m_B1 = 0
        m_B2 = 0
        m_B3 = 0
        m_B4 = 0
        m_B5 = 0
        m_B6 = 0
        m_B7 = 0
        m_B8 = 0
        m_B9 = 0
        m_C1 = 0
        m_C2 = 0
        m_C3 = 0
        m_C4 = 0
        m_C5 = 0
        m_C6 = 0
        m_C7 = 0
        m_C8 = 0
        m_C9 = 0
        m_C10 = 0
        ' Country strings become an empty string rather than Nothing, so after a reset they have
        ' Length 0 and compare equal to an empty string.
        m_D1Country = ""
        m_D1CurrentYear = 0
        m_D1Transferred = 0
        m_D1OtherAdditions = 0
        m_D1Transfers = 0
        m_D1OtherDeductions = 0
        m_D1Total = 0
        m_D1ForeignResource = 0
        m_D2Country = ""
        m_D2CurrentYear = 0
        m_D2Transferred = 0
        m_D2OtherAdditions = 0
        m_D2Transfers = 0
        m_D2OtherDeductions = 0
        m_D2Total = 0
        m_D2ForeignResource = 0
        m_D3Country = ""
        m_D3CurrentYear = 0
        m_D3Transferred = 0
        m_D3OtherAdditions = 0
        m_D3Transfers = 0
        m_D3OtherDeductions = 0
        m_D3Total = 0
        m_D3ForeignResource = 0
        m_D4Country = ""
        m_D4CurrentYear = 0
        m_D4Transferred = 0
        m_D4OtherAdditions = 0
        m_D4Transfers = 0
        m_D4OtherDeductions = 0
        m_D4Total = 0
        m_D4ForeignResource = 0
        ' Resets the standalone m_D1, which is separate from the D1 block cleared above.
        m_D1 = 0
        m_E1 = 0
        m_F1 = 0
    End Sub

#End Region

#End Region

End Class
