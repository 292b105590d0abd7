' Holds the schedule's stored fields (company number, identity, overrides text and amended flag)
' as plain properties over private backing fields, on top of Crud. InitFields blanks the editable
' fields, and the derived form class calls it at construction and before an add.
Option Strict Off
Option Explicit On

Public Class T5013S25_Schedule_Fields
	Inherits Crud
	
	
	Private m_CompanyNumber As String 
	Private m_T5013S25_ID As Integer 
	Private m_Overrides As String 
	Private m_Amended As Boolean 
	

	Public Property CompanyNumber() As String
	    Get
	        Return m_CompanyNumber
	    End Get
	    Set(ByVal Value As String)
	        m_CompanyNumber = Value
	    End Set
	End Property
	
	Public Property T5013S25_ID() As Integer
	    Get
	        Return m_T5013S25_ID
	    End Get
	    Set(ByVal Value As Integer)
	        m_T5013S25_ID = Value
	    End Set
	End Property
	
	Public Property _Overrides() As String
	    Get
	        Return m_Overrides
	    End Get
	    Set(ByVal Value As String)
	        m_Overrides = Value
	    End Set
	End Property
	
	Public Property _Amended() As Boolean
	    Get
	        Return m_Amended
	    End Get
	    Set(ByVal Value As Boolean)
	        m_Amended = Value
	    End Set
	End Property
	
	
	''' <summary>
	''' T5013S25_ID is left untouched, so re-initialising before an add keeps the previous identity
	''' value.
	''' </summary>
	Friend Sub InitFields()
		
		m_CompanyNumber = ""
		m_Overrides = ""
		m_Amended = False
		
		
	End Sub
	
End Class
