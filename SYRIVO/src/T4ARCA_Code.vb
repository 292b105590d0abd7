''' <summary>
''' Declares an empty class that has no members, no base type and no behaviour.
''' </summary>
Public Class T4ARCA_Code

End Class
