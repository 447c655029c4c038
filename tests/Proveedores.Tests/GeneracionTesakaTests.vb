Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' The Tesaka screens: Generacion Masiva Tesaka (frmGeneraRetencionTesaka) shows and writes to the Tesaka file
''' the withholdings of a range; Generar retenciones por Proveedor (frmGeneracionRetenciones) lists a
''' supplier's invoices and generates their withholding vouchers; frmImportarExcelTesaka takes the numbers
''' Tesaka gave the withholdings from its export. Suppliers 9601-9603, dates of 2018.
''' </summary>
<Collection("BaseDeDatos")>
Public Class GeneracionTesakaTests
    Inherits PruebaDePantalla

    Public Sub New(base As BaseDeDatos)
        MyBase.New(base)
    End Sub

    Private Sub Proveedor(ByVal codigo As Integer)
        Ejecutar("IF NOT EXISTS (SELECT * FROM PROVEEDOR WHERE CODPROVEEDOR = " & codigo & ") " &
                 "INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO, RUC, DIRECCION, EXENTO) " &
                 "VALUES (" & codigo & ", 1, 1, '" & codigo & "', 'PROVEEDOR', 'TESAKA " & codigo & "', '8009" & codigo & "-5', 'CALLE " & codigo & "', 0)")
    End Sub

    ''' <summary>A cash invoice of 110.000 (10.000 of VAT at 10%) with its line; returns its code.</summary>
    Private Function Compra(ByVal proveedor As Integer, ByVal numero As String, ByVal fecha As String) As Integer
        Dim codigo As Integer = CInt(Filas("SELECT ISNULL(MAX(CODCOMPRA), 0) + 1 FROM COMPRAS")(0)(0))
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODMONEDA, CODCOMPROBANTE, CODTIPOGASTODET, NUMCOMPRA, " &
                 "FECHACOMPRA, MODALIDADPAGO, NROTIMBRADO, TOTALCOMPRA, TOTALEXENTA, TOTALGRAVADA, TOTALIVA) VALUES (" & codigo & ", 1, 1, " & proveedor &
                 ", 1, 1, 1, '" & numero & "', '" & fecha & "', 0, '12345678', 110000, 0, 100000, 10000)")
        Ejecutar("INSERT INTO COMPRASDETALLE (CODCOMPRA, CANTIDADCOMPRA, COSTOBRUTO, IVA) VALUES (" & codigo & ", 1, 110000, 10)")
        Return codigo
    End Function

    ''' <summary>A withholding of 3.000 (30% of the VAT) on the invoice; returns its code.</summary>
    Private Function Retencion(ByVal proveedor As Integer, ByVal compra As Integer, ByVal numero As String, ByVal fecha As String) As Integer
        Dim codigo As Integer = CInt(Filas("SELECT ISNULL(MAX(CODRETEN), 0) + 1 FROM PAGORETENCION")(0)(0))
        Ejecutar("INSERT INTO PAGORETENCION (CODRETEN, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODMONEDA, CODCOMPROBANTE, NUMRETEN, FECHA, FECHAEMISION, " &
                 "COTIZACION1, COTIZACION2, BASE, VALORIVA, MONTO, MONTOIVA, MONTORENTA, IMPORTE, ESTADO) VALUES (" & codigo & ", 1, 1, " & proveedor &
                 ", 1, 3, '" & numero & "', '" & fecha & "', '" & fecha & "', 1, 1, 100000, 10000, 110000, 3000, 0, 3000, 0)")
        Ejecutar("INSERT INTO PAGORETENFACTURA (CODRETEN, CODCOMPRA, CODMONEDA, CUOTA, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA) " &
                 "VALUES (" & codigo & ", " & compra & ", 1, 0, 30, 3000, 0, 0)")
        Return codigo
    End Function

    <Fact>
    Public Sub Generacion_masiva_Tesaka_muestra_las_retenciones_del_rango_y_escribe_su_archivo()
        Proveedor(9601)
        Retencion(9601, Compra(9601, "0010010009601", "10/03/2018"), "0010960000001", "15/03/2018")
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "tesaka9601")
        If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
        Directory.CreateDirectory(carpeta)
        Using mdi As New MDIProveedores
            mdi.Show()
            Assert.Empty(Dialogos(Sub() Clic(mdi.GeneracionMasivaTesakaToolStripMenuItem)))
            Dim frm = Assert.IsType(Of frmGeneraRetencionTesaka)(Assert.Single(mdi.MdiChildren))
            frm.Fecha1.Text = "01/03/2018"
            frm.Fecha2.Text = "31/03/2018"
            Escribir(frm.TextBox3, "9601")
            Escribir(frm.TextBox4, "9601")
            Assert.Equal("TESAKA 9601 PROVEEDOR", frm.Label7.Text)

            Dim antes As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
            Assert.Empty(Dialogos(Sub() Clic(frm.cmdMostrar)))
            Dim ver As VerInformes = Application.OpenForms.OfType(Of VerInformes)().Single(Function(f) Not antes.Contains(f))
            Dim filas = CType(ver.MyCrystalReportViewer1.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable)
            ver.Close()
            Assert.Equal("0010960000001 9601 3000", String.Join(",", filas.Rows.Cast(Of DataRow).Select(Function(r) r("NUMRETEN").ToString & " " & r("NUMPROVEEDOR").ToString & " " & CDec(r("IMPORTE")).ToString("0"))))

            frm.FolderBrowserDialog1.SelectedPath = carpeta
            Assert.Equal({"Browse For Folder: "}, Dialogos(Sub() Clic(frm.btnGenerar)))
            Assert.Equal("Archivo para Tesaka Generado Correctamente", frm.WinPopup2.WinPopupMensaje)
            Dim texto As String = File.ReadAllText(Assert.Single(Directory.GetFiles(carpeta, "Retencion_*.txt")))
            Assert.StartsWith("[{""detalle"":[{""cantidad"":1,""tasaAplica"":""10"",""precioUnitario"":110000,""descripcion"":""COMPRAS AL 10""}, ],", texto)
            Assert.Contains("""retencion"":{""fecha"":""2018-03-15"",""moneda"":""PYG"",""retencionRenta"":false", texto)
            Assert.Contains("""ivaPorcentaje10"":30}", texto)
            Assert.Contains("""ruc"":""80099601"",""dv"":""5""", texto)
            Assert.Contains("""nombre"":""TESAKA 9601 PROVEEDOR"",""domicilio"":""CALLE 9601""", texto)
            Assert.Contains("""numeroComprobanteVenta"":""001-001-0009601"",""fecha"":""2018-03-10"",""numeroTimbrado"":""12345678""", texto)

            frm.Fecha1.Text = "01/01/2001"
            frm.Fecha2.Text = "31/01/2001"
            Assert.Empty(Dialogos(Sub() Clic(frm.btnGenerar)))
            Assert.Equal("No hay retenciones en este rango", frm.WinPopup2.WinPopupMensaje)

            ' A date its box rejected on leaving is still there: Generar reports it, with the other date
            ' filled or not, and writes nothing.
            Escribir(frm.Fecha1, "31/02/2018")
            frm.Fecha2.Text = "31/03/2018"
            Assert.Empty(Dialogos(Sub() Clic(frm.btnGenerar)))
            Assert.Equal("Fecha no Valida...Verifique!!!", frm.WinPopup2.WinPopupMensaje)
            frm.Fecha2.Text = ""
            Assert.Empty(Dialogos(Sub() Clic(frm.btnGenerar)))
            Assert.Equal("Fecha no Valida...Verifique!!!", frm.WinPopup2.WinPopupMensaje)
            Assert.Single(Directory.GetFiles(carpeta, "Retencion_*.txt"))
        End Using
        Directory.Delete(carpeta, True)
    End Sub

    <Fact>
    Public Sub Generacion_masiva_Tesaka_acepta_un_rango_de_proveedores_de_numeros_de_distinto_largo()
        Proveedor(961)
        Proveedor(9604)
        Retencion(9604, Compra(9604, "0010010009604", "10/05/2016"), "0010960000004", "15/05/2016")
        Using mdi As New MDIProveedores
            mdi.Show()
            Assert.Empty(Dialogos(Sub() Clic(mdi.GeneracionMasivaTesakaToolStripMenuItem)))
            Dim frm = Assert.IsType(Of frmGeneraRetencionTesaka)(Assert.Single(mdi.MdiChildren))
            frm.Fecha1.Text = "01/05/2016"
            frm.Fecha2.Text = "31/05/2016"
            ' 961 comes before 9604, as the list of suppliers orders them, though "961" > "9604" as text.
            Escribir(frm.TextBox3, "961")
            Escribir(frm.TextBox4, "9604")
            Dim antes As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
            Assert.Empty(Dialogos(Sub() Clic(frm.cmdMostrar)))
            Dim ver As VerInformes = Application.OpenForms.OfType(Of VerInformes)().SingleOrDefault(Function(f) Not antes.Contains(f))
            Assert.NotNull(ver)
            Dim filas = CType(ver.MyCrystalReportViewer1.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable)
            ver.Close()
            Assert.Equal("0010960000004 9604", String.Join(",", filas.Rows.Cast(Of DataRow).Select(Function(r) r("NUMRETEN").ToString & " " & r("NUMPROVEEDOR").ToString)))
        End Using
    End Sub

    <Fact>
    Public Sub Generar_retenciones_por_proveedor_genera_las_de_las_facturas_marcadas()
        Proveedor(9602)
        Dim factura As Integer = Compra(9602, "0010010009602", Today.AddDays(-10).ToString("dd/MM/yyyy"))
        Dim timbrado = (SucursalTimbrado, CajaTimbrado)
        IpMaquina = "10.0.96.2"
        SucursalTimbrado = "001"
        CajaTimbrado = "096"
        Ejecutar("INSERT INTO DETPC (IP, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, ULTIMO, RANGO2, NROTIMBRADO) VALUES ('10.0.96.2', 1, 1, 3, 40, 500, '87654321')")
        Using mdi As New MDIProveedores
            mdi.Show()
            Assert.Empty(Dialogos(Sub() GetType(MDIProveedores).GetMethod("GenerarMasivaDeRetencionesToolStripMenuItem_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(mdi, {Nothing, EventArgs.Empty})))
            Dim frm = Assert.IsType(Of frmGeneracionRetenciones)(Assert.Single(mdi.MdiChildren))
            Escribir(frm.TextBox17, "RET")
            Escribir(frm.txtProveedor, "9699")
            Assert.Equal("Código no existe!" & vbCrLf & "Ingrese uno válido.", frm.WinPopup1.WinPopupMensaje)
            Escribir(frm.txtProveedor, "9602")
            Assert.Equal("(80099602-5)   TESAKA 9602 PROVEEDOR", frm.lblProveedor.Text)
            Assert.Equal("Total registros: 1", frm.lblTotalRegistros.Text)
            Assert.Equal("3000", CDec(frm.dgRetenciones.Item(0, 10)).ToString("0"))

            frm.txtConcepto.Text = "RETENCION IVA"
            frm.txtResponsable.Text = "ADMIN"
            frm.txtRUCCI.Text = "1234567"
            Assert.Equal({"¿Desea generar 1 retencion/es ?", "Retenciones generadas correctamente."}, Dialogos(Sub() Clic(frm.btnProcesar)))
            Dim retencion As DataRow = Filas("SELECT * FROM PAGORETENCION WHERE CODPROVEEDOR = 9602")(0)
            Assert.Equal("0010960000041", retencion("NUMRETEN").ToString.Trim)
            Assert.Equal(3000D, CDec(retencion("IMPORTE")))
            Assert.Equal("87654321", retencion("NROTIMBRADO").ToString)
            Dim detalle As DataRow = Filas("SELECT * FROM PAGORETENFACTURA WHERE CODRETEN = " & retencion("CODRETEN"))(0)
            Assert.Equal(factura, CInt(detalle("CODCOMPRA")))
            Assert.Equal(30D, CDec(detalle("PORCENTAJEIVA")))
            Assert.Equal(41, CInt(Filas("SELECT ULTIMO FROM DETPC WHERE IP = '10.0.96.2'")(0)(0)))
            ' The invoice withheld leaves the list.
            Assert.Equal("Total registros: 0", frm.lblTotalRegistros.Text)
        End Using
        IpMaquina = "127.0.0.1"
        SucursalTimbrado = timbrado.Item1
        CajaTimbrado = timbrado.Item2
    End Sub

    <Fact>
    Public Sub Generar_retenciones_por_proveedor_lista_una_vez_la_factura_con_dos_ordenes_de_pago()
        Proveedor(9605)
        Dim factura As Integer = Compra(9605, "0010010009605", Today.AddDays(-10).ToString("dd/MM/yyyy"))
        Ejecutar("INSERT INTO ORDENPAGO (CODCOMPRA, CODEMPRESA, CODPROVEEDOR, NROORDEN, IMPORTE, SALDO) VALUES (" & factura & ", 1, 9605, 96051, 50000, 0)")
        Ejecutar("INSERT INTO ORDENPAGO (CODCOMPRA, CODEMPRESA, CODPROVEEDOR, NROORDEN, IMPORTE, SALDO) VALUES (" & factura & ", 1, 9605, 96052, 60000, 0)")
        Using mdi As New MDIProveedores
            mdi.Show()
            Assert.Empty(Dialogos(Sub() GetType(MDIProveedores).GetMethod("GenerarMasivaDeRetencionesToolStripMenuItem_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(mdi, {Nothing, EventArgs.Empty})))
            Dim frm = Assert.IsType(Of frmGeneracionRetenciones)(Assert.Single(mdi.MdiChildren))
            Escribir(frm.TextBox17, "RET")
            Escribir(frm.txtProveedor, "9605")
            ' One line for the invoice, however many payment orders it has: each line gives a voucher.
            Assert.Equal("Total registros: 1", frm.lblTotalRegistros.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Importar_de_Tesaka_da_a_las_retenciones_su_numero()
        Proveedor(9603)
        Dim codigo As Integer = Retencion(9603, Compra(9603, "0010010009603", "10/04/2018"), "0010960000003", "20/04/2018")
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "tesaka9603.csv")
        File.WriteAllLines(archivo, {"Retenciones emitidas", "Estado;Numero;Tipo;Nombre;RUC;DV;Fecha;Factura",
                                     "Confirmado;001-001-0004567;IVA;TESAKA 9603;80099603;5;20/04/2018;001-001-0009603",
                                     "Borrador;001-001-0004568;IVA;TESAKA 9603;80099603;5;20/04/2018;001-001-0009603"})
        Using frm As New frmImportarExcelTesaka
            Dialogos(Sub() frm.Show())
            Assert.Equal({"Ingrese la Ubicación del Archivo"}, Dialogos(Sub() Clic(frm.btnAceptar)))
            frm.txtUbicacion.Text = archivo
            Assert.Empty(Dialogos(Sub() Clic(frm.btnAceptar)))
            Assert.Equal("Actualizados: 1" & vbCrLf & "Ignorados: 1", frm.WinPopup1.WinPopupMensaje)
            Dim retencion As DataRow = Filas("SELECT NUMRETEN, TESAKA FROM PAGORETENCION WHERE CODRETEN = " & codigo)(0)
            Assert.Equal("0010010004567", retencion("NUMRETEN").ToString.Trim)
            Assert.Equal(1, CInt(retencion("TESAKA")))
        End Using
        File.Delete(archivo)
    End Sub

    <Fact>
    Public Sub Importar_de_Tesaka_ignora_la_fila_sin_fecha_y_sigue_con_las_demas()
        Proveedor(9606)
        Dim codigo As Integer = Retencion(9606, Compra(9606, "0010010009606", "10/06/2018"), "0010960000006", "20/06/2018")
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "tesaka9606.csv")
        File.WriteAllLines(archivo, {"Retenciones emitidas", "Estado;Numero;Tipo;Nombre;RUC;DV;Fecha;Factura",
                                     "Confirmado;001-001-0004570;IVA;TESAKA 9606;80099606;5;;001-001-0009606",
                                     "Confirmado;001-001-0004571;IVA;TESAKA 9606;80099606;5;20/06/2018;001-001-0009606"})
        Using frm As New frmImportarExcelTesaka
            Dialogos(Sub() frm.Show())
            frm.txtUbicacion.Text = archivo
            Assert.Empty(Dialogos(Sub() Clic(frm.btnAceptar)))
            Assert.Equal("Actualizados: 1" & vbCrLf & "Ignorados: 1", frm.WinPopup1.WinPopupMensaje)
            Assert.Equal("0010010004571", Filas("SELECT NUMRETEN FROM PAGORETENCION WHERE CODRETEN = " & codigo)(0)(0).ToString.Trim)
        End Using
        File.Delete(archivo)
    End Sub

End Class
