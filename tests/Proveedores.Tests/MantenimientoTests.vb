Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports Xunit

''' <summary>
''' The table-maintenance screens driven through their buttons: a new row lands, a change is saved,
''' the row is deleted, and an empty description (or what stands for it) is refused with a message.
''' </summary>
<Collection("BaseDeDatos")>
Public Class MantenimientoTests

    Private ReadOnly base As BaseDeDatos

    Public Sub New(base As BaseDeDatos)
        Me.base = base
        EmpCodigo = 1
        SucCodigo = 1
        UsuCodigo = 1
        NumSistemas = "1"
        IpMaquina = "127.0.0.1"
    End Sub

    ''' <summary>Clicks the button and gives back what the windows it opened said.</summary>
    Private Shared Function Clic(ByVal boton As Control, Optional ByVal respuesta As DialogResult = DialogResult.OK) As List(Of String)
        Return Dialogos(Sub() Pantallas.Clic(boton), respuesta)
    End Function

    ''' <summary>The rows the query finds in the stand-in.</summary>
    Private Function Filas(ByVal sql As String) As DataRowCollection
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(sql, base.Conexion)
            da.Fill(dt)
        End Using
        Return dt.Rows
    End Function

    <Fact>
    Public Sub Banco_por_la_tabla_compartida()
        Using frm As New Banco
            frm.Show()
            Clic(frm.cmdNuevo)
            frm.txtNumero.Text = "BNF"
            Assert.Equal({"No ha indicado la descripción"}, Clic(frm.cmdGrabar))
            Assert.Empty(Filas("SELECT * FROM BANCO WHERE NUMBANCO = 'BNF'"))

            frm.txtDescripcion.Text = "BANCO NACIONAL"
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Dim fila As DataRow = Filas("SELECT CODBANCO, DESBANCO, CODEMPRESA FROM BANCO WHERE NUMBANCO = 'BNF'")(0)
            Assert.Equal("BANCO NACIONAL", fila("DESBANCO").ToString.Trim)
            Assert.Equal(1, CInt(fila("CODEMPRESA")))
            Assert.Single(Filas("SELECT * FROM AUDITORIATABLAS WHERE TABLA = 'Banco' AND ALTA = 1 AND CODIGOREGISTRO = 'Código = BNF'"))

            Clic(frm.cmdModificar)
            Assert.False(frm.txtNumero.Enabled)
            frm.txtDescripcion.Text = "BANCO NACIONAL DE FOMENTO"
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal("BANCO NACIONAL DE FOMENTO", Filas("SELECT DESBANCO FROM BANCO WHERE NUMBANCO = 'BNF'")(0)(0).ToString.Trim)

            Clic(frm.cmdEliminar, DialogResult.Yes)
            Assert.Empty(Filas("SELECT * FROM BANCO WHERE NUMBANCO = 'BNF'"))
            Assert.Single(Filas("SELECT * FROM AUDITORIATABLAS WHERE TABLA = 'Banco' AND BAJA = 1"))
        End Using
    End Sub

    ''' <summary>
    ''' A row through the screen: Nuevo with the number and an empty description (refused), then
    ''' saved with one (the row lands, comprobar sees it), its description changed, and deleted.
    ''' consulta reads the description of the row first.
    ''' </summary>
    Private Sub AltaCambioYBaja(ByVal frm As Mantenimiento, ByVal numero As String, ByVal consulta As String, Optional ByVal llenar As Action = Nothing, Optional ByVal comprobar As Action(Of DataRow) = Nothing)
        frm.Show()
        Clic(frm.cmdNuevo)
        frm.txtNumero.Text = numero
        If llenar IsNot Nothing Then llenar()
        Assert.Equal({"No ha indicado la descripción"}, Clic(frm.cmdGrabar))
        Assert.Empty(Filas(consulta))

        frm.txtDescripcion.Text = "ALTA " & numero
        Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
        Assert.Equal("ALTA " & numero, Filas(consulta)(0)(0).ToString.Trim)
        If comprobar IsNot Nothing Then comprobar(Filas(consulta)(0))

        Clic(frm.cmdModificar)
        frm.txtDescripcion.Text = "CAMBIO " & numero
        Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
        Assert.Equal("CAMBIO " & numero, Filas(consulta)(0)(0).ToString.Trim)

        Assert.Equal("Registro Eliminado...", Clic(frm.cmdEliminar, DialogResult.Yes).Last)
        Assert.Empty(Filas(consulta))
    End Sub

    <Fact>
    Public Sub Concepto_por_SentConcepto()
        Using frm As New Concepto
            AltaCambioYBaja(frm, "BON", "SELECT DESCONCEPTO FROM PAGONCCONCEPTO WHERE NUMCONCEPTO = 'BON' AND CODEMPRESA = 1")
        End Using
    End Sub

    <Fact>
    Public Sub OrdenCompraOrigen_por_SentOrdenCompraOrigen()
        Using frm As New OrdenCompraOrigen
            AltaCambioYBaja(frm, "DEP", "SELECT DESCRIPCION FROM ORDENCOMPRAORIGEN WHERE NUMORIGEN = 'DEP' AND CODEMPRESA = 1")
        End Using
    End Sub

    <Fact>
    Public Sub ResponsableOrdenCompra_por_SentOrdenCompraResponsable()
        Using frm As New ResponsableOrdenCompra
            AltaCambioYBaja(frm, "JPE", "SELECT DESCRIPCION FROM ORDENCOMPRARESPONSABLE WHERE NUMRESPONSABLE = 'JPE' AND CODEMPRESA = 1")
            ' On a machine that writes dates month first, after the 12th of a month, saving threw.
            Dim cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            Try
                Clic(frm.cmdNuevo)
                frm.txtNumero.Text = "MES"
                frm.txtDescripcion.Text = "MES PRIMERO"
                Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Finally
                Thread.CurrentThread.CurrentCulture = cultura
            End Try
            Assert.Single(Filas("SELECT * FROM ORDENCOMPRARESPONSABLE WHERE NUMRESPONSABLE = 'MES'"))
        End Using
    End Sub

    <Fact>
    Public Sub Responsable_por_SentResponsableGasto()
        Using frm As New Responsable
            AltaCambioYBaja(frm, "MGO", "SELECT DESRESPONSABLERECEPCION FROM RESPONSABLERECEPCION WHERE NUMRESPONSABLERECEPCION = 'MGO' AND CODEMPRESA = 1")
        End Using
    End Sub

    <Fact>
    Public Sub TipoRetencion_por_SentTipoRetencion()
        Using frm As New TipoRetencion
            AltaCambioYBaja(frm, "IVA100", "SELECT DESTIPORETEN, PORCENTAJE, BASEMINIMA FROM TIPORETENCION WHERE NUMTIPORETEN = 'IVA100' AND CODEMPRESA = 1",
                            Sub()
                                frm.nudPorcentaje.Value = 100
                                frm.nudBaseMinima.Value = 1500000.5D
                            End Sub,
                            Sub(fila)
                                Assert.Equal(100D, CDec(fila("PORCENTAJE")))
                                Assert.Equal(1500000.5D, CDec(fila("BASEMINIMA")))
                            End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TipoPago_por_SentTipoPago()
        Using frm As New TipoPago
            AltaCambioYBaja(frm, "GIRO", "SELECT DESTIPOPAGO, TIPOEFECTIVO FROM TIPOPAGO WHERE NUMTIPOPAGO = 'GIRO' AND CODEMPRESA = 1",
                            Sub() frm.chkEfectivo.Checked = True,
                            Sub(fila) Assert.Equal(1, CInt(fila("TIPOEFECTIVO"))))
        End Using
    End Sub

    <Fact>
    Public Sub Monedas_graba_los_decimales_tecleados()
        Const consulta As String = "SELECT DECIMALES FROM MONEDA WHERE NUMMONEDA = 'DL'"
        Using frm As New Monedas
            frm.Show()
            Clic(frm.cmdUltimo)
            For Each decimales As Integer In {3, 2}
                Clic(frm.cmdModificar)
                TeclearNumero(frm.nudDecimales, decimales.ToString)
                Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
                Assert.Equal(decimales, CInt(Filas(consulta)(0)(0)))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Cotizacion_por_SentCotizacionSET()
        Const consulta As String = "SELECT FACTORCOBRO, FACTORVENTA FROM COTIZACIONSET WHERE CODMONEDA = 2 AND FECHAMOVIMIENTO = '20250315'"
        Using frm As New Cotizacion
            frm.Show()
            Clic(frm.cmdUltimo)
            Assert.Equal("DL", frm.txtNumero.Text)
            Clic(frm.cmdNuevo)
            frm.nudCompra.Value = 7400
            frm.nudVenta.Value = 7450.5D
            Assert.Equal({"No ha indicado la fecha"}, Clic(frm.cmdGrabar))

            frm.txtFecha.Text = "15/03/2025"
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal(7400D, CDec(Filas(consulta)(0)("FACTORCOBRO")))
            Assert.Equal(7450.5D, CDec(Filas(consulta)(0)("FACTORVENTA")))
            Assert.Equal(2, CType(frm.dgCotizaciones.DataSource, DataTable).Rows.Count)

            Clic(frm.cmdModificar)
            frm.txtFecha.Text = "15/03/2025"
            frm.nudCompra.Value = 7410
            frm.nudVenta.Value = 7460
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal(7460D, CDec(Filas(consulta)(0)("FACTORVENTA")))

            frm.txtFecha.Text = "15/03/2025"
            Assert.Equal("Registro Eliminado...", Clic(frm.cmdEliminar, DialogResult.Yes).Last)
            Assert.Empty(Filas(consulta))
            Assert.Single(Filas("SELECT * FROM COTIZACIONSET WHERE CODMONEDA = 2"))
        End Using
    End Sub

    <Fact>
    Public Sub ProveedoresConfig_por_SentProveedoresConfig()
        Const consulta As String = "SELECT PORCENTAJERETEN, IMPORTEMINRETEN FROM PROVEEDORESCONFIG WHERE CODMONEDA = 2 AND CODEMPRESA = 1"
        Using frm As New ProveedoresConfig
            frm.Show()
            Clic(frm.cmdNuevo)
            frm.nudPorcentaje.Value = 30
            Assert.Equal({"No ha indicado la moneda"}, Clic(frm.cmdGrabar))

            frm.cboMoneda.SelectedValue = 2
            frm.nudImporteMinimo.Value = 1250.5D
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal(30D, CDec(Filas(consulta)(0)("PORCENTAJERETEN")))
            Assert.Equal(1250.5D, CDec(Filas(consulta)(0)("IMPORTEMINRETEN")))

            Clic(frm.cmdModificar)
            frm.nudPorcentaje.Value = 70.25D
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal(70.25D, CDec(Filas(consulta)(0)("PORCENTAJERETEN")))

            Assert.Equal("Registro Eliminado...", Clic(frm.cmdEliminar, DialogResult.Yes).Last)
            Assert.Empty(Filas(consulta))
        End Using
    End Sub

    <Fact>
    Public Sub RangodeComprobantes_por_SentRangoComprobanteDetalle()
        Const consulta As String = "SELECT RANGO2, ULTIMO, NROTIMBRADO, IMPRESORA FROM DETPC WHERE IP = '127.0.0.1' AND CODSUCURSAL = 1 AND CODEMPRESA = 1 AND CODCOMPROBANTE = 4"
        Using frm As New RangodeComprobantes
            frm.Show()
            ' Loading the ranges (CargarDetPc) closes the connection it opened.
            Dim rango As Object = GetType(RangodeComprobantes).GetField("sentRango", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm)
            Assert.Equal(ConnectionState.Closed, CType(rango.GetType().GetField("sqlc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(rango), SqlConnection).State)
            Clic(frm.cmdNuevo)
            frm.nudHasta.Value = 500
            Assert.Equal({"No ha indicado el comprobante"}, Clic(frm.cmdGrabar))

            frm.cboComprobante.SelectedValue = 4
            frm.nudDesde.Value = 1
            frm.txtTimbrado.Text = "12345678"
            frm.txtInicioValidez.Text = "01/01/2025"
            frm.txtValidez.Text = "31/12/2025"
            frm.txtImpresora.Text = "EPSON"
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal("12345678", Filas(consulta)(0)("NROTIMBRADO"))
            Assert.Equal(500D, CDec(Filas(consulta)(0)("RANGO2")))

            Clic(frm.cmdModificar)
            frm.nudUltimo.Value = 10
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal(10, CInt(Filas(consulta)(0)("ULTIMO")))

            Assert.Equal("Registro Eliminado...", Clic(frm.cmdEliminar, DialogResult.Yes).Last)
            Assert.Empty(Filas(consulta))
        End Using
    End Sub

End Class
