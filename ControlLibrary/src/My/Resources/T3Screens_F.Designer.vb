Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class T3Screens_F

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ControlLibrary.T3Screens_F", GetType(T3Screens_F).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16RET_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16RET_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16RET_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16RET_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16RET_pg_0003() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16RET_pg_0003", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16RET_pg_0004() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16RET_pg_0004", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16SCHA_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16SCHA_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16SCHA_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16SCHA_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16SCHB_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16SCHB_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16SCHB_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16SCHB_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16SCHC_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16SCHC_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16SCHC_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16SCHC_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16SCHD_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16SCHD_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16SCHD_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16SCHD_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RL16SCHE_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RL16SCHE_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3AB_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3AB_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3AB_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3AB_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3ABMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3ABMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3ABMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3ABMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3BC_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3BC_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3BC_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3BC_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3BCMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3BCMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3BCMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3BCMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3MB_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3MB_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3MB_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3MB_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3MBMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3MBMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3MBMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3MBMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3MJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3MJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3MJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3MJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3MJ_pg_0003() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3MJ_pg_0003", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3MJ_pg_0004() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3MJ_pg_0004", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NB_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NB_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NB_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NB_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NBMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NBMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NBMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NBMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NL_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NL_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NL_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NL_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NLMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NLMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NLMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NLMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NS_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NS_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NS_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NS_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NSMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NSMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NSMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NSMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NT_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NT_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NT_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NT_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NTMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NTMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NTMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NTMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NU_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NU_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NU_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NU_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NUMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NUMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3NUMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3NUMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3ON_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3ON_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3ON_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3ON_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3ONMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3ONMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3ONMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3ONMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3PE_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3PE_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3PE_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3PE_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3PEMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3PEMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3PEMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3PEMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3RET_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3RET_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3RET_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3RET_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3RET_pg_0003() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3RET_pg_0003", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3RET_pg_0004() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3RET_pg_0004", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH1_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH1_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH10_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH10_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH10_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH10_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH11_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH11_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH11_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH11_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH12_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH12_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH12_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH12_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH12_pg_0003() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH12_pg_0003", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH12_pg_0004() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH12_pg_0004", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH12_pg_0005() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH12_pg_0005", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH12_pg_0006() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH12_pg_0006", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH12A_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH12A_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH1A_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH1A_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH2_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH2_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH3_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH3_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH3_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH3_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH4_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH4_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH4_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH4_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH5_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH5_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH5_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH5_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH5_pg_0003() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH5_pg_0003", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH5_pg_0004() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH5_pg_0004", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH6_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH6_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH7_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH7_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH8_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH8_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SCH9_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SCH9_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SK_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SK_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SK_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SK_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SKMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SKMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SKMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SKMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SUM_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SUM_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3SUM_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3SUM_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3XX_pg_1624() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3XX_pg_1624", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3YT_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3YT_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3YT_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3YT_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3YTMJ_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3YTMJ_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property T3YTMJ_pg_0002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("T3YTMJ_pg_0002", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TEST_pg_0001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TEST_pg_0001", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
