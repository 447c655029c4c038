' The handlers of ComprobanteRetencionTesaka's toolbar, boxes, grid and buttons, and the methods they call that no piece of it held, as ComprobanteRetencionTesakaRenta (the form it was cloned from) has them, on this form's controls: its timbrado is kept in NROTIMBRADO (it has no TextBox1).
Imports System.IO

Partial Public Class ComprobanteRetencionTesaka
    Inherits System.Windows.Forms.Form

    Public Sub Grabar()

        If TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese una Sucursal")
            TextBox6.Focus()
            Exit Sub
        ElseIf TextBox17.Text.Trim = "" Then
            Mensaje("Ingrese un Comprobante")
            TextBox17.Focus()
            Exit Sub
        ElseIf TextBox5.Text.Trim = "" Then
            Mensaje("Ingrese un Número")
            TextBox5.Focus()
            Exit Sub
        ElseIf Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese una Fecha para el  Comprobante")
            Fecha1.Focus()
            Exit Sub
        ElseIf TextBox10.Text.Trim = "" Then
            Mensaje("Ingrese el Proveedor")
            TextBox10.Focus()
            Exit Sub
        ElseIf TextBox13.Text.Length = 0 Then
            Mensaje("Ingrese un Responsable")
            TextBox13.Focus()
            Exit Sub
        ElseIf TextBox14.Text.Trim = "" Then
            Mensaje("Ingrese el Ruc o C.I.")
            TextBox14.Focus()
            Exit Sub
        End If

        If dtCompras.Rows.Count = 0 Then
            ' 36 is Yes/No buttons plus the question icon. Answering Yes lets the voucher be saved
            ' as void.
            If MsgBox("No ingreso ningun detalle de Compra" & vbNewLine & "Desea registrar como anulado el comprobante?", 36, "Retención") = MsgBoxResult.No Then
                TextBox7.Focus()
                Exit Sub
            End If
        End If

        ' Val gives 0 for empty text and for text that does not start with a digit, so both block
        ' the save.
        If Val(NROTIMBRADO) = 0 Or NROTIMBRADO = "" Then
            Mensaje("El comprobante no posee un Nro. de Timbrado asignado, por favor verificar!!!")
            Exit Sub
        End If

        Dim carga As Integer
        Dim nvMonto, nvMinimo As Decimal

        ' The minimum is TxtMoneda7 divided by the first exchange rate (TxtMoneda18), rounded to
        ' candecimales. For example, 1,000,000 / 5,000 with 2 decimals gives 200.00. Both boxes
        ' must hold numbers and the rate must be nonzero, or CDec or the division throws.
        nvMinimo = Math.Round(CDec(TxtMoneda7.Text) / CDec(TxtMoneda18.Text), candecimales)

        ' Lines with a Porcentaje of 0 are never compared. The first line under the minimum asks
        ' once; answering Yes leaves the loop, so later lines are not checked.
        For carga = 0 To dtCompras.Rows.Count - 1
            If CDec(dtCompras.Rows(carga).Item("Porcentaje")) <> 0 Then
                nvMonto = dtCompras.Rows(carga).Item("TOTALFACTURA")
                If nvMonto < nvMinimo Then
                    ' 68 is Yes/No buttons plus the information icon.
                    If MsgBox("Existen Facturas menores el Minimo establecido, desea continuar? ", 68, "Retención") = MsgBoxResult.No Then
                        dgCompras.Select(carga)
                        TextBox7.Focus()
                        Exit Sub
                    Else
                        Exit For
                    End If
                End If
            End If
        Next


        ' ACA VALIDAMOS LA CANTIDAD DE DIGITOS SE CARGA EN EL NUMERO
        If TextBox5.Text.Trim.Length < 13 Then
            Mensaje("La cantidad de dígitos ingresados no puede ser menor a 13")
            TextBox5.Focus()
            Exit Sub
        End If

        ' ACA LLAMAMOS AL EVENTO QUE VALIDA NUMERACION CORRELATIVA DEL COMPROBANTE
        TextBox5_Validated(Nothing, Nothing)

        ' The button caption doubles as the mode flag. Only the exact "&Grabar" caption inserts;
        ' any other caption skips straight to re-enabling buttons.
        If Me.cmdGrabar.Text = "&Grabar" Then

            ' The filter ends in "and NUMRETEN", so Validar_Tabla appends the comparison with the
            ' entered number. Only records after the fixed cutoff date in the filter count as
            ' duplicates.
            If sentFuncion.Validar_Tabla("CODRETEN", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(Me.TextBox17.Tag) & " and CODSUCURSAL = " & Val(Me.TextBox6.Tag) & " and FECHA > cast('31/03/2013 23:59:59 ' as datetime) and NUMRETEN", TextBox5.Text.Trim, CStr(Principal.EmpCodigo)) > 0 Then
                Mensaje("El Número de Retención ya está registrado.")
                ' Cancelar clears the form, so the entered data is lost when the number is a
                ' duplicate.
                Cancelar()
                Me.cmdModificar.Focus()
                Exit Sub
            End If

            ' With no purchase lines, every amount is sent as 0, with no payment order (0) and the state
            ' (the last argument) 1. Buscar shows ESTADO = 1 as "Anulado".
            If dtCompras.Rows.Count = 0 Then
                TextBox5.Tag = sentRetencion.Insertar(NROTIMBRADO, Val(Me.TextBox17.Tag), TextBox5.Text, Fecha1.FechaCadena, Val(Me.TextBox10.Tag), Val(Me.TextBox18.Tag), Me.TxtMoneda18.TxtMonedaBase, Me.TxtMoneda17.TxtMonedaBase, 0, 0, 0, 0, 0, 0, TextBox9.Text.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim, dtCompras, Principal.IpMaquina, Principal.SucursalTimbrado, Principal.CajaTimbrado, Val(Me.TextBox6.Tag), Principal.EmpCodigo, Principal.UsuCodigo, 0, 1)
            Else
                TextBox5.Tag = sentRetencion.Insertar(NROTIMBRADO, Val(Me.TextBox17.Tag), TextBox5.Text, Fecha1.FechaCadena, Val(Me.TextBox10.Tag), Val(Me.TextBox18.Tag), Me.TxtMoneda18.TxtMonedaBase, Me.TxtMoneda17.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Me.TxtMoneda3.TxtMonedaBase, Me.TxtMoneda4.TxtMonedaBase, Me.TxtMoneda10.TxtMonedaBase, Me.TxtMoneda31.TxtMonedaBase, Me.TxtMoneda5.TxtMonedaBase, TextBox9.Text.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim, dtCompras, Principal.IpMaquina, Principal.SucursalTimbrado, Principal.CajaTimbrado, Val(Me.TextBox6.Tag), Principal.EmpCodigo, Principal.UsuCodigo, 0)
            End If

            ' Insertar's result becomes the record key in TextBox5.Tag; 0 means nothing was
            ' stored.
            If Val(TextBox5.Tag) <> 0 Then
                Mensaje("Registro guardado correctamente")
                Dim MsjFactura As New frmMensaje
                MsjFactura.lblMensaje.Text = "Desea Imprimir el Comprobante?"
                MsjFactura.ShowDialog()
                If MsjFactura.DialogResult = Windows.Forms.DialogResult.Yes Then
                    Imprimir()
                End If

            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If
        End If
        HabilitarBotones()
        Me.cmdNuevo.Focus()


        CargarDatos = True
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            ' After a new save, the form reloads and shows the last row of dtCodigo.
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If

    End Sub

    Public Sub GrabarModificacion()
        ' The caption is reset first, so the check below never matches and the Else branch always
        ' reloads the list.
        Me.cmdGrabar.Text = "&Grabar"
        ' ModificarNro must return exactly 1 for the change to count as done.
        If sentRetencion.ModificarNro(CType(TextBox5.Tag, Long), TextBox5.Text) = 1 Then
            Mensaje("Registro modificado correctamente")
        Else
            Mensaje("El registro no se ha modificado")
        End If
        HabilitarBotones()
        Me.cmdNuevo.Focus()


        CargarDatos = True
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If
    End Sub

    Public Sub Eliminar()
        ' A Tag of 0 means no stored record is loaded, so nothing is deleted.
        If Val(TextBox5.Tag) <> 0 Then
            Dim MsjFactura As New frmMensaje
            MsjFactura.lblMensaje.Text = "Esta seguro de eliminar este registro?"
            MsjFactura.ShowDialog()
            If MsjFactura.DialogResult = Windows.Forms.DialogResult.Yes Then
                If sentRetencion.Eliminar(Val(TextBox5.Tag), Val(Me.TextBox17.Tag), TextBox5.Text, Fecha1.FechaCadena, Val(Me.TextBox10.Tag), Val(Me.TextBox18.Tag), Me.TxtMoneda18.TxtMonedaBase, Me.TxtMoneda17.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Me.TxtMoneda3.TxtMonedaBase, Me.TxtMoneda31.TxtMonedaBase, Me.TxtMoneda5.TxtMonedaBase, TextBox9.Text.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim, dtCompras, Principal.IpMaquina, Principal.IpMaquina, TextBox6.Text.Trim, Val(Me.TextBox6.Tag), Principal.EmpCodigo, Principal.UsuCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else : Mensaje("Registro no fue Eliminado")
                End If
            End If
        End If
    End Sub


    Public Sub Nuevo()

        DeshabilitarBotones()
        Limpiar()
        TextBox6.Focus()

    End Sub

    Public Sub Cancelar()

        ' Cancelar undoes the read-only and disabled states that other paths may leave on TextBox2
        ' and TextBox5.
        Me.TextBox2.ReadOnly = False
        Limpiar()
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        Me.cmdGrabar.Text = "&Grabar"
        TextBox5.Enabled = True

    End Sub

    Public Sub Primero()

        VerificarDatos()
        ' CurrencyManager clamps Position to the valid range. Stepping past either end therefore
        ' stays on the first or last record.
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()

    End Sub

    Public Sub Siguiente()

        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()

    End Sub

    Public Sub Anterior()

        VerificarDatos()
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()

    End Sub

    Public Sub Ultimo()

        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()

    End Sub

    Public Sub Buscar()

        ' Results are limited to the current company and show the date as dd/mm/yyyy.
        Buscar_Tabla("PAGORETENCION P INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE =  TC.CODCOMPROBANTE " & _
                    "INNER JOIN PROVEEDOR PR ON P.CODPROVEEDOR = PR.CODPROVEEDOR ", _
                    "RTRIM(PR.APELLIDO) + ' ' + RTRIM(PR.NOMBRE)", _
                    "P.CODRETEN", "RTRIM(TC.NUMTIPOCOMPRO) + ' ' + RTRIM(P.NUMRETEN)", "Buscar Retención", "P.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),P.FECHA,103)", "Fecha", _
                    "CASE WHEN ESTADO = 1 THEN 'Anulado' ELSE '' END", "Estado", "", "", "", "", "")

        ' "0" means the search was closed without choosing a record.
        If Campo_clave_tablas <> "0" Then
            Me.TextBox5.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Val(TextBox5.Tag))
            CargarDatos = True
        End If
    End Sub


    ''' <summary>
    ''' Binds the header controls to the current, that is first, row of the saved receipt returned
    ''' for parametro_busqueda.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        LimpiarDatabinds()
        dtDescripcion.Rows.Clear()
        ' dtDescripcion must already refer to a table here. Its old rows are dropped before it is
        ' replaced by the new result.
        dtDescripcion = sentRetencion.DsRecorrerDescripcion(parametro_busqueda)
        '****************************************************************
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        ' Text holds the number the user sees and Tag the internal code. The branch lookup fills
        ' the same pair.
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        Label43.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))

        TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        Label39.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
        ' Needs the comprobante code already in TextBox17.Tag, so it must stay after that binding.
        ' The branch comes from SucCodigo, not from the branch shown in TextBox6. The filter ends
        ' at the IP column, and IpMaquina is passed as its own argument.
        nomImpresora = sentFuncion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo)
        '****************************************************************
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRETEN"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHA"))
        TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
        TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        Label1.DataBindings.Add(New Binding("Text", dtDescripcion, "PROVEEDOR"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))
        TextBox18.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "CONCEPTO"))
        '****************************************************************
        TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "RESPONSABLE"))
        TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "RUCRESPONSABLE"))
        ' Runs after the receipt currency is bound to TextBox18 and before the exchange rates and
        ' totals are bound.
        decimalmoneda()
        TxtMoneda18.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        '****************************************************************
        TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALEXENTA"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALGRAVADA"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALIVA"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALFACTURA"))
        TxtMoneda31.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTORENTA"))
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOIVA"))

        ' These run only after every amount field is bound, each on its own current text.
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda31.TextoSQL(TxtMoneda31.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda18.TextoSQL(TxtMoneda18.Text)
        TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        '****************************************************************
        CargarDetalle()
        LimpiarDatabinds()
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            If TextBox7.Text.Trim <> "" Then
                Me.TxtMoneda9.Focus()
            Else
                Me.TextBox9.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            KeyAscii = 0
            Buscar_Tabla(" COMPRAS C " & vbCrLf & _
                " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
                " LEFT OUTER JOIN FACTURAPAGAR FP ON C.CODCOMPRA = FP.CODCOMPRA " & vbCrLf & _
                " LEFT OUTER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.CODCOMPRA ", _
                " RTRIM(TC.DESCOMPROBANTE)", "C.CODCOMPRA", "C.NUMCOMPRA", "Buscar Compras", " C.CODPROVEEDOR = " & _
                Val(TextBox10.Tag) & " AND C.CODCOMPROBANTE = 36 " & vbCrLf & _
                " AND C.FECHACOMPRA <= '" & Fecha1.Text & "' AND (C.MODALIDADPAGO = 0 " & vbCrLf & _
                " AND C.CODCOMPRA NOT IN (SELECT P.CODCOMPRA FROM PAGORETENFACTURA P " & vbCrLf & _
                "                         INNER JOIN PAGORETENCION F ON P.CODRETEN = F.CODRETEN " & vbCrLf & _
                "                         WHERE F.ESTADO <> 1) OR " & vbCrLf & _
                " (ISNULL(FP.SALDOCUOTA,1) > 0 AND C.MODALIDADPAGO = 1 " & vbCrLf & _
                " AND (FP.IMPORTECUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R " & vbCrLf & _
                                "                                WHERE R.CODCOMPRA = FP.CODCOMPRA " & vbCrLf & _
                                "                                AND FP.NUMEROCUOTA = R.CUOTA),0)) > 0 )) AND C.CODEMPRESA = ", "", "", _
                                "ISNULL(FP.NUMEROCUOTA, 0)", "Cuota", "CONVERT(VARCHAR(20), OP.NROORDEN)", "Orden de Pago", _
                                "CONVERT(VARCHAR(10),FECHACOMPRA,103)", "Fecha", "", "", "")
            If CDbl(Campo_clave_tablas) = 0 Then
                Me.TextBox7.Tag = 0
                Me.TextBox7.Text = ""
                Me.TxtMoneda9.Text = CStr(0)
            Else
                Me.TextBox7.Tag = Campo_clave_tablas
                Me.TextBox7.Text = sentFuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, EmpCodigo)
                Me.TxtMoneda9.Text = Campo1_clave
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox10_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Me.cmdGrabar.Text = "&Grabar" Then
                If Me.dtCompras.Rows.Count > 0 Then
                    Mensaje("Ya ha había cargado detalles." & vbCrLf & "Detalle será borrado.")
                    dtCompras.Clear()
                    Me.dgCompras.TableStyles.Clear()
                    Me.dgCompras.DataSource = Nothing
                    limpiarDetalle()
                    Me.TxtMoneda10.Text = Nothing
                    Me.TxtMoneda2.Text = Nothing
                    Me.TxtMoneda3.Text = Nothing
                    Me.TxtMoneda4.Text = Nothing
                    Me.TxtMoneda5.Text = Nothing
                    Me.TxtMoneda31.Text = Nothing
                End If
                Me.TextBox10.Text = Me.TextBox10.Text.ToUpper
                Me.TextBox10.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "ISNULL(EXENTO,0) = 0 AND NUMPROVEEDOR", Me.TextBox10.Text, EmpCodigo)
                If Me.TextBox10.Tag = 0 Then
                    Mensaje("Código no existe!" & vbCrLf & "Ingrese uno válido.")
                    Me.TextBox10.Text = ""
                    Me.Label1.Text = ""
                    Me.TextBox2.Text = ""
                    Me.TextBox10.Focus()
                Else
                    Me.Label1.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", Me.TextBox10.Tag, EmpCodigo)
                    Me.TextBox2.Text = sentFuncion.Descripcion_Tabla("RUC", "PROVEEDOR", "CODPROVEEDOR", Me.TextBox10.Tag, EmpCodigo)
                End If
            End If
        End If
    End Sub
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            Me.TextBox18.Focus()
        End If
        If KeyAscii = 42 Then ' asterisco *
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", _
                "Buscar Proveedor", "ISNULL(EXENTO,0) = 0 AND CODEMPRESA = ", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If CDbl(Campo_clave_tablas) = 0 Then
                Me.TextBox10.Tag = 0
                Me.Label1.Text = ""
                Me.TextBox2.Text = ""
            Else
                Me.TextBox10.Tag = Campo_clave_tablas
                Me.TextBox10.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                Me.Label1.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                Me.TextBox2.Text = sentFuncion.Descripcion_Tabla("RUC", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 43 Then ' +
            Dim fpro As New Proveedor
            If Val(TextBox10.Tag) <> 0 Then
                fpro.Tag = TextBox10.Tag
            End If
            fpro.ShowDialog()
            Me.TextBox10.Tag = fpro.TextBox1.Tag
            Me.TextBox10.Text = fpro.TextBox1.Text
            Me.Label1.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox10.Tag), EmpCodigo)
            Me.TextBox10.Focus()
            fpro.Dispose()
            e.Handled = True
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub dgCompras_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgCompras.MouseUp
        If Me.cmdGrabar.Enabled = True Or cmdGrabar.Text = "&Grabar Mod." Then
            Try
                Dim dg As DataGrid = CType(sender, DataGrid)
                Dim HTI As DataGrid.HitTestInfo = dg.HitTest(e.X, e.Y)
                Linea = dgCompras.Item(HTI.Row, 0)
                dgCompras.Select(HTI.Row)
                cargarlinea()
                TextBox7.Focus()
            Catch
            Finally

            End Try
        End If
    End Sub
    Private Sub cargarlinea()
        TextBox7.Tag = dtCompras.Rows(Linea - 1)("CodCompra")
        TextBox7.Text = dtCompras.Rows(Linea - 1)("NumCompra")
        TxtMoneda9.Text = dtCompras.Rows(Linea - 1)("Cuota")
        TxtMoneda9.Tag = dtCompras.Rows(Linea - 1)("ModalidadPago")
        Fecha2.Text = dtCompras.Rows(Linea - 1)("Fechacompra")
        Me.TxtMoneda1.Text = dtCompras.Rows(Linea - 1)("TotalCompra")
        TextBox11.Tag = dtCompras.Rows(Linea - 1)("CodMonedaCompra")
        TextBox11.Text = dtCompras.Rows(Linea - 1)("MonedaCompra")
        TxtMoneda6.Text = dtCompras.Rows(Linea - 1)("TotalMonedaCompra")
        TxtMoneda20.Text = dtCompras.Rows(Linea - 1)("Cot1Compra")
        TxtMoneda21.Text = dtCompras.Rows(Linea - 1)("Cot2Compra")
        TxtMoneda14.Text = dtCompras.Rows(Linea - 1)("TotalIva")

        TxtMoneda11.Text = CDec(dtCompras.Rows(Linea - 1)("ImporteRetenido"))
        TxtMoneda19.Text = dtCompras.Rows(Linea - 1)("Porcentaje")
        TxtMoneda27.Text = dtCompras.Rows(Linea - 1)("ImporteGravada")
        TxtMoneda28.Text = dtCompras.Rows(Linea - 1)("ImporteExenta")

        TxtMoneda29.Text = dtCompras.Rows(Linea - 1)("PorcentajeRenta")
        TxtMoneda30.Text = CDec(dtCompras.Rows(Linea - 1)("ImporteRenta"))

        TxtMoneda12.Text = (dtCompras.Rows(Linea - 1)("TotalFactura"))

        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        TxtMoneda30.TextoSQL(TxtMoneda30.Text)
        TxtMoneda19.TextoSQL(TxtMoneda19.Text)
        TxtMoneda29.TextoSQL(TxtMoneda29.Text)
        If Me.TxtMoneda9.Tag = 0 Then
            Me.TxtMoneda28.ReadOnly = True
            Me.TxtMoneda27.ReadOnly = True
            Me.TxtMoneda1.ReadOnly = True
            Me.TxtMoneda14.ReadOnly = True
        Else
            Me.TxtMoneda28.ReadOnly = False
            Me.TxtMoneda27.ReadOnly = False
            Me.TxtMoneda1.ReadOnly = False
            Me.TxtMoneda14.ReadOnly = False
        End If
        EstadoDetalle = 2
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdReporte_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        Informe()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        If cmdGrabar.Text = "&Grabar" Then
            Grabar()
        Else
            GrabarModificacion()
        End If
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdbuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        Buscar()
    End Sub

    ''' <summary>
    ''' Modify mode is marked only by the button caption "&amp;Guardar". TextBox5's Enter handler
    ''' compares against this exact text, and TextBox18_Validated skips its check unless the caption
    ''' is "&amp;Grabar". Any change to the caption wording must be made in those comparisons too.
    ''' </summary>
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        DeshabilitarBotones()
        Mensaje("Solamente puede modificar el Nro de la retencion..")
        TextBox5.Focus()
        cmdGrabar.Text = "&Guardar"
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    ''' <summary>
    ''' Only a Yes answer prints. No, or closing the dialog any other way, falls through to the
    ''' on-screen preview, so the user always gets one of the two.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Vmsg As New frmMensaje
        Vmsg.lblMensaje.Text = "Desea Imprimir el Comprobante?"
        Vmsg.ShowDialog()
        If Vmsg.DialogResult = DialogResult.Yes Then
            Imprimir()
        Else
            ImprimirEnPantalla()
        End If
    End Sub

    ''' <summary>
    ''' Detail lines can only be added while the save button is enabled, i.e. while a receipt is
    ''' being entered or edited. Clicks in browse mode are ignored.
    ''' </summary>
    Private Sub Volcar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar1.Click
        If cmdGrabar.Enabled Then
            agregarDetalleCompra()
        End If
    End Sub

    Private Sub CmdNuevo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNuevo1.Click
        ' CurrentRowIndex is -1 when the grid has no current row. The guard keeps UnSelect from
        ' being called with that index before the new detail is added.
        If dgCompras.CurrentRowIndex >= 0 Then
            dgCompras.UnSelect(dgCompras.CurrentRowIndex)
        End If
        agregarNuevoDetalle()
    End Sub

    Private Sub CmdBorrar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBorrar1.Click

        EliminarDetalle()

    End Sub

    Private Sub TxtMoneda10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)

    End Sub

    ''' <summary>
    ''' This field takes only the listed letters (including ñ and accented vowels), the symbols /
    ''' &amp; # @, digits, space, backspace (8) and Enter (13). Any other character is swallowed by
    ''' setting Handled.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim numero As Short
        Dim caracterespermitidos
        numero = Asc(e.KeyChar)
        caracterespermitidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        ' A rejected character is turned into 0, so the single Handled check further down covers
        ' both the filter and an actual NUL key.
        If InStr(caracterespermitidos, Chr(numero)) = 0 Then
            numero = 0
        End If
        If numero = 13 Then
            TextBox13.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)
        If numero = 13 Then
            TextBox14.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)
        If numero = 13 Then
            cmdGrabar.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)
        ' 42 is '*', which opens the currency lookup. Unlike the StringCadena fields, this runs
        ' before any filtering, so '*' works here whatever StringCadena contains.
        If numero = 42 Then
            Dim Ds As New DataSet
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A control property can carry only one binding, so the old Text binding has to be
            ' cleared before the new dataset is bound. Adding a second binding to Text would
            ' throw.
            TextBox18.DataBindings.Clear()
            Ds.Dispose()
            Ds.Clear()
            ' Re-reads the currency row for the key the lookup left in Campo_clave_tablas. Val
            ' turns that key into a number, so a non-numeric key becomes 0.
            Ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(Campo_clave_tablas), EmpCodigo)
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.NUMCODIGO"))
            ' The bound value can carry padding, so it is trimmed before the decimal and
            ' exchange-rate routines run.
            TextBox18.Text = TextBox18.Text.Trim
            decimalmoneda()
            MonedaCotizacion()

            ' Swallows the '*' so it is not typed into the currency code after the lookup fills
            ' the field.
            e.Handled = True
        End If
        If numero = 13 Then
            TxtMoneda18.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TxtMoneda17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda17.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        ' In every TxtMoneda handler and in TextBox17, StringCadena is the whitelist. A key
        ' outside it is dropped, and Enter moves focus only when StringCadena itself contains
        ' Chr(13).
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TextBox7.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' The Enter chain through these fields runs TextBox18 → TxtMoneda18 → TxtMoneda17 → TextBox7.
    ''' Reordering one target breaks the sequence for the fields after it.
    ''' </summary>
    Private Sub TxtMoneda18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda18.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                TxtMoneda17.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If
    End Sub

    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim numero As Short

        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                TextBox5.Focus()
            End If
            ' '*' reaches this point only if StringCadena contains it. It then opens the
            ' voucher-type lookup instead of being typed.
            If numero = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                ' Campo_clave_tablas = "0" means the lookup returned no selection, so the current
                ' code, Tag and description are left as they were.
                If Campo_clave_tablas <> "0" Then
                    ' Tag and Text both get the chosen number, and Label39 shows its description,
                    ' so the three stay consistent.
                    TextBox17.Tag = Campo_numero_tablas
                    TextBox17.Text = Campo_numero_tablas
                    Label39.Text = Campo_descripcion_tablas
                End If
                ' Clearing numero makes the handler below swallow the '*' keystroke.
                numero = 0
            End If
        End If
        If numero = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)

        If numero = 13 Then 'si enter
            ' In modify mode only the receipt number may change, so Enter jumps straight to the
            ' save button instead of continuing to the date.
            If cmdGrabar.Text = "&Guardar" Then
                cmdGrabar.Focus()
            Else
                Fecha1.Focus()
            End If

        End If

        ' '*' has no lookup on the receipt number, so it is simply rejected.
        If numero = 42 Then
            e.Handled = True
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)
        If numero = 13 Then
            TextBox10.Focus()

        End If
        ' Here '*' shows the date control's message, but it is not marked handled, so the key
        ' still reaches Fecha1 itself.
        If numero = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub
    Private Sub TxtMoneda19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda19.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                TxtMoneda11.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Last field of the amount chain TxtMoneda28 → 27 → 14 → 1 → 29 → 30 → 19 → 11. Enter here
    ''' moves to the add-detail picture, from which Volcar1_Click appends the line.
    ''' </summary>
    Private Sub TxtMoneda11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda11.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                Volcar1.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If

    End Sub

    Private Sub TxtMoneda29_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda29.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                TxtMoneda30.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda30_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda30.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TxtMoneda19.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If

    End Sub

    Private Sub TxtMoneda28_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda28.KeyPress
        Dim numero As Short

        numero = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TxtMoneda27.Focus()
            End If
        End If
        If numero = 0 Then
            e.Handled = True

        End If
    End Sub

    Private Sub TxtMoneda27_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda27.KeyPress
        Dim numero As Short

        numero = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TxtMoneda14.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If

    End Sub

    Private Sub TxtMoneda14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda14.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TxtMoneda1.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If


    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim numero As Short

        numero = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TxtMoneda29.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' TxtMoneda9 and TxtMoneda1 both send Enter to TxtMoneda29, so the chain converges there no
    ''' matter which of the two was used.
    ''' </summary>
    Private Sub TxtMoneda9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda9.KeyPress

        Dim numero As Short

        numero = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                TxtMoneda29.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' The KeyDown handlers give arrow-key navigation that parallels the Enter chains. Up and Down
    ''' are not marked handled, so each control still receives the key after focus moves. Only a few
    ''' fields also map Right.
    ''' </summary>
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode

            Case Keys.Right

                TextBox2.Focus()

            Case Keys.Down

                TextBox2.Focus()
            Case Keys.Up

                Fecha1.Focus()

        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox18.Focus()

            Case Keys.Down

                TextBox17.Focus()

        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox17.Focus()

            Case Keys.Down

                TxtMoneda29.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda29_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda29.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TxtMoneda1.Focus()

            Case Keys.Down

                TxtMoneda30.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda30_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda30.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TxtMoneda29.Focus()

            Case Keys.Down

                TxtMoneda19.Focus()
        End Select
    End Sub

    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox10.Focus()

            Case Keys.Down

                TxtMoneda18.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda18.KeyDown
        Select Case e.KeyCode

            Case Keys.Down

                TextBox7.Focus()

            Case Keys.Up

                TextBox10.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda17.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TxtMoneda18.Focus()

            Case Keys.Down

                TextBox7.Focus()
        End Select
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox7.Focus()

            Case Keys.Down

                TextBox13.Focus()
        End Select
    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox9.Focus()

            Case Keys.Down

                TextBox14.Focus()
        End Select
    End Sub

    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox13.Focus()

            Case Keys.Down

                TextBox6.Focus()
        End Select
    End Sub

    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox6.Focus()

            Case Keys.Down

                TextBox5.Focus()
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode

            Case Keys.Down

                TextBox10.Focus()

            Case Keys.Up

                TextBox5.Focus()
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown

        Select Case e.KeyCode

            Case Keys.Up

                TextBox17.Focus()

            Case Keys.Down

                Fecha1.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda19.KeyDown
        Select Case e.KeyCode

            Case Keys.Down

                TxtMoneda11.Focus()

            Case Keys.Up

                TxtMoneda30.Focus()
        End Select

    End Sub

    Private Sub TxtMoneda11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda11.KeyDown
        Select Case e.KeyCode

            Case Keys.Down

                TextBox7.Focus()

            Case Keys.Up

                TxtMoneda19.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Right and Down both go forward here. Up leaves the chain to TxtMoneda9 rather than back to a
    ''' previous amount field.
    ''' </summary>
    Private Sub TxtMoneda28_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda28.KeyDown
        Select Case e.KeyCode

            Case Keys.Right

                TxtMoneda27.Focus()

            Case Keys.Down

                TxtMoneda27.Focus()

            Case Keys.Up

                TxtMoneda9.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda27_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda27.KeyDown
        Select Case e.KeyCode

            Case Keys.Right

                TxtMoneda14.Focus()

            Case Keys.Down

                TxtMoneda14.Focus()

            Case Keys.Up

                TxtMoneda28.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda14.KeyDown
        Select Case e.KeyCode

            Case Keys.Right

                TxtMoneda1.Focus()

            Case Keys.Down

                TxtMoneda1.Focus()

            Case Keys.Up

                TxtMoneda27.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode

            Case Keys.Right

                TxtMoneda29.Focus()

            Case Keys.Down

                TxtMoneda29.Focus()

            Case Keys.Up

                TxtMoneda14.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda9.KeyDown
        Select Case e.KeyCode

            Case Keys.Down

                TextBox7.Focus()

            Case Keys.Up

                TxtMoneda29.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Validation runs only while editing and only in new-record mode ("&amp;Grabar"). In modify
    ''' mode the currency is left as it is, because only the receipt number may change.
    ''' </summary>
    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated
        If cmdGrabar.Enabled Then
            If cmdGrabar.Text = "&Grabar" Then
                ' The code is upper-cased before the lookup, so the stored text and the value
                ' checked against MONEDA are the same case.
                TextBox18.Text = TextBox18.Text.ToUpper
                TextBox18.Text = TextBox18.Text.ToUpper
                TextBox18.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
                ' A Tag of 0 means no MONEDA row matched this code for EmpCodigo, so the field is
                ' reset to the default currency instead of keeping an invalid code.
                If TextBox18.Tag = 0 Then

                    Mensaje("Codigo no existe!")
                    MonedaPredeterminada()

                Else
                    Dim Desc As String
                    Desc = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
                    ' The decimals are recalculated before the exchange rate, so the rate is
                    ' applied with the new currency's decimals already set.
                    decimalmoneda()
                    MonedaCotizacion()


                End If
            End If
        End If

    End Sub

    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        ceros = ""
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox17, Label39, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))

        If cmdGrabar.Enabled = True Then
            If Not (TextBox17.Tag = 0) Then
                nomImpresora = ""
                NROTIMBRADO = sentFuncion.recuperarTimbrado(TextBox6.Tag, TextBox17.Tag, IpMaquina, EmpCodigo)
                If CDbl(NROTIMBRADO) = 0 Or NROTIMBRADO = "" Then
                    Mensaje("Este comprobante no tiene asignado un nro de Timbrado, por favor verifique")
                    NROTIMBRADO = ""
                End If
                Try
                    nomImpresora = sentFuncion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & TextBox17.Tag & " AND IP", IpMaquina, EmpCodigo)
                    If sentFuncion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo) Then
                        TextBox5.Text = sentFuncion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo)
                    Else
                        TextBox5.Text = ""
                    End If
                    If TextBox5.Text <> "" Then
                        TextBox5.Text = Val(TextBox5.Text) + 1
                        If Val(TextBox5.Text) > sentFuncion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo) Then
                            TextBox5.Text = ""
                        Else
                            Me.Tag = TextBox5.Text
                            TextBox5.Text = ""
                            Dim codigo_comprobante As String = Me.Tag
                            Dim largo As Integer
                            If Len(codigo_comprobante) < 13 Then
                                For largo = Len(codigo_comprobante) + 1 To 7
                                    codigo_comprobante = "0" & codigo_comprobante
                                    ceros = ceros & "0"
                                Next largo
                            End If
                            TextBox5.Text = SucursalTimbrado & CajaTimbrado & codigo_comprobante
                            TextBox5_Validated(Nothing, Nothing)
                        End If
                    End If
                Catch
                    Mensaje("A ocurrido un error con el nombre de impresora y el último número de comprobante")
                    nomImpresora = ""
                    TextBox17.Tag = 0
                    TextBox17.Text = ""
                    Label39.Text = ""
                    TextBox5.Text = ""
                Finally
                    If nomImpresora = "" Or nomImpresora = "0" Then
                        Mensaje("Esta maquina no tiene definida una impresora válida")
                    Else
                        Dim pd As New System.Drawing.Printing.PrintDocument
                        pd.PrinterSettings.PrinterName = nomImpresora
                        If pd.PrinterSettings.IsValid = False Then
                            Mensaje("La impresora especificada no es válida")
                            nomImpresora = ""
                        End If
                        pd.Dispose()
                    End If
                End Try
            Else
                nomImpresora = ""
                TextBox5.Text = ""
            End If
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If cmdGrabar.Text = "&Grabar" Then
            If TextBox5.Text <> "" Then
                If cmdGrabar.Enabled = True And cmdGrabar.Text = "&Grabar" Then
                    If sentFuncion.Validar_Tabla("CODRETEN", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(TextBox17.Tag) & " and CODSUCURSAL = " & TextBox6.Tag & " and FECHA > cast('31/03/2013 23:59:59 ' as datetime) and NUMRETEN", TextBox5.Text.Trim, EmpCodigo) = 0 Then
                        Mensaje("Código Nuevo")
                        Fecha1.Focus()
                    Else
                        TextBox5.Tag = sentFuncion.Validar_Tabla("CODRETEN", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(TextBox17.Tag) & " AND CODSUCURSAL = " & TextBox6.Tag & " AND NUMRETEN", TextBox5.Text.Trim, EmpCodigo)
                        Fecha1.Text = CDate(sentFuncion.Descripcion_Tabla("ISNULL(FECHA,GETDATE())", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(TextBox17.Tag) & " AND CODSUCURSAL = " & TextBox6.Tag & " AND CODRETEN", TextBox5.Tag, EmpCodigo))
                        TextBox10.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(TextBox17.Tag) & " AND CODSUCURSAL = " & TextBox6.Tag & " AND CODRETEN", TextBox5.Tag, EmpCodigo)
                        TextBox10.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox10.Tag), EmpCodigo)
                        TextBox2.Text = sentFuncion.Descripcion_Tabla("RUC", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox10.Tag), EmpCodigo)
                        Label1.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox10.Tag), EmpCodigo)
                        Mensaje("Número de Retención ya asignado!" & vbNewLine & "Proveedor: " & Label1.Text)
                        MessageBox.Show("El Número de Retención ya existe." & vbNewLine & "Proveedor: " & Label1.Text, "ATENCIÓN")
                        Nuevo()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TxtMoneda29_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda29.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda29.Text = "" Then
                TxtMoneda29.Text = 0
            End If
            If CDec(TxtMoneda29.Text) > 0 Then
                For i As Integer = 0 To dtCompras.Rows.Count - 1
                    If CDec(dtCompras.Rows(i).Item("PorcentajeRenta")) > 0 And CDec(TxtMoneda29.Text) <> CDec(dtCompras.Rows(i).Item("PorcentajeRenta")) Then
                        Mensaje("El porcentaje de Retención es diferente a la anterior Factura ingresada")
                        TxtMoneda29.Focus()
                        Exit For
                    End If
                Next

                TxtMoneda30.Text = Math.Round((CDec(TxtMoneda28.Text) + CDec(TxtMoneda27.Text) + CDec(TxtMoneda14.Text)) * CDec(TxtMoneda29.Text) / 100, candecimales)
                TxtMoneda30.TextoSQL(TxtMoneda30.Text)
            Else
                TxtMoneda29.Text = ""
                TxtMoneda30.Text = ""
            End If
        End If
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        If dtCompras.Rows.Count > 0 Then
            Mensaje("Ya ha había cargado detalles." & vbNewLine & "Detalle será borrado.")
            dtCompras.Clear()
            dgCompras.TableStyles.Clear()
            dgCompras.DataSource = Nothing
            limpiarDetalle()
            TxtMoneda10.Text = Nothing
            TxtMoneda2.Text = Nothing
            TxtMoneda3.Text = Nothing
            TxtMoneda4.Text = Nothing
            TxtMoneda5.Text = Nothing
            TxtMoneda31.Text = Nothing
        End If
        Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub TxtMoneda19_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda19.GotFocus
        If cmdGrabar.Enabled = True Then
            If TextBox7.Text.Trim <> "" Then
                If EstadoDetalle = 0 Then
                    If dtCompras.Rows.Count > 0 Then
                        TxtMoneda19.Text = ""
                        For i As Integer = 0 To dtCompras.Rows.Count - 1
                            If CDec(dtCompras.Rows(i).Item("Porcentaje")) > 0 Then
                                TxtMoneda19.Text = CDec(dtCompras.Rows(i).Item("Porcentaje"))
                                TxtMoneda19.TextoSQL(TxtMoneda19.Text)
                                Exit For
                            End If
                        Next
                        If TxtMoneda19.Text = "" Then
                            TxtMoneda19.Text = 0
                            TxtMoneda19.TextoSQL(TxtMoneda19.Text)
                        End If
                    Else
                        TxtMoneda19.Text = 0
                        TxtMoneda19.TextoSQL(TxtMoneda19.Text)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TxtMoneda29_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda29.GotFocus
        If cmdGrabar.Enabled = True Then
            If TextBox7.Text.Trim <> "" Then
                If EstadoDetalle = 0 Then
                    If dtCompras.Rows.Count > 0 Then
                        TxtMoneda29.Text = ""
                        For i As Integer = 0 To dtCompras.Rows.Count - 1
                            If CDec(dtCompras.Rows(i).Item("PorcentajeRenta")) > 0 Then
                                TxtMoneda29.Text = CDec(dtCompras.Rows(i).Item("PorcentajeRenta"))
                                TxtMoneda29.TextoSQL(TxtMoneda29.Text)
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TxtMoneda10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda10.GotFocus
        PorcentajePredeterminado()
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
    End Sub

    Private Sub Volcar1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar1.GotFocus
        If cmdGrabar.Enabled = True Then Volcar1_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Reloads the instalment's purchase totals and splits the amount in TxtMoneda1 into exempt,
    ''' VAT and taxed parts in proportion to the invoice. Does nothing when no row is returned; only
    ''' the first row is read.
    ''' </summary>
    Private Sub RecalcularImportes(ByVal codCompra As Long, ByVal codCuota As Long)
        Dim dtCompra As New DataTable

        dtCompra = sentRetencion.DatosCompra(codCompra, codCuota)
        Dim TotalFactura As Decimal
        Dim TotalRenta As Decimal
        Dim TotalIvaRenta As Decimal
        Dim PorcentajeRenta As Decimal
        Dim Gravada As Decimal

        If dtCompra.Rows.Count > 0 Then

            Dim PorcentajeIVA As Decimal
            Dim IMPORTERENTACOMPROBANTE As Decimal
            Dim IMPORTECOMPROBANTE As Decimal
            Dim IMPORTECOMPRA As Decimal
            Dim TotalIva As Decimal
            Dim TotalCompra As Decimal
            Dim TotalIvaExenta As Decimal
            Dim TotalIvaGrabada As Decimal
            Dim TotalIvaComprobante As Decimal

            ' Currency codes are held in the Tag of the two boxes. Val turns a non-numeric or
            ' empty Tag into 0, so two such tags count as the same currency.
            If Val(TextBox18.Tag) <> Val(TextBox11.Tag) Then
                ' When TextBox18 holds MONEDA1, purchase amounts are multiplied by TxtMoneda17; a
                ' balance of 100 at 7,000 becomes 700,000.
                If TextBox18.Text.Trim = MONEDA1 Then

                    IMPORTECOMPROBANTE = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTARETENCION") * CDec(TxtMoneda17.Text)), candecimales)

                    IMPORTECOMPRA = Math.Round(CDec(CDbl(TxtMoneda1.Text) / CDec(TxtMoneda17.Text)), candecimales)
                    TotalCompra = dtCompra.Rows(0).Item("TOTALCOMPRA")

                    ' These cotizaciones are written before the balance check, so they stay
                    ' updated even when the entered amount is rejected. The same-currency branch
                    ' checks first.
                    TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                    TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")

                    IMPORTERENTACOMPROBANTE = CDec(TxtMoneda1.Text)

                    ' Both sides are in the same currency and the balance is already rounded to
                    ' candecimales, so the entered amount may equal the balance but not exceed it.
                    If IMPORTECOMPROBANTE < IMPORTERENTACOMPROBANTE Then
                        Mensaje("El importe ingresado supera el saldo de la Factura")
                        TextBox7.Focus()
                        Exit Sub
                    End If

                    TotalIva = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") * CDec(TxtMoneda17.Text)), candecimales)

                    TotalIvaGrabada = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                    TotalIvaExenta = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") * CDec(TxtMoneda17.Text)), candecimales)
                    TotalIvaComprobante = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") * CDec(TxtMoneda17.Text)), candecimales)

                    TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)

                    ' A purchase whose TOTALCOMPRA is zero makes this Decimal division throw
                    ' DivideByZeroException; the same holds in the other two branches.
                    PorcentajeRenta = (TotalIvaExenta * 100) / TotalIva ' TotalIva es el total de la compra
                    TotalRenta = Math.Round((PorcentajeRenta * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                    PorcentajeIVA = (TotalIvaComprobante * 100) / TotalIva
                    TotalIvaRenta = Math.Round((PorcentajeIVA * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                    ' Gravada is the remainder rather than its own percentage, so exempt + taxed +
                    ' VAT always equals the entered amount despite rounding. The exact-sum check
                    ' in agregarDetalleCompra relies on this. Example: total 1000, exempt 200, VAT
                    ' 80, entered 500 gives 20% → 100, 8% → 40, Gravada 360.
                    Gravada = IMPORTERENTACOMPROBANTE - TotalRenta - TotalIvaRenta

                    TxtMoneda6.Text = IMPORTECOMPRA
                    TxtMoneda1.Text = IMPORTERENTACOMPROBANTE
                    TxtMoneda27.Text = Gravada
                    TxtMoneda28.Text = TotalRenta
                    TxtMoneda14.Text = TotalIvaRenta

                Else
                    ' Otherwise the balance is divided by TxtMoneda18 (a balance of 700,000 at
                    ' 7,000 becomes 100) and the typed amount is multiplied by it.
                    IMPORTECOMPROBANTE = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTARETENCION") / CDec(TxtMoneda18.Text)), candecimales)
                    IMPORTECOMPRA = Math.Round(CDec(TxtMoneda1.Text) * CDec(TxtMoneda18.Text), candecimales)
                    TotalCompra = dtCompra.Rows(0).Item("TOTALCOMPRA")

                    TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                    TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")

                    IMPORTERENTACOMPROBANTE = CDec(TxtMoneda1.Text)

                    If IMPORTECOMPROBANTE < IMPORTERENTACOMPROBANTE Then
                        Mensaje("El importe ingresado supera el saldo de la Factura")
                        TextBox7.Focus()
                        Exit Sub
                    End If

                    TotalIva = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") / CDec(TxtMoneda18.Text)), candecimales)

                    TotalIvaGrabada = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                    TotalIvaExenta = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") / CDec(TxtMoneda18.Text)), candecimales)
                    TotalIvaComprobante = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") / CDec(TxtMoneda18.Text)), candecimales)

                    TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)

                    PorcentajeRenta = (TotalIvaExenta * 100) / TotalIva ' TotalIva es el total de la compra
                    TotalRenta = Math.Round((PorcentajeRenta * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                    PorcentajeIVA = (TotalIvaComprobante * 100) / TotalIva
                    TotalIvaRenta = Math.Round((PorcentajeIVA * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                    Gravada = IMPORTERENTACOMPROBANTE - TotalRenta - TotalIvaRenta

                    TxtMoneda6.Text = IMPORTECOMPRA
                    TxtMoneda1.Text = IMPORTERENTACOMPROBANTE
                    TxtMoneda27.Text = Gravada
                    TxtMoneda28.Text = TotalRenta
                    TxtMoneda14.Text = TotalIvaRenta
                End If
            Else
                ' Only the same-currency path resets the decimal places of TxtMoneda20,
                ' TxtMoneda21 and TxtMoneda6; the converting paths keep whatever they had.
                decimalMonedaCompra()
                IMPORTECOMPROBANTE = dtCompra.Rows(0).Item("SALDOCUOTARETENCION")
                IMPORTERENTACOMPROBANTE = CDec(TxtMoneda1.Text)
                If IMPORTECOMPROBANTE < IMPORTERENTACOMPROBANTE Then
                    Mensaje("El importe ingresado supera el saldo de la Factura")
                    TextBox7.Focus()
                    Exit Sub
                End If

                TotalCompra = dtCompra.Rows(0).Item("TOTALCOMPRA")
                TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                TotalIva = dtCompra.Rows(0).Item("TOTALCOMPRA")
                TotalIvaGrabada = dtCompra.Rows(0).Item("TOTALGRAVADA")
                TotalIvaExenta = dtCompra.Rows(0).Item("TOTALEXENTA")
                TotalIvaComprobante = dtCompra.Rows(0).Item("TOTALIVA")

                PorcentajeRenta = (TotalIvaExenta * 100) / TotalIva
                TotalRenta = Math.Round((PorcentajeRenta * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                PorcentajeIVA = (TotalIvaComprobante * 100) / TotalIva
                TotalIvaRenta = Math.Round((PorcentajeIVA * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                Gravada = IMPORTERENTACOMPROBANTE - TotalRenta - TotalIvaRenta

                ' With one currency no conversion is needed, so the purchase-currency total equals
                ' the entered amount.
                TxtMoneda6.Text = IMPORTERENTACOMPROBANTE
                TxtMoneda1.Text = IMPORTERENTACOMPROBANTE
                TxtMoneda27.Text = Gravada
                TxtMoneda28.Text = TotalRenta
                TxtMoneda14.Text = TotalIvaRenta
                TxtMoneda12.Text = TotalIvaGrabada
            End If

            ' Runs after whichever branch filled the fields; an early exit on an excessive amount
            ' skips it.
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)
            TxtMoneda20.TextoSQL(TxtMoneda20.Text)
            TxtMoneda21.TextoSQL(TxtMoneda21.Text)

            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda27.TextoSQL(TxtMoneda27.Text)
            TxtMoneda28.TextoSQL(TxtMoneda28.Text)
            TxtMoneda14.TextoSQL(TxtMoneda14.Text)
            TxtMoneda12.TextoSQL(TxtMoneda12.Text)

        End If
    End Sub

    ''' <summary>
    ''' Validates the entry fields and adds or updates the purchase-and-instalment line in
    ''' dtCompras, then refreshes the grid and selects the last row. Each failed check shows a
    ''' message and leaves the table unchanged.
    ''' </summary>
    Public Sub agregarDetalleCompra()
        If TextBox7.Text.Length = 0 Then
            Mensaje("Ingrese una Compra")
            TextBox7.Focus()
        Else

            ' CDate throws if either date box holds text that is not a date.
            If CDate(Fecha1.Text) < CDate(Fecha2.Text) Then
                Mensaje("La fecha de Compra debe ser menor o igual a la de Retención.")
                TextBox7.Focus()
                Exit Sub
            End If

            If TxtMoneda9.Text.Length = 0 Then
                Mensaje("Ingrese una Cuota")
                TxtMoneda9.Focus()
            Else

                ' Blank fields become 0 so the CDec calls below do not throw InvalidCastException
                ' on an empty string.
                If TxtMoneda29.Text = "" Then TxtMoneda29.Text = 0

                If TxtMoneda30.Text = "" Then TxtMoneda30.Text = 0

                If TxtMoneda19.Text = "" Then TxtMoneda19.Text = 0

                If TxtMoneda11.Text = "" Then TxtMoneda11.Text = 0

                ' The comparison is exact with no tolerance, so any hand edit of exempt, taxed or
                ' VAT must keep their sum equal to TxtMoneda1.
                If CDec(TxtMoneda28.Text) + CDec(TxtMoneda27.Text) + CDec(TxtMoneda14.Text) <> CDec(TxtMoneda1.Text) Then
                    Mensaje("La suma de Exenta + Gravada + Iva debe ser igual al Total de la Factura")
                    TextBox7.Focus()
                    Exit Sub
                End If

                If IsNumeric(TxtMoneda19.Text) = False And IsNumeric(TxtMoneda29.Text) = False Then
                    Mensaje("Ingrese el Porcentaje de Renta o IVA")
                    TxtMoneda29.Focus()
                    Exit Sub
                End If

                ' At least one of the two rates must be nonzero; the pair below applies the same
                ' rule to the withheld amounts.
                If CDec(TxtMoneda19.Text) = 0 And CDec(TxtMoneda29.Text) = 0 Then
                    Mensaje("Ingrese el Porcentaje de Renta o IVA")
                    TxtMoneda29.Focus()
                    Exit Sub
                End If

                If IsNumeric(TxtMoneda11.Text) = False And IsNumeric(TxtMoneda30.Text) = False Then
                    Mensaje("Ingrese el Importe o IVA Retenido")
                    TxtMoneda30.Focus()
                    Exit Sub
                End If

                If CDec(TxtMoneda11.Text) = 0 And CDec(TxtMoneda30.Text) = 0 Then
                    Mensaje("Ingrese el Importe o IVA Retenido")
                    TxtMoneda30.Focus()
                    Exit Sub
                End If

                Dim i As Long

                For i = 1 To dtCompras.Rows.Count
                    ' Linea is the 1-based row being edited and EstadoDetalle 2 means edit mode,
                    ' so that row is skipped. In add mode (0) every row is checked, and any other
                    ' state skips the check. Each purchase-and-instalment pair may appear only
                    ' once.
                    If EstadoDetalle = 2 And i <> Linea Then
                        If (dtCompras.Rows(i - 1).Item("CodCompra") = TextBox7.Tag) And (dtCompras.Rows(i - 1).Item("Cuota") = TxtMoneda9.Text) Then
                            Mensaje("Ya existe este codigo en el detalle")
                            TextBox7.Focus()
                            Exit Sub
                        End If
                    Else
                        If EstadoDetalle = 0 Then
                            If (dtCompras.Rows(i - 1).Item("CodCompra") = TextBox7.Tag) And (dtCompras.Rows(i - 1).Item("Cuota") = TxtMoneda9.Text) Then
                                Mensaje("Ya existe este codigo en el detalle")
                                TextBox7.Focus()
                                Exit Sub
                            End If
                        End If
                    End If
                Next
                ' MakeDataSet reads the entry fields, so it must run before limpiarDetalle.
                MakeDataSet()
                MakeStyleCompra()
                limpiarDetalle()
                If dtCompras.Rows.Count <= 0 Then
                    dgCompras.TableStyles.Clear()
                    dgCompras.DataSource = Nothing
                Else
                    Me.dgCompras.DataSource = Me.dtCompras
                    Dim numrows As Integer
                    numrows = dtCompras.Rows.Count - 1
                    ' numrows is the 0-based index of the last row, so the cursor lands on the
                    ' final line of the grid.
                    Dim CurrentCell As New DataGridCell(numrows, 0)
                    dgCompras.CurrentCell = CurrentCell
                End If
                TextBox7.Focus()
            End If
        End If
    End Sub

    Public Sub EliminarDetalle()
        If cmdGrabar.Enabled = True And EstadoDetalle <> 0 Then
            ' Lines can be removed only while the form is in saving mode and a line is selected.
            If cmdGrabar.Text = "&Grabar" Then
                If Linea <> 0 Then
                    'Preguntar existencia
                    If MsgBox("¿Desea eliminar este detalle?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Retención") = MsgBoxResult.Yes Then
                        Dim ds As New DataSet
                        Dim i As Integer
                        ' Linea is the 1-based position of the selected line, and 0 means none.
                        i = Linea - 1

                        ' Linea is cleared before the delete, so a failed delete still leaves no
                        ' line selected.
                        Linea = 0
                        Try
                            dtCompras.Rows(i).Delete()
                        Catch ex As Exception
                            Mensaje("Seleccione una linea!")
                        End Try

                        ' Renumbers Compra as 1, 2, 3... This relies on Delete having removed the
                        ' row from Rows, which ADO.NET does only for rows still in the Added
                        ' state.
                        For i = 0 To dtCompras.Rows.Count - 1
                            dtCompras.Rows(i).Item("Compra") = i + 1
                        Next
                        EstadoDetalle = 0
                        MakeTotales()
                    Else
                        dgCompras.UnSelect(dgCompras.CurrentRowIndex)
                        TextBox7.Focus()
                    End If
                    limpiarDetalle()
                End If

                ' An empty table unbinds the grid and drops its styles. Otherwise the current cell
                ' moves to the last line.
                If dtCompras.Rows.Count = 0 Then
                    dgCompras.TableStyles.Clear()
                    dgCompras.DataSource = Nothing
                Else
                    dgCompras.DataSource = dtCompras
                    Dim nr As Integer = dtCompras.Rows.Count - 1
                    Dim mycell As DataGridCell = New DataGridCell(nr, 0)
                    dgCompras.CurrentCell = mycell
                End If

                TextBox7.Focus()
            End If
        End If
    End Sub

    Public Sub ImprimirEnPantalla()
        Dim sentSistema As New Funcion.Sistema
        Dim sentInforme As New SentInformes.Informes

        Dim ubicacion As String

        Dim infRepor As New VerInformes
        ubicacion = sentSistema.AppPath(False)

        Try
            Dim pos As String
            ' Drops a trailing "\bin" so the schema is read from the folder above it, e.g.
            ' C:\App\bin gives C:\App\DsBalance.xsd. The Finally has no Catch, so a path shorter
            ' than three characters throws out of this method.
            pos = ubicacion.Substring(ubicacion.Length - 3, 3)
            If pos = "bin" Then
                ubicacion = ubicacion.Substring(0, ubicacion.Length - 4)
            End If
        Finally

        End Try

        ubicacion += "\DsBalance.xsd"
        Dim frm As New VerInformes

        Dim impRetencionRenta As New Reportes.impRetencionCompra

        Try
            frm.MyCrystalReportViewer1.DisplayGroupTree = frm.MyCrystalReportViewer1.DisplayGroupTree
            ' A failure here is only shown. The viewer still opens with the report unfilled.
            impRetencionRenta.SetDataSource(sentInforme.ImpRetencionCompra(ubicacion, Principal.EmpCodigo, Principal.EmpDescripcion, Val(TextBox5.Tag), candecimales))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        frm.MyCrystalReportViewer1.ReportSource = impRetencionRenta
        frm.WindowState = FormWindowState.Maximized
        frm.Show()
    End Sub

    Public Sub Imprimir()

        Dim sentSistema As New Funcion.Sistema
        Dim sentInforme As New SentInformes.Informes

        Dim ubicacion As String
        Dim NombreReporte As String

        Dim impRetencionRenta As New Reportes.impRetencionCompraNF

        ubicacion = sentSistema.AppPath(False)

        Try
            Dim pos As String
            pos = ubicacion.Substring(ubicacion.Length - 3, 3)
            If pos = "bin" Then
                ubicacion = ubicacion.Substring(0, ubicacion.Length - 4)
            End If
        Finally

        End Try

        ubicacion += "\DsBalance.xsd"

        ' There is no Try here, so a data-source or printer failure propagates to the caller.
        impRetencionRenta.SetDataSource(sentInforme.ImpRetencionCompra(ubicacion, Principal.EmpCodigo, Principal.EmpDescripcion, Val(TextBox5.Tag), candecimales))
        impRetencionRenta.PrintOptions.PrinterName = Principal.nomImpresora

        Mensaje("Imprimiendo comprobante...")
        ' Prints one uncollated copy. Start and end page 0 prints all pages.
        impRetencionRenta.PrintToPrinter(1, False, 0, 0)

    End Sub
    Public Sub Informe()
        Dim sentSistema As New Funcion.Sistema
        Dim sentInforme As New SentInformes.Informes

        Dim ubicacion As String

        Dim infRepor As New VerInformes
        ubicacion = sentSistema.AppPath(False)

        Try
            Dim pos As String
            pos = ubicacion.Substring(ubicacion.Length - 3, 3)
            If pos = "bin" Then
                ubicacion = ubicacion.Substring(0, ubicacion.Length - 4)
            End If
        Finally

        End Try

        ubicacion += "\DsBalance.xsd"
        Dim frm As New VerInformes
        Dim inforeta As New Reportes.infRetencionCompra

        Try
            frm.MyCrystalReportViewer1.DisplayGroupTree = frm.MyCrystalReportViewer1.DisplayGroupTree
            ' A failure here is only shown. The viewer still opens with the report unfilled.
            inforeta.SetDataSource(sentInforme.InfRetencionImprimirEnPantalla(ubicacion, Principal.EmpCodigo, Principal.EmpDescripcion, Val(TextBox5.Tag), candecimales))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        frm.MyCrystalReportViewer1.ReportSource = inforeta
        frm.WindowState = FormWindowState.Maximized
        frm.Show()
    End Sub

    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        If cmdGrabar.Enabled = True Then
            ' An empty total becomes 0 only while saving is enabled. The amounts are then
            ' recalculated for the current purchase and instalment.
            If TxtMoneda1.Text = "" Then
                TxtMoneda1.Text = 0
            End If
            RecalcularImportes(Val(TextBox7.Tag), Val(TxtMoneda9.Text))
        End If
    End Sub
    Private Sub TxtMoneda28_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda28.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda28.Text = "" Then
                TxtMoneda28.Text = 0
            End If
        End If
    End Sub
    Private Sub TxtMoneda27_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda27.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda27.Text = "" Then
                TxtMoneda27.Text = 0
            End If
        End If
    End Sub
    Private Sub TxtMoneda14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda14.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda14.Text = "" Then
                TxtMoneda14.Text = 0
            End If
        End If
    End Sub

    Private Sub btnTesaka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTesaka.Click
        GenerarTXTparaTesaka(Val(TextBox5.Tag))
    End Sub

    Private Sub GenerarTXTparaTesaka(ByVal codCompra As Integer)
        Dim rutaDestino As String
        Dim dbapp As String = System.AppDomain.CurrentDomain.BaseDirectory
        Dim stringTexto As String = ""
        stringTexto = sentFuncion.ObtenerStringTesaka(codCompra)
        ' "DIF" is the marker for a receipt that covers more than one invoice. Stopping here means
        ' no folder is asked for and no file is written.
        If stringTexto = "DIF" Then
            Mensaje("No se pueden retener varias facturas en un mismo comprobante !!")
            Exit Sub
        End If
        ' This is the default folder under the application directory, used when the folder dialog
        ' is cancelled (Combine: the base directory may come without its closing separator).
        rutaDestino = IO.Path.Combine(dbapp, "Retenciones")
        If FolderBrowserDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            rutaDestino = FolderBrowserDialog1.SelectedPath
        End If

        ' Creating the folder is needed mainly for the default path, which may not exist yet.
        If Not IO.Directory.Exists(rutaDestino) Then
            IO.Directory.CreateDirectory(rutaDestino)
        End If

        ' The file name depends only on the purchase code, so exporting the same purchase again
        ' replaces the earlier file.
        rutaDestino = rutaDestino & "\Retencion_" & codCompra.ToString & ".txt"


        Try
            ' Both branches open the file without append, so an existing file is always
            ' overwritten.
            If File.Exists(rutaDestino) Then
                Dim vrStreamR As New StreamWriter(rutaDestino)
                vrStreamR.Write(stringTexto)
                vrStreamR.Close()
            Else
                Dim vrStream As New StreamWriter(rutaDestino, False)
                vrStream.Write(stringTexto)
                vrStream.Close()
            End If
            Mensaje("Archivo para Tesaka Generado Correctamente")
        Catch ex As Exception
            Mensaje("Se produjo un error al intentar generar el archivo para Tesaka")
        End Try

    End Sub

    Private Sub TxtMoneda19_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda19.TextChanged

    End Sub

    Private Sub TxtMoneda9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda9.TextChanged

    End Sub

    Private Sub TxtMoneda11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda11.TextChanged

    End Sub

    ' TesakaRenta has none: the voucher shown ticks this screen's "Anulado" box when it is void (ESTADO 1).
    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        If Val(TextBox5.Tag) <> 0 AndAlso dtDescripcion IsNot Nothing AndAlso dtDescripcion.Rows.Count > 0 Then
            CheckBox1.Checked = (Val(dtDescripcion.Rows(0).Item("ESTADO")) = 1)
        Else
            CheckBox1.Checked = False
        End If
    End Sub

End Class
