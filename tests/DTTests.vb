Imports Xunit
Imports Common.CommonSpace
Imports DT

' DT: the table templates name their column types with EFT, and those values are the type
' codes the data file reports, so one translation gives the DDL and compares with the file.
Public Class DTTests

    <Fact>
    Public Sub TemplateTypesTranslateToAccessTypes()
        Assert.Equal("currency", AccessDatabaseSetup.TranslateAccessDataType(EFT.Dec))
        Assert.Equal("memo", AccessDatabaseSetup.TranslateAccessDataType(EFT.Ove))
        Assert.Equal("smallint", AccessDatabaseSetup.TranslateAccessDataType(EFT.Shr))
        Assert.Equal("yesno", AccessDatabaseSetup.TranslateAccessDataType(EFT.Boo))
        Assert.Equal("date", AccessDatabaseSetup.TranslateAccessDataType(EFT.Dat))
        Assert.Equal("text", AccessDatabaseSetup.TranslateAccessDataType(CType(130, EFT)))

        Dim fields As New ArrayList
        Tables.LoadTable("COMPANY", fields, New ArrayList, New ArrayList, New ArrayList)
        Assert.NotEmpty(fields)
        For Each f As FieldDefinition In fields
            Assert.NotEqual("", AccessDatabaseSetup.TranslateAccessDataType(f.DataType))
        Next
        Dim id As FieldDefinition = fields.Cast(Of FieldDefinition).First(Function(f) f.FieldName = "COMPANY_ID")
        Assert.True(id.IsAutoNumber)
        Assert.False(id.AllowsNull)
    End Sub
End Class
