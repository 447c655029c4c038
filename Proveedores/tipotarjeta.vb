''' <summary>Archivos > Tablas > Tipo de Tarjeta: the company's card types (TIPOTARJETA).</summary>
Public Class tipotarjeta
    Inherits Mantenimiento

    Public Sub New()
        MyBase.New()
        Name = "tipotarjeta"
        Text = "Tipos de Tarjeta"
        Tabla = New TablaSimple("TIPOTARJETA", "CODTARJETA", "NUMTIPOTARJE", "DESTARJETA", "CODEMPRESA", "Tipo de Tarjeta")
    End Sub

End Class
