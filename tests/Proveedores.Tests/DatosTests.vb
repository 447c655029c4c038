Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports Xunit

''' <summary>
''' The rules the data parts' own methods rest on, through each class against the database
''' stand-in; each class of tests works on suppliers, numbers and machines of its own.
''' </summary>
Public MustInherit Class PruebaDeDatos
    Implements IDisposable

    Private ReadOnly culturaAnterior As CultureInfo = Thread.CurrentThread.CurrentCulture

    Protected Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-PY")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = culturaAnterior
    End Sub

    ''' <summary>Runs the statement with its values bound as @p0, @p1, ... and gives back the first column of the first row.</summary>
    Protected Shared Function Valor(ByVal sql As String, ParamArray valores() As Object) As Object
        Using cnn As New SqlConnection(BD.ABD.Conexion)
            cnn.Open()
            Dim cmd As New SqlCommand(sql, cnn)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Protected Shared Function NuevoProveedor(ByVal codigo As Integer) As Integer
        Valor("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO, CODZONA) VALUES (@p0, 1, 1, @p1, 'PROVEEDOR', @p1, 1)", codigo, CStr(codigo))
        Return codigo
    End Function

    ''' <summary>A purchase of the supplier (cash: modalidad 0) and, when cuota is given, its one instalment; gives back its code.</summary>
    Protected Shared Function NuevaCompra(ByVal proveedor As Integer, ByVal fecha As String, ByVal modalidad As Integer, ByVal moneda As Integer,
                                     ByVal cotizacion As Decimal, ByVal gravada As Decimal, Optional ByVal cuota As Decimal = 0) As Long
        Dim codigo As Long = CLng(Valor("SELECT ISNULL(MAX(CODCOMPRA), 0) + 1 FROM COMPRAS"))
        Valor("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, " &
              "MODALIDADPAGO, COTIZACION1, COTIZACION2, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, TOTALCOMPRA) VALUES (@p0, 1, 1, @p1, 1, @p2, @p3, @p4, @p5, @p6, @p6, 0, @p7, 0, 0, @p7)",
              codigo, proveedor, moneda, "001-001-" & codigo, fecha, modalidad, cotizacion, gravada)
        If cuota > 0 Then
            Valor("INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (@p0, 1, 1, @p1, @p2, @p2)", codigo, fecha, cuota)
        End If
        Return codigo
    End Function

    ''' <summary>The purchase lines of a withholding voucher as the withholding screens fill them (amounts as typed).</summary>
    Protected Shared Function DetalleRetencion(ByVal compra As Long) As DataTable
        Dim dt As New DataTable
        For Each columna As String In {"CODCOMPRA", "CUOTA", "CODMONEDACOMPRA", "COT1COMPRA", "COT2COMPRA", "TOTALMONEDACOMPRA", "TOTALCOMPRA",
                                       "TOTALIVA", "IMPORTEGRAVADA", "IMPORTEEXENTA", "PORCENTAJE", "IMPORTERETENIDO", "PORCENTAJERENTA", "IMPORTERENTA"}
            dt.Columns.Add(columna)
        Next
        dt.Rows.Add(compra, 1, 1, "1", "1", "13.579,50", "13.579,50", "1.234,50", "12.345,00", "0", "30", "370,35", "0", "0")
        Return dt
    End Function

    ''' <summary>A withholding by type (IVA 30%) of the supplier as Insertar saves it, with no purchase yet; gives back its code.</summary>
    Protected Shared Function NuevaRetencion(ByVal proveedor As Integer, ByVal numero As String) As Long
        Dim codigo As Long = CLng(Valor("SELECT ISNULL(MAX(CODRETEN), 0) + 1 FROM PAGORETENCION"))
        Valor("INSERT INTO PAGORETENCION (CODRETEN, CODEMPRESA, CODSUCURSAL, CODUSUARIO, CODCOMPROBANTE, CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, " &
              "NUMRETEN, FECHA, ESTADO, VALORIVA, MONTO, BASE, IMPORTE, MONTOIVA, MONTORENTA) VALUES (@p0, 1, 1, 1, 3, @p1, 1, 1, 1, @p2, '10/03/2025', 0, " &
              "2727, 30000, 27273, 24690, 24690, 0)", codigo, proveedor, numero)
        Valor("INSERT INTO PAGOTIPORETEN (CODRETEN, CODEMPRESA, CODUSUARIO, CODTIPORETEN, IMPORTE, PORCENTAJE) VALUES (@p0, 1, 1, 1, 24690, 30)", codigo)
        Return codigo
    End Function

    ''' <summary>The purchases of a withholding by type as ComprobanteReten lists them: one in guaranies, then one in dollars.</summary>
    Protected Shared Function ComprasEnDosMonedas(ByVal enGuaranies As Long, ByVal enDolares As Long) As DataTable
        Dim compras As New DataTable
        For Each columna As String In {"CODCOMPRA", "RetenCompra", "MonedaCompra", "Cot1Compra", "Cot2Compra"}
            compras.Columns.Add(columna)
        Next
        compras.Rows.Add(enGuaranies, "600", "GS", "1", "1")
        compras.Rows.Add(enDolares, "3,30", "DL", "7.300", "7.350")
        Return compras
    End Function

End Class

<Collection("BaseDeDatos")>
Public Class FacturaAPagarProveedoresTests
    Inherits PruebaDeDatos

    <Fact>
    Public Sub Insertar_contra_una_orden_baja_su_saldo_y_eliminar_lo_repone_y_borra_la_compra()
        Dim proveedor As Integer = NuevoProveedor(1808)
        Dim orden As Long = CLng(Valor("SELECT ISNULL(MAX(NROORDEN), 0) + 1 FROM ORDENPAGO"))
        Valor("INSERT INTO ORDENPAGO (NROORDEN, CODEMPRESA, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, ESTADO, IMPORTE, SALDO) VALUES (@p0, 1, 1, @p1, 1, 1, 500000, 500000)", orden, proveedor)
        Dim cuotas As New DataTable
        cuotas.Columns.Add("cuota")
        cuotas.Columns.Add("vencimiento")
        cuotas.Columns.Add("importe")
        cuotas.Rows.Add("1", "05/04/2025", "100.000")
        cuotas.Rows.Add("2", "05/05/2025", "50.000")
        Dim iva As New DataTable
        iva.Columns.Add("Codigo")
        iva.Columns.Add("Importe")
        iva.Columns.Add("Impuesto")
        iva.Rows.Add(3, "1.234,56", "112,23")
        Dim datos As New SentFacturaPagarProveedores.FacturaAPagarProveedores
        Dim compra As Long
        Assert.Empty(Dialogos(Sub() compra = datos.insertar(1, 0, 1, 1, 1, 1, proveedor, 1, "001-001-0001808", "05/03/2025", "1", "1", "0", "136364",
            "13636", "150000", "0", "", "1", cuotas, 1, "1", iva, "", "0", "0", CStr(orden), "", New DataTable, "0", New DataTable, New DataTable,
            New DataTable, New DataTable, New DataTable, "05/03/2025", "", "", "", "0", "0", 1, "")))

        Assert.NotEqual(0L, compra)
        Assert.Equal(350000D, CDec(Valor("SELECT SALDO FROM ORDENPAGO WHERE NROORDEN = @p0", orden)))
        Assert.Equal(1234.56D, CDec(Valor("SELECT IMPORTE FROM MAGICIVA WHERE CODCOMPRA = @p0", compra)))
        Assert.True(datos.ComparaSaldo(compra, 150000D, 1))
        Assert.False(datos.ComparaSaldo(compra, 100000D, 1))

        Dim eliminado As Boolean
        Assert.Empty(Dialogos(Sub() eliminado = datos.eliminar(compra, 1, cuotas, 1, proveedor, "1", "001-001-0001808", 1, "1", "1", "05/03/2025",
            "05/03/2025", "150000", 1, 1, orden)))
        Assert.True(eliminado)
        Assert.Equal(500000D, CDec(Valor("SELECT SALDO FROM ORDENPAGO WHERE NROORDEN = @p0", orden)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM COMPRAS WHERE CODCOMPRA = @p0", compra)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM FACTURAPAGAR WHERE CODCOMPRA = @p0", compra)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM MAGICIVA WHERE CODCOMPRA = @p0", compra)))
    End Sub

    <Fact>
    Public Sub DsAcumuladoFacturasContado_suma_las_compras_al_contado_del_mes_hasta_la_fecha()
        Dim proveedor As Integer = NuevoProveedor(1809)
        NuevaCompra(proveedor, "01/03/2025", 0, 1, 1, 1000)
        NuevaCompra(proveedor, "10/03/2025", 0, 1, 1, 200)
        NuevaCompra(proveedor, "28/02/2025", 0, 1, 1, 30000)
        NuevaCompra(proveedor, "11/03/2025", 0, 1, 1, 4000)
        NuevaCompra(proveedor, "05/03/2025", 1, 1, 1, 50000)
        NuevaCompra(proveedor, "05/03/2025", 0, 2, 7300, 10)
        Dim estaMisma As Long = NuevaCompra(proveedor, "06/03/2025", 0, 1, 1, 600000)

        Dim fila As DataRow = Nothing
        Assert.Empty(Dialogos(Sub() fila = New SentFacturaPagarProveedores.FacturaAPagarProveedores().DsAcumuladoFacturasContado(proveedor, "10/03/2025", 1, estaMisma).Rows(0)))

        Assert.Equal(1200D, CDec(fila("TOTALGRAVADAMONEDACOMPRA")))
        Assert.Equal(73000D, CDec(fila("TOTALGRAVADAOTRAMONEDA")))
    End Sub

    ''' <summary>A cash purchase of the supplier as Facturas a Pagar saves it (expense type 02, responsable 01); gives back its code.</summary>
    Private Shared Function Grabar(ByVal proveedor As Integer, ByVal numero As String, ByVal iva As DataTable) As Long
        Dim compra As Long
        Dialogos(Sub() compra = New SentFacturaPagarProveedores.FacturaAPagarProveedores().insertarCOPIACONRETENCION(1, 0, 1, 1, 1, 1, proveedor,
            1, numero, #3/5/2025#, "1", "1", "0", "136364", "13636", "150000", "0", "01", "1", New DataTable, 2, "0", iva, "", "0", "0", "",
            New DataTable, New DataTable, New DataTable, New DataTable, "05/03/2025", New DataTable, "", "", "", "0", "0", 1, "", 0, False, 0, 0))
        Return compra
    End Function

    Private Shared Function Iva(ByVal importe As String) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Codigo")
        dt.Columns.Add("Importe")
        dt.Columns.Add("Impuesto")
        dt.Rows.Add(3, importe, importe)
        Return dt
    End Function

    Private Shared Function Modificar(ByVal datos As SentFacturaPagarProveedores.FacturaAPagarProveedores, ByVal compra As Long,
                                      ByVal proveedor As Integer, ByVal fecha As Date, ByVal iva As DataTable) As Boolean
        Dim orden As String = CStr(Valor("SELECT NROORDEN FROM COMPRAS WHERE CODCOMPRA = @p0", compra))
        Dim modificado As Boolean
        Dialogos(Sub() modificado = datos.ModificarCONRETENCION(1, compra, 1, 1, 1, 1, proveedor, 1, "001-001-" & proveedor, fecha, "1", "1", "0",
            "136364", "13636", "150000", "0", "01", New DataTable, 2, "0", iva, "", "0", "0", New DataTable, New DataTable, New DataTable,
            New DataTable, 0, orden, "05/03/2025", New DataTable, 0, False, 0, "", 0))
        Return modificado
    End Function

    <Fact>
    Public Sub Un_IVA_que_no_se_graba_deshace_insertar_y_Modificar_y_no_se_da_por_grabado()
        Dim proveedor As Integer = NuevoProveedor(1880)
        Assert.Equal(0L, Grabar(proveedor, "001-001-1880", Iva("")))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM COMPRAS WHERE CODPROVEEDOR = @p0", proveedor)))

        Dim compra As Long = Grabar(proveedor, "001-001-1880", Iva("13.636"))
        Assert.NotEqual(0L, compra)
        Assert.False(Modificar(New SentFacturaPagarProveedores.FacturaAPagarProveedores, compra, proveedor, #3/5/2025#, Iva("")))
        Assert.Equal(13636D, CDec(Valor("SELECT IMPORTE FROM MAGICIVA WHERE CODCOMPRA = @p0", compra)))
    End Sub

    <Fact>
    Public Sub Modificar_sin_su_orden_de_pago_no_se_graba_y_no_deja_la_base_tomada()
        Dim proveedor As Integer = NuevoProveedor(1884)
        Dim compra As Long = Grabar(proveedor, "001-001-1884", Iva("13.636"))
        Valor("DELETE FROM ORDENPAGO WHERE CODCOMPRA = @p0", compra)

        Assert.False(Modificar(New SentFacturaPagarProveedores.FacturaAPagarProveedores, compra, proveedor, #3/15/2025#, Iva("13636")))
        ' The transaction Modificar began is undone: another connection writes at once.
        Valor("UPDATE COMPRAS SET OBSERVACION = 'SIN ORDEN' WHERE CODCOMPRA = @p0", compra)
        Assert.Equal("SIN ORDEN", CStr(Valor("SELECT OBSERVACION FROM COMPRAS WHERE CODCOMPRA = @p0", compra)))
    End Sub

    <Fact>
    Public Sub DsRecorrerDatosCompra_y_DsRecorrerDescripcion_dan_la_descripcion_del_tipo_de_gasto()
        Dim compra As Long = Grabar(NuevoProveedor(1881), "001-001-1881", Iva("13.636"))
        Dim datos As New SentFacturaPagarProveedores.FacturaAPagarProveedores
        Dim fila As DataRow = datos.DsRecorrerDatosCompra(compra, 1).Rows(0)
        Assert.Equal({"02", "GASTOS GENERALES"}, {fila("NUMTIPOGASTODET").ToString, fila("DESTIPOGASTODET").ToString})
        fila = datos.DsRecorrerDescripcion(compra, 1).Tables(0).Rows(0)
        Assert.Equal({"02", "GASTOS GENERALES"}, {fila("NUMTIPOGASTODET").ToString, fila("DESTIPOGASTODET").ToString})
    End Sub

    <Fact>
    Public Sub Modificar_graba_la_fecha_de_compra_con_otro_formato_regional()
        Dim proveedor As Integer = NuevoProveedor(1882)
        Dim compra As Long = Grabar(proveedor, "001-001-1882", Iva("13.636"))
        Dim datos As New SentFacturaPagarProveedores.FacturaAPagarProveedores
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")

        Assert.True(Modificar(datos, compra, proveedor, #3/15/2025#, Iva("13636")))
        Assert.Equal({"15/03/2025", "15/03/2025"}, {CStr(Valor("SELECT CONVERT(VARCHAR(10), FECHACOMPRA, 103) FROM COMPRAS WHERE CODCOMPRA = @p0", compra)),
                                                   CStr(Valor("SELECT CONVERT(VARCHAR(10), FECORDEN, 103) FROM ORDENPAGO WHERE CODCOMPRA = @p0", compra))})
        Assert.True(datos.ModificarTipoGasto(1, compra, 1, 1, 1, 1, proveedor, 1, "001-001-1882", #3/4/2025#, "1", "1", "0", "136364", "13636",
            "150000", "0", "01", New DataTable, 2, "0", New DataTable, "", "0", "0", "", New DataTable, "0", New DataTable, New DataTable,
            New DataTable, New DataTable, 0, "", "05/03/2025", ""))
        Assert.Equal("04/03/2025", CStr(Valor("SELECT CONVERT(VARCHAR(10), FECHACOMPRA, 103) FROM COMPRAS WHERE CODCOMPRA = @p0", compra)))
    End Sub

    <Fact>
    Public Sub ExisteCierre_en_una_instancia_nueva_busca_el_cierre_de_la_caja()
        Valor("INSERT INTO CAJACIERRE (CODEMPRESA, FECCIERRE, NUMCAJA, NUMCIERRE) VALUES (1, '07/03/2025', 883, 1)")
        Assert.True(New SentFacturaPagarProveedores.FacturaAPagarProveedores().ExisteCierre(883, 1, "07/03/2025", 2))
        Assert.False(New SentFacturaPagarProveedores.FacturaAPagarProveedores().ExisteCierre(883, 1, "08/03/2025", 2))
    End Sub

End Class

<Collection("BaseDeDatos")>
Public Class RentencionNuevoTests
    Inherits PruebaDeDatos

    <Fact>
    Public Sub Insertar_numera_con_sucursal_caja_y_7_cifras_libres_y_AnularRetencion_la_deja_en_cero()
        Dim proveedor As Integer = NuevoProveedor(1812)
        Valor("INSERT INTO DETPC (IP, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, ULTIMO) VALUES ('10.0.12.1', 1, 1, 3, 0)")
        ' Number 45 of branch 012 and till 018 is taken: the voucher gets 46.
        Valor("INSERT INTO PAGORETENCION (CODRETEN, CODEMPRESA, CODCOMPROBANTE, NUMRETEN, FECHA) VALUES (@p0, 1, 3, '0120180000045', '01/03/2025')",
              CLng(Valor("SELECT ISNULL(MAX(CODRETEN), 0) + 1 FROM PAGORETENCION")))
        Dim datos As New SentRetencionNuevo.RentencionNuevo
        Dim codigo As Long
        Assert.Empty(Dialogos(Sub() codigo = datos.Insertar(12345678, 3, "0120180000045", "10/03/2025", proveedor, 1, "1", "1", "13579.50", "12345",
            "1234.50", "0", "0", "370.35", "RETENCION IVA", "ADMIN", "80023456-1", DetalleRetencion(0), "10.0.12.1", "012", "018", 1, 1, 1, 77)))

        Assert.NotEqual(0L, codigo)
        Assert.Equal("0120180000046", Valor("SELECT NUMRETEN FROM PAGORETENCION WHERE CODRETEN = @p0", codigo))
        Assert.Equal("12345678", Valor("SELECT NROTIMBRADO FROM PAGORETENCION WHERE CODRETEN = @p0", codigo))
        Assert.Equal(77, CInt(Valor("SELECT NROORDEN FROM PAGORETENCION WHERE CODRETEN = @p0", codigo)))
        Assert.Equal(0, CInt(Valor("SELECT ESTADO FROM PAGORETENCION WHERE CODRETEN = @p0", codigo)))
        Assert.Equal(46, CInt(Valor("SELECT ULTIMO FROM DETPC WHERE IP = '10.0.12.1'")))
        Assert.Equal(13579.5D, CDec(Valor("SELECT IMPMONEDACOMPRA FROM PAGORETENFACTURA WHERE CODRETEN = @p0", codigo)))
        Assert.Equal(1234.5D, CDec(Valor("SELECT IVAMR FROM PAGORETENFACTURA WHERE CODRETEN = @p0", codigo)))
        Assert.Equal(370.35D, CDec(Valor("SELECT IMPORTEIVA FROM PAGORETENFACTURA WHERE CODRETEN = @p0", codigo)))

        Dim anulada As Boolean
        Assert.Empty(Dialogos(Sub() anulada = datos.AnularRetencion(codigo, 1, 3, CStr(proveedor), "0120180000046", "10/03/2025", "10/03/2025", 1, "1", "1", "370.35", 1, 1)))
        Assert.True(anulada)
        Assert.Equal(1, CInt(Valor("SELECT ESTADO FROM PAGORETENCION WHERE CODRETEN = @p0", codigo)))
        Assert.Equal(0D, CDec(Valor("SELECT IMPORTE + MONTO + BASE + VALORIVA + MONTOIVA FROM PAGORETENCION WHERE CODRETEN = @p0", codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PAGORETENFACTURA WHERE CODRETEN = @p0", codigo)))
    End Sub

    <Fact>
    Public Sub Modificar_de_RetencionNuevo_y_de_Retencion_guarda_cada_compra_con_su_moneda_y_cotizacion()
        Dim versiones As Object() = {New SentRetencionNuevo.RetencionNuevo, New SentRetencion.Retencion}
        For i As Integer = 0 To versiones.Length - 1
            Dim datos As Object = versiones(i)
            Dim proveedor As Integer = NuevoProveedor(3315 + 2 * i)
            Dim numero As String = "000" & (3315 + 2 * i)
            Dim enGuaranies As Long = NuevaCompra(proveedor, "05/03/2025", 1, 1, 1, 20000)
            Dim enDolares As Long = NuevaCompra(proveedor, "06/03/2025", 1, 2, 7300, 10)
            Dim codigo As Long = NuevaRetencion(proveedor, numero)
            Dim grabada As Boolean
            Assert.Empty(Dialogos(Sub() grabada = datos.Modificar(codigo, numero, #3/10/2025#, "RETENCION", "2.727", "30.000",
                "27.273", proveedor, "24.690", 30, 1, ComprasEnDosMonedas(enGuaranies, enDolares), New DataTable, "11", "ADMIN", "80023456-1", "0", "0", 1, 1, 1, 1, 1, 1)))

            Assert.True(grabada)
            Assert.Equal(1, CInt(Valor("SELECT CODMONEDA FROM PAGORETENFACTURA WHERE CODRETEN = @p0 AND CODCOMPRA = @p1", codigo, enGuaranies)))
            Assert.Equal(1D, CDec(Valor("SELECT COTIZACION1 FROM PAGORETENFACTURA WHERE CODRETEN = @p0 AND CODCOMPRA = @p1", codigo, enGuaranies)))
            Assert.Equal(2, CInt(Valor("SELECT CODMONEDA FROM PAGORETENFACTURA WHERE CODRETEN = @p0 AND CODCOMPRA = @p1", codigo, enDolares)))
            Assert.Equal(7350D, CDec(Valor("SELECT COTIZACION2 FROM PAGORETENFACTURA WHERE CODRETEN = @p0 AND CODCOMPRA = @p1", codigo, enDolares)))
        Next
    End Sub

End Class

<Collection("BaseDeDatos")>
Public Class NotaCreditoTests
    Inherits PruebaDeDatos

    <Fact>
    Public Sub Insertar_baja_el_saldo_de_la_cuota_en_lo_aplicado_y_eliminar_lo_repone()
        Dim proveedor As Integer = NuevoProveedor(1813)
        Dim compra As Long = NuevaCompra(proveedor, "05/03/2025", 1, 1, 1, 100000, 100000)
        Dim facturas As New DataTable
        For Each columna As String In {"impRecibo", "COTIZACIONDEBITO", "Importe", "CUOTA", "CodMoneda", "CodCompra"}
            facturas.Columns.Add(columna, GetType(Decimal))
        Next
        facturas.Rows.Add(30000D, 1D, 100000D, 1D, 1D, compra)
        Dim datos As New SentNotaCredito.SentNotaCredito
        Dim nota As Long
        Assert.Empty(Dialogos(Sub() nota = datos.insertar(1, proveedor, 2, 1, 1, 1, 1813, "0", 1, "0", "27273", "0", "2727", "30000", "1", "1", compra,
            "NULL", "", New DataTable, facturas, "NC", False, False, "10/03/2025", New DataTable, New DataTable, 1, "0")))

        Assert.NotEqual(0L, nota)
        Assert.Equal(70000D, CDec(Valor("SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = @p0", compra)))
        Dim recibo As Long = CLng(Valor("SELECT CODRALTETIX FROM PAGONOTACREDITO WHERE CODNCREDITO = @p0", nota))
        Assert.Equal(30000D, CDec(Valor("SELECT IMPORTE FROM FACTURAPAGOAFECTADA WHERE CODRALTETIX = @p0", recibo)))

        Dim aplicado As New DataTable
        For Each columna As String In {"Importe", "CotizacionDebito", "CodCompra", "Cuota"}
            aplicado.Columns.Add(columna, GetType(Decimal))
        Next
        aplicado.Rows.Add(30000D, 1D, compra, 1D)
        Dim eliminada As Boolean
        Assert.Empty(Dialogos(Sub() eliminada = datos.eliminar(nota, recibo, aplicado, compra, proveedor, "30000", 2, "1813", 1, "10/03/2025", "1", "1", "1",
            New DataTable, 1, 1, 1)))
        Assert.True(eliminada)
        Assert.Equal(100000D, CDec(Valor("SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = @p0", compra)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PAGONOTACREDITO WHERE CODNCREDITO = @p0", nota)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM RALTETIX WHERE CODRALTETIX = @p0", recibo)))
    End Sub

    <Fact>
    Public Sub Insertar_con_una_tasa_de_IVA_sin_importe_deshace_la_nota_y_devuelve_cero()
        Dim proveedor As Integer = NuevoProveedor(3316)
        Dim iva As DataTable = New Funcion.Funcion().MakeTableMIVA(Nothing)
        iva.Rows.Add(1, "10", "IVA 10%", DBNull.Value, DBNull.Value)
        Dim nota As Long = -1
        Dialogos(Sub() nota = New SentNotaCredito.SentNotaCredito().insertar(1, proveedor, 2, 1, 1, 1, 3316, "0", 1, "0", "27273", "0", "2727", "30000", "1", "1", 0,
            "NULL", "", iva, New DataTable, "NC", False, False, "10/03/2025", New DataTable, New DataTable, 1, "0"))

        Assert.Equal(0L, nota)
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PAGONOTACREDITO WHERE CODPROVEEDOR = @p0", proveedor)))
    End Sub

End Class

<Collection("BaseDeDatos")>
Public Class RetencionTests
    Inherits PruebaDeDatos

    <Fact>
    Public Sub Insertar_del_comprobante_sigue_el_ultimo_de_la_maquina_y_Anular_solo_cambia_el_estado()
        Dim proveedor As Integer = NuevoProveedor(1814)
        Valor("INSERT INTO DETPC (IP, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, ULTIMO) VALUES ('10.0.14.1', 1, 1, 3, 7)")
        Dim datos As New SentRetencion.Retencion
        Dim codigo As Long
        Assert.Empty(Dialogos(Sub() codigo = datos.Insertar(3, "", "10/03/2025", proveedor, 1, "1", "1", "13579.50", "12345", "1234.50", "0", "0", "370.35",
            "RETENCION IVA", "ADMIN", "80023456-1", DetalleRetencion(0), "10.0.14.1", "014", "001", 1, 1, 1, 87654321)))

        Assert.NotEqual(0L, codigo)
        Assert.Equal("0140018", Valor("SELECT NUMRETEN FROM PAGORETENCION WHERE CODRETEN = @p0", codigo))
        Assert.Equal(8, CInt(Valor("SELECT ULTIMO FROM DETPC WHERE IP = '10.0.14.1'")))
        Assert.Equal(370.35D, CDec(Valor("SELECT IMPORTEIVA FROM PAGORETENFACTURA WHERE CODRETEN = @p0", codigo)))

        Dim anulada As Boolean
        Assert.Empty(Dialogos(Sub() anulada = datos.Anular(codigo, "0140018", "", "", "370.35", "10/03/2025", "GUARANIES", "1", "1", 1, 1, 1, 0, "10.0.14.1")))
        Assert.True(anulada)
        Assert.Equal(1, CInt(Valor("SELECT ESTADO FROM PAGORETENCION WHERE CODRETEN = @p0", codigo)))
        Assert.Equal(370.35D, CDec(Valor("SELECT IMPORTE FROM PAGORETENCION WHERE CODRETEN = @p0", codigo)))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM PAGORETENFACTURA WHERE CODRETEN = @p0", codigo)))
    End Sub

    <Fact>
    Public Sub Insertar_por_tipo_graba_cada_tipo_y_cada_compra_en_su_moneda_con_sus_notas_de_credito()
        Dim proveedor As Integer = NuevoProveedor(1815)
        Dim enGuaranies As Long = NuevaCompra(proveedor, "05/03/2025", 1, 1, 1, 20000)
        Dim enDolares As Long = NuevaCompra(proveedor, "06/03/2025", 1, 2, 7300, 10)
        Dim compras As New DataTable
        For Each columna As String In {"CODCOMPRA", "RetenCompra", "RetenCompraRenta", "MonedaCompra", "Cot1Compra", "Cot2Compra"}
            compras.Columns.Add(columna)
        Next
        compras.Rows.Add(enGuaranies, "600", "200", "GS", "1", "1")
        compras.Rows.Add(enDolares, "3,30", "1,10", "DL", "7.300", "7.350")
        Dim notas As New DataTable
        notas.Columns.Add("Codcompra")
        notas.Columns.Add("CodNota")
        notas.Rows.Add(enGuaranies, 181501)
        notas.Rows.Add(enDolares, 181502)
        Dim grabada As Boolean
        Assert.Empty(Dialogos(Sub() grabada = New SentRetencion.Retencion().Insertar("RT-1815", #3/10/2025#, "RETENCION", "2.727", "30.000", "27.273", proveedor,
            "24.690", "8.230", 30D, 1D, 1, 3, compras, "11", notas, "ADMIN", "80023456-1", "0", "0", 1, 1, 1, 1, 1, 1, 1, 1, 3)))

        Assert.True(grabada)
        Dim codigo As Long = CLng(Valor("SELECT CODRETEN FROM PAGORETENCION WHERE NUMRETEN = 'RT-1815'"))
        Assert.Equal(24690D, CDec(Valor("SELECT IMPORTE FROM PAGOTIPORETEN WHERE CODRETEN = @p0 AND CODTIPORETEN = 1", codigo)))
        Assert.Equal(8230D, CDec(Valor("SELECT IMPORTE FROM PAGOTIPORETEN WHERE CODRETEN = @p0 AND CODTIPORETEN = 3", codigo)))
        Assert.Equal(3.3D, CDec(Valor("SELECT IMPMONEDACOMPRA FROM PAGORETENFACTURA WHERE CODRETEN = @p0 AND CODCOMPRA = @p1 AND CODTIPORETEN = 1", codigo, enDolares)))
        Assert.Equal(1, CInt(Valor("SELECT CODMONEDA FROM PAGORETENFACTURA WHERE CODRETEN = @p0 AND CODCOMPRA = @p1 AND CODTIPORETEN = 3", codigo, enGuaranies)))
        Assert.Equal(2, CInt(Valor("SELECT CODMONEDA FROM PAGORETENFACTURA WHERE CODRETEN = @p0 AND CODCOMPRA = @p1 AND CODTIPORETEN = 3", codigo, enDolares)))

        Dim vinculos As New List(Of String)
        Using dr As SqlDataReader = New SentRetencion.Retencion().DsCargarPagoRetenNc(codigo)
            While dr.Read()
                vinculos.Add(dr("CODCOMPRA") & ":" & dr("CODNCREDITO"))
            End While
        End Using
        Assert.Equal({enGuaranies & ":181501", enDolares & ":181502"}, vinculos)
    End Sub

End Class

<Collection("BaseDeDatos")>
Public Class DatosSinPantallaTests
    Inherits PruebaDeDatos

    <Fact>
    Public Sub SiniestrosAnterior_Insertar_y_DsRecorrerDescripcion()
        Valor("INSERT INTO TIPOSECCION (CODSECCION, NUMSECCION, DESSECCION) VALUES (33, 'INC', 'INCENDIO')")
        Dim datos As New SiniestrosAnterior.SiniestrosAnterior
        Dim grabado As Boolean
        Assert.Empty(Dialogos(Sub() grabado = datos.Insertar("S-1833", "POL-33", "LIQ-33", "TALLER SUR", "ANA GOMEZ", "33", "05/03/2025", "06/03/2025", "",
            2, "7300", "7350", "1500.50", "25", "CHOQUE", "", "", 1, 1)))

        Assert.True(grabado)
        Dim fila As DataRow = datos.DsRecorrerDescripcion(CLng(Valor("SELECT CODSINIESTRO FROM SINIESTROS_ANTERIOR WHERE NUMERO = 'S-1833'"))).Rows(0)
        Assert.Equal("05/03/2025", fila("FRECIBO"))
        Assert.Equal("06/03/2025", fila("FPROCESO"))
        Assert.Equal("", fila("FSINIESTRO"))
        Assert.Equal("", fila("NRODEPOSITO"))
        Assert.Equal("INCENDIO", fila("DESSECCION"))
        Assert.Equal("DL", fila("NUMMONEDA"))
        Assert.Equal(1500.5D, CDec(fila("MONTO1")))
    End Sub

    <Fact>
    Public Sub OrdenPago_II_Insertar_y_sus_lecturas()
        Dim proveedor As Integer = NuevoProveedor(1801)
        Dim datos As New OrdenPago_II.OrdenPago_II
        Dim orden As Long = datos.Insertar(1, 1, 1, proveedor, 1, "1", "1", "05/03/2025", "250000", "0", "PAGO DE SERVICIOS")

        Assert.NotEqual(0L, orden)
        Dim fila As DataRow = datos.DsRecorrerDescripcion(orden, 1).Tables(0).Rows(0)
        Assert.Equal("05/03/2025", fila("FECORDEN"))
        Assert.Equal("PAGO DE SERVICIOS", fila("CONCEPTO"))
        Assert.Equal(1, CInt(fila("ESTADO")))
        Assert.Equal(0, CInt(fila("CODCOMPRA")))
        Dim detalle As DataRow = Nothing
        Assert.Empty(Dialogos(Sub() detalle = datos.BUSCARDETALLEORDENPAGO(1, orden).Rows(0)))
        Assert.Equal(250000D, CDec(detalle("TOTALCOMPRA")))
        Assert.Equal("SIN NÚMERO", detalle("NUMCOMPRA"))
        Assert.Equal("1801 PROVEEDOR", detalle("DESCRIPCION"))
    End Sub

    <Fact>
    Public Sub SentProveedor_Insertar_toma_el_numero_libre_siguiente_que_UltimoNumero_da()
        Dim datos As New SentProveedor.Proveedor
        Dim ultimo As Long = CLng(datos.UltimoNumero(1))
        Dim codigo As Integer = datos.Insertar(0, 1, "1", CStr(ultimo), "GOMEZ", "ANA", "2345678", "2345678-9", "CALLE 1", "021 111", "", "", "", "", "",
            "1", "0", "12345678", "31/12/2026", "ANA GOMEZ", -1, 0)

        Assert.NotEqual(0, codigo)
        Dim fila As DataRow = datos.DsRecorrerDescripcion(codigo, 1).Tables(0).Rows(0)
        Assert.Equal(CStr(ultimo + 1), fila("NUMPROVEEDOR"))
        Assert.Equal("ANA", fila("NOMBRE"))
        Assert.Equal("31/12/2026", fila("VALIDEZ"))
        Assert.Equal(1, CInt(fila("EXENTO")))
        Assert.Equal(0, CInt(fila("CODPLANCUENTA")))
        Assert.Equal("CAPITAL", fila("DESZONA"))
        Assert.Equal(CStr(ultimo + 1), datos.UltimoNumero(1))
    End Sub

End Class
