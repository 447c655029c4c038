''' <summary>
''' Proveedores > Madre: the companies (EMPRESA) whose data the program keeps, with the name and
''' tax number (RUC) of each. Nothing in the program says more of this screen than its name and
''' its place, beside Cambiar de Empresa; it opens with no permission check.
''' </summary>
Public Class Madre
    Inherits Mantenimiento

    Friend txtRazonSocial As New TextBox With {.MaxLength = 60, .Width = 300}
    Friend txtRuc As New TextBox With {.MaxLength = 20}

    Public Sub New()
        MyBase.New()
        Name = "Madre"
        Text = "Empresas"
        lblDescripcion.Text = "Nombre"
        Tabla = New TablaSimple("EMPRESA", "CODEMPRESA", "", "NOMFANTASIA", "", "Empresa")
        Campo("Razón social", txtRazonSocial, "NOMCONTRIBUYENTE")
        Campo("RUC", txtRuc, "RUCCONTRIBUYENTE")
    End Sub

End Class
