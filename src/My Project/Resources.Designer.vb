Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Trader.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _1x() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1x", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1x_() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1x_", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property barcode() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("barcode", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Excel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Excel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GotoFirstRow() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GotoFirstRow", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GotoLastRow() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GotoLastRow", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Greybtn() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Greybtn", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LightBlueBtn() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LightBlueBtn", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PDF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PDF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property remove() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("remove", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveD() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveD", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveL() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveL", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
