' Validates and saves a supplier debit voucher from the form's controls, and Cancelar discards
' pending edits and reloads the form. Grabar runs a fixed chain of checks: required fields,
' voucher number length, dates inside the company period and the timbrado validity, amounts,
' instalments or payment lines, cash-box closings and expense detail. A failing check normally
' shows a message, focuses the offending control and leaves without saving. The cmdGrabar caption
' selects the mode: "&Grabar" calls sentDebitosProveedores.insertar and "&GrabarMod." calls
' Modificar, and both then offer printing through ImprimirOrdenPago. The grids detcobranza,
' detFormaPago and dtTipoGasto are form state shared by both methods.
Partial Public Class DebitosProveedoresTorvelix
    Inherits System.Windows.Forms.Form
    Private Sub Grabar()
        Dim R As Integer, I As Integer
        Dim VECTOR(999999) As String 'para verificar contenido repetido
        Dim CODDEBITO As Long
        Dim LETRACOMPROBANTE As Integer
        Dim J As Integer
        ' The first three required fields form one If/ElseIf chain, so only the first empty one is
        ' reported and nothing after this chain runs.
        If TextBox2.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Proveedor", WinPopup1)
            TextBox2.Focus()
        ElseIf TextBox3.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Tipo de Comprobante", WinPopup1)
            TextBox3.Focus()
        ElseIf TextBox6.Text.Trim = "" Then
            Principal.Mensaje("Ingrese Numero de comprobante", WinPopup1)
            TextBox6.Focus()
        Else
            ' The length rule applies only when the lookup of the voucher type in TIPOCOMPROBANTE
            ' returns something other than "0", which is how these lookups report "not found". The
            ' check rejects fewer than 13 characters after trimming; longer numbers pass.
            If Not sentFuncion.Descripcion_Tabla("COMPRAS", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(TextBox3.Tag), Principal.EmpCodigo) = "0" Then
                If TextBox6.Text.Trim.Length < 13 Then
                    Principal.Mensaje("El número del Comprobante debe tener 13 dígitos", WinPopup1)
                    TextBox6.Focus()
                    Exit Sub
                End If
            End If
            If Fecha1.FechaCadena = "" Then
                Principal.Mensaje("Ingrese una fecha", WinPopup1)
                Fecha1.Focus()
            ElseIf Fecha2.FechaCadena = "" Then
                Principal.Mensaje("Ingrese una fecha de Proceso", WinPopup1)
                Fecha2.Focus()
            Else
                ' Both company period bounds must be loaded (neither equal to "0"). Otherwise
                ' saving is refused outright, because neither date could be range-checked.
                If Principal.PERIODO1 <> "0" And Principal.PERIODO2 <> "0" Then
                    FechaPeriodo1 = CDate(Principal.PERIODO1)
                    FechaPeriodo2 = CDate(Principal.PERIODO2)
                    VALFEC = CDate(Fecha1.Text)
                    ' The check is inclusive at both ends: a date equal to PERIODO1 or PERIODO2 is
                    ' accepted. The same test is then repeated for the process date in Fecha2.
                    If VALFEC < FechaPeriodo1 Or VALFEC > FechaPeriodo2 Then
                        Principal.Mensaje("La Fecha no se encuentra dentro del periodo establecido", WinPopup1)
                        Fecha1.Focus()
                        Exit Sub
                    End If
                    VALFEC = CDate(Fecha2.Text)
                    If VALFEC < FechaPeriodo1 Or VALFEC > FechaPeriodo2 Then
                        Principal.Mensaje("La Fecha no se encuentra dentro del periodo establecido", WinPopup1)
                        Fecha2.Focus()
                        Exit Sub
                    End If
                Else
                    Principal.Mensaje("No se cuenta con el periodo de validez de comprobantes", WinPopup1)
                    TextBox17.Focus()
                    Exit Sub
                End If
                If TextBox3.Text = "AUC" Then
                    ' Finds the validity date of the active range in RANGOSACTIVOS whose
                    ' RANGO1..RANGO2 contains the numeric value of the voucher number. For
                    ' example, number 150 falls in a range 100..200. A result of "0" means no
                    ' matching active range, and that blocks saving below.
                    Validez = Principal.funcion.Descripcion_Tabla("FECHAVALIDEZ", "RANGOSACTIVOS", " CODCOMPROBANTE = " & Val(TextBox3.Tag) & " AND " & Val(TextBox6.Text) & " BETWEEN RANGO1 AND RANGO2 AND ACTIVO ", 1, Principal.EmpCodigo)
                    If Validez <> "0" Then
                        Fecvalidez = CDate(Validez)
                        HOY = CDate(Fecha1.Text)
                        ' Expired means the validity date is strictly earlier. A voucher dated on
                        ' the validity date itself still passes, and the process date in Fecha2 is
                        ' tested the same way.
                        If Fecvalidez < HOY Then
                            Principal.Mensaje("El timbrado del comprobante ya vencio", Nothing)
                            Fecha1.Focus()
                            Exit Sub
                        End If
                        HOY = CDate(Fecha2.Text)
                        If Fecvalidez < HOY Then
                            Principal.Mensaje("El timbrado del comprobante ya vencio", Nothing)
                            Fecha1.Focus()
                            Exit Sub
                        End If
                    Else
                        Principal.Mensaje("El comprobante no tiene fecha de validez", Nothing)
                        TextBox3.Focus()
                        Exit Sub
                    End If
                End If
                ' Second required-field chain. It also stops at the first failure, and only when
                ' every check here passes does the Else branch with the actual save run.
                If TextBox5.Text.Trim = "" Then
                    Principal.Mensaje("Ingrese Responsable de Carga", WinPopup1)
                    TextBox5.Focus()
                ElseIf TextBox4.Text.Trim = "" Then
                    Principal.Mensaje("No ha seleccionado una moneda para este Comprobante", WinPopup1)
                    TextBox4.Focus()
                ElseIf TxtMoneda1.Text = "" Or TxtMoneda1.Text = "0" Then
                    Principal.Mensaje("No ha cargado una Cotización1", WinPopup1)
                    TxtMoneda1.Focus()
                ElseIf TxtMoneda2.Text = "" Or TxtMoneda2.Text = "0" Then
                    Principal.Mensaje("No ha cargado una Cotización2", WinPopup1)
                    TxtMoneda2.Focus()
                ElseIf TxtMoneda7.TxtMonedaBase = 0 Then
                    Principal.Mensaje("La factura debe tener un Importe", WinPopup1)
                    TxtMoneda6.Focus()
                ElseIf TextBox11.Text.Length = 0 Then
                    Principal.Mensaje("Indique la Modalidad de Pago del Comprobante", WinPopup1)
                    Me.RadioButton1.Focus()
                ElseIf TextBox12.Text.Length = 0 Then
                    Principal.Mensaje("Ingrese el centro de costo", WinPopup1)
                    Me.TextBox12.Focus()
                Else
                    ' Only new vouchers are checked here. When editing ("&GrabarMod.") an anticipo
                    ' order in TextBox13 may coexist with the credit option.
                    If Me.cmdGrabar.Text = "&Grabar" Then
                        If TextBox13.Text.Trim <> "" And RadioButton2.Checked = True Then
                            Principal.Mensaje("La Orden de Pago emitida por Anticipo no se puede aplicar a una Factura a Crédito", WinPopup1)
                            TextBox13.Focus()
                            Exit Sub
                        End If
                    End If
                    ' Each amount control has its own text passed back through TextoText before
                    ' the comparisons and the insertar/Modificar calls below read .Text or
                    ' TxtMonedaBase.
                    TxtMoneda1.TextoText(TxtMoneda1.Text)
                    TxtMoneda2.TextoText(TxtMoneda2.Text)
                    TxtMoneda3.TextoText(TxtMoneda3.Text)
                    TxtMoneda4.TextoText(TxtMoneda4.Text)
                    TxtMoneda5.TextoText(TxtMoneda5.Text)
                    TxtMoneda6.TextoText(TxtMoneda6.Text)
                    TxtMoneda7.TextoText(TxtMoneda7.Text)
                    TxtMoneda8.TextoText(TxtMoneda8.Text)
                    TxtMoneda9.TextoText(TxtMoneda9.Text)
                    TxtMoneda13.TextoText(TxtMoneda13.Text)
                    TxtMoneda14.TextoText(TxtMoneda14.Text)
                    ' When the form's Tag is 1, the voucher total must match TxtMoneda10, the
                    ' policies total. The comparison is on the text, so both must read identically
                    ' after TextoText, and a mismatch clears TxtMoneda7 to force re-entry.
                    If Me.Tag = 1 Then
                        TxtMoneda10.TextoText(TxtMoneda10.Text)

                        Dim bb1 As String = TxtMoneda7.Text

                        Dim bb2 As String = TxtMoneda10.Text

                        If TxtMoneda7.Text <> TxtMoneda10.Text Then
                            Principal.Mensaje("El importe  debe coincidir con el importe total de polizas", WinPopup1)
                            TxtMoneda7.Text = ""
                            Exit Sub
                        End If

                    End If
                    ' Credit branch (RadioButton2): at least one instalment row is required in
                    ' detcobranza. The instalment total in TxtMoneda14 must equal the voucher
                    ' total in TxtMoneda7, but only when TextBox11 holds a value above zero. A
                    ' mismatch sets CargarFormaPago to 3 before returning.
                    If Me.RadioButton2.Checked = True Then
                        If detcobranza.Rows.Count = 0 Then
                            Principal.Mensaje("Ingrese las cuotas", WinPopup1)
                            Me.NumericUpDown1.Focus()
                            Exit Sub
                        End If
                        Dim totFactura As Decimal = CDec(TxtMoneda14.Text)
                        Dim totCobranza As Decimal = CDec(TxtMoneda7.Text)
                        If totFactura <> totCobranza Then
                            If CDbl(TextBox11.Text) > 0 Then
                                Principal.Mensaje("El importe total de Cuotas  debe coincidir con el importe total del Comprobante", WinPopup1)
                                CargarFormaPago = 3
                                Me.NumericUpDown1.Focus()
                                Exit Sub
                            End If
                        End If
                    Else
                        ' Non-credit branch. With no payment rows, answering Yes opens the payment
                        ' entry through LinkLabel2_Click and aborts; answering No continues and
                        ' saves without payment lines.
                        If detFormaPago.Rows.Count = 0 Then
                            If MsgBox("No se ingreso la Forma de Pago" + vbCrLf + " ¿Desea ingresar?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Forma de Pago") = MsgBoxResult.Yes Then
                                Me.LinkLabel2_Click(Nothing, Nothing)
                                Exit Sub
                            End If
                        Else
                            If TotalFormaPago() = False Then
                                Principal.Mensaje("El total de Forma de Pago ingresado no coincide con el total de la Factura", WinPopup1)
                                Me.LinkLabel2.Focus()
                                Exit Sub
                            Else
                                'si es mayor al valor de retención solicita que ingrese
                                If CDec(TxtMoneda17.Text) > 0 And TotalFormaPago() = True Then
                                    I = 0
                                    For R = 0 To detFormaPago.Rows.Count - 1
                                        If detFormaPago.Rows(R).Item("NUMTIPOPAGO") = "RET" Then
                                            I = 1
                                        End If
                                    Next
                                    If I = 0 Then
                                        If MsgBox("La Factura supera el importe mínimo de Retención" + vbCrLf + " ¿Desea Grabar sin generar la Retención?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Factura a Pagar") = MsgBoxResult.No Then
                                            Me.LinkLabel2_Click(Nothing, Nothing)
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If
                    ' Every payment row is scanned, in either branch, but only rows of type "EFE"
                    ' or "AVXXX" are checked against cash-box closings. The process date in Fecha2
                    ' is compared with today's date without time.
                    For J = 0 To detFormaPago.Rows.Count - 1

                        If detFormaPago.Rows(J).Item("NUMTIPOPAGO") = "EFE" Or detFormaPago.Rows(J).Item("NUMTIPOPAGO") = "AVXXX" Then
                            've si la caja esta cerrada antes de insertar o modificar
                            'si la fecha es mayor al dia de hoy no verifica el cierre
                            Select Case CDate(Fecha2.FechaCadena)
                                ' Same-day movement: a closing already recorded for this cash box
                                ' on that date blocks users whose UsuNivel is not 1. Level 1 users
                                ' see the warning and continue.
                                Case Is = CDate(Now.ToShortDateString)
                                    If sentCierreCaja.VerificarCierre(detFormaPago.Rows(J).Item("NUMCAJA"), Principal.EmpCodigo, Me.Fecha2.FechaCadena, "=") = True Then
                                        Principal.Mensaje("Atención.!!! La Caja " & detFormaPago.Rows(J).Item("NUMEROCAJA") & " ya está cerrada.!", WinPopup1)
                                        If Principal.UsuNivel <> 1 Then
                                            Exit Sub
                                        End If
                                    End If
                                ' Future-dated movement: the cash box's collector is looked up,
                                ' and the movement is allowed only when that collector's
                                ' description starts with "CAJA CHICA". The check is ordinal, so
                                ' case must match exactly, and any other cash box aborts the save.
                                Case Is > CDate(Now.ToShortDateString)
                                    Dim COBRADOR As Long = Principal.funcion.Validar_Tabla("CODCOBRADOR", "CAJA", "NUMEROCAJA ", detFormaPago.Rows(J).Item("NUMEROCAJA"), Principal.EmpCodigo)
                                    Dim NOMCAJA As String = Principal.funcion.Descripcion_Tabla("DESCOBRADOR", "COBRADOR", "CODCOBRADOR ", COBRADOR, Principal.EmpCodigo)
                                    If Not NOMCAJA.StartsWith("CAJA CHICA", StringComparison.Ordinal) Then
                                        Principal.Mensaje("Atención.!!! No puede ingresar movimientos con fecha mayor a la del día!", WinPopup1)
                                        Exit Sub
                                    End If
                                Case Else
                                    ' Past-dated movement: VerificarCierre is called with "<=" to
                                    ' detect a closing relevant to the entered date. Level 1 users
                                    ' only get a warning; all others are stopped.
                                    If sentCierreCaja.VerificarCierre(detFormaPago.Rows(J).Item("NUMCAJA"), Principal.EmpCodigo, Me.Fecha2.FechaCadena, "<=") = True Then
                                        If Principal.UsuNivel <> 1 Then
                                            Principal.Mensaje("Atención.!!! No puede ingresar movimientos " + vbCrLf + "porque existe un cierre con fecha mayor a la ingresada", WinPopup1)
                                            Exit Sub
                                        Else
                                            Principal.Mensaje("Atención.!!! Ya existe un cierre con fecha mayor a la ingresada", WinPopup1)
                                        End If
                                    End If

                            End Select

                        End If
                    Next
                    ' The expense detail follows the same pattern as the payment lines. With no
                    ' rows, Yes opens the entry and aborts while No saves without detail. Rows
                    ' whose total disagrees with the voucher reopen the entry instead of only
                    ' warning.
                    If dtTipoGasto.Rows.Count = 0 Then
                        If MsgBox("No se ingreso ningun detalle de gasto." + vbCrLf + " ¿Desea ingresar?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Tipos de Gastos") = MsgBoxResult.Yes Then
                            Me.LinkLabel1_Click(Nothing, Nothing)
                            Exit Sub
                        End If
                    Else
                        If TotalTipoGasto() = False Then
                            Principal.Mensaje("El total de Gastos ingresados no coincide con el total de la Factura", WinPopup1)
                            LinkLabel1_Click(Nothing, Nothing)
                            Exit Sub
                        End If
                    End If
                    If Me.cmdGrabar.Text = "&Grabar" Then
                        ' insertar returns the new voucher code into TextBox8, and zero means the
                        ' insert failed. The caption is not changed inside this block, so the
                        ' modification block at the "&GrabarMod." check cannot also run in the
                        ' same call.
                        TextBox8.Text = sentDebitosProveedores.insertar(Me.TextBox12.Tag, 1, Me.TextBox4.Tag, Principal.UsuCodigo, Principal.EmpCodigo, _
                         Me.TextBox17.Tag, Me.TextBox2.Tag, Me.TextBox3.Tag _
                         , Me.TextBox6.Text.Trim, Me.Fecha1.FechaCadena, Me.TxtMoneda1.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase _
                         , timbradoRetencion, Me.TxtMoneda6.TxtMonedaBase, Me.TxtMoneda9.TxtMonedaBase _
                         , Me.TxtMoneda8.TxtMonedaBase, Me.TxtMoneda7.TxtMonedaBase, Me.TxtMoneda3.TxtMonedaBase, Me.TextBox5.Text.Trim, Me.TextBox9.Text.Trim, Me.detcobranza _
                         , 0, Me.TextBox11.Text, Me.mIVA, Me.Label21.Text.Trim, 0, 0, Me.TextBox13.Text _
                         , Me.TextBox14.Text.Trim, Me.dtTipoGasto, Val(TextBox1.Tag), Me.detFormaPago, dtTarjeta, dtCheque, dtNotaCredito, dtRetencion, _
                         Me.Fecha2.FechaCadena, Me.TextBox7.Text.Trim, Me.Label17.Text.Trim, Principal.UsuDescripcion, TxtMoneda11.TxtMonedaBase, TxtMoneda17.TxtMonedaBase _
                         , Principal.SucCodigo, Principal.IpMaquina, Principal.IVA_VENTAS, Principal.IRE_VENTAS, Principal.IRP_RSP_VENTAS, Principal.NOIMPUTA_VENTAS)

                        If Me.TextBox8.Text <> 0 Then
                            Principal.Mensaje("El registro se ha guardado correctamente", WinPopup1)
                        Else
                            Principal.Mensaje("Registro no se ha guardado, vuelva a intentarlo", WinPopup1)
                            Exit Sub
                        End If
                        ' Printing is offered only after a successful insert, and the dialog is
                        ' disposed explicitly whatever the answer.
                        Dim Frm As New frmMensaje
                        Frm.lblMensaje.Text = "Desea Imprimir la Orden de Pago?"
                        Frm.ShowDialog()
                        If Frm.DialogResult = System.Windows.Forms.DialogResult.Yes Then
                            ImprimirOrdenPago()
                        Else
                            Principal.Mensaje("Comprobante no Impreso...", WinPopup1)
                        End If
                        Frm.Dispose()
                    End If
                    If Me.cmdGrabar.Text = "&GrabarMod." Then
                        ' Modificar works on the existing code taken from TextBox8 and also
                        ' receives modificaPagos. It returns False on failure, in which case the
                        ' form keeps its state for another attempt.
                        If Not sentDebitosProveedores.Modificar(Me.TextBox12.Tag, Val(TextBox8.Text) _
                              , Me.TextBox4.Tag, Principal.UsuCodigo, Principal.EmpCodigo, Me.TextBox17.Tag, Me.TextBox2.Tag, Me.TextBox3.Tag, _
                              RTrim(Me.TextBox6.Text), Me.Fecha1.FechaCadena, Me.TxtMoneda1.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, _
                              timbradoRetencion, Me.TxtMoneda6.TxtMonedaBase, Me.TxtMoneda9.TxtMonedaBase, _
                              Me.TxtMoneda8.TxtMonedaBase, Me.TxtMoneda7.TxtMonedaBase, Me.TxtMoneda3.TxtMonedaBase, Me.TextBox5.Text.Trim, Me.detcobranza, 0, Me.TextBox11.Text.Trim, _
                              Me.mIVA, Me.Label21.Text, 0, 0, Me.TextBox14.Text.Trim, Me.dtTipoGasto, Val(TextBox1.Tag), Me.detFormaPago _
                              , dtTarjeta, dtCheque, dtNotaCredito, dtRetencion, modificaPagos, Me.TextBox13.Text, Me.Fecha2.FechaCadena, Me.TextBox7.Text.Trim, Me.Label17.Text.Trim, Principal.UsuDescripcion, TxtMoneda11.TxtMonedaBase, TxtMoneda17.TxtMonedaBase _
                              , Principal.SucCodigo, Principal.IpMaquina) Then
                            Principal.Mensaje("El registro no se ha modificado, vuelva a intentarlo", WinPopup1)
                            Exit Sub
                        Else
                            Principal.Mensaje("Registro modificado correctamente", WinPopup1)
                            Dim Frm1 As New frmMensaje
                            Frm1.lblMensaje.Text = "Desea Imprimir el Comprobante.?"
                            Frm1.ShowDialog()
                            If Frm1.DialogResult = System.Windows.Forms.DialogResult.Yes Then
                                ImprimirOrdenPago()
                            Else
                                Principal.Mensaje("Comprobante guardado Correctamente", WinPopup1)
                            End If
                            Frm1.Dispose()
                        End If
                    End If
                    ' With Tag 1 the form is locked after saving by disabling cmdGrabar instead of
                    ' being reset for another entry.
                    If Me.Tag = 1 Then

                        Principal.Mensaje("Comprobante guardado Correctamente", WinPopup1)
                        Me.cmdGrabar.Enabled = False
                    Else
                        ' Normal mode returns the controls to browsing state and sets CargarDatos
                        ' to True.
                        TextBox5.ReadOnly = False
                        TextBox13.ReadOnly = True
                        Call HabilitarBotones()
                        Me.cmdNuevo.Focus()
                        CargarDatos = True
                        ' After a modification the caption reverts to "&Grabar". After an insert
                        ' the caption is cleared and the form is rebound to the newly returned
                        ' code through AsignarDataBindsBuscar.
                        If Me.cmdGrabar.Text = "&GrabarMod." Then
                            Me.cmdGrabar.Text = "&Grabar"
                        Else
                            Me.cmdGrabar.Text = ""
                            Call AsignarDataBindsBuscar(Me.TextBox8.Text)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub Cancelar()
        ' Instalment rows are cleared before limpiar so that no rows from the discarded entry
        ' remain in detcobranza.
        detcobranza.Clear()
        Call limpiar()
        Call HabilitarBotones()
        CargarDatos = True
        ' This caption is written the same as the one checked in Grabar.
        If Me.cmdGrabar.Text = "&GrabarMod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            ' Outside modification mode the form data is reloaded. cuentacuota is reset to 0
            ' before the second CargaFacturaCobrar call, so the count tested below reflects that
            ' second load.
            Call VerificarDatos()
            Call CargaFacturaCobrar()
            CargarDatos = True
            Call MonedaCotizacion()
            DgCuotas.DataBindings.Clear()
            cuentacuota = 0
            CargaFacturaCobrar()
            If cuentacuota > 0 Then
                MakeTotalesCobranza()
                ' A single instalment shows 0 in NumericUpDown1, while two or more show their
                ' count. In both cases TextBox22 takes fechaPV.
                If cuentacuota = 1 Then
                    Me.NumericUpDown1.Value = 0
                    Me.TextBox22.Text = fechaPV
                Else
                    Me.NumericUpDown1.Value = cuentacuota
                    TextBox22.Text = fechaPV
                End If
            End If

            Call DecimalMoneda()
            Call totales()
            ' Both detail states go back to 0 after totals are recomputed, leaving no detail grid
            ' in an editing state.
            EstadoDetalle = 0
            EstadoDetalle2 = 0
            Me.cmdNuevo.Focus()
        End If

        ' The anticipo order field becomes read-only in both paths, as it does after a successful
        ' save.
        TextBox13.ReadOnly = True
    End Sub

End Class
