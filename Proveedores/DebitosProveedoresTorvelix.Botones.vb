' Implements the toolbar actions of a supplier-debit form: moving through records, preparing a
' blank entry, and deciding whether an existing entry may be edited. Every navigation method
' follows the same order: clear both detail states, call VerificarDatos, move the position of
' dsRecorrer's "Table" through the form's BindingContext, then call AsignarDataBinds to show the
' new row. Nuevo clears the controls, rebuilds the detail tables and fills defaults from Principal
' (branch, cost center, responsible, user). Modificar runs a chain of database checks; the form
' enters edit mode only when every check passes and the user confirms.
Imports Funcion
Imports BD.Funciones

Partial Public Class DebitosProveedoresTorvelix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws a tab-shaped outline of six line controls around control a, which is late-bound, so it
    ''' needs Location, Width and Height members. Example: with a at (100,50), 80 wide and 20 high,
    ''' Linea1 runs down the left from y 25 to 70, Linea2 is the bottom edge at y 69, Linea6 is the
    ''' top at y 25 from x 98 to 162, Linea5 steps down at x 162, Linea4 runs from x 164 to 179 at y
    ''' 48, and Linea3 closes the right side.
    ''' </summary>
    Public Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)

        ' The lines are brought to the front first so they paint over the control they frame
        ' rather than behind it.
        Linea1.BringToFront()
        Linea2.BringToFront()
        Linea3.BringToFront()
        Linea4.BringToFront()
        Linea5.BringToFront()
        Linea6.BringToFront()

        Linea1.Visible = Mostrar
        Linea2.Visible = Mostrar
        Linea3.Visible = Mostrar
        Linea4.Visible = Mostrar
        Linea5.Visible = Mostrar
        Linea6.Visible = Mostrar
        'izq
        Linea1.SetBounds(a.Location.X - 2, a.Location.Y - 25, 3, 45)
        Linea2.SetBounds(a.Location.X - 2, a.Location.Y + 19, a.Width + 4, 3)
        Linea3.SetBounds(a.Location.X + a.Width - 1, a.Location.Y - 2, 3, a.Height + 2)
        Linea4.SetBounds(a.Location.X + a.Width - 16, a.Location.Y - 2, 15, 3)
        Linea5.SetBounds(a.Location.X + a.Width - 18, a.Location.Y - 25, 3, 25)
        Linea6.SetBounds(a.Location.X - 2, a.Location.Y - 25, a.Width - 16, 3)

    End Sub

    ''' <summary>
    ''' These click handlers only delegate to the action methods below, so changes in behaviour
    ''' belong in those methods.
    ''' </summary>
    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Nuevo()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Grabar()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Modificar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Ultimo()
    End Sub

    ''' <summary>
    ''' Within this file, this is the only handler with a Handles clause.
    ''' </summary>
    Private Sub cmdbuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBuscar.Click
        BuscarXNumero()
    End Sub

    Public Sub Primero()

        ' Both detail states are reset before moving, so the next record is not treated as being
        ' in mid-edit.
        EstadoDetalle = 0
        EstadoDetalle2 = 0

        ' VerificarDatos runs while the current row is still selected, before the position
        ' changes.
        VerificarDatos()

        ' The CurrencyManager keeps Position inside the list's bounds, so moving past the first or
        ' last row leaves the form on that row.
        BindingContext.Item(dsRecorrer, "Table").Position = 0

        ' AsignarDataBinds runs after the move so the controls show the newly selected row.
        AsignarDataBinds(dsRecorrer)

    End Sub

    Public Sub Siguiente()

        EstadoDetalle = 0
        EstadoDetalle2 = 0

        VerificarDatos()

        BindingContext.Item(dsRecorrer, "Table").Position += 1

        AsignarDataBinds(dsRecorrer)

    End Sub

    Public Sub Anterior()

        EstadoDetalle = 0
        EstadoDetalle2 = 0

        VerificarDatos()

        BindingContext.Item(dsRecorrer, "Table").Position -= 1

        AsignarDataBinds(dsRecorrer)

    End Sub

    Public Sub Ultimo()

        EstadoDetalle = 0
        EstadoDetalle2 = 0

        VerificarDatos()

        ' Count - 1 selects the last row of the bound table.
        BindingContext.Item(dsRecorrer, "Table").Position = BindingContext.Item(dsRecorrer, "Table").Count - 1

        AsignarDataBinds(dsRecorrer)

    End Sub

    Private Sub Nuevo()
        ' TextBox8 holds the purchase code that Modificar reads with Val. Zero marks an entry that
        ' has not been saved yet.
        TextBox8.Text = 0
        ' The branch number is looked up from the logged-in branch code. The code itself is kept
        ' in Tag for later queries, such as the cost-center lookup below.
        TextBox17.Text = Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Principal.SucCodigo, Principal.EmpCodigo)
        TextBox17.Tag = Principal.SucCodigo
        Label9.Text = Principal.SucDescripcion
        TxtMoneda9.Text = ""

        limpiardetallepago()
        TextBox1.Text = ""
        TextBox1.Tag = 0
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox6.Text = ""
        Fecha1.Text = ""
        Fecha1.ResetText()
        Fecha2.Text = ""
        Fecha2.ResetText()
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox1.Text = ""
        TextBox22.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        TextBox7.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda25.Text = ""
        TxtMoneda14.Text = ""
        TxtMoneda29.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda15.Text = ""
        TxtMoneda17.Text = ""

        NumericUpDown1.Text = 0
        Label10.Text = ""
        Label11.Text = ""
        Label17.Text = ""
        Label16.Text = ""
        Label21.Text = ""

        ''''INICIALIZAMOS EL TABLE DE FORMA DE PAGO
        MakeTableFpago()

        'INICIALIZAMOS EL TABLE DE DETALLES DE LOS gcuotas
        MakeDataStyleCobranza()
        'FIN DE INICIALIZACION DE TABLE DE DETALLES

        myDataSet = New DataSet("detCobranzas")
        DgCuotas.DataSource = myDataSet.tables("detCobranzas")

        'se pone un numero para asegurarse que no guarde una compra
        'sin ningun detalle
        textfocus2.Text = "agregarcuotas()"
        TextBox9.Text = 5

        DeshabilitarBotones()

        Me.cmdGrabar.Text = "&Grabar"

        DecimalMoneda()

        MonedaPredeterminada()

        ' If Maximo returns a nonzero cost-center code for this branch, its number and description
        ' are shown. A zero result falls back to CentroCostoPredeterminada.
        TextBox12.Tag = Maximo("CODCENTRO", "CENTROCOSTO WHERE CODSUCURSAL = " & Val(TextBox17.Tag) & " ")

        If Val(TextBox12.Tag) <> 0 Then
            TextBox12.Text = Descripcion_Tabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(TextBox12.Tag), Principal.EmpCodigo)
            Label29.Text = Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "CODCENTRO", Val(TextBox12.Tag), Principal.EmpCodigo)
        Else
            CentroCostoPredeterminada()
        End If

        ' The dates were cleared with ResetText above and are then set to today as the default for
        ' a new entry.
        Fecha1.Text = Today().ToShortDateString
        Fecha2.Text = Today().ToShortDateString
        mIVA.Rows.Clear()
        Dim NroEmpleado As String
        ' The responsible person linked to the current user is filled in. A lookup result of "0"
        ' is treated as no match and leaves the field empty. Either way the field stays editable.
        NroEmpleado = Descripcion_Tabla("NUMRESPONSABLE", "RESPONSABLE", "CODUSUARIO", Principal.UsuCodigo, Principal.EmpCodigo)
        If NroEmpleado <> "0" Then
            TextBox5.Tag = NroEmpleado
            TextBox5.Text = NroEmpleado
            Label17.Text = Descripcion_Tabla("DESRESPONSABLE", "RESPONSABLE", "NUMRESPONSABLE", NroEmpleado, Principal.EmpCodigo)
            TextBox5.ReadOnly = False
        Else
            TextBox5.Text = ""
            Label17.Text = ""
            TextBox5.ReadOnly = False
        End If
        TextBox13.ReadOnly = False

        ' The payment, cheque, card, credit-note and retention tables are rebuilt empty so that no
        ' rows carry over from the previously shown record.
        MakeTableTipoGasto()
        MakeTableFormaPago()
        MakeTableCheque()
        MakeTableTarjeta()
        MakeTableNotaCredito()
        MakeTableRetencion()
        PorcentajePredeterminado()

        RadioButton1.Checked = True

        Label62.Text = Principal.UsuDescripcion

        ' These flags are reset because Modificar sets TieneCheque to 1 after an override and sets
        ' TipoUsuario by user level. A new entry must not inherit those values.
        modificaPagos = 0
        TipoUsuario = 0
        TieneCheque = 0

        TextBox2.Focus()
    End Sub

    Private Sub Modificar()
        '*****Evaluando la Fecha de Validez del Periodo
        If PERIODO1 <> "0" And PERIODO2 <> "0" Then
            FechaPeriodo1 = PERIODO1
            FechaPeriodo2 = PERIODO2
            VALFEC = Fecha1.Text
            If VALFEC < FechaPeriodo1 Or VALFEC > FechaPeriodo2 Then
                Mensaje("La Fecha no se encuentra dentro del periodo establecido", WinPopup1)
                ' Cancel is re-enabled so the user can leave the form after a rejected edit.
                cmdCancelar.Enabled = True
                Return
            End If
            VALFEC = Fecha2.Text
            If VALFEC < FechaPeriodo1 Or VALFEC > FechaPeriodo2 Then
                Mensaje("La Fecha no se encuentra dentro del periodo establecido", WinPopup1)
                cmdCancelar.Enabled = True
                Return
            End If

        Else
            Mensaje("No se cuenta con el periodo de validez de comprobantes", WinPopup1)
            cmdCancelar.Enabled = True
            Return
        End If

        ' For "AUC" documents, the validity date comes from the active range that contains the
        ' document number. A result of "0" means no such range exists. Neither form date may be
        ' later than the validity date.
        If TextBox3.Text = "AUC" Then '---valida el timbrado del comprobante
            'Se verificará el timbrado del comprobante a aplicar
            validez = funcion.Descripcion_Tabla("FECHAVALIDEZ", "RANGOSACTIVOS", " CODCOMPROBANTE = " & Val(TextBox3.Tag) & " AND " & Val(TextBox6.Text) & " BETWEEN RANGO1 AND RANGO2 AND ACTIVO ", 1, Principal.EmpCodigo)
            If validez <> "0" Then
                FecValidez = validez
                HOY = Fecha1.Text
                If FecValidez < HOY Then
                    Mensaje("El timbrado del comprobante ya vencio")
                    cmdCancelar.Enabled = True
                    Exit Sub
                End If
                HOY = Fecha2.Text
                If FecValidez < HOY Then
                    Mensaje("El timbrado del comprobante ya vencio")
                    cmdCancelar.Enabled = True
                    Exit Sub
                End If
            Else
                Mensaje("El comprobante no tiene fecha de validez")
                cmdCancelar.Enabled = True
                Exit Sub
            End If
        End If
        'Los comprobantes de Servicio
        'solo se pueden modificar-Facturas a pagar-Por Stock (opc: Servicio)
        If Descripcion_Tabla("ISNULL(CODCONCOMPRA, 0)", "CONCOMPRAS", "CODCOMPRA", Val(TextBox8.Text), Principal.EmpCodigo) <> "0" Then
            Mensaje("Este comprobante no se puede modificar porque ya fue generado en el Libro de Compras", WinPopup1)
            Exit Sub
        End If
        ' Only purchases with ESTADO 5 are edited through this form. Any other state is sent to
        ' the stock form.
        If Descripcion_Tabla("ESTADO", "COMPRAS", "CODCOMPRA", Val(TextBox8.Text), Principal.EmpCodigo) <> "5" Then
            Mensaje("Este comprobante se debe modificar por Stock", WinPopup1)
            Exit Sub
        End If
        'Evalua si ya se realizo pago en efectivo.
        'Se verifica que ninguna factura tenga efectivo aplicado.------------
        Dim NroOrden, CodCompra As Long
        CodCompra = Val(TextBox8.Text)

        ' When payments are applied, level-1 users may confirm and continue. TieneCheque = 1
        ' records that override. All other users are blocked.
        If Maximo("CODCOMPRA", "FACTURAPAGOAFECTADA WHERE CODCOMPRA = " & CodCompra & " ") > 0 Then
            If Principal.UsuNivel = 1 Then
                If MsgBox("La Factura ya posee pagos aplicados. " & vbCrLf & "Desea continuar de todas formas?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Factura a Pagar") = MsgBoxResult.Yes Then
                    TieneCheque = 1
                Else
                    Exit Sub
                End If
            Else
                Mensaje("No se puede modificar porque ya posee pagos aplicados", WinPopup1)
                Exit Sub
            End If
        End If

        ' The purchase's payment order decides the cheque case. If the order's debit has a receipt
        ' number and also appears in COMPRASCHEQUESEMITIDOS, the user is asked whether to
        ' continue. If the receipt number is nonzero but the debit is not listed there, the edit
        ' is blocked. A zero receipt number lets the check pass. This prompt is not limited by
        ' user level.
        NroOrden = Validar_Tabla("NROORDEN", "COMPRAS", "CODCOMPRA", CodCompra, Principal.EmpCodigo)
        If Maximo("CODAFECTADA", "ORDENPAGOCHEQUE WHERE NROORDEN = " & NroOrden & " ") > 0 Then
            Dim CodDebito2 As String = Maximo("CODDEBITO", "ORDENPAGOCHEQUE WHERE NROORDEN = " & NroOrden)
            Dim NumDebito2 As String = Maximo("NUMBOLETA", "DEBITOS WHERE CODDEBITO = " & Val(CodDebito2))
            Dim CodDebito3 As String = Maximo("CODDEBITO", "COMPRASCHEQUESEMITIDOS WHERE CODDEBITO = " & Val(CodDebito2))
            If Val(NumDebito2) <> 0 And CodDebito3 <> 0 Then
                If MsgBox("La Factura ya posee el cheque Nº " & NumDebito2 & ". " & vbCrLf & "Desea continuar de todas formas?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Factura a Pagar") = MsgBoxResult.Yes Then
                    TieneCheque = 1
                Else
                    Exit Sub
                End If
            ElseIf Val(NumDebito2) <> 0 And CodDebito3 = 0 Then
                Mensaje("Esta compra no se puede modificar porque ya tiene cheques aplicados", WinPopup1)
                Exit Sub
            End If
        End If
        '---------------------------------------------
        'Se verifica que no tenga ninguna retencion aplicada
        If Maximo("RF.CODCOMPRA", "PAGORETENFACTURA RF INNER JOIN PAGORETENCION PR ON RF.CODRETEN = PR.CODRETEN WHERE PR.ESTADO = 0 AND RF.CODCOMPRA = " & CodCompra & " ") > 0 Then
            Dim CodRetenFactura As Long = Validar_Tabla("CODRETEN", "PAGORETENFACTURA", "CODCOMPRA", CodCompra.ToString & "' ---", Principal.EmpCodigo)
            Dim NumRetenFact As String = Descripcion_Tabla("NUMRETEN", "PAGORETENCION", "CODRETEN", CodRetenFactura, Principal.EmpCodigo)
            Dim rete2 As String = Maximo("CODRETEN", "COMPRASRETENCION WHERE CODRETEN = " & Val(CodRetenFactura))
            If Val(NumRetenFact) <> 0 And Val(rete2) <> 0 Then
                If MsgBox("La Factura ya tiene una Retención generada. " & vbCrLf & "Desea continuar de todas formas?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Factura a Pagar") = MsgBoxResult.No Then
                    Exit Sub
                End If
                TieneCheque = 1
            ElseIf Val(NumRetenFact) <> 0 Then
                Mensaje("No se puede eliminar porque tiene aplicada la Retención Nº " & NumRetenFact & " ", WinPopup1)
                Exit Sub
            End If
        End If
        '--------------------------------------------
        '-------------------------------------------
        'Se verifica que no tenga ninguna Nota de Credito Aplicada
        If Maximo("CODCOMPRA", "PAGONOTACREDITO WHERE CODCOMPRA = " & CodCompra & " ") > 0 Then
            If Principal.UsuNivel = 1 Then
                If MsgBox("La Factura ya posee Nota de Crédito Aplicado. " & vbCrLf & "Desea continuar de todas formas?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Factura a Pagar") = MsgBoxResult.Yes Then
                    TieneCheque = 1
                Else
                    Exit Sub
                End If
            Else
                Mensaje("No se puede modificar porque ya posee Nota de Crédito Aplicado", WinPopup1)
                Exit Sub
            End If
        End If
        '----------------------------
        Dim msg As New frmMensaje
        msg.lblMensaje.Text = "Desea modificar el Comprobante"

        msg.ShowDialog()

        ' Edit mode starts only on Yes. The save button caption changes to mark a modification,
        ' and TextBox13 is locked.
        If msg.DialogResult = DialogResult.Yes Then
            DeshabilitarBotones()
            Fecha1.Focus()
            TextBox13.ReadOnly = True
            Me.cmdGrabar.Text = "&GrabarMod."
            PorcentajePredeterminado()
            ' For users who are not level 1, LinkLabel2_Click is invoked directly with Nothing
            ' arguments, and TipoUsuario = 1 records the restricted mode.
            If Not Principal.UsuNivel = 1 Then
                LinkLabel2_Click(Nothing, Nothing)
                TipoUsuario = 1
            Else
                TipoUsuario = 0
            End If
        End If
        ' Forms shown with ShowDialog are not disposed when they close, so the dialog is disposed
        ' explicitly whatever the user answered.
        msg.Dispose()
    End Sub

End Class
