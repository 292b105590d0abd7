' Checks table T3RET for repeated rows: LoadTableT3 fills a list of row strings, and each repeat
' pops a message box.
Imports System.Data.SqlClient

Namespace DT
Partial Public Class TablesT3

	Public Const NoConvert_NewT4N As String = "X"
	Public Const NoConvert_CalcA As String = "X"
	Public Const NoConvert_CalcB As String = "X"

	Public Shared Sub VerifyTables()
		VerifyTable("T3RET")
	End Sub

	Public Shared Sub VerifyTable(ByVal TableName As String)
		Dim lstData As New ArrayList
		Dim lstDupKeys As New ArrayList
		Dim lstMissing As New ArrayList
		Dim lstInvalid As New ArrayList
		LoadTableT3(TableName, lstData, lstDupKeys, lstMissing, lstInvalid)

		Dim lstTested As New ArrayList

		For Each Row As String In lstData
			' Contains compares strings by value; a row appearing three times shows two boxes, the
			' first copy none.
			If lstTested.Contains(Row) Then
				MsgBox(Row)
			Else
				lstTested.Add(Row)
			End If
		Next
	End Sub

End Class 'TablesT3
End Namespace
