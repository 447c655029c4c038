' Handles typing in the account field of the supplier debit form. Pressing * opens a lookup over
' PLANCUENTAS and binds the chosen account's number into the field, and Enter moves focus on to
' TextBox4. The balance, debit and partial fields each have handlers with empty bodies.
Imports Funcion.Funcion

Partial Public Class DebitosProveedores
    Inherits System.Windows.Forms.Form


#Region "Cuenta"


    Private Sub TextBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox16.KeyPress

        ' VALOR ASCII DE LA TECLA PRECIONADA
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        ' SE PRECIONO *
        If KeyAscii = 42 Then

            Dim data As New DataSet

            ' The key of the row picked in the search dialog is read afterwards from
            ' MdBuscador.Campo_clave_tablas.
            MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar...", "", "", "", "", "", "", "", "", "", "", "", "", "", "")

            ' Old bindings are cleared first, because adding a second Text binding to the same
            ' control throws.
            Me.TextBox16.DataBindings.Clear() : data.Dispose() : data.Clear()

            ' Val then CStr turns an empty or non-numeric key into "0".
            data = sentFuncion.DsRecorrerTabla("NUMPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", CStr(Val(MdBuscador.Campo_clave_tablas)), Principal.EmpCodigo)
            Me.TextBox16.DataBindings.Add(New System.Windows.Forms.Binding("Text", data, "Table.NUMCODIGO"))

            TextBox16.Text = TextBox16.Text.Trim()

            ' Marks the key as handled so the * is not typed into the field.
            e.Handled = True

            ' SI SE PRECIONO ENTER
        ElseIf KeyAscii = 13 Then

            TextBox4.Focus()

        ElseIf KeyAscii = 0 Then

            e.Handled = True

        End If

    End Sub

#End Region

#Region "Saldo Anterior"

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
    End Sub

#End Region

#Region "Debito Efectivo"

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
    End Sub

#End Region

#Region "Debito Cheque"

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

#End Region

#Region "Saldo Actual"


    Private Sub TxtMoneda1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub


#End Region

#Region "Parcial"

    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating

    End Sub

#End Region



End Class
