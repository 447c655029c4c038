Imports Xunit

<Collection("BaseDeDatos")>
Public Class FacturaAPagarTests

    <Fact>
    Public Sub Una_cuota_con_fecha_invalida_deshace_la_factura_ya_grabada()
        Dim cuotas As New DataTable
        cuotas.Columns.Add("cuota")
        cuotas.Columns.Add("vencimiento")
        cuotas.Columns.Add("importe")
        cuotas.Rows.Add("1", "31/02/2025", "1.000,00")

        ' The purchase row is written first; the instalment's date fails, and the transaction
        ' "ComprobanteCompras" rolls back.
        Dim codigo As Long = New SentFacturaAPagar.FacturaAPagar().insertar(1, 0, 1, 1, 1, 1, 1, 1, "001-001-0009999",
            #3/5/2025#, "1", "1", "0", "1000", "0", "1000", "0", "", "1", cuotas, 1, "1", New DataTable, "", "0", "0", "",
            "", "", 0, "", "1", "0", "0", "0")

        Assert.Equal(0L, codigo)
        Assert.Equal(0L, New Funcion.Funcion().Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", "001-001-0009999", "1"))
    End Sub

End Class
