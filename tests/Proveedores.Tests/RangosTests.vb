Imports System.Data.SqlClient
Imports Xunit

''' <summary>The report screens of the Informes menu: cmdMostrar selects the range's rows and shows them in VerInformes.</summary>
<Collection("BaseDeDatos")>
Public Class RangosTests

    Private ReadOnly base As BaseDeDatos

    Public Sub New(base As BaseDeDatos)
        Me.base = base
        EmpCodigo = 1
        SucCodigo = 1
        UsuCodigo = 1
        NumSistemas = "1"
    End Sub

    Private Sub Ejecutar(ByVal ParamArray sentencias() As String)
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            For Each sql As String In sentencias
                Call New SqlCommand(sql, cnn).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Clicks cmdMostrar on the screen with the range given; returns what the dialogs said, and the report the
    ''' window it opened got with the rows its viewer shows (Nothing when none opened).
    ''' </summary>
    Private Function Mostrar(ByVal pantalla As RangoInforme, ByVal desde As String, ByVal hasta As String,
                             Optional ByVal proveedorDesde As String = "", Optional ByVal proveedorHasta As String = "") As (Dichos As List(Of String), Informe As Object, Filas As DataTable)
        pantalla.Fecha1.Text = desde
        pantalla.Fecha2.Text = hasta
        pantalla.TextBox1.Text = proveedorDesde
        pantalla.TextBox2.Text = proveedorHasta
        Dim antes As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim dichos As List(Of String) = Dialogos(Sub() Clic(pantalla.cmdMostrar))
        Dim ver As VerInformes = Application.OpenForms.OfType(Of VerInformes)().FirstOrDefault(Function(f) Not antes.Contains(f))
        If ver Is Nothing Then Return (dichos, Nothing, Nothing)
        Assert.Equal(pantalla.Text, ver.Text)
        Dim visor = ver.MyCrystalReportViewer1
        Dim filas = CType(visor.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable)
        ver.Close()
        Return (dichos, visor.ReportSource, filas)
    End Function

    Private Shared Function Columna(ByVal filas As DataTable, ByVal nombre As String) As String()
        Return filas.Rows.Cast(Of DataRow)().Select(Function(f) Convert.ToString(f(nombre)).Trim()).ToArray()
    End Function

    ''' <summary>Every screen's SELECT runs over the seeded data and its report window opens.</summary>
    <Theory>
    <InlineData(GetType(RangoProveedores))>
    <InlineData(GetType(RangoMonedaCotizacion))>
    <InlineData(GetType(RangoResumenFacturas))>
    <InlineData(GetType(RangoResumenIVA))>
    <InlineData(GetType(ControlCargaComprasFormaPago))>
    <InlineData(GetType(RangoFacturasAPagar))>
    <InlineData(GetType(RangoAntiguedadSaldoProveedor))>
    <InlineData(GetType(RangoRetenciones))>
    <InlineData(GetType(RangoOrdenPagosCheque))>
    <InlineData(GetType(RangoPagosRealizados))>
    <InlineData(GetType(RangoNotaCredito))>
    <InlineData(GetType(RangoAcumuladosCompPagos))>
    <InlineData(GetType(RangoPagoAdelantadoNoAplicados))>
    <InlineData(GetType(RangoCobroClienteDifCam))>
    <InlineData(GetType(RangoRendicionPagos))>
    <InlineData(GetType(RangoChequeEmitidoProv))>
    <InlineData(GetType(RangoExtractoCuentasProveedor))>
    <InlineData(GetType(ResumenSaldoProveedores))>
    <InlineData(GetType(RangoFacturaCreditoProveedor))>
    <InlineData(GetType(RangoMovimientosRegistradosProveedor))>
    Public Sub Cada_pantalla_muestra_su_informe(ByVal tipo As Type)
        Using pantalla = CType(Activator.CreateInstance(tipo), RangoInforme)
            Dim informe = Mostrar(pantalla, "01/01/2025", "31/12/2025", "1", "3")
            Assert.Empty(informe.Dichos)
            Assert.NotNull(informe.Filas)
        End Using
    End Sub

    <Fact>
    Public Sub Pagos_por_forma_de_pago_del_rango_hasta_el_ultimo_dia_entero()
        ' Supplier 2 paid on 10/04 in cash and on 30/04 at 15:00 by cheque; the payment of 01/05 and the one of
        ' supplier 1 fall outside the range.
        Ejecutar("INSERT INTO RALTETIX (CODRALTETIX, NUMCOMPROBANTE, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, CODMONEDA, MON_CODMONEDA, CODPROVEEDOR, CODTIPOPAGO, IMPORTE, SALDO, TIPPAGO, FECHAPAGO) VALUES (9101, 501, 1, 1, 4, 1, 1, 2, 1, 150000, 0, 1, '10/04/2025 09:00')",
                 "INSERT INTO RALTETIX (CODRALTETIX, NUMCOMPROBANTE, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, CODMONEDA, MON_CODMONEDA, CODPROVEEDOR, CODTIPOPAGO, IMPORTE, SALDO, TIPPAGO, FECHAPAGO) VALUES (9102, 502, 1, 1, 4, 1, 1, 2, 2, 80000, 0, 1, '30/04/2025 15:00')",
                 "INSERT INTO RALTETIX (CODRALTETIX, NUMCOMPROBANTE, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, CODMONEDA, MON_CODMONEDA, CODPROVEEDOR, CODTIPOPAGO, IMPORTE, SALDO, TIPPAGO, FECHAPAGO) VALUES (9103, 503, 1, 1, 4, 1, 1, 2, 1, 70000, 0, 1, '01/05/2025 00:00')",
                 "INSERT INTO RALTETIX (CODRALTETIX, NUMCOMPROBANTE, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, CODMONEDA, MON_CODMONEDA, CODPROVEEDOR, CODTIPOPAGO, IMPORTE, SALDO, TIPPAGO, FECHAPAGO) VALUES (9104, 504, 1, 1, 4, 1, 1, 1, 1, 60000, 0, 1, '15/04/2025 10:00')")

        Using pantalla As New RangoPagosRealizados
            Dim informe = Mostrar(pantalla, "01/04/2025", "30/04/2025", "2", "2")

            Assert.Empty(informe.Dichos)
            Assert.IsType(Of infPagosRealizados)(informe.Informe)
            Assert.Equal({"CHEQUE", "EFECTIVO"}, Columna(informe.Filas, "DESTIPOPAGO"))
            Assert.Equal({"502", "501"}, Columna(informe.Filas, "NUMCOMPROBANTE"))
            Assert.Equal({80000D, 150000D}, informe.Filas.Rows.Cast(Of DataRow)().Select(Function(f) CDec(f("IMPORTE"))))
            Assert.All(Columna(informe.Filas, "PROVEEDOR"), Sub(p) Assert.Equal("IMPORTADORA DEL SUR S.R.L.", p))
        End Using
    End Sub

    <Fact>
    Public Sub Los_codigos_del_rango_se_comparan_como_numeros()
        ' As text "10" comes before "9"; the range 9 to 10 still takes supplier 10 in.
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, NUMPROVEEDOR, NOMBRE, APELLIDO) VALUES (9110, 1, '10', 'FERRETERIA DIEZ', '')")

        Using pantalla As New RangoProveedores
            Dim informe = Mostrar(pantalla, "", "", "9", "10")

            Assert.Empty(informe.Dichos)
            Assert.Equal({"10"}, Columna(informe.Filas, "NUMPROVEEDOR"))
            Assert.Equal({"FERRETERIA DIEZ"}, Columna(informe.Filas, "PROVEEDOR"))
        End Using
    End Sub

    <Fact>
    Public Sub Un_rango_invertido_muestra_su_mensaje_y_ningun_informe()
        Using pantalla As New RangoPagosRealizados
            Dim fechas = Mostrar(pantalla, "30/04/2025", "01/04/2025")
            Assert.Equal({"La fecha desde debe ser Menor"}, fechas.Dichos)
            Assert.Null(fechas.Informe)

            Dim proveedores = Mostrar(pantalla, "01/04/2025", "30/04/2025", "3", "2")
            Assert.Equal({"El Hasta no puede ser menor al desde. Favor Verifique...."}, proveedores.Dichos)
            Assert.Null(proveedores.Informe)
        End Using
    End Sub

    <Fact>
    Public Sub La_antiguedad_reparte_el_saldo_por_dias_de_vencido_a_la_fecha_hasta()
        ' A purchase of supplier 1 with two instalments still owed: one due 45 days before 15/04/2023, one not yet due.
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, MODALIDADPAGO, TOTALCOMPRA) VALUES (9301, 1, 1, 1, 1, 1, '001-001-0009301', '01/02/2023', 1, 3000)",
                 "INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (9301, 1, 1, '01/03/2023', 1000, 1000)",
                 "INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (9301, 1, 2, '01/05/2023', 2000, 2000)")

        Using pantalla As New RangoAntiguedadSaldoProveedor
            Dim informe = Mostrar(pantalla, "01/02/2023", "15/04/2023", "1", "1")

            Assert.Empty(informe.Dichos)
            Dim fila As DataRow = informe.Filas.Rows.Cast(Of DataRow)().Single()
            Assert.Equal(2000D, CDec(fila("AVENCER")))
            Assert.Equal(0D, CDec(fila("VENCIDO30")))
            Assert.Equal(1000D, CDec(fila("VENCIDO60")))
            Assert.Equal(3000D, CDec(fila("SALDO")))
        End Using
    End Sub

    <Fact>
    Public Sub Diferencia_de_cambio_genera_el_comprobante_del_pago_y_lo_muestra()
        ' A credit purchase of 100 dollars at 7000 paid on 15/07/2024 at 7300: a difference of 30000 guaranies.
        IpMaquina = "PC-RANGOS"
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, COTIZACION1, MODALIDADPAGO, TOTALCOMPRA, NUMRESPONSABLE) VALUES (9201, 1, 1, 2, 1, 2, '001-001-0009201', '01/07/2024', 7000, 1, 100, '')",
                 "INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (9201, 1, 1, '31/07/2024', 100, 0)",
                 "INSERT INTO RALTETIX (CODRALTETIX, NUMCOMPROBANTE, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, CODMONEDA, MON_CODMONEDA, CODPROVEEDOR, CODTIPOPAGO, IMPORTE, SALDO, TIPPAGO, COTIZACION1, COTIZACION1MR, FECHAPAGO) VALUES (9202, 9202, 1, 1, 4, 2, 2, 2, 1, 100, 0, 1, 7300, 7300, '15/07/2024')",
                 "INSERT INTO FACTURAPAGOAFECTADA (CODCOMPRA, CODRALTETIX, CODEMPRESA, CODTIPOPAGO, NUMEROCUOTA, IMPORTE) VALUES (9201, 9202, 1, 1, 1, 100)",
                 "INSERT INTO DETPC (CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, IP, ULTIMO) VALUES (1, 1, 7, 'PC-RANGOS', 40)",
                 "INSERT INTO DETPC (CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, IP, ULTIMO) VALUES (1, 2, 7, 'PC-RANGOS', 90)")

        Using pantalla As New RangoCobroClienteDifCam
            Dim informe = Mostrar(pantalla, "01/07/2024", "31/07/2024")

            Assert.Empty(informe.Dichos)
            Dim fila As DataRow = informe.Filas.Rows.Cast(Of DataRow)().Single()
            Assert.Equal("41", fila("NUMCOMPRA"))
            Assert.Equal("001-001-0009201", fila("FACTURA"))
            Assert.Equal(9202, CInt(fila("RECIBO")))
            Assert.Equal("GS", fila("NUMMONEDA"))
            Assert.Equal(30000D, CDec(fila("TOTALCOMPRA")))
        End Using
        ' The same workstation's counter of another branch stays as it was.
        Using cnn As New SqlConnection(base.Conexion), cmd As New SqlCommand("SELECT ULTIMO FROM DETPC WHERE CODSUCURSAL = 2 AND IP = 'PC-RANGOS' AND CODCOMPROBANTE = 7", cnn)
            cnn.Open()
            Assert.Equal(90, CInt(cmd.ExecuteScalar()))
        End Using
    End Sub

End Class
