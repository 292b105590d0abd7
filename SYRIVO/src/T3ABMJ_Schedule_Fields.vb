' Holds one row of a schedule record as private fields behind public properties, inheriting from
' Crud. InitFields resets the fields to defaults without touching the database.
' LoadFromDataReader2 copies a data reader's current row into the fields and fills the caller's
' origValues list with a snapshot of each loaded value, labelled with the matching property name.
' The nullable text and ID columns are skipped when they hold DBNull, so those fields keep
' whatever value they already had. To give them known defaults, call InitFields before
' LoadFromDataReader2 on a fresh or reused instance.
#Region "IMports"
Imports Common
#End Region

''' <summary>
''' T3ABMJ Schedule_ with Crud functionality
''' </summary>
''' <remarks>
''' </remarks>
Public Class T3ABMJ_Schedule_Fields
    Inherits Crud


#Region " Class Data "

    ''' <summary>
    ''' The fields hold two identifying values (company number and integer ID), two strings, one
    ''' Boolean flag and 56 Decimal line amounts. They are only reached through the pass-through
    ''' properties below, through InitFields and through LoadFromDataReader2. Each Decimal field is
    ''' loaded from the column that has the same name without the m_ prefix. For example, m_Line30c3
    ''' is read from column "Line30c3".
    ''' </summary>
    Private m_CompanyNumber As String
    ' Holds the CompanyNumber 
    Private m_Overrides As String
    ' Holds the Overrides 
    Private m_T3ABMJ_ID As Integer
    ' Holds the T3ABMJ_ID 
    Private m_NeedTotals As Boolean
    ' Holds the NeedTotals 
    Private m_InitRecordMethod As String
    ' Holds the InitRecordMethod 
    Private m_Line18 As Decimal
    ' Holds the Line18 
    Private m_Line5A As Decimal
    ' Holds the Line5A 
    Private m_Line19 As Decimal
    ' Holds the Line19 
    Private m_Line17 As Decimal
    ' Holds the Line17 
    Private m_Line16 As Decimal
    ' Holds the Line16 
    Private m_Line30S11 As Decimal
    ' Holds the Line30S11 
    Private m_Line31S8 As Decimal
    ' Holds the Line31S8 
    Private m_Line24S8 As Decimal
    ' Holds the Line24S8 
    Private m_LineI As Decimal
    ' Holds the LineI 
    Private m_LineH As Decimal
    ' Holds the LineH 
    Private m_LineG As Decimal
    ' Holds the LineG 
    Private m_LineF As Decimal
    ' Holds the LineF 
    Private m_LineE As Decimal
    ' Holds the LineE 
    Private m_LineD As Decimal
    ' Holds the LineD 
    Private m_LineC As Decimal
    ' Holds the LineC 
    Private m_LineB As Decimal
    ' Holds the LineB 
    Private m_Line17S11 As Decimal
    ' Holds the Line17S11 
    Private m_Line8 As Decimal
    ' Holds the Line8 
    Private m_Line9 As Decimal
    ' Holds the Line9 
    Private m_Line10 As Decimal
    ' Holds the Line10 
    Private m_Line14 As Decimal
    ' Holds the Line14 
    Private m_Line13 As Decimal
    ' Holds the Line13 
    Private m_Line12 As Decimal
    ' Holds the Line12 
    Private m_Line11 As Decimal
    ' Holds the Line11 
    Private m_Line7 As Decimal
    ' Holds the Line7 
    Private m_Line6 As Decimal
    ' Holds the Line6 
    Private m_Line5 As Decimal
    ' Holds the Line5 
    Private m_Line4 As Decimal
    ' Holds the Line4 
    Private m_Line3 As Decimal
    ' Holds the Line3 
    Private m_Line2 As Decimal
    ' Holds the Line2 
    Private m_Line1 As Decimal
    ' Holds the Line1 
    Private m_Line15 As Decimal
    ' Holds the Line15 
    Private m_Line37 As Decimal
    ' Holds the Line37 
    Private m_Line37x As Decimal
    ' Holds the Line37x 
    Private m_Line36c3 As Decimal
    ' Holds the Line36c3 
    Private m_Line36c2 As Decimal
    ' Holds the Line36c2 
    Private m_Line36c1 As Decimal
    ' Holds the Line36c1 
    Private m_Line34c3 As Decimal
    ' Holds the Line34c3 
    Private m_Line34c2 As Decimal
    ' Holds the Line34c2 
    Private m_Line34c1 As Decimal
    ' Holds the Line34c1 
    Private m_Line32c3 As Decimal
    ' Holds the Line32c3 
    Private m_Line32c2 As Decimal
    ' Holds the Line32c2 
    Private m_Line32c1 As Decimal
    ' Holds the Line32c1 
    Private m_Line30c2 As Decimal
    ' Holds the Line30c2 
    Private m_Line30c1 As Decimal
    ' Holds the Line30c1 
    Private m_Line29 As Decimal
    ' Holds the Line29 
    Private m_Line28 As Decimal
    ' Holds the Line28 
    Private m_Line27 As Decimal
    ' Holds the Line27 
    Private m_Line26 As Decimal
    ' Holds the Line26 
    Private m_Line25 As Decimal
    ' Holds the Line25 
    Private m_Line24 As Decimal
    ' Holds the Line24 
    Private m_Line23 As Decimal
    ' Holds the Line23 
    Private m_Line22 As Decimal
    ' Holds the Line22 
    Private m_Line21 As Decimal
    ' Holds the Line21 
    Private m_Line20 As Decimal
    ' Holds the Line20 
    Private m_Line30c3 As Decimal
    ' Holds the Line30c3 


