Imports System.Reflection
Imports Xunit

''' <summary>
''' The withholding screens nothing opens, created as a caller would: ComprobanteRetenTotal (a voucher
''' on a supplier's invoices saved, browsed and deleted), AnularRetencion (a saved voucher annulled),
''' ProveedoresIRP (the IRP suppliers loaded, shown and written to a file) and ComprobanteReten (its clone on
''' SentRetencion.Retencion: its lines picked and deleted, a voucher saved, modified, browsed, shown in its
''' report and deleted).
''' </summary>
<Collection("BaseDeDatos")>
Public Class RetenTotalTests
    Inherits PruebaDePantalla

    Public Sub New(base As BaseDeDatos)
        MyBase.New(base)
        Ejecutar("IF NOT EXISTS (SELECT * FROM PROVEEDOR WHERE CODPROVEEDOR = 930) " &
                 "INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO, RUC, DIRECCION, IRP, MARCARETENCION) " &
                 "VALUES (930, 1, 1, 'RT930', 'ANA', 'RIVAS', '4567890-3', 'LUQUE', 1, 0)")
    End Sub

    ''' <summary>A purchase of the supplier 930 (gravada 1.000.000, IVA 100.000) dated 01/03/2025.</summary>
    Private Sub Compra(ByVal codigo As Integer)
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, " &
                 "NUMCOMPRA, FECHACOMPRA, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, TOTALCOMPRA, MODALIDADPAGO) VALUES (" & codigo &
                 ", 1, 1, 930, 1, 1, 1, 1, '001-001-000" & codigo & "', '20250301', 0, 1000000, 100000, 0, 1100000, 0)")
    End Sub

    ''' <summary>Goes to the first voucher, then forward until the code shows (as many steps as there are vouchers).</summary>
    Private Sub Recorrer(ByVal primero As Control, ByVal siguiente As Control, ByVal codigo As Control, ByVal buscado As String)
        Dim vueltas As Integer = Filas("SELECT COUNT(*) FROM PAGORETENCION WHERE CODEMPRESA = 1")(0)(0)
        Dialogos(Sub()
                     Pantallas.Clic(primero)
                     While codigo.Text <> buscado AndAlso vueltas > 0
                         Pantallas.Clic(siguiente)
                         vueltas -= 1
                     End While
                 End Sub)
        Assert.Equal(buscado, codigo.Text)
    End Sub

    Private Shared Sub Validado(ByVal caja As Control)
        GetType(Control).GetMethod("OnValidated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {EventArgs.Empty})
    End Sub

    Private Shared Sub Foco(ByVal caja As Control)
        GetType(Control).GetMethod("OnGotFocus", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {EventArgs.Empty})
    End Sub

    ''' <summary>Types a ComprobanteReten voucher's header: type RET, the number, 01/03/2025, supplier RT930, IVA withheld.</summary>
    Private Shared Sub Encabezado(ByVal frm As ComprobanteReten, ByVal numero As String)
        Escribir(frm.TextBox17, "RET")
        Escribir(frm.TextBox5, numero)
        Escribir(frm.TextBox11, "01/03/2025")
        Escribir(frm.TextBox10, "RT930")
        frm.FlatCheckBox2.Checked = True
        Foco(frm.TxtMoneda10)
    End Sub

    <Fact>
    Public Sub Comprobante_por_total_se_graba_se_recorre_y_se_elimina()
        Compra(7301)
        Using frm As New ComprobanteRetenTotal
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar))
            Assert.Equal("Ingrese un Comprobante", frm.WinPopup1.WinPopupMensaje)

            Dialogos(Sub()
                         Escribir(frm.TextBox17, "RET")
                         Escribir(frm.TextBox5, "9999301")
                         Escribir(frm.TextBox11, "01/03/2025")
                         Escribir(frm.TextBox10, "RT930")
                         frm.FlatCheckBox2.Checked = True
                         Foco(frm.TxtMoneda10)
                         Escribir(frm.TextBox6, "FAC")
                         Escribir(frm.TextBox7, "001-001-0007301")
                     End Sub)
            Assert.Equal("ANA", frm.TextBox1.Text.Split(","c)(1).Trim)
            Assert.Equal("30.000", frm.TxtMoneda5.Text)
            Dim dichos = Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar))
            Assert.Empty(dichos)
            Assert.Equal("Registro guardado correctamente", frm.WinPopup1.WinPopupMensaje)
            Dim reten As DataRow = Filas("SELECT * FROM PAGORETENCION WHERE NUMRETEN = '9999301'")(0)
            Assert.Equal(30000D, CDec(reten("IMPORTE")))
            Assert.Equal(100000D, CDec(reten("VALORIVA")))
            Assert.Equal(930, CInt(reten("CODPROVEEDOR")))
            Assert.Equal(3, CInt(reten("CODCOMPROBANTE")))
            Dim codigo As Long = CLng(reten("CODRETEN"))
            Assert.Equal("1 7301 30000", String.Join("|", Filas("SELECT CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA FROM PAGORETENFACTURA WHERE CODRETEN = " & codigo).Cast(Of DataRow).Select(Function(r) r(0).ToString & " " & r(1).ToString & " " & CDec(r(2)).ToString("0"))))
            Assert.Equal("1 30 30000", String.Join("|", Filas("SELECT CODTIPORETEN, PORCENTAJE, IMPORTE FROM PAGOTIPORETEN WHERE CODRETEN = " & codigo).Cast(Of DataRow).Select(Function(r) r(0).ToString & " " & CDec(r(1)).ToString("0") & " " & CDec(r(2)).ToString("0"))))

            ' The arrows go over the company's vouchers from the first one to the one saved, shown with its invoice.
            Recorrer(frm.cmdPrimero, frm.cmdSiguiente, frm.TextBox4, codigo.ToString)
            Assert.Equal("001-001-0007301", CStr(frm.dgCompras(0, 2)))
            Assert.Equal("30.000", frm.TxtMoneda5.Text)
            Assert.Equal("9999301", frm.TextBox5.Text)
            Assert.Equal("RT930", frm.TextBox10.Text)

            Assert.Equal({"ElriVo: Esta seguro de eliminar este registro?"}, Dialogos(Sub() Pantallas.Clic(frm.cmdEliminar), DialogResult.Yes))
            Assert.Equal("Registro Eliminado", frm.WinPopup1.WinPopupMensaje)
            Assert.Empty(Filas("SELECT * FROM PAGORETENCION WHERE CODRETEN = " & codigo))
            Assert.Empty(Filas("SELECT * FROM PAGORETENFACTURA WHERE CODRETEN = " & codigo))
            Assert.Empty(Filas("SELECT * FROM PAGOTIPORETEN WHERE CODRETEN = " & codigo))
        End Using
    End Sub

    <Fact>
    Public Sub Comprobante_por_total_borrar_otra_vez_sin_elegir_linea_no_borra_nada()
        ' Invoice numbers that CInt can read, as EliminarCompra turns the number of the line into an Integer.
        For Each codigo As Integer In {7331, 7332}
            Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, " &
                     "NUMCOMPRA, FECHACOMPRA, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, TOTALCOMPRA, MODALIDADPAGO) VALUES (" & codigo &
                     ", 1, 1, 930, 1, 1, 1, 1, '" & codigo & "', '20250301', 0, 1000000, 100000, 0, 1100000, 0)")
        Next
        Using frm As New ComprobanteRetenTotal
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub()
                         Escribir(frm.TextBox17, "RET")
                         Escribir(frm.TextBox11, "01/03/2025")
                         Escribir(frm.TextBox10, "RT930")
                         frm.FlatCheckBox2.Checked = True
                         Foco(frm.TxtMoneda10)
                         Escribir(frm.TextBox6, "FAC")
                         Escribir(frm.TextBox7, "7331")
                         Escribir(frm.TextBox6, "FAC")
                         Escribir(frm.TextBox7, "7332")
                     End Sub)
            Assert.Equal("7332", CStr(frm.dgCompras(1, 2)))
            ' The user picks the second line with the mouse and deletes it.
            Dim celda As Rectangle = frm.dgCompras.GetCellBounds(1, 0)
            GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.dgCompras, {New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0)})
            Assert.Equal(1, Dialogos(Sub() Pantallas.Clic(frm.CmdBorrar1), DialogResult.Yes).Count)
            ' Delete once more, no line picked: nothing is asked and the first line stays.
            Assert.Empty(Dialogos(Sub() Pantallas.Clic(frm.CmdBorrar1), DialogResult.Yes))
            Assert.Equal("7331", CStr(frm.dgCompras(0, 2)))
        End Using
    End Sub

    <Fact>
    Public Sub Comprobante_por_total_de_una_compra_en_dolares_resta_su_nota_de_credito_y_divide_por_la_cotizacion_una_vez()
        ' A purchase in dollars (IVA 100 US$) with a credit note of 10 US$ of IVA, on a voucher in guaranies.
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, " &
                 "NUMCOMPRA, FECHACOMPRA, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, TOTALCOMPRA, MODALIDADPAGO) VALUES (7321, 1, 1, 930, 1, 2, 7350, 7350, " &
                 "'001-001-0007321', '20250301', 0, 1000, 100, 0, 1100, 0)")
        Ejecutar("INSERT INTO PAGONOTACREDITO (CODNCREDITO, CODEMPRESA, CODCOMPRA, CODPROVEEDOR, CODCOMPROBANTE, NUMCOMPROBANTE, TOTALCOMPROBANTE, TOTALGRAVADA, TOTALIVA, ESTADO) " &
                 "VALUES (7321, 1, 7321, 930, 2, 7321, 110, 100, 10, 0)")
        Using frm As New ComprobanteRetenTotal
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub()
                         Escribir(frm.TextBox17, "RET")
                         Escribir(frm.TextBox11, "01/03/2025")
                         Escribir(frm.TextBox10, "RT930")
                         frm.FlatCheckBox2.Checked = True
                         Escribir(frm.TextBox6, "FAC")
                         Escribir(frm.TextBox7, "001-001-0007321")
                     End Sub)
            ' IVA ticked anew shows the running IVA total: the purchase's less its credit note's, 90 US$ at 7.350.
            frm.FlatCheckBox2.Checked = False
            frm.FlatCheckBox2.Checked = True
            Assert.Equal("661.500", frm.TxtMoneda4.Text)
            ' A rate of 2 typed divides the amounts once; leaving the box again leaves them as they are.
            Dialogos(Sub()
                         frm.TxtMoneda18.SelectAll()
                         TeclearCaracteres(frm.TxtMoneda18, "2")
                         Validado(frm.TxtMoneda18)
                         Validado(frm.TxtMoneda18)
                     End Sub)
            Assert.Equal("330.750", frm.TxtMoneda4.Text)
            Assert.Equal(330750D, CDec(CType(frm.dgCompras.DataSource, DataTable).Rows(0)("TotalIva")))
        End Using
    End Sub

    <Fact>
    Public Sub Anular_Retencion_anula_un_comprobante_grabado()
        Compra(7302)
        Ejecutar("INSERT INTO PAGORETENCION (CODRETEN, CODEMPRESA, CODSUCURSAL, CODUSUARIO, CODCOMPROBANTE, CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, " &
                 "NUMRETEN, FECHA, ESTADO, VALORIVA, MONTO, BASE, IMPORTE, MONTOIVA, MONTORENTA) VALUES (7302, 1, 1, 1, 3, 930, 1, 1, 1, '19302', '20250301', 0, " &
                 "100000, 1100000, 1000000, 30000, 30000, 0)")
        Ejecutar("INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, CODMONEDA, COTIZACION1, COTIZACION2) VALUES (7302, 1, 7302, 30000, 1, 1, 1)")
        Ejecutar("INSERT INTO COMPRASRETENCION (CODCOMPRA, CODPAGO, CODRETEN, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE) VALUES (7302, 1, 7302, 1, 1, 1, 30000)")
        Ejecutar("INSERT INTO COMPRASFORMAPAGO (CODCOMPRA, CODPAGO, CODTIPOPAGO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE) VALUES (7302, 1, 3, 1, 1, 1, 30000)")
        Using frm As New AnularRetencion
            Dialogos(Sub() frm.Show())
            Assert.Equal({"Ingrese un Comprobante"}, Dialogos(Sub() Pantallas.Clic(frm.cmdAnular)))
            Dialogos(Sub()
                         Escribir(frm.TextBox3, "RET")
                         Escribir(frm.TextBox4, "19302")
                     End Sub)
            Assert.Equal("COMPROBANTE DE RETENCION", frm.Label20.Text)
            Assert.Equal("RT930", frm.TextBox1.Text)
            Assert.Equal("30.000", frm.TxtMoneda4.Text)
            Dim dichos = Dialogos(Sub() Pantallas.Clic(frm.cmdAnular), DialogResult.Yes)
            Assert.Equal("Comprobante anulado correctamente", dichos.Last().Split(":"c).Last().Trim)
            Dim reten As DataRow = Filas("SELECT * FROM PAGORETENCION WHERE CODRETEN = 7302")(0)
            Assert.Equal(1, CInt(reten("ESTADO")))
            Assert.Equal(0D, CDec(reten("IMPORTE")))
            Assert.Equal(0D, CDec(reten("MONTOIVA")))
            Assert.Empty(Filas("SELECT * FROM PAGORETENFACTURA WHERE CODRETEN = 7302"))
            Assert.Empty(Filas("SELECT * FROM COMPRASRETENCION WHERE CODCOMPRA = 7302"))
            Assert.Empty(Filas("SELECT * FROM COMPRASFORMAPAGO WHERE CODCOMPRA = 7302"))
            Assert.Equal("", frm.TextBox4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Anular_Retencion_busca_el_numero_en_el_tipo_elegido()
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, PAGOS, NCREDITO, COMPRAS) VALUES (964, 1, 'RTS', 'RETENCION SUCURSAL', 0, 0, 0)")
        ' Two open vouchers numbered 19303: one of type RET (30.000), a later one of the other type (45.000).
        Ejecutar("INSERT INTO PAGORETENCION (CODRETEN, CODEMPRESA, CODSUCURSAL, CODUSUARIO, CODCOMPROBANTE, CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, " &
                 "NUMRETEN, FECHA, ESTADO, IMPORTE, MONTOIVA, MONTORENTA) VALUES (7303, 1, 1, 1, 3, 930, 1, 1, 1, '19303', '20250301', 0, 30000, 30000, 0)")
        Ejecutar("INSERT INTO PAGORETENCION (CODRETEN, CODEMPRESA, CODSUCURSAL, CODUSUARIO, CODCOMPROBANTE, CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, " &
                 "NUMRETEN, FECHA, ESTADO, IMPORTE, MONTOIVA, MONTORENTA) VALUES (7313, 1, 1, 1, 964, 930, 1, 1, 1, '19303', '20250301', 0, 45000, 45000, 0)")
        Using frm As New AnularRetencion
            Dialogos(Sub() frm.Show())
            Dialogos(Sub()
                         Escribir(frm.TextBox3, "RET")
                         Escribir(frm.TextBox4, "19303")
                     End Sub)
            Assert.Equal(7303L, CLng(frm.TextBox4.Tag))
            Assert.Equal("30.000", frm.TxtMoneda4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Proveedores_IRP_carga_muestra_y_genera_el_archivo()
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, CODUSUARIO, NUMPROVEEDOR, NOMBRE, APELLIDO, RUC, IRP) VALUES (931, 1, 1, 'RT931', 'LUIS', 'PAEZ', '3456789-1', 1)")
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, NUMCOMPRA, " &
                 "FECHACOMPRA, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, TOTALCOMPRA, MODALIDADPAGO) VALUES (7311, 1, 1, 931, 1, 1, 1, 1, " &
                 "'001-001-0007311', '19990415', 0, 450000, 50000, 0, 500000, 0)")
        Using frm As New ProveedoresIRP
            Dialogos(Sub() frm.Show())
            frm.Fecha1.Text = "01/01/1999"
            frm.Fecha2.Text = "31/03/1999"
            Assert.Equal({"No hay datos para cargar"}, Dialogos(Sub() Pantallas.Clic(frm.cmdCargar)))
            Assert.False(frm.cmdMostrar.Enabled)

            frm.Fecha2.Text = "30/04/1999"
            Assert.Empty(Dialogos(Sub() Pantallas.Clic(frm.cmdCargar)))
            Assert.True(frm.cmdMostrar.Enabled)
            Assert.False(frm.cmdCargar.Enabled)

            Dim antes As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
            Assert.Empty(Dialogos(Sub() Pantallas.Clic(frm.cmdMostrar)))
            Dim ver As VerInformes = Application.OpenForms.OfType(Of VerInformes)().First(Function(f) Not antes.Contains(f))
            Dim datos As DataTable = ver.MyCrystalReportViewer1.Controls.OfType(Of ListBox)().Single().Items.Cast(Of DataTable)().Single()
            ver.Close()
            Assert.Equal({"2", "1"}, datos.Rows.Cast(Of DataRow)().Select(Function(f) f("TIPOFILA").ToString).ToArray())
            Assert.Equal("01/01/1999", datos.Rows(1)("FECHADESDE").ToString)

            Dim archivo As String = IO.Path.GetTempFileName()
            Try
                Assert.True(frm.generarTXT(archivo))
                Assert.Contains("1;3456789;1;0;500000;;;;;;;;;;;;;;;;;;;", IO.File.ReadAllLines(archivo))
            Finally
                IO.File.Delete(archivo)
            End Try
        End Using
    End Sub

    ''' <summary>Clicks the row of the voucher's invoice grid, as the user picks a line.</summary>
    Private Shared Sub Linea(ByVal frm As ComprobanteReten, ByVal fila As Integer)
        Dim celda As Rectangle = frm.dgCompras.GetCellBounds(fila, 1)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).
            Invoke(frm.dgCompras, {New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0)})
    End Sub

    Private Function Lineas(ByVal codigo As Long) As String
        Return String.Join("|", Filas("SELECT CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA FROM PAGORETENFACTURA WHERE CODRETEN = " & codigo & " ORDER BY CODCOMPRA").Cast(Of DataRow).Select(Function(r) r(0).ToString & " " & r(1).ToString & " " & CDec(r(2)).ToString("0")))
    End Function

    <Fact>
    Public Sub Comprobante_de_retencion_se_graba_sus_lineas_se_borran_se_modifica_se_recorre_se_informa_y_se_elimina()
        Compra(7304)
        Compra(7305)
        Using frm As New ComprobanteReten
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub() Escribir(frm.TextBox10, "RT999"))
            Assert.Equal("Codigo no existe...Verifique!!!", frm.WinPopup1.WinPopupMensaje)
            Dialogos(Sub()
                         Encabezado(frm, "9999304")
                         For Each factura As String In {"001-001-0007304", "001-001-0007305"}
                             Escribir(frm.TextBox6, "FAC")
                             frm.TxtMoneda11.Text = "30.000"
                             Escribir(frm.TextBox7, factura)
                         Next
                     End Sub)
            Assert.Equal("200.000", frm.TxtMoneda4.Text)
            frm.TxtMoneda5.Text = "60.000"

            ' The second line is picked in the grid (its invoice shows in the line's boxes), cleared with the
            ' new-line button, picked again and deleted with the delete-line button: its IVA and withholding
            ' leave the totals.
            Linea(frm, 1)
            Assert.Equal("001-001-0007305", frm.TextBox7.Text)
            Pantallas.Clic(frm.CmdNuevo1)
            Assert.Equal("", frm.TextBox7.Text)
            Linea(frm, 1)
            Assert.Equal({"ElriVo: Desea eliminar la compra FAC 001-001-0007305"}, Dialogos(Sub() Pantallas.Clic(frm.CmdBorrar1), DialogResult.Yes).Select(Function(d) d.Trim))
            Assert.Equal(1, CType(frm.dgCompras.DataSource, DataTable).Rows.Count)
            Assert.Equal("100.000", frm.TxtMoneda4.Text)
            Assert.Equal("30.000", frm.TxtMoneda5.Text)

            Assert.Empty(Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar)))
            Assert.Equal("Registro guardado correctamente", frm.WinPopup1.WinPopupMensaje)
            Dim reten As DataRow = Filas("SELECT * FROM PAGORETENCION WHERE NUMRETEN = '9999304'")(0)
            Dim codigo As Long = CLng(reten("CODRETEN"))
            Assert.Equal(30000D, CDec(reten("IMPORTE")))
            Assert.Equal(100000D, CDec(reten("VALORIVA")))
            Assert.Equal("1 7304 30000", Lineas(codigo))

            ' Modificar: the loaded voucher gets the other invoice back, a new concept and total, saved over it.
            Recorrer(frm.cmdPrimero, frm.cmdSiguiente, frm.TextBox4, codigo.ToString)
            Assert.Equal("9999304", frm.TextBox5.Text)
            Assert.Equal("001-001-0007304", CStr(frm.dgCompras(0, 2)))
            Assert.Equal("30.000", frm.TxtMoneda5.Text)
            Pantallas.Clic(frm.cmdModificar)
            Assert.Equal("&Grabar Mod.", frm.cmdGrabar.Text)
            Dialogos(Sub()
                         Escribir(frm.TextBox9, "RETENCION MODIFICADA")
                         Escribir(frm.TextBox6, "FAC")
                         frm.TxtMoneda11.Text = "20.000"
                         Escribir(frm.TextBox7, "001-001-0007305")
                     End Sub)
            frm.TxtMoneda5.Text = "50.000"
            Assert.Empty(Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar)))
            Assert.Equal("Registro guardado correctamente", frm.WinPopup1.WinPopupMensaje)
            Assert.Equal("&Grabar", frm.cmdGrabar.Text)
            reten = Filas("SELECT * FROM PAGORETENCION WHERE CODRETEN = " & codigo)(0)
            Assert.Equal("RETENCION MODIFICADA", CStr(reten("CONCEPTO")))
            Assert.Equal(50000D, CDec(reten("IMPORTE")))
            Assert.Equal("1 7304 30000|1 7305 20000", Lineas(codigo))

            Recorrer(frm.cmdPrimero, frm.cmdSiguiente, frm.TextBox4, codigo.ToString)
            Assert.Equal("RETENCION MODIFICADA", frm.TextBox9.Text)
            ' Reporte shows the voucher as it now stands in the report window.
            Dim antes As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
            Assert.Empty(Dialogos(Sub() Pantallas.Clic(frm.cmdReporte)))
            Dim ver As VerInformes = Application.OpenForms.OfType(Of VerInformes)().First(Function(f) Not antes.Contains(f))
            Dim tablas = ver.MyCrystalReportViewer1.Controls.OfType(Of ListBox)().Single().Items.Cast(Of DataTable)().ToList()
            ver.Close()
            Assert.Equal("9999304 RETENCION MODIFICADA", tablas(0).Rows(0)("NUMRETEN").ToString & " " & tablas(0).Rows(0)("CONCEPTO").ToString)
            Assert.Equal({"ElriVo: Esta seguro de eliminar este registro?"}, Dialogos(Sub() Pantallas.Clic(frm.cmdEliminar), DialogResult.Yes))
            Assert.Equal("Registro Eliminado", frm.WinPopup1.WinPopupMensaje)
            Assert.Empty(Filas("SELECT * FROM PAGORETENCION WHERE CODRETEN = " & codigo))
            Assert.Empty(Filas("SELECT * FROM PAGORETENFACTURA WHERE CODRETEN = " & codigo))
        End Using
    End Sub

    <Fact>
    Public Sub Comprobante_de_retencion_borrar_otra_vez_sin_elegir_linea_no_borra_nada()
        Compra(7333)
        Compra(7334)
        Using frm As New ComprobanteReten
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub()
                         Encabezado(frm, "9999333")
                         For Each factura As String In {"001-001-0007333", "001-001-0007334"}
                             Escribir(frm.TextBox6, "FAC")
                             frm.TxtMoneda11.Text = "30.000"
                             Escribir(frm.TextBox7, factura)
                         Next
                     End Sub)
            ' The user picks the second line and deletes it.
            Linea(frm, 1)
            Assert.Equal(1, Dialogos(Sub() Pantallas.Clic(frm.CmdBorrar1), DialogResult.Yes).Count)
            ' Delete once more, no line picked: nothing is asked and the first line stays.
            Assert.Empty(Dialogos(Sub() Pantallas.Clic(frm.CmdBorrar1), DialogResult.Yes))
            Assert.Equal(1, CType(frm.dgCompras.DataSource, DataTable).Rows.Count)
            Assert.Equal("001-001-0007333", CStr(frm.dgCompras(0, 2)))
        End Using
    End Sub

    <Fact>
    Public Sub Comprobante_de_retencion_no_graba_las_notas_de_credito_de_una_compra_ya_retenida()
        Compra(7306)
        Compra(7307)
        Ejecutar("INSERT INTO PAGORETENCION (CODRETEN, CODEMPRESA, CODSUCURSAL, CODUSUARIO, CODCOMPROBANTE, CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, " &
                 "NUMRETEN, FECHA, ESTADO, IMPORTE, MONTOIVA, MONTORENTA) VALUES (7316, 1, 1, 1, 3, 930, 1, 1, 1, '19306', '20250301', 0, 30000, 30000, 0)")
        Ejecutar("INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, CODMONEDA, COTIZACION1, COTIZACION2) VALUES (7316, 1, 7306, 30000, 1, 1, 1)")
        Ejecutar("INSERT INTO PAGONOTACREDITO (CODNCREDITO, CODEMPRESA, CODCOMPRA, CODPROVEEDOR, CODCOMPROBANTE, NUMCOMPROBANTE, TOTALCOMPROBANTE, ESTADO) VALUES (7306, 1, 7306, 930, 2, 7306, 10000, 0)")
        Using frm As New ComprobanteReten
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub()
                         Encabezado(frm, "9999306")
                         Escribir(frm.TextBox6, "FAC")
                         Escribir(frm.TextBox7, "001-001-0007306")
                     End Sub)
            Assert.Equal("Compra retenida en el comprobante Nº 19306 ", frm.WinPopup1.WinPopupMensaje)
            Dialogos(Sub()
                         Escribir(frm.TextBox6, "FAC")
                         frm.TxtMoneda11.Text = "30.000"
                         Escribir(frm.TextBox7, "001-001-0007307")
                     End Sub)
            Assert.Empty(Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar)))
            Assert.Equal("Registro guardado correctamente", frm.WinPopup1.WinPopupMensaje)
        End Using
        Dim codigo As Long = CLng(Filas("SELECT CODRETEN FROM PAGORETENCION WHERE NUMRETEN = '9999306'")(0)(0))
        Assert.Equal("1 7307 30000", Lineas(codigo))
        Assert.Empty(Filas("SELECT * FROM PAGORETENNC WHERE CODRETEN = " & codigo))
    End Sub

End Class
