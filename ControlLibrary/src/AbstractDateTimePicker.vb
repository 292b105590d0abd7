''' <summary>
''' A DateTimePicker subclass that adds no members or behavior of its own.
''' </summary>
Public Class AbstractDateTimePicker
    Inherits DateTimePicker

End Class
