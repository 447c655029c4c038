''' <summary>Archivos > Tablas > Geografía > País: the countries (PAIS), shared by every company; numbered by their code.</summary>
Public Class Pais
    Inherits Mantenimiento

    Public Sub New()
        MyBase.New()
        Name = "Pais"
        Text = "Países"
        Tabla = New TablaSimple("PAIS", "CODPAIS", "", "DESPAIS", "", "País")
    End Sub

End Class
