' Part of Crud that deals with trust schedule forms. Dispose sets Suspended before calling
' DisposeMe. HasTrustLocationChanged compares a T3RET schedule's province and multi-jurisdiction
' flags with its original values. The two Add methods build T3MJ and T3ONMJ schedule objects that
' list each other, and T3RET, in AssociatedForms, then hand them to a late-bound driver. They add
' each object first and register its event handlers after.
Partial Public Class Crud
    Implements IDisposable

#Region " Public Properties & Data Types "

#Region " Properties "

    Public Enum TrustType
        Testamentary
        InterVivos
        unknown
    End Enum

#End Region

#Region "Structures"

    ''' <summary>
    ''' Pairs a late-bound control with a Boolean enabled state; the constructor only copies the two
    ''' arguments.
    ''' </summary>
    Structure suspendStackElement
        Dim control As Object
        Dim enabled As Boolean
        Sub New(ByVal control_ As Object, ByVal enabled_ As Boolean)
            control = control_
            enabled = enabled_
        End Sub
    End Structure

#End Region

    ''' <summary>
    ''' IDisposable: hides the data-entry object from recalculation, then releases its lists and
    ''' form references (DisposeMe). Classes that write their own Dispose do the same.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Suspended = True
        DisposeMe()
    End Sub

#Region "Events"
    Public Delegate Sub RequestedAfterAddEventEventHandler()
    Public Delegate Sub RequestedBeforeAddEventEventHandler()
#End Region

#End Region

    ''' <summary>
    ''' Scans the province and then twelve flags, returning True at the first current value that
    ''' differs from its OrigValues entry; the order affects only which check ends the scan, not the
    ''' result.
    ''' </summary>
    Function HasTrustLocationChanged(ByVal T3ret As T3RETSchedule) As Boolean

        'check for changes in the minimum fields
        'Trust Residence Code
        'NeedMJ_HST_MB_NB_NL_PE_NS_NT_NU_ON_SK

        If T3ret._TrustProvince <> GetOrigValue("_TrustProvince", T3ret.OrigValues) Then Return True
        If T3ret._NeedMJ <> GetOrigValue("_NeedMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedABMJ <> GetOrigValue("_NeedABMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedBCMJ <> GetOrigValue("_NeedBCMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedMBMJ <> GetOrigValue("_NeedMBMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedNBMJ <> GetOrigValue("_NeedNBMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedNLMJ <> GetOrigValue("_NeedNLMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedNSMJ <> GetOrigValue("_NeedNSMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedNTMJ <> GetOrigValue("_NeedNTMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedNUMJ <> GetOrigValue("_NeedNUMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedONMJ <> GetOrigValue("_NeedONMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedPEMJ <> GetOrigValue("_NeedPEMJ", T3ret.OrigValues) Then Return True
        If T3ret._NeedSKMJ <> GetOrigValue("_NeedSKMJ", T3ret.OrigValues) Then Return True

        ' Reached only when all thirteen comparisons found no difference.
        Return False


    End Function

    ''' <summary>
    ''' deDriver is typed Object, so Add and AddEventHandlersForHiddenClasses are bound at runtime;
    ''' any str other than "T3MJ" does nothing.
    ''' </summary>
    Sub AddFormsExtendedMJ(ByVal deDriver As Object, ByVal str As String)

        If str = "T3MJ" Then
            Dim t3mj As New T3MJSCHEDULE(True, False)
            ' The child call runs first, so for "T3MJ" the list ends up as T3ONMJ, then T3RET.
            AddProvincialFormsMJ_Children(t3mj.AssociatedForms)
            t3mj.AssociatedForms.Add("T3RET")
            deDriver.Add(t3mj)
            deDriver.AddEventHandlersForHiddenClasses(t3mj)
        End If

    End Sub

    ''' <summary>
    ''' Changes the caller's list in place by appending only "T3ONMJ".
    ''' </summary>
    Public Sub AddProvincialFormsMJ_Children(ByVal associatedForms_ As ArrayList)
        associatedForms_.Add("T3ONMJ")
    End Sub

    Sub AddProvincialFormsExtendedMJ_Children(ByVal deDriver As Object, ByVal str As String)

        ' Counterpart of AddFormsExtendedMJ: T3ONMJ lists T3MJ while T3MJ lists T3ONMJ, so each
        ' schedule refers to the other.
        If str = "T3ONMJ" Then
            Dim T3ONMJ As New T3ONMJSCHEDULE(True, False)
            T3ONMJ.AssociatedForms.Add("T3MJ")
            deDriver.Add(T3ONMJ)
            deDriver.AddEventHandlersForHiddenClasses(T3ONMJ)
        End If

    End Sub

End Class
