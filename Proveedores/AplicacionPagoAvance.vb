Imports System.Data.SqlClient
Imports System.Xml

''' <summary>
''' Movimientos > Aplicar Pagos en Avance: lists a supplier's advance payments (receipts of TIPPAGO "0",
''' with their balance SALDORECIBO), and for the one chosen the supplier's instalments with a balance in
''' its currency (Debitos_Proveedor) and the applications already made (ReciboAplicado_Facturas).
''' Aplicar spreads the advance's balance over the ticked instalments in due-date order through
''' Modificar_Recibo; Eliminar undoes the chosen application through EliminarAplicacionRecibo.
''' </summary>
Partial Public Class AplicacionPagoAvance
    Private SentRaltetix As New SentRaltetix.Raltetix
    Private sentFuncion As New Funcion.Funcion
    Private recibos As New DataTable
    Private cuotas As New DataTable
    Private aplicaciones As New DataTable
    Private cargandoRecibos As Boolean

    Public Sub New()
        InitializeComponent()
        Columna(dgRecibos, "CODRALTETIX", "Recibo")
        Columna(dgRecibos, "NUMCOMPROBANTE", "Número")
        Columna(dgRecibos, "FECHAPAGO", "Fecha")
        Columna(dgRecibos, "DESMONEDARECIBO", "Moneda")
        Columna(dgRecibos, "IMPORTEMONEDARECIBO", "Importe")
        Columna(dgRecibos, "SALDOMONEDARECIBO", "Saldo")
        dgCuotas.Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = "APLICAR", .HeaderText = "Aplicar"})
        Columna(dgCuotas, "DESCOMPROBANTE", "Comprobante")
        Columna(dgCuotas, "NUMCOMPRA", "Número")
        Columna(dgCuotas, "NUMEROCUOTA", "Cuota")
        Columna(dgCuotas, "FECHAVCTO", "Vencimiento")
        Columna(dgCuotas, "SALDOCUOTA", "Saldo")
        Columna(dgAplicaciones, "CODAPLICADA", "Aplicación")
        Columna(dgAplicaciones, "FECHAAPLICACION", "Fecha")
        Columna(dgAplicaciones, "NUMVENTA", "Número")
        Columna(dgAplicaciones, "CODNUMEROCUOTA", "Cuota")
        Columna(dgAplicaciones, "IMPORTEDEBITO", "Importe")
    End Sub

    Private Sub Columna(ByVal grilla As DataGridView, ByVal campo As String, ByVal titulo As String)
        grilla.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = campo, .HeaderText = titulo, .ReadOnly = True})
    End Sub

    Private Sub AplicacionPagoAvance_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Configuraciones()
        ' Applying writes to the advance, so it follows the permission to add that the menu set on cmdNuevo.
        cmdGrabar.Enabled = cmdNuevo.Enabled
    End Sub

    Public Sub Configuraciones()
        Dim file As New System.IO.FileInfo(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + "\ElriVo.xml")
        Dim xmldoc As New XmlDocument
        xmldoc.Load(file.FullName)
        For Each node As XmlNode In xmldoc.Item("configuration").Item("Usuario")
            If node.Name = "add" AndAlso node.Attributes.GetNamedItem("key").Value = "AplicacionPagoAvance" Then
                Me.WindowState = If(node.Attributes.GetNamedItem("value").Value = "1", FormWindowState.Maximized, FormWindowState.Normal)
            End If
        Next
    End Sub

    Private Sub Limpiar()
        txtProveedor.Text = ""
        txtProveedor.Tag = 0
        lblProveedor.Text = ""
        txtFecha.Text = Today.ToString("dd/MM/yyyy")
        CargarRecibos(0)
        txtProveedor.Focus()
    End Sub

    ''' <summary>The supplier's advance payments, with the one at posicion chosen.</summary>
    Private Sub CargarRecibos(ByVal posicion As Integer)
        cargandoRecibos = True
        recibos = New DataTable("Recibos")
        If Val(txtProveedor.Tag) <> 0 Then
            For Each codigo As DataRow In SentRaltetix.DsRecorrerCodigo(EmpCodigo, "0", "0").Tables(0).Rows
                Dim recibo As DataTable = SentRaltetix.DsRecorrerDescripcion(CLng(codigo("CODRALTETIX")), EmpCodigo).Tables(0)
                If recibo.Rows.Count > 0 AndAlso CLng(recibo.Rows(0)("CODPROVEEDOR")) = CLng(txtProveedor.Tag) Then recibos.Merge(recibo)
            Next
        End If
        bsRecibos.DataSource = recibos
        ' Mono's grids map their columns to the fields only when they are bound, so each is bound again to its new table.
        dgRecibos.DataSource = Nothing
        dgRecibos.DataSource = bsRecibos
        bsRecibos.Position = posicion
        cargandoRecibos = False
        CargarDetalle()
    End Sub

    Private Sub bsRecibos_PositionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles bsRecibos.PositionChanged
        If Not cargandoRecibos Then CargarDetalle()
    End Sub

    ''' <summary>For the chosen advance: the instalments it can pay, none ticked, and its applications.</summary>
    Private Sub CargarDetalle()
        cuotas = New DataTable("Cuotas")
        cuotas.Columns.Add(New DataColumn("APLICAR", GetType(Boolean)) With {.DefaultValue = False})
        aplicaciones = New DataTable("Aplicaciones")
        Dim recibo As DataRowView = TryCast(bsRecibos.Current, DataRowView)
        If recibo IsNot Nothing Then
            Leer(cuotas, SentRaltetix.Debitos_Proveedor(CLng(txtProveedor.Tag), EmpCodigo, CLng(recibo("CODMONEDA"))))
            Leer(aplicaciones, SentRaltetix.ReciboAplicado_Facturas(CLng(recibo("CODRALTETIX")), EmpCodigo))
        End If
        bsCuotas.DataSource = cuotas
        bsAplicaciones.DataSource = aplicaciones
        dgCuotas.DataSource = Nothing
        dgCuotas.DataSource = bsCuotas
        dgAplicaciones.DataSource = Nothing
        dgAplicaciones.DataSource = bsAplicaciones
    End Sub

    Private Shared Sub Leer(ByVal tabla As DataTable, ByVal lector As SqlDataReader)
        Try
            tabla.Load(lector)
        Finally
            lector.Close()
        End Try
    End Sub

    Private Sub dgCuotas_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgCuotas.CurrentCellDirtyStateChanged
        ' A tick counts at once, not only when the cell is left.
        dgCuotas.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub txtProveedor_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtProveedor.KeyPress
        If e.KeyChar = ChrW(eKeyAscii.vbKeyReturn) Then
            txtFecha.Focus()
        ElseIf e.KeyChar = "*"c Then
            MdBuscador.Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor")
            If MdBuscador.Campo_clave_tablas <> "0" Then
                txtProveedor.Text = MdBuscador.Campo_numero_tablas
                txtProveedor.Tag = MdBuscador.Campo_clave_tablas
                lblProveedor.Text = MdBuscador.Campo_descripcion_tablas
                CargarRecibos(0)
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub txtProveedor_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtProveedor.Validated
        If txtProveedor.Text.Trim = "" Then
            txtProveedor.Tag = 0
            lblProveedor.Text = ""
        Else
            Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, txtProveedor, lblProveedor, "CODPROVEEDOR", "PROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "NUMPROVEEDOR", EmpCodigo))
        End If
        CargarRecibos(0)
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrabar.Click
        Dim recibo As DataRowView = TryCast(bsRecibos.Current, DataRowView)
        Dim elegidas As DataRow() = cuotas.Select("APLICAR = True")
        If recibo Is Nothing Then
            Mensaje("Elija el Pago en Avance a aplicar")
            txtProveedor.Focus()
        ElseIf elegidas.Length = 0 Then
            Mensaje("Seleccione las cuotas a aplicar")
            dgCuotas.Focus()
        ElseIf CDec(recibo("SALDOMONEDARECIBO")) <= 0 Then
            Mensaje("El Pago en Avance no tiene saldo")
        ElseIf Not IsDate(txtFecha.Text) Then
            Mensaje("Ingrese Fecha de Aplicación")
            txtFecha.Focus()
        ElseIf Not ControlFechaCierre(txtFecha.Text) Then
            Mensaje("Verifique la Fecha ingresada, debe ser mayor a la Fecha de Cierre actual")
            txtFecha.Focus()
        Else
            Aplicar(recibo.Row, elegidas)
        End If
    End Sub

    ''' <summary>
    ''' The advance's balance goes to the ticked instalments in due-date order, each up to its own
    ''' balance (Importe1, Importe and ImpRecibo); the receipt's payment rows give what each method has
    ''' left in the main currency (SaldoFC).
    ''' </summary>
    Private Sub Aplicar(ByVal recibo As DataRow, ByVal elegidas As DataRow())
        Dim codigo As Long = CLng(recibo("CODRALTETIX"))
        Dim decimales As Integer = DecimalMoneda(CLng(recibo("CODMONEDA")))
        Dim detFactura As New DataTable("detFactura")
        For Each columna As String In {"Codventa", "Cuota", "CodMoneda", "CantidadDecimales", "CodPagare"}
            detFactura.Columns.Add(columna, GetType(Long))
        Next
        For Each columna As String In {"Importe", "Importe1", "ImpRecibo", "CotizacionDebito", "CotizacionDia", "SaldoMonedaPrincipal"}
            detFactura.Columns.Add(columna, GetType(Decimal))
        Next
        detFactura.Columns.Add("FechaAplicacion")
        Dim saldo As Decimal = CDec(recibo("SALDOMONEDARECIBO"))
        For Each cuota As DataRow In elegidas
            Dim importe As Decimal = Math.Min(CDec(cuota("SALDOCUOTA")), saldo)
            If importe <= 0 Then Exit For
            saldo -= importe
            detFactura.Rows.Add(cuota("CODCOMPRA"), cuota("NUMEROCUOTA"), cuota("CODMONEDA"), decimales, 0,
                                importe, importe, importe, cuota("COTIZACION1"), cuota("COTIZACION1"), cuota("SALDOMONEDAPRINCIPAL"), txtFecha.Text)
        Next
        Dim detFormaCobro As New DataTable("detFormaCobro")
        For Each columna As String In {"CodMoneda", "CodTipoCobro", "CantidadDecimales", "DecimalMonedaPrincipal"}
            detFormaCobro.Columns.Add(columna, GetType(Long))
        Next
        For Each columna As String In {"Importe", "SaldoFC", "Cotizacion1", "Cotizacion2", "Cotizacion1Hoy", "Cotizacion2Hoy", "Cotizacion1ReciboHoy", "Cotizacion2ReciboHoy"}
            detFormaCobro.Columns.Add(columna, GetType(Decimal))
        Next
        Dim principal As Integer = DecimalMoneda(CLng(Val(sentFuncion.Descripcion_Tabla("MONEDA1", "CONFIGURACION", "CODEMPRESA", CStr(EmpCodigo), CStr(EmpCodigo)))))
        Dim lector As SqlDataReader = SentRaltetix.Raltetix_FormaPago(codigo, EmpCodigo)
        Try
            While lector.Read()
                ' The payment rows come once per cheque; each currency and method counts once.
                If detFormaCobro.Select("CodMoneda = " & CLng(lector("CODMONEDA")) & " AND CodTipoCobro = " & CLng(lector("CODTIPOPAGO"))).Length = 0 Then
                    detFormaCobro.Rows.Add(lector("CODMONEDA"), lector("CODTIPOPAGO"), DecimalMoneda(CLng(lector("CODMONEDA"))), principal,
                                           lector("SALDO"), lector("SALDOMONEDAPRINCIPAL"), lector("COTIZACION1"), lector("COTIZACION2"),
                                           lector("COTIZACION1"), lector("COTIZACION2"), lector("COTIZACION1MR"), lector("COTIZACION2MR"))
                End If
            End While
        Finally
            lector.Close()
        End Try
        Dim vacia As New DataTable
        If SentRaltetix.Modificar_Recibo(codigo, UsuCodigo, SucCodigo, EmpCodigo, CLng(recibo("CODCOMPROBANTE")), recibo("NUMCOMPROBANTE").ToString, "0", txtFecha.Text, 0,
                                         CLng(recibo("CODMONEDA")), recibo("COTIZACION1MR").ToString, recibo("COTIZACION2MR").ToString, CLng(txtProveedor.Tag),
                                         detFormaCobro, detFactura, vacia, vacia, vacia, vacia, decimales, "0") Then
            Mensaje("Registro guardado correctamente")
        Else
            Mensaje("El registro no se ha guardado")
        End If
        CargarRecibos(bsRecibos.Position)
    End Sub

    ''' <summary>Undoes the chosen application of the chosen advance: balances back, its rows removed.</summary>
    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEliminar.Click
        Dim recibo As DataRowView = TryCast(bsRecibos.Current, DataRowView)
        Dim aplicacion As DataRowView = TryCast(bsAplicaciones.Current, DataRowView)
        If aplicacion Is Nothing Then
            Mensaje("Seleccione la aplicación a eliminar")
            Exit Sub
        End If
        Dim confirmar As New frmMensaje
        confirmar.lblMensaje.Text = "Esta seguro de eliminar?"
        If confirmar.ShowDialog() <> DialogResult.Yes Then Exit Sub
        Dim detFactura As New DataTable("detFactura")
        For Each columna As String In {"CodAplicada", "Codventa", "Cuota"}
            detFactura.Columns.Add(columna, GetType(Long))
        Next
        detFactura.Columns.Add("Importe", GetType(Decimal))
        For Each fila As DataRow In aplicaciones.Select("CODAPLICADA = " & CLng(aplicacion("CODAPLICADA")))
            detFactura.Rows.Add(fila("CODAPLICADA"), fila("CODVENTA"), fila("CODNUMEROCUOTA"), fila("IMPORTEDEBITO"))
        Next
        Dim vacia As New DataTable
        If SentRaltetix.EliminarAplicacionRecibo(recibo("CODRALTETIX").ToString, detFactura, EmpCodigo, UsuCodigo, SucCodigo, CLng(recibo("CODCOMPROBANTE")),
                                                 recibo("NUMCOMPROBANTE").ToString, "0", txtFecha.Text, 0, CLng(recibo("CODMONEDA")),
                                                 recibo("COTIZACION1MR").ToString, recibo("COTIZACION2MR").ToString, CLng(txtProveedor.Tag),
                                                 vacia, vacia, vacia, vacia, vacia, DecimalMoneda(CLng(recibo("CODMONEDA"))), "0") Then
            Mensaje("Registro eliminado correctamente")
        End If
        CargarRecibos(bsRecibos.Position)
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNuevo.Click
        Limpiar()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBuscar.Click
        txtProveedor_KeyPress(txtProveedor, New KeyPressEventArgs("*"c))
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrimero.Click
        bsRecibos.MoveFirst()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAnterior.Click
        bsRecibos.MovePrevious()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSiguiente.Click
        bsRecibos.MoveNext()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUltimo.Click
        bsRecibos.MoveLast()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSalir.Click
        Close()
    End Sub

    ''' <summary>0 for a currency without decimals, otherwise the session's decimals for amounts.</summary>
    Private Function DecimalMoneda(ByVal codMoneda As Long) As Integer
        If Val(sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", CStr(codMoneda), CStr(EmpCodigo))) = 0 Then Return 0
        Return CANDECIMALESIMPORTE
    End Function

End Class
