Imports System.Data.SqlClient
Imports Xunit

''' <summary>The lookup helpers of Funcion against the currencies of db/seed.sql (1 GS GUARANIES, 2 DL DOLARES AMERICANOS).</summary>
<Collection("BaseDeDatos")>
Public Class FuncionTablasTests

    Private ReadOnly funcion As New Funcion.Funcion
    Private ReadOnly base As BaseDeDatos

    Public Sub New(base As BaseDeDatos)
        Me.base = base
    End Sub

    ''' <summary>Runs the statements (rows of the tables no screen of this program writes) and gives the first column of the last.</summary>
    Private Function Ejecutar(ByVal ParamArray sentencias() As String) As Object
        Dim resultado As Object = Nothing
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            For Each sentencia As String In sentencias
                Using cmd As New SqlCommand(sentencia, cnn)
                    resultado = cmd.ExecuteScalar()
                End Using
            Next
        End Using
        Return resultado
    End Function

    ''' <summary>Runs the call under a culture that writes a decimal point (en-GB), then puts the culture back.</summary>
    Private Shared Sub ConPuntoDecimal(llamada As Action)
        Dim cultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            llamada()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    <Fact>
    Public Sub Maximo_Validar_Tabla_y_Descripcion_Tabla_responden_con_las_filas_sembradas()
        Assert.Equal(2L, funcion.Maximo("CODMONEDA", "MONEDA"))
        Assert.Equal(2L, funcion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", "DL", "1"))
        Assert.Equal("DOLARES AMERICANOS", funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", "2", "1"))
    End Sub

    <Fact>
    Public Sub VerificarStock_escribe_la_cantidad_con_su_punto_decimal_y_sin_conexion_da_False()
        ' Product 909: 2.5 at branch 1 since its inventory of 01/01/2025, no movements after it.
        Ejecutar("INSERT INTO PRODUCTOS (ACTUALIZARSTOCK, CODEMPRESA, CODMONEDA, CODPRODUCTO, CODIGOBARRA, DESPRODUCTO) VALUES (1, 1, 1, 909, '909', 'SAL')",
                 "INSERT INTO PRODUCTOSUCURSAL (CANTIDAD, CODPRODUCTO, CODSUCURSAL, STOCKINICIAL, ULTIMOINVENTARIO) VALUES (0, 909, 1, 2.5, '20250101')")
        Try
            Dim resultado As Boolean
            ' Under a culture that writes a decimal point, the point was dropped: 25.
            ConPuntoDecimal(Sub() Assert.Empty(Dialogos(Sub() resultado = funcion.VerificarStock(1, 0, 0))))
            Assert.True(resultado)
            Assert.Equal(2.5D, CDec(Ejecutar("SELECT CANTIDAD FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 909")))
            ' No server to open the connection on: the error is shown and the answer is False.
            BD.ABD.Conexion = "Data Source=127.0.0.1,1;Initial Catalog=PROVEEDORES;User ID=proveedores;Password=proveedores;Pooling=false;Connect Timeout=2"
            Assert.Single(Dialogos(Sub() resultado = funcion.VerificarStock(1, 0, 0)))
            Assert.False(resultado)
        Finally
            BD.ABD.Conexion = base.Conexion
            Ejecutar("DELETE FROM PRODUCTOS WHERE CODPRODUCTO = 909",
                     "DELETE FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 909")
        End Try
    End Sub

    <Fact>
    Public Sub El_costo_de_venta_cambia_solo_las_ventas_validas_de_la_empresa()
        ' Product 908, average cost 40 on 10/05/2031, sold that day by company 1 (once valid, once cancelled)
        ' and by company 2, each line at 7.
        Ejecutar("INSERT INTO FAMILIA (CODFAMILIA, NUMFAMILIA) VALUES (908, '1')",
                 "INSERT INTO LINEA (CODLINEA) VALUES (908)",
                 "INSERT INTO RUBRO (CODRUBRO) VALUES (908)",
                 "INSERT INTO PRODUCTOS (ACTUALIZARSTOCK, CODEMPRESA, CODFAMILIA, CODLINEA, CODMONEDA, CODPRODUCTO, CODRUBRO, CODIGOBARRA, DESPRODUCTO) VALUES (1, 1, 908, 908, 1, 908, 908, '908', 'AZUCAR')",
                 "INSERT INTO COSTOPROMEDIO (CODEMPRESA, CODPRODUCTO, CODSUCURSAL, COSTOPROMEDIO, FECHA) VALUES (1, 908, 1, 40, '20310510')",
                 "INSERT INTO VENTAS (CODEMPRESA, CODSUCURSAL, CODVENTA, ESTADO, FECHAVENTA) VALUES (1, 1, 9081, 0, '20310510')",
                 "INSERT INTO VENTAS (CODEMPRESA, CODSUCURSAL, CODVENTA, ESTADO, FECHAVENTA) VALUES (1, 1, 9082, 1, '20310510')",
                 "INSERT INTO VENTAS (CODEMPRESA, CODSUCURSAL, CODVENTA, ESTADO, FECHAVENTA) VALUES (2, 1, 9083, 0, '20310510')",
                 "INSERT INTO VENTASDETALLE (CANTIDADVENTA, CODPRODUCTO, CODVENTA, COSTOPROMEDIO, COSTOULTIMO) VALUES (1, 908, 9081, 7, 7)",
                 "INSERT INTO VENTASDETALLE (CANTIDADVENTA, CODPRODUCTO, CODVENTA, COSTOPROMEDIO, COSTOULTIMO) VALUES (1, 908, 9082, 7, 7)",
                 "INSERT INTO VENTASDETALLE (CANTIDADVENTA, CODPRODUCTO, CODVENTA, COSTOPROMEDIO, COSTOULTIMO) VALUES (1, 908, 9083, 7, 7)")
        Try
            Dim resultado As Boolean
            Assert.Empty(Dialogos(Sub() resultado = funcion.ActualizarCostoVenta(1, 1, " AND FECHA >= '20310501' AND FECHA < '20310601'", 0, 0)))
            Assert.True(resultado)
            Assert.Equal(40D, CDec(Ejecutar("SELECT COSTOPROMEDIO FROM VENTASDETALLE WHERE CODVENTA = 9081")))
            Assert.Equal(7D, CDec(Ejecutar("SELECT COSTOPROMEDIO FROM VENTASDETALLE WHERE CODVENTA = 9082")))
            Assert.Equal(7D, CDec(Ejecutar("SELECT COSTOPROMEDIO FROM VENTASDETALLE WHERE CODVENTA = 9083")))
        Finally
            Ejecutar("DELETE FROM FAMILIA WHERE CODFAMILIA = 908",
                     "DELETE FROM LINEA WHERE CODLINEA = 908",
                     "DELETE FROM RUBRO WHERE CODRUBRO = 908",
                     "DELETE FROM PRODUCTOS WHERE CODPRODUCTO = 908",
                     "DELETE FROM COSTOPROMEDIO WHERE CODPRODUCTO = 908",
                     "DELETE FROM VENTAS WHERE CODVENTA IN (9081, 9082, 9083)",
                     "DELETE FROM VENTASDETALLE WHERE CODVENTA IN (9081, 9082, 9083)")
        End Try
    End Sub

    <Fact>
    Public Sub El_costo_del_ajuste_inicial_guarda_su_punto_decimal()
        ' A positive adjustment of 15/06/2007 brings product 907 at 12.5.
        Ejecutar("INSERT INTO PRODUCTOS (ACTUALIZARSTOCK, CODEMPRESA, CODMONEDA, CODPRODUCTO, CODIGOBARRA, DESPRODUCTO) VALUES (1, 1, 1, 907, '907', 'ACEITE')",
                 "INSERT INTO AJUSTE (CODAJUSTE, CODCOMPROBANTE, CODMONEDA, CODSUCURSAL, COTIZACION1, FECHAAJUSTE, NUMAJUSTE, TIPOAJUSTE) VALUES (907, 1, 1, 1, 1, '20070615', '907', 1)",
                 "INSERT INTO AJUSTEDETALLE (CANTIDADAJUSTE, CODAJUSTE, CODPRODUCTO, COSTOPROMEDIO) VALUES (10, 907, 907, 12.5)")
        Try
            Dim resultado As Boolean
            ' Under a culture that writes a decimal point, the point was dropped: 125.
            ConPuntoDecimal(Sub() Assert.Empty(Dialogos(Sub() resultado = funcion.ActualizarCostoPromedioAjusteInicial(1, 1, 0, 0, ""))))
            Assert.True(resultado)
            Assert.Equal(12.5D, CDec(Ejecutar("SELECT COSTOPP FROM PRODUCTOS WHERE CODPRODUCTO = 907")))
            Assert.Equal(12.5D, CDec(Ejecutar("SELECT COSTOPROMEDIO FROM COSTOPROMEDIO WHERE CODPRODUCTO = 907")))
        Finally
            Ejecutar("DELETE FROM PRODUCTOS WHERE CODPRODUCTO = 907",
                     "DELETE FROM AJUSTE WHERE CODAJUSTE = 907",
                     "DELETE FROM AJUSTEDETALLE WHERE CODAJUSTE = 907",
                     "DELETE FROM COSTOPROMEDIO WHERE CODPRODUCTO = 907")
        End Try
    End Sub

    <Fact>
    Public Sub Sin_fila_que_coincida_Validar_Tabla_da_0_y_Descripcion_Tabla_el_texto_0()
        Assert.Equal(0L, funcion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", "XX", "1"))
        Assert.Equal("0", funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", "2", "9"))
    End Sub

    <Fact>
    Public Sub Validar_Tabla_de_cuatro_argumentos_busca_sin_empresa_y_admite_la_condicion_entera()
        ' As Funcion.CostoVenta.vb calls it: the whole condition in campo_buscado, the rest cut off by "---".
        Assert.Equal(2L, funcion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", "DL"))
        Assert.Equal(2L, funcion.Validar_Tabla("CODMONEDA", "MONEDA", "CODMONEDA > 0 ---", ""))
    End Sub

    <Fact>
    Public Sub El_costo_del_matadero_sigue_despues_de_una_faena_sin_salidas()
        ' Two slaughter productions of March 2031: the first has no output rows yet; the second takes in
        ' 10 of product 906 (average cost 40) and gives out 10 of product 903, which cost 400 / 10.
        Ejecutar("INSERT INTO PRODUCCIONMATADERO (CODEMPRESA, CODMONEDA, CODPRODUCCION, CODSUCURSAL, COTIZACION1, FECHAPRODUCCION, NUMPRODUCCION) VALUES (1, 1, 901, 1, 1, '20310310', 901)",
                 "INSERT INTO PRODUCCIONMATADERO (CODEMPRESA, CODMONEDA, CODPRODUCCION, CODSUCURSAL, COTIZACION1, FECHAPRODUCCION, NUMPRODUCCION) VALUES (1, 1, 902, 1, 1, '20310320', 902)",
                 "INSERT INTO PRODUCTOS (ACTUALIZARSTOCK, CODEMPRESA, CODMONEDA, CODPRODUCTO, CODIGOBARRA, DESPRODUCTO, COSTOPP) VALUES (1, 1, 1, 906, '906', 'POLLO VIVO', 40)",
                 "INSERT INTO PRODUCCIONMATADEROINGRESO (CANTIDAD, CODPRODUCCION, CODPRODUCTO, COSTO) VALUES (10, 902, 906, 0)",
                 "INSERT INTO PRODUCCIONMATADEROSALIDA (CANTIDAD, CODPRODUCCION, CODPRODUCTO, COSTO, PRECIO) VALUES (10, 902, 903, 0, 50)")
        Try
            Dim resultado As Boolean
            Assert.Empty(Dialogos(Sub() resultado = funcion.ActualizarCostoPromedioMatadero(1, 1, " AND FECHA >= '20310301' AND FECHA < '20310401'", 0, 0)))
            Assert.True(resultado)
            Assert.Equal(40D, CDec(Ejecutar("SELECT COSTO FROM PRODUCCIONMATADEROSALIDA WHERE CODPRODUCCION = 902")))
            Assert.Equal(40D, CDec(Ejecutar("SELECT COSTOPROMEDIO FROM COSTOPROMEDIO WHERE CODPRODUCTO = 903")))
        Finally
            Ejecutar("DELETE FROM PRODUCCIONMATADERO WHERE CODPRODUCCION IN (901, 902)",
                     "DELETE FROM PRODUCTOS WHERE CODPRODUCTO = 906",
                     "DELETE FROM PRODUCCIONMATADEROINGRESO WHERE CODPRODUCCION = 902",
                     "DELETE FROM PRODUCCIONMATADEROSALIDA WHERE CODPRODUCCION = 902",
                     "DELETE FROM COSTOPROMEDIO WHERE CODPRODUCTO = 903")
        End Try
    End Sub

    <Fact>
    Public Sub El_stock_antes_de_una_fecha_descuenta_las_devoluciones_de_compra()
        ' 10 at the inventory of 01/01/2025, 3 returned to the supplier on 01/03/2025.
        Ejecutar("INSERT INTO PRODUCTOS (ACTUALIZARSTOCK, CODEMPRESA, CODMONEDA, CODPRODUCTO, CODIGOBARRA, DESPRODUCTO) VALUES (1, 1, 1, 904, '904', 'HARINA')",
                 "INSERT INTO PRODUCTOSUCURSAL (CODPRODUCTO, CODSUCURSAL, STOCKINICIAL, ULTIMOINVENTARIO) VALUES (904, 1, 10, '20250101')",
                 "INSERT INTO DEVOLUCIONCOMPRA (CODDEVOLUCION, CODEMPRESA, CODSUCURSAL, FECHADEVOLUCION) VALUES (904, 1, 1, '20250301')",
                 "INSERT INTO DEVOLUCIONCOMPRADETALLE (CANTIDADDEVUELTA, CODDEVOLUCION, CODPRODUCTO) VALUES (3, 904, 904)")
        Try
            Assert.Equal(7D, funcion.CalcularStockAntesFecha(904, "01/04/2025", 1, 0, 0))
            Assert.Equal(7D, funcion.CalcularStockDesdeFecha(904, "", "01/04/2025", 1, 0, 0))
        Finally
            Ejecutar("DELETE FROM PRODUCTOS WHERE CODPRODUCTO = 904",
                     "DELETE FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 904",
                     "DELETE FROM DEVOLUCIONCOMPRA WHERE CODDEVOLUCION = 904",
                     "DELETE FROM DEVOLUCIONCOMPRADETALLE WHERE CODDEVOLUCION = 904")
        End Try
    End Sub

    <Fact>
    Public Sub El_ingreso_de_produccion_promedia_con_el_costo_anterior_a_su_fecha()
        ' 10 bought on 10/03/2025 at 150; the only average-cost row is the one of the income's own date
        ' (15/03/2025, written by an earlier run); the income brings 10 at 200: (10 * 150 + 10 * 200) / 20.
        Ejecutar("INSERT INTO PRODUCTOS (ACTUALIZARSTOCK, CODEMPRESA, CODMONEDA, CODPRODUCTO, CODIGOBARRA, DESPRODUCTO) VALUES (1, 1, 1, 905, '905', 'BALANCEADO')",
                 "INSERT INTO PRODUCTOSUCURSAL (CODPRODUCTO, CODSUCURSAL, STOCKINICIAL, ULTIMOINVENTARIO) VALUES (905, 1, 0, '20250101')",
                 "INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODMONEDA, CODSUCURSAL, COTIZACION1, FECHACOMPRA) VALUES (9905, 1, 1, 1, 1, '20250310')",
                 "INSERT INTO COMPRASDETALLE (CANTIDADCOMPRA, CODCOMPRA, CODPRODUCTO, COSTOPROMEDIO) VALUES (10, 9905, 905, 150)",
                 "INSERT INTO COSTOPROMEDIO (CODEMPRESA, CODPRODUCTO, CODSUCURSAL, COSTOPROMEDIO, FECHA) VALUES (1, 905, 1, 100, '20250315')",
                 "INSERT INTO PRODUCCIONDERIVADOINGRESOPRODUCTO (CODINGRESOPROTER, CODMONEDA, CODSUCURSAL, COTIZACION1, FECHACOMPROBANTE) VALUES (905, 1, 1, 1, '20250315')",
                 "INSERT INTO PRODUCCIONDERIVADOINGRESOPRODUCTODET (CANTIDAD, CODINGRESOPROTER, CODPRODUCTO, COSTO) VALUES (10, 905, 905, 200)")
        Try
            Dim resultado As Boolean
            Assert.Empty(Dialogos(Sub() resultado = funcion.ActualizarCostoPromedioIngresoProduccionDerivado(1, 1, " AND IP.CODINGRESOPROTER = 905", 0, 0)))
            Assert.True(resultado)
            Assert.Equal(175D, CDec(Ejecutar("SELECT COSTOPP FROM PRODUCTOS WHERE CODPRODUCTO = 905")))
            Assert.Equal(175D, CDec(Ejecutar("SELECT COSTOPROMEDIO FROM COSTOPROMEDIO WHERE CODPRODUCTO = 905 AND FECHA = '20250315'")))
        Finally
            Ejecutar("DELETE FROM PRODUCTOS WHERE CODPRODUCTO = 905",
                     "DELETE FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 905",
                     "DELETE FROM COMPRAS WHERE CODCOMPRA = 9905",
                     "DELETE FROM COMPRASDETALLE WHERE CODCOMPRA = 9905",
                     "DELETE FROM COSTOPROMEDIO WHERE CODPRODUCTO = 905",
                     "DELETE FROM PRODUCCIONDERIVADOINGRESOPRODUCTO WHERE CODINGRESOPROTER = 905",
                     "DELETE FROM PRODUCCIONDERIVADOINGRESOPRODUCTODET WHERE CODINGRESOPROTER = 905")
        End Try
    End Sub

    ''' <summary>The connections to the stand-in that are open now.</summary>
    Private Function ConexionesAbiertas() As Integer
        Dim puerto As Integer = CInt(base.Conexion.Split(","c, ";"c)(1))
        Return Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpConnections().Count(
            Function(c) c.RemoteEndPoint.Port = puerto AndAlso c.State = Net.NetworkInformation.TcpState.Established)
    End Function

    <Fact>
    Public Sub Sueldo_MaximoMas1_BuscarParametro_y_ObtenerStringTesaka_cierran_sus_conexiones()
        ' A withholding of 3.000 (30% of the VAT) on a cash invoice of 110.000, for the Tesaka text.
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO, RUC, DIRECCION, EXENTO) VALUES (9395, 1, 1, '9395', 'PROVEEDOR', 'TESAKA', '80099395-5', 'CALLE', 0)",
                 "INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODMONEDA, CODCOMPROBANTE, CODTIPOGASTODET, NUMCOMPRA, FECHACOMPRA, MODALIDADPAGO, NROTIMBRADO) VALUES (9395, 1, 1, 9395, 1, 1, 1, '0010010009395', '20180310', 0, '12345678')",
                 "INSERT INTO COMPRASDETALLE (CODCOMPRA, CANTIDADCOMPRA, COSTOBRUTO, IVA) VALUES (9395, 1, 110000, 10)",
                 "INSERT INTO PAGORETENCION (CODRETEN, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODMONEDA, CODCOMPROBANTE, NUMRETEN, FECHA, FECHAEMISION, COTIZACION1, COTIZACION2, IMPORTE, ESTADO) VALUES (9395, 1, 1, 9395, 1, 3, '0010939500001', '20180315', '20180315', 1, 1, 3000, 0)",
                 "INSERT INTO PAGORETENFACTURA (CODRETEN, CODCOMPRA, CODMONEDA, CUOTA, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA) VALUES (9395, 9395, 1, 0, 30, 3000, 0, 0)")
        Try
            ' Connections that earlier tests left to the garbage collector are let go first.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            Dim abiertas As Integer = ConexionesAbiertas()
            Assert.Equal(0, funcion.Sueldo(1).Rows.Count)
            Assert.Equal(abiertas, ConexionesAbiertas())
            Using cnn As New SqlConnection(base.Conexion)
                cnn.Open()
                Assert.Equal(funcion.Maximo("CODMONEDA", "MONEDA") + 1, funcion.MaximoMas1("CODMONEDA", "MONEDA", cnn))
            End Using
            Assert.Equal(abiertas, ConexionesAbiertas())
            ' The caller closes the reader, as Principal.CargarVentasConfig does.
            Dim dr As SqlDataReader = funcion.BuscarParametro(1)
            Assert.True(dr.Read())
            dr.Close()
            Assert.Equal(abiertas, ConexionesAbiertas())
            Dim texto As String = ""
            Assert.Empty(Dialogos(Sub() texto = funcion.ObtenerStringTesaka(9395)))
            Assert.StartsWith("[{""detalle"":[{""cantidad"":1,""tasaAplica"":""10"",""precioUnitario"":110000,", texto)
            Assert.Equal(abiertas, ConexionesAbiertas())
        Finally
            Ejecutar("DELETE FROM PROVEEDOR WHERE CODPROVEEDOR = 9395",
                     "DELETE FROM COMPRAS WHERE CODCOMPRA = 9395",
                     "DELETE FROM COMPRASDETALLE WHERE CODCOMPRA = 9395",
                     "DELETE FROM PAGORETENCION WHERE CODRETEN = 9395",
                     "DELETE FROM PAGORETENFACTURA WHERE CODRETEN = 9395")
        End Try
    End Sub

    <Fact>
    Public Sub ModificarModulos_cambia_solo_la_fila_del_usuario_en_la_empresa_dada()
        ' User 2's module 900 in company 1 and in company 2; the rights are given in company 2.
        Ejecutar("INSERT INTO MODULOS (CODMODULO, CODSISTEMAS, CODEMPRESA, DESMODULO, USUARIO, [SELECT], FECGRA) VALUES (900, 1, 1, 'Prueba', 2, 0, GETDATE())",
                 "INSERT INTO MODULOS (CODMODULO, CODSISTEMAS, CODEMPRESA, DESMODULO, USUARIO, [SELECT], FECGRA) VALUES (900, 1, 2, 'Prueba', 2, 0, GETDATE())")
        Try
            Assert.True(funcion.ModificarModulos(900, 1, 2, 1, 1, 1, 1, 1, 0, 0, 0, 0, 2))
            Assert.Equal(1, CInt(Ejecutar("SELECT [SELECT] FROM MODULOS WHERE CODMODULO = 900 AND USUARIO = 2 AND CODEMPRESA = 2")))
            Assert.Equal(0, CInt(Ejecutar("SELECT [SELECT] FROM MODULOS WHERE CODMODULO = 900 AND USUARIO = 2 AND CODEMPRESA = 1")))
            ' A company where the user has no such row: nothing is written, and it says so.
            Assert.False(funcion.ModificarModulos(900, 1, 2, 1, 1, 1, 1, 1, 0, 0, 0, 0, 3))
        Finally
            Ejecutar("DELETE FROM MODULOS WHERE CODMODULO = 900")
        End Try
    End Sub

    <Fact>
    Public Sub El_ajuste_en_otra_moneda_recibe_el_costo_de_la_produccion_convertido()
        ' Production 909 in guaranies (rate 1) costs 73000 per unit; its adjustment 909 is in dollars at
        ' 7300: 10 a unit, 100 for the 10 units.
        Ejecutar("INSERT INTO PRODUCTOS (ACTUALIZARSTOCK, CODEMPRESA, CODMONEDA, CODPRODUCTO, CODIGOBARRA, DESPRODUCTO) VALUES (1, 1, 1, 909, '909', 'POLLITO')",
                 "INSERT INTO PRODUCCIONPOLLO (CODEMPRESA, CODMONEDA, CODPRODUCCION, CODSUCURSAL, COSTOACTUAL, COTIZACION1, FECHAINICIO) VALUES (1, 1, 909, 1, 0, 1, '20310601')",
                 "INSERT INTO PRODUCCIONPOLLODETALLE (CANTIDAD, CODAJUSTE, CODPRODUCCION, CODPRODUCTO, COSTO, FECHA, LINEANUMERO) VALUES (10, 909, 909, 909, 73000, '20310610', 1)",
                 "INSERT INTO AJUSTE (CODAJUSTE, CODMONEDA, CODSUCURSAL, COTIZACION1, FECHAAJUSTE, NUMAJUSTE, TIPOAJUSTE) VALUES (909, 2, 1, 7300, '20310610', '909', 0)",
                 "INSERT INTO AJUSTEDETALLE (CANTIDADAJUSTE, CODAJUSTE, CODPRODUCTO, COSTOPROMEDIO) VALUES (10, 909, 909, 5)")
        Try
            Dim resultado As Boolean
            Assert.Empty(Dialogos(Sub() resultado = funcion.ActualizarCostoPromedioAjustes(1, " AND PP.CODPRODUCCION = 909", 2)))
            Assert.True(resultado)
            Assert.Equal(10D, CDec(Ejecutar("SELECT COSTOPROMEDIO FROM AJUSTEDETALLE WHERE CODAJUSTE = 909")))
            Assert.Equal(100D, CDec(Ejecutar("SELECT TOTALCOSTOAJUSTE FROM AJUSTE WHERE CODAJUSTE = 909")))
        Finally
            Ejecutar("DELETE FROM PRODUCTOS WHERE CODPRODUCTO = 909",
                     "DELETE FROM PRODUCCIONPOLLO WHERE CODPRODUCCION = 909",
                     "DELETE FROM PRODUCCIONPOLLODETALLE WHERE CODPRODUCCION = 909",
                     "DELETE FROM AJUSTE WHERE CODAJUSTE = 909",
                     "DELETE FROM AJUSTEDETALLE WHERE CODAJUSTE = 909")
        End Try
    End Sub

    <Fact>
    Public Sub La_transferencia_por_negativos_lleva_el_faltante_con_decimales()
        ' Product 910 is 3.5 short at branch 1 on 01/03/2025; branch 2 sends it, on a machine whose
        ' decimal separator is a dot.
        Ejecutar("INSERT INTO PRODUCTOS (ACTUALIZARSTOCK, CODEMPRESA, CODMONEDA, CODPRODUCTO, CODIGOBARRA, CUENTAMERCADERIA, DESPRODUCTO) VALUES (1, 1, 1, 910, '910', 910, 'MAIZ')",
                 "INSERT INTO PRODUCTOSUCURSAL (CANTIDAD, CODPRODUCTO, CODSUCURSAL, STOCKINICIAL, ULTIMOINVENTARIO) VALUES (-3.5, 910, 1, -3.5, '20250101')")
        Try
            Dim resultado As Boolean
            ConPuntoDecimal(Sub() Assert.Empty(Dialogos(Sub() resultado = funcion.InsertarTransferenciasPorNegativos(1, 2, 1, 910, "01/03/2025", "01/03/2025", 1, "1", "1", 1, 1, "", 0, 0, 910))))
            Assert.True(resultado)
            Assert.Equal(3.5D, CDec(Ejecutar("SELECT CANTIDADTRANFERENCIA FROM TRANSFERENCIASDETALLE WHERE CODPRODUCTO = 910")))
            Assert.Equal(0D, CDec(Ejecutar("SELECT CANTIDAD FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 910 AND CODSUCURSAL = 1")))
            Assert.Equal(-3.5D, CDec(Ejecutar("SELECT CANTIDAD FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 910 AND CODSUCURSAL = 2")))
        Finally
            Ejecutar("DELETE FROM PRODUCTOS WHERE CODPRODUCTO = 910",
                     "DELETE FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 910",
                     "DELETE FROM TRANSFERENCIASDETALLE WHERE CODPRODUCTO = 910",
                     "DELETE FROM TRANFERENCIA WHERE CODCOMPROBANTE = 910")
        End Try
    End Sub

    <Fact>
    Public Sub El_ingreso_de_produccion_de_pollos_promedia_con_el_costo_anterior_a_su_fecha()
        ' As the derived production's income above: 10 bought on 10/03/2025 at 150, the only average-cost
        ' row dated on the income's own day (15/03/2025), 10 coming in at 200: (10 * 150 + 10 * 200) / 20.
        Ejecutar("INSERT INTO PRODUCTOS (ACTUALIZARSTOCK, CODEMPRESA, CODMONEDA, CODPRODUCTO, CODIGOBARRA, DESPRODUCTO) VALUES (1, 1, 1, 911, '911', 'POLLO')",
                 "INSERT INTO PRODUCTOSUCURSAL (CODPRODUCTO, CODSUCURSAL, STOCKINICIAL, ULTIMOINVENTARIO) VALUES (911, 1, 0, '20250101')",
                 "INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODMONEDA, CODSUCURSAL, COTIZACION1, FECHACOMPRA) VALUES (9911, 1, 1, 1, 1, '20250310')",
                 "INSERT INTO COMPRASDETALLE (CANTIDADCOMPRA, CODCOMPRA, CODPRODUCTO, COSTOPROMEDIO) VALUES (10, 9911, 911, 150)",
                 "INSERT INTO COSTOPROMEDIO (CODEMPRESA, CODPRODUCTO, CODSUCURSAL, COSTOPROMEDIO, FECHA) VALUES (1, 911, 1, 100, '20250315')",
                 "INSERT INTO PRODUCCIONINGRESOPRODUCTO (CODINGRESOPROTER, CODMONEDA, CODSUCURSAL, COTIZACION1, FECHACOMPROBANTE) VALUES (911, 1, 1, 1, '20250315')",
                 "INSERT INTO PRODUCCIONINGRESOPRODUCTODET (CANTIDAD, CODINGRESOPROTER, CODPRODUCTO, COSTO) VALUES (10, 911, 911, 200)")
        Try
            Dim resultado As Boolean
            Assert.Empty(Dialogos(Sub() resultado = funcion.ActualizarCostoPromedioIngresoProduccion(1, 1, " AND IP.CODINGRESOPROTER = 911", 0, 0)))
            Assert.True(resultado)
            Assert.Equal(175D, CDec(Ejecutar("SELECT COSTOPP FROM PRODUCTOS WHERE CODPRODUCTO = 911")))
            Assert.Equal(175D, CDec(Ejecutar("SELECT COSTOPROMEDIO FROM COSTOPROMEDIO WHERE CODPRODUCTO = 911 AND FECHA = '20250315'")))
        Finally
            Ejecutar("DELETE FROM PRODUCTOS WHERE CODPRODUCTO = 911",
                     "DELETE FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 911",
                     "DELETE FROM COMPRAS WHERE CODCOMPRA = 9911",
                     "DELETE FROM COMPRASDETALLE WHERE CODCOMPRA = 9911",
                     "DELETE FROM COSTOPROMEDIO WHERE CODPRODUCTO = 911",
                     "DELETE FROM PRODUCCIONINGRESOPRODUCTO WHERE CODINGRESOPROTER = 911",
                     "DELETE FROM PRODUCCIONINGRESOPRODUCTODET WHERE CODINGRESOPROTER = 911")
        End Try
    End Sub

End Class
