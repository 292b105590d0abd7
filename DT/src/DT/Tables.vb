' Builds in-memory schema metadata by having each shared Load method create or extend a definition
' object and append it to an ArrayList the caller owns. Field definitions get their null rule,
' default value, auto-number and memo flags filled in from the data type and name. Index and
' primary-key entries are merged, so repeated calls for the same index or table add columns to one
' entry, in call order. The private constructor means only the shared methods are used.
Option Strict Off
Option Explicit On

Imports Common.CommonSpace.EFT
Namespace DT
Partial Public NotInheritable Class Tables

    Public Const NoConvert As String = "X"
    Public Const NoConvert_Calc As String = "X"
    Public Const NoConvert_CalcA As String = "X"
    Public Const NoConvert_CalcB As String = "X"
    Public Const NoConvert_CalcC As String = "X"
    Public Const NoConvert_CalcD As String = "X"

    'this is for the private constructor '
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Appends one ConstraintDefinition per call without looking for an existing entry, so two
    ''' calls with the same constraint name give two entries.
    ''' </summary>
    Public Shared Sub LoadForeignConstraintArray(ByVal constraints As ArrayList, ByVal constraintName As String, ByVal table1Name As String, ByVal table2Name As String, ByVal column1Name As String)

        Dim pdr As Common.CommonSpace.ConstraintDefinition

        pdr = New Common.CommonSpace.ConstraintDefinition
        pdr.ConstraintName = constraintName
        pdr.Column1Name = column1Name
        pdr.Table1Name = table1Name
        pdr.Table2Name = table2Name

        constraints.Add(pdr)

    End Sub

    '#########################################################################################
    '
    '   This is where the field array definition is persisted .
    '
    '#########################################################################################
    Public Shared Sub LoadFieldArray(ByVal fields As ArrayList, ByVal tableName As String, ByVal convertFieldName As String, _
    ByVal fieldName As String, ByVal dataType As Common.CommonSpace.EFT, ByVal fieldSize As Integer, _
    Optional ByVal convertKeepValue As Boolean = False, _
    Optional ByVal defaultValue As String = "!X!", Optional ByVal allowsNull As Boolean = False)

        Dim fdr As Common.CommonSpace.FieldDefinition

        ' if we are not forcing it to be true, then Keys, Booleans cannot be null
        If Not allowsNull Then
            Select Case dataType
                Case BF : allowsNull = False
                Case L_I : allowsNull = False
                Case ADATE : allowsNull = True
                Case KEY : allowsNull = False
                Case MON : allowsNull = False
                Case INT : allowsNull = False
                Case Common.CommonSpace.EFT.MEMO : allowsNull = False
                Case STR : allowsNull = False
                Case Else : MsgBox("Missing datatype")
            End Select
        End If
        ' "!X!" marks an omitted default, so a caller's explicit "" is kept. For example, INT
        ' becomes "0" and BF becomes "False". An unlisted type shows a message and keeps "!X!" as
        ' its default.
        If defaultValue = "!X!" Then
            Select Case dataType
                Case BF : defaultValue = "False"
                Case L_I : defaultValue = "0"
                Case ADATE : defaultValue = ""
                Case KEY : defaultValue = "0"
                Case MON : defaultValue = "0"
                Case INT : defaultValue = "0"
                Case Common.CommonSpace.EFT.MEMO : defaultValue = ""
                Case STR : defaultValue = ""
                Case Else : MsgBox("Missing datatype")
            End Select

        End If
        fdr = New Common.CommonSpace.FieldDefinition
        fdr.TableName = tableName
        fdr.FieldName = fieldName
        fdr.DataType = dataType
        fdr.Size = fieldSize
        fdr.ConvertFieldName = convertFieldName
        fdr.ConvertKeepValue = convertKeepValue
        fdr.DefaultValue = defaultValue
        fdr.AllowsNull = allowsNull
        ' Auto-number is decided by the name alone, case-insensitively, whatever the data type:
        ' "Order_id" is True, while "OrderID" is False.
        If fieldName.ToUpper.EndsWith("_ID") Then
            fdr.IsAutoNumber = True
        Else
            fdr.IsAutoNumber = False
        End If
        If dataType = Common.CommonSpace.EFT.MEMO Then
            fdr.IsMemo = True
        Else
            fdr.IsMemo = False
        End If

        fields.Add(fdr)

    End Sub

    Public Shared Sub LoadIndexArray(ByVal indexes As ArrayList, ByVal indexTableName As String, ByVal indexName As String, _
    ByVal fieldName As String)

        Dim newIndex As Boolean
        Dim idr As Common.CommonSpace.IndexDefinition

        newIndex = True
        idr = New Common.CommonSpace.IndexDefinition

        ' The search needs both the table name and the index name to match. The first match takes
        ' the field, so a composite index lists its columns in call order. Unlike primary keys, a
        ' field already in the index is not checked for and would be added again.
        For Each idr In indexes

            If idr.IndexTableName = indexTableName And idr.IndexName = indexName Then
                ' add the fieldName to the existing idr
                idr.IndexFieldNames.Add(fieldName)
                newIndex = False
                Exit For

            End If

        Next

        ' With no match, a fresh entry with its own field list is created for this table and index
        ' name.
        If newIndex Then

            idr = New Common.CommonSpace.IndexDefinition
            idr.IndexFieldNames = New ArrayList
            idr.IndexFieldNames.Add(fieldName)
            idr.IndexName = indexName
            idr.IndexTableName = indexTableName

            indexes.Add(idr)

        End If

    End Sub

    Public Shared Sub LoadPrimaryKeyArray(ByVal primaryKeys As ArrayList, ByVal tableName As String, ByVal columnName As String, ByVal constraintName As String)
        Dim newPk As Boolean
        Dim pkdr As Common.CommonSpace.PrimaryKeyDefinition
        Dim fieldName As String
        newPk = True
        pkdr = New Common.CommonSpace.PrimaryKeyDefinition

        ' Primary keys are grouped by table only. Columns are compared with ToUpper, so "ID" after
        ' "id" is skipped and only the first spelling is stored. A constraintName passed on a
        ' later call for the same table is ignored.
        For Each pkdr In primaryKeys
            If pkdr.TableName = tableName Then
                Dim found As Boolean
                found = False
                For Each fieldName In pkdr.KeyFieldNames
                    If fieldName.ToUpper = columnName.ToUpper Then
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then pkdr.KeyFieldNames.Add(columnName)
                newPk = False
                Exit For
            End If
        Next

        ' The first call for a table fixes the constraint name that the entry keeps.
        If newPk Then
            pkdr = New Common.CommonSpace.PrimaryKeyDefinition
            pkdr.KeyFieldNames = New ArrayList
            pkdr.KeyFieldNames.Add(columnName)
            pkdr.ConstraintName = constraintName
            pkdr.TableName = tableName
            primaryKeys.Add(pkdr)
        End If
    End Sub

End Class
End Namespace
