Public Class FakeObject  ' work around for occasional vb.core bug
	Public Shared Function gt(d as object) as System.Type
		' d must not be Nothing; GetType on Nothing throws NullReferenceException.
		Return d.GetType
	end function
End Class
