''' <summary>
''' Declares an empty class with no members and no base class other than Object.
''' </summary>
Public Class Template_Code
End Class
