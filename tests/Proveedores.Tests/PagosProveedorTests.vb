Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Proveedores
Imports Xunit

''' <summary>
''' Movimientos > Pagos Automaticos and Aplicar Pagos en Avance, through their handlers, on a supplier
''' of each test's own whose invoices are written by the program's purchase data class.
''' </summary>
<Collection("BaseDeDatos")>
Public Class PagosProveedorTests
    Implements IDisposable

    Private ReadOnly base As BaseDeDatos
    Private ReadOnly culturaAnterior As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New(base As BaseDeDatos)
        Me.base = base
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-PY")
        Principal.EmpCodigo = 1
        Principal.SucCodigo = 1
        Principal.UsuCodigo = 1
        Principal.NumSistemas = "1"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = culturaAnterior
    End Sub

    <Fact>
    Public Sub Pago_automatico_salda_las_cuotas_marcadas_y_eliminarlo_las_repone()
        Dim compra As Long = Proveedor_con_factura(1603, "100.000", "150.000")
        Using pantalla As New PagoAutomaticoProveedor
            Assert.Empty(Dialogos(Sub()
                                      pantalla.Show()
                                      Elegir(pantalla.txtProveedor, "1603")
                                      Elegir(pantalla.txtFormaPago, "TRF")
                                      Elegir(pantalla.txtComprobante, "REC")
                                      pantalla.txtNumero.Text = "1603"
                                  End Sub))
            Assert.Equal(2, pantalla.bsCuotas.Count)
            Assert.Equal("001-001-1603", pantalla.dgCuotas.Rows(0).Cells(2).FormattedValue)

            Assert.Equal({"Seleccione las cuotas a pagar"}, Dialogos(Sub() Clic(pantalla.cmdGrabar)))
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM RALTETIX WHERE CODPROVEEDOR = 1603")))

            ClicCelda(pantalla.dgCuotas, 0, 0)
            pantalla.cmdGrabar.Focus()
            Assert.Equal({"Registro guardado correctamente"}, Dialogos(Sub() Clic(pantalla.cmdGrabar)))
            Assert.Equal(0D, Saldo(compra, 1))
            Assert.Equal(150000D, Saldo(compra, 2))
            Assert.Equal(100000D, CDec(Valor("SELECT IMPORTE FROM RALTETIX WHERE CODPROVEEDOR = 1603 AND TIPPAGO = 1")))
            Assert.Equal(1, pantalla.bsCuotas.Count)

            Assert.Contains("Registro eliminado correctamente", Dialogos(Sub() Clic(pantalla.cmdEliminar), DialogResult.Yes))
            Assert.Equal(100000D, Saldo(compra, 1))
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM RALTETIX WHERE CODPROVEEDOR = 1603")))
        End Using
    End Sub

    <Fact>
    Public Sub Pago_en_avance_se_aplica_a_las_cuotas_marcadas_hasta_su_saldo_y_la_aplicacion_se_deshace()
        Dim compra As Long = Proveedor_con_factura(1604, "300.000", "200.000")
        Dim formaPago As New DataTable
        For Each columna As String In {"CodTipoPago", "CodMoneda", "Importe", "Cotizacion1", "Cotizacion2", "DecimalMonedaPrincipal"}
            formaPago.Columns.Add(columna)
        Next
        formaPago.Rows.Add("5", "1", "400.000", "1", "1", "0")
        Dim anticipo As Long = New SentRaltetix.Raltetix().Insertar_Recibo(1, 1, 1, 4, "1604", "0", Today.ToString("dd/MM/yyyy"), "0", 1, "1", "1", 1604,
                                                                          formaPago, New DataTable, New DataTable, 0, "0", "400000")
        Assert.NotEqual(0L, anticipo)

        Using pantalla As New AplicacionPagoAvance
            Assert.Empty(Dialogos(Sub()
                                      pantalla.Show()
                                      Elegir(pantalla.txtProveedor, "1604")
                                  End Sub))
            Assert.Equal(1, pantalla.bsRecibos.Count)
            Assert.Equal("1604", pantalla.dgRecibos.Rows(0).Cells(1).FormattedValue)
            Assert.Equal(2, pantalla.bsCuotas.Count)
            Assert.Equal("001-001-1604", pantalla.dgCuotas.Rows(0).Cells(2).FormattedValue)

            Assert.Equal({"Seleccione las cuotas a aplicar"}, Dialogos(Sub() Clic(pantalla.cmdGrabar)))
            Assert.Equal(400000D, SaldoRecibo(anticipo))

            ClicCelda(pantalla.dgCuotas, 0, 0)
            ClicCelda(pantalla.dgCuotas, 1, 0)
            pantalla.cmdGrabar.Focus()
            Assert.Equal({"Registro guardado correctamente"}, Dialogos(Sub() Clic(pantalla.cmdGrabar)))
            Assert.Equal(0D, Saldo(compra, 1))
            Assert.Equal(100000D, Saldo(compra, 2))
            Assert.Equal(0D, SaldoRecibo(anticipo))
            Assert.Equal(2, pantalla.bsAplicaciones.Count)
            Assert.Equal("001-001-1604", pantalla.dgAplicaciones.Rows(0).Cells(2).FormattedValue)

            Assert.Contains("Registro eliminado correctamente", Dialogos(Sub() Clic(pantalla.cmdEliminar), DialogResult.Yes))
            Assert.Equal(300000D, Saldo(compra, 1))
            Assert.Equal(200000D, Saldo(compra, 2))
            Assert.Equal(400000D, SaldoRecibo(anticipo))
            Assert.Equal(0, pantalla.bsAplicaciones.Count)
        End Using
    End Sub

    ''' <summary>A supplier with one purchase on credit of two instalments; returns the purchase's code.</summary>
    Private Function Proveedor_con_factura(ByVal proveedor As Integer, ByVal cuota1 As String, ByVal cuota2 As String) As Long
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Dim cmd As New SqlCommand("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO) " &
                                      "VALUES (@COD, 1, 1, @NUM, 'PROVEEDOR DE PRUEBA', '')", cnn)
            cmd.Parameters.AddWithValue("@COD", proveedor)
            cmd.Parameters.AddWithValue("@NUM", CStr(proveedor))
            cmd.ExecuteNonQuery()
        End Using
        Dim cuotas As New DataTable
        cuotas.Columns.Add("cuota")
        cuotas.Columns.Add("vencimiento")
        cuotas.Columns.Add("importe")
        cuotas.Rows.Add("1", "05/04/2025", cuota1)
        cuotas.Rows.Add("2", "05/05/2025", cuota2)
        Dim total As String = CStr(CDec(cuota1) + CDec(cuota2))
        Dim compra As Long = New SentFacturaAPagar.FacturaAPagar().insertar(1, 0, 1, 1, 1, 1, proveedor, 1, "001-001-" & proveedor, #3/5/2025#, "1", "1", "0", total,
            "0", total, "0", "", "1", cuotas, 1, "1", New DataTable, "", "0", "0", "", "", "", 0, "", "1", "0", "0", "0")
        Assert.NotEqual(0L, compra)
        Return compra
    End Function

    ''' <summary>Types a code into the box and leaves it, as the user does.</summary>
    Private Shared Sub Elegir(ByVal caja As TextBox, ByVal codigo As String)
        caja.Text = codigo
        GetType(Control).GetMethod("OnValidated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {EventArgs.Empty})
    End Sub

    Private Function Saldo(ByVal compra As Long, ByVal cuota As Integer) As Decimal
        Return CDec(Valor("SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = " & compra & " AND NUMEROCUOTA = " & cuota))
    End Function

    Private Function SaldoRecibo(ByVal recibo As Long) As Decimal
        Return CDec(Valor("SELECT SALDORECIBO FROM RALTETIX WHERE CODRALTETIX = " & recibo))
    End Function

    Private Function Valor(ByVal sql As String) As Object
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Return New SqlCommand(sql, cnn).ExecuteScalar()
        End Using
    End Function

End Class