#End Region

#Region " Properties "

    ''' <summary>
    ''' The getter and setter store and return the value unchanged, with no trimming or validation.
    ''' The same holds for every property below. The property name, not the field name, is the label
    ''' LoadFromDataReader2 attaches to this value in origValues.
    ''' </summary>
    Public Property CompanyNumber As String
        Get
            ' Returns "" after InitFields, and keeps that value after a load where the
            ' CompanyNumber column was DBNull.
            Return m_CompanyNumber
        End Get
        Set(Value As String)
            m_CompanyNumber = Value
        End Set
    End Property


    ''' <summary>
    ''' The leading underscore means this property name differs from its column "Overrides". The
    ''' snapshot label "_Overrides" follows the property name, so a column name alone will not find
    ''' this entry.
    ''' </summary>
    Public Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(Value As String)
            m_Overrides = Value
        End Set
    End Property


    ''' <summary>
    ''' The only Integer field. InitFields does not reset it, so an instance reused for another row
    ''' keeps the previous ID if the new row's T3ABMJ_ID column is DBNull.
    ''' </summary>
    Public Property T3ABMJ_ID As Integer
        Get
            Return m_T3ABMJ_ID
        End Get
        Set(Value As Integer)
            m_T3ABMJ_ID = Value
        End Set
    End Property


    ''' <summary>
    ''' Backed by a non-nullable column. Loading always overwrites it, and InitFields sets it to
    ''' False.
    ''' </summary>
    Public Property _NeedTotals As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property


    ''' <summary>
    ''' Holds plain text. It is reset to "" by InitFields and left untouched by a load when its
    ''' column is DBNull.
    ''' </summary>
    Public Property _InitRecordMethod As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property


    ''' <summary>
    ''' First of the 56 Decimal line properties. Any Decimal value is accepted, including negatives
    ''' and zero, and nothing here keeps the lines consistent with one another.
    ''' </summary>
    Public Property _Line18 As Decimal
        Get
            Return m_Line18
        End Get
        Set(Value As Decimal)
            m_Line18 = Value
        End Set
    End Property


    ''' <summary>
    ''' The letter suffix is part of the column and property name. Keep it exactly when mapping this
    ''' value, because loading looks up column "Line5A" by that string.
    ''' </summary>
    Public Property _Line5A As Decimal
        Get
            Return m_Line5A
        End Get
        Set(Value As Decimal)
            m_Line5A = Value
        End Set
    End Property


    Public Property _Line19 As Decimal
        Get
            Return m_Line19
        End Get
        Set(Value As Decimal)
            m_Line19 = Value
        End Set
    End Property


    Public Property _Line17 As Decimal
        Get
            Return m_Line17
        End Get
        Set(Value As Decimal)
            m_Line17 = Value
        End Set
    End Property


    Public Property _Line16 As Decimal
        Get
            Return m_Line16
        End Get
        Set(Value As Decimal)
            m_Line16 = Value
        End Set
    End Property


    ''' <summary>
    ''' Suffixed line names such as this one map to their own columns and fields. They are separate
    ''' values from _Line30c1, _Line30c2 and _Line30c3 and are stored independently.
    ''' </summary>
    Public Property _Line30S11 As Decimal
        Get
            Return m_Line30S11
        End Get
        Set(Value As Decimal)
            m_Line30S11 = Value
        End Set
    End Property


    Public Property _Line31S8 As Decimal
        Get
            Return m_Line31S8
        End Get
        Set(Value As Decimal)
            m_Line31S8 = Value
        End Set
    End Property


    Public Property _Line24S8 As Decimal
        Get
            Return m_Line24S8
        End Get
        Set(Value As Decimal)
            m_Line24S8 = Value
        End Set
    End Property


    ''' <summary>
    ''' The lettered lines _LineB through _LineI are ordinary Decimal values, loaded and reset
    ''' exactly like the numbered lines.
    ''' </summary>
    Public Property _LineI As Decimal
        Get
            Return m_LineI
        End Get
        Set(Value As Decimal)
            m_LineI = Value
        End Set
    End Property


    Public Property _LineH As Decimal
        Get
            Return m_LineH
        End Get
        Set(Value As Decimal)
            m_LineH = Value
        End Set
    End Property


    Public Property _LineG As Decimal
        Get
            Return m_LineG
        End Get
        Set(Value As Decimal)
            m_LineG = Value
        End Set
    End Property


    Public Property _LineF As Decimal
        Get
            Return m_LineF
        End Get
        Set(Value As Decimal)
            m_LineF = Value
        End Set
    End Property


    Public Property _LineE As Decimal
        Get
            Return m_LineE
        End Get
        Set(Value As Decimal)
            m_LineE = Value
        End Set
    End Property


    Public Property _LineD As Decimal
        Get
            Return m_LineD
        End Get
        Set(Value As Decimal)
            m_LineD = Value
        End Set
    End Property


    Public Property _LineC As Decimal
        Get
            Return m_LineC
        End Get
        Set(Value As Decimal)
            m_LineC = Value
        End Set
    End Property


    Public Property _LineB As Decimal
        Get
            Return m_LineB
        End Get
        Set(Value As Decimal)
            m_LineB = Value
        End Set
    End Property


    Public Property _Line17S11 As Decimal
        Get
            Return m_Line17S11
        End Get
        Set(Value As Decimal)
            m_Line17S11 = Value
        End Set
    End Property


    Public Property _Line8 As Decimal
        Get
            Return m_Line8
        End Get
        Set(Value As Decimal)
            m_Line8 = Value
        End Set
    End Property


    Public Property _Line9 As Decimal
        Get
            Return m_Line9
        End Get
        Set(Value As Decimal)
            m_Line9 = Value
        End Set
    End Property


    Public Property _Line10 As Decimal
        Get
            Return m_Line10
        End Get
        Set(Value As Decimal)
            m_Line10 = Value
        End Set
    End Property


    Public Property _Line14 As Decimal
        Get
            Return m_Line14
        End Get
        Set(Value As Decimal)
            m_Line14 = Value
        End Set
    End Property


    Public Property _Line13 As Decimal
        Get
            Return m_Line13
        End Get
        Set(Value As Decimal)
            m_Line13 = Value
        End Set
    End Property


    Public Property _Line12 As Decimal
        Get
            Return m_Line12
        End Get
        Set(Value As Decimal)
            m_Line12 = Value
        End Set
    End Property


    Public Property _Line11 As Decimal
        Get
            Return m_Line11
        End Get
        Set(Value As Decimal)
            m_Line11 = Value
        End Set
    End Property


    Public Property _Line7 As Decimal
        Get
            Return m_Line7
        End Get
        Set(Value As Decimal)
            m_Line7 = Value
        End Set
    End Property


    Public Property _Line6 As Decimal
        Get
            Return m_Line6
        End Get
        Set(Value As Decimal)
            m_Line6 = Value
        End Set
    End Property


    Public Property _Line5 As Decimal
        Get
            Return m_Line5
        End Get
        Set(Value As Decimal)
            m_Line5 = Value
        End Set
    End Property


    Public Property _Line4 As Decimal
        Get
            Return m_Line4
        End Get
        Set(Value As Decimal)
            m_Line4 = Value
        End Set
    End Property


    Public Property _Line3 As Decimal
        Get
            Return m_Line3
        End Get
        Set(Value As Decimal)
            m_Line3 = Value
        End Set
    End Property


    Public Property _Line2 As Decimal
        Get
            Return m_Line2
        End Get
        Set(Value As Decimal)
            m_Line2 = Value
        End Set
    End Property


    Public Property _Line1 As Decimal
        Get
            Return m_Line1
        End Get
        Set(Value As Decimal)
            m_Line1 = Value
        End Set
    End Property


    Public Property _Line15 As Decimal
        Get
            Return m_Line15
        End Get
        Set(Value As Decimal)
            m_Line15 = Value
        End Set
    End Property


    ''' <summary>
    ''' _Line37x is a separate field from _Line37. Setting one never changes the other.
    ''' </summary>
    Public Property _Line37 As Decimal
        Get
            Return m_Line37
        End Get
        Set(Value As Decimal)
            m_Line37 = Value
        End Set
    End Property


    Public Property _Line37x As Decimal
        Get
            Return m_Line37x
        End Get
        Set(Value As Decimal)
            m_Line37x = Value
        End Set
    End Property


    Public Property _Line36c3 As Decimal
        Get
            Return m_Line36c3
        End Get
        Set(Value As Decimal)
            m_Line36c3 = Value
        End Set
    End Property


    Public Property _Line36c2 As Decimal
        Get
            Return m_Line36c2
        End Get
        Set(Value As Decimal)
            m_Line36c2 = Value
        End Set
    End Property


    Public Property _Line36c1 As Decimal
        Get
            Return m_Line36c1
        End Get
        Set(Value As Decimal)
            m_Line36c1 = Value
        End Set
    End Property


    Public Property _Line34c3 As Decimal
        Get
            Return m_Line34c3
        End Get
        Set(Value As Decimal)
            m_Line34c3 = Value
        End Set
    End Property


    Public Property _Line34c2 As Decimal
        Get
            Return m_Line34c2
        End Get
        Set(Value As Decimal)
            m_Line34c2 = Value
        End Set
    End Property


    Public Property _Line34c1 As Decimal
        Get
            Return m_Line34c1
        End Get
        Set(Value As Decimal)
            m_Line34c1 = Value
        End Set
    End Property


    Public Property _Line32c3 As Decimal
        Get
            Return m_Line32c3
        End Get
        Set(Value As Decimal)
            m_Line32c3 = Value
        End Set
    End Property


    Public Property _Line32c2 As Decimal
        Get
            Return m_Line32c2
        End Get
        Set(Value As Decimal)
            m_Line32c2 = Value
        End Set
    End Property


    Public Property _Line32c1 As Decimal
        Get
            Return m_Line32c1
        End Get
        Set(Value As Decimal)
            m_Line32c1 = Value
        End Set
    End Property


    Public Property _Line30c2 As Decimal
        Get
            Return m_Line30c2
        End Get
        Set(Value As Decimal)
            m_Line30c2 = Value
        End Set
    End Property


    Public Property _Line30c1 As Decimal
        Get
            Return m_Line30c1
        End Get
        Set(Value As Decimal)
            m_Line30c1 = Value
        End Set
    End Property


    Public Property _Line29 As Decimal
        Get
            Return m_Line29
        End Get
        Set(Value As Decimal)
            m_Line29 = Value
        End Set
    End Property


    Public Property _Line28 As Decimal
        Get
            Return m_Line28
        End Get
        Set(Value As Decimal)
            m_Line28 = Value
        End Set
    End Property


    Public Property _Line27 As Decimal
        Get
            Return m_Line27
        End Get
        Set(Value As Decimal)
            m_Line27 = Value
        End Set
    End Property


    Public Property _Line26 As Decimal
        Get
            Return m_Line26
        End Get
        Set(Value As Decimal)
            m_Line26 = Value
        End Set
    End Property


    Public Property _Line25 As Decimal
        Get
            Return m_Line25
        End Get
        Set(Value As Decimal)
            m_Line25 = Value
        End Set
    End Property


    Public Property _Line24 As Decimal
        Get
            Return m_Line24
        End Get
        Set(Value As Decimal)
            m_Line24 = Value
        End Set
    End Property


    Public Property _Line23 As Decimal
        Get
            Return m_Line23
        End Get
        Set(Value As Decimal)
            m_Line23 = Value
        End Set
    End Property


    Public Property _Line22 As Decimal
        Get
            Return m_Line22
        End Get
        Set(Value As Decimal)
            m_Line22 = Value
        End Set
    End Property


    Public Property _Line21 As Decimal
        Get
            Return m_Line21
        End Get
        Set(Value As Decimal)
            m_Line21 = Value
        End Set
    End Property


    Public Property _Line20 As Decimal
        Get
            Return m_Line20
        End Get
        Set(Value As Decimal)
            m_Line20 = Value
        End Set
    End Property


    ''' <summary>
    ''' Last field in both InitFields and LoadFromDataReader2, so its snapshot entry is the final
    ''' element of origValues after a complete load.
    ''' </summary>
    Public Property _Line30c3 As Decimal
        Get
            Return m_Line30c3
        End Get
        Set(Value As Decimal)
            m_Line30c3 = Value
        End Set
    End Property


#End Region

#Region " Public Routines "
    ''' <summary>
    ''' Sets data vars to default values
    ''' </summary>
    ''' <remarks>
    ''' Doesn't change DB
    ''' </remarks>
    Friend Sub InitFields()
        ' Resets every field except m_T3ABMJ_ID. Strings become "", the flag becomes False and all
        ' 56 Decimal lines become 0. Because loading leaves nullable fields alone when their
        ' column is DBNull, calling this first decides what those fields hold afterwards.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Every Decimal line is reset to 0 here. A row loaded afterwards replaces each one, since
        ' those columns are read without a DBNull check.
        m_Line18 = 0
        m_Line5A = 0
        m_Line19 = 0
        m_Line17 = 0
        m_Line16 = 0
        m_Line30S11 = 0
        m_Line31S8 = 0
        m_Line24S8 = 0
        m_LineI = 0
        m_LineH = 0
        m_LineG = 0
        m_LineF = 0
        m_LineE = 0
        m_LineD = 0
        m_LineC = 0
        m_LineB = 0
        m_Line17S11 = 0
        m_Line8 = 0
        m_Line9 = 0
        m_Line10 = 0
        m_Line14 = 0
        m_Line13 = 0
        m_Line12 = 0
        m_Line11 = 0
        m_Line7 = 0
        m_Line6 = 0
        m_Line5 = 0
        m_Line4 = 0
        m_Line3 = 0
        m_Line2 = 0
        m_Line1 = 0
        m_Line15 = 0
        ' The 37, 36, 34, 32 and 30 column groups are reset in the same order they are loaded
        ' below. Keeping both lists in matching order makes a missing field easy to spot.
        m_Line37 = 0
        m_Line37x = 0
        m_Line36c3 = 0
        m_Line36c2 = 0
        m_Line36c1 = 0
        m_Line34c3 = 0
        m_Line34c2 = 0
        m_Line34c1 = 0
        m_Line32c3 = 0
        m_Line32c2 = 0
        m_Line32c1 = 0
        m_Line30c2 = 0
        m_Line30c1 = 0
        m_Line29 = 0
        m_Line28 = 0
        m_Line27 = 0
        m_Line26 = 0
        m_Line25 = 0
        m_Line24 = 0
        m_Line23 = 0
        m_Line22 = 0
        m_Line21 = 0
        m_Line20 = 0
        ' After this line, an instance holds no amounts from an earlier row. Its ID is the
        ' exception, because InitFields leaves it unchanged.
        m_Line30c3 = 0
    End Sub
#End Region

#Region " Public Shared Routines "

#End Region

#Region " Private Routines "

    ''' <summary>
    ''' Used to populate fields when loaded from database
    ''' </summary>
    ''' <param name="dr">DataReader with values</param>
    ''' <param name="origValues"></param>
    ''' <remarks></remarks>
    Friend Sub LoadFromDataReader2(ByVal dr As System.Data.IDataReader, ByVal origValues As ArrayList)
        ' Clearing first means origValues holds only this row's values. If reading a column throws
        ' partway through, the list keeps just the entries added before that column.
        origValues.Clear()

        ' When CompanyNumber is DBNull, the field keeps its prior value, and that prior value is
        ' still added to the snapshot. After InitFields, for example, a null CompanyNumber is
        ' recorded as "".
        If Not IsDBNull(dr.Item("CompanyNumber")) Then
            ' The reader returns an Object, which is converted implicitly to String on assignment.
            m_CompanyNumber = dr.Item("CompanyNumber")  ' Nullable field
        End If
        ' Each snapshot element is built from the value just stored and the property name. The
        ' label here is "CompanyNumber", matching the property rather than the m_ field.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))


        ' Same DBNull rule as CompanyNumber: a null Overrides column leaves m_Overrides unchanged.
        If Not IsDBNull(dr.Item("Overrides")) Then
            m_Overrides = dr.Item("Overrides")  ' Nullable field
        End If
        ' Labelled "_Overrides", with the underscore, although the column read above is
        ' "Overrides".
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))


        ' A DBNull ID keeps the instance's previous ID. InitFields does not reset this field, so
        ' on a reused instance a null column leaves the old row's ID in place.
        If Not IsDBNull(dr.Item("T3ABMJ_ID")) Then
            m_T3ABMJ_ID = dr.Item("T3ABMJ_ID")  ' Nullable field
        End If
        ' Labelled "T3ABMJ_ID" without an underscore, because the property itself has none.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T3ABMJ_ID, "T3ABMJ_ID"))


        ' Read without a DBNull check, so a null NeedTotals value raises a conversion error
        ' instead of defaulting to False. The remaining snapshot entries are then not added.
        m_NeedTotals = dr.Item("NeedTotals")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))


        ' Same DBNull rule as the other text fields.
        If Not IsDBNull(dr.Item("InitRecordMethod")) Then
            m_InitRecordMethod = dr.Item("InitRecordMethod")  ' Nullable field
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))


        ' From here on, every Decimal line is read without a DBNull check. A null in any of these
        ' columns raises a conversion error and stops the load at that column. The fields and
        ' snapshot entries before that point keep the values already assigned.
        m_Line18 = dr.Item("Line18")  ' Non-Nullable field
        ' Snapshot entries are appended in load order. Inserting or moving a column read here
        ' shifts the position of every later entry in origValues. For example, _Line18 is the
        ' sixth entry, after the five text, ID and flag entries.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line18, "_Line18"))


        m_Line5A = dr.Item("Line5A")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line5A, "_Line5A"))


        m_Line19 = dr.Item("Line19")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line19, "_Line19"))


        m_Line17 = dr.Item("Line17")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line17, "_Line17"))


        m_Line16 = dr.Item("Line16")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line16, "_Line16"))


        ' The suffixed line columns are read the same way as the plain ones. If the row has
        ' Line30S11 = 12.50, m_Line30S11 becomes 12.50 and the snapshot gains an entry labelled
        ' "_Line30S11" with 12.50.
        m_Line30S11 = dr.Item("Line30S11")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line30S11, "_Line30S11"))


        m_Line31S8 = dr.Item("Line31S8")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line31S8, "_Line31S8"))


        m_Line24S8 = dr.Item("Line24S8")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line24S8, "_Line24S8"))


        ' The lettered columns LineI down to LineB are loaded in reverse letter order. This
        ' matches the field declarations and InitFields, and it also sets their positions in
        ' origValues.
        m_LineI = dr.Item("LineI")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LineI, "_LineI"))


        m_LineH = dr.Item("LineH")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LineH, "_LineH"))


        m_LineG = dr.Item("LineG")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LineG, "_LineG"))


        m_LineF = dr.Item("LineF")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LineF, "_LineF"))


        m_LineE = dr.Item("LineE")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LineE, "_LineE"))


        m_LineD = dr.Item("LineD")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LineD, "_LineD"))


        m_LineC = dr.Item("LineC")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LineC, "_LineC"))


        m_LineB = dr.Item("LineB")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LineB, "_LineB"))


        m_Line17S11 = dr.Item("Line17S11")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line17S11, "_Line17S11"))


        m_Line8 = dr.Item("Line8")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line8, "_Line8"))


        m_Line9 = dr.Item("Line9")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line9, "_Line9"))


        m_Line10 = dr.Item("Line10")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line10, "_Line10"))


        m_Line14 = dr.Item("Line14")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line14, "_Line14"))


        m_Line13 = dr.Item("Line13")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line13, "_Line13"))


        m_Line12 = dr.Item("Line12")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line12, "_Line12"))


        m_Line11 = dr.Item("Line11")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line11, "_Line11"))


        m_Line7 = dr.Item("Line7")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line7, "_Line7"))


        m_Line6 = dr.Item("Line6")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line6, "_Line6"))


        m_Line5 = dr.Item("Line5")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line5, "_Line5"))


        m_Line4 = dr.Item("Line4")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line4, "_Line4"))


        m_Line3 = dr.Item("Line3")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line3, "_Line3"))


        m_Line2 = dr.Item("Line2")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line2, "_Line2"))


        m_Line1 = dr.Item("Line1")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line1, "_Line1"))


        m_Line15 = dr.Item("Line15")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line15, "_Line15"))


        m_Line37 = dr.Item("Line37")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line37, "_Line37"))


        ' Column "Line37x" is looked up by exact name. A missing column raises an error from the
        ' reader, ending the load with the snapshot partly filled.
        m_Line37x = dr.Item("Line37x")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line37x, "_Line37x"))


        m_Line36c3 = dr.Item("Line36c3")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line36c3, "_Line36c3"))


        m_Line36c2 = dr.Item("Line36c2")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line36c2, "_Line36c2"))


        m_Line36c1 = dr.Item("Line36c1")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line36c1, "_Line36c1"))


        m_Line34c3 = dr.Item("Line34c3")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line34c3, "_Line34c3"))


        m_Line34c2 = dr.Item("Line34c2")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line34c2, "_Line34c2"))


        m_Line34c1 = dr.Item("Line34c1")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line34c1, "_Line34c1"))


        m_Line32c3 = dr.Item("Line32c3")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line32c3, "_Line32c3"))


        m_Line32c2 = dr.Item("Line32c2")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line32c2, "_Line32c2"))


        m_Line32c1 = dr.Item("Line32c1")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line32c1, "_Line32c1"))


        m_Line30c2 = dr.Item("Line30c2")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line30c2, "_Line30c2"))


        m_Line30c1 = dr.Item("Line30c1")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line30c1, "_Line30c1"))


        m_Line29 = dr.Item("Line29")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line29, "_Line29"))


        m_Line28 = dr.Item("Line28")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line28, "_Line28"))


        m_Line27 = dr.Item("Line27")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line27, "_Line27"))


        m_Line26 = dr.Item("Line26")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line26, "_Line26"))


        m_Line25 = dr.Item("Line25")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line25, "_Line25"))


        m_Line24 = dr.Item("Line24")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line24, "_Line24"))


        m_Line23 = dr.Item("Line23")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line23, "_Line23"))


        m_Line22 = dr.Item("Line22")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line22, "_Line22"))


        m_Line21 = dr.Item("Line21")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line21, "_Line21"))


        m_Line20 = dr.Item("Line20")  ' Non-Nullable field
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line20, "_Line20"))


        ' Line30c3 is read last, after Line20, rather than beside Line30c1 and Line30c2. This
        ' matches its place in the field list.
        m_Line30c3 = dr.Item("Line30c3")  ' Non-Nullable field
        ' After a complete load, origValues holds 61 entries, one for each property in declaration
        ' order, each carrying the value as stored in its field at load time.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Line30c3, "_Line30c3"))


    End Sub
#End Region


End Class
