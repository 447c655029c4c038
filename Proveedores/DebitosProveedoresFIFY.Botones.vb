' Wires the form's toolbar buttons to its record operations, moves through the rows of
' dsRecorrer's "Table", prepares the controls for a new debit and decides whether an existing
' voucher may be edited. Each navigation method does the same steps in order: reset EstadoDetalle
' and EstadoDetalle2, call VerificarDatos, move the binding position, then rebind through
' AsignarDataBinds. Nuevo clears the entry fields, rebuilds the detail tables and sets cmdGrabar's
' caption to "&Grabar". Modificar runs a chain of database checks and, once the user confirms,
' sets the caption to "&GrabarMod.". MoverLinea frames a given control with six line controls.
Imports System.Data.SqlClient

Partial Public Class DebitosProveedores
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The argument is late bound, so it must expose Location, Width and Height. Example: a control
    ''' at (100,50) with width 80 puts Linea1 at (98,25), 3 wide and 45 high. Linea6 runs from
    ''' (98,25), 64 wide. Linea2 sits at y 69 and is 84 wide. Together they outline a tab shape that
    ''' reaches 25 pixels above the control.
    ''' </summary>
    Public Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)

        ' The lines are raised above the other controls so the frame stays visible over them.
        Linea1.BringToFront()
        Linea2.BringToFront()
        Linea3.BringToFront()
        Linea4.BringToFront()
        Linea5.BringToFront()
        Linea6.BringToFront()

        ' Mostrar hides or shows all six lines together, and SetBounds still repositions them
        ' either way.
        Linea1.Visible = Mostrar
        Linea2.Visible = Mostrar
        Linea3.Visible = Mostrar
        Linea4.Visible = Mostrar
        Linea5.Visible = Mostrar
        Linea6.Visible = Mostrar
        Linea1.SetBounds(a.Location.X - 2, a.Location.Y - 25, 3, 45)
        Linea2.SetBounds(a.Location.X - 2, a.Location.Y + 19, (a.Width + 4), 3)
        Linea3.SetBounds(a.Location.X + a.Width - 1, a.Location.Y - 2, 3, a.Height + 2)
        Linea4.SetBounds(a.Location.X + a.Width - 16, a.Location.Y - 2, 15, 3)
        Linea5.SetBounds(a.Location.X + a.Width - 18, a.Location.Y - 25, 3, 25)
        Linea6.SetBounds(a.Location.X - 2, a.Location.Y - 25, a.Width - 16, 3)

    End Sub


    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdbuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        BuscarXNumero()
    End Sub

    Public Sub Primero()
        EstadoDetalle = 0
        EstadoDetalle2 = 0
        VerificarDatos()
        Me.BindingContext(dsRecorrer, "Table").Position = 0
        AsignarDataBinds(dsRecorrer)
    End Sub

    Public Sub Siguiente()
        EstadoDetalle = 0
        EstadoDetalle2 = 0
        VerificarDatos()
        ' The form's CurrencyManager keeps Position inside the list, so at the last row this
        ' leaves the position on that row.
        Me.BindingContext(dsRecorrer, "Table").Position += 1
        AsignarDataBinds(dsRecorrer)
    End Sub

    Public Sub Anterior()
        EstadoDetalle = 0
        EstadoDetalle2 = 0
        VerificarDatos()
        Me.BindingContext(dsRecorrer, "Table").Position -= 1
        AsignarDataBinds(dsRecorrer)
    End Sub

    Public Sub Ultimo()
        EstadoDetalle = 0
        EstadoDetalle2 = 0
        VerificarDatos()
        ' The last index is Count - 1, so a table of 5 rows lands on position 4.
        Me.BindingContext(dsRecorrer, "Table").Position = Me.BindingContext(dsRecorrer, "Table").Count - 1
        AsignarDataBinds(dsRecorrer)
    End Sub

    Private Sub Nuevo()
        Me.TextBox2.Focus()
        ' The branch number is looked up from SucCodigo and EmpCodigo, while the Tag keeps the
        ' branch code itself.
        TextBox17.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        TextBox17.Tag = SucCodigo
        Label9.Text = SucDescripcion
        TxtMoneda9.Text = ""
        limpiardetallepago()
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox6.Text = ""
        Me.Fecha1.Text = Today.ToShortDateString
        Me.Fecha2.Text = Today.ToShortDateString
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox1.Text = ""
        Label21.Text = ""

        Me.TextBox14.Text = ""
        Label36.Text = ""

        Me.TextBox22.Text = ""
        Me.TextBox13.Text = ""
        Me.TxtMoneda6.Text = ""
        Me.TxtMoneda3.Text = ""
        Me.TxtMoneda7.Text = ""
        Me.TxtMoneda8.Text = ""
        Me.TxtMoneda25.Text = ""
        Me.TxtMoneda14.Text = ""
        Me.TxtMoneda29.Text = ""
        Me.TxtMoneda15.Text = ""
        Me.TxtMoneda17.Text = ""
        Me.TxtMoneda11.Text = ""
        Me.TxtMoneda12.Text = ""
        Me.TextBox7.Text = ""
        Me.NumericUpDown1.Text = 1
        Label10.Text = ""
        Label11.Text = ""
        Label17.Text = ""
        Label16.Text = ""
        Label21.Text = ""
        Label32.Text = ""
        Label34.Text = ""
        MakeTableFpago()
        MakeDataStyleCobranza()
        ' A freshly created DataSet has no tables, so the name lookup returns Nothing and the
        ' installment grid is left unbound.
        myDataSet = New DataSet("detCobranzas")
        DgCuotas.DataSource = myDataSet.tables("detCobranzas")
        Me.textfocus2.Text = "agregarcuotas()"
        Me.TextBox9.Text = 5

        DeshabilitarBotones()
        Me.cmdGrabar.Text = "&Grabar"

        DecimalMoneda()
        ' TextBox6 was cleared above, so the default currency is loaded unless DecimalMoneda has
        ' filled it.
        If Me.TextBox6.Text = "" Then MonedaPredeterminada()
        CentroCostoPredeterminada()
        ' The dates are set again after the default-loading routines have run.
        Me.Fecha1.Text = Today.ToShortDateString
        Me.Fecha2.Text = Today.ToShortDateString
        mIVA.Rows.Clear()

        ''Conta
        TxtConta1.Reset = True
        ' Assigning the mask to itself between two Reset calls clears the masked account box, and
        ' Tag 0 marks that no account is selected.
        TxtConta1.Mask = TxtConta1.Mask
        TxtConta1.Reset = True
        TxtConta1.Tag = 0
        TxtConta2.Reset = True
        TxtConta2.Mask = TxtConta2.Mask
        TxtConta2.Reset = True
        TxtConta2.Tag = 0
        TipoGastoPredeterminado()


        MakeTableFormaPago()
        MakeTableCheque()
        MakeTableTarjeta()
        MakeTableNotaCredito()
        PorcentajePredeterminado()
        RadioButton1.Checked = True
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        ' These flags are zeroed so that nothing from a previous record carries into the new one.
        tempGenerar = 0
        modificaPagos = 0
        Me.Label42.Text = ""

        Me.Label42.Text = "####"

        Me.TextBox2.Focus()

    End Sub

    Private Sub Modificar()
        Dim intCodCompra As Long
        Dim NumeroOrden, NumeroBoleta, CodDebito As String
        Dim Temp As frmMensaje

        ' The result is compared as text, so any linked CODCONCOMPRA other than "0" means the
        ' purchase ledger already holds the voucher.
        If sentFuncion.Descripcion_Tabla("ISNULL(CODCONCOMPRA, 0)", "CONCOMPRAS", "CODCOMPRA", Val(TextBox8.Text), EmpCodigo) <> "0" Then
            Mensaje("Este comprobante no se puede modificar porque ya fue generado en el Libro de Compras", WinPopup1)
            Exit Sub
        End If
        ' Only vouchers with ESTADO "5" can be edited here, and any other state is sent to the
        ' stock path.
        If sentFuncion.Descripcion_Tabla("ESTADO", "COMPRAS", "CODCOMPRA", Val(TextBox8.Text), EmpCodigo) <> "5" Then
            Mensaje("Este comprobante se debe modificar por Stock", WinPopup1)
            Exit Sub
        End If
        If RadioButton2.Checked Then
            ' When RadioButton2 is checked, the amount in TxtMoneda7 must pass ComparaSaldo
            ' against the voucher's balance.
            If Not sentDebitosProveedores.ComparaSaldo(Val(TextBox8.Text.Trim), TxtMoneda7.Text, EmpCodigo) Then
                Mensaje("Este Comprobante no se puede modificar", WinPopup1)
                Exit Sub
            End If
        End If

        intCodCompra = Val(TextBox8.Text)

        ' Maximo is fed SQL text built from Val of the order number, so a non-numeric entry
        ' becomes 0.
        If sentFuncion.Maximo("CODAFECTADA", "ORDENPAGOCHEQUE WHERE NROORDEN = " & Val(TextBox13.Text) & " ") > 0 Then

            NumeroOrden = sentFuncion.Maximo("CODDEBITO", "ORDENPAGOCHEQUE WHERE NROORDEN = " & Val(TextBox13.Text) & "")
            NumeroBoleta = sentFuncion.Maximo("NUMBOLETA", "DEBITOS WHERE CODDEBITO = " & Val(NumeroOrden) & "")
            CodDebito = sentFuncion.Maximo("CODDEBITO", "COMPRASCHEQUESEMITIDOS WHERE CODDEBITO = " & Val(NumeroOrden) & "")
            ' Not binds tighter than And, and And evaluates both sides. Editing is refused when a
            ' slip number exists (for example "1234") and COMPRASCHEQUESEMITIDOS has no matching
            ' debit ("0").
            If Not Val(NumeroBoleta) = 0 And CDbl(CodDebito) = 0 Then
                Mensaje("No se puede modificar porque tiene aplicado el cheque Nº " & NumeroBoleta & " ", WinPopup1)
                Exit Sub
            End If
        End If
        ' Any retention, credit note or applied payment tied to this purchase ends the edit with a
        ' message.
        If sentFuncion.Maximo("CODCOMPRA", "PAGORETENFACTURA WHERE CODCOMPRA = " & intCodCompra & " ") > 0 Then
            Mensaje("Este Comprobante no se puede Modificar, ya posee Retencion", WinPopup1)
            Exit Sub
        End If
        If sentFuncion.Maximo("CODCOMPRA", "PAGONOTACREDITO WHERE CODCOMPRA = " & intCodCompra & " ") > 0 Then
            Mensaje("Este Comprobante no se puede Modificar, posee Nota de Credito", WinPopup1)
            Exit Sub
        End If

        If sentFuncion.Maximo("CODCOMPRA", "FACTURAPAGOAFECTADA WHERE CODCOMPRA = " & intCodCompra & " ") > 0 Then
            Mensaje("Este comprobante no se puede modificar porque ya tiene pagos aplicados", WinPopup1)
            Exit Sub
        End If

        ' Nothing is unlocked until the user answers Yes in the confirmation dialog.
        Temp = New frmMensaje
        Temp.lblMensaje.Text = "Desea modificar el Comprobante"
        Temp.ShowDialog()
        If Temp.DialogResult = DialogResult.Yes Then
            DeshabilitarBotones()
            Me.TextBox2.Focus()
            ' Se pone false el textbox de Nro de Orden
            TextBox13.Enabled = False
            ' The caption distinguishes edit mode from the "&Grabar" caption set by Nuevo.
            Me.cmdGrabar.Text = "&GrabarMod."
            ' PAsa el último porcentaje de IVA
            PorcentajePredeterminado()
        End If
        ' The dialog is disposed whether or not the user confirmed.
        Temp.Dispose()
    End Sub
End Class
