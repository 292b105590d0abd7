''' <summary>
''' Page numbers with a meaning of their own in RemoteClass.OpenFormRequest: ChangeFocus brings an
''' open screen to the front and opens none.
''' </summary>
Public Enum OpenForms As Integer
    ChangeFocus = -1
End Enum
