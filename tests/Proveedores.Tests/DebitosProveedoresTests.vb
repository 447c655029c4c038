Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit

''' <summary>
''' What the tests of the supplier-invoice screens share: the session of company 1, the database they
''' look at, and typing in a box as the user does.
''' </summary>
Public MustInherit Class PruebaDePantalla

    Protected ReadOnly base As BaseDeDatos

    Protected Sub New(base As BaseDeDatos)
        Me.base = base
        EmpCodigo = 1
        SucCodigo = 1
        UsuCodigo = 1
        UsuDescripcion = "ADMIN"
        NumSistemas = "1"
        IpMaquina = "127.0.0.1"
    End Sub

    Protected Sub Ejecutar(ByVal sql As String)
        Using cnn As New SqlConnection(base.Conexion), cmd As New SqlCommand(sql, cnn)
            cnn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Protected Function Filas(ByVal sql As String) As DataRowCollection
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(sql, base.Conexion)
            da.Fill(dt)
        End Using
        Return dt.Rows
    End Function

    ''' <summary>Types the text in the box and leaves it, as the user does (its Validated handler runs).</summary>
    Protected Shared Sub Escribir(ByVal caja As Control, ByVal texto As String)
        caja.Text = texto
        GetType(Control).GetMethod("OnValidated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {EventArgs.Empty})
    End Sub

    Protected Shared Sub Tecla(ByVal caja As Control, ByVal tecla As Char)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {New KeyPressEventArgs(tecla)})
    End Sub

    ''' <summary>"*" in the taxed-amount box opens the VAT dialog (frmmagicIVA): types the amount, VAT included, on its 10% line (or on the line given: 0 the exempt one) and accepts.</summary>
    Protected Shared Sub DiscriminarIVA(ByVal caja As Control, ByVal importe10 As String, Optional ByVal linea As Integer = 2)
        ConVentana(Of frmmagicIVA)(Sub()
                                       caja.Focus()
                                       Tecla(caja, "*"c)
                                   End Sub,
            Sub(f)
                f.dgIva.CurrentCell = f.dgIva.Rows(linea).Cells("Importe")
                f.dgIva.BeginEdit(True)
                f.dgIva.EditingControl.Text = importe10
                Pantallas.Clic(f.cmdAceptar)
            End Sub)
    End Sub

    ''' <summary>Runs the action; when a window of type T opens, hands it to the user's steps (disposed after the action).</summary>
    Protected Shared Sub ConVentana(Of T As Form)(ByVal accion As Action, ByVal pasos As Action(Of T))
        Dim reloj As New Timer With {.Interval = 50}
        Dim ventana As T = Nothing
        AddHandler reloj.Tick, Sub()
                                   Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   If f Is Nothing OrElse Not f.Visible Then Exit Sub
                                   reloj.Stop()
                                   ventana = f
                                   pasos(f)
                               End Sub
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Stop()
            reloj.Dispose()
            If ventana IsNot Nothing Then ventana.Dispose()
        End Try
    End Sub

End Class

''' <summary>
''' Facturas a Pagar (DebitosProveedores) driven through its buttons and fields: a cash invoice with its
''' payment forms (cash and withholding), a credit invoice with its instalments, its change and its deletion;
''' the amounts through the VAT dialog, the responsable the seeded one; and the cheques a payment sheet's
''' instalments are paid with (SentDebitos), linked to their orders.
''' </summary>
<Collection("BaseDeDatos")>
Public Class DebitosProveedoresTests
    Inherits PruebaDePantalla

    Public Sub New(base As BaseDeDatos)
        MyBase.New(base)
    End Sub

    Private Sub Cabecera(ByVal frm As DebitosProveedores, ByVal numero As String)
        Escribir(frm.TextBox2, "1")
        Escribir(frm.TextBox3, "FAC")
        Escribir(frm.TextBox6, numero)
        Escribir(frm.TextBox5, "01")
        Escribir(frm.TextBox14, "01")
        frm.TxtMoneda6.Text = "50.000"
    End Sub

    <Fact>
    Public Sub Factura_contado_con_su_forma_de_pago()
        Using frm As New DebitosProveedores
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub() Cabecera(frm, "001-001-0000101"))
            DiscriminarIVA(frm.TxtMoneda9, "110000")
            Assert.Equal("160.000", frm.TxtMoneda7.Text)
            ConVentana(Of ComprasFormaPagoCONRETENCION)(Sub() Pantallas.Clic(frm.LinkLabel2),
                Sub(fp)
                    fp.txtTipoPago.Text = "EFE"
                    fp.txtCaja.Text = "01"
                    fp.txtConcepto.Text = "01"
                    fp.TxtImporte.Text = "157.000"
                    Pantallas.Clic(fp.cmdAgregar)
                    Pantallas.Clic(fp.cmdAceptar)
                    Assert.Equal("El total de Forma de Pago ingresado no coincide con el total de la Factura", fp.WinPopup1.WinPopupMensaje)
                    fp.txtTipoPago.Text = "RET"
                    fp.txtComprobanteRet.Text = "RET"
                    fp.txtNumero.Text = "001-001-0000055"
                    Pantallas.Clic(fp.cmdAgregar)
                    Pantallas.Clic(fp.cmdAceptar)
                End Sub)
            Assert.Equal({"ElriVo: Desea Imprimir el Comprobante.?"}, Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar), DialogResult.No))
            Dim compra As DataRow = Filas("SELECT * FROM COMPRAS WHERE NUMCOMPRA = '001-001-0000101'")(0)
            Assert.Equal({50000D, 100000D, 10000D, 160000D}, {"TOTALEXENTA", "TOTALGRAVADA", "TOTALIVA", "TOTALCOMPRA"}.Select(Function(c) CDec(compra(c))))
            Assert.Equal(3000D, CDec(compra("IMPORTERETENCION")))
            Assert.Equal(1, CInt(compra("CODGASTO")))
            Dim codigo As Long = CLng(compra("CODCOMPRA"))
            Dim pagos = Filas("SELECT F.IMPORTE, T.NUMTIPOPAGO, E.NUMCAJA FROM COMPRASFORMAPAGO F INNER JOIN TIPOPAGO T ON F.CODTIPOPAGO = T.CODTIPOPAGO " &
                              "LEFT JOIN CAJAEGRESOS E ON F.CODEGRESO = E.CODEGRESO WHERE F.CODCOMPRA = " & codigo & " ORDER BY F.CODPAGO")
            Assert.Equal({"EFE 157000 1", "RET 3000 "}, pagos.Cast(Of DataRow).Select(Function(r) r(1).ToString.Trim & " " & CDec(r(0)).ToString("0") & " " & r(2).ToString))
            Assert.Equal(3000D, CDec(Filas("SELECT P.IMPORTE FROM COMPRASRETENCION C INNER JOIN PAGORETENCION P ON C.CODRETEN = P.CODRETEN " &
                                           "WHERE C.CODCOMPRA = " & codigo & " AND P.NUMRETEN = '001-001-0000055'")(0)(0)))
            Assert.Single(Filas("SELECT * FROM ORDENPAGO WHERE CODCOMPRA = " & codigo))
            ' The screen moves to the invoice just saved and shows it back.
            Assert.Equal("001-001-0000101", frm.TextBox6.Text)
            Assert.Equal("MERCADERIAS", frm.Label36.Text)

            ' A second invoice: after the VAT dialog the focus leaves Total Gravadas.
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub() Cabecera(frm, "001-001-0000104"))
            DiscriminarIVA(frm.TxtMoneda9, "110000")
            frm.TextBox6.Focus()
            Assert.Same(frm.TextBox6, frm.ActiveControl)
        End Using
    End Sub

    <Fact>
    Public Sub Factura_credito_con_sus_cuotas_se_modifica_y_se_elimina()
        Using frm As New DebitosProveedores
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Pantallas.Clic(frm.cmdGrabar)
            Assert.Equal("No ha seleccionado un Proveedor", frm.WinPopup1.WinPopupMensaje)

            Dialogos(Sub() Cabecera(frm, "001-001-0000102"))
            DiscriminarIVA(frm.TxtMoneda9, "110000")
            frm.RadioButton2.Checked = True
            frm.NumericUpDown1.Value = 2
            Escribir(frm.TextBox22, "15/13/2027")
            Assert.Equal("No ha ingresado una fecha correcta", frm.WinPopup1.WinPopupMensaje)
            Escribir(frm.TextBox22, "15/01/2027")
            Assert.Equal("160.000", frm.TxtMoneda14.Text)
            Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar), DialogResult.No)
            Dim codigo As Long = CLng(Filas("SELECT CODCOMPRA FROM COMPRAS WHERE NUMCOMPRA = '001-001-0000102'")(0)(0))
            Assert.Equal({"1 15/01/2027 80000", "2 15/02/2027 80000"},
                         Filas("SELECT NUMEROCUOTA, CONVERT(VARCHAR(10), FECHAVCTO, 103), SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = " & codigo &
                               " ORDER BY NUMEROCUOTA").Cast(Of DataRow).Select(Function(r) r(0).ToString & " " & r(1).ToString & " " & CDec(r(2)).ToString("0")))
            Assert.Empty(Filas("SELECT * FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & codigo))

            Assert.Equal({"ElriVo: Desea modificar el Comprobante"}, Dialogos(Sub() Pantallas.Clic(frm.cmdModificar), DialogResult.Yes))
            Escribir(frm.TextBox6, "001-001-0000103")
            Escribir(frm.TextBox14, "02")
            frm.CheckBox1.Checked = True
            Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar), DialogResult.Yes)
            Dim compra As DataRow = Filas("SELECT * FROM COMPRAS WHERE CODCOMPRA = " & codigo)(0)
            Assert.Equal("001-001-0000103", compra("NUMCOMPRA").ToString.Trim)
            Assert.Equal(2, CInt(compra("CODGASTO")))
            Assert.Equal(1, CInt(compra("HECHAUKA")))
            Assert.Equal(2, Filas("SELECT * FROM FACTURAPAGAR WHERE CODCOMPRA = " & codigo).Count)

            Assert.Contains("ElriVo: Desea eliminar el Comprobante", Dialogos(Sub() Pantallas.Clic(frm.cmdEliminar), DialogResult.Yes))
            Assert.Equal("Registro eliminado correctamente", frm.WinPopup1.WinPopupMensaje)
            Assert.Empty(Filas("SELECT * FROM COMPRAS WHERE CODCOMPRA = " & codigo))
            Assert.Empty(Filas("SELECT * FROM FACTURAPAGAR WHERE CODCOMPRA = " & codigo))
            Assert.Empty(Filas("SELECT * FROM ORDENPAGO WHERE CODCOMPRA = " & codigo))
        End Using
    End Sub

    <Fact>
    Public Sub Factura_exenta_por_el_dialogo_y_numero_repetido()
        Using frm As New DebitosProveedores
            Dialogos(Sub() frm.Show())
            For Each linea As Integer In {0, 2}
                Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
                Dialogos(Sub() Cabecera(frm, "001-001-0000106"))
                DiscriminarIVA(frm.TxtMoneda9, "110000", linea)
                frm.RadioButton2.Checked = True
                frm.NumericUpDown1.Value = 2
                Escribir(frm.TextBox22, "15/01/2027")
                Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar), DialogResult.No)
            Next
            ' The amount typed on the exempt line of the dialog is the taxed total, with no VAT.
            Dim compras = Filas("SELECT TOTALGRAVADA, TOTALIVA, TOTALCOMPRA FROM COMPRAS WHERE NUMCOMPRA = '001-001-0000106'")
            Assert.Equal({110000D, 0D, 160000D}, {0, 1, 2}.Select(Function(c) CDec(Assert.Single(compras)(c))))
            ' The second one, with the same number, supplier and type, is not saved.
            Assert.Equal("Comprobante de Compras ya Existe", frm.WinPopup1.WinPopupMensaje)
        End Using
    End Sub

    <Fact>
    Public Sub Importacion_confirmada_y_no_generable_rechazada_se_graba_como_importacion()
        ' The screen opens on the last purchase: one with no retention, so that none is carried into the new invoice.
        Dim ultima As Long = CLng(Filas("SELECT ISNULL(MAX(CODCOMPRA), 0) + 1 FROM COMPRAS")(0)(0))
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, MODALIDADPAGO, TOTALCOMPRA, ESTADO) " &
                 "VALUES (" & ultima & ", 1, 1, 1, 1, 1, '001-001-0000109', '01/03/2025', 1, 55000, 5)")
        Using frm As New DebitosProveedores
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub() Cabecera(frm, "001-001-0000107"))
            DiscriminarIVA(frm.TxtMoneda9, "110000")
            frm.RadioButton2.Checked = True
            frm.NumericUpDown1.Value = 2
            Escribir(frm.TextBox22, "15/01/2027")
            frm.CheckBox2.Checked = True
            frm.CheckBox3.Checked = True
            ' Yes to "importación", No to "No Generable" and to printing.
            Dim dichos As New List(Of String)
            Dim respondidas As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
            Dim reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If respondidas.Contains(f) OrElse Not f.Modal Then Continue For
                                           respondidas.Add(f)
                                           Dim texto As String = If(TryCast(f, frmMensaje)?.lblMensaje.Text, f.Text)
                                           dichos.Add(texto)
                                           f.DialogResult = If(texto.Contains("importación"), DialogResult.Yes, DialogResult.No)
                                       Next
                                   End Sub
            reloj.Start()
            Try
                Pantallas.Clic(frm.cmdGrabar)
            Finally
                reloj.Stop()
                reloj.Dispose()
            End Try
            Assert.Equal({"Desea marcar como importación la compra?", "Desea marcar como No Generable?", "Desea Imprimir el Comprobante.?"}, dichos)
            Assert.Equal(2, CInt(Assert.Single(Filas("SELECT ACCION FROM COMPRAS WHERE NUMCOMPRA = '001-001-0000107'"))(0)))
        End Using
    End Sub

    <Fact>
    Public Sub El_total_toma_la_ultima_cifra_tecleada_en_exentas()
        Using frm As New DebitosProveedores
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub() Cabecera(frm, "001-001-0000108"))
            DiscriminarIVA(frm.TxtMoneda9, "110000")
            frm.TxtMoneda6.Text = ""
            frm.TxtMoneda6.Focus()
            Pantallas.TeclearCaracteres(frm.TxtMoneda6, "60000")
            Application.DoEvents()
            Assert.Equal("170.000", frm.TxtMoneda7.Text)
        End Using
    End Sub

    <Fact>
    Public Sub La_sucursal_elegida_con_asterisco_se_toma_por_su_codigo()
        ' A branch whose number (005) is not its code (46).
        Ejecutar("INSERT INTO SUCURSAL (CODSUCURSAL, CODEMPRESA, NUMSUCURSAL, DESSUCURSAL) VALUES (46, 1, '005', 'SUCURSAL SUR')")
        Using frm As New DebitosProveedores
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            BuscarConAsterisco(frm.TextBox17, "SUR")
            Assert.Equal({"46", "005", "SUCURSAL SUR"}, {CStr(frm.TextBox17.Tag), frm.TextBox17.Text, frm.Label9.Text})
        End Using
    End Sub

    <Fact>
    Public Sub Los_cheques_de_la_planilla_se_ligan_a_la_orden_en_la_moneda_de_su_cuenta()
        ' An instalment in guaranies paid by two cheques (SentDebitos.Insertar, as Consulta de Planilla saves them): the
        ' first typed on a dollar account of ITAU, the second on a guarani account of CONTINENTAL, which the sort by bank
        ' saves first.
        Ejecutar("INSERT INTO CUENTABANCARIA (CODBANCO, CODEMPRESA, CODMONEDA, NUMCUENTA, DESCRIPCION) VALUES (1, 1, 2, '84-DOLARES', 'CUENTA EN DOLARES')")
        Ejecutar("INSERT INTO CUENTABANCARIA (CODBANCO, CODEMPRESA, CODMONEDA, NUMCUENTA, DESCRIPCION) VALUES (2, 1, 1, '84-GUARANIES', 'CUENTA EN GUARANIES')")
        Dim compra As Long = CLng(Filas("SELECT ISNULL(MAX(CODCOMPRA), 0) + 1 FROM COMPRAS")(0)(0))
        Dim orden As Long = CLng(Filas("SELECT ISNULL(MAX(NROORDEN), 0) + 1 FROM ORDENPAGO")(0)(0))
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, MODALIDADPAGO, TOTALCOMPRA) " &
                 "VALUES (" & compra & ", 1, 1, 2, 1, 1, '001-001-0000084', '01/03/2025', 1, 55000)")
        Ejecutar("INSERT INTO ORDENPAGO (NROORDEN, CODCOMPRA, CODEMPRESA, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, IMPORTE) VALUES (" & orden & ", " & compra & ", 1, 1, 2, 1, 55000)")
        Dim detalle As New DataTable("Planilla")
        For Each columna As String In {"CODCOMPRA", "IMPORTECUOTA", "SALDO", "NROORDEN", "CODPROVEEDOR"}
            detalle.Columns.Add(columna, GetType(Decimal))
        Next
        detalle.Rows.Add(compra, 55000D, 55000D, orden, 2)
        Dim cheques As New DataTable("Debitos")
        For Each columna As String In {"Lin", "CodBanco", "CodTipoCheque", "CodTipoDebito", "CODDEBITO", "codproveedor", "Debitado"}
            cheques.Columns.Add(columna, GetType(Long))
        Next
        For Each columna As String In {"Fecha", "FechaVencimiento", "Banco", "Cuenta", "NroCheque", "ImporteCheque", "PROVEEDOR", "Beneficiario"}
            cheques.Columns.Add(columna, GetType(String))
        Next
        cheques.Rows.Add(1, 1, 1, 1, 0, 2, 0, "05/03/2025", "30/06/2025", "BANCO ITAU PARAGUAY", "84-DOLARES", "101", "55.000", "", "IMPORTADORA DEL SUR")
        cheques.Rows.Add(2, 2, 1, 1, 0, 2, 0, "05/03/2025", "30/06/2025", "BANCO CONTINENTAL", "84-GUARANIES", "201", "55.000", "", "IMPORTADORA DEL SUR")
        Dim grabado As Boolean
        Assert.Empty(Dialogos(Sub() grabado = New Global.SentDebitos.SentDebitos().Insertar(1, 1, "1", "7.300", 0, cheques, New DataTable, detalle, 0, 1)))
        Assert.True(grabado)
        ' Each link is in its own cheque's account currency: the dollar one converted at 7.300, the guarani one as is.
        Assert.Equal({"84-DOLARES 2 7.53", "84-GUARANIES 1 55000.00"},
                     Filas("SELECT D.NUMCUENTA, O.CODMONEDA, O.IMPORTEPAGO FROM ORDENPAGOCHEQUE O INNER JOIN DEBITOS D ON D.CODDEBITO = O.CODDEBITO " &
                           "WHERE O.NROORDEN = " & orden & " ORDER BY D.NUMCUENTA").Cast(Of DataRow).Select(Function(r) r(0).ToString & " " & r(1).ToString & " " & CDec(r(2)).ToString("0.00", Globalization.CultureInfo.InvariantCulture)))
    End Sub

    <Fact>
    Public Sub Movimientos_Facturas_a_Pagar_abre_la_pantalla()
        Using mdi As New MDIProveedores
            mdi.Show()
            Dim dichos = Dialogos(Sub() Pantallas.Clic(mdi.FacturasAPagarToolStripMenuItem))
            Assert.StartsWith("Facturas a Pagar:", Assert.Single(dichos))
        End Using
    End Sub

End Class
