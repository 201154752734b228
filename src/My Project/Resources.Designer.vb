Namespace My.Resources

    ''' <summary>
    ''' The plug-in's images, read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("aitextraspi_variants.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property bulk_variant_create_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bulk_variant_create_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bulk_variant_create_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bulk_variant_create_32x32"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module

End Namespace
