Partial Class OrdenCompraProveedores
    Inherits System.Windows.Forms.Form

End Class
