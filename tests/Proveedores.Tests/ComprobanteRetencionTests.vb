Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' The withholding voucher (Movimientos > Retencion, ComprobanteRetencion) opened from the main window:
''' two vouchers in a row for the instalments of a supplier's credit invoice (the type picked with "*" and left
''' for the number), saved through RentencionNuevo and printed with the invoice's amount, VAT and withholding;
''' the second found again, renumbered and deleted; a voucher without supplier is refused. A cash invoice brings its
''' taxed total, its returns count at its own percentage, and an amount in dollars is converted to the invoice's guaranies.
''' </summary>
<Collection("BaseDeDatos")>
Public Class ComprobanteRetencionTests
    Inherits PruebaDePantalla

    Private Const Maquina As String = "PC-RETENCION"

    Public Sub New(base As BaseDeDatos)
        MyBase.New(base)
        IpMaquina = Maquina
        SucursalTimbrado = "001"
        CajaTimbrado = "002"
        ' This workstation's withholding vouchers (RET): from 301, under timbrado 11223344.
        Ejecutar("IF NOT EXISTS (SELECT * FROM DETPC WHERE IP = '" & Maquina & "') " &
                 "INSERT INTO DETPC (CODEMPRESA, CODSUCURSAL, IP, CODCOMPROBANTE, ULTIMO, RANGO1, RANGO2, NROTIMBRADO) VALUES (1, 1, '" & Maquina & "', 3, 300, 1, 999, '11223344')")
        Ejecutar("IF NOT EXISTS (SELECT * FROM RESPONSABLE WHERE NUMRESPONSABLE = 'RTN') " &
                 "INSERT INTO RESPONSABLE (CODEMPRESA, CODUSUARIO, DESRESPONSABLE, NUMRESPONSABLE) VALUES (1, 1, 'RETENCIONES', 'RTN')")
    End Sub

    ''' <summary>A new supplier with a credit invoice of 110.000 (10.000 of VAT) in two instalments of 55.000; returns the invoice's code.</summary>
    Private Function Proveedor_con_factura(ByRef proveedor As Integer) As Long
        proveedor = CInt(Filas("SELECT ISNULL(MAX(CODPROVEEDOR), 0) + 1 FROM PROVEEDOR")(0)(0))
        Dim compra As Long = CLng(Filas("SELECT ISNULL(MAX(CODCOMPRA), 0) + 1 FROM COMPRAS")(0)(0))
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO, RUC, CODIDENTIFICACION) " &
                 "VALUES (" & proveedor & ", 1, 1, 'R" & proveedor & "', 'PROVEEDOR', 'RETENIDO', '7000" & proveedor & "-1', 11)")
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, " &
                 "COTIZACION1, COTIZACION2, MODALIDADPAGO, TOTALCOMPRA, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, CODCENTRO, NUMRESPONSABLE, RES_CODEMPRESA, CODUSUARIO) " &
                 "VALUES (" & compra & ", 1, 1, " & proveedor & ", 1, 1, '002002" & proveedor.ToString("0000000") & "', '10/03/2025', 1, 1, 1, 110000, 0, 100000, 10000, 0, 1, 'RTN', 1, 1)")
        For cuota As Integer = 1 To 2
            Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) " &
                     "VALUES (" & compra & ", 1, " & cuota & ", '10/0" & (3 + cuota) & "/2025', 55000, 55000)")
        Next
        Return compra
    End Function

    ''' <summary>A purchase of the supplier in guaranies, cash or (modalidad 1) credit in one instalment, with that VAT returned; returns its number.</summary>
    Private Function Compra(ByVal proveedor As Integer, ByVal modalidad As Integer, ByVal exenta As Integer, ByVal gravada As Integer, ByVal devuelto As Integer) As String
        Dim codigo As Long = CLng(Filas("SELECT ISNULL(MAX(CODCOMPRA), 0) + 1 FROM COMPRAS")(0)(0))
        Dim total As Integer = exenta + gravada * 11 \ 10
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, " &
                 "COTIZACION1, COTIZACION2, MODALIDADPAGO, TOTALCOMPRA, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, CODCENTRO, NUMRESPONSABLE, RES_CODEMPRESA, CODUSUARIO) " &
                 "VALUES (" & codigo & ", 1, 1, " & proveedor & ", 1, 1, '003003" & codigo.ToString("0000000") & "', '10/03/2025', 1, 1, " & modalidad & ", " & total & ", " & exenta & ", " & gravada & ", " & gravada \ 10 & ", 0, 1, 'RTN', 1, 1)")
        If modalidad = 1 Then Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (" & codigo & ", 1, 1, '10/04/2025', " & total & ", " & total & ")")
        If devuelto > 0 Then Ejecutar("INSERT INTO DEVOLUCIONCOMPRA (CODCOMPRA, CODEMPRESA, TOTALDEVOLUCION, TOTALEXENTA, TOTALGRAVADA, TOTALIVA) VALUES (" & codigo & ", 1, " & devuelto * 11 & ", 0, " & devuelto * 10 & ", " & devuelto & ")")
        Return "003003" & codigo.ToString("0000000")
    End Function

    <Fact>
    Public Sub Pide_el_proveedor_y_graba_imprime_busca_renumera_y_elimina_la_retencion_de_una_cuota()
        Dim proveedor As Integer
        Dim compra As Long = Proveedor_con_factura(proveedor)
        Using mdi As New MDIProveedores
            mdi.Show()
            Assert.Empty(Dialogos(Sub() Clic(mdi.RetencionToolStripMenuItem)))
            Dim frm As ComprobanteRetencion = mdi.MdiChildren.OfType(Of ComprobanteRetencion)().Single()

            Clic(frm.cmdNuevo)
            BuscarConAsterisco(frm.TextBox17, "RET")
            frm.TextBox5.Focus()
            Assert.Equal("0010020000301", frm.TextBox5.Text)
            Clic(frm.cmdGrabar)
            Assert.Equal("Ingrese el Proveedor", frm.WinPopup1.WinPopupMensaje)

            Escribir(frm.TextBox10, "R" & proveedor)
            Assert.Equal("RETENIDO PROVEEDOR", frm.Label1.Text)
            frm.TextBox9.Text = "RETENCION DE IVA"
            frm.TextBox13.Text = "CONTADOR"
            frm.TextBox14.Text = "1234567-8"
            ' Two instalments owed: only the one typed is taken.
            Assert.Equal({"La Factura tiene varias cuotas, " & vbCrLf & "desea cargar todas las cuotas?"},
                         Dialogos(Sub() Escribir(frm.TextBox7, "002002" & proveedor.ToString("0000000")), DialogResult.No))
            Escribir(frm.TxtMoneda9, "1")
            Assert.Equal(55000D, CDec(frm.TxtMoneda1.Text))
            Assert.Equal(5000D, CDec(frm.TxtMoneda14.Text))
            Escribir(frm.TxtMoneda19, "30")
            Assert.Equal(1500D, CDec(frm.TxtMoneda11.Text))
            ' From the last box of the line (as the user leaves it) the line is added.
            frm.TxtMoneda11.Focus()
            Clic(frm.Volcar1)
            Assert.Equal(1500D, CDec(frm.TxtMoneda5.Text))

            Dim impresora As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Impresora.txt")
            Dim impresoAntes As Long = If(File.Exists(impresora), New FileInfo(impresora).Length, 0)
            Assert.Contains("Desea Imprimir el Comprobante?", Assert.Single(Dialogos(Sub() Clic(frm.cmdGrabar), DialogResult.Yes)))
            Assert.Equal("0010020000301", frm.TextBox5.Text)
            Assert.True(New FileInfo(impresora).Length > impresoAntes)
            Assert.Contains("impRetencionCompraNF", File.ReadAllText(impresora).Substring(CInt(impresoAntes)))

            Dim codigo As Long = CLng(frm.TextBox5.Tag)
            Dim cabecera = Filas("SELECT NUMRETEN, NROTIMBRADO, CODPROVEEDOR, MONTOIVA, MONTO, ESTADO FROM PAGORETENCION WHERE CODRETEN = " & codigo)(0)
            Assert.Equal("0010020000301", CStr(cabecera("NUMRETEN")))
            Assert.Equal("11223344", CStr(cabecera("NROTIMBRADO")))
            Assert.Equal(proveedor, CInt(cabecera("CODPROVEEDOR")))
            Assert.Equal(1500D, CDec(cabecera("MONTOIVA")))
            Assert.Equal(55000D, CDec(cabecera("MONTO")))
            Assert.Equal(0, CInt(cabecera("ESTADO")))
            Dim linea = Filas("SELECT CODCOMPRA, CUOTA, PORCENTAJEIVA, IMPORTEIVA, IMPMONEDACOMPRA FROM PAGORETENFACTURA WHERE CODRETEN = " & codigo)(0)
            Assert.Equal(compra, CLng(linea("CODCOMPRA")))
            Assert.Equal(1, CInt(linea("CUOTA")))
            Assert.Equal(30D, CDec(linea("PORCENTAJEIVA")))
            Assert.Equal(1500D, CDec(linea("IMPORTEIVA")))
            Assert.Equal(55000D, CDec(linea("IMPMONEDACOMPRA")))
            Assert.Equal(301, CInt(Filas("SELECT ULTIMO FROM DETPC WHERE IP = '" & Maquina & "'")(0)(0)))
            Assert.Equal({"1", "55000,00", "5000,00", "1500,00"}, UltimoImpreso("DETALLE", "CUOTA", "IMPORTECOMPRA", "IVACOMPRA", "RETENCION"))

            ' A second voucher in a row, with the first one shown: the type picked with "*" gives the next number when left.
            Clic(frm.cmdNuevo)
            BuscarConAsterisco(frm.TextBox17, "RET")
            frm.TextBox5.Focus()
            Assert.Equal("0010020000302", frm.TextBox5.Text)
            Escribir(frm.TextBox10, "R" & proveedor)
            frm.TextBox13.Text = "CONTADOR"
            frm.TextBox14.Text = "1234567-8"
            Dialogos(Sub() Escribir(frm.TextBox7, "002002" & proveedor.ToString("0000000")), DialogResult.No)
            Escribir(frm.TxtMoneda9, "2")
            Escribir(frm.TxtMoneda19, "30")
            frm.TxtMoneda11.Focus()
            Clic(frm.Volcar1)
            Dialogos(Sub() Clic(frm.cmdGrabar), DialogResult.Yes)
            Assert.Equal({"2", "55000,00", "5000,00", "1500,00"}, UltimoImpreso("DETALLE", "CUOTA", "IMPORTECOMPRA", "IVACOMPRA", "RETENCION"))
            codigo = CLng(frm.TextBox5.Tag)

            ' Shown on screen through the report stand-in.
            Dialogos(Sub() Clic(frm.Button1), DialogResult.No)
            Dim ver As VerInformes = Application.OpenForms.OfType(Of VerInformes)().Last()
            Assert.IsType(Of Reportes.impRetencionCompra)(ver.MyCrystalReportViewer1.ReportSource)
            ver.Close()

            ' Only the number changes.
            Clic(frm.cmdModificar)
            frm.TextBox5.Text = "0010020000399"
            Clic(frm.cmdGrabar)
            Assert.Equal("0010020000399", CStr(Filas("SELECT NUMRETEN FROM PAGORETENCION WHERE CODRETEN = " & codigo)(0)(0)))

            ' Found again through the search, from the first voucher.
            Clic(frm.cmdPrimero)
            ConVentana(Of Buscador)(Sub() Clic(frm.cmdbuscar),
                                    Sub(busqueda)
                                        busqueda.Controls.OfType(Of TextBox)().Single().Text = "0010020000399"
                                        GetType(Buscador).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(busqueda, {New Message(), Keys.Enter})
                                    End Sub)
            Assert.Equal("0010020000399", frm.TextBox5.Text)
            Assert.Equal("R" & proveedor, frm.TextBox10.Text)
            Assert.Equal(1, frm.dgCompras.BindingContext(frm.dgCompras.DataSource).Count)

            Dialogos(Sub() Clic(frm.cmdEliminar), DialogResult.Yes)
            Assert.Equal("Registro Eliminado", frm.WinPopup1.WinPopupMensaje)
            Assert.Equal(0, Filas("SELECT * FROM PAGORETENCION WHERE CODRETEN = " & codigo).Count)
            Assert.Equal(0, Filas("SELECT * FROM PAGORETENFACTURA WHERE CODRETEN = " & codigo).Count)
        End Using
    End Sub

    <Fact>
    Public Sub Factura_contado_trae_su_gravada_sus_devoluciones_cuentan_con_las_cuotas_y_en_dolares_el_importe_se_convierte()
        Dim proveedor As Integer
        Proveedor_con_factura(proveedor)
        Dim contado As String = Compra(proveedor, 0, 50000, 50000, 1000)
        Dim credito As String = Compra(proveedor, 1, 0, 100000, 0)
        Using mdi As New MDIProveedores
            mdi.Show()
            Clic(mdi.RetencionToolStripMenuItem)
            Dim frm As ComprobanteRetencion = mdi.MdiChildren.OfType(Of ComprobanteRetencion)().Single()
            Clic(frm.cmdNuevo)
            Escribir(frm.TextBox10, "R" & proveedor)
            Escribir(frm.TextBox7, contado)
            Escribir(frm.TxtMoneda9, "1")
            ' A cash invoice: the taxed total is its taxed part, not its whole total.
            Assert.Equal("50.000", frm.TxtMoneda12.Text)
            Escribir(frm.TxtMoneda19, "30")
            frm.TxtMoneda11.Focus()
            Clic(frm.Volcar1)
            ' Then all the instalments of a credit invoice: 1.500 less 30% of the 1.000 of VAT returned, plus 2 x 1.500.
            Dialogos(Sub() Escribir(frm.TextBox7, "002002" & proveedor.ToString("0000000")), DialogResult.Yes)
            Assert.Equal(4200D, CDec(frm.TxtMoneda5.Text))

            ' A voucher in dollars (7.350) on an invoice in guaranies: 5 dollars are 36.750 guaranies of the invoice.
            Clic(frm.cmdNuevo)
            Escribir(frm.TextBox10, "R" & proveedor)
            Escribir(frm.TextBox18, "DL")
            Escribir(frm.TextBox7, credito)
            Escribir(frm.TxtMoneda9, "1")
            Escribir(frm.TxtMoneda1, "5")
            Assert.Equal("36.750", frm.TxtMoneda6.Text)
        End Using
    End Sub

End Class
