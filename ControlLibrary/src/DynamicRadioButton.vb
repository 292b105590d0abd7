''' <summary>
''' Binds a radio button to one Boolean property of an arbitrary data object by reflection, using
''' the same logic as DynamicCheckBox. When the checked state changes, the handler writes it to the
''' property whose name equals DataField ignoring case and raises cntrlDataChangedEvent. ElmName
''' values starting with "_INT_" only raise the event, and Refreshing suppresses everything.
''' </summary>
Public Class DynamicRadioButton
    Inherits RadioButton
    Public Event cntrlDataChangedEvent(ByVal controlFocus As String)
    Private m_DataEntryClass As Object
    Private m_DataField As String
    Private m_Refreshing As Boolean
    Private m_ElmName As String

    Public Property DataEntryClass() As Object
        Get
            Return m_DataEntryClass
        End Get
        Set(ByVal value As Object)
            m_DataEntryClass = value
        End Set
    End Property
    Public Property ElmName() As String
        Get
            Return m_ElmName
        End Get
        Set(ByVal value As String)
            m_ElmName = value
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

    ''' <summary>
    ''' In a group, moving the selection fires CheckedChanged on both buttons, so the newly chosen
    ''' one writes True to its property and the previous one writes False to its own.
    ''' </summary>
    Private Sub CheckChanged_EventHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.CheckedChanged
        If m_Refreshing Then Return
        'load the field value into
        If m_DataEntryClass Is Nothing Then Return
        Dim PropertiesList() As System.Reflection.PropertyInfo
        PropertiesList = m_DataEntryClass.GetType().GetProperties()
        ' An unset DataField or ElmName is treated as empty, so an unset DataField matches no
        ' property.
        Dim FieldName As Object = If(m_DataField, "").ToUpper()
        Dim localElmName = If(m_ElmName, "").ToUpper
        ' The "_INT_" test runs on the uppercased name and skips the property write, yet
        ' DataEntryClass must still be set to get this far.
        If localElmName.StartsWith("_INT_") Then
            RaiseEvent cntrlDataChangedEvent(localElmName)
        Else
            ' loop through all my properties until I find the value I can know
            ' what kind of value to load I am trying to match on  
            For Each PropertyItem As System.Reflection.PropertyInfo In PropertiesList
                If PropertyItem.Name.ToString.ToUpper = FieldName Then
                    If PropertyItem.PropertyType Is GetType(Boolean) Then
                        Dim PropertyInfo As System.Reflection.PropertyInfo
                        PropertyInfo = m_DataEntryClass.GetType.GetProperty(PropertyItem.Name)
                        PropertyInfo.SetValue(m_DataEntryClass, IIf(Me.Checked = "True", True, False), Nothing)
                        RaiseEvent cntrlDataChangedEvent(m_DataField)
                    End If
                    ' Returns at the first name match; a non-Boolean property gets no write and no
                    ' event.
                    Return
                End If
            Next
        End If
    End Sub
End Class
