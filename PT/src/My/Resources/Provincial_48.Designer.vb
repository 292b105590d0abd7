Namespace My.Resources

    ''' <summary>
    ''' The strongly typed pictures of Provincial_48.resx.
    ''' </summary>
    Friend Class Provincial_48

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PT.Provincial_48", GetType(Provincial_48).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Canada() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Canada", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Class

End Namespace
