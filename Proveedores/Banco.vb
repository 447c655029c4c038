''' <summary>Archivos > Tablas > Bancos: the company's banks (BANCO).</summary>
Public Class Banco
    Inherits Mantenimiento

    Public Sub New()
        MyBase.New()
        Name = "Banco"
        Text = "Bancos"
        Tabla = New TablaSimple("BANCO", "CODBANCO", "NUMBANCO", "DESBANCO", "CODEMPRESA", "Banco")
    End Sub

End Class
