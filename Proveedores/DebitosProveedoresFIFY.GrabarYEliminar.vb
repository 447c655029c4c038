Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Partial Public Class DebitosProveedores
    Inherits System.Windows.Forms.Form


    Private Sub Grabar()


        'Validamos que no este repetido el numero de factura
        Dim indice11 As Long
        Dim vector100(999999) As String
        'Validaciones por obligación
        Dim obligacion As Integer

        Dim ss As Long 'Cantidad de comprobantes que se ingresan para una factura
        Dim XX As Integer
        Dim sender As Object
        Dim e As EventArgs


        tempGenerar = 0
        If Me.CheckBox2.Checked = True Then
            Dim msg As New frmMensaje
            msg.lblMensaje.Text = "Desea marcar como importación la compra?"
            msg.ShowDialog()
            If msg.DialogResult = Windows.Forms.DialogResult.Yes Then
                tempGenerar = 2
            Else
                Me.CheckBox2.Checked = False
            End If
            msg.Dispose()
        ElseIf CheckBox2.Checked = False Then
        End If

        If Me.CheckBox3.Checked = True Then
            Dim msg As New frmMensaje
            msg.lblMensaje.Text = "Desea marcar como No Generable?"
            msg.ShowDialog()
            If msg.DialogResult = Windows.Forms.DialogResult.Yes Then
                CheckBox3.Checked = True
                tempGenerar = 1
            Else
                CheckBox3.Checked = False
                If Me.CheckBox2.Checked = False Then tempGenerar = 0
            End If
            msg.Dispose()
        End If

        If Me.CheckBox1.Checked = True Then
            Dim msg As New frmMensaje
            msg.lblMensaje.Text = "Esta seguro de no incluir al Hechauka?"
            msg.ShowDialog()
            Dim msg_result As DialogResult = msg.DialogResult
            msg.Dispose()
            If msg_result = Windows.Forms.DialogResult.Yes Then
                Me.CheckBox1.Checked = True
            Else
                Me.CheckBox1.Checked = False
            End If
        End If

        'Validar si el nombre del proveedor esta cargado
        If TextBox2.Text.Trim = "" Then
            Principal.Mensaje("No ha seleccionado un Proveedor", Me.WinPopup1)
            TextBox2.Focus()

            'Validar si el tipo de comprobante esta cargado
        ElseIf TextBox3.Text.Trim = "" Then
            Principal.Mensaje("No ha seleccionado un tipo de comprobante", Me.WinPopup1)
            TextBox3.Focus()

            'Validar si el numero de comprobante esta cargado
        ElseIf TextBox6.Text.Trim = "" Then
            Principal.Mensaje("Ingrese Numero de comprobante", Me.WinPopup1)
            TextBox6.Focus()

            'Validar si fecha1 este cargada con la fecha para el cual se emitio la orden
        ElseIf Fecha1.FechaCadena = "" Then
            Principal.Mensaje("Ingrese una fecha", Me.WinPopup1)
            Fecha1.Focus()

            'Validar si fecha2 este cargada con la fecha para el que se esta
            'haciendo el proceso de la orden
        ElseIf Fecha2.FechaCadena = "" Then
            Principal.Mensaje("Ingrese una fecha de proceso", Me.WinPopup1)
            Fecha2.Focus()

            'Validar si el responsable esta cargado
        ElseIf TextBox5.Text.Trim = "" Then
            Principal.Mensaje("Ingrese el Responsable", Me.WinPopup1)
            TextBox5.Focus()

            'Validar si la moneda esta cargada
        ElseIf TextBox4.Text.Trim = "" Then
            Principal.Mensaje("No ha seleccionado una moneda para este Comprobante", Me.WinPopup1)
            TextBox4.Focus()

        ElseIf TxtMoneda1.Text = "" Or TxtMoneda1.Text = "0" Then
            Principal.Mensaje("No ha cargado una Cotización1", Me.WinPopup1)
            TxtMoneda1.Focus()

        ElseIf TxtMoneda2.Text = "" Or TxtMoneda2.Text = "0" Then
            Principal.Mensaje("No ha cargado una Cotización2", Me.WinPopup1)
            TxtMoneda2.Focus()



            'Validar el Importe
        ElseIf TxtMoneda7.TxtMonedaBase = 0 Then
            Principal.Mensaje("La factura debe tener un Importe", Me.WinPopup1)
            TxtMoneda6.Focus()


        ElseIf Me.TextBox11.Text.Length = 0 Then
            Principal.Mensaje("Indique la Modalidad de Pago del Comprobante", Me.WinPopup1)
            Me.RadioButton1.Focus()


        ElseIf Me.TextBox12.Text.Length = 0 Then
            Principal.Mensaje("Ingrese el centro de costo", Me.WinPopup1)
            Me.TextBox12.Focus()

        ElseIf TextBox14.Text.Length = 0 Then
            Principal.Mensaje("Debe ingresar el Tipo de Compra", Me.WinPopup1)
            Me.TextBox14.Focus()


        Else
            '---------COMPARAMOS LA FECHAS------------------=============
            Dim FECHACOMPROBANTE As Date = CDate(Fecha1.FechaCadena)

            If FECHACOMPROBANTE.Month <> MesDeTrabajo And Me.CheckBox4.Checked = True Then

                Principal.Mensaje("La fecha ingresada no corresponde al mes de trabajo", Nothing)
                Me.Fecha1.Focus()

            Else

                TxtMoneda1.TextoText(Me.TxtMoneda1.Text)
                TxtMoneda2.TextoText(Me.TxtMoneda2.Text)
                TxtMoneda3.TextoText(Me.TxtMoneda3.Text)
                TxtMoneda4.TextoText(Me.TxtMoneda4.Text)
                TxtMoneda5.TextoText(Me.TxtMoneda5.Text)
                TxtMoneda6.TextoText(Me.TxtMoneda6.Text)
                TxtMoneda7.TextoText(Me.TxtMoneda7.Text)
                TxtMoneda8.TextoText(Me.TxtMoneda8.Text)
                TxtMoneda9.TextoText(Me.TxtMoneda9.Text)
                Me.TxtMoneda13.TextoText(Me.TxtMoneda13.Text)
                Me.TxtMoneda14.TextoText(Me.TxtMoneda14.Text)
                'Comparamos los Importes de Cuotas con el Importe de Factura
                If Me.RadioButton2.Checked = True Then

                    If detcobranza.Rows.Count = 0 Then
                        Principal.Mensaje("Ingrese las cuotas", Me.WinPopup1)
                        NumericUpDown1.Focus()
                        Exit Sub
                    End If

                    Dim importe1 As Decimal = Me.TxtMoneda14.Text
                    Dim importe2 As Decimal = Me.TxtMoneda7.Text

                    If importe1 <> importe2 Then

                        If Me.TextBox11.Text > 0 Then

                            Principal.Mensaje("El importe total de Cuotas  debe coincidir con el importe total del Comprobante", Me.WinPopup1)
                            CargarFormaPago = 3
                            NumericUpDown1.Focus()
                            Exit Sub

                        End If
                    End If

                Else

                    'Forma de Pago
                    If detFormaPago.Rows.Count = 0 Then

                        If MsgBox("Debe ingresar la Forma de Pago", 64, "Forma de Pago") = 1 Then

                            Me.LinkLabel2_Click(sender, e)
                            Exit Sub


                        End If
                    Else

                        If Me.TotalFormaCobro = False Then

                            Principal.Mensaje("El total de Forma de Pago ingresado no coincide con el total de la Factura", Me.WinPopup1)
                            Me.LinkLabel2.Focus()
                            Exit Sub

                        End If

                        obligacion = 0

                        If CDec(Me.TxtMoneda17.Text) > 0 And Me.TotalFormaCobro = True Then


                            For XX = 0 To detFormaPago.Rows.Count - 1

                                If detFormaPago.Rows(XX).Item("NUMTIPOPAGO") = "RET" Then
                                    obligacion = 1
                                End If

                            Next

                            If obligacion = 0 Then

                                If MsgBox("La Factura supera el importe mínimo de Retención" & vbCrLf & _
                                                " ¿Desea Grabar sin generar la Retención?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Factura a Pagar") = 7 Then
                                    Me.LinkLabel2_Click(sender, e)
                                    Exit Sub

                                End If

                            End If

                        End If

                    End If

                End If


                'Buscar si la factura ya existe
                ss = sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", Me.TextBox6.Text.Trim, EmpCodigo.ToString & " AND CODCOMPROBANTE = " & Val(Me.TextBox3.Tag) & " AND CODPROVEEDOR = " & Val(Me.TextBox2.Tag) & "")
                ' A modification finds the purchase itself: only another purchase with the number stops it.
                If ss > 0 And (Me.cmdGrabar.Text = "&Grabar" Or ss <> Val(Me.TextBox8.Text)) Then
                    Principal.Mensaje("Comprobante de Compras ya Existe", Me.WinPopup1)
                    TextBox6.Focus()
                    Exit Sub
                End If


                If Me.cmdGrabar.Text = "&Grabar" Then
                    Me.TextBox8.Text = sentDebitosProveedores.insertarCOPIACONRETENCION(Me.TextBox12.Tag, 1, Me.TextBox4.Tag, UsuCodigo, EmpCodigo, Me.TextBox17.Tag, _
                                                                                    Me.TextBox2.Tag, Me.TextBox3.Tag, Me.TextBox6.Text, CDate(Fecha1.FechaCadena), Me.TxtMoneda1.TxtMonedaBase, _
                                                                                    TxtMoneda2.TxtMonedaBase, _
                                                                                    TxtMoneda6.TxtMonedaBase, TxtMoneda9.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, _
                                                                                    TxtMoneda7.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, Me.TextBox5.Text, _
                                                                                    Me.TextBox9.Text, detcobranza, Me.TextBox1.Tag, Me.TextBox11.Text, mIVA, Me.Label21.Text, Me.TxtConta1.Tag, Me.TxtConta2.Tag, Me.TextBox13.Text, _
                                                                                    detFormaPago, dtTarjeta, dtCheque, dtNotaCredito, Fecha2.FechaCadena, dtRetencion, Me.TextBox7.Text.Trim, Me.Label17.Text.Trim, UsuDescripcion, Me.TxtMoneda11.TxtMonedaBase, Me.TxtMoneda17.TxtMonedaBase, SucCodigo, Principal.IpMaquina, CLng(TextBox14.Tag), CheckBox1.Checked, tempGenerar, Me.TextBox16.Tag)

                    If Me.TextBox8.Text <> 0 Then
                        Principal.Mensaje("El registro se ha guardado correctamente", Me.WinPopup1)
                    Else
                        Principal.Mensaje("Registro no se ha guardado, vuelva a intentarlo", Me.WinPopup1)
                        Exit Sub

                    End If

                    Dim mensaje1 As New frmMensaje
                    mensaje1.lblMensaje.Text = "Desea Imprimir el Comprobante.?"
                    mensaje1.ShowDialog()
                    Dim msg_result1 As DialogResult = mensaje1.DialogResult
                    If msg_result1 = Windows.Forms.DialogResult.Yes Then

                        ImprimirOrdenPago()

                    Else

                        Principal.Mensaje("Comprobante no Impreso...", Me.WinPopup1)

                    End If
                    mensaje1.Dispose()
                End If

                If Me.cmdGrabar.Text = "&GrabarMod." Then

                    If sentDebitosProveedores.ModificarCONRETENCION(Me.TextBox12.Tag, Me.TextBox8.Text, Me.TextBox4.Tag, UsuCodigo, EmpCodigo, Me.TextBox17.Tag, _
                                                Me.TextBox2.Tag, Me.TextBox3.Tag, RTrim(Me.TextBox6.Text), CDate(Fecha1.FechaCadena), Me.TxtMoneda1.TxtMonedaBase, _
                                                TxtMoneda2.TxtMonedaBase, _
                                                TxtMoneda6.TxtMonedaBase, TxtMoneda9.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, _
                                                TxtMoneda7.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, Me.TextBox5.Text, _
                                                detcobranza, Me.TextBox1.Tag, Me.TextBox11.Text, mIVA, Me.Label21.Text, Me.TxtConta1.Tag, Me.TxtConta2.Tag, _
                                                detFormaPago, dtTarjeta, dtCheque, dtNotaCredito, modificaPagos, Me.TextBox13.Text.Trim, Fecha2.FechaCadena, dtRetencion, CLng(TextBox14.Tag), CheckBox1.Checked, tempGenerar, Me.TextBox7.Text.Trim, Me.TextBox16.Tag) = False Then

                        Principal.Mensaje("El registro no se ha modificado, vuelva a intentarlo", Nothing)
                        Exit Sub

                    End If

                    Principal.Mensaje("Registro modificado correctamente", Me.WinPopup1)
                    Dim mensaje1 As New frmMensaje
                    mensaje1.lblMensaje.Text = "Desea Imprimir el Comprobante.?"
                    mensaje1.ShowDialog()
                    Dim msg_result1 As DialogResult = mensaje1.DialogResult
                    If msg_result1 = Windows.Forms.DialogResult.Yes Then

                        ImprimirOrdenPago()

                    Else

                        Principal.Mensaje("Comprobante guardado Correctamente", Me.WinPopup1)

                    End If
                    mensaje1.Dispose()


                End If


                'acciones por defecto despues de guardar

                Me.HabilitarBotones()
                Me.cmdNuevo.Focus()
                CargarDatos = True
                If Me.cmdGrabar.Text = "&GrabarMod." Then
                    Me.cmdGrabar.Text = "&Grabar"
                Else
                    limpiar()
                    VerificarDatos()
                    Me.BindingContext(dsRecorrer, "Table").Position = Me.BindingContext(dsRecorrer, "Table").Count - 1
                    AsignarDataBinds(dsRecorrer)
                End If


            End If

        End If
    End Sub

    Private Function TotalTipoGasto() As Boolean

        Dim importe As Decimal = 0
        Dim x As Integer

        'Calculando el importe total
        For x = 0 To Me.dtTipoGasto.Rows.Count - 1 Step 1
            If dtTipoGasto.Rows(x).Item("MOVIMIENTO") = 1 Then
                 importe = importe + CDec(dtTipoGasto.Rows(x).Item("IMPORTEEXENTA")) + CDec(dtTipoGasto.Rows(x).Item("IMPORTEGRAVADA"))
            End If

        Next


        If importe <> CDec(TxtMoneda7.Text) And importe <> 0 Then

            Return False

        End If

        Return True
    End Function

    Private Sub Cancelar()

        detcobranza.Clear()

        limpiar()
        HabilitarBotones()
        CargarDatos = True

        If Me.cmdGrabar.Text = "&GrabarMod." Then

            Me.cmdGrabar.Text = "&Grabar"

        Else
            VerificarDatos()
            CargaFacturaCobrar() 'Cargamos los datos del Ultimo Comprobante
            CargarDatos = True
            MonedaCotizacion()
            DgCuotas.DataBindings.Clear()

            cuentacuota = 0
            CargaFacturaCobrar()
            If cuentacuota > 0 Then
                MakeTotalesCobranza()
                If cuentacuota = 1 Then
                    NumericUpDown1.Value = 1
                    TextBox22.Text = fechaPV
                Else
                    NumericUpDown1.Value = cuentacuota
                    TextBox22.Text = fechaPV
                End If

            End If

            DecimalMoneda()
            totales()

            Me.EstadoDetalle = 0
            Me.EstadoDetalle2 = 0
            Me.cmdNuevo.Focus()

        End If

    End Sub

    Private Sub Eliminar()


        If Val(Me.TextBox8.Text.Trim) = 0 Then

            Principal.Mensaje("No se ha seleccionado un comprobante", Me.WinPopup1)

        Else

            If RadioButton2.Checked = True Then

                If sentDebitosProveedores.ComparaSaldo(Val(Me.TextBox8.Text.Trim), Me.TxtMoneda7.Text, EmpCodigo) = False Then

                    Principal.Mensaje("Este Comprobante no se puede eliminar porque ya tiene pagos aplicados", Me.WinPopup1)
                    Exit Sub

                End If
            End If

            If sentFuncion.Descripcion_Tabla("ISNULL(CODCONCOMPRA,0)", "CONCOMPRAS", "CODCOMPRA", Val(Me.TextBox8.Text), EmpCodigo) <> "0" Then

                Principal.Mensaje("Este comprobante no se puede eliminar porque ya fue generado en el Libro de Compras", Me.WinPopup1)
                Exit Sub
            End If

            Dim CODFACTURA As Long
            CODFACTURA = CLng(Val(Me.TextBox8.Text))

            If sentFuncion.Maximo("CODCOMPRA", "FACTURAPAGOAFECTADA WHERE CODCOMPRA = " & CODFACTURA & " ") > 0 Then
                Principal.Mensaje("Este Comprobante no se puede eliminar porque ya tiene pagos aplicados", Me.WinPopup1)
                Exit Sub
            Else

                If sentFuncion.Maximo("CODAFECTADA", "ORDENPAGOCHEQUE WHERE NROORDEN = " & Val(Me.TextBox13.Text) & " ") > 0 Then

                    Dim CODDEBITO As String
                    Dim CHEQUEEMITIDO As String
                    Dim NUMCHEQUE As String

                    'PARA VER SI LA FACTURA ESTA RELACIONADA CON ALGUN RECIBO
                    CODDEBITO = sentFuncion.Maximo("CODDEBITO", "ORDENPAGOCHEQUE WHERE NROORDEN = " & Val(Me.TextBox13.Text) & "")
                    'PARA VER SI LA FACTURA ESTA RELACIONADA CON ALGUN CHEQUE
                    NUMCHEQUE = sentFuncion.Maximo("NUMBOLETA", "DEBITOS WHERE CODDEBITO = " & Val(CODDEBITO) & "")

                    CHEQUEEMITIDO = sentFuncion.Maximo("CODDEBITO", "COMPRASCHEQUESEMITIDOS WHERE CODDEBITO = " & Val(CODDEBITO) & "")

                    If Val(NUMCHEQUE) <> 0 And CHEQUEEMITIDO = 0 Then
                        Principal.Mensaje("No se puede eliminar porque tiene aplicado el cheque Nº " & NUMCHEQUE & " ", Me.WinPopup1)
                        Exit Sub
                    End If


                End If


            End If


            Dim mensaje1 As New frmMensaje

            mensaje1.lblMensaje.Text = "Desea eliminar el Comprobante"

            mensaje1.ShowDialog()

            Dim msg_result As DialogResult = mensaje1.DialogResult

            If msg_result = Windows.Forms.DialogResult.Yes Then

                If sentDebitosProveedores.eliminarCONRETENCION(Val(Me.TextBox8.Text), SucCodigo, detcobranza, Me.TextBox3.Tag, Me.TextBox2.Tag, Me.TextBox11.Text, Me.TextBox6.Text, _
                                                       Me.TextBox4.Tag, Me.TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Fecha1.FechaCadena, Fecha2.FechaCadena, _
                                                       Me.TxtMoneda7.TxtMonedaBase, UsuCodigo, EmpCodigo) Then

                    Principal.Mensaje("Registro eliminado correctamente", Me.WinPopup1)

                    CargarDatos = True
                    limpiar()
                    Me.cmdNuevo.Select()

                    myDataSet = New DataSet("detcobranza")

                    Me.DgCuotas.DataSource = myDataSet.tables("detcobranza")

                    CargarDatos = True

                    If CheckBox5.Checked = True Then
                        Ultimo()
                    Else
                        VerificarDatos()

                    End If

                Else
                    Principal.Mensaje("Registro no se ha eliminado, vuelva a intentarlo", Me.WinPopup1)
                End If

            End If

            mensaje1.Dispose()

        End If


    End Sub

    Public Sub Buscar()
        Dim buscador As BuscarCodigo
        Dim DESCRIPCIONBUS As String
        Dim DESCRIPCION As String = DESCRIPCIONBUS
        buscador = New BuscarCodigo

        Principal.CodigoBus = "CODCOMPRA"
        Principal.NumCodigoBus = "NUMCOMPRA"
        Principal.DescripcionBus = DESCRIPCION
        Principal.NombreTablaBus = "COMPRAS"
        buscador.sentencia_where = ""
        buscador.Text = "COMPRAS"
        buscador.ShowDialog()
        If buscador.DialogResult = Windows.Forms.DialogResult.OK Then

            Dim res As Parametros

            res = buscador.ResultadoBusqueda

            MdBuscador.Campo_clave_tablas = res.CodBuscar
        End If
        buscador.Dispose()

    End Sub


End Class
