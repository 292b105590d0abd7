Imports DT

Partial Public Class BTObjects

    ''' <summary>
    ''' Makes T5013TEMP, the table that T5013 slips print from (one row per partner's slip and copy,
    ''' ordered by CopyNumber), afresh from the company's T5013 slips that slipFilter keeps.
    ''' </summary>
    Public Shared Sub PopulateT5013Temp(ByVal companyNumber As String, ByVal slipFilter As String)
        Dim db As DataAccess = DataAccessInterface.DTMain
        If db.TableExists("T5013TEMP") Then db.ExecuteSQL("Drop Table T5013TEMP", False)
        db.OpenConnection()
        Using cmd As IDbCommand = db.DbConnection.CreateCommand()
            cmd.CommandText = "Select T5013.*, 1 As CopyNumber Into T5013TEMP From T5013 Where CompanyNumber = ? And " & slipFilter
            Dim p As IDbDataParameter = cmd.CreateParameter()
            p.Value = companyNumber
            cmd.Parameters.Add(p)
            cmd.ExecuteNonQuery()
        End Using
        db.CloseConnection()
    End Sub

End Class
