''' <summary>
''' Raises four events for this object. dce, MPE and the events they raise read TableName,
''' GetValueByProperty and GetPickListItemName through an Object-typed copy of Me, so those members
''' resolve only at runtime.
''' </summary>
Public Class CrudS


#Region "Events"

    Public Event DataChangedEvent2(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent2(ByVal sender As Object)
    Public Event MaintainPicklistEvent2(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent2()
#End Region

#Region "In Routines"
    Sub dce()

        Dim obj As Object = Me
        ' Always reports the Delete action.
        RaiseEvent DataChangedEvent2(obj.TableName, Common.Globals3.ActionType.Delete)

    End Sub

    Sub cre()

        RaiseEvent CloseRequestedEvent2(Me)

    End Sub

    Sub lpe()

        RaiseEvent LoadPicklistEvent2()

    End Sub

    Sub MPE()

        Dim ID As Integer
        Dim obj As Object = Me
        ' The property name is built from the table name, so a TableName of Items reads Items_ID;
        ' the value is held as Integer and widened to Double for slipId.
        ID = obj.GetValueByProperty(obj.tablename + "_ID")

        ' Mode is always "U".
        RaiseEvent MaintainPicklistEvent2("U", ID, obj.GetPickListItemName)


    End Sub


#End Region


End Class
