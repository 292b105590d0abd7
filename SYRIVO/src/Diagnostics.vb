Public Class Diagnostics

    Public Event AddElement(ByVal x As SYRIVO.DiagnosticElement)
    Public Event RemoveElement(ByVal errorLink As String)


    ''' <summary>
    ''' Stays Nothing until Initialize runs; until then Add and Remove do nothing and count returns
    ''' 0.
    ''' </summary>
    Public Items As ArrayList

    Public Sub New()
        ' Make sure this object is initiated here or somewhere that you can be sure of it's existence!
        'For instance, when you create systems, initialise the diagnostics module in the clstrust sub new!!
        Items = Nothing
    End Sub

    Public Sub Add(ByVal x As SYRIVO.DiagnosticElement)
        Dim bln As Boolean
        Dim tElem As SYRIVO.DiagnosticElement
        If Items Is Nothing Then Exit Sub
        bln = False


        For Each tElem In Items
            ' Links match ignoring case and surrounding spaces, so "abc " counts as a duplicate of
            ' "ABC".
            If tElem.ErrorLink.ToUpper.Trim = x.ErrorLink.ToUpper.Trim Then
                bln = True
                Exit For
            End If
        Next tElem
        If bln = False Then
            Items.Add(x)
        End If

        ' Raised even when the link was already listed and nothing was added.
        RaiseEvent AddElement(x)


    End Sub

    Public Sub Remove(ByVal errorLink As String)
        If Items Is Nothing Then Exit Sub


        For Each tElem As SYRIVO.DiagnosticElement In Items
            If tElem.ErrorLink.ToUpper.Trim = errorLink.ToUpper.Trim Then
                Items.Remove(tElem)
                ' Leaving the loop at once is required, because enumerating on after the list
                ' changes throws.
                Exit For
            End If
        Next tElem

        ' Raised whether or not a matching warning was found.
        RaiseEvent RemoveElement(errorLink)
    End Sub

    Public Function count() As Integer
        If Items Is Nothing Then Return 0

        count = Items.Count
    End Function

    Public Sub Initialize()
        Items = New ArrayList
    End Sub

    Public Function clear() As Integer
        If Items Is Nothing Then Exit Function
        Items.Clear()
    End Function


End Class
