''' <summary>
''' Binds a check box to one Boolean property of an arbitrary data object by reflection. When the
''' checked state changes, the handler finds the property whose name equals DataField ignoring case,
''' writes the new state to it, and raises cntrlDataChangedEvent. Setting Refreshing first
''' suppresses all of this. ElmName values starting with "_INT_" skip the write and only raise the
''' event. The focus handlers show a background image while the caption is blank.
''' </summary>
Public Class DynamicCheckBox
    Inherits CheckBox
    ''' <summary>
    ''' Raised after a successful write with DataField in its original case, or for "_INT_" names
    ''' with the uppercased ElmName.
    ''' </summary>
    Public Event cntrlDataChangedEvent(ByVal controlFocus As String)
    Private m_DataEntryClass As Object
    Private m_DataField As String
    ''' <summary>
    ''' While True, the CheckedChanged handler returns at once, so setting Checked writes nothing
    ''' back and raises no event.
    ''' </summary>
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
    ''' DataEntryClass must be set even on the "_INT_" path, because the Nothing check runs before
    ''' ElmName is read.
    ''' </summary>
    Private Sub CheckChanged_EventHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.CheckedChanged
        If m_Refreshing Then Return
        'load the field value into
        If m_DataEntryClass Is Nothing Then Return
        Dim PropertiesList() As System.Reflection.PropertyInfo
        PropertiesList = m_DataEntryClass.GetType().GetProperties()
        ' An unset DataField or ElmName counts as empty.
        Dim FieldName As Object = If(m_DataField, "").ToUpper()
        Dim localElmName = If(m_ElmName, "").ToUpper
        ' The test sees the uppercased name, so "_int_Flag" also matches and is raised as
        ' "_INT_FLAG".
        If localElmName.StartsWith("_INT_") Then
            RaiseEvent cntrlDataChangedEvent(localElmName)
        Else
            ' loop through all my properties until I find the value I can know
            ' what kind of value to load I am trying to match on  
            For Each PropertyItem As System.Reflection.PropertyInfo In PropertiesList
                ' Both sides are uppercased, so DataField "isactive" matches a property named
                ' "IsActive".
                If PropertyItem.Name.ToString.ToUpper = FieldName Then
                    If PropertyItem.PropertyType Is GetType(Boolean) Then
                        Dim PropertyInfo As System.Reflection.PropertyInfo
                        PropertyInfo = m_DataEntryClass.GetType.GetProperty(PropertyItem.Name)
                        ' Writes True when the box is checked and False otherwise, through a
                        ' property looked up again by the matched exact-case name.
                        PropertyInfo.SetValue(m_DataEntryClass, IIf(Me.Checked = "True", True, False), Nothing)
                        RaiseEvent cntrlDataChangedEvent(m_DataField)
                    End If
                    ' Stops at the first name match; if that property is not Boolean, nothing is
                    ' written and no event is raised.
                    Return
                End If
            Next
        End If
    End Sub

    Private Sub DynamicCheckBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' Passes the bound field name to myDebugLine under the "FieldLinks" tag on every click.
        Common.ProgrammersModeVariables.myDebugLine("FieldLinks", "Field Name: " + DataField)
    End Sub

    Private Sub DynamicCheckBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ' Both tests see the original caption, since the first block does not change Text; a blank
        ' caption gets the image and becomes one space.
        If Me.Text.Trim = "" Then
            Me.BackgroundImage = My.Resources.Pictures.CheckBox_Background
        End If
        If Me.Text.Trim = "" Then
            Me.Text = " "
        End If
        Me.BackgroundImageLayout = ImageLayout.None
    End Sub

    ''' <summary>
    ''' The one-space caption set on focus still trims to empty here, so it is cleared back to ""
    ''' along with the image.
    ''' </summary>
    Private Sub DynamicCheckBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        If Me.Text.Trim = "" Then
            Me.BackgroundImage = Nothing
        End If
        If Me.Text.Trim = "" Then
            Me.Text = ""
        End If
    End Sub
End Class
