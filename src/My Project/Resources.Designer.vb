Namespace My.Resources

    ''' <summary>
    ''' The program's images from Resources.resx. Both are blank placeholders.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("PlanetWheelShortcuts.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property pws_icon() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("pws_icon"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MyCommerce_LOGO() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MyCommerce_LOGO"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
