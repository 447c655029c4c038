' Handles the toolbar actions of the supplier withholding-receipt form: saving a new receipt,
' changing the number of a saved one, deleting it, searching, and moving through saved records.
' Grabar checks the header fields, the timbrado number, per-invoice minimums and duplicate
' numbers, then inserts through sentRetencion. The key it returns goes into TextBox5.Tag, which
' Eliminar, GrabarModificacion and Buscar all use to identify the current record. Navigation moves
' the BindingContext position over dtCodigo and then calls AsignarDataBinds, which loads that
' record into the controls and then unbinds them again.
Partial Public Class ComprobanteRetencionTesakaRenta
    Inherits System.Windows.Forms.Form

    Public Sub Grabar()

        ' Required fields are checked in screen order, and only the first empty one is reported
        ' and focused. TextBox13 is tested by length rather than after Trim, so a responsible
        ' field holding only spaces passes.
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

        ' With no detail lines the user can still save the receipt as annulled. Answering No
        ' returns focus to TextBox7, and Yes falls through to the annulled insert further down.
        If dtCompras.Rows.Count = 0 Then
            If MsgBox("No ingreso ningun detalle de Compra" & vbNewLine & "Desea registrar como anulado el comprobante?", 36, "Retención") = MsgBoxResult.No Then
                TextBox7.Focus()
                Exit Sub
            End If
        End If

        ' Val returns 0 for empty or non-numeric text, so any timbrado that does not read as a
        ' nonzero number is rejected.
        If Val(TextBox1.Text) = 0 Or TextBox1.Text = "" Then
            Mensaje("El comprobante no posee un Nro. de Timbrado asignado, por favor verificar!!!")
            Exit Sub
        End If

        Dim carga As Integer
        Dim nvMonto, nvMinimo As Decimal

        ' The minimum is TxtMoneda7 divided by the COTIZACION1 value bound to TxtMoneda18, rounded
        ' to candecimales places. For example, 1000000 / 5000 with two decimals gives 200.00.
        nvMinimo = Math.Round(CDec(TxtMoneda7.Text) / CDec(TxtMoneda18.Text), candecimales)

        ' Only lines with a nonzero Porcentaje are compared, and only the first line below the
        ' minimum prompts. No selects that grid row and cancels the save, while Yes leaves the
        ' loop, so the remaining lines are not checked.
        For carga = 0 To dtCompras.Rows.Count - 1
            If CDec(dtCompras.Rows(carga).Item("Porcentaje")) <> 0 Then
                nvMonto = dtCompras.Rows(carga).Item("TOTALFACTURA")
                If nvMonto < nvMinimo Then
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
            ' The count is taken after trimming, so 12 characters are refused and 13 or more are
            ' accepted.
            Mensaje("La cantidad de dígitos ingresados no puede ser menor a 13")
            TextBox5.Focus()
            Exit Sub
        End If

        ' ACA LLAMAMOS AL EVENTO QUE VALIDA NUMERACION CORRELATIVA DEL COMPROBANTE
        TextBox5_Validated(Nothing, Nothing)

        ' The insert runs only while the button reads "&Grabar". With any other caption the method
        ' goes straight to the refresh steps below.
        If Me.cmdGrabar.Text = "&Grabar" Then

            ' The filter string ends in NUMRETEN so that Validar_Tabla can compare it with the
            ' typed number. Any count above zero for the same receipt type, branch and company,
            ' dated after the fixed cutoff, is treated as a duplicate and cancels the edit.
            If sentFuncion.Validar_Tabla("CODRETEN", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(Me.TextBox17.Tag) & " and CODSUCURSAL = " & Val(Me.TextBox6.Tag) & " and FECHA > cast('31/03/2013 23:59:59 ' as datetime) and NUMRETEN", TextBox5.Text.Trim, CStr(Principal.EmpCodigo)) > 0 Then
                Mensaje("El Número de Retención ya está registrado.")
                Cancelar()
                Me.cmdModificar.Focus()
                Exit Sub
            End If

            ' With no purchase lines, every amount is sent as 0, with no payment order (0) and the state
            ' (the last argument) 1. Buscar shows ESTADO = 1 as "Anulado".
            If dtCompras.Rows.Count = 0 Then
                TextBox5.Tag = sentRetencion.Insertar(TextBox1.Text, Val(Me.TextBox17.Tag), TextBox5.Text, Fecha1.FechaCadena, Val(Me.TextBox10.Tag), Val(Me.TextBox18.Tag), Me.TxtMoneda18.TxtMonedaBase, Me.TxtMoneda17.TxtMonedaBase, 0, 0, 0, 0, 0, 0, TextBox9.Text.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim, dtCompras, Principal.IpMaquina, Principal.SucursalTimbrado, Principal.CajaTimbrado, Val(Me.TextBox6.Tag), Principal.EmpCodigo, Principal.UsuCodigo, 0, 1)
            Else
                ' The amounts are passed as the TxtMonedaBase value of each money field, in the
                ' same positions that carry zeros in the annulled call.
                TextBox5.Tag = sentRetencion.Insertar(TextBox1.Text, Val(Me.TextBox17.Tag), TextBox5.Text, Fecha1.FechaCadena, Val(Me.TextBox10.Tag), Val(Me.TextBox18.Tag), Me.TxtMoneda18.TxtMonedaBase, Me.TxtMoneda17.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Me.TxtMoneda3.TxtMonedaBase, Me.TxtMoneda4.TxtMonedaBase, Me.TxtMoneda10.TxtMonedaBase, Me.TxtMoneda31.TxtMonedaBase, Me.TxtMoneda5.TxtMonedaBase, TextBox9.Text.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim, dtCompras, Principal.IpMaquina, Principal.SucursalTimbrado, Principal.CajaTimbrado, Val(Me.TextBox6.Tag), Principal.EmpCodigo, Principal.UsuCodigo, 0)
            End If

            ' Insertar's result is the new record key. Zero means nothing was stored, and the
            ' method stops before re-enabling the buttons, so the user stays in the edit state.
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


        ' After a successful save, the else branch clears the form and shows the last record of
        ' dtCodigo, which is assumed to be the one just added.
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

    Public Sub GrabarModificacion()
        ' Because the caption is reset here first, the "&Grabar Mod." test further down never
        ' matches and the else branch always reloads the last record.
        Me.cmdGrabar.Text = "&Grabar"
        ' Only the receipt number is changed, keyed by the stored record key. A return of 1 counts
        ' as success.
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

    Public Sub Modificar()

    End Sub

    Public Sub Eliminar()
        ' A zero key means no saved record is loaded, so nothing is asked or deleted.
        If Val(TextBox5.Tag) <> 0 Then
            Dim MsjFactura As New frmMensaje
            MsjFactura.lblMensaje.Text = "Esta seguro de eliminar este registro?"
            MsjFactura.ShowDialog()
            If MsjFactura.DialogResult = Windows.Forms.DialogResult.Yes Then
                ' On success the form is cleared and the records are refreshed. On failure the
                ' current values stay on screen.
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

        ' Buttons are disabled before clearing, and focus goes to the branch field, which is the
        ' first one Grabar checks.
        DeshabilitarBotones()
        Limpiar()
        TextBox6.Focus()

    End Sub

    Public Sub Cancelar()

        ' Makes TextBox2 and TextBox5 editable again and restores the "&Grabar" caption, so the
        ' next save is treated as a new insert.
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
        ' VerificarDatos runs before every position change. AsignarDataBinds must follow, because
        ' the controls are not left bound to dtCodigo.
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()

    End Sub

    Public Sub Siguiente()

        VerificarDatos()
        ' A CurrencyManager clamps Position to the valid range, so Siguiente on the last record
        ' and Anterior on the first stay where they are.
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

        ' The search lists the provider name, the receipt-type number joined with the withholding
        ' number, the date in dd/mm/yyyy form (style 103), and "Anulado" for ESTADO 1.
        Buscar_Tabla("PAGORETENCION P INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE =  TC.CODCOMPROBANTE " & _
                    "INNER JOIN PROVEEDOR PR ON P.CODPROVEEDOR = PR.CODPROVEEDOR ", _
                    "RTRIM(PR.APELLIDO) + ' ' + RTRIM(PR.NOMBRE)", _
                    "P.CODRETEN", "RTRIM(TC.NUMTIPOCOMPRO) + ' ' + RTRIM(P.NUMRETEN)", "Buscar Retención", "P.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),P.FECHA,103)", "Fecha", _
                    "CASE WHEN ESTADO = 1 THEN 'Anulado' ELSE '' END", "Estado", "", "", "", "", "")

        ' Buscar_Tabla leaves the chosen CODRETEN in Campo_clave_tablas, and "0" means nothing was
        ' picked.
        If Campo_clave_tablas <> "0" Then
            Me.TextBox5.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Val(TextBox5.Tag))
            CargarDatos = True
        End If
    End Sub


    Private Sub AsignarDataBinds()

        ' Old bindings must be removed first, because adding a second binding for the same control
        ' property raises an exception.
        LimpiarDatabinds()
        ' The Tag binding reads the current dtCodigo row's key, which DsRecorrerDescripcion then
        ' uses to fetch that record's header.
        TextBox5.DataBindings.Add(New Binding("Tag", dtCodigo, "CODRETEN"))
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentRetencion.DsRecorrerDescripcion(Val(TextBox5.Tag))

        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        Label43.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
        Me.TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        Me.TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        Me.Label39.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
        ' This lookup uses the TextBox17 Tag bound just above, so it must come after that binding.
        ' It takes the session branch Principal.SucCodigo rather than the record's branch.
        Principal.nomImpresora = sentFuncion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & Principal.SucCodigo & " AND CODCOMPROBANTE = " & Val(Me.TextBox17.Tag) & " AND IP", Principal.IpMaquina, Principal.EmpCodigo)
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRETEN"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHA"))
        Me.TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
        Me.TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        Me.Label1.DataBindings.Add(New Binding("Text", dtDescripcion, "PROVEEDOR"))
        Me.TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))
        Me.TextBox18.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        Me.TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Me.TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "CONCEPTO"))
        Me.TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "RESPONSABLE"))
        Me.TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "RUCRESPONSABLE"))
        ' decimalmoneda is called before the amount fields are bound to the record's values.
        decimalmoneda()
        Me.TxtMoneda18.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        Me.TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        Me.TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALEXENTA"))
        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALGRAVADA"))
        Me.TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALIVA"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALFACTURA"))
        Me.TxtMoneda31.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTORENTA"))
        Me.TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOIVA"))
        Me.TxtMoneda18.TextoSQL(Me.TxtMoneda18.Text)
        Me.TxtMoneda17.TextoSQL(Me.TxtMoneda17.Text)
        Me.TxtMoneda10.TextoSQL(Me.TxtMoneda10.Text)
        Me.TxtMoneda3.TextoSQL(Me.TxtMoneda3.Text)
        Me.TxtMoneda4.TextoSQL(Me.TxtMoneda4.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
        Me.TxtMoneda31.TextoSQL(Me.TxtMoneda31.Text)
        Me.TxtMoneda5.TextoSQL(Me.TxtMoneda5.Text)

        ' The detail is loaded while the header values are still in place. The bindings are then
        ' cleared, so the controls keep the loaded values without writing later edits back into
        ' dtDescripcion.
        CargarDetalle()
        LimpiarDatabinds()
    End Sub

    Private Sub LimpiarDatabinds()

        ' TextBox5 is included, so its Tag binding to dtCodigo is removed as well, and every
        ' control bound in AsignarDataBinds is released.
        TextBox6.DataBindings.Clear()
        Label43.DataBindings.Clear()
        Me.TextBox17.DataBindings.Clear()
        Me.Label39.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Me.Label1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox10.DataBindings.Clear()
        Me.TextBox18.DataBindings.Clear()
        Me.TextBox9.DataBindings.Clear()
        Me.TextBox13.DataBindings.Clear()
        Me.TextBox14.DataBindings.Clear()
        Me.TxtMoneda17.DataBindings.Clear()
        Me.TxtMoneda18.DataBindings.Clear()
        Me.TxtMoneda4.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda5.DataBindings.Clear()
        Me.TxtMoneda10.DataBindings.Clear()
        Me.TxtMoneda31.DataBindings.Clear()
    End Sub

End Class
