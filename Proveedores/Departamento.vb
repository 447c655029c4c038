''' <summary>Archivos > Tablas > Geografía > Departamento: the departments (DEPARTAMENTO) and the country of each.</summary>
Public Class Departamento
    Inherits Mantenimiento

    Friend cboPais As New ComboBox

    Public Sub New()
        MyBase.New()
        Name = "Departamento"
        Text = "Departamentos"
        Tabla = New TablaSimple("DEPARTAMENTO", "CODDEPARTAMENTO", "", "DESDEPARTAMENTO", "", "Departamento")
        Campo("País", cboPais, "CODPAIS")
    End Sub

    Protected Overrides Sub CargarListas()
        Lista(cboPais, New TablaSimple("PAIS", "CODPAIS", "", "DESPAIS", "", ""))
    End Sub

End Class
