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

    <Fact>
    Public Sub Una_tasa_de_IVA_sin_importe_deshace_el_alta_o_la_modificacion_y_no_la_da_por_grabada()
        Dim datos As New SentFacturaAPagar.FacturaAPagar
        Dim iva As DataTable = New Funcion.Funcion().MakeTableMIVA(Nothing)
        iva.Rows.Add(1, "10", "IVA 10%", DBNull.Value, DBNull.Value)
        Dim codigo As Long = -1
        Pantallas.Dialogos(Sub() codigo = datos.insertar(1, 0, 1, 1, 1, 1, 1, 1, "001-001-0003321", #3/5/2025#, "1", "1", "0", "1000", "0", "1000", "0", "",
            "1", New DataTable, 1, "0", iva, "", "0", "0", "", "", "", 0, "", "1", "0", "0", "0"))
        Assert.Equal(0L, codigo)
        Assert.Equal(0L, New Funcion.Funcion().Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", "001-001-0003321", "1"))

        codigo = datos.insertar(1, 0, 1, 1, 1, 1, 1, 1, "001-001-0003322", #3/5/2025#, "1", "1", "0", "1000", "0", "1000", "0", "",
            "1", New DataTable, 1, "0", New DataTable, "", "0", "0", "", "", "", 0, "", "1", "0", "0", "0")
        Dim modificada As Boolean = True
        Pantallas.Dialogos(Sub() modificada = datos.Modificar(1, codigo, 1, 1, 1, 1, 1, 1, "001-001-0003322", #3/5/2025#, "1", "1", "0", "2000", "0", "2000", "0",
            "", New DataTable, 1, "0", iva, "", "0", "0"))
        Assert.False(modificada)
        Assert.Equal(1000L, New Funcion.Funcion().Validar_Tabla("TOTALCOMPRA", "COMPRAS", "CODCOMPRA", codigo, "1"))
    End Sub

End Class
