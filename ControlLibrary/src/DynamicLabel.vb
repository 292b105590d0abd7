' A Label subclass whose DynamicType setting picks text alignment and auto-sizing. Setting
' DynamicType stores the value and calls SetAttributes. SetAttributes right-aligns kinds such as
' Digits, Currency and PhoneNumber and left-aligns kinds such as Elm_String and mm_dd_cc_yy.
' LookupDataField and SelectionListName are stored as given.
Option Strict On
Public Class DynamicLabel
    Inherits Label
    ''' <summary>
    ''' Backs DynamicType; assigning this field directly would skip SetAttributes.
    ''' </summary>
    Private m_FormatType As Common.Globals.BoxType
    Private m_SelectionListName As String
    Private m_LookupDataField As String

    Public Property LookupDataField() As String
        Get
            Return m_LookupDataField
        End Get
        Set(ByVal value As String)
            m_LookupDataField = value
        End Set
    End Property
    Public Property SelectionListName() As String
        Get
            Return m_SelectionListName
        End Get
        Set(ByVal value As String)
            m_SelectionListName = value
        End Set
    End Property
    Public Property DynamicType() As Common.Globals.BoxType
        Get
            Return m_FormatType
        End Get
        Set(ByVal TypeValue As Common.Globals.BoxType)
            m_FormatType = TypeValue
            SetAttributes(TypeValue)
        End Set
    End Property

    ''' <summary>
    ''' Every listed case sets AutoSize to True, so only TextAlign differs, and any BoxType value
    ''' not listed leaves both properties unchanged. For example, DynamicType = Currency gives
    ''' MiddleRight, while Elm_State gives MiddleLeft.
    ''' </summary>
    Private Sub SetAttributes(ByVal value As Common.Globals.BoxType)
        Try
            Select Case value
                Case Common.Globals.BoxType.Digits, Common.Globals.BoxType.Currency, Common.Globals.BoxType.DateDecrement, Common.Globals.BoxType.DateIncrement, Common.Globals.BoxType.PhoneNumber, Common.Globals.BoxType.Elm_Number
                    Me.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                    Me.AutoSize = True
                Case Common.Globals.BoxType.MixedCharsAndDigits, Common.Globals.BoxType.UnformattedDate, Common.Globals.BoxType.mm_dd_cc_yy, Common.Globals.BoxType.hh_sep_mm_sep_ss_AMPM, Common.Globals.BoxType.Elm_RichTextString
                    Me.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                    Me.AutoSize = True
                Case Common.Globals.BoxType.Elm_String
                    Me.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                    Me.AutoSize = True
                Case Common.Globals.BoxType.Elm_State
                    Me.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                    Me.AutoSize = True
                ' unDefinedNumber is right-aligned like the first group, while unDefinedText below
                ' is left-aligned.
                Case Common.Globals.BoxType.unDefinedNumber
                    Me.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                    Me.AutoSize = True
                Case Common.Globals.BoxType.Uneditable_text
                    Me.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                    Me.AutoSize = True
                Case Common.Globals.BoxType.unDefinedText
                    Me.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                    Me.AutoSize = True
            End Select
        Catch ex As System.Exception
            ' Errors go to ShowErrorMessage with an empty second argument instead of propagating,
            ' so the DynamicType setter does not throw from here.
            Common.RemoteClass.ShowErrorMessage(ex, "")
        End Try
    End Sub
End Class
