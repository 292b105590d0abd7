' Declares an empty T4PS_Code class, compiled only when specialprice is false or undefined.
#If Not specialprice Then

Public Class T4PS_Code

End Class
#End If
