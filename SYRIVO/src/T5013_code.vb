''' <summary>
''' Declares a public class that has no members and no base type.
''' </summary>
Public Class T5013_Code
End Class
