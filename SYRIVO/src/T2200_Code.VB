Public Class T2200_Code

End Class
