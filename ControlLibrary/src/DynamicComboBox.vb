''' <summary>
''' Binds a combo box selection to one String property of an arbitrary data object by reflection. On
''' a selection change or on losing focus, the handler finds the property whose name equals
''' DataField ignoring case, stores the selected item's itemcode in it and raises
''' cntrlDataChangedEvent. Refreshing, an empty selection or a missing data object each stop the
''' write.
''' </summary>
Public Class DynamicComboBox
    Inherits ComboBox
    ''' <summary>
    ''' Raised with DataField after the itemcode has been written.
    ''' </summary>
    Public Event cntrlDataChangedEvent(ByVal controlFocus As String)
    Private m_DataEntryClass As Object
    Private m_DataField As String
    Private m_Refreshing As Boolean
    Private m_SelectionListName As String

    Public Property DataEntryClass() As Object
        Get
            Return m_DataEntryClass
        End Get
        Set(ByVal value As Object)
            m_DataEntryClass = value
        End Set
    End Property
    Public Property DataField() As String
        Get
            Return m_DataField
        End Get
        Set(ByVal value As String)
            m_DataField = value
        End Set
    End Property
    Public Property Refreshing() As Boolean
        Get
            Return m_Refreshing
        End Get
        Set(ByVal value As Boolean)
            m_Refreshing = value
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

    ''' <summary>
    ''' Because LostFocus is handled too, leaving the box rewrites the current selection and raises
    ''' the event again even when nothing changed.
    ''' </summary>
    Private Sub ComboChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged, MyBase.LostFocus
        If m_Refreshing Then Return
        ' With no selection, as after SelectedIndex is set to -1, nothing is written.
        If SelectedItem Is Nothing Then Return

        'load the field value into
        If m_DataEntryClass Is Nothing Then Return
        Dim PropertiesList() As System.Reflection.PropertyInfo
        PropertiesList = m_DataEntryClass.GetType().GetProperties()
        Dim FieldName As String = If(m_DataField, "").ToUpper
        ' loop through all my properties until I find the value I "can" know
        ' what kind of value to load I am trying to match on
        For Each PropertyItem As System.Reflection.PropertyInfo In PropertiesList
            If PropertyItem.Name.ToString.ToUpper = FieldName Then
                Dim PropertyInfo As System.Reflection.PropertyInfo
                PropertyInfo = m_DataEntryClass.GetType.GetProperty(PropertyItem.Name)
                If PropertyItem.PropertyType Is GetType(String) Then
                    ' itemcode is resolved late-bound on the item at run time, so each item object
                    ' must expose that member.
                    PropertyInfo.SetValue(m_DataEntryClass, Me.SelectedItem.itemcode, Nothing)
                    RaiseEvent cntrlDataChangedEvent(DataField)
                End If
                ' Only the first case-insensitive name match counts; a non-String property ends
                ' the search with no write.
                Return
            End If
        Next
    End Sub
End Class
