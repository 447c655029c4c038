Partial Public Class PlanillaFormaPagoFinal
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region



    Private Sub TextBox27_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox27.Validated
        If cmdAceptaFormaPago.Enabled = False Then Exit Sub
        If Not (TextBox30.Text.Length <> 0 And TextBox27.Text.Length <> 0) Then Exit Sub
        TextBox30.Tag = sentfuncion.Descripcion_Tabla("CODBANCO", "BANCO", "NUMBANCO", TextBox30.Text, EmpCodigo)
        CodDebito = sentfuncion.Validar_Tabla("CODDEBITO", "DEBITOS", "CODBANCO = " & TextBox30.Tag & " AND NUMBOLETA", TextBox27.Text.Trim, EmpCodigo)
        If CodDebito Then
            Dim cod As Long = sentfuncion.Validar_Tabla("O.CODPROVEEDOR", "COMPRASCHEQUESEMITIDOS OC INNER JOIN COMPRAS O ON OC.CODCOMPRA = O.CODCOMPRA", "OC.CODDEBITO", CStr(CodDebito) & "' ----", EmpCodigo)
            If cod <> CodProveedor Then
                Mensaje("Este Cheque ya existe y corresponde a otro Proveedor", WinPopup1)
                TextBox27.Focus()
            ElseIf MsgBox("Este Cheque ya existe.¿Desea actualizar el importe del cheque con el importe afectado?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Forma de Pago") = MsgBoxResult.Yes Then
                TextBox26.Text = sentfuncion.Descripcion_Tabla("NOMBREBENE", "DEBITOS", "CODDEBITO", CStr(CodDebito), EmpCodigo)
                TextBox28.Text = sentfuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),FECHAVENCIMIENTO,103)", "DEBITOS", "CODDEBITO", CStr(CodDebito), EmpCodigo)
                TextBox27.Tag = CodDebito
                TextBox26.Focus()
            Else
                Mensaje("Operación Cancelada", WinPopup1)
                TextBox27.Focus()
            End If
        Else
            Mensaje("Cheque nuevo", WinPopup1)
        End If
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(sentfuncion.validacion_codigo_tabla_dependiente(cmdAceptaFormaPago, TextBox3, Label5, "CODTIPODEBITO", "TIPODEBITO", "DESTIPODEBITO", "NUMTIPODEBITO", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(sentfuncion.validacion_codigo_tabla_dependiente(cmdAceptaFormaPago, TextBox4, Label7, "CODTIPOCHEQUE", "TIPOCHEQUE", "DESTIPOCHEQUE", "NUMTIPOCHEQUE", EmpCodigo), WinPopup1)
        If modificarCheque = False Then
            Dim rango As Long = CLng(sentfuncion.Descripcion_Tabla("RANGO2", "CHEQUERA", "CODBANCO = " & TextBox30.Tag & "" & "  and CODTIPOCHEQUE = " & TextBox4.Tag _
            & " AND NUMCUENTA", TextBox29.Text.Trim, EmpCodigo))
            If rango < Val(sentfuncion.Descripcion_Tabla("ULTIMONUMERO+1", "CHEQUERA", "CODBANCO = " & TextBox30.Tag & "" & "  and CODTIPOCHEQUE = " & TextBox4.Tag _
            & " AND NUMCUENTA", TextBox29.Text.Trim, EmpCodigo)) Then
                Mensaje("El número de Cheque generado supera el rango establecido, verifique la chequera", WinPopup1)
                TextBox27.Text = ""
            Else
                TextBox27.Text = sentfuncion.Descripcion_Tabla("ULTIMONUMERO+1", "CHEQUERA", "CODBANCO = " & TextBox30.Tag & "" & "  and CODTIPOCHEQUE = " & TextBox4.Tag _
                & " AND NUMCUENTA", TextBox29.Text.Trim, EmpCodigo)
                If TextBox27.Text = "0" Then TextBox27.Text = ""
            End If
        End If
    End Sub

    Private Sub TextBox28_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox28.Validated
        If cmdAceptaFormaPago.Enabled = False Then Exit Sub
        If TextBox28.Text.Trim <> "" Then
            If Not IsDate(TextBox28.Text.Trim) Then Mensaje("La fecha esta mal escrita", WinPopup1) : TextBox28.Text = ""
        End If
    End Sub

    Private Sub TextBox32_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox32.Validated
        Mensaje(sentfuncion.validacion_codigo_tabla_dependiente(cmdAceptaFormaPago, TextBox32, Label68, "CODTARJETA", "TIPOTARJETA", "DESTARJETA", "NUMTIPOTARJE", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox29_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox29.Validated
        Mensaje(sentfuncion.validacion_codigo_tabla_dependiente(cmdAceptaFormaPago, TextBox29, Label50, "CODBANCO", "CUENTABANCARIA", "DESCRIPCION", "CODBANCO = " & Val(TextBox30.Tag) & " AND NUMCUENTA", EmpCodigo), WinPopup1)
        If TextBox30.Text.Trim <> "" And TextBox29.Text.Trim <> "" Then
            Label50.Tag = sentfuncion.Descripcion_Tabla("CODMONEDA", "CUENTABANCARIA", "CODBANCO = " & Val(TextBox30.Tag) & " AND NUMCUENTA", TextBox29.Text, EmpCodigo)
            If (Not Val(Label50.Tag) = Val(txtclasemoneda.Tag)) Then
                Mensaje("La moneda de la cuenta es distinta a la ingresada", WinPopup1)
                TextBox29.Focus()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub TextBox24_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox24.GotFocus
        If TextBox24.Text = "" Then MonedaPredeterminadaPago()
    End Sub

    Private Sub MonedaPredeterminadaPago()
        Try
            Dim dtsDetalleMoneda As New DataSet
            TextBox24.Tag = moneda2
            TextBox24.Text = txtclasemoneda.Text
            codmoneda = CLng(TextBox24.Tag)
            Moneda = TextBox24.Text
            DecimalMonedaPago()
            MonedaCotizacionPago()
        Catch
        Finally ' Siempre ejecuta esta sección
            If TextBox24.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una", WinPopup1)
        End Try
    End Sub

    Private Sub MonedaCotizacionPago()
        Try
            Dim dtsDetalleMoneda As New DataSet
            dtsDetalleMoneda = sentfuncion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox24.Tag), Fecha1.FechaCadena)
            With TxtMoneda1
                TxtMoneda36.Text = .Text
                TxtMoneda34.Text = TxtMoneda2.Text
            End With
            DecimalCotizacion()
        Catch
        Finally ' Siempre ejecuta esta sección
            If TxtMoneda36.Text.Length = 0 Then Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una", WinPopup1)
        End Try
    End Sub

    Private Sub DecimalMonedaPago()
        If CDbl(sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", Moneda, EmpCodigo)) = 0 Then
            canDecimalesFormaPago = 0
        Else
            canDecimalesFormaPago = CANDECIMALESIMPORTE
        End If
        TxtImporteFormaPago.TxtMonedaDecimales = canDecimalesFormaPago
        TxtMoneda32.TxtMonedaDecimales = canDecimalesFormaPago
    End Sub

    Sub DecimalCotizacion()
        If sentfuncion.DecimalPrincipal(EmpCodigo) Then
            TxtMoneda36.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda34.TxtMonedaDecimales = CANDECIMALESIMPORTE
        Else
            TxtMoneda36.TxtMonedaDecimales = 0
            TxtMoneda34.TxtMonedaDecimales = 0
        End If
    End Sub

    Private Sub cmdAceptaFormaPago_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAceptaFormaPago.Click
        AgregarDetalleFormaPago()
    End Sub

    Private Sub cmdEliminaFormaPago_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminaFormaPago.Click
        EliminarDetalleFormaPago()
    End Sub

    Private Sub AgregarDetalleFormaPago()
        If TextBox38.Text.Trim = "" Then
            Mensaje("Ingrese un proveedor", Nothing)
            TextBox38.Focus()
            Exit Sub
        End If
        If TextBox5.Text.Trim = "" Then
            Mensaje("Ingrese una Forma de Pago", WinPopup1)
            TextBox5.Focus()
            Exit Sub
        End If
        If TextBox5.Text.Trim <> "CHE" Then
            If TextBox1.Text.Trim = "" Then
                Mensaje("Ingrese una Caja", WinPopup1)
                TextBox1.Focus()
                Exit Sub
            End If
            If banSesion = False Then AbrirCajero(False)
            If banSesion = False Then Exit Sub
            If TextBox2.Text.Trim = "" Then
                Mensaje("Ingrese un Concepto", WinPopup1)
                TextBox2.Focus()
                Exit Sub
            End If
        End If
        If TextBox24.Text = "" Then
            Mensaje("Ingrese una Moneda", WinPopup1)
            TextBox24.Focus()
            Exit Sub
        End If
        If TxtMoneda36.Text.Trim = "" OrElse CDec(TxtMoneda36.Text.Trim) = 0 Then
            Mensaje("Ingrese una cotizacion", WinPopup1)
            TxtMoneda36.Focus()
            Exit Sub
        End If
        If TxtMoneda34.Text.Trim = "" OrElse CDec(TxtMoneda34.Text.Trim) = 0 Then
            Mensaje("Ingrese una cotizacion", WinPopup1)
            TxtMoneda34.Focus()
            Exit Sub
        End If
        If TxtMoneda32.Text = "" Then TxtMoneda32.Text = 0
        If TxtMoneda32.Text = 0 Then
            Mensaje("Ingrese el Importe", WinPopup1)
            TxtMoneda32.Focus()
            Exit Sub
        End If
        If modificarFormaPago = False Then lineaPago = detFormaPago.Rows.Count + 1
        cotizacion1.TextoSQL(CStr(CDec(TxtMoneda36.Text)))
        cotizacion2.TextoSQL(CStr(CDec(TxtMoneda34.Text)))
        TxtImporteFormaPago.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtImporteFormaPago.TextoSQL(CStr(CDec(TxtMoneda32.Text)))
        aceptar = True
        Select Case TextBox5.Text.Trim
            Case "CHE" : AgregarCheque()
            Case Else
        End Select

        'CALCULA EL IMPORTE
        Dim importe As Decimal = CDec(TxtMoneda32.Text), lineaPagoSobrante As Integer = 0
        If detFormaPago.Rows.Count > 0 Then
            For lineaPagoSobrante = 0 To detFormaPago.Rows.Count - 1
                If detFormaPago.Rows(lineaPagoSobrante).Item("CODPROVEEDOR") = CodProveedor Then
                    If lineaPagoSobrante <> lineaPago Then importe += CDec(detFormaPago.Rows(lineaPagoSobrante).Item("IMPORTE"))
                    If modificarFormaPago = False Then
                        If CodTipoPago = detFormaPago.Rows(lineaPagoSobrante).Item("CODTIPOPAGO") Then
                            Mensaje("Ya se ingresó esta forma de pago para este proveedor", Nothing)
                            TextBox5.Focus()
                            Exit Sub
                        End If
                    End If
                End If
            Next
        Else
            importe = CDec(TxtMoneda32.Text)
        End If

        If CDbl(funcion.ExecuteScalar("SELECT SUM(IMPORTE) - SUM(IMPORTERETENCION) FROM PLANILLADETALLE WHERE CODPROVEEDOR = " & CodProveedor & "AND CODPLANILLA = " & codplanilla)) < importe Then
            Mensaje("El monto ingresado sobrepasa el monto de la planilla para este proveedor", Nothing)
            Exit Sub
        End If

        If aceptar = False Then Exit Sub

        importePago = CDec(TxtImporteFormaPago.Text)
        canDecimalesRedondeoFormaPago = CANDECIMALESIMPORTE
        'tipo de cambio original
        If Moneda = NumMoneda Then
            importeIngresado += importePago
        Else
            aux = cotizacion1.Text
            importeAuxiliar = importePago * aux
            aux = TxtMonedaC1.Text
            canDecimalesRedondeoFormaPago = CANDECIMALESIMPORTE
            canDecimalesRedondeoFormaPago = CANDECIMALESIMPORTE
            importeIngresado += Math.Round(importeAuxiliar / aux, canDecimalesRedondeoFormaPago)
        End If
        TxtImporteIngresado.TextoSQL(CStr(importeIngresado))
        cmdEliminaFormaPago.Enabled = False

        limpiarFormaDePago()
        MakeDataSetFormaPago()
        MakeDataStyleFormaPago()
        MostrarDataGridFormaPago()
        CalcularVuelto()
        TextBox38.Focus()
        NumCaja = 0
        NumeroCaja = ""
        CodConcepto = 0
        NumConcepto = ""
        DesConcepto = ""
        NumeroEgreso = ""
        banSesion = False
        masivo = False
    End Sub

    Private Sub MostrarDataGridFormaPago()
        Dim enlazada As Boolean = False
        Try
            dgFormaPago.DataSource = Nothing : dgCheque.DataSource = Nothing : dgTarjeta.DataSource = Nothing : dgNotaCredito.DataSource = Nothing : dgRetencion.DataSource = Nothing
            Select Case TabControl1.SelectedIndex
                Case 0
                    If detFormaPago.Rows.Count Then
                        dgFormaPago.DataSource = detFormaPago
                        Dim myGridCell As New DataGridCell(detFormaPago.Rows.Count - 1, 0)
                        dgFormaPago.CurrentCell = myGridCell
                    Else
                        dgFormaPago.TableStyles.Clear() : dgFormaPago.DataSource = Nothing
                    End If
                Case 1
                    If dtCheque.Rows.Count Then
                        dgCheque.DataSource = dtCheque
                        Dim myGridCell As New DataGridCell(dtCheque.Rows.Count - 1, 0)
                        dgCheque.CurrentCell = myGridCell
                    Else
                        dgCheque.TableStyles.Clear() : dgCheque.DataSource = Nothing
                    End If
                Case 2
                    If dtTarjeta.Rows.Count Then
                        dgTarjeta.DataSource = dtTarjeta
                        Dim myGridCell As New DataGridCell(dtTarjeta.Rows.Count - 1, 0)
                        dgTarjeta.CurrentCell = myGridCell
                    Else
                        dgTarjeta.TableStyles.Clear() : dgTarjeta.DataSource = Nothing
                    End If
                Case 3
                    If dtNotaCredito.Rows.Count Then
                        dgNotaCredito.DataSource = dtNotaCredito
                        Dim myGridCell As New DataGridCell(dtNotaCredito.Rows.Count - 1, 0)
                        dgNotaCredito.CurrentCell = myGridCell
                    Else
                        dgNotaCredito.TableStyles.Clear() : dgNotaCredito.DataSource = Nothing
                    End If
                Case 4
                    If dtRetencion.Rows.Count Then
                        dgRetencion.DataSource = dtRetencion
                        Dim myGridCell As New DataGridCell(dtRetencion.Rows.Count - 1, 0)
                        dgRetencion.CurrentCell = myGridCell
                    Else
                        dgRetencion.TableStyles.Clear() : dgRetencion.DataSource = Nothing
                    End If
            End Select
            enlazada = True
            If CodigoCompra = 0 Then
                Select Case TabControl1.SelectedIndex
                    Case 0 : TextBox5.Focus()
                    Case 1 : TextBox30.Focus()
                    Case 2 : TextBox32.Focus()
                    Case 3 : TextBox33.Focus()
                    Case 4 : TextBox6.Focus()
                End Select
            Else
                cmdAceptar.Focus()
            End If
        Catch ex As Exception
            ' Only a failure while binding a grid is reported; one while moving the focus is not.
            If Not enlazada Then Mensaje(ex.Message, WinPopup1)
        Finally

        End Try
    End Sub

#Region " Controles del Form "

#End Region

End Class
