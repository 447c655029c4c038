Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Proveedores
Imports Xunit

''' <summary>
''' Movimientos &gt; Pagos (the screen Raltetix) through its handlers, on suppliers of each test's own
''' whose invoices are written by the program's purchase data class.
''' </summary>
<Collection("BaseDeDatos")>
Public Class PagosTests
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
    Public Sub Movimientos_Pagos_abre_la_pantalla_de_pagos()
        Using mdi As New MDIProveedores
            mdi.Show()
            Assert.Contains(Dialogos(Sub() Clic(mdi.PagosToolStripMenuItem)), Function(dicho) dicho.StartsWith("Pagos:"))
        End Using
    End Sub

    <Fact>
    Public Sub Pago_de_una_factura_con_cheque_baja_su_saldo_y_eliminarlo_lo_repone()
        Dim compra As Long = Proveedor_con_factura(1701, "100.000", "150.000")
        Using pantalla As New Raltetix
            Assert.Empty(Dialogos(Sub()
                                      pantalla.Show()
                                      Cabecera(pantalla, "1701", "100.000")
                                      pantalla.CheckedListBox1.SelectedIndex = 0
                                      Elegir(pantalla.TextBox51, "CHE")
                                      Elegir(pantalla.TextBox50, "GS")
                                      Elegir(pantalla.TextBox7, "ITAU")
                                      pantalla.TextBox11.Text = "5001"
                                      pantalla.TextBox13.Text = "10/03/2025"
                                      pantalla.TextBox14.Text = "PROVEEDOR DE PRUEBA"
                                      Clic(pantalla.CmdGrabar2)
                                      Clic(pantalla.cmdDebitos)
                                      Elegir(pantalla.TextBox18, "001-001-1701")
                                      Clic(pantalla.CmdGrabar1)
                                      Clic(pantalla.cmdGrabar)
                                  End Sub))
            Assert.Equal("Registro guardado correctamente", pantalla.WinPopup1.WinPopupMensaje)
            Dim recibo As Long = CLng(Valor("SELECT CODRALTETIX FROM RALTETIX WHERE CODPROVEEDOR = 1701"))
            Assert.Equal(100000D, CDec(Valor("SELECT IMPORTERECIBO FROM RALTETIX WHERE CODRALTETIX = " & recibo)))
            Assert.Equal(1, CInt(Valor("SELECT TIPPAGO FROM RALTETIX WHERE CODRALTETIX = " & recibo)))
            Assert.Equal(100000D, CDec(Valor("SELECT IMPORTE FROM FACTURAPAGOAFECTADA WHERE CODRALTETIX = " & recibo & " AND CODCOMPRA = " & compra & " AND NUMEROCUOTA = 1")))
            Assert.Equal(5001D, CDec(Valor("SELECT NUMEROCHEQUE FROM CHEQUEEMITIDO WHERE CODRALTETIX = " & recibo)))
            Assert.Equal(0D, Saldo(compra, 1))
            Assert.Equal(150000D, Saldo(compra, 2))

            Clic(pantalla.cmdUltimo)
            Assert.Equal(CStr(recibo), pantalla.TextBox1.Text)
            Assert.Contains("Esta seguro de eliminar?", String.Join(" ", Dialogos(Sub() Clic(pantalla.cmdEliminar), DialogResult.Yes)))
            Assert.Equal("Registro Eliminado", pantalla.WinPopup1.WinPopupMensaje)
            Assert.Equal(100000D, Saldo(compra, 1))
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM RALTETIX WHERE CODPROVEEDOR = 1701")))
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CHEQUEEMITIDO WHERE CODRALTETIX = " & recibo)))
        End Using
    End Sub

    <Fact>
    Public Sub Recibo_a_cuenta_tecleado_queda_con_todo_su_importe_por_aplicar_y_tras_recorrerlo_se_teclea_otro()
        Proveedor_con_factura(1702, "80.000", "80.000")
        Using pantalla As New Raltetix
            Assert.Empty(Dialogos(Sub()
                                      pantalla.Show()
                                      Tecleado(pantalla, "17021")
                                  End Sub))
            Assert.Equal("Registro guardado correctamente", pantalla.WinPopup1.WinPopupMensaje)
            Assert.Equal(0, CInt(Valor("SELECT TIPPAGO FROM RALTETIX WHERE CODPROVEEDOR = 1702")))
            Assert.Equal(50000D, CDec(Valor("SELECT SALDORECIBO FROM RALTETIX WHERE CODPROVEEDOR = 1702")))
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM FACTURAPAGOAFECTADA F INNER JOIN RALTETIX R ON R.CODRALTETIX = F.CODRALTETIX WHERE R.CODPROVEEDOR = 1702")))

            Assert.Empty(Dialogos(Sub()
                                      Clic(pantalla.cmdUltimo)
                                      Clic(pantalla.cmdNuevo)
                                      Tecleado(pantalla, "17022")
                                  End Sub))
            Assert.Equal("Registro guardado correctamente", pantalla.WinPopup1.WinPopupMensaje)
            Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM RALTETIX WHERE CODPROVEEDOR = 1702 AND COTIZACION2 = 7350")))
        End Using
    End Sub

    <Fact>
    Public Sub Pago_de_planilla_salda_sus_cuotas_en_efectivo_y_cheque_con_la_caja_y_el_concepto_de_la_planilla()
        Dim compra As Long = Proveedor_con_factura(1704, "100.000", "150.000")
        Ejecutar("INSERT INTO PLANILLA (CODPLANILLA, CODEMPRESA, CODSUCURSAL, CODMONEDA, CODUSUARIO, COTIZACION1, COTIZACION2, NUMPLANILLA, FECHAPLANILLA, FECGRA) " &
                 "VALUES (1704, 1, 1, 1, 1, 1, 1, 1704, '20250310', '20250310')")
        Ejecutar("INSERT INTO PLANILLADETALLE (CODPLANILLADET, CODPLANILLA, CODCOMPRA, CODPROVEEDOR, NUMEROCUOTA, IMPORTE, SALDO, IMPORTERETENCION) " &
                 "VALUES (1704, 1704, " & compra & ", 1704, 1, 100000, 100000, 0)")
        Ejecutar("INSERT INTO PLANILLAFORMAPAGO (CODEMPRESA, CODPLANILLA, CODPROVEEDOR, CODTIPOEGRESO, CODTIPOPAGO, CODUSUARIO, FECGRA, IMPORTE, MODALIDADPAGO, NUMCAJA) " &
                 "VALUES (1, 1704, 1704, 1, 1, 1, '20250310', 60000, 1, 1)")
        Ejecutar("INSERT INTO CUENTABANCARIA (CODBANCO, CODEMPRESA, CODMONEDA, DESCRIPCION, NUMCUENTA) VALUES (1, 1, 1, 'CUENTA 1704', '1704')")
        Ejecutar("INSERT INTO DEBITOS (CODDEBITO, ANULADO, CODBANCO, CODEMPRESA, CODPLANILLA, CODPROVEEDOR, FECHA, FECHAVENCIMIENTO, IMPORTE, NOMBREBENE, NUMBOLETA, NUMCUENTA) " &
                 "VALUES (1704, 0, 1, 1, 1704, 1704, '20250310', '20250320', 40000, 'PROVEEDOR DE PRUEBA', 9704, '1704')")
        Using pantalla As New RaltetixPlanilla
            Assert.Empty(Dialogos(Sub()
                                      pantalla.Show()
                                      Cabecera(pantalla, "1704", "")
                                      Elegir(pantalla.txtPlanilla, "1704")
                                      Clic(pantalla.cmdGrabar)
                                  End Sub))
            Assert.Equal("Registro guardado correctamente", pantalla.WinPopup1.WinPopupMensaje)
        End Using
        Dim recibo As Long = CLng(Valor("SELECT CODRALTETIX FROM RALTETIX WHERE CODPROVEEDOR = 1704 AND CODPLANILLA = 1704 AND IMPORTERECIBO = 100000"))
        Assert.Equal(0D, Saldo(compra, 1))
        Assert.Equal(150000D, Saldo(compra, 2))
        Assert.Equal(60000D, CDec(Valor("SELECT IMPORTE FROM CAJAEGRESOS WHERE CODRALTETIX = " & recibo & " AND NUMCAJA = 1 AND CODTIPOEGRESO = 1")))
        Assert.Equal(100000D, CDec(Valor("SELECT IMPORTE FROM FACTURAPAGOAFECTADA WHERE CODRALTETIX = " & recibo & " AND CODCOMPRA = " & compra & " AND NUMEROCUOTA = 1")))
        Assert.Equal(40000D, CDec(Valor("SELECT IMPORTE FROM RALTETIX WHERE CODRALTETIX = " & recibo & " AND CODTIPOPAGO = 2")))
        Assert.Equal("20/03/2025", CStr(Valor("SELECT CONVERT(VARCHAR(10), FECHAVCTO, 103) FROM CHEQUEEMITIDO WHERE CODRALTETIX = " & recibo & " AND NUMEROCHEQUE = 9704 AND CODBANCO = 1 AND BENEFICIARIO = 'PROVEEDOR DE PRUEBA'")))
    End Sub

    <Fact>
    Public Sub La_fecha_del_pago_tecleada_con_sus_barras_o_cerrada_con_Enter_no_duplica_la_barra()
        Using pantalla As New Raltetix
            Dialogos(Sub()
                         pantalla.Show()
                         Clic(pantalla.cmdNuevo)
                     End Sub)
            pantalla.TextBox9.Text = ""
            TeclearCaracteres(pantalla.TextBox9, "20/01/2025")
            Assert.Equal("20/01/2025", pantalla.TextBox9.Text)
            Dialogos(Sub() Intro(pantalla.TextBox9, "20/01"))
            Assert.Equal("20/01", pantalla.TextBox9.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Sin_proveedor_o_con_fecha_anterior_al_cierre_no_se_graba()
        Using pantalla As New Raltetix
            Assert.Empty(Dialogos(Sub()
                                      pantalla.Show()
                                      Elegir(pantalla.TextBox3, "")
                                  End Sub))
            Assert.Equal("Ingrese un Proveedor", pantalla.WinPopup1.WinPopupMensaje)

            Dialogos(Sub()
                         Cabecera(pantalla, "1", "10.000")
                         pantalla.TextBox9.Text = "31/12/2024"
                         Clic(pantalla.cmdGrabar)
                     End Sub)
            Assert.Equal("Verifique la Fecha ingresada, debe ser mayor a la Fecha de Cierre actual", pantalla.WinPopup1.WinPopupMensaje)
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM RALTETIX WHERE CODPROVEEDOR = 1 AND NUMCOMPROBANTE = 1")))
        End Using
    End Sub

    <Fact>
    Public Sub Linea_de_pago_con_el_importe_vacio_no_se_acepta_y_al_dejarlo_se_pide()
        Using pantalla As New Raltetix
            Dialogos(Sub()
                         pantalla.Show()
                         Cabecera(pantalla, "1", "10.000")
                         Intro(pantalla.TextBox51, "TRF")
                         Intro(pantalla.TextBox50, "GS")
                         pantalla.TxtMoneda4.Text = ""
                         Clic(pantalla.CmdGrabar2)
                     End Sub)
            Assert.Equal("0", pantalla.TxtMoneda7.Text)
            ' The rejected line keeps what was typed.
            Assert.Equal("TRF", pantalla.TextBox51.Text)
            Assert.Equal("GS", pantalla.TextBox50.Text)

            Dialogos(Sub()
                         Intro(pantalla.TextBox51, "TRF")
                         Intro(pantalla.TextBox50, "GS")
                         Intro(pantalla.TxtMoneda5)
                         Intro(pantalla.TxtMoneda6)
                         pantalla.TxtMoneda4.Text = ""
                         pantalla.TxtMoneda5.Focus()
                     End Sub)
            Assert.Equal("Ingrese Importe", pantalla.WinPopup1.WinPopupMensaje)
        End Using
    End Sub

    <Fact>
    Public Sub La_grilla_de_cheques_muestra_cada_cheque_aceptado()
        Using pantalla As New Raltetix
            Assert.Empty(Dialogos(Sub()
                                      pantalla.Show()
                                      Cabecera(pantalla, "1", "30.000")
                                      For Each cheque As String() In {New String() {"111", "10.000"}, New String() {"222", "20.000"}}
                                          Elegir(pantalla.TextBox51, "CHE")
                                          Elegir(pantalla.TextBox50, "GS")
                                          Elegir(pantalla.TextBox7, "ITAU")
                                          pantalla.TextBox11.Text = cheque(0)
                                          pantalla.TextBox13.Text = "10/03/2025"
                                          pantalla.TextBox14.Text = "PROVEEDOR DE PRUEBA"
                                          pantalla.TxtMoneda4.Text = cheque(1)
                                          Clic(pantalla.CmdGrabar2)
                                      Next
                                  End Sub))
            Assert.Equal({"111", "222"}, DirectCast(pantalla.DgCheque.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(f) CStr(f("NumeroCheque"))))
            Assert.Equal("30.000", pantalla.TxtMoneda10.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Generacion_para_otros_bancos_exporta_las_facturas_del_proveedor()
        Dim compra As Long = Proveedor_con_factura(1703, "100.000", "150.000")
        Ejecutar("INSERT INTO CUENTABANCARIAPROVEEDOR (CODBANCO, CODEMPRESA, CODMONEDA, CODPROVEEDOR, NUMCUENTA, PORDEFECTO) VALUES (1, 1, 1, 1703, '4455667', 1)")
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "bancos-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        Try
            Using pantalla As New PagoProveedoresBancos
                Dim dichos As List(Of String) = Dialogos(Sub()
                                                             pantalla.Show()
                                                             pantalla.TextBox3.Text = "1703"
                                                             pantalla.TextBox4.Text = "1703"
                                                             pantalla.TextBox5.Text = "001122"
                                                             pantalla.Fecha1.Text = Today.ToString("dd/MM/yyyy")
                                                             pantalla.TextBox9.Text = "pagos"
                                                             pantalla.TextBox8.Text = carpeta
                                                             Clic(pantalla.cmdMostrar)
                                                             Clic(pantalla.Button2)
                                                         End Sub, DialogResult.Yes)
                Assert.Contains("Se han exportado las planillas cargadas", dichos)
            End Using
            Dim libro = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(IO.Path.Combine(carpeta, "pagos.xlsx"))
            Dim celdas = libro.ActiveSheet.Cells
            Assert.Equal("CTA. DEBITO", CStr(celdas(1, 2).Value))
            Assert.Equal("001122", CStr(celdas(2, 2).Value).Trim)
            Assert.Equal(250000D, CDec(celdas(2, 3).Value))
            Assert.Equal("4455667", CStr(celdas(2, 6).Value))
            Assert.Null(celdas(3, 2).Value)
        Finally
            IO.Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub Generacion_para_otros_bancos_acepta_una_fecha_de_pago_del_mes_que_viene()
        ' The 1st of next month: as text, "01/..." sorts before today's "dd-..." (but on a 1st).
        Dim pago As Date = New Date(Today.Year, Today.Month, 1).AddMonths(1)
        Proveedor_con_factura(1705, "100.000", "150.000")
        Ejecutar("INSERT INTO CUENTABANCARIAPROVEEDOR (CODBANCO, CODEMPRESA, CODMONEDA, CODPROVEEDOR, NUMCUENTA, PORDEFECTO) VALUES (1, 1, 1, 1705, '4455668', 1)")
        Using pantalla As New PagoProveedoresBancos
            Dim dichos As List(Of String) = Dialogos(Sub()
                                                         pantalla.Show()
                                                         pantalla.TextBox3.Text = "1705"
                                                         pantalla.TextBox4.Text = "1705"
                                                         pantalla.TextBox5.Text = "001122"
                                                         pantalla.Fecha1.Text = pago.ToString("dd/MM/yyyy")
                                                         pantalla.TextBox9.Text = "pagos"
                                                         pantalla.TextBox8.Text = IO.Path.GetTempPath()
                                                         Clic(pantalla.cmdMostrar)
                                                     End Sub)
            Assert.DoesNotContain("Ingrese Fecha valida, Favor Verifique....", dichos)
            Assert.False(pantalla.cmdMostrar.Enabled)
            Assert.Equal(pago.ToString("dd/MM/yyyy"), CStr(DirectCast(pantalla.DataGridView1.DataSource, DataTable).Rows(0)("FECHA DE PAGO")))
        End Using
    End Sub

    ''' <summary>Supplier, a receipt (REC) numbered as the supplier, and the amount; the currency is the default one.</summary>
    Private Shared Sub Cabecera(ByVal pantalla As Raltetix, ByVal proveedor As String, ByVal importe As String)
        Elegir(pantalla.TextBox3, proveedor)
        Elegir(pantalla.TextBox4, "REC")
        Elegir(pantalla.TextBox5, proveedor)
        pantalla.TxtMoneda1.Text = importe
    End Sub

    ''' <summary>
    ''' A receipt on account of supplier 1702 for 50.000, typed box by box with Enter, with a transfer
    ''' line in guaraníes at the rates shown, saved.
    ''' </summary>
    Private Shared Sub Tecleado(ByVal pantalla As Raltetix, ByVal numero As String)
        Intro(pantalla.TextBox3, "1702")
        Intro(pantalla.TextBox4, "REC")
        Intro(pantalla.TextBox5, numero)
        Intro(pantalla.TxtMoneda1, "50.000")
        pantalla.CheckedListBox1.SelectedIndex = 1
        Intro(pantalla.TextBox51, "TRF")
        Intro(pantalla.TextBox50, "GS")
        Intro(pantalla.TxtMoneda5)
        Intro(pantalla.TxtMoneda6)
        Intro(pantalla.TxtMoneda4)
        Clic(pantalla.CmdGrabar2)
        Clic(pantalla.cmdGrabar)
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

    ''' <summary>Types the text into the box and leaves it, as the user does.</summary>
    Private Shared Sub Elegir(ByVal caja As TextBox, ByVal texto As String)
        caja.Text = texto
        GetType(Control).GetMethod("OnValidated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {EventArgs.Empty})
    End Sub

    Private Function Saldo(ByVal compra As Long, ByVal cuota As Integer) As Decimal
        Return CDec(Valor("SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = " & compra & " AND NUMEROCUOTA = " & cuota))
    End Function

    Private Sub Ejecutar(ByVal sql As String)
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Call New SqlCommand(sql, cnn).ExecuteNonQuery()
        End Using
    End Sub

    Private Function Valor(ByVal sql As String) As Object
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Return New SqlCommand(sql, cnn).ExecuteScalar()
        End Using
    End Function

End Class
