''' <summary>
''' El detalle de gastos de una factura a pagar, que abre Facturas a Pagar (DebitosProveedores): recibe las
''' líneas que la factura tiene (DtDatos) y los totales de la factura para el debe y el haber; con
''' modificar = 1 deja agregar y quitar líneas (cuenta, tipo de gasto, sucursal, debe o haber, exenta y
''' gravada) y con Aceptar devuelve dtDetalle, con las columnas que graba FacturaAPagarProveedores.
''' </summary>
Public Class ComprasTipoGasto

    Public modificar As Integer
    Public canDecimales As Integer
    Public Codigo As Long
    Public DtDatos As DataTable
    Public TotalExentaDebe, TotalExentaHaber, TotalGravadaDebe, TotalGravadaHaber As Decimal
    Public dtDetalle As DataTable

    Private sentFuncion As New Funcion.Funcion

    Private Sub ComprasTipoGasto_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        dtDetalle = ComprasFormaPagoCONRETENCION.Tabla("dtDetalle", DtDatos, "LIN", "CODCOMPRA", "CODPLANCUENTA", "NUMPLANCUENTA",
            "DESPLANCUENTA", "IMPORTEEXENTA", "IMPORTEGRAVADA", "MOVIMIENTO", "DESMOVIMIENTO", "CODTIPOGASTO", "NUMTIPOGASTO",
            "DESTIPOGASTO", "CODSUCURSAL", "NUMSUCURSAL")
        For i As Integer = 0 To dtDetalle.Rows.Count - 1
            dtDetalle.Rows(i)("LIN") = i + 1
        Next
        TxtExenta.TxtMonedaDecimales = canDecimales
        TxtGravada.TxtMonedaDecimales = canDecimales
        dgDetalle.DataSource = dtDetalle
        For Each c As Control In {txtCuenta, txtTipoGasto, txtSucursal, rbDebe, rbHaber, TxtExenta, TxtGravada, cmdAgregar, cmdQuitar}
            c.Enabled = (modificar = 1)
        Next
    End Sub

    Private Sub cmdAgregar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAgregar.Click
        Dim codCuenta As Long = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", txtCuenta.Text.Trim, EmpCodigo)
        Dim codTipoGasto As Long = sentFuncion.Validar_Tabla("CODTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", txtTipoGasto.Text.Trim, EmpCodigo)
        Dim codSucursal As Long = sentFuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", txtSucursal.Text.Trim, EmpCodigo)
        If codCuenta = 0 Then
            Mensaje("Ingrese una cuenta", WinPopup1) : txtCuenta.Focus() : Exit Sub
        ElseIf CDec(TxtExenta.TxtMonedaBase) + CDec(TxtGravada.TxtMonedaBase) = 0 Then
            Mensaje("Ingrese el Importe", WinPopup1) : TxtExenta.Focus() : Exit Sub
        End If
        dtDetalle.Rows.Add(dtDetalle.Rows.Count + 1, Codigo, codCuenta, txtCuenta.Text.Trim,
            sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", codCuenta, EmpCodigo),
            TxtExenta.Text, TxtGravada.Text, If(rbDebe.Checked, 0, 1), If(rbDebe.Checked, "DEBE", "HABER"), codTipoGasto,
            txtTipoGasto.Text.Trim, If(codTipoGasto = 0, "", sentFuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", codTipoGasto, EmpCodigo)),
            codSucursal, txtSucursal.Text.Trim)
        For Each c As TextBox In {txtCuenta, txtTipoGasto, txtSucursal, TxtExenta, TxtGravada}
            c.Text = ""
        Next
        txtCuenta.Focus()
    End Sub

    Private Sub cmdQuitar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQuitar.Click
        If dtDetalle.Rows.Count = 0 Then Exit Sub
        dtDetalle.Rows.RemoveAt(dgDetalle.CurrentRowIndex)
        For i As Integer = 0 To dtDetalle.Rows.Count - 1
            dtDetalle.Rows(i)("LIN") = i + 1
        Next
    End Sub

    ''' <summary>Las líneas del debe suman exenta y gravada de la factura; las del haber, su total (con el IVA).</summary>
    Private Sub cmdAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAceptar.Click
        If modificar = 1 Then
            Dim debe, haber As Decimal
            Dim hayDebe, hayHaber As Boolean
            For Each fila As DataRow In dtDetalle.Rows
                If CInt(fila("MOVIMIENTO")) = 0 Then
                    debe += CDec(fila("IMPORTEEXENTA")) + CDec(fila("IMPORTEGRAVADA")) : hayDebe = True
                Else
                    haber += CDec(fila("IMPORTEEXENTA")) + CDec(fila("IMPORTEGRAVADA")) : hayHaber = True
                End If
            Next
            If (hayDebe AndAlso debe <> TotalExentaDebe + TotalGravadaDebe) OrElse (hayHaber AndAlso haber <> TotalExentaHaber + TotalGravadaHaber) Then
                Mensaje("El total de Gastos ingresados no coincide con el total de la Factura", WinPopup1)
                Exit Sub
            End If
        End If
        DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

End Class
