Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports Xunit

''' <summary>
''' The report screens the program had (Pendiente de Pago, Pagos por Fecha and por Proveedor, Gastos por
''' Tipo and por Caja): cmdMostrar over purchases and payments the program's data classes write, with the
''' rows the report got in VerInformes' viewer, and the message of a range or field the screen refuses.
''' Each test has its own suppliers and dates (2019).
''' </summary>
<Collection("BaseDeDatos")>
Public Class InformesTests
    Implements IDisposable

    Private ReadOnly base As BaseDeDatos
    Private ReadOnly culturaAnterior As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New(base As BaseDeDatos)
        Me.base = base
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-PY")
        EmpCodigo = 1
        SucCodigo = 1
        UsuCodigo = 1
        NumSistemas = "1"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = culturaAnterior
    End Sub

    ''' <summary>Opens the screen as the menu does (its Load gives the default currency and rate).</summary>
    Private Shared Function Abrir(Of T As {Form, New})() As T
        Dim pantalla As New T
        Assert.Empty(Dialogos(Sub() pantalla.Show()))
        Return pantalla
    End Function

    ''' <summary>
    ''' Clicks the screen's cmdMostrar; returns what the dialogs said, and the report the window it opened got
    ''' with its tables as the viewer lists them (Nothing when no window opened).
    ''' </summary>
    Private Shared Function Mostrar(ByVal cmdMostrar As Control) As (Dichos As List(Of String), Informe As Object, Tablas As DataTable())
        Dim antes As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim dichos As List(Of String) = Dialogos(Sub() Clic(cmdMostrar))
        Dim ver As VerInformes = Application.OpenForms.OfType(Of VerInformes)().FirstOrDefault(Function(f) Not antes.Contains(f))
        If ver Is Nothing Then Return (dichos, Nothing, Nothing)
        Dim visor = ver.MyCrystalReportViewer1
        Dim tablas As DataTable() = visor.Controls.OfType(Of ListBox)().Single().Items.Cast(Of DataTable)().ToArray()
        ver.Close()
        Return (dichos, visor.ReportSource, tablas)
    End Function

    Private Shared Function Columna(ByVal filas As DataTable, ByVal nombre As String) As String()
        Return filas.Rows.Cast(Of DataRow)().Select(Function(f) Convert.ToString(f(nombre)).Trim()).ToArray()
    End Function

    Private Sub Ejecutar(ByVal sql As String)
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Call New SqlCommand(sql, cnn).ExecuteNonQuery()
        End Using
    End Sub

    Private Sub Proveedor(ByVal codigo As Integer)
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO) VALUES (" & codigo & ", 1, 1, '" & codigo & "', 'PROVEEDOR " & codigo & "', '')")
    End Sub

    ''' <summary>A credit purchase in guaranies saved by the program's purchase data class, one instalment per amount (due a month apart); returns its code.</summary>
    Private Function Compra(ByVal proveedor As Integer, ByVal numero As String, ByVal fecha As Date, ByVal tipoGasto As Long, ByVal ParamArray cuotas() As Decimal) As Long
        Dim detalle As New DataTable
        For Each columna As String In {"cuota", "vencimiento", "importe"}
            detalle.Columns.Add(columna)
        Next
        For i As Integer = 0 To cuotas.Length - 1
            detalle.Rows.Add(CStr(i + 1), fecha.AddMonths(i + 1).ToString("dd/MM/yyyy"), cuotas(i).ToString("N0"))
        Next
        Dim total As String = cuotas.Sum().ToString("N0")
        Dim codigo As Long = New SentFacturaAPagar.FacturaAPagar().insertar(1, 0, 1, 1, 1, 1, proveedor, 1, numero, fecha, "1", "1", "0", total,
            "0", total, "0", "", "1", detalle, tipoGasto, "1", New DataTable, "", "0", "0", "", "", "", 0, "", "1", "0", "0", "0")
        Assert.NotEqual(0L, codigo)
        Return codigo
    End Function

    ''' <summary>
    ''' A receipt in guaranies saved by the program's payment data class: the instalment given is paid with the
    ''' sum of the forms of payment (type and amount; a cash one is taken out of till 1).
    ''' </summary>
    Private Function Pago(ByVal proveedor As Integer, ByVal numero As String, ByVal fecha As String, ByVal compra As Long, ByVal cuota As Integer,
                          ByVal ParamArray formas() As (Tipo As Integer, Importe As Decimal)) As Long
        Dim total As Decimal = formas.Sum(Function(f) f.Importe)
        Dim detFactura As New DataTable
        For Each columna As String In {"CodCompra", "Cuota", "CodMoneda", "CantidadDecimales"}
            detFactura.Columns.Add(columna, GetType(Long))
        Next
        For Each columna As String In {"Importe", "ImpRecibo", "CotizacionDebito", "CotizacionDia", "SaldoMonedaPrincipal"}
            detFactura.Columns.Add(columna, GetType(Decimal))
        Next
        detFactura.Rows.Add(compra, cuota, 1, 0, total, total, 1, 1, total)
        Dim detFormaPago As New DataTable
        For Each columna As String In {"CodTipoPago", "CodMoneda", "Importe", "Cotizacion1", "Cotizacion2", "DecimalMonedaPrincipal", "CodConcepto", "NumCaja"}
            detFormaPago.Columns.Add(columna)
        Next
        For Each forma In formas
            detFormaPago.Rows.Add(forma.Tipo, 1, forma.Importe.ToString("N0"), "1", "7300", "0", "1", "1")
        Next
        Dim recibo As Long = New SentRaltetix.Raltetix().Insertar_Recibo(1, 1, 1, 4, numero, "1", fecha, "0", 1, "1", "7300", proveedor,
                                                                         detFormaPago, detFactura, New DataTable, 0, "0", CStr(total))
        Assert.NotEqual(0L, recibo)
        Return recibo
    End Function

    ''' <summary>The main window's menu option opens its screen (Pendiente de Pago: InicioTests).</summary>
    <Theory>
    <InlineData("ResumenPorFechaToolStripMenuItem1", GetType(RangoPagoFecha))>
    <InlineData("ResumenPorTipoDeGastoToolStripMenuItem", GetType(RangoFacturasTipoGasto))>
    <InlineData("ResumenDeGastosPorCajaToolStripMenuItem", GetType(RangoFacturasTipoGastoCaja))>
    Public Sub La_opcion_del_menu_abre_su_pantalla(ByVal opcion As String, ByVal pantalla As Type)
        Using principal As New MDIProveedores
            principal.Show()
            Dim item = CType(GetType(MDIProveedores).GetProperty(opcion, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(principal), ToolStripItem)
            Assert.Empty(Dialogos(Sub() Clic(item)))
            Assert.IsType(pantalla, Assert.Single(principal.MdiChildren))
        End Using
    End Sub

    <Fact>
    Public Sub Pendiente_de_pago_lista_las_cuotas_con_saldo_del_rango()
        ' Supplier 1901 owes the second instalment of a purchase of March (the first is paid) and one of
        ' June; supplier 1902's purchase of March is out of the supplier range.
        Proveedor(1901)
        Proveedor(1902)
        Dim marzo As Long = Compra(1901, "001-001-1901", #3/5/2019#, 1, 100000D, 150000D)
        Compra(1901, "001-001-1911", #6/10/2019#, 1, 80000D)
        Compra(1902, "001-001-1902", #3/5/2019#, 1, 50000D)
        Pago(1901, "1901", "20/03/2019", marzo, 1, (5, 100000D))

        Using pantalla = Abrir(Of RangoDocumentosPendientes)()
            pantalla.Fecha1.Text = "01/03/2019"
            pantalla.Fecha2.Text = "31/03/2019"
            pantalla.TextBox3.Text = "1901"
            pantalla.TextBox4.Text = "1901"
            Dim informe = Mostrar(pantalla.cmdMostrar)

            Assert.Empty(informe.Dichos)
            Assert.IsType(Of infDocumentosPendientes)(informe.Informe)
            Dim fila As DataRow = informe.Tablas.Single().Rows.Cast(Of DataRow)().Single()
            Assert.Equal({"001-001-1901", "2", "150000", "GS"},
                         {CStr(fila("NUMCOMPRA")), CStr(fila("NUMEROCUOTA")), CDec(fila("SALDOCUOTA")).ToString("F0"), CStr(fila("MONEDAINFORME"))})

            ' By due date: the June purchase's instalment falls due in July.
            pantalla.CheckedListBox1.SelectedIndex = 1
            pantalla.Fecha1.Text = "01/07/2019"
            pantalla.Fecha2.Text = "31/07/2019"
            Assert.Equal({"001-001-1911"}, Columna(Mostrar(pantalla.cmdMostrar).Tablas.Single(), "NUMCOMPRA"))

            ' Limpiar goes back to Emision: March by order date again.
            Assert.Empty(Dialogos(Sub() Clic(pantalla.cmdLimpiar)))
            pantalla.Fecha1.Text = "01/03/2019"
            pantalla.Fecha2.Text = "31/03/2019"
            pantalla.TextBox3.Text = "1901"
            pantalla.TextBox4.Text = "1901"
            Assert.Equal({"001-001-1901"}, Columna(Mostrar(pantalla.cmdMostrar).Tablas.Single(), "NUMCOMPRA"))

            pantalla.Fecha1.Text = "31/07/2019"
            pantalla.Fecha2.Text = "01/07/2019"
            Dim invertido = Mostrar(pantalla.cmdMostrar)
            Assert.Equal({"La fecha desde debe ser Menor"}, invertido.Dichos)
            Assert.Null(invertido.Informe)
        End Using
    End Sub

    <Fact>
    Public Sub Pagos_por_fecha_da_una_fila_por_recibo_del_rango()
        ' Receipt 1903 pays with a transfer and a card (two rows of RALTETIX); the receipt of May is out of the range.
        Proveedor(1903)
        Dim abril As Long = Compra(1903, "001-001-1903", #4/1/2019#, 1, 300000D, 200000D)
        Pago(1903, "1903", "10/04/2019", abril, 1, (5, 200000D), (6, 100000D))
        Pago(1903, "1913", "02/05/2019", abril, 2, (5, 200000D))

        Using pantalla = Abrir(Of RangoPagoFecha)()
            pantalla.Fecha1.Text = "01/04/2019"
            pantalla.Fecha2.Text = "30/04/2019"
            Dim informe = Mostrar(pantalla.cmdMostrar)

            Assert.Empty(informe.Dichos)
            Assert.IsType(Of infPagoFechas)(informe.Informe)
            Dim fila As DataRow = informe.Tablas.Single().Rows.Cast(Of DataRow)().Single()
            Assert.Equal({"1903", "1903", "300000", "GS"},
                         {CStr(fila("NUMCOMPROBANTE")), CStr(fila("NUMPROVEEDOR")), CDec(fila("IMPORTERECIBO")).ToString("F0"), CStr(fila("MONEDAINFORME"))})

            ' The report's currency is required.
            pantalla.TextBox5.Text = ""
            Dim sinMoneda = Mostrar(pantalla.cmdMostrar)
            Assert.Equal({"Debe ingresar una moneda para el informe"}, sinMoneda.Dichos)
            Assert.Null(sinMoneda.Informe)
        End Using
    End Sub

    <Fact>
    Public Sub Pagos_por_proveedor_toma_los_recibos_de_los_proveedores_del_rango()
        Proveedor(1904)
        Proveedor(1905)
        Proveedor(1906)
        For Each codigo As Integer In {1904, 1905, 1906}
            Pago(codigo, CStr(codigo), "15/08/2019", Compra(codigo, "001-001-" & codigo, #8/1/2019#, 1, 70000D), 1, (5, 70000D))
        Next

        Using pantalla = Abrir(Of RangoPagoProveedor)()
            pantalla.TextBox6.Text = "1905"
            pantalla.TextBox7.Text = "1906"
            Dim informe = Mostrar(pantalla.cmdMostrar)

            Assert.Empty(informe.Dichos)
            Assert.IsType(Of infPagoFechas)(informe.Informe)
            Assert.Equal({"1905", "1906"}, Columna(informe.Tablas.Single(), "NUMPROVEEDOR"))
            Assert.Equal({"70000", "70000"}, informe.Tablas.Single().Rows.Cast(Of DataRow)().Select(Function(f) CDec(f("IMPORTERECIBO")).ToString("F0")))

            pantalla.TextBox6.Text = "1906"
            pantalla.TextBox7.Text = "1905"
            Dim invertido = Mostrar(pantalla.cmdMostrar)
            Assert.Contains("El Hasta no puede ser menor al Desde. Verifique.", invertido.Dichos)
            Assert.Null(invertido.Informe)
        End Using
    End Sub

    <Fact>
    Public Sub Gastos_por_tipo_toma_las_compras_del_tipo_y_los_pagos_del_rango()
        ' Supplier 1907 bought goods (type 01) and general expenses (type 02) in September and paid the
        ' expenses with a transfer and a card.
        Proveedor(1907)
        Compra(1907, "001-001-1907", #9/2/2019#, 1, 40000D)
        Dim gastos As Long = Compra(1907, "001-001-1917", #9/3/2019#, 2, 60000D)
        Pago(1907, "1907", "20/09/2019", gastos, 1, (5, 50000D), (6, 10000D))

        Using pantalla = Abrir(Of RangoFacturasTipoGasto)()
            pantalla.Fecha1.Text = "01/09/2019"
            pantalla.Fecha2.Text = "30/09/2019"
            pantalla.TextBox3.Text = "1907"
            pantalla.TextBox4.Text = "1907"
            pantalla.TextBox5.Text = "02"
            pantalla.TextBox6.Text = "02"
            Dim informe = Mostrar(pantalla.cmdMostrar)

            Assert.Empty(informe.Dichos)
            Assert.IsType(Of InfDocIngresadosProv)(informe.Informe)
            Dim compras As DataTable = informe.Tablas.Single(Function(t) t.TableName = "Compras")
            Assert.Equal({"001-001-1917"}, Columna(compras, "NUMCOMPRA"))
            Assert.Equal({"GASTOS GENERALES"}, Columna(compras, "DESTIPOGASTODET"))
            Assert.Equal({"Gs"}, Columna(compras, "MONEDAINFORME"))
            Dim pagos As DataTable = informe.Tablas.Single(Function(t) t.TableName = "Pagos")
            Assert.Equal({"001-001-1917"}, Columna(pagos, "NUMCOMPRA"))
            Assert.Equal(60000D, CDec(pagos.Rows(0)("IMPORTE")))
            ' A purchase with no payment mode counts as cash: not listed under Crédito.
            Ejecutar("UPDATE COMPRAS SET MODALIDADPAGO = NULL WHERE CODCOMPRA = " & gastos)
            Clic(pantalla.FlatRadioButton3)
            Assert.Empty(Mostrar(pantalla.cmdMostrar).Tablas.Single(Function(t) t.TableName = "Compras").Rows)

            ' Branches: the "to" box (TextBox1) below the "from" one (TextBox2).
            pantalla.TextBox2.Text = "002"
            pantalla.TextBox1.Text = "001"
            Dim invertido = Mostrar(pantalla.cmdMostrar)
            Assert.Contains("El Hasta no puede ser menor al desde. Favor Verifique...", invertido.Dichos)
            Assert.Null(invertido.Informe)
        End Using
    End Sub

    <Fact>
    Public Sub Gastos_por_tipo_por_fecha_de_proceso_toma_el_ultimo_minuto_del_dia_hasta()
        ' Supplier 1910's purchase was processed on 30/09/2019 at 23:59:30, in the last minute of the range.
        Proveedor(1910)
        Dim procesada As Long = Compra(1910, "001-001-1910", #9/30/2019#, 2, 45000D)
        Ejecutar("UPDATE COMPRAS SET FECHAPROCESO = '20190930 23:59:30' WHERE CODCOMPRA = " & procesada)

        Using pantalla = Abrir(Of RangoFacturasTipoGasto)()
            pantalla.CheckBox1.Checked = True
            pantalla.Fecha1.Text = "30/09/2019"
            pantalla.Fecha2.Text = "30/09/2019"
            pantalla.TextBox3.Text = "1910"
            pantalla.TextBox4.Text = "1910"
            Dim informe = Mostrar(pantalla.cmdMostrar)

            Assert.Empty(informe.Dichos)
            Assert.Equal({"001-001-1910"}, Columna(informe.Tablas.Single(Function(t) t.TableName = "Compras"), "NUMCOMPRA"))
        End Using
    End Sub

    <Fact>
    Public Sub Gastos_por_caja_toma_las_compras_y_pagos_salidos_de_las_cajas_del_rango()
        ' Supplier 1908: a purchase paid out of till 01 and another out of till 02 (their till expenses), and a
        ' cash payment, which the payment data class takes out of till 01.
        Proveedor(1908)
        Ejecutar("INSERT INTO CAJA (NUMCAJA, CODEMPRESA, CODCOBRADOR, NUMEROCAJA) VALUES (2, 1, 1, '02')")
        Dim caja1 As Long = Compra(1908, "001-001-1908", #10/2/2019#, 2, 30000D)
        Dim caja2 As Long = Compra(1908, "001-001-1918", #10/3/2019#, 2, 20000D)
        Ejecutar("INSERT INTO CAJAEGRESOS (CODEGRESO, CODEMPRESA, NUMCAJA, CODCOMPRA, CODMONEDA, IMPORTE, FECHAMOVIMIENTO) VALUES (19081, 1, 1, " & caja1 & ", 1, 30000, '20191002')")
        Ejecutar("INSERT INTO CAJAEGRESOS (CODEGRESO, CODEMPRESA, NUMCAJA, CODCOMPRA, CODMONEDA, IMPORTE, FECHAMOVIMIENTO) VALUES (19082, 1, 2, " & caja2 & ", 1, 20000, '20191003')")
        Pago(1908, "1908", "15/10/2019", Compra(1908, "001-001-1928", #10/1/2019#, 2, 25000D), 1, (1, 25000D))

        Using pantalla = Abrir(Of RangoFacturasTipoGastoCaja)()
            pantalla.Fecha1.Text = "01/10/2019"
            pantalla.Fecha2.Text = "31/10/2019"
            pantalla.TextBox3.Text = "1908"
            pantalla.TextBox4.Text = "1908"
            pantalla.TextBox8.Text = "01"
            pantalla.TextBox9.Text = "01"
            Dim informe = Mostrar(pantalla.cmdMostrar)

            Assert.Empty(informe.Dichos)
            Assert.IsType(Of InfDocIngresadosProv)(informe.Informe)
            Assert.Equal({"001-001-1908"}, Columna(informe.Tablas.Single(Function(t) t.TableName = "Compras"), "NUMCOMPRA"))
            Dim pagos As DataTable = informe.Tablas.Single(Function(t) t.TableName = "Pagos")
            Assert.Equal({"01", "1908", "25000"}, {CStr(pagos.Rows(0)("NUMEROCAJA")), CStr(pagos.Rows(0)("NUMCOMPROBANTE")), CDec(pagos.Rows(0)("IMPORTE")).ToString("F0")})
            Assert.Equal(1, pagos.Rows.Count)
            ' A purchase with no payment mode counts as cash: not listed under Crédito.
            Ejecutar("UPDATE COMPRAS SET MODALIDADPAGO = NULL WHERE CODCOMPRA = " & caja1)
            Clic(pantalla.FlatRadioButton3)
            Assert.Empty(Mostrar(pantalla.cmdMostrar).Tablas.Single(Function(t) t.TableName = "Compras").Rows)
            Clic(pantalla.FlatRadioButton1)

            ' By the date of process: the payment's till expense is dated the day of the payment.
            pantalla.CheckBox1.Checked = True
            pantalla.Fecha1.Text = "15/10/2019"
            pantalla.Fecha2.Text = "15/10/2019"
            Assert.Equal({"1908"}, Columna(Mostrar(pantalla.cmdMostrar).Tablas.Single(Function(t) t.TableName = "Pagos"), "NUMCOMPROBANTE"))

            pantalla.TextBox3.Text = "1909"
            Dim invertido = Mostrar(pantalla.cmdMostrar)
            Assert.Equal({"El Hasta no puede ser menor al desde. Favor Verifique...."}, invertido.Dichos)
            Assert.Null(invertido.Informe)
        End Using
    End Sub

End Class
