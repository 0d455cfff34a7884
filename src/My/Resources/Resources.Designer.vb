Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartDeviceProject1.Resources", GetType(Resources).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_0", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_5", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_7", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_8", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_9", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _exit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_exit", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Adjust() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Adjust", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AdjustAuto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AdjustAuto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AdjustDay() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AdjustDay", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AdjustPeriod() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AdjustPeriod", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Alternate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Alternate", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AutoLoad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoLoad", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BalanceDue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BalanceDue", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BatchIng() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BatchIng", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BatchIngOn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BatchIngOn", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BatchPenList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BatchPenList", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BatchRec() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BatchRec", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BatchRecIng() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BatchRecIng", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BatchRecOn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BatchRecOn", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ByPen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ByPen", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CalendarOnly() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CalendarOnly", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CleanList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CleanList", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CleanPen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CleanPen", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CleanRecipe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CleanRecipe", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Clear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Clear", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Company() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Company", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Count() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Count", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Dec() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dec", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DM", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DropPreview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DropPreview", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Edit", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Enter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Enter", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ESC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ESC", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FeedForemanBar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FeedForemanBar", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FeedForemanTouchLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FeedForemanTouchLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FF_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FF_Sml", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Find() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Find", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ForemanNewLogin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ForemanNewLogin", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FW() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FW", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Go() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Go", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Hist() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Hist", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Home() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Home", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IngAdv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IngAdv", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IngOrder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IngOrder", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LeftArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LeftArrow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LeftNext() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LeftNext", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Manual() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Manual", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mix() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mix", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MixTimerAdv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MixTimerAdv", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_AdjustAuto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_AdjustAuto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_AdjustDay() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_AdjustDay", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_AdjustPeriod() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_AdjustPeriod", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_Alias() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_Alias", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_Alternate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_Alternate", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_Auto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_Auto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_BalanceDue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_BalanceDue", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_BatchIng() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_BatchIng", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_BatchPenList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_BatchPenList", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_BatchRec() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_BatchRec", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_BatchRecIng() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_BatchRecIng", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_ByPen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_ByPen", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_CleanList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_CleanList", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_CleanPen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_CleanPen", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_CleanRecipe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_CleanRecipe", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_Company() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_Company", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_Count() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_Count", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_DM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_DM", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_IngAdv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_IngAdv", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_IngOrder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_IngOrder", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_LeftArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_LeftArrow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_LeftNext() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_LeftNext", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_Manual() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_Manual", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_MixTimerAdv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_MixTimerAdv", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_OnOff() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_OnOff", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_PenAdv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_PenAdv", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_Premix() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_Premix", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_Preview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_Preview", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_RecipeAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_RecipeAll", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_RecipeOne() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_RecipeOne", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_RightArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_RightArrow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_RightNext() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_RightNext", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_SelectDrop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_SelectDrop", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property N_Users() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N_Users", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NumericKeyPad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NumericKeyPad", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OnOff() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OnOff", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pause", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PenAdv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PenAdv", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Premix() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Premix", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Preview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Preview", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RecipeAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RecipeAll", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RecipeOne() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RecipeOne", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Refresh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Refresh", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RightArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RightArrow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RightNext() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RightNext", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ScaleGold() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ScaleGold", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ScaleOnly() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ScaleOnly", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SelectDrop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SelectDrop", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmallForemanBar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmallForemanBar", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TouchLoginLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TouchLoginLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TruckAlias() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TruckAlias", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property USB_Go() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("USB_Go", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property USB_Stop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("USB_Stop", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Users() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Users", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
