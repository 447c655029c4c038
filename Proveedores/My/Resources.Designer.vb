Namespace My.Resources

    ''' <summary>The program's own images (Resources/Resources.resx), as the designers read them.</summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Proveedores.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property archivo__2_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("archivo__2_", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property borrar__1_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("borrar__1_", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property buscar__1_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("buscar__1_", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property deletered() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("deletered", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property disk() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("disk", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property disquete__1_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("disquete__1_", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property disquete__1_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("disquete__1_1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property eliminar__2_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("eliminar__2_", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fast_forward() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fast_forward", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lapiz() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lapiz", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property new_document() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("new_document", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property next__1_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("next__1_", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property notas() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("notas", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property portapapeles() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("portapapeles", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property previous() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("previous", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refresh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refresh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rewind() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("rewind", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
