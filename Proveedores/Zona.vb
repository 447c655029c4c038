''' <summary>Archivos > Tablas > Geografía > Zona: the company's zones (ZONA) and the city of each.</summary>
Public Class Zona
    Inherits Mantenimiento

    Friend cboCiudad As New ComboBox

    Public Sub New()
        MyBase.New()
        Name = "Zona"
        Text = "Zonas"
        Tabla = New TablaSimple("ZONA", "CODZONA", "NUMZONA", "DESZONA", "CODEMPRESA", "Zona")
        Campo("Ciudad", cboCiudad, "CODCIUDAD")
    End Sub

    Protected Overrides Sub CargarListas()
        Lista(cboCiudad, New TablaSimple("CIUDAD", "CODCIUDAD", "", "DESCIUDAD", "", ""))
    End Sub

End Class
