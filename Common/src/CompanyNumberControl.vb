''' <summary>
''' These flags are Shared, so every form in the process reads and writes the same values.
''' </summary>
Public Class CompanyNumberControl

    Public Shared CompanyNumberChanging As Boolean
    Public Shared CompanyNumberChangeState As Integer   '0 legasy state, 1 unsaved changes. 2 About to Save changes
    Public Shared Suspended As Boolean

End Class
