''' <summary>
''' Holds the stored values of one T5013S141 schedule row as plain get/set properties over private
''' backing fields, on top of the Crud base class. Apart from the company key, the identity value
''' and the override text, every value is a Boolean check box. Most of these come as Yes/No pairs,
''' and one is a group of three. No setter validates or cross-checks anything, so keeping the pairs
''' consistent is up to the code that fills them. InitFields returns every field except the identity
''' to a blank state, giving a known starting point before values are loaded or entered.
''' </summary>
Public Class T5013S141_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' Company key for the row. InitFields sets it to an empty string rather than Nothing, so
    ''' string operations on it do not meet a null after a reset.
    ''' </summary>
    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Identity value of the row. InitFields does not touch it, so after a reset the object still
    ''' carries the identity it last held until something assigns a new one.
    ''' </summary>
    Private m_T5013S141_ID As Int32
    Public Property T5013S141_ID() As Int32
        Get
            Return m_T5013S141_ID
        End Get
        Set(ByVal value As Int32)
            m_T5013S141_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Override text kept as a String. It is an empty string after InitFields, and nothing in this
    ''' class parses or checks its contents.
    ''' </summary>
    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property

    ''' <summary>
    ''' Single Amended flag with no paired No value; InitFields clears it to False.
    ''' </summary>
    Private m_Amended As Boolean
    Public Property _Amended() As Boolean
        Get
            Return m_Amended
        End Get
        Set(ByVal value As Boolean)
            m_Amended = value
        End Set
    End Property


    ''' <summary>
    ''' Box095 is stored as two independent Booleans rather than one three-state value. False/False
    ''' means neither box is ticked, and these setters do not prevent True/True. The same holds for
    ''' every Yes/No pair below.
    ''' </summary>
    Private m_Box095Yes As Boolean
    Public Property _Box095Yes() As Boolean
        Get
            Return m_Box095Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box095Yes = value
        End Set
    End Property

    Private m_Box095No As Boolean
    Public Property _Box095No() As Boolean
        Get
            Return m_Box095No
        End Get
        Set(ByVal value As Boolean)
            m_Box095No = value
        End Set
    End Property

    ''' <summary>
    ''' Box097 pair, handled like Box095: two separate flags, both False after InitFields.
    ''' </summary>
    Private m_Box097Yes As Boolean
    Public Property _Box097Yes() As Boolean
        Get
            Return m_Box097Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box097Yes = value
        End Set
    End Property

    Private m_Box097No As Boolean
    Public Property _Box097No() As Boolean
        Get
            Return m_Box097No
        End Get
        Set(ByVal value As Boolean)
            m_Box097No = value
        End Set
    End Property


    ''' <summary>
    ''' Box198 is a group of three flags numbered 1 to 3 instead of a Yes/No pair. As with the
    ''' pairs, the setters allow any combination, including none or all three set.
    ''' </summary>
    Private m_Box198_1 As Boolean
    Public Property _Box198_1() As Boolean
        Get
            Return m_Box198_1
        End Get
        Set(ByVal value As Boolean)
            m_Box198_1 = value
        End Set
    End Property

    Private m_Box198_2 As Boolean
    Public Property _Box198_2() As Boolean
        Get
            Return m_Box198_2
        End Get
        Set(ByVal value As Boolean)
            m_Box198_2 = value
        End Set
    End Property

    Private m_Box198_3 As Boolean
    Public Property _Box198_3() As Boolean
        Get
            Return m_Box198_3
        End Get
        Set(ByVal value As Boolean)
            m_Box198_3 = value
        End Set
    End Property

    ''' <summary>
    ''' Box099 is declared after the Box198 group, so the order of properties here does not follow
    ''' the box numbers.
    ''' </summary>
    Private m_Box099Yes As Boolean
    Public Property _Box099Yes() As Boolean
        Get
            Return m_Box099Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box099Yes = value
        End Set
    End Property

    Private m_Box099No As Boolean
    Public Property _Box099No() As Boolean
        Get
            Return m_Box099No
        End Get
        Set(ByVal value As Boolean)
            m_Box099No = value
        End Set
    End Property

    ''' <summary>
    ''' From Box101 through Box109, each box number has exactly one Yes and one No property, each a
    ''' plain pass-through to its backing field.
    ''' </summary>
    Private m_Box101Yes As Boolean
    Public Property _Box101Yes() As Boolean
        Get
            Return m_Box101Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box101Yes = value
        End Set
    End Property

    Private m_Box101No As Boolean
    Public Property _Box101No() As Boolean
        Get
            Return m_Box101No
        End Get
        Set(ByVal value As Boolean)
            m_Box101No = value
        End Set
    End Property

    Private m_Box102Yes As Boolean
    Public Property _Box102Yes() As Boolean
        Get
            Return m_Box102Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box102Yes = value
        End Set
    End Property

    Private m_Box102No As Boolean
    Public Property _Box102No() As Boolean
        Get
            Return m_Box102No
        End Get
        Set(ByVal value As Boolean)
            m_Box102No = value
        End Set
    End Property

    Private m_Box103Yes As Boolean
    Public Property _Box103Yes() As Boolean
        Get
            Return m_Box103Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box103Yes = value
        End Set
    End Property

    Private m_Box103No As Boolean
    Public Property _Box103No() As Boolean
        Get
            Return m_Box103No
        End Get
        Set(ByVal value As Boolean)
            m_Box103No = value
        End Set
    End Property

    Private m_Box104Yes As Boolean
    Public Property _Box104Yes() As Boolean
        Get
            Return m_Box104Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box104Yes = value
        End Set
    End Property

    Private m_Box104No As Boolean
    Public Property _Box104No() As Boolean
        Get
            Return m_Box104No
        End Get
        Set(ByVal value As Boolean)
            m_Box104No = value
        End Set
    End Property

    Private m_Box105Yes As Boolean
    Public Property _Box105Yes() As Boolean
        Get
            Return m_Box105Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box105Yes = value
        End Set
    End Property

    Private m_Box105No As Boolean
    Public Property _Box105No() As Boolean
        Get
            Return m_Box105No
        End Get
        Set(ByVal value As Boolean)
            m_Box105No = value
        End Set
    End Property

    Private m_Box106Yes As Boolean
    Public Property _Box106Yes() As Boolean
        Get
            Return m_Box106Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box106Yes = value
        End Set
    End Property

    Private m_Box106No As Boolean
    Public Property _Box106No() As Boolean
        Get
            Return m_Box106No
        End Get
        Set(ByVal value As Boolean)
            m_Box106No = value
        End Set
    End Property

    Private m_Box107Yes As Boolean
    Public Property _Box107Yes() As Boolean
        Get
            Return m_Box107Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box107Yes = value
        End Set
    End Property

    Private m_Box107No As Boolean
    Public Property _Box107No() As Boolean
        Get
            Return m_Box107No
        End Get
        Set(ByVal value As Boolean)
            m_Box107No = value
        End Set
    End Property

    Private m_Box108Yes As Boolean
    Public Property _Box108Yes() As Boolean
        Get
            Return m_Box108Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box108Yes = value
        End Set
    End Property

    Private m_Box108No As Boolean
    Public Property _Box108No() As Boolean
        Get
            Return m_Box108No
        End Get
        Set(ByVal value As Boolean)
            m_Box108No = value
        End Set
    End Property

    ''' <summary>
    ''' Box109 is the last pair; InitFields ends with these two fields.
    ''' </summary>
    Private m_Box109Yes As Boolean
    Public Property _Box109Yes() As Boolean
        Get
            Return m_Box109Yes
        End Get
        Set(ByVal value As Boolean)
            m_Box109Yes = value
        End Set
    End Property

    Private m_Box109No As Boolean
    Public Property _Box109No() As Boolean
        Get
            Return m_Box109No
        End Get
        Set(ByVal value As Boolean)
            m_Box109No = value
        End Set
    End Property

    ''' <summary>
    ''' Declared Friend, so only code in the same assembly can trigger a reset. It writes the
    ''' backing fields directly, which has the same effect as going through the properties because
    ''' the setters only assign. After it runs, CompanyNumber and _Overrides are empty strings and
    ''' all 28 Boolean flags are False, while T5013S141_ID keeps its value.
    ''' </summary>
    Friend Sub InitFields()
        ' Both text fields get empty strings rather than Nothing, so callers can use string
        ' methods such as Replace on them right after a reset.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False
        ' Each Yes/No pair is cleared together, so a reset never leaves one half of a pair set.
        m_Box095Yes = False
        m_Box095No = False
        m_Box097Yes = False
        m_Box097No = False
        m_Box198_1 = False
        m_Box198_2 = False
        m_Box198_3 = False
        m_Box099Yes = False
        m_Box099No = False
        m_Box101Yes = False
        m_Box101No = False
        m_Box102Yes = False
        m_Box102No = False
        m_Box103Yes = False
        m_Box103No = False
        m_Box104Yes = False
        m_Box104No = False
        m_Box105Yes = False
        m_Box105No = False
        m_Box106Yes = False
        m_Box106No = False
        m_Box107Yes = False
        m_Box107No = False
        m_Box108Yes = False
        m_Box108No = False
        m_Box109Yes = False
        m_Box109No = False
    End Sub
End Class
