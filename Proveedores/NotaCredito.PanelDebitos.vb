''' <summary>
''' The handlers of the panel of other debits the note pays (PanelDebitos): the keys that move between
''' its fields, the grid's click that picks a line, and its buttons: new line, save the line typed
''' (as Enter in the amount does), load the picked line to change it, delete it, and confirm the lines.
''' </summary>
Partial Public Class NotaCredito
    Inherits System.Windows.Forms.Form

    Private Sub TextBox28_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox28.KeyDown
        If e.KeyCode = Keys.Down Then TextBox24.Focus()
    End Sub
    Private Sub TextBox24_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox24.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox28.Focus()
            Case Keys.Down : TextBox27.Focus()
        End Select
    End Sub
    Private Sub TextBox27_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox27.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox24.Focus()
            Case Keys.Down : TextBox26.Focus()
        End Select
    End Sub
    Private Sub TextBox26_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox26.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox27.Focus()
            Case Keys.Down : TxtMoneda20.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda20_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda20.KeyDown
        If e.KeyCode = Keys.Up Then TextBox26.Focus()
    End Sub

    ''' <summary>Picks the clicked line of the grid (LineaSaldo) for CmdCargar2 and CmdBorrar1.</summary>
    Private Sub dgSaldo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgSaldo.MouseUp
        Dim fila As Integer = dgSaldo.HitTest(e.X, e.Y).Row
        If fila < 0 OrElse fila >= detSaldo.Rows.Count Then Exit Sub
        LineaSaldo = CInt(detSaldo.Rows(fila)("Lin"))
        dgSaldo.Select(fila)
    End Sub

    Private Sub CmdNuevo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNuevo1.Click
        EstadoSaldo = 0
        LineaSaldo = 0
        limpiarSaldo()
        TextBox28.Focus()
    End Sub

    Private Sub CmdGrabar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGrabar1.Click
        TxtMoneda20_KeyPress(TxtMoneda20, New KeyPressEventArgs(ChrW(13)))
    End Sub

    ''' <summary>Loads the picked line into the fields; saving it then replaces that line.</summary>
    Private Sub CmdCargar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCargar2.Click
        If LineaSaldo = 0 Then
            Mensaje("Seleccione una cuota del detalle")
            Exit Sub
        End If
        Dim fila As DataRow = detSaldo.Rows(LineaSaldo - 1)
        TextBox28.Text = fila("TipoCompro")
        TextBox28.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox28.Text.Trim, Principal.EmpCodigo)
        TextBox27.Text = fila("NumCompra")
        TextBox27.Tag = fila("CodCompra")
        TextBox26.Text = fila("Cuota")
        TextBox25.Text = fila("Moneda")
        TextBox25.Tag = fila("CodMoneda")
        TxtMoneda19.TextoSQL(fila("CotizacionDebito"))
        TxtMoneda21.TextoText(fila("Saldo"))
        TxtMoneda20.TextoText(fila("Importe"))
        TxtMoneda17.TextoText(fila("ImpRecibo"))
        TextBox29.Text = fila("FecVcto")
        EstadoSaldo = 2
        TxtMoneda20.Focus()
    End Sub

    Private Sub CmdBorrar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBorrar1.Click
        If LineaSaldo = 0 Then
            Mensaje("Seleccione una cuota del detalle")
            Exit Sub
        End If
        detSaldo.Rows.RemoveAt(LineaSaldo - 1)
        For i As Integer = 0 To detSaldo.Rows.Count - 1
            detSaldo.Rows(i)("Lin") = i + 1
        Next
        EstadoSaldo = 0
        LineaSaldo = 0
        limpiarSaldo()
        TotalSaldo()
        TextBox28.Focus()
    End Sub

    ''' <summary>
    ''' The lines must add up to the note (no difference left); the panel then closes and the note's
    ''' own fields come back for its concept and its saving.
    ''' </summary>
    Private Sub cmdConfirmar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfirmar.Click
        TotalSaldo()
        If detSaldo.Rows.Count = 0 OrElse CDec(TxtMoneda15.Text) <> 0 Then
            Mensaje("El total de las cuotas afectadas no coincide con el importe de la Nota de Crédito")
            TextBox28.Focus()
            Exit Sub
        End If
        PanelDebitos.Visible = False
        GroupBox1.Visible = True
        GroupBox2.Visible = True
        GroupBox3.Visible = True
        TextBox13.Focus()
    End Sub

End Class
