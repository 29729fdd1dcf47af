Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("LorviNor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Arrow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Arrow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackSlash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackSlash", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Horizontal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Horizontal", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HorizontalDot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HorizontalDot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Icon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Slash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Slash", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Splash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Splash", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VerticalDot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("VerticalDot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Vetical() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Vetical", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
