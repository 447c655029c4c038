''' <summary>The purchase book. The screens only create it; none of its members is used.</summary>
Public Class LibroCompra
End Class
