Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Proveedores
Imports Xunit

''' <summary>
''' The payment sheets (Movimientos > Planilla): a sheet of the instalments DesmarcarComprobantes
''' lists, a sheet typed on Carga de Planilla, its forms of payment and the bank file, through the
''' screens' handlers, on suppliers and invoices of each test's own (the invoices written by the
''' program's purchase data class).
''' </summary>
<Collection("BaseDeDatos")>
Public Class PlanillaTests
    Implements IDisposable

    Private ReadOnly base As BaseDeDatos
    Private ReadOnly culturaAnterior As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private Const Maquina As String = "PC-PLANILLA"

    Public Sub New(base As BaseDeDatos)
        Me.base = base
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-PY")
        Principal.EmpCodigo = 1
        Principal.SucCodigo = 1
        Principal.UsuCodigo = 1
        Principal.NumSistemas = "1"
        Principal.IpMaquina = Maquina
        ' This workstation's ranges: sheets (PLA) from 41 and withholding vouchers (RET) from 121.
        If CInt(Valor("SELECT COUNT(*) FROM DETPC WHERE IP = '" & Maquina & "'")) = 0 Then
            Ejecutar("INSERT INTO DETPC (CODEMPRESA, CODSUCURSAL, IP, CODCOMPROBANTE, ULTIMO, RANGO1, RANGO2, NROTIMBRADO) VALUES (1, 1, '" & Maquina & "', 6, 40, 1, 999, '0')")
            Ejecutar("INSERT INTO DETPC (CODEMPRESA, CODSUCURSAL, IP, CODCOMPROBANTE, ULTIMO, RANGO1, RANGO2, NROTIMBRADO) VALUES (1, 1, '" & Maquina & "', 3, 120, 1, 999, '12345678')")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = culturaAnterior
    End Sub

    <Fact>
    Public Sub Desmarcar_comprobantes_genera_la_planilla_de_las_cuotas_vencidas_y_las_marca()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000", retencionIva:=True)
        Dim ultimo As Integer = CInt(Valor("SELECT ULTIMO FROM DETPC WHERE CODCOMPROBANTE = 6 AND IP = '" & Maquina & "'"))
        Using pantalla As New DesmarcarComprobantes(False)
            Sin(Dialogos(Sub()
                             pantalla.Show()
                             Elegir(pantalla.TextBox4, CStr(proveedor))
                             pantalla.Fecha5.Text = "31/12/2025"
                             Clic(pantalla.cmdVerificar)
                         End Sub))
            Assert.Equal(2, pantalla.DataGrid1.BindingContext(pantalla.DataGrid1.DataSource).Count)

            Dim grabada As String = Nothing
            Sin(EnModal(Of Planilla)(Sub() Clic(pantalla.cmdGenerar),
                                     Sub(planilla)
                                         Assert.Equal(2, planilla.dgDetalle.BindingContext(planilla.dgDetalle.DataSource).Count)
                                         Assert.Equal("104.000", planilla.TxtMoneda9.Text)
                                         Clic(planilla.cmdGrabar)
                                         grabada = planilla.WinPopup1.WinPopupMensaje
                                     End Sub))
            Assert.Equal("Registro guardado correctamente", grabada)
        End Using
        Dim codigo As Long = CLng(Valor("SELECT MAX(CODPLANILLA) FROM PLANILLADETALLE WHERE CODPROVEEDOR = " & proveedor))
        Assert.Equal(ultimo + 1, CInt(Valor("SELECT NUMPLANILLA FROM PLANILLA WHERE CODPLANILLA = " & codigo)))
        Assert.Equal(104000D, CDec(Valor("SELECT TOTALPLANILLA FROM PLANILLA WHERE CODPLANILLA = " & codigo)))
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM PLANILLADETALLE WHERE CODPLANILLA = " & codigo & " AND CODCOMPRA = " & compra)))
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM FACTURAPAGAR WHERE CODCOMPRA = " & compra & " AND RET = 2")))
        Assert.Equal(6000D, CDec(Valor("SELECT SUM(IMPORTE) FROM PAGORETENCION WHERE CODPROVEEDOR = " & proveedor)))
    End Sub

    <Fact>
    Public Sub Desmarcar_comprobantes_resta_del_saldo_de_una_compra_al_contado_su_planilla_y_su_devolucion()
        ' A cash purchase of 100.000 with 30.000 already on a sheet and 20.000 returned still owes 50.000.
        Dim proveedor As Integer = CInt(Valor("SELECT ISNULL(MAX(CODPROVEEDOR), 0) + 1 FROM PROVEEDOR"))
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO, RUC, CODIDENTIFICACION, MARCARETENCION) " &
                 "VALUES (" & proveedor & ", 1, 1, '" & proveedor & "', 'PROVEEDOR', 'AL CONTADO', '8000" & proveedor & "-1', 11, 0)")
        Dim compra As Integer = CInt(Valor("SELECT ISNULL(MAX(CODCOMPRA), 0) + 1 FROM COMPRAS"))
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, COTIZACION1, COTIZACION2, MODALIDADPAGO, TOTALCOMPRA, TOTALGRAVADA, TOTALIVA, TOTALEXENTA) " &
                 "VALUES (" & compra & ", 1, 1, " & proveedor & ", 1, 1, '" & Factura(proveedor) & "', '05/02/2025', 1, 1, 0, 100000, 90909, 9091, 0)")
        Ejecutar("INSERT INTO COMPRASDETALLE (CODCOMPRA, CODPRODUCTO, CANTIDADCOMPRA, COSTOBRUTO, IVA) VALUES (" & compra & ", 0, 1, 100000, 10)")
        Ejecutar("INSERT INTO ORDENPAGO (NROORDEN, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODMONEDA, IMPORTE, COTIZACION1, COTIZACION2, ESTADO, CODCOMPRA) " &
                 "SELECT ISNULL(MAX(NROORDEN), 0) + 1, 1, 1, " & proveedor & ", 1, 100000, 1, 1, 1, " & compra & " FROM ORDENPAGO")
        Dim hoja As Integer = CInt(Valor("SELECT ISNULL(MAX(CODPLANILLA), 0) + 1 FROM PLANILLA"))
        Ejecutar("INSERT INTO PLANILLA (CODPLANILLA, CODCOMPROBANTE, CODEMPRESA, CODMONEDA, CODSUCURSAL, COTIZACION1, COTIZACION2) VALUES (" & hoja & ", 6, 1, 1, 1, 1, 1)")
        Ejecutar("INSERT INTO PLANILLADETALLE (CODPLANILLADET, CODPLANILLA, CODCOMPRA, NUMEROCUOTA, IMPORTE, IMPORTERETENCION, SALDO, CODPROVEEDOR) " &
                 "SELECT ISNULL(MAX(CODPLANILLADET), 0) + 1, " & hoja & ", " & compra & ", 0, 30000, 0, 30000, " & proveedor & " FROM PLANILLADETALLE")
        Ejecutar("INSERT INTO DEVOLUCIONCOMPRA (CODCOMPRA, CODEMPRESA, CODPROVEEDOR, TOTALDEVOLUCION, TOTALEXENTA, TOTALGRAVADA, TOTALIVA) VALUES (" & compra & ", 1, " & proveedor & ", 20000, 0, 18182, 1818)")
        Try
            Using pantalla As New DesmarcarComprobantes(False)
                Sin(Dialogos(Sub()
                                 pantalla.Show()
                                 Elegir(pantalla.TextBox4, CStr(proveedor))
                                 pantalla.Fecha5.Text = "31/12/2025"
                                 Clic(pantalla.cmdVerificar)
                             End Sub))
                Dim filas As DataRowCollection = CType(pantalla.DataGrid1.DataSource, DataTable).Rows
                Assert.Equal(1, filas.Count)
                Assert.Equal("50.000", filas(0)("Saldo Factura"))
            End Using
        Finally
            Ejecutar("DELETE FROM PLANILLADETALLE WHERE CODPLANILLA = " & hoja)
            Ejecutar("DELETE FROM PLANILLA WHERE CODPLANILLA = " & hoja)
        End Try
    End Sub

    <Fact>
    Public Sub InsertarNuevo_guarda_la_gravada_de_la_retencion_de_IVA_escrita_con_puntos_de_miles()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000", retencionIva:=True)
        Dim detalles As New DataTable
        For Each columna As String In {"Codcompra", "Nro. Cuota", "Nro. Proveedor", "Fecha de Compra", "Saldo Factura", "Retencion", "Importe Pago", "Porcentaje",
                                       "EXISTERET", "NRORET", "VALORIVA", "MONTO", "GRAVADA", "EXENTA", "BASE", "IMPORTECOMPRA", "IMPORTEIVA"}
            detalles.Columns.Add(columna, GetType(String))
        Next
        ' The amounts as the sheet shows them: dots for thousands.
        detalles.Rows.Add(CStr(compra), "1", CStr(proveedor), "05/02/2025", "55.000", "3.000", "52.000", "30",
                          "0", "001-001-0000121", "3.000", "55.000", "100.000", "0", "50.000", "110.000", "10.000")
        ' The second instalment, an income withholding (no VAT rate).
        detalles.Rows.Add(CStr(compra), "2", CStr(proveedor), "05/02/2025", "55.000", "1.000", "54.000", "0",
                          "0", "001-001-0000122", "0", "55.000", "100.000", "0", "50.000", "110.000", "10.000")
        Dim codigo As Long
        Sin(Dialogos(Sub() codigo = New Global.SentPlanilla.SentPlanilla().InsertarNuevo(1, 1, 1, 6, "", "05/06/2025", "1", "1", "110.000", "4.000", "106.000", 1, Maquina,
                                                                                         detalles, 0, 12345678, 0, 0, 0, 0, "001", "001")))
        Assert.NotEqual(0L, codigo)
        Assert.Equal(100000D, CDec(Valor("SELECT GRAVADAMR FROM PAGORETENFACTURA WHERE CODCOMPRA = " & compra & " AND CUOTA = 1")))
        Assert.Equal(100000D, CDec(Valor("SELECT GRAVADAMR FROM PAGORETENFACTURA WHERE CODCOMPRA = " & compra & " AND CUOTA = 2")))
    End Sub

    <Fact>
    Public Sub Insertar_guarda_la_retencion_de_renta_que_sigue_a_una_de_IVA_del_mismo_proveedor()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000", retencionIva:=True)
        Dim detalles As New DataTable
        For Each columna As String In {"Codcompra", "Nro. Cuota", "Nro. Proveedor", "Fecha de Compra", "Saldo Factura", "Retencion", "Importe Pago", "Porcentaje",
                                       "VALORIVA", "MONTO", "GRAVADA", "EXENTA", "BASE", "IMPORTECOMPRA", "IMPORTEIVA"}
            detalles.Columns.Add(columna, GetType(String))
        Next
        detalles.Rows.Add(CStr(compra), "1", CStr(proveedor), "05/02/2025", "55.000", "3.000", "52.000", "30",
                          "3.000", "55.000", "100.000", "0", "50.000", "110.000", "10.000")
        ' The second instalment, an income withholding (no VAT rate), goes on the voucher the first opened.
        detalles.Rows.Add(CStr(compra), "2", CStr(proveedor), "05/02/2025", "55.000", "1.000", "54.000", "0",
                          "0", "55.000", "100.000", "0", "50.000", "110.000", "10.000")
        Dim codigo As Long
        Sin(Dialogos(Sub() codigo = New Global.SentPlanilla.SentPlanilla().Insertar(1, 1, 1, 6, "", "05/06/2025", "1", "1", "110.000", "4.000", "106.000", 1, Maquina,
                                                                                     detalles, 0, 12345678, 0, 0, 0, 0)))
        Assert.NotEqual(0L, codigo)
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM PLANILLADETALLE WHERE CODPLANILLA = " & codigo)))
        Assert.Equal(1000D, CDec(Valor("SELECT TOTALMR FROM PAGORETENFACTURA WHERE CODCOMPRA = " & compra & " AND CUOTA = 2")))
    End Sub

    <Fact>
    Public Sub CargarDetalle_da_solo_las_cuotas_de_la_planilla_pedida()
        Dim proveedor, otro As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000")
        Dim compraOtra As Long = Proveedor_con_factura(otro, "40.000", "40.000")
        Planilla_tecleada(CStr(otro), compraOtra, 2)
        Dim codigo As Long = Planilla_tecleada(CStr(proveedor), compra, 1)
        Dim compras As New List(Of Long)
        Using lector As SqlDataReader = New Global.SentPlanilla.SentPlanilla().CargarDetalle(codigo)
            While lector.Read()
                compras.Add(CLng(lector("NUMCOMPRA")))
            End While
        End Using
        Assert.Equal({compra}, compras.ToArray())
    End Sub

    <Fact>
    Public Sub Carga_de_planilla_graba_las_cuotas_tecleadas_de_dos_proveedores_con_su_retencion_y_la_elimina()
        Dim proveedor, otro As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000", retencionIva:=True)
        Dim compraOtro As Long = Proveedor_con_factura(otro, "40.000", "40.000")
        If CInt(Valor("SELECT COUNT(*) FROM PROVEEDORESCONFIG WHERE CODMONEDA = 1")) = 0 Then
            Ejecutar("INSERT INTO PROVEEDORESCONFIG (CODCONFIG, CODEMPRESA, CODMONEDA, PORCENTAJERETEN, IMPORTEMINRETEN) SELECT ISNULL(MAX(CODCONFIG), 0) + 1, 1, 1, 30, 0 FROM PROVEEDORESCONFIG")
        End If
        Dim numero As String = Nothing
        Using mdi As New MDIProveedores
            mdi.Show()
            Sin(EnModal(Of Planilla)(Sub() Clic(mdi.CargaDePlanillaToolStripMenuItem),
                                     Sub(planilla)
                                         Clic(planilla.cmdNuevo)
                                         ' Tab from the voucher type passes the empty grid of lines by.
                                         planilla.TextBox3.Focus()
                                         Tabular(planilla)
                                         Assert.Same(planilla.TextBox6, planilla.ActiveControl)
                                         Elegir(planilla.TextBox2, CStr(proveedor))
                                         Clic(planilla.cmdGrabar)
                                         Assert.Equal("Ingrese al menos una factura", planilla.WinPopup1.WinPopupMensaje)
                                         Elegir(planilla.TextBox9, Factura(proveedor))
                                         Elegir(planilla.TxtMoneda3, "1")
                                         Assert.Equal("55.000", planilla.TxtMoneda4.Text)
                                         Assert.Equal("3.000", planilla.TxtMoneda6.Text)
                                         Clic(planilla.Volcar2)
                                         Elegir(planilla.TextBox2, CStr(otro))
                                         Elegir(planilla.TextBox9, Factura(otro))
                                         Elegir(planilla.TxtMoneda3, "1")
                                         Clic(planilla.Volcar2)
                                         Clic(planilla.cmdGrabar)
                                         Assert.Equal("Registro guardado correctamente", planilla.WinPopup1.WinPopupMensaje)
                                         numero = planilla.Textbox4.Text
                                         Assert.Equal("92.000", planilla.TxtMoneda9.Text)
                                     End Sub))
        End Using
        Dim codigo As Long = CLng(Valor("SELECT MAX(CODPLANILLA) FROM PLANILLADETALLE WHERE CODCOMPRA = " & compra))
        Assert.Equal(numero, CStr(Valor("SELECT NUMPLANILLA FROM PLANILLA WHERE CODPLANILLA = " & codigo)))
        Assert.Equal(52000D, CDec(Valor("SELECT SALDO FROM PLANILLADETALLE WHERE CODPLANILLA = " & codigo & " AND CODCOMPRA = " & compra)))
        Assert.Equal(3000D, CDec(Valor("SELECT SUM(IMPORTERETENCION) FROM PLANILLADETALLE WHERE CODPLANILLA = " & codigo)))
        Assert.Equal(proveedor, CInt(Valor("SELECT CODPROVEEDOR FROM PLANILLADETALLE WHERE CODPLANILLA = " & codigo & " AND CODCOMPRA = " & compra)))
        Assert.Equal(otro, CInt(Valor("SELECT CODPROVEEDOR FROM PLANILLADETALLE WHERE CODPLANILLA = " & codigo & " AND CODCOMPRA = " & compraOtro)))
        Assert.Equal(2, CInt(Valor("SELECT RET FROM FACTURAPAGAR WHERE CODCOMPRA = " & compra & " AND NUMEROCUOTA = 1")))
        Assert.Equal(3000D, CDec(Valor("SELECT SUM(IMPORTE) FROM PAGORETENCION WHERE CODPROVEEDOR = " & proveedor)))

        Using planilla As New Planilla
            Sin(Dialogos(Sub()
                             planilla.Show()
                             Clic(planilla.cmdUltimo)
                             Assert.Equal(numero, planilla.Textbox4.Text)
                             Clic(planilla.cmdEliminar)
                         End Sub, DialogResult.Yes).Where(Function(d) Not d.StartsWith("¿Desea eliminar")).ToList())
        End Using
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PLANILLA WHERE CODPLANILLA = " & codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PLANILLADETALLE WHERE CODPLANILLA = " & codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PAGORETENCION WHERE CODPROVEEDOR = " & proveedor)))
    End Sub

    <Fact>
    Public Sub Las_formas_de_pago_de_la_planilla_graban_el_cheque_que_paga_sus_cuotas_y_se_imprime()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000")
        Dim codigo As Long = Planilla_tecleada(CStr(proveedor), compra, 2)
        Cuenta_con_chequera()
        Dim cheque As Integer = CInt(Valor("SELECT ULTIMONUMERO FROM CHEQUERA WHERE NUMCUENTA = '700800900'")) + 1
        Using pantalla As New PlanillaFormaPagoFinal
            Sin(Dialogos(Sub()
                             pantalla.Show()
                             Clic(pantalla.cmdUltimo)
                             Assert.Equal(codigo, CLng(pantalla.Tag))
                             Assert.Equal("110.000", pantalla.TxtMoneda9.Text)
                             Clic(pantalla.cmdModificar)
                             Clic(pantalla.cmdGrabar)
                             Assert.Equal("Ingrese una Forma de Pago", pantalla.WinPopup1.WinPopupMensaje)
                             Elegir(pantalla.TextBox38, CStr(proveedor))
                             Elegir(pantalla.TextBox5, "CHE")
                             pantalla.TxtMoneda32.Text = "110.000"
                             Elegir(pantalla.TextBox30, "ITAU")
                             Elegir(pantalla.TextBox29, "700800900")
                             Elegir(pantalla.TextBox3, "CHE")
                             Elegir(pantalla.TextBox4, "1")
                             Assert.Equal(CStr(cheque), pantalla.TextBox27.Text)
                             Elegir(pantalla.TextBox27, pantalla.TextBox27.Text)
                             Elegir(pantalla.TextBox28, "05/06/2025")
                             Clic(pantalla.cmdAceptaFormaPago)
                             Assert.Equal("110.000", pantalla.Label74.Text)
                             Enlace(pantalla.btn_Compras)
                             Using vista As AgendaAnterior = Application.OpenForms.OfType(Of AgendaAnterior)().Single()
                                 Assert.Equal("110.000", vista.TxtMoneda8.Text)
                                 Assert.Equal({"CHE", "CHE"}, CType(vista.dgDetalle.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(f) f("NUMTIPOPAGO").ToString).ToArray())
                             End Using
                             Clic(pantalla.cmdGrabar)
                         End Sub))
            Assert.Equal("Registro guardado correctamente", pantalla.WinPopup1.WinPopupMensaje)
            Assert.Equal(110000D, CDec(Valor("SELECT IMPORTE FROM PLANILLAFORMAPAGO WHERE CODPLANILLA = " & codigo & " AND CODTIPOPAGO = 2 AND CODPROVEEDOR = " & proveedor)))
            Assert.Equal(110000D, CDec(Valor("SELECT IMPORTE FROM DEBITOS WHERE CODPLANILLA = " & codigo & " AND NUMBOLETA = " & cheque & " AND CODPROVEEDOR = " & proveedor)))
            Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM ORDENPAGOCHEQUE O INNER JOIN DEBITOS D ON D.CODDEBITO = O.CODDEBITO WHERE D.CODPLANILLA = " & codigo)))
            Assert.Equal(cheque, CInt(Valor("SELECT ULTIMONUMERO FROM CHEQUERA WHERE NUMCUENTA = '700800900'")))

            Dim impreso As String = Nothing
            Sin(EnModal(Of RangoImpreCheque)(Sub() Enlace(pantalla.LinkLabel6),
                                              Sub(impresion)
                                                  impresion.TextBox1.Text = CStr(cheque + 1)
                                                  Clic(impresion.cmdImprimir)
                                                  Assert.Equal("No hay cheques en el rango", impresion.WinPopup1.WinPopupMensaje)
                                                  impresion.TextBox1.Text = CStr(cheque)
                                                  Clic(impresion.cmdImprimir)
                                                  impreso = impresion.WinPopup1.WinPopupMensaje
                                              End Sub))
            Assert.Equal("Se imprimieron 1 cheques", impreso)
            Assert.Equal(1, CInt(Valor("SELECT ESTADOIMPRESION FROM DEBITOS WHERE CODPLANILLA = " & codigo)))
        End Using
    End Sub

    <Fact>
    Public Sub El_archivo_del_banco_lleva_la_planilla_del_proveedor_con_su_cuenta_y_sus_facturas()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000")
        Ejecutar("UPDATE PROVEEDOR SET CODBANCO = 1, TELEFONO = '021 555', EMAIL = 'pagos@planilla.com.py' WHERE CODPROVEEDOR = " & proveedor)
        Ejecutar("INSERT INTO CUENTABANCARIAPROVEEDOR (CODBANCO, CODEMPRESA, CODMONEDA, CODPROVEEDOR, NUMCUENTA, PORDEFECTO) VALUES (1, 1, 1, " & proveedor & ", '123-456', 1)")
        Cuenta_con_chequera()
        Dim codigo As Long = Planilla_tecleada(CStr(proveedor), compra, 2)
        ' The lines paid by transfer: no screen of the program marks them (TXTBANCO), the file reads the mark.
        Ejecutar("UPDATE PLANILLADETALLE SET TXTBANCO = 1 WHERE CODPLANILLA = " & codigo)
        Dim numero As String = CStr(Valor("SELECT NUMPLANILLA FROM PLANILLA WHERE CODPLANILLA = " & codigo))
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "planilla-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        Try
            Using pantalla As New GenerarDocumentoPlanillaPago
                Sin(Dialogos(Sub()
                                 pantalla.Show()
                                 Clic(pantalla.Button1)
                                 Assert.Equal("Ingrese un banco", pantalla.WinPopup1.WinPopupMensaje)
                                 Elegir(pantalla.txtBanco, "ITAU")
                             End Sub))
                Sin(EnModal(Of Buscador)(Sub() GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pantalla.txtCuenta, {New KeyPressEventArgs("*"c)}),
                                         Sub(busqueda)
                                             busqueda.Controls.OfType(Of TextBox)().Single().Text = "700800900"
                                             GetType(Buscador).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(busqueda, {New Message(), Keys.Enter})
                                         End Sub))
                Assert.Equal("700800900", pantalla.txtCuenta.Text)
                Sin(Dialogos(Sub()
                                 pantalla.txtNumero.Text = "77"
                                 pantalla.fechaVcto.Text = "30/06/2025"
                                 Elegir(pantalla.txtDesdePlanilla, numero)
                                 Clic(pantalla.Button1)
                                 Assert.Equal("Se ha cargado 2 comprobantes para exportar", pantalla.WinPopup1.WinPopupMensaje)
                                 pantalla.TextBox3.Text = carpeta
                                 Clic(pantalla.cmdMostrar)
                                 ' The supplier's account is no longer its default: the new load is refused and leaves nothing to export.
                                 Ejecutar("UPDATE CUENTABANCARIAPROVEEDOR SET PORDEFECTO = 0 WHERE CODPROVEEDOR = " & proveedor)
                                 Clic(pantalla.Button1)
                                 Assert.StartsWith("El proveedor ", pantalla.WinPopup1.WinPopupMensaje)
                                 Assert.False(pantalla.cmdMostrar.Enabled)
                             End Sub))
            End Using
            Dim lineas As String() = IO.File.ReadAllLines(IO.Directory.GetFiles(carpeta, "PLANILLA_PAGO_" & numero & "_AL_*.txt").Single())
            Assert.Equal(4, lineas.Length)
            Assert.Equal(lineas(2), lineas(3))
            Assert.StartsWith("L001" & "77".PadRight(16) & "20250630", lineas(0))
            Assert.StartsWith("A" & numero.PadRight(30) & "PYG" & "11000000".PadLeft(18, "0"c) & "002" & "04" & ("8000" & proveedor & "-1").PadRight(25) & "DE PLANILLA PROVEEDOR", lineas(1))
            Assert.EndsWith("00700800900" & "123456".PadLeft(16, "0"c), lineas(1))
            Assert.StartsWith("CR001-001-" & proveedor.ToString("0000000") & "".PadRight(10) & "3" & "11000000".PadLeft(18, "0"c) & "5500000".PadLeft(18, "0"c), lineas(2))
        Finally
            IO.Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub La_planilla_hasta_de_mas_cifras_que_la_desde_se_acepta()
        Using pantalla As New GenerarDocumentoPlanillaPago
            Sin(Dialogos(Sub()
                             pantalla.Show()
                             Elegir(pantalla.txtDesdePlanilla, "9")
                             Elegir(pantalla.txtHastaPlanilla, "10")
                         End Sub))
            Assert.Equal("10", pantalla.txtHastaPlanilla.Text)
            Assert.NotEqual("El hasta no puede ser menor al desde", pantalla.WinPopup1.WinPopupMensaje)
        End Using
    End Sub

    <Fact>
    Public Sub Consulta_de_planilla_muestra_la_planilla_y_graba_sus_cheques()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000")
        Dim codigo As Long = Planilla_tecleada(CStr(proveedor), compra, 1)
        Cuenta_con_chequera()
        Dim numero As String = Nothing
        Using mdi As New MDIProveedores
            mdi.Show()
            Sin(EnModal(Of DebitosPlanilla)(Sub() Clic(mdi.ConsultaDePlanillaToolStripMenuItem),
                                            Sub(consulta)
                                                Clic(consulta.cmdUltimo)
                                                Assert.Equal(CStr(Valor("SELECT NUMPLANILLA FROM PLANILLA WHERE CODPLANILLA = " & codigo)), consulta.Textbox4.Text)
                                                Assert.Equal("55.000", consulta.TxtMoneda9.Text)
                                                Clic(consulta.cmdNuevo)
                                                Elegir(consulta.TextBox2, CStr(proveedor))
                                                Clic(consulta.Volcar2)
                                                Assert.Equal("Ingrese un Banco", consulta.WinPopup1.WinPopupMensaje)
                                                Elegir(consulta.TextBox14, "ITAU")
                                                Elegir(consulta.TextBox5, "700800900")
                                                Elegir(consulta.TextBox8, "CHE")
                                                Elegir(consulta.TextBox15, "1")
                                                numero = consulta.TextBox1.Text
                                                consulta.Fecha3.Text = "30/06/2025"
                                                consulta.TxtMoneda3.Text = "55.000"
                                                Clic(consulta.Volcar2)
                                                Clic(consulta.cmdGrabar)
                                                Assert.Equal("Registro guardado correctamente", consulta.WinPopup1.WinPopupMensaje)
                                                Assert.Equal("55.000", consulta.TxtMoneda4.Text)
                                            End Sub))
        End Using
        Assert.Equal(55000D, CDec(Valor("SELECT IMPORTE FROM DEBITOS WHERE CODPLANILLA = " & codigo & " AND CODPROVEEDOR = " & proveedor & " AND NUMBOLETA = " & numero)))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM ORDENPAGOCHEQUE O INNER JOIN DEBITOS D ON D.CODDEBITO = O.CODDEBITO WHERE D.CODPLANILLA = " & codigo)))
    End Sub

    <Fact>
    Public Sub PlanillaMenu_graba_la_planilla_por_SentPlanilla1_la_muestra_y_rehace_sus_totales()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000")
        Using menu As New PlanillaMenu
            Sin(Dialogos(Sub()
                             menu.Show()
                             menu.cmdNuevo.PerformClick()
                             Clic(menu.cmdGrabar)
                             Assert.Equal("Ingrese al menos una factura", menu.WinPopup1.WinPopupMensaje)
                             Elegir(menu.TextBox9, Factura(proveedor))
                             Assert.Equal("DE PLANILLA PROVEEDOR", menu.TextBox1.Text)
                             Elegir(menu.TxtMoneda3, "2")
                             Assert.Equal("55.000", menu.TxtMoneda4.Text)
                             GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(menu.TxtMoneda6, {New KeyPressEventArgs(ChrW(13))})
                             Clic(menu.cmdGrabar)
                             Assert.Equal("Registro guardado correctamente", menu.WinPopup1.WinPopupMensaje)
                         End Sub))
            Dim codigo As Long = CLng(menu.Tag)
            ' One header, whatever the number of suppliers.
            Assert.Single(New Global.SentPlanilla1.SentPlanilla1().DsRecorrerDescripcion(codigo).Rows)
            Assert.Equal(55000D, CDec(Valor("SELECT IMPORTE FROM PLANILLADETALLE WHERE CODPLANILLA = " & codigo & " AND CODCOMPRA = " & compra & " AND NUMEROCUOTA = 2")))
            Ejecutar("UPDATE PLANILLA SET TOTALPLANILLA = 0 WHERE CODPLANILLA = " & codigo)
            Sin(Dialogos(Sub()
                             Clic(menu.cmdUltimo)
                             Assert.Equal("0", menu.TxtMoneda9.Text)
                             menu.cmdModificar.PerformClick()
                         End Sub))
            Assert.Equal("55.000", menu.TxtMoneda9.Text)
            Assert.Equal("DE PLANILLA PROVEEDOR", CType(menu.dgDetalle.DataSource, DataTable).Rows(0)("Proveedor").ToString)
        End Using
    End Sub

    <Fact>
    Public Sub El_pago_masivo_en_efectivo_de_Agenda_paga_las_cuotas_marcadas_por_la_caja()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000")
        Dim codigo As Long = Planilla_tecleada(CStr(proveedor), compra, 1)
        If CInt(Valor("SELECT COUNT(*) FROM CUENTACAJAPAGO WHERE CODTIPOPAGO = 1")) = 0 Then
            Ejecutar("INSERT INTO CUENTACAJAPAGO (CODEMPRESA, CODTIPOPAGO, NUMCAJA) VALUES (1, 1, 1)")
        End If
        Using pantalla As New PlanillaFormaPagoFinal
            Sin(Dialogos(Sub()
                             pantalla.Show()
                             Clic(pantalla.cmdUltimo)
                             Clic(pantalla.cmdModificar)
                         End Sub))
            Sin(EnModal(Of Agenda)(Sub() Enlace(pantalla.LinkLabel1),
                                   Sub(agenda)
                                       Elegir(agenda.txtConcepto, "01")
                                       agenda.FlatCheckBox1.Checked = True
                                       Assert.Equal("55.000", agenda.TxtMoneda8.Text)
                                       Clic(agenda.cmdretencion)
                                   End Sub))
            Assert.Equal("55.000", pantalla.Label74.Text)
            Sin(Dialogos(Sub() Clic(pantalla.cmdGrabar)))
            Assert.Equal("Registro guardado correctamente", pantalla.WinPopup1.WinPopupMensaje)
        End Using
        Assert.Equal(55000D, CDec(Valor("SELECT IMPORTE FROM PLANILLAFORMAPAGO WHERE CODPLANILLA = " & codigo & " AND CODTIPOPAGO = 1 AND NUMCAJA = 1 AND CODTIPOEGRESO = 1")))
    End Sub

    <Fact>
    Public Sub Aceptar_una_forma_de_pago_sin_cotizacion_la_pide()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000")
        Planilla_tecleada(CStr(proveedor), compra, 1)
        Using pantalla As New PlanillaFormaPagoFinal
            Sin(Dialogos(Sub()
                             pantalla.Show()
                             Clic(pantalla.cmdUltimo)
                             Clic(pantalla.cmdModificar)
                             Elegir(pantalla.TextBox38, CStr(proveedor))
                             Elegir(pantalla.TextBox5, "CHE")
                             pantalla.TxtMoneda32.Text = "55.000"
                             ' No rate for the day: the box stays empty.
                             pantalla.TxtMoneda36.Text = ""
                             Clic(pantalla.cmdAceptaFormaPago)
                         End Sub))
            Assert.Equal("Ingrese una cotizacion", pantalla.WinPopup1.WinPopupMensaje)
        End Using
    End Sub

    <Fact>
    Public Sub Cerrar_Agenda_pidiendo_guardar_sin_concepto_la_deja_abierta()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000")
        Planilla_tecleada(CStr(proveedor), compra, 1)
        Using pantalla As New PlanillaFormaPagoFinal
            Sin(Dialogos(Sub()
                             pantalla.Show()
                             Clic(pantalla.cmdUltimo)
                             Clic(pantalla.cmdModificar)
                         End Sub))
            ' The user closes it and answers Yes to save: with no concept it stays open, saying so.
            EnModal(Of Agenda)(Sub() Enlace(pantalla.LinkLabel1),
                               Sub(agenda)
                                   agenda.Close()
                                   Assert.True(agenda.Visible)
                                   Assert.Equal("Ingrese un Concepto", agenda.WinPopup1.WinPopupMensaje)
                                   Elegir(agenda.txtConcepto, "01")
                               End Sub, DialogResult.Yes)
        End Using
    End Sub

    ''' <summary>A sheet typed on Carga de Planilla with the purchase's first instalments of the supplier; returns its code.</summary>
    Private Function Planilla_tecleada(ByVal proveedor As String, ByVal compra As Long, ByVal cuotas As Integer) As Long
        Using planilla As New Planilla
            Sin(Dialogos(Sub()
                             planilla.Show()
                             Clic(planilla.cmdNuevo)
                             Elegir(planilla.TextBox2, proveedor)
                             For cuota As Integer = 1 To cuotas
                                 Elegir(planilla.TextBox9, Factura(CInt(proveedor)))
                                 Elegir(planilla.TxtMoneda3, CStr(cuota))
                                 Clic(planilla.Volcar2)
                             Next
                             Clic(planilla.cmdGrabar)
                             Assert.Equal("Registro guardado correctamente", planilla.WinPopup1.WinPopupMensaje)
                         End Sub))
        End Using
        Return CLng(Valor("SELECT MAX(CODPLANILLA) FROM PLANILLADETALLE WHERE CODCOMPRA = " & compra))
    End Function

    ''' <summary>A current account of bank 1 in guaraníes, and its chequebook of "al día" cheques up to 300.</summary>
    Private Sub Cuenta_con_chequera()
        If CInt(Valor("SELECT COUNT(*) FROM CUENTABANCARIA WHERE NUMCUENTA = '700800900'")) = 0 Then
            Ejecutar("INSERT INTO CUENTABANCARIA (CODBANCO, CODEMPRESA, CODMONEDA, NUMCUENTA, DESCRIPCION) VALUES (1, 1, 1, '700800900', 'CUENTA DE PLANILLAS')")
            Ejecutar("INSERT INTO CHEQUERA (CODBANCO, CODEMPRESA, CODTIPOCHEQUE, NUMCUENTA, RANGO2, ULTIMONUMERO) VALUES (1, 1, 1, '700800900', 900, 300)")
        End If
    End Sub

    ''' <summary>
    ''' Runs the action; when a modal T opens meanwhile, does what is given on it and closes it. Any other
    ''' modal window (a message box, ...) is answered OK; what those said is returned.
    ''' </summary>
    Private Shared Function EnModal(Of T As Form)(ByVal accion As Action, ByVal enPantalla As Action(Of T), Optional ByVal respuesta As DialogResult = DialogResult.OK) As List(Of String)
        Dim fallo As Exception = Nothing
        Dim dichos As New List(Of String)
        Dim abiertas As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim atendida As Boolean = False
        ' Two clocks: the screen's work runs inside the first one's tick, so the windows it opens are
        ' answered by the second.
        Dim reloj As New System.Windows.Forms.Timer With {.Interval = 50}
        Dim otras As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   For Each f As T In Application.OpenForms.OfType(Of T)().ToList()
                                       If atendida OrElse abiertas.Contains(f) OrElse Not f.Modal OrElse Not f.Visible Then Continue For
                                       atendida = True
                                       Try
                                           enPantalla(f)
                                       Catch ex As Exception
                                           fallo = ex
                                       End Try
                                       f.Close()
                                   Next
                               End Sub
        AddHandler otras.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If abiertas.Contains(f) OrElse TypeOf f Is T OrElse Not f.Modal OrElse Not f.Visible Then Continue For
                                       Dim campo As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                       dichos.Add(If(campo IsNot Nothing, CStr(campo.GetValue(f)), f.Text))
                                       f.DialogResult = respuesta
                                   Next
                               End Sub
        reloj.Start()
        otras.Start()
        Try
            accion()
        Finally
            reloj.Dispose()
            otras.Dispose()
        End Try
        If fallo IsNot Nothing Then Throw New Exception("En la pantalla " & GetType(T).Name & ": " & String.Join(" | ", dichos), fallo)
        If Not atendida Then Throw New Exception("No se abrió la pantalla " & GetType(T).Name & ": " & String.Join(" | ", dichos))
        Return dichos
    End Function

    ''' <summary>
    ''' A supplier with one purchase on credit of two instalments due in March and April 2025 (IVA
    ''' 10.000 of 110.000); with retencionIva its product is of the 30% VAT withholding type.
    ''' Returns the purchase's code.
    ''' </summary>
    Private Function Proveedor_con_factura(ByRef proveedor As Integer, ByVal cuota1 As String, ByVal cuota2 As String, Optional ByVal retencionIva As Boolean = False) As Long
        proveedor = CInt(Valor("SELECT ISNULL(MAX(CODPROVEEDOR), 0) + 1 FROM PROVEEDOR"))
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO, RUC, CODIDENTIFICACION, MARCARETENCION) " &
                 "VALUES (" & proveedor & ", 1, 1, '" & proveedor & "', 'PROVEEDOR', 'DE PLANILLA', '8000" & proveedor & "-1', 11, " & If(retencionIva, 1, 0) & ")")
        Dim cuotas As New DataTable
        cuotas.Columns.Add("cuota")
        cuotas.Columns.Add("vencimiento")
        cuotas.Columns.Add("importe")
        cuotas.Rows.Add("1", "05/03/2025", cuota1)
        cuotas.Rows.Add("2", "05/04/2025", cuota2)
        Dim total As String = CStr(CDec(cuota1) + CDec(cuota2))
        Dim compra As Long = New SentFacturaAPagar.FacturaAPagar().insertar(1, 0, 1, 1, 1, 1, proveedor, 1, Factura(proveedor), #2/5/2025#, "1", "1", "0", "100000",
            "10000", total, "0", "", "1", cuotas, 1, "1", New DataTable, "", "0", "0", "", "", "", 0, "", "1", "0", "0", "0")
        Assert.NotEqual(0L, compra)
        ' The purchase's product (written by the stock system, which this program does not hold).
        Dim producto As Integer = CInt(Valor("SELECT ISNULL(MAX(CODPRODUCTO), 0) + 1 FROM PRODUCTOS"))
        Ejecutar("INSERT INTO PRODUCTOS (CODPRODUCTO, CODEMPRESA, DESPRODUCTO, CODTIPORETEN) VALUES (" & producto & ", 1, 'PRODUCTO', " & If(retencionIva, 1, "NULL") & ")")
        Ejecutar("INSERT INTO COMPRASDETALLE (CODCOMPRA, CODPRODUCTO, CANTIDADCOMPRA, COSTOBRUTO, IVA) VALUES (" & compra & ", " & producto & ", 1, " & total.Replace(".", "") & ", 10)")
        Return compra
    End Function

    ''' <summary>Clicks the link of the label, as the user does.</summary>
    Private Shared Sub Enlace(ByVal etiqueta As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(etiqueta, {New LinkLabelLinkClickedEventArgs(etiqueta.Links(0))})
    End Sub

    ''' <summary>The number of the supplier's invoice.</summary>
    Private Shared Function Factura(ByVal proveedor As Integer) As String
        Return "001001" & proveedor.ToString("0000000")
    End Function

    ''' <summary>Types a code into the box and leaves it, as the user does.</summary>
    Private Shared Sub Elegir(ByVal caja As TextBox, ByVal codigo As String)
        caja.Text = codigo
        GetType(Control).GetMethod("OnValidated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {EventArgs.Empty})
    End Sub

    ''' <summary>Fails with what the windows said, when they said anything.</summary>
    Private Shared Sub Sin(ByVal dichos As List(Of String))
        If dichos.Count > 0 Then Throw New Exception(String.Join(vbLf, dichos))
    End Sub

    Private Function Valor(ByVal sql As String) As Object
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Return New SqlCommand(sql, cnn).ExecuteScalar()
        End Using
    End Function

    Private Sub Ejecutar(ByVal sql As String)
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Dim cmd As New SqlCommand(sql, cnn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub El_cheque_de_la_planilla_se_enlaza_a_cada_orden_por_el_saldo_de_su_cuota()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "30.000")
        Dim codigo As Long = Planilla_tecleada(CStr(proveedor), compra, 2)
        Cuenta_con_chequera()
        Using pantalla As New PlanillaFormaPagoFinal
            Sin(Dialogos(Sub()
                             pantalla.Show()
                             Clic(pantalla.cmdUltimo)
                             Assert.Equal("85.000", pantalla.TxtMoneda9.Text)
                             Clic(pantalla.cmdModificar)
                             Elegir(pantalla.TextBox38, CStr(proveedor))
                             Elegir(pantalla.TextBox5, "CHE")
                             pantalla.TxtMoneda32.Text = "85.000"
                             Elegir(pantalla.TextBox30, "ITAU")
                             Elegir(pantalla.TextBox29, "700800900")
                             Elegir(pantalla.TextBox3, "CHE")
                             Elegir(pantalla.TextBox4, "1")
                             Elegir(pantalla.TextBox27, pantalla.TextBox27.Text)
                             Elegir(pantalla.TextBox28, "05/06/2025")
                             Clic(pantalla.cmdAceptaFormaPago)
                             Clic(pantalla.cmdGrabar)
                         End Sub))
            Assert.Equal("Registro guardado correctamente", pantalla.WinPopup1.WinPopupMensaje)
        End Using
        ' Each instalment's link to the cheque holds what that instalment owed.
        Assert.Equal(85000D, CDec(Valor("SELECT SUM(O.IMPORTE) FROM ORDENPAGOCHEQUE O INNER JOIN DEBITOS D ON D.CODDEBITO = O.CODDEBITO WHERE D.CODPLANILLA = " & codigo)))
        Assert.Equal(30000D, CDec(Valor("SELECT MIN(O.IMPORTE) FROM ORDENPAGOCHEQUE O INNER JOIN DEBITOS D ON D.CODDEBITO = O.CODDEBITO WHERE D.CODPLANILLA = " & codigo)))
    End Sub

    <Fact>
    Public Sub Las_formas_de_pago_anteriores_pagan_cada_cuota_por_su_saldo_sin_pasarse()
        Dim proveedor, otro As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000")
        Dim compraOtro As Long = Proveedor_con_factura(otro, "40.000", "40.000")
        Dim formas As New DataTable
        For Each columna As String In {"CODCONCEPTO", "IMPORTE", "CODTIPOPAGO", "NUMCAJA", "NUMTIPOPAGO", "CODPROVEEDOR", "PROVEEDOR"}
            formas.Columns.Add(columna, GetType(String))
        Next
        formas.Columns.Add("MASIVO", GetType(Boolean))
        ' Three cheques for the supplier's two instalments of 55.000, one for the other supplier's 40.000.
        For Each forma As String() In {New String() {CStr(proveedor), "45.000"}, New String() {CStr(proveedor), "45.000"}, New String() {CStr(proveedor), "20.000"}, New String() {CStr(otro), "40.000"}}
            formas.Rows.Add("0", forma(1), "2", "0", "CHE", forma(0), "DE PLANILLA PROVEEDOR", False)
        Next
        Dim cuotas As New DataTable
        cuotas.Columns.Add("EFECTIVO", GetType(Boolean))
        cuotas.Columns.Add("CODPROVEEDOR", GetType(Long))
        cuotas.Columns.Add("MODALIDADPAGO2", GetType(Integer))
        cuotas.Columns.Add("CODCOMPRA", GetType(Long))
        cuotas.Columns.Add("SALDO", GetType(String))
        cuotas.Rows.Add(False, proveedor, 0, compra, "55.000")
        cuotas.Rows.Add(False, proveedor, 0, compra, "55.000")
        cuotas.Rows.Add(False, otro, 0, compraOtro, "40.000")
        Assert.True(New Global.SentPlanilla.SentPlanilla().InsertarPlanillaFormaPago_Hasta_03122021(1, 1, 0, "0", formas, 0, "1", "1", "1", "1", "0", "150.000", "150.000", cuotas, New DataTable, "CASA CENTRAL"))
        Assert.Equal(110000D, CDec(Valor("SELECT ISNULL(SUM(IMPORTE), 0) FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & compra)))
        Assert.Equal(40000D, CDec(Valor("SELECT ISNULL(SUM(IMPORTE), 0) FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & compraOtro)))
    End Sub

    <Fact>
    Public Sub El_cheque_anterior_en_otra_moneda_que_la_orden_se_enlaza_al_pago_con_cheque_de_la_compra()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor, "55.000", "55.000")
        ' A purchase whose MODALIDADPAGO is 0, with its cheque payment line; the account is in dollars, the order in guaraníes.
        Ejecutar("UPDATE COMPRAS SET MODALIDADPAGO = 0 WHERE CODCOMPRA = " & compra)
        Ejecutar("INSERT INTO COMPRASFORMAPAGO (CODPAGO, CODCOMPRA, CODTIPOPAGO, CODMONEDA, IMPORTE) VALUES (1, " & compra & ", 2, 1, 110000)")
        If CInt(Valor("SELECT COUNT(*) FROM CUENTABANCARIA WHERE NUMCUENTA = '700800901'")) = 0 Then
            Ejecutar("INSERT INTO CUENTABANCARIA (CODBANCO, CODEMPRESA, CODMONEDA, NUMCUENTA, DESCRIPCION) VALUES (1, 1, 2, '700800901', 'CUENTA EN DOLARES')")
        End If
        Dim orden As Long = CLng(Valor("SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & compra))
        Dim cheques As New DataTable
        For Each columna As String In {"ImporteCheque", "Beneficiario", "CODPROVEEDOR", "Cuenta", "CodTipoDebito", "Numero", "Fecha", "Vencimiento", "CodBanco", "Banco", "CodTipoCheque", "Debitado"}
            cheques.Columns.Add(columna, GetType(String))
        Next
        cheques.Rows.Add("110.000", "DE PLANILLA PROVEEDOR", CStr(proveedor), "700800901", "1", "501", "05/06/2025", "05/06/2025", "1", "ITAU", "1", "0")
        Dim cuotas As New DataTable
        cuotas.Columns.Add("CODPROVEEDOR", GetType(Long))
        cuotas.Columns.Add("EFECTIVO", GetType(Boolean))
        cuotas.Columns.Add("IMPORTECUOTA", GetType(String))
        cuotas.Columns.Add("NROORDEN", GetType(Long))
        cuotas.Columns.Add("CODCOMPRA", GetType(Long))
        cuotas.Rows.Add(proveedor, False, "110.000", orden, compra)
        Dim hecho As Boolean
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            hecho = New Global.SentPlanilla.SentPlanilla().InsertarChequePlanillaFormaPago_Hasta_22042024(1, 1, "1", "7.300", 0, cheques, cuotas, 0, 1, "CASA CENTRAL", New SqlCommand("", cnn), New DataTable)
        End Using
        Assert.True(hecho)
        Dim debito As Long = CLng(Valor("SELECT CODDEBITO FROM DEBITOS WHERE NUMCUENTA = '700800901' AND NUMBOLETA = 501"))
        Assert.Equal(orden, CLng(Valor("SELECT NROORDEN FROM ORDENPAGOCHEQUE WHERE CODDEBITO = " & debito)))
        Assert.Equal(1, CInt(Valor("SELECT CODPAGO FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & compra & " AND CODDEBITO = " & debito)))
    End Sub

End Class
