''' <summary>
''' The connection helper under the name some screens use (Abrir/Cerrar); the same thing as ABD.
''' </summary>
Public Class ConnectionManager
    Inherits ABD
End Class
