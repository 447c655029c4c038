''' <summary>
''' Formas de pago de una factura a pagar, con la retención: la abre Facturas a Pagar (DebitosProveedores).
''' Recibe las formas de pago que la factura ya tiene (detFormaPagoDatos y los detalles de cheques, tarjetas,
''' notas de crédito y retenciones), las muestra y, con modificar = 1, deja agregar y quitar líneas; con
''' Aceptar devuelve en detFormaPago, dtCheque, dtTarjeta, dtNotaCredito y dtRetencion las tablas que graba
''' FacturaAPagarProveedores (una línea LIN por forma de pago, y su detalle con la misma LINEA). Los importes
''' van como texto en el formato de la pantalla ("1.234,50").
''' </summary>
Public Class ComprasFormaPagoCONRETENCION

    Public modificar As Integer
    Public canDecimales As Integer
    Public CodigoCompra As Long
    Public importeTotal As Decimal
    Public NumMoneda As String
    Public DesProveedor As String
    Public CodProveedor As Long
    Public detFormaPagoDatos, detChequeDatos, detTarjetaDatos, detNotaCreditoDatos, detRetencionDatos As DataTable
    Public detFormaPago, dtCheque, dtTarjeta, dtNotaCredito, dtRetencion As DataTable

    Private sentFuncion As New Funcion.Funcion

    Private Sub ComprasFormaPagoCONRETENCION_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        detFormaPago = Tabla("detFormaPago", detFormaPagoDatos, "LIN", "CODTIPOPAGO", "NUMTIPOPAGO", "CODMONEDA", "NUMMONEDA",
                             "COTIZACION1", "COTIZACION2", "IMPORTE", "NUMCAJA", "NUMEROCAJA", "CODCONCEPTO", "NUMCONCEPTO",
                             "DESCONCEPTO", "NUMEROEGRESO")
        dtCheque = Tabla("dtCheque", detChequeDatos, "LINEA", "CODBANCO", "BANCO", "CUENTA", "CODTIPODEBITO", "CODTIPOCHEQUE",
                         "NUMERO", "BENEFICIARIO", "VENCIMIENTO", "CODDEBITO")
        dtTarjeta = Tabla("dtTarjeta", detTarjetaDatos, "LINEA", "CODTARJETA", "TIPOTARJETA", "NUMERO")
        dtNotaCredito = Tabla("dtNotaCredito", detNotaCreditoDatos, "LINEA", "NUMERO")
        dtRetencion = Tabla("dtRetencion", detRetencionDatos, "LINEA", "CODCOMPROBANTERET", "NUMERORET", "FECHARET")
        For Each dt As DataTable In {detFormaPago, dtCheque, dtTarjeta, dtNotaCredito, dtRetencion}
            dt.PrimaryKey = {dt.Columns(0)}
        Next
        lblProveedor.Text = DesProveedor
        TxtCotizacion1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtCotizacion2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtImporte.TxtMonedaDecimales = canDecimales
        TxtTotalFormaPago.TxtMonedaDecimales = canDecimales
        dgFormaPago.DataSource = detFormaPago
        For Each c As Control In Controls
            If TypeOf c Is TextBox AndAlso Not CType(c, TextBox).ReadOnly Then c.Enabled = (modificar = 1)
        Next
        cmdAgregar.Enabled = (modificar = 1)
        cmdQuitar.Enabled = (modificar = 1)
        Totalizar()
        LimpiarLinea()
    End Sub

    ''' <summary>
    ''' Una tabla con las columnas dadas (LIN, LINEA, los códigos y la caja numéricos, el resto texto) y las filas
    ''' recibidas; los importes que llegan como números pasan a texto en el formato de la pantalla.
    ''' </summary>
    Friend Shared Function Tabla(ByVal nombre As String, ByVal datos As DataTable, ByVal ParamArray columnas As String()) As DataTable
        Dim dt As New DataTable(nombre)
        For Each columna As String In columnas
            dt.Columns.Add(columna, If(columna.StartsWith("LIN") OrElse columna.StartsWith("COD") OrElse columna = "NUMCAJA", GetType(Long), GetType(String)))
        Next
        If datos IsNot Nothing Then
            For Each fila As DataRow In datos.Rows
                Dim nueva As DataRow = dt.NewRow
                For Each columna As String In columnas
                    If datos.Columns.Contains(columna) AndAlso Not IsDBNull(fila(columna)) Then
                        nueva(columna) = If(dt.Columns(columna).DataType Is GetType(String) AndAlso IsNumeric(fila(columna)) AndAlso Not TypeOf fila(columna) Is String,
                                            Format(fila(columna), "#,##0.##"), fila(columna))
                    End If
                Next
                dt.Rows.Add(nueva)
            Next
        End If
        Return dt
    End Function

    Private Sub LimpiarLinea()
        For Each c As TextBox In {txtTipoPago, txtCaja, txtConcepto, txtBanco, txtCuenta, txtTipoDebito, txtTipoCheque, txtTarjeta,
                                  txtComprobanteRet, txtNumero, txtBeneficiario}
            c.Text = ""
        Next
        txtMoneda.Text = NumMoneda
        TxtCotizacion1.TextoText(TxtMonedaC1.Text)
        TxtCotizacion2.TextoText(TxtMonedaC1.Text)
        TxtImporte.TextoSQL(Math.Max(0D, importeTotal - CDec(TxtTotalFormaPago.TxtMonedaBase)))
        FechaDocumento.Text = Fecha1.Text
        txtTipoPago.Focus()
    End Sub

    ''' <summary>El total de las formas de pago en la moneda de la factura.</summary>
    Private Sub Totalizar()
        Dim total As Decimal = 0
        For Each fila As DataRow In detFormaPago.Rows
            If CStr(fila("NUMMONEDA")).Trim = NumMoneda Then
                total += CDec(fila("IMPORTE"))
            Else
                total += Math.Round(CDec(fila("IMPORTE")) * CDec(fila("COTIZACION1")) / CDec(TxtMonedaC1.Text), canDecimales)
            End If
        Next
        TxtTotalFormaPago.TextoSQL(total)
    End Sub

    Private Sub cmdAgregar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAgregar.Click
        Dim tipo As String = txtTipoPago.Text.Trim
        Dim codTipoPago As Long = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", tipo, EmpCodigo)
        Dim codMoneda As Long = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", txtMoneda.Text.Trim, EmpCodigo)
        If codTipoPago = 0 Then
            Mensaje("Ingrese una Forma de Pago", WinPopup1) : txtTipoPago.Focus() : Exit Sub
        ElseIf codMoneda = 0 Then
            Mensaje("Ingrese una Moneda", WinPopup1) : txtMoneda.Focus() : Exit Sub
        ElseIf CDec(TxtCotizacion1.TxtMonedaBase) = 0 OrElse CDec(TxtCotizacion2.TxtMonedaBase) = 0 Then
            Mensaje("Ingrese una cotizacion", WinPopup1) : TxtCotizacion1.Focus() : Exit Sub
        ElseIf CDec(TxtImporte.TxtMonedaBase) = 0 Then
            Mensaje("Ingrese el Importe", WinPopup1) : TxtImporte.Focus() : Exit Sub
        End If
        Dim linea As Long = 1
        For Each fila As DataRow In detFormaPago.Rows
            linea = Math.Max(linea, CLng(fila("LIN")) + 1)
        Next
        Dim nueva As DataRow = detFormaPago.NewRow
        If tipo = "EFE" Then
            Dim numCaja As Long = sentFuncion.Validar_Tabla("NUMCAJA", "CAJA", "NUMEROCAJA", txtCaja.Text.Trim, EmpCodigo)
            Dim codConcepto As Long = sentFuncion.Validar_Tabla("CODTIPOEGRESO", "TIPOEGRESO", "NUMTIPOEGRESO", txtConcepto.Text.Trim)
            If numCaja = 0 Then Mensaje("Ingrese una Caja", WinPopup1) : txtCaja.Focus() : Exit Sub
            If codConcepto = 0 Then Mensaje("Ingrese un Concepto", WinPopup1) : txtConcepto.Focus() : Exit Sub
            nueva("NUMCAJA") = numCaja
            nueva("NUMEROCAJA") = txtCaja.Text.Trim
            nueva("CODCONCEPTO") = codConcepto
            nueva("NUMCONCEPTO") = txtConcepto.Text.Trim
            nueva("DESCONCEPTO") = sentFuncion.Descripcion_Tabla3("DESTIPOEGRESO", "TIPOEGRESO", "CODTIPOEGRESO", codConcepto)
        ElseIf tipo.StartsWith("CHE") Then
            Dim codBanco As Long = sentFuncion.Validar_Tabla("CODBANCO", "BANCO", "NUMBANCO", txtBanco.Text.Trim, EmpCodigo)
            Dim codTipoDebito As Long = sentFuncion.Validar_Tabla("CODTIPODEBITO", "TIPODEBITO", "NUMTIPODEBITO", txtTipoDebito.Text.Trim, EmpCodigo)
            Dim codTipoCheque As Long = sentFuncion.Validar_Tabla("CODTIPOCHEQUE", "TIPOCHEQUE", "NUMTIPOCHEQUE", txtTipoCheque.Text.Trim, EmpCodigo)
            If codBanco = 0 Then Mensaje("Ingrese un Banco", WinPopup1) : txtBanco.Focus() : Exit Sub
            If sentFuncion.Validar_Tabla("CODBANCO", "CUENTABANCARIA", "CODBANCO = " & codBanco & " AND NUMCUENTA", txtCuenta.Text.Trim, EmpCodigo) = 0 Then
                Mensaje("Ingrese una Cuenta del Banco", WinPopup1) : txtCuenta.Focus() : Exit Sub
            End If
            If codTipoDebito = 0 Then Mensaje("Ingrese el Tipo de Débito", WinPopup1) : txtTipoDebito.Focus() : Exit Sub
            If codTipoCheque = 0 Then Mensaje("Ingrese el Tipo de Cheque", WinPopup1) : txtTipoCheque.Focus() : Exit Sub
            If Not IsNumeric(txtNumero.Text) Then Mensaje("Ingrese el Número de Cheque", WinPopup1) : txtNumero.Focus() : Exit Sub
            If FechaDocumento.FechaCadena = "" Then Mensaje("Ingrese el Vencimiento", WinPopup1) : FechaDocumento.Focus() : Exit Sub
            dtCheque.Rows.Add(linea, codBanco, txtBanco.Text.Trim, txtCuenta.Text.Trim, codTipoDebito, codTipoCheque, txtNumero.Text.Trim,
                              txtBeneficiario.Text.Trim, FechaDocumento.FechaCadena, 0)
        ElseIf tipo = "TAR" Then
            Dim codTarjeta As Long = sentFuncion.Validar_Tabla("CODTARJETA", "TIPOTARJETA", "NUMTIPOTARJE", txtTarjeta.Text.Trim, EmpCodigo)
            If codTarjeta = 0 Then Mensaje("Ingrese la Tarjeta", WinPopup1) : txtTarjeta.Focus() : Exit Sub
            If txtNumero.Text.Trim = "" Then Mensaje("Ingrese el Número de Tarjeta", WinPopup1) : txtNumero.Focus() : Exit Sub
            dtTarjeta.Rows.Add(linea, codTarjeta, txtTarjeta.Text.Trim, txtNumero.Text.Trim)
        ElseIf tipo = "NC" Then
            If txtNumero.Text.Trim = "" Then Mensaje("Ingrese el Número de la Nota de Crédito", WinPopup1) : txtNumero.Focus() : Exit Sub
            dtNotaCredito.Rows.Add(linea, txtNumero.Text.Trim)
        ElseIf tipo = "RET" Then
            Dim codComprobante As Long = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", txtComprobanteRet.Text.Trim, EmpCodigo)
            If codComprobante = 0 Then Mensaje("Ingrese el Comprobante de Retención", WinPopup1) : txtComprobanteRet.Focus() : Exit Sub
            If txtNumero.Text.Trim = "" Then Mensaje("Ingrese el Número de Retención", WinPopup1) : txtNumero.Focus() : Exit Sub
            If FechaDocumento.FechaCadena = "" Then Mensaje("Ingrese la Fecha de la Retención", WinPopup1) : FechaDocumento.Focus() : Exit Sub
            dtRetencion.Rows.Add(linea, codComprobante, txtNumero.Text.Trim, FechaDocumento.FechaCadena)
        End If
        nueva("LIN") = linea
        nueva("CODTIPOPAGO") = codTipoPago
        nueva("NUMTIPOPAGO") = tipo
        nueva("CODMONEDA") = codMoneda
        nueva("NUMMONEDA") = txtMoneda.Text.Trim
        nueva("COTIZACION1") = TxtCotizacion1.Text
        nueva("COTIZACION2") = TxtCotizacion2.Text
        nueva("IMPORTE") = TxtImporte.Text
        detFormaPago.Rows.Add(nueva)
        Totalizar()
        LimpiarLinea()
    End Sub

    ''' <summary>Quita la forma de pago elegida en la grilla y su detalle.</summary>
    Private Sub cmdQuitar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQuitar.Click
        If detFormaPago.Rows.Count = 0 Then Exit Sub
        Dim linea As Long = CLng(detFormaPago.DefaultView(dgFormaPago.CurrentRowIndex)("LIN"))
        For Each dt As DataTable In {detFormaPago, dtCheque, dtTarjeta, dtNotaCredito, dtRetencion}
            Dim fila As DataRow = dt.Rows.Find(linea)
            If fila IsNot Nothing Then dt.Rows.Remove(fila)
        Next
        Totalizar()
        LimpiarLinea()
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAceptar.Click
        If modificar = 1 AndAlso CDec(TxtTotalFormaPago.Text) <> importeTotal Then
            Mensaje("El total de Forma de Pago ingresado no coincide con el total de la Factura", WinPopup1)
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

End Class
