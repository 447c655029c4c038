''' <summary>
''' Archivos > Tablas > Geografía > Sucursal: the company's branches (SUCURSAL) and the branch each
''' belongs to, if any (the branch lists show only the ones that belong to none).
''' </summary>
Public Class Sucursal
    Inherits Mantenimiento

    Friend cboPertenece As New ComboBox

    Public Sub New()
        MyBase.New()
        Name = "Sucursal"
        Text = "Sucursales"
        Tabla = New TablaSimple("SUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "DESSUCURSAL", "CODEMPRESA", "Sucursal")
        Campo("Pertenece a", cboPertenece, "CODSUCURSALPERTENECE")
    End Sub

    Protected Overrides Sub CargarListas()
        Lista(cboPertenece, New TablaSimple("SUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "DESSUCURSAL", "CODEMPRESA", ""), True)
    End Sub

End Class
