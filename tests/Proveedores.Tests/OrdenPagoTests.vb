Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit

''' <summary>
''' The payment-order screens: OrdenPago (Movimientos > Orden de Pago), ReemplazoOrdenPago, frmCargarOrdenPago and
''' the reports ORDENPAGOPORFECHA and RangoOrdenPagoPendientes (Informes > Orden de Pago).
''' </summary>
<Collection("BaseDeDatos")>
Public Class OrdenPagoTests

    Private ReadOnly base As BaseDeDatos

    Public Sub New(base As BaseDeDatos)
        Me.base = base
        EmpCodigo = 1
        SucCodigo = 1
        UsuCodigo = 1
        NumSistemas = "1"
    End Sub

    Private Sub Ejecutar(ByVal ParamArray sentencias() As String)
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            For Each sql As String In sentencias
                Call New SqlCommand(sql, cnn).ExecuteNonQuery()
            Next
        End Using
    End Sub

    Private Function Consultar(ByVal sql As String) As DataTable
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(sql, base.Conexion)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>An invoice of the supplier in guaranies, cash (MODALIDADPAGO 0) unless said.</summary>
    Private Sub Compra(ByVal codigo As Integer, ByVal proveedor As Integer, ByVal total As Integer, Optional ByVal fecha As String = "10/03/2025", Optional ByVal modalidad As Integer = 0)
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, COTIZACION1, COTIZACION2, MODALIDADPAGO, TOTALCOMPRA) " &
                 "VALUES (" & codigo & ", 1, 1, " & proveedor & ", 1, 1, '001-001-000" & codigo & "', '" & fecha & "', 1, 7350, " & modalidad & ", " & total & ")")
    End Sub

    ''' <summary>
    ''' An order of the supplier in guaranies under the next free number (which it returns), ESTADO 1 as this
    ''' screen makes them, 0 as the purchase screen does, then with its own purchase.
    ''' </summary>
    Private Function Orden(ByVal proveedor As Integer, ByVal fecha As String, ByVal importe As Integer, Optional ByVal estado As Integer = 1,
                           Optional ByVal compra As String = "NULL", Optional ByVal saldo As String = "NULL") As Long
        Dim numero As Long = CLng(Consultar("SELECT ISNULL(MAX(NROORDEN), 0) + 1 FROM ORDENPAGO").Rows(0)(0))
        Ejecutar("INSERT INTO ORDENPAGO (NROORDEN, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODMONEDA, FECORDEN, CONCEPTO, IMPORTE, COTIZACION1, COTIZACION2, ESTADO, CODCOMPRA, SALDO) " &
                 "VALUES (" & numero & ", 1, 1, " & proveedor & ", 1, '" & fecha & "', 'PRUEBA', " & importe & ", 1, 1, " & estado & ", " & compra & ", " & saldo & ")")
        Return numero
    End Function

    ''' <summary>Leaves the control as the user does, raising its Validated.</summary>
    Private Shared Sub Validar(ByVal control As Control)
        control.GetType().GetMethod("OnValidated", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(EventArgs)}, Nothing).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>Types the purchase number in the detail, leaves its boxes and adds the line (Volcar1).</summary>
    Private Shared Sub AgregarCompra(ByVal f As OrdenPago, ByVal codigo As Integer)
        Dialogos(Sub()
                     f.TextBox19.Text = "001-001-000" & codigo
                     Validar(f.TextBox19)
                     Validar(f.TextBox22)
                     Validar(f.TxtMoneda4)
                     Clic(f.Volcar1)
                 End Sub)
    End Sub

    ''' <summary>A new order in guaranies of the supplier for the purchases, through the screen (the concept typed key by key); returns its number.</summary>
    Private Shared Function NuevaOrden(ByVal f As OrdenPago, ByVal proveedor As String, ByVal concepto As String, ByVal ParamArray compras() As Integer) As Long
        Clic(f.cmdNuevo)
        f.TextBox8.Text = "GS"
        Validar(f.TextBox8)
        TeclearCaracteres(f.TextBox9, concepto)
        f.TextBox17.Text = proveedor
        Validar(f.TextBox17)
        For Each codigo As Integer In compras
            AgregarCompra(f, codigo)
        Next
        Dim dichos = Dialogos(Sub() Clic(f.cmdGrabar))
        Dim numero As Long = CLng(Val(dichos.First().Split("º"c).Last()))
        Assert.Equal("Registro guardado correctamente con el Nº  " & numero, dichos.First())
        Return numero
    End Function

    Private Function Detalle(ByVal numero As Long) As String()
        Return Consultar("SELECT CODCOMPRA, IMPORTE FROM ORDENPAGODETALLE WHERE NROORDEN = " & numero & " ORDER BY CODCOMPRA").Rows.Cast(Of DataRow)() _
            .Select(Function(r) CStr(r("CODCOMPRA")) & "=" & CDec(r("IMPORTE"))).ToArray()
    End Function

    <Fact>
    Public Sub Una_orden_nueva_graba_su_detalle_y_marca_sus_compras()
        Compra(9801, 2, 500000)
        Compra(9802, 2, 300000)
        Using f As New OrdenPago
            f.Show()
            Dim numero = NuevaOrden(f, "2", "Pago cuotas 1/2 FAC 101 (Ñandú & Cía.)", 9801, 9802)

            Dim orden As DataRow = Consultar("SELECT * FROM ORDENPAGO WHERE NROORDEN = " & numero).Rows.Cast(Of DataRow)().Single()
            Assert.Equal(2, CInt(orden("CODPROVEEDOR")))
            Assert.Equal(1, CInt(orden("CODMONEDA")))
            Assert.Equal(800000D, CDec(orden("IMPORTE")))
            Assert.Equal("Pago cuotas 1/2 FAC 101 (Ñandú & Cía.)", orden("CONCEPTO"))
            Assert.Equal(1, CInt(orden("ESTADO")))
            Assert.Equal({"9801=500000,00", "9802=300000,00"}, Detalle(numero))
            Assert.Equal({numero, numero}, Consultar("SELECT NROORDEN FROM COMPRAS WHERE CODCOMPRA IN (9801, 9802)").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))))
            ' The screen shows the order just saved, with its purchases.
            Assert.Equal(CStr(numero), f.TextBox1.Text)
            Assert.Equal("800.000", f.TxtMoneda3.Text)
            Assert.Equal(2, CType(f.dgCompras.DataSource, DataTable).Rows.Count)

            ' An amount box keeps an amount: the keys of a text that are no part of one are dropped.
            Clic(f.cmdNuevo)
            TeclearCaracteres(f.TxtMoneda4, "12a 5/0,5")
            Assert.Equal("1250,5", f.TxtMoneda4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Modificar_una_orden_cambia_su_concepto_y_sus_compras()
        Compra(9811, 1, 200000)
        Compra(9812, 1, 50000)
        Using f As New OrdenPago
            f.Show()
            Dim numero = NuevaOrden(f, "1", "PRIMER CONCEPTO", 9811)

            Assert.Empty(Dialogos(Sub() Clic(f.cmdModificar)))
            Assert.Equal("&Grabar Mod.", f.cmdGrabar.Text)
            f.TextBox9.Text = "CONCEPTO CORREGIDO"
            AgregarCompra(f, 9812)
            Dim dichos = Dialogos(Sub() Clic(f.cmdGrabar))

            Assert.Equal("Registro Modificado", dichos.First())
            Dim orden As DataRow = Consultar("SELECT * FROM ORDENPAGO WHERE NROORDEN = " & numero).Rows.Cast(Of DataRow)().Single()
            Assert.Equal("CONCEPTO CORREGIDO", orden("CONCEPTO"))
            Assert.Equal(250000D, CDec(orden("IMPORTE")))
            Assert.Equal({"9811=200000,00", "9812=50000,00"}, Detalle(numero))
            Assert.Equal(numero, CLng(Consultar("SELECT NROORDEN FROM COMPRAS WHERE CODCOMPRA = 9812").Rows(0)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub Eliminar_una_orden_borra_la_orden_y_libera_sus_compras()
        Compra(9821, 3, 120000)
        Compra(9822, 3, 80000)
        Using f As New OrdenPago
            f.Show()
            Dim numero = NuevaOrden(f, "3", "A ELIMINAR", 9821, 9822)

            Dim dichos = Dialogos(Sub() Clic(f.cmdEliminar), DialogResult.Yes)

            Assert.Equal({"ElriVo: Esta seguro de eliminar " & numero & " ?", "Registro Eliminado"}, dichos)
            Assert.Equal(0, Consultar("SELECT NROORDEN FROM ORDENPAGO WHERE NROORDEN = " & numero).Rows.Count)
            Assert.Empty(Detalle(numero))
            Assert.All(Consultar("SELECT NROORDEN FROM COMPRAS WHERE CODCOMPRA IN (9821, 9822)").Rows.Cast(Of DataRow)(), Sub(r) Assert.True(IsDBNull(r(0))))
        End Using
    End Sub

    <Fact>
    Public Sub Las_devoluciones_de_una_compra_bajan_una_sola_vez_su_linea_y_la_orden()
        ' A cash purchase of 500.000 with 100.000 returned goes into the order for 400.000.
        Compra(9831, 2, 500000)
        Ejecutar("INSERT INTO DEVOLUCIONCOMPRA (CODCOMPRA, CODEMPRESA, TOTALDEVOLUCION, TOTALEXENTA, TOTALGRAVADA, TOTALIVA) VALUES (9831, 1, 100000, 0, 90909, 9091)")
        Using f As New OrdenPago
            f.Show()
            Clic(f.cmdNuevo)
            f.TextBox8.Text = "GS"
            Validar(f.TextBox8)
            f.TextBox17.Text = "2"
            Validar(f.TextBox17)
            AgregarCompra(f, 9831)
            Assert.Equal(400000D, CDec(f.TxtMoneda3.Text))
            ' Borrar with no line picked removes nothing, and the total stays.
            Clic(f.Borrar1)
            Assert.Equal(400000D, CDec(f.TxtMoneda3.Text))
            ' The line picked in the grid and added again with the amount it shows keeps its 400.000.
            Dim celda As Rectangle = f.dgCompras.GetCellBounds(0, 0)
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, celda.X + celda.Width \ 2, celda.Y + celda.Height \ 2, 0)
            GetType(DataGrid).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.dgCompras, {e})
            Assert.Equal("001-001-0009831", f.TextBox19.Text)
            Dialogos(Sub()
                         Validar(f.TextBox19)
                         Validar(f.TxtMoneda4)
                         Clic(f.Volcar1)
                     End Sub)
            Dim dichos = Dialogos(Sub() Clic(f.cmdGrabar))
            Dim numero As Long = CLng(Val(dichos.First().Split("º"c).Last()))

            Assert.Equal(400000D, CDec(Consultar("SELECT IMPORTE FROM ORDENPAGO WHERE NROORDEN = " & numero).Rows(0)(0)))
            Assert.Equal({"9831=400000,00"}, Detalle(numero))
        End Using
    End Sub

    <Fact>
    Public Sub Dejar_otra_vez_el_importe_de_una_compra_no_lo_suma_dos_veces()
        Compra(9891, 2, 500000)
        Using f As New OrdenPago
            f.Show()
            Clic(f.cmdNuevo)
            f.TextBox8.Text = "GS"
            Validar(f.TextBox8)
            f.TextBox9.Text = "UNA SOLA VEZ"
            f.TextBox17.Text = "2"
            Validar(f.TextBox17)
            ' The user leaves the amount box, comes back to it and leaves it again before adding the line.
            Dialogos(Sub()
                         f.TextBox19.Text = "001-001-0009891"
                         Validar(f.TextBox19)
                         Validar(f.TextBox22)
                         Validar(f.TxtMoneda4)
                         Validar(f.TxtMoneda4)
                         Clic(f.Volcar1)
                     End Sub)
            Assert.Equal(500000D, CDec(f.TxtMoneda3.Text))
            Dim dichos = Dialogos(Sub() Clic(f.cmdGrabar))
            Dim numero As Long = CLng(Val(dichos.First().Split("º"c).Last()))

            Assert.Equal(500000D, CDec(Consultar("SELECT IMPORTE FROM ORDENPAGO WHERE NROORDEN = " & numero).Rows(0)(0)))
            Assert.Equal({"9891=500000,00"}, Detalle(numero))
        End Using
    End Sub

    ''' <summary>Company 2, which numbers its orders on its own, with an order of the same number and its purchase on it.</summary>
    Private Sub Orden_de_otra_empresa(ByVal numero As Long, ByVal compra As Integer)
        If Consultar("SELECT CODEMPRESA FROM EMPRESA WHERE CODEMPRESA = 2").Rows.Count = 0 Then
            Ejecutar("INSERT INTO EMPRESA (CODEMPRESA, NOMCONTRIBUYENTE, NOMFANTASIA) VALUES (2, 'OTRA EMPRESA S.A.', 'OTRA EMPRESA')")
        End If
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, FECHACOMPRA, COTIZACION1, COTIZACION2, MODALIDADPAGO, TOTALCOMPRA, NROORDEN) " &
                 "VALUES (" & compra & ", 2, 1, 1, 1, 1, '002-001-000" & compra & "', '10/03/2025', 1, 1, 0, 70000, " & numero & ")",
                 "INSERT INTO ORDENPAGO (NROORDEN, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODMONEDA, FECORDEN, CONCEPTO, IMPORTE, COTIZACION1, COTIZACION2, ESTADO) " &
                 "VALUES (" & numero & ", 2, 1, 1, 1, '10/03/2025', 'OTRA EMPRESA', 70000, 1, 1, 1)",
                 "INSERT INTO ORDENPAGODETALLE (NROORDEN, CODCOMPRA, IMPORTE, SALDO, NROCUOTA) VALUES (" & numero & ", " & compra & ", 70000, 0, 0)")
    End Sub

    ''' <summary>Takes company 2's orders and the purchases away again, so that no later order meets their numbers.</summary>
    Private Sub Quitar_otra_empresa(ByVal ParamArray compras() As Integer)
        Dim lista As String = String.Join(", ", compras)
        Ejecutar("DELETE FROM ORDENPAGODETALLE WHERE CODCOMPRA IN (" & lista & ")", "DELETE FROM COMPRAS WHERE CODCOMPRA IN (" & lista & ")", "DELETE FROM ORDENPAGO WHERE CODEMPRESA = 2")
    End Sub

    <Fact>
    Public Sub Modificar_una_orden_deja_la_del_mismo_numero_de_otra_empresa()
        Compra(9881, 1, 100000)
        Using f As New OrdenPago
            f.Show()
            Dim numero = NuevaOrden(f, "1", "EMPRESA 1", 9881)
            Orden_de_otra_empresa(numero, 9882)
            Try
                Dialogos(Sub() Clic(f.cmdUltimo))
                Assert.Equal(1, CType(f.dgCompras.DataSource, DataTable).Rows.Count)
                Assert.Empty(Dialogos(Sub() Clic(f.cmdModificar)))
                Assert.Equal("Registro Modificado", Dialogos(Sub() Clic(f.cmdGrabar)).First())

                Assert.Equal({"9881=100000,00", "9882=70000,00"}, Detalle(numero))
                Assert.Equal(numero, CLng(Consultar("SELECT NROORDEN FROM COMPRAS WHERE CODCOMPRA = 9882").Rows(0)(0)))
            Finally
                Quitar_otra_empresa(9882)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Las_versiones_de_la_clase_de_ordenes_dejan_la_del_mismo_numero_de_otra_empresa()
        Dim versiones As Object() = {New OrdenPago_II.OrdenPago_II, New sentOrdenPago_II.OrdenPago_II, New sentOrdenPagoCOPIA.ordenpagoCOPIA}
        For i As Integer = 0 To versiones.Length - 1
            Dim datos As Object = versiones(i)
            Dim propia As Integer = 9883 + 2 * i, otra As Integer = propia + 1
            Compra(propia, 1, 100000)
            Dim numero = Orden(1, "10/03/2025", 100000)
            Ejecutar("INSERT INTO ORDENPAGODETALLE (NROORDEN, CODCOMPRA, IMPORTE, SALDO, NROCUOTA) VALUES (" & numero & ", " & propia & ", 100000, 0, 0)",
                     "UPDATE COMPRAS SET NROORDEN = " & numero & " WHERE CODCOMPRA = " & propia)
            Orden_de_otra_empresa(numero, otra)
            Try
                For Each lectura As String In {"BUSCARDETALLEORDENPAGO", If(i = 1, "BUSCARDETALLEORDENPAGO_ANTERIOR", "BUSCARDETALLEORDENPAGOTAKA")}
                    Dim filas As DataTable = Nothing
                    Assert.Empty(Dialogos(Sub() filas = CallByName(datos, lectura, CallType.Method, 1L, numero)))
                    Assert.Equal({propia}, filas.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("CODCOMPRA"))))
                Next
                Dim lineas As New DataTable
                lineas.Columns.Add("CODCOMPRA", GetType(Integer))
                lineas.Columns.Add("TOTALMONEDACOMPRA")
                lineas.Columns.Add("DIFERENCIA")
                lineas.Columns.Add("CUOTA", GetType(Integer))
                lineas.Rows.Add(propia, "100.000", "0", 0)

                Assert.True(datos.ModificarCOPIA(numero, 1L, 1L, 1L, 1L, 1L, "1", "1", "10/03/2025", "100000", "", "EMPRESA 1", lineas, "10/03/2025"))
                Assert.Equal(numero, CLng(Consultar("SELECT NROORDEN FROM COMPRAS WHERE CODCOMPRA = " & otra).Rows(0)(0)))
                Assert.True(datos.EliminarCOPIA(numero, 1L, 1L, "10/03/2025", 1L, "1", "1", "100000", "EMPRESA 1", 1L, 1L))
                Assert.Equal({otra & "=70000,00"}, Detalle(numero))
            Finally
                Quitar_otra_empresa(propia, otra)
            End Try
        Next
    End Sub

    <Fact>
    Public Sub Una_orden_sin_moneda_no_se_graba_y_una_de_compras_no_se_modifica_ni_elimina()
        ' An order the purchase screen made (ESTADO 0).
        Dim numero = Orden(1, "01/03/2025", 1000, estado:=0, saldo:="0")
        Using f As New OrdenPago
            f.Show()
            Dim dichos = Dialogos(Sub()
                                      Clic(f.cmdNuevo)
                                      Clic(f.cmdGrabar)
                                  End Sub)
            Assert.Equal({"Ingrese la Moneda de la Orden"}, dichos)
            Dialogos(Sub() Clic(f.cmdCancelar))
            Dialogos(Sub() Clic(f.cmdUltimo))
            Assert.Equal(CStr(numero), f.TextBox1.Text)
            Assert.Equal({"Esta Orden no se puede Modificar, se Ingreso por Compras"}, Dialogos(Sub() Clic(f.cmdModificar)))
            Assert.Equal({"Esta Orden no se puede Eliminar, se Ingreso por Compras"}, Dialogos(Sub() Clic(f.cmdEliminar), DialogResult.Yes))
            Assert.Equal(1, Consultar("SELECT NROORDEN FROM ORDENPAGO WHERE NROORDEN = " & numero).Rows.Count)

            ' One of this screen (ESTADO 1) that a cheque already pays.
            Ejecutar("UPDATE ORDENPAGO SET ESTADO = 1 WHERE NROORDEN = " & numero,
                     "INSERT INTO DEBITOS (CODDEBITO, CODEMPRESA, NUMBOLETA, IMPORTE) VALUES (9830, 1, 445566, 1000)",
                     "INSERT INTO ORDENPAGOCHEQUE (CODAFECTADA, CODDEBITO, NROORDEN, CODEMPRESA, IMPORTE) VALUES (9830, 9830, " & numero & ", 1, 1000)",
                     "INSERT INTO COMPRASCHEQUESEMITIDOS (CODDEBITO, CODEMPRESA, IMPORTE) VALUES (9830, 1, 1000)")
            Dialogos(Sub() Clic(f.cmdUltimo))
            Assert.Empty(Dialogos(Sub() Clic(f.cmdModificar)))
            Assert.Equal("Este comprobante no se puede moficar porque ya fue afectado al cheque nro 445566", f.WinPopup1.WinPopupMensaje)
            Assert.True(f.cmdModificar.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Reemplazar_la_orden_de_una_compra_la_pasa_a_la_nueva_y_borra_la_anterior()
        ' Purchase 9841 went to an order of its own; a later order of the same supplier has 700000 to apply.
        Compra(9841, 1, 500000)
        Dim anterior = Orden(1, "10/03/2025", 500000, estado:=0, compra:="9841", saldo:="0")
        Dim nueva = Orden(1, "05/03/2025", 700000, saldo:="700000")
        Ejecutar("UPDATE COMPRAS SET NROORDEN = " & anterior & " WHERE CODCOMPRA = 9841")
        Using f As New ReemplazoOrdenPago
            f.Show()
            Assert.Equal("Ingrese un Proveedor", Dialogos(Sub() Clic(f.cmdProcesar)).First())

            Dialogos(Sub()
                         f.TextBox1.Text = "1"
                         Validar(f.TextBox1)
                         f.TextBox3.Text = "FAC"
                         Validar(f.TextBox3)
                         f.TextBox4.Text = "001-001-0009841"
                         Validar(f.TextBox4)
                         f.TextBox5.Text = CStr(nueva)
                         Validar(f.TextBox5)
                     End Sub)
            Assert.Equal(CStr(anterior), f.TextBox2.Text)
            Assert.Equal("500.000", f.TxtMoneda4.Text)
            Assert.Equal("700.000", f.TxtMoneda1.Text)
            Dim dichos = Dialogos(Sub() Clic(f.cmdProcesar), DialogResult.Yes)

            Assert.Equal({"¿Está seguro de realizar este proceso?", "Registro actualizado correctamente"}, dichos.Take(2))
            Assert.Equal(nueva, CLng(Consultar("SELECT NROORDEN FROM COMPRAS WHERE CODCOMPRA = 9841").Rows(0)(0)))
            Assert.Equal(200000D, CDec(Consultar("SELECT SALDO FROM ORDENPAGO WHERE NROORDEN = " & nueva).Rows(0)(0)))
            Assert.Equal(0, Consultar("SELECT NROORDEN FROM ORDENPAGO WHERE NROORDEN = " & anterior).Rows.Count)
        End Using

        ' An order chosen for an invoice in guaranies is checked again when the invoice becomes one in dollars.
        Compra(9843, 1, 300000)
        Compra(9844, 1, 400)
        Ejecutar("UPDATE COMPRAS SET CODMONEDA = 2 WHERE CODCOMPRA = 9844")
        Dim guaranies = Orden(1, "05/03/2025", 700000, saldo:="700000")
        Using f As New ReemplazoOrdenPago
            f.Show()
            Dialogos(Sub()
                         f.TextBox1.Text = "1"
                         Validar(f.TextBox1)
                         f.TextBox3.Text = "FAC"
                         Validar(f.TextBox3)
                         f.TextBox4.Text = "001-001-0009843"
                         Validar(f.TextBox4)
                         f.TextBox5.Text = CStr(guaranies)
                         Validar(f.TextBox5)
                         f.TextBox4.Text = "001-001-0009844"
                         Validar(f.TextBox4)
                     End Sub)
            Dim dichos = Dialogos(Sub() Clic(f.cmdProcesar), DialogResult.Yes)

            Assert.Equal("Ingrese la nueva Orden de Pago", dichos.First())
            Assert.True(IsDBNull(Consultar("SELECT NROORDEN FROM COMPRAS WHERE CODCOMPRA = 9844").Rows(0)(0)))
            Assert.Equal(700000D, CDec(Consultar("SELECT SALDO FROM ORDENPAGO WHERE NROORDEN = " & guaranies).Rows(0)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub Cargar_orden_de_pago_lista_sus_compras_y_no_acepta_mas_que_el_recibo()
        Compra(9851, 2, 400000, "01/02/2025")
        Compra(9852, 2, 250000, "15/02/2025")
        Dim numero As Long
        Using f As New OrdenPago
            f.Show()
            numero = NuevaOrden(f, "2", "PARA EL RECIBO", 9852, 9851)
        End Using

        Using f As New frmCargarOrdenPago(numero, 500000D)
            f.Show()
            Dim filas = f.dgComprasOrdenPago.Rows.Cast(Of DataGridViewRow)().ToList()
            Assert.Equal({"001-001-0009851", "001-001-0009852"}, filas.Select(Function(r) CStr(r.Cells("NumCompra").Value)))
            Assert.Equal({400000D, 250000D}, filas.Select(Function(r) CDec(r.Cells("Total").Value)))

            Clic(f.btnMarcarTodo)
            Assert.Equal({"El total de las facturas supera al total del recibo, verifique..."}, Dialogos(Sub() Clic(f.btnAceptar)))
            Clic(f.btnDesmarcarTodo)
            f.dtComprasOrdenPago.Rows(0)("Seleccionar") = 1
            Assert.Empty(Dialogos(Sub() Clic(f.btnAceptar)))
            Assert.Equal(DialogResult.Yes, f.DialogResult)
        End Using
    End Sub

    ''' <summary>Clicks cmdMostrar; returns what the dialogs said and the rows of the report window it opened (Nothing when none).</summary>
    Private Shared Function Mostrar(ByVal cmdMostrar As Button) As (Dichos As List(Of String), Informe As Object, Filas As DataTable)
        Dim antes As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim dichos As List(Of String) = Dialogos(Sub() Clic(cmdMostrar))
        Dim ver As VerInformes = Application.OpenForms.OfType(Of VerInformes)().FirstOrDefault(Function(v) Not antes.Contains(v))
        If ver Is Nothing Then Return (dichos, Nothing, Nothing)
        Dim visor = ver.MyCrystalReportViewer1
        Dim filas = CType(visor.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable)
        ver.Close()
        Return (dichos, visor.ReportSource, filas)
    End Function

    <Fact>
    Public Sub Ordenes_por_proveedor_muestra_las_del_rango_de_fechas_y_proveedores()
        Compra(9861, 3, 90000)
        Dim junio = Orden(3, "20/06/2024", 90000)
        Orden(3, "01/07/2024", 10000)
        Ejecutar("INSERT INTO ORDENPAGODETALLE (NROORDEN, CODCOMPRA, IMPORTE, SALDO, NROCUOTA) VALUES (" & junio & ", 9861, 90000, 0, 0)")
        Using pantalla As New ORDENPAGOPORFECHA
            Dialogos(Sub() pantalla.Show())
            pantalla.Fecha1.Text = "01/06/2024"
            pantalla.Fecha2.Text = "30/06/2024"
            pantalla.TextBox3.Text = "3"
            pantalla.TextBox4.Text = "3"
            Dim informe = Mostrar(pantalla.cmdMostrar)

            Assert.Empty(informe.Dichos)
            Assert.IsType(Of infOrdenPagoPorFecha)(informe.Informe)
            Dim fila As DataRow = informe.Filas.Rows.Cast(Of DataRow)().Single()
            Assert.Equal(junio, CLng(fila("NROORDEN")))
            Assert.Equal("001-001-0009861", fila("NUMCOMPRA"))
            Assert.Equal(90000D, CDec(fila("IMPORTEDETALLE")))
            ' A purchase with no payment mode counts as cash: listed under Contado, not under Crédito.
            Ejecutar("UPDATE COMPRAS SET MODALIDADPAGO = NULL WHERE CODCOMPRA = 9861")
            Clic(pantalla.FlatRadioButton2)
            Assert.Single(Mostrar(pantalla.cmdMostrar).Filas.Rows)
            Clic(pantalla.FlatRadioButton3)
            Assert.Empty(Mostrar(pantalla.cmdMostrar).Filas.Rows)

            pantalla.Fecha1.Text = "30/06/2024"
            pantalla.Fecha2.Text = "01/06/2024"
            informe = Mostrar(pantalla.cmdMostrar)
            Assert.Equal({"La fecha desde debe ser Menor"}, informe.Dichos)
            Assert.Null(informe.Informe)
        End Using
    End Sub

    <Fact>
    Public Sub Ordenes_pendientes_muestra_las_cuotas_que_sus_compras_aun_deben()
        ' An order of this screen for both instalments of a credit purchase of supplier 3; the second is paid.
        Compra(9871, 3, 60000, modalidad:=1)
        Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (9871, 1, 1, '10/08/2024', 30000, 30000)",
                 "INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (9871, 1, 2, '10/09/2024', 30000, 0)")
        Dim numero = Orden(3, "05/08/2024", 60000)
        Ejecutar("INSERT INTO ORDENPAGODETALLE (NROORDEN, CODCOMPRA, IMPORTE, SALDO, NROCUOTA) VALUES (" & numero & ", 9871, 30000, 0, 1)",
                 "INSERT INTO ORDENPAGODETALLE (NROORDEN, CODCOMPRA, IMPORTE, SALDO, NROCUOTA) VALUES (" & numero & ", 9871, 30000, 0, 2)")
        Using pantalla As New RangoOrdenPagoPendientes
            Dialogos(Sub() pantalla.Show())
            pantalla.Fecha1.Text = "01/08/2024"
            pantalla.Fecha2.Text = "31/08/2024"
            pantalla.TextBox3.Text = "3"
            pantalla.TextBox4.Text = "3"
            pantalla.TextBox11.Text = "FAC"
            pantalla.TextBox10.Text = "FAC"
            Assert.Empty(Dialogos(Sub() Validar(pantalla.TextBox10)))
            Assert.Equal("FACTURA", pantalla.Label19.Text)
            Dim informe = Mostrar(pantalla.cmdMostrar)

            Assert.Empty(informe.Dichos)
            Assert.IsType(Of infOrdenPagoPendientes)(informe.Informe)
            Dim fila As DataRow = informe.Filas.Rows.Cast(Of DataRow)().Single()
            Assert.Equal(numero, CLng(fila("NROORDEN")))
            Assert.Equal("001-001-0009871", fila("NUMCOMPRA"))
            Assert.Equal(1, CInt(fila("NUMEROCUOTA")))
            Assert.Equal(30000D, CDec(fila("SALDOCUOTA")))
            ' A purchase with no payment mode counts as cash: not listed under Crédito.
            Ejecutar("UPDATE COMPRAS SET MODALIDADPAGO = NULL WHERE CODCOMPRA = 9871")
            Clic(pantalla.FlatRadioButton3)
            Assert.Empty(Mostrar(pantalla.cmdMostrar).Filas.Rows)

            pantalla.TextBox11.Text = "NC"
            pantalla.TextBox10.Text = "FAC"
            informe = Mostrar(pantalla.cmdMostrar)
            Assert.Equal({"El Hasta no puede ser menor al desde. Favor Verifique...."}, informe.Dichos)
            Assert.Null(informe.Informe)
        End Using
    End Sub

    <Fact>
    Public Sub Ordenes_pendientes_deja_la_cotizacion_tecleada_al_elegir_el_rango_de_monedas()
        Using pantalla As New RangoOrdenPagoPendientes
            Dialogos(Sub() pantalla.Show())
            pantalla.TextBox7.Text = "DL"
            Dialogos(Sub() Validar(pantalla.TextBox7))
            ' The user types the day's rate over the stored one, then narrows the report to dollar orders.
            pantalla.TxtMoneda1.Text = "7.400"
            pantalla.TextBox12.Text = "DL"
            pantalla.TextBox13.Text = "DL"
            Assert.Empty(Dialogos(Sub()
                                      Validar(pantalla.TextBox12)
                                      Validar(pantalla.TextBox13)
                                  End Sub))
            Assert.Equal("7.400", pantalla.TxtMoneda1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub El_menu_abre_cada_pantalla()
        Using mdi As New MDIProveedores
            mdi.Show()
            For Each opcion In {(mdi.OrdenDePagoToolStripMenuItem, GetType(OrdenPago)),
                                (mdi.PorProveedorToolStripMenuItem, GetType(ORDENPAGOPORFECHA)),
                                (mdi.PendientesDePagoToolStripMenuItem, GetType(RangoOrdenPagoPendientes))}
                Assert.Empty(Dialogos(Sub() Clic(opcion.Item1)))
                Assert.Single(mdi.MdiChildren, Function(f) f.GetType() Is opcion.Item2)
            Next
        End Using
    End Sub

End Class
