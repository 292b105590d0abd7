Namespace My.Resources

    ''' <summary>
    ''' The strongly typed pictures of Resources.resx.
    ''' </summary>
    Friend Class Resources

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PT.Resources", GetType(Resources).Assembly)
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

        Friend Shared ReadOnly Property telvoLioLogo_2014() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("telvoLioLogo_2014", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property StartPage_bkg_upper_2013() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StartPage_bkg_upper_2013", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property StartPage_bkg_lower_2013() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StartPage_bkg_lower_2013", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tbMoveFirstSlip() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tbMoveFirstSlip", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tbMovePreviousSlip() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tbMovePreviousSlip", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tbMoveNextSlip() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tbMoveNextSlip", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tbMoveLastSlip() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tbMoveLastSlip", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tbNewSlip() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tbNewSlip", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tbDeleteSlip() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tbDeleteSlip", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tbFindSlip() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tbFindSlip", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tbRevert() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tbRevert", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tbPrintThisForm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tbPrintThisForm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Class

End Namespace
