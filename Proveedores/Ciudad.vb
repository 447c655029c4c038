''' <summary>Archivos > Tablas > Geografía > Ciudad: the cities (CIUDAD) and the department of each.</summary>
Public Class Ciudad
    Inherits Mantenimiento

    Friend cboDepartamento As New ComboBox

    Public Sub New()
        MyBase.New()
        Name = "Ciudad"
        Text = "Ciudades"
        Tabla = New TablaSimple("CIUDAD", "CODCIUDAD", "", "DESCIUDAD", "", "Ciudad")
        Campo("Departamento", cboDepartamento, "CODDEPARTAMENTO")
    End Sub

    Protected Overrides Sub CargarListas()
        Lista(cboDepartamento, New TablaSimple("DEPARTAMENTO", "CODDEPARTAMENTO", "", "DESDEPARTAMENTO", "", ""))
    End Sub

End Class
