Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  强类型资源类，用于查找本地化的字符串等。
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("renvodex.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = Value
            End Set
        End Property

        Friend ReadOnly Property deal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("deal", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property min() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("min", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property success() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("success", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wrong() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wrong", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
