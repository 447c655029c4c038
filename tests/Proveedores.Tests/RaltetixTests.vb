Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit

<Collection("BaseDeDatos")>
Public Class RaltetixTests
    Inherits PruebaDeDatos

    Private ReadOnly base As BaseDeDatos

    Public Sub New(base As BaseDeDatos)
        Me.base = base
    End Sub

    <Fact>
    Public Sub DsRecorrerDescripcion_devuelve_el_recibo_con_sus_descripciones()
        ' A receipt of supplier 3 (JUAN BENITEZ) in dollars (DL), paid on 5 March 2025.
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Dim cmd As New SqlCommand("INSERT INTO RALTETIX (CODRALTETIX, NUMCOMPROBANTE, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, " &
                "CODMONEDA, CODPROVEEDOR, CODUSUARIO, IMPORTE, SALDO, COTIZACION1, COTIZACION1MR, TIPPAGO, FECHAPAGO, FECGRA) " &
                "VALUES (@CODIGO, 15, 1, 1, 4, 2, 3, 1, @IMPORTE, 0, 7300, 7300, 1, @FECHA, @FECHA)", cnn)
            cmd.Parameters.AddWithValue("@CODIGO", 900)
            cmd.Parameters.AddWithValue("@IMPORTE", "100.50")
            cmd.Parameters.AddWithValue("@FECHA", "05/03/2025 10:30")
            cmd.ExecuteNonQuery()
        End Using

        Dim fila As DataRow = New SentRaltetix.Raltetix().DsRecorrerDescripcion(900, 1).Tables(0).Rows(0)

        Assert.Equal("05/03/2025", fila("FECHAPAGO"))
        Assert.Equal("05/03/2025  10:30", fila("FECHAGRABACION"))
        Assert.Equal(733650D, CDec(fila("IMPORTEMONEDAPRINCIPAL")))
        Assert.Equal("DL", fila("NUMMONEDARECIBO"))
        Assert.Equal("BENITEZ, JUAN", fila("NOMBREPROVEEDOR"))
        Assert.Equal("RECIBO DE PAGO", fila("DESCOMPROBANTE"))
    End Sub

    <Fact>
    Public Sub Modificar_con_dos_formas_no_vuelve_a_pagar_la_cuota_que_la_primera_salda()
        ' One instalment of 100.000; the cash line (type 1) has 150.000 and the cheque line (type 2) 50.000.
        Valor("INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, IMPORTECUOTA, SALDOCUOTA) VALUES (93304, 1, 1, 100000, 100000)")
        For Each tipo As String In {"1, 150000", "2, 50000"}
            Valor("INSERT INTO RALTETIX (CODRALTETIX, CODEMPRESA, CODSUCURSAL, CODMONEDA, MON_CODMONEDA, CODPROVEEDOR, COTIZACION1, CODTIPOPAGO, SALDO) VALUES (93304, 1, 1, 1, 1, 93304, 1, " & tipo & ")")
        Next
        Dim formas As DataTable = Tabla("CodMoneda", "CodTipoCobro", "importe", "SaldoFC", "cotizacion1", "cotizacion2", "cotizacion1hoy", "cotizacion2hoy",
                                        "cotizacion1recibohoy", "cotizacion2recibohoy", "CantidadDecimales", "DecimalMonedaPrincipal")
        formas.Rows.Add(1, 1, "150.000", 150000, 1, 1, 1, 1, 1, 1, 0, 0)
        formas.Rows.Add(1, 2, "50.000", 50000, 1, 1, 1, 1, 1, 1, 0, 0)
        Dim cuotas As DataTable = Tabla("Codventa", "Cuota", "CODMONEDA", "COTIZACIONDEBITO", "Importe", "SALDOMONEDAPRINCIPAL", "CotizacionDia", "CantidadDecimales", "CodPagare")
        cuotas.Rows.Add(93304, 1, 1, 1, 100000, 100000, 1, 0, 0)
        Dim vacia As New DataTable
        Assert.Empty(Dialogos(Sub() Assert.True(New SentRaltetix.Raltetix().Modificar(93304, 1, 1, 1, 4, "1", "0", "05/03/2025", 0, 1, "1", "1", 93304,
                                                                                     formas, cuotas, vacia, vacia, vacia, vacia, 0, 0))))
        Assert.Equal(0D, CDec(Valor("SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = 93304")))
        Assert.Equal(50000D, CDec(Valor("SELECT SALDO FROM RALTETIX WHERE CODRALTETIX = 93304 AND CODTIPOPAGO = 2")))
    End Sub

    <Fact>
    Public Sub Modificar_Recibo_sin_fecha_de_aplicacion_la_aplica_hoy()
        Valor("INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, IMPORTECUOTA, SALDOCUOTA) VALUES (93306, 1, 1, 100000, 100000)")
        Valor("INSERT INTO RALTETIX (CODRALTETIX, CODEMPRESA, CODSUCURSAL, CODMONEDA, MON_CODMONEDA, CODPROVEEDOR, COTIZACION1, CODTIPOPAGO, SALDO, SALDORECIBO) VALUES (93306, 1, 1, 1, 1, 93306, 1, 5, 100000, 100000)")
        Dim formas As DataTable = Tabla("CodMoneda", "CodTipoCobro", "importe", "SaldoFC", "cotizacion1", "cotizacion2", "cotizacion1hoy", "cotizacion2hoy",
                                        "cotizacion1recibohoy", "cotizacion2recibohoy", "CantidadDecimales", "DecimalMonedaPrincipal")
        formas.Rows.Add(1, 5, "100.000", 100000, 1, 1, 1, 1, 1, 1, 0, 0)
        Dim cuotas As DataTable = Tabla("Codventa", "Cuota", "CODMONEDA", "COTIZACIONDEBITO", "Importe", "Importe1", "impRecibo", "SALDOMONEDAPRINCIPAL",
                                        "CotizacionDia", "CantidadDecimales", "CodPagare", "fechaaplicacion")
        cuotas.Rows.Add(93306, 1, 1, 1, 100000, 100000, 100000, 100000, 1, 0, 0, "")
        Dim vacia As New DataTable
        Assert.Empty(Dialogos(Sub() Assert.True(New SentRaltetix.Raltetix().Modificar_Recibo(93306, 1, 1, 1, 4, "1", "0", "05/03/2025", 0, 1, "1", "1", 93306,
                                                                                            formas, cuotas, vacia, vacia, vacia, vacia, 0, "0"))))
        Assert.Equal(0D, CDec(Valor("SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = 93306")))
        Assert.Equal(Today.ToString("dd/MM/yyyy"), Valor("SELECT CONVERT(VARCHAR(10), FECHAAPLICACION, 103) FROM APLICACIONRECIBOPAGO WHERE CODRALTETIX = 93306"))
    End Sub

    <Fact>
    Public Sub Formas_de_pago_de_planilla_descartan_la_del_proveedor_igual_a_sus_compras_contado()
        ' Sheet 93307 holds a cash purchase of 100.000 of supplier 93307 and one of 50.000 of supplier 93308; the first's
        ' credit form of payment is 100.000.
        Valor("INSERT INTO PLANILLA (CODPLANILLA, CODEMPRESA, CODSUCURSAL, CODMONEDA, CODUSUARIO, COTIZACION1, COTIZACION2, NUMPLANILLA) VALUES (93307, 1, 1, 1, 1, 1, 1, 93307)")
        For Each linea As String() In {({"93307", "100000"}), ({"93308", "50000"})}
            Valor("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODPROVEEDOR, MODALIDADPAGO) VALUES (" & linea(0) & ", 1, " & linea(0) & ", 0)")
            Valor("INSERT INTO PLANILLADETALLE (CODPLANILLADET, CODPLANILLA, CODCOMPRA, CODPROVEEDOR, NUMEROCUOTA, IMPORTE, SALDO) VALUES (" &
                     linea(0) & ", 93307, " & linea(0) & ", " & linea(0) & ", 1, " & linea(1) & ", " & linea(1) & ")")
        Next
        Valor("INSERT INTO PLANILLAFORMAPAGO (CODEMPRESA, CODPLANILLA, CODPROVEEDOR, CODTIPOEGRESO, CODTIPOPAGO, CODUSUARIO, IMPORTE, MODALIDADPAGO, NUMCAJA) VALUES (1, 93307, 93307, 1, 1, 1, 100000, 1, 1)")
        Dim importes As New List(Of Decimal)
        Dim lector As SqlDataReader = New SentRaltetix.Raltetix().Raltetix_FormaPagoPlanilla(93307, "93307", 1)
        While lector.Read()
            importes.Add(CDec(lector("IMPORTE")))
        End While
        lector.Close()
        Assert.DoesNotContain(100000D, importes)
    End Sub

    <Fact>
    Public Sub Cheque_con_cotizacion_con_punto_de_miles_se_graba_con_esa_cotizacion()
        ' A dollar cheque of 1.000 at 7.300, written as the screens write amounts and rates.
        Dim formas As DataTable = Tabla("CodTipoPago", "CodMoneda", "importe", "cotizacion1", "cotizacion2", "DecimalMonedaPrincipal")
        formas.Rows.Add(4, 2, "1.000", "7.300", "7.350", 0)
        Dim cheques As DataTable = Tabla("numerocheque", "codmoneda", "codTipoFP", "codbanco", "Vencimiento", "Beneficiario", "importe", "cotizacion1", "cotizacion2")
        cheques.Rows.Add("93308", 2, 4, 1, "10/03/2025", "PROVEEDOR", "1.000", "7.300", "7.350")
        Dim datos As New SentRaltetix.Raltetix()
        Dim recibos As New List(Of Long)
        Assert.Empty(Dialogos(Sub()
                                  recibos.Add(datos.Insertar(1, 1, 1, 4, "93308", "1", "05/03/2025", "0", 1, "1", "1", 93308, formas, New DataTable, cheques, 0, "0"))
                                  recibos.Add(datos.Insertar_Recibo(1, 1, 1, 4, "93309", "1", "05/03/2025", "0", 1, "1", "1", 93308, formas, New DataTable, cheques, 0, "0", "7300000"))
                              End Sub))
        For Each recibo As Long In recibos
            Assert.Equal(7300D, CDec(Valor("SELECT COTIZACION1 FROM CHEQUEEMITIDO WHERE CODRALTETIX = " & recibo)))
            Assert.Equal(7350D, CDec(Valor("SELECT COTIZACION2 FROM CHEQUEEMITIDO WHERE CODRALTETIX = " & recibo)))
        Next
    End Sub

    <Fact>
    Public Sub Cuotas_y_aplicaciones_leidas_y_cerradas_cierran_su_conexion()
        Dim compra As Long = NuevaCompra(93310, "05/03/2025", 1, 1, 1, 100000, 100000)
        Dim datos As New SentRaltetix.Raltetix()
        Dim conexion As FieldInfo = GetType(SentRaltetix.Raltetix).GetField("cnn", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim lector As SqlDataReader = datos.Debitos_Proveedor(93310, 1, 1)
        Assert.True(lector.Read())
        Assert.Equal(compra, CLng(lector("CODCOMPRA")))
        lector.Close()
        Assert.Equal(ConnectionState.Closed, CType(conexion.GetValue(datos), SqlConnection).State)

        datos.ReciboAplicado_Facturas(93310, 1).Close()
        Assert.Equal(ConnectionState.Closed, CType(conexion.GetValue(datos), SqlConnection).State)
    End Sub

    ''' <summary>A detail table of the data class, with these (text) columns.</summary>
    Private Shared Function Tabla(ByVal ParamArray columnas() As String) As DataTable
        Dim t As New DataTable
        For Each columna As String In columnas
            t.Columns.Add(columna)
        Next
        Return t
    End Function

End Class
