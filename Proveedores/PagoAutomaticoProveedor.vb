Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Xml

''' <summary>
''' Movimientos > Pagos Automaticos: lists a supplier's instalments with a balance in one currency
''' (SentRaltetix.Debitos_Proveedor, oldest due date first) and pays the ticked ones in full with one
''' receipt against invoices (TIPPAGO "1") and one payment method, through Insertar_Recibo. Eliminar
''' deletes the receipt just made (Eliminar), which gives the balances back.
''' </summary>
Partial Public Class PagoAutomaticoProveedor
    Private SentRaltetix As New SentRaltetix.Raltetix
    Private sentFuncion As New Funcion.Funcion
    Private cuotas As New DataTable

    Public Sub New()
        InitializeComponent()
        Columna(New DataGridViewCheckBoxColumn, "PAGAR", "Pagar")
        Columna(New DataGridViewTextBoxColumn, "DESCOMPROBANTE", "Comprobante")
        Columna(New DataGridViewTextBoxColumn, "NUMCOMPRA", "Número")
        Columna(New DataGridViewTextBoxColumn, "NUMEROCUOTA", "Cuota")
        Columna(New DataGridViewTextBoxColumn, "FECHAVCTO", "Vencimiento")
        Columna(New DataGridViewTextBoxColumn, "IMPORTECUOTA", "Importe")
        Columna(New DataGridViewTextBoxColumn, "SALDOCUOTA", "Saldo")
    End Sub

    Private Sub Columna(ByVal columna As DataGridViewColumn, ByVal campo As String, ByVal titulo As String)
        columna.DataPropertyName = campo
        columna.HeaderText = titulo
        ' Only the tick is typed in; the rest comes from the instalments.
        columna.ReadOnly = campo <> "PAGAR"
        dgCuotas.Columns.Add(columna)
    End Sub

    Private Sub PagoAutomaticoProveedor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Configuraciones()
        ' Paying writes a receipt, so it follows the permission to add that the menu set on cmdNuevo.
        cmdGrabar.Enabled = cmdNuevo.Enabled
    End Sub

    Public Sub Configuraciones()
        Dim file As New System.IO.FileInfo(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + "\ElriVo.xml")
        Dim xmldoc As New XmlDocument
        xmldoc.Load(file.FullName)
        For Each node As XmlNode In xmldoc.Item("configuration").Item("Usuario")
            If node.Name = "add" AndAlso node.Attributes.GetNamedItem("key").Value = "PagoAutomaticoProveedor" Then
                Me.WindowState = If(node.Attributes.GetNamedItem("value").Value = "1", FormWindowState.Maximized, FormWindowState.Normal)
            End If
        Next
    End Sub

    Private Sub Limpiar()
        For Each caja As TextBox In {txtProveedor, txtFormaPago, txtComprobante, txtNumero, txtRecibo}
            caja.Text = ""
            caja.Tag = 0
        Next
        lblProveedor.Text = ""
        lblFormaPago.Text = ""
        lblComprobante.Text = ""
        txtFecha.Text = Today.ToString("dd/MM/yyyy")
        Dim moneda As DataTable = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo).Tables(0)
        If moneda.Rows.Count > 0 Then
            txtMoneda.Text = moneda.Rows(0)("NUMMONEDA").ToString
            txtMoneda.Tag = moneda.Rows(0)("CODMONEDA")
            lblMoneda.Text = moneda.Rows(0)("DESMONEDA").ToString
        End If
        CargarCuotas()
        txtProveedor.Focus()
    End Sub

    ''' <summary>The supplier's instalments with a balance in the chosen currency, none ticked.</summary>
    Private Sub CargarCuotas()
        cuotas = New DataTable("Cuotas")
        cuotas.Columns.Add(New DataColumn("PAGAR", GetType(Boolean)) With {.DefaultValue = False})
        If Val(txtProveedor.Tag) <> 0 AndAlso Val(txtMoneda.Tag) <> 0 Then
            Dim lector As SqlDataReader = SentRaltetix.Debitos_Proveedor(CLng(txtProveedor.Tag), EmpCodigo, CLng(txtMoneda.Tag))
            Try
                cuotas.Load(lector)
            Finally
                lector.Close()
            End Try
        End If
        AddHandler cuotas.ColumnChanged, Sub() Totalizar()
        bsCuotas.DataSource = cuotas
        ' Mono's grid maps its columns to the fields only when it is bound, so it is bound again to the new table.
        dgCuotas.DataSource = Nothing
        dgCuotas.DataSource = bsCuotas
        Totalizar()
    End Sub

    Private Sub Totalizar()
        Dim total As Decimal = 0
        For Each cuota As DataRow In cuotas.Select("PAGAR = True")
            total += CDec(cuota("SALDOCUOTA"))
        Next
        lblTotal.Text = FormatNumber(total, DecimalMoneda(Val(txtMoneda.Tag)))
    End Sub

    Private Sub dgCuotas_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgCuotas.CurrentCellDirtyStateChanged
        ' A tick counts at once, not only when the cell is left.
        dgCuotas.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    ''' <summary>Table, code, number and description columns of each code box, and the search title.</summary>
    Private Function Tabla(ByVal caja As TextBox) As String()
        If caja Is txtProveedor Then Return {"PROVEEDOR", "CODPROVEEDOR", "NUMPROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "Buscar Proveedor"}
        If caja Is txtMoneda Then Return {"MONEDA", "CODMONEDA", "NUMMONEDA", "DESMONEDA", "Buscar Moneda"}
        If caja Is txtFormaPago Then Return {"TIPOPAGO", "CODTIPOPAGO", "NUMTIPOPAGO", "DESTIPOPAGO", "Buscar Forma de Pago"}
        Return {"TIPOCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "DESCOMPROBANTE", "Buscar Tipo de Comprobante"}
    End Function

    Private Function Descripcion(ByVal caja As TextBox) As Label
        Return CType(Controls("lbl" & caja.Name.Substring(3)), Label)
    End Function

    Private Sub Codigo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtProveedor.KeyPress, txtMoneda.KeyPress, txtFormaPago.KeyPress, txtComprobante.KeyPress
        Dim caja As TextBox = CType(sender, TextBox)
        If e.KeyChar = ChrW(eKeyAscii.vbKeyReturn) Then
            SelectNextControl(caja, True, True, False, True)
        ElseIf e.KeyChar = "*"c Then
            Dim t() As String = Tabla(caja)
            MdBuscador.Buscar_Tabla(t(0), t(3), t(1), t(2), t(4))
            If MdBuscador.Campo_clave_tablas <> "0" Then
                caja.Text = MdBuscador.Campo_numero_tablas
                caja.Tag = MdBuscador.Campo_clave_tablas
                Descripcion(caja).Text = MdBuscador.Campo_descripcion_tablas
                If caja Is txtProveedor OrElse caja Is txtMoneda Then CargarCuotas()
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub Codigo_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtProveedor.Validated, txtMoneda.Validated, txtFormaPago.Validated, txtComprobante.Validated
        Dim caja As TextBox = CType(sender, TextBox)
        Dim t() As String = Tabla(caja)
        If caja.Text.Trim = "" Then
            caja.Tag = 0
            Descripcion(caja).Text = ""
        Else
            Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, caja, Descripcion(caja), t(1), t(0), t(3), t(2), EmpCodigo))
        End If
        If caja Is txtProveedor OrElse caja Is txtMoneda Then CargarCuotas()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrabar.Click
        Dim elegidas As DataRow() = cuotas.Select("PAGAR = True")
        If Val(txtProveedor.Tag) = 0 Then
            Mensaje("Ingrese código de Proveedor")
            txtProveedor.Focus()
        ElseIf elegidas.Length = 0 Then
            Mensaje("Seleccione las cuotas a pagar")
            dgCuotas.Focus()
        ElseIf Val(txtFormaPago.Tag) = 0 Then
            Mensaje("Ingrese la Forma de Pago")
            txtFormaPago.Focus()
        ElseIf Val(txtComprobante.Tag) = 0 Then
            Mensaje("Ingrese Tipo de Comprobante")
            txtComprobante.Focus()
        ElseIf txtNumero.Text.Trim = "" Then
            Mensaje("Ingrese Número de Comprobante")
            txtNumero.Focus()
        ElseIf Not IsDate(txtFecha.Text) Then
            Mensaje("Ingrese Fecha de Pago")
            txtFecha.Focus()
        ElseIf Not ControlFechaCierre(txtFecha.Text) Then
            Mensaje("Verifique la Fecha ingresada, debe ser mayor a la Fecha de Cierre actual")
            txtFecha.Focus()
        Else
            Pagar(elegidas)
        End If
    End Sub

    ''' <summary>
    ''' One receipt in the instalments' currency, paid by one method for the sum of the ticked
    ''' balances; each ticked instalment gets its whole balance (ImpRecibo), in due-date order.
    ''' </summary>
    Private Sub Pagar(ByVal elegidas As DataRow())
        Dim moneda As Long = CLng(txtMoneda.Tag)
        Dim decimales As Integer = DecimalMoneda(moneda)
        Dim cotizacion As DataRow = Moneda_Cotizacion(EmpCodigo, moneda, txtFecha.Text).Tables(0).Rows(0)
        Dim detFactura As New DataTable("detFactura")
        For Each columna As String In {"CodCompra", "Cuota", "CodMoneda", "CantidadDecimales"}
            detFactura.Columns.Add(columna, GetType(Long))
        Next
        For Each columna As String In {"Importe", "ImpRecibo", "CotizacionDebito", "CotizacionDia", "SaldoMonedaPrincipal"}
            detFactura.Columns.Add(columna, GetType(Decimal))
        Next
        Dim total As Decimal = 0
        For Each cuota As DataRow In elegidas
            detFactura.Rows.Add(cuota("CODCOMPRA"), cuota("NUMEROCUOTA"), cuota("CODMONEDA"), decimales,
                                cuota("SALDOCUOTA"), cuota("SALDOCUOTA"), cuota("COTIZACION1"), cuota("COTIZACION1"), cuota("SALDOMONEDAPRINCIPAL"))
            total += CDec(cuota("SALDOCUOTA"))
        Next
        ' The amount and rates go as the screens show them ("1234,5"); the data class turns them into SQL.
        Dim detFormaPago As New DataTable("detFormaPago")
        For Each columna As String In {"CodTipoPago", "CodMoneda", "Importe", "Cotizacion1", "Cotizacion2", "DecimalMonedaPrincipal"}
            detFormaPago.Columns.Add(columna)
        Next
        detFormaPago.Rows.Add(txtFormaPago.Tag, moneda, CStr(total), CStr(cotizacion("Cotizacion1Venta")), CStr(cotizacion("Cotizacion2Venta")), DecimalMoneda(CLng(cotizacion("Moneda1"))))
        Dim recibo As Long = SentRaltetix.Insertar_Recibo(UsuCodigo, SucCodigo, EmpCodigo, CLng(txtComprobante.Tag), txtNumero.Text.Trim, "1", txtFecha.Text, "0", moneda,
                                                          Sql(cotizacion("Cotizacion1Venta")), Sql(cotizacion("Cotizacion2Venta")), CLng(txtProveedor.Tag),
                                                          detFormaPago, detFactura, New DataTable("detCheque"), decimales, "0", Sql(total))
        If recibo > 0 Then
            txtRecibo.Text = CStr(recibo)
            Mensaje("Registro guardado correctamente")
        Else
            Mensaje("El registro no se ha guardado")
        End If
        CargarCuotas()
    End Sub

    ''' <summary>Deletes the receipt this screen made last; the instalments it paid get their balance back.</summary>
    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEliminar.Click
        If Val(txtRecibo.Text) = 0 Then
            Mensaje("No hay un pago para eliminar")
            Exit Sub
        End If
        Dim confirmar As New frmMensaje
        confirmar.lblMensaje.Text = "Esta seguro de eliminar?"
        If confirmar.ShowDialog() <> DialogResult.Yes Then Exit Sub
        Dim recibo As DataRow = SentRaltetix.DsRecorrerDescripcion(CLng(txtRecibo.Text), EmpCodigo).Tables(0).Rows(0)
        Dim detFactura As New DataTable("detFactura")
        detFactura.Columns.Add("CodCompra", GetType(Long))
        detFactura.Columns.Add("Cuota", GetType(Long))
        detFactura.Columns.Add("Importe", GetType(Decimal))
        detFactura.Columns.Add("CotizacionDebito")
        Dim lector As SqlDataReader = SentRaltetix.Raltetix_FacturaAfectada(CLng(txtRecibo.Text), EmpCodigo)
        Try
            While lector.Read()
                detFactura.Rows.Add(lector("CODCOMPRA"), lector("NUMEROCUOTA"), lector("IMPORTEDEBITO"), lector("COTIZACION1DEBITO"))
            End While
        Finally
            lector.Close()
        End Try
        If SentRaltetix.Eliminar(txtRecibo.Text, detFactura, CLng(recibo("CODSUCURSAL")), EmpCodigo, CLng(recibo("CODPROVEEDOR")), CLng(recibo("CODCOMPROBANTE")),
                                 recibo("NUMCOMPROBANTE").ToString, CLng(recibo("CODMONEDA")), recibo("COTIZACION1MR").ToString, recibo("COTIZACION2MR").ToString,
                                 UsuCodigo, recibo("FECHAPAGO").ToString, recibo("IMPORTEMONEDARECIBO").ToString) Then
            txtRecibo.Text = ""
            Mensaje("Registro eliminado correctamente")
        End If
        CargarCuotas()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNuevo.Click
        Limpiar()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBuscar.Click
        Codigo_KeyPress(txtProveedor, New KeyPressEventArgs("*"c))
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrimero.Click
        bsCuotas.MoveFirst()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAnterior.Click
        bsCuotas.MovePrevious()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSiguiente.Click
        bsCuotas.MoveNext()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUltimo.Click
        bsCuotas.MoveLast()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSalir.Click
        Close()
    End Sub

    ''' <summary>0 for a currency without decimals, otherwise the session's decimals for amounts.</summary>
    Private Function DecimalMoneda(ByVal codMoneda As Long) As Integer
        If Val(sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", CStr(codMoneda), CStr(EmpCodigo))) = 0 Then Return 0
        Return CANDECIMALESIMPORTE
    End Function

    Private Shared Function Sql(ByVal valor As Object) As String
        Return CDec(valor).ToString(CultureInfo.InvariantCulture)
    End Function

End Class
