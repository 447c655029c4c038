''' <summary>Archivos > Tablas > IVA: the VAT rates (IVA), shared by every company, with the percentage and the coefficient that splits the tax out of a total.</summary>
Public Class Iva
    Inherits Mantenimiento

    Friend nudPorcentaje As New NumericUpDown With {.DecimalPlaces = 2}
    Friend nudCoeficiente As New NumericUpDown With {.DecimalPlaces = 4}

    Public Sub New()
        MyBase.New()
        Name = "Iva"
        Text = "IVA"
        Tabla = New TablaSimple("IVA", "CODIVA", "NUMIVA", "DESIVA", "", "IVA")
        Campo("Porcentaje", nudPorcentaje, "PORCENTAJEIVA")
        Campo("Coeficiente", nudCoeficiente, "COHEFICIENTE")
    End Sub

End Class
