Imports System.IO
Imports Xunit

''' <summary>
''' The withholding vouchers of ComprobanteRetencionTesaka (Movimientos > Retencion) and of
''' ComprobanteRetencionTesakaRenta (which nothing opens): a voucher for the instalment of a supplier's
''' credit invoice is saved and printed (its invoice's amount, VAT and withholding), written to its Tesaka file,
''' followed by a second one, voided and deleted; the Renta one
''' also withholds income tax. Both keep a cash invoice's taxed base, its returns, a dollar amount and a missing rate right.
''' </summary>
<Collection("BaseDeDatos")>
Public Class RetencionTesakaTests
    Inherits PruebaDePantalla

    Public Sub New(base As BaseDeDatos)
        MyBase.New(base)
        SucursalTimbrado = "001"
        CajaTimbrado = "001"
        Ejecutar("IF NOT EXISTS (SELECT * FROM RESPONSABLE WHERE NUMRESPONSABLE = 'RTK') " &
                 "INSERT INTO RESPONSABLE (CODEMPRESA, CODUSUARIO, DESRESPONSABLE, NUMRESPONSABLE) VALUES (1, 1, 'RETENCIONES', 'RTK')")
    End Sub

    ''' <summary>A voucher type of its own with this machine's numbering (last number 40) and timbrado.</summary>
    Private Sub Comprobante(ByVal codigo As Integer, ByVal numero As String)
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, PAGOS, NCREDITO, COMPRAS) " &
                 "VALUES (" & codigo & ", 1, '" & numero & "', 'RETENCION " & numero & "', 0, 0, 0)")
        Ejecutar("INSERT INTO DETPC (IP, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, ULTIMO, RANGO1, RANGO2, NROTIMBRADO) " &
                 "VALUES ('127.0.0.1', 1, 1, " & codigo & ", 40, 1, 9999999, '15963578')")
    End Sub

    ''' <summary>A supplier (its number is its code) with a credit invoice of 110.000 (10% VAT) due in one instalment.</summary>
    Private Sub Factura(ByVal proveedor As Integer, ByVal numero As String)
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO, RUC, DIRECCION, CODZONA) " &
                 "VALUES (" & proveedor & ", 1, 1, '" & proveedor & "', 'ANA', 'BENITEZ', '800" & proveedor & "-5', 'AVDA. MCAL. LOPEZ 12', 1)")
        Dim compra As Long = CLng(Filas("SELECT ISNULL(MAX(CODCOMPRA), 0) + 1 FROM COMPRAS")(0)(0))
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, MODALIDADPAGO, " &
                 "COTIZACION1, COTIZACION2, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, TOTALCOMPRA, NUMRESPONSABLE, RES_CODEMPRESA, CODCENTRO, NROTIMBRADO) " &
                 "VALUES (" & compra & ", 1, 1, " & proveedor & ", 1, 1, '" & numero & "', '10/03/2025', 1, 1, 1, 0, 100000, 10000, 0, 110000, 'RTK', 1, 1, '12345678')")
        Ejecutar("INSERT INTO COMPRASDETALLE (CODCOMPRA, CODPRODUCTO, CANTIDADCOMPRA, COSTOBRUTO, IVA) VALUES (" & compra & ", 1, 1, 110000, 10)")
        Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (" & compra & ", 1, 1, '10/04/2025', 110000, 110000)")
    End Sub

    ''' <summary>Opens the voucher screen from the main window's menu, as the program does (a modal window), and runs the steps on it.</summary>
    Private Shared Sub DesdeElMenu(ByVal pasos As Action(Of ComprobanteRetencionTesaka))
        Using mdi As New MDIProveedores
            mdi.Show()
            ConVentana(Of ComprobanteRetencionTesaka)(Sub() Pantallas.Clic(mdi.RetencionToolStripMenuItem1),
                Sub(frm)
                    Try
                        pasos(frm)
                    Finally
                        frm.DialogResult = DialogResult.Cancel
                    End Try
                End Sub)
        End Using
    End Sub

    ''' <summary>The screen's control of that name (both screens name their controls alike).</summary>
    Private Shared Function C(ByVal frm As Form, ByVal nombre As String) As Control
        Return frm.Controls.Find(nombre, True)(0)
    End Function

    ''' <summary>A new voucher: its type (which numbers it), the supplier and the person responsible.</summary>
    Private Shared Sub Cabecera(ByVal frm As Form, ByVal tipo As String, ByVal proveedor As String)
        Dialogos(Sub() Pantallas.Clic(C(frm, "cmdNuevo")))
        Dialogos(Sub() Escribir(C(frm, "TextBox17"), tipo))
        Dialogos(Sub() Escribir(C(frm, "TextBox10"), proveedor))
        C(frm, "TextBox13").Text = "JUAN PEREZ"
        C(frm, "TextBox14").Text = "1234567"
    End Sub

    ''' <summary>A line for instalment 1 of the invoice: 30% of its VAT withheld and, when given, that percentage of income tax.</summary>
    Private Shared Sub Cuota(ByVal frm As Form, ByVal factura As String, ByVal renta As String)
        Dialogos(Sub() Escribir(C(frm, "TextBox7"), factura))
        Dialogos(Sub() Escribir(C(frm, "TxtMoneda9"), "1"))
        If renta <> "" Then Dialogos(Sub() Escribir(C(frm, "TxtMoneda29"), renta))
        Dialogos(Sub() Escribir(C(frm, "TxtMoneda19"), "30"))
        ' The user leaves the date box before adding lines (leaving it with lines clears them).
        C(frm, "TxtMoneda11").Focus()
        Dialogos(Sub() Pantallas.Clic(C(frm, "Volcar1")))
    End Sub

    <Fact>
    Public Sub Comprobante_del_menu_se_graba_se_imprime_y_genera_el_archivo_para_Tesaka()
        Comprobante(961, "RTK")
        Factura(9361, "0010019361001")
        Factura(9364, "0010019364001")
        DesdeElMenu(Sub(frm)
                        Cabecera(frm, "RTK", "9361")
                        Assert.Equal("0010010000041", frm.TextBox5.Text)
                        Assert.Equal("BENITEZ ANA", frm.Label1.Text)
                        Cuota(frm, "0010019361001", "")
                        Assert.Equal("3.000,000", frm.TxtMoneda5.Text)
                        Assert.Equal("110.000", frm.TxtMoneda2.Text)
                        Assert.Equal({"ElriVo: Desea Imprimir el Comprobante?"}, Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar), DialogResult.Yes))

                        Dim reten As DataRow = Filas("SELECT * FROM PAGORETENCION WHERE CODCOMPROBANTE = 961")(0)
                        Assert.Equal({"0010010000041", "15963578", "JUAN PEREZ", "0"}, {reten("NUMRETEN"), reten("NROTIMBRADO"), reten("RESPONSABLE").ToString.Trim, reten("ESTADO").ToString})
                        Assert.Equal({110000D, 100000D, 10000D, 3000D, 3000D}, {reten("MONTO"), reten("BASE"), reten("VALORIVA"), reten("IMPORTE"), reten("MONTOIVA")}.Select(Function(v) CDec(v)))
                        Dim codigo As Long = CLng(reten("CODRETEN"))
                        Dim linea As DataRow = Filas("SELECT F.*, C.NUMCOMPRA FROM PAGORETENFACTURA F INNER JOIN COMPRAS C ON C.CODCOMPRA = F.CODCOMPRA WHERE F.CODRETEN = " & codigo).Cast(Of DataRow)().Single()
                        Assert.Equal({"0010019361001", "1"}, {linea("NUMCOMPRA"), linea("CUOTA").ToString})
                        Assert.Equal({110000D, 30D, 3000D}, {linea("IMPMONEDACOMPRA"), linea("PORCENTAJEIVA"), linea("IMPORTEIVA")}.Select(Function(v) CDec(v)))
                        Assert.Equal(41, CInt(Filas("SELECT ULTIMO FROM DETPC WHERE CODCOMPROBANTE = 961")(0)(0)))
                        Dim impreso As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Impresora.txt"))
                        Assert.Contains("Informe: impRetencionCompraNF", impreso)
                        Assert.Contains("0010010000041", impreso)
                        Assert.Equal({"0010019361001", "110000,00", "10000,00", "3000,00"}, UltimoImpreso("DETALLE", "NUMCOMPRA", "IMPORTECOMPRA", "IVACOMPRA", "RETENCION"))
                        ' The screen shows the voucher just saved.
                        Assert.Equal({"0010010000041", "1"}, {frm.TextBox5.Text, frm.dtCompras.Rows.Count.ToString})

                        ' Cancelling the folder writes the file under the program's folder.
                        Dialogos(Sub() Pantallas.Clic(frm.btnTesaka), DialogResult.Cancel)
                        Assert.Equal("Archivo para Tesaka Generado Correctamente", frm.WinPopup1.WinPopupMensaje)
                        Dim tesaka As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Retenciones", "Retencion_" & codigo & ".txt"))
                        Assert.StartsWith("[{""detalle"":[{""cantidad"":1,""tasaAplica"":""10"",""precioUnitario"":110000,""descripcion"":""COMPRAS AL 10""}", tesaka)
                        For Each parte As String In {"""moneda"":""PYG""", """retencionIva"":true", """ruc"":""8009361"",""dv"":""5""", """nombre"":""BENITEZ ANA""",
                                                     """condicionCompra"":""CREDITO"",""cuotas"":1", """numeroComprobanteVenta"":""001-001-9361001"",""fecha"":""2025-03-10"",""numeroTimbrado"":""12345678"""}
                            Assert.Contains(parte, tesaka)
                        Next

                        ' A second voucher in a row, with the first one shown: its type picked with "*" gives the next number when left.
                        Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
                        BuscarConAsterisco(frm.TextBox17, "RTK")
                        Dialogos(Sub() frm.TextBox5.Focus())
                        Assert.Equal("0010010000042", frm.TextBox5.Text)
                        Dialogos(Sub() Escribir(frm.TextBox10, "9364"))
                        frm.TextBox13.Text = "JUAN PEREZ"
                        frm.TextBox14.Text = "1234567"
                        Cuota(frm, "0010019364001", "")
                        Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar), DialogResult.Yes)
                        Assert.Equal({"0010019364001", "110000,00", "10000,00", "3000,00"}, UltimoImpreso("DETALLE", "NUMCOMPRA", "IMPORTECOMPRA", "IVACOMPRA", "RETENCION"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub Sin_responsable_no_graba_sin_lineas_se_anula_y_el_grabado_se_elimina()
        Comprobante(962, "RTA")
        Factura(9362, "0010019362001")
        DesdeElMenu(Sub(frm)
                        Cabecera(frm, "RTA", "9362")
                        Cuota(frm, "0010019362001", "")
                        frm.TextBox13.Text = ""
                        Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar))
                        Assert.Equal("Ingrese un Responsable", frm.WinPopup1.WinPopupMensaje)
                        Assert.Empty(Filas("SELECT * FROM PAGORETENCION WHERE CODCOMPROBANTE = 962"))
                        frm.TextBox13.Text = "JUAN PEREZ"
                        Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar), DialogResult.No)

                        ' A voucher with no invoice is saved void, when the user says so.
                        Cabecera(frm, "RTA", "9362")
                        Assert.Equal({"No ingreso ningun detalle de Compra" & vbNewLine & "Desea registrar como anulado el comprobante?", "ElriVo: Desea Imprimir el Comprobante?"},
                                     Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar), DialogResult.Yes))
                        Assert.Equal({"0010010000041 0", "0010010000042 1"},
                                     Filas("SELECT NUMRETEN, ESTADO FROM PAGORETENCION WHERE CODCOMPROBANTE = 962 ORDER BY NUMRETEN").Cast(Of DataRow)().Select(Function(r) r(0).ToString & " " & r(1).ToString))
                        Assert.True(frm.CheckBox1.Checked)

                        ' Back to the one with its invoice, which is deleted with its line.
                        Dialogos(Sub() Pantallas.Clic(frm.cmdAnterior))
                        Assert.Equal("0010010000041", frm.TextBox5.Text)
                        Assert.False(frm.CheckBox1.Checked)
                        Dim codigo As Long = CLng(frm.TextBox5.Tag)
                        Dialogos(Sub() Pantallas.Clic(frm.cmdEliminar), DialogResult.Yes)
                        Assert.Equal("Registro Eliminado", frm.WinPopup1.WinPopupMensaje)
                        Assert.Empty(Filas("SELECT * FROM PAGORETENCION WHERE CODRETEN = " & codigo))
                        Assert.Empty(Filas("SELECT * FROM PAGORETENFACTURA WHERE CODRETEN = " & codigo))
                    End Sub)
    End Sub

    <Fact>
    Public Sub Comprobante_de_renta_graba_tambien_la_renta_retenida()
        Comprobante(963, "RTR")
        Factura(9363, "0010019363001")
        Using frm As New ComprobanteRetencionTesakaRenta
            Dialogos(Sub() frm.Show())
            Cabecera(frm, "RTR", "9363")
            Assert.Equal("15963578", frm.TextBox1.Text)
            Cuota(frm, "0010019363001", "3")
            Assert.Equal({"3.300", "3.000"}, {frm.TxtMoneda31.Text, frm.TxtMoneda5.Text})
            Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar), DialogResult.No)

            Dim reten As DataRow = Filas("SELECT * FROM PAGORETENCION WHERE CODCOMPROBANTE = 963")(0)
            Assert.Equal({3300D, 3300D, 3000D}, {reten("VALORRENTA"), reten("MONTORENTA"), reten("MONTOIVA")}.Select(Function(v) CDec(v)))
            Dim linea As DataRow = Filas("SELECT * FROM PAGORETENFACTURA WHERE CODRETEN = " & CLng(reten("CODRETEN")))(0)
            Assert.Equal({3D, 3300D, 30D, 3000D}, {linea("PORCENTAJERENTA"), linea("IMPORTERENTA"), linea("PORCENTAJEIVA"), linea("IMPORTEIVA")}.Select(Function(v) CDec(v)))
        End Using
    End Sub

    <Theory>
    <InlineData(GetType(ComprobanteRetencionTesakaRenta), 969, "RTC", 9365)>
    <InlineData(GetType(ComprobanteRetencionTesaka), 970, "RTD", 9366)>
    Public Sub Factura_contado_con_devolucion_todas_las_cuotas_en_dolares_y_sin_fecha(ByVal pantalla As Type, ByVal tipo As Integer, ByVal numero As String, ByVal proveedor As Integer)
        Comprobante(tipo, numero)
        Factura(proveedor, "001001" & proveedor & "001")
        ' A cash invoice (50.000 exempt, 50.000 taxed, 5.000 VAT, 1.000 of it returned) and a credit one in two instalments.
        Dim compra As Long = CLng(Filas("SELECT ISNULL(MAX(CODCOMPRA), 0) + 1 FROM COMPRAS")(0)(0))
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, MODALIDADPAGO, " &
                 "COTIZACION1, COTIZACION2, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, TOTALCOMPRA, NUMRESPONSABLE, RES_CODEMPRESA, CODCENTRO, CODUSUARIO) VALUES " &
                 "(" & compra & ", 1, 1, " & proveedor & ", 1, 1, '001001" & proveedor & "002', '10/03/2025', 0, 1, 1, 50000, 50000, 5000, 0, 105000, 'RTK', 1, 1, 1), " &
                 "(" & compra + 1 & ", 1, 1, " & proveedor & ", 1, 1, '001001" & proveedor & "003', '10/03/2025', 1, 1, 1, 0, 100000, 10000, 0, 110000, 'RTK', 1, 1, 1)")
        Ejecutar("INSERT INTO DEVOLUCIONCOMPRA (CODCOMPRA, CODEMPRESA, TOTALDEVOLUCION, TOTALEXENTA, TOTALGRAVADA, TOTALIVA) VALUES (" & compra & ", 1, 11000, 0, 10000, 1000)")
        Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES " &
                 "(" & compra + 1 & ", 1, 1, '10/04/2025', 55000, 55000), (" & compra + 1 & ", 1, 2, '10/05/2025', 55000, 55000)")
        Using frm As Form = CType(Activator.CreateInstance(pantalla), Form)
            Dialogos(Sub() frm.Show())
            Cabecera(frm, numero, CStr(proveedor))
            Dialogos(Sub() Escribir(C(frm, "TextBox7"), "001001" & proveedor & "002"))
            Dialogos(Sub() Escribir(C(frm, "TxtMoneda9"), "1"))
            ' A cash invoice: the taxable base is its taxed part, not its whole total.
            Assert.Equal("50.000", C(frm, "TxtMoneda12").Text)
            Dialogos(Sub() Escribir(C(frm, "TxtMoneda19"), "30"))
            C(frm, "TxtMoneda11").Focus()
            Dialogos(Sub() Pantallas.Clic(C(frm, "Volcar1")))
            ' Then all the instalments of the credit invoice: 1.500 less 30% of the 1.000 of VAT returned, plus 2 x 1.500.
            Dialogos(Sub() Escribir(C(frm, "TextBox7"), "001001" & proveedor & "003"), DialogResult.Yes)
            Assert.Equal(4200D, CDec(C(frm, "TxtMoneda5").Text))

            ' A voucher in dollars (7.350) on an invoice in guaranies: 5 dollars are 36.750 guaranies of the invoice.
            Cabecera(frm, numero, CStr(proveedor))
            Dialogos(Sub() Escribir(C(frm, "TextBox18"), "DL"))
            Dialogos(Sub() Escribir(C(frm, "TextBox7"), "001001" & proveedor & "001"))
            Dialogos(Sub() Escribir(C(frm, "TxtMoneda9"), "1"))
            Dialogos(Sub() Escribir(C(frm, "TxtMoneda1"), "5"))
            Assert.Equal("36.750", C(frm, "TxtMoneda6").Text)

            ' With neither date nor rate, another currency warns of the missing rate instead of failing.
            C(frm, "Fecha1").Text = ""
            C(frm, "TxtMoneda18").Text = ""
            Dialogos(Sub() Escribir(C(frm, "TextBox18"), "GS"))
            Assert.StartsWith("No existe una cotización", CType(C(frm, "WinPopup1"), WinPopup.WinPopup).WinPopupMensaje)
        End Using
    End Sub

End Class
