' The handlers of ComprobanteRetencion's buttons and grid (cmd*, Button1, CmdNuevo1, CmdBorrar1, dgCompras) and the methods they call, as ComprobanteRetencionTesakaRenta (the form it was cloned from) has them; this form keeps the voucher's timbrado in NROTIMBRADO (it has no TextBox1).
Partial Public Class ComprobanteRetencion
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
            If MsgBox("No ingreso ningun detalle de Compra" & vbNewLine & "Desea registrar como anulado el comprobante?", 36, "Retención") = MsgBoxResult.No Then
                TextBox7.Focus()
                Exit Sub
            End If
        End If

        If Val(NROTIMBRADO) = 0 Or NROTIMBRADO = "" Then
            Mensaje("El comprobante no posee un Nro. de Timbrado asignado, por favor verificar!!!")
            Exit Sub
        End If

        Dim carga As Integer
        Dim nvMonto, nvMinimo As Decimal

        nvMinimo = Math.Round(CDec(TxtMoneda7.Text) / CDec(TxtMoneda18.Text), candecimales)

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
            Mensaje("La cantidad de dígitos ingresados no puede ser menor a 13")
            TextBox5.Focus()
            Exit Sub
        End If

        ' ACA LLAMAMOS AL EVENTO QUE VALIDA NUMERACION CORRELATIVA DEL COMPROBANTE
        TextBox5_Validated(Nothing, Nothing)

        If Me.cmdGrabar.Text = "&Grabar" Then

            If sentFuncion.Validar_Tabla("CODRETEN", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(Me.TextBox17.Tag) & " and CODSUCURSAL = " & Val(Me.TextBox6.Tag) & " and FECHA > cast('31/03/2013 23:59:59 ' as datetime) and NUMRETEN", TextBox5.Text.Trim, CStr(Principal.EmpCodigo)) > 0 Then
                Mensaje("El Número de Retención ya está registrado.")
                Cancelar()
                Me.cmdModificar.Focus()
                Exit Sub
            End If

            If dtCompras.Rows.Count = 0 Then
                TextBox5.Tag = sentRetencion.Insertar(NROTIMBRADO, Val(Me.TextBox17.Tag), TextBox5.Text, Fecha1.FechaCadena, Val(Me.TextBox10.Tag), Val(Me.TextBox18.Tag), Me.TxtMoneda18.TxtMonedaBase, Me.TxtMoneda17.TxtMonedaBase, 0, 0, 0, 0, 0, 0, TextBox9.Text.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim, dtCompras, Principal.IpMaquina, Principal.SucursalTimbrado, Principal.CajaTimbrado, Val(Me.TextBox6.Tag), Principal.EmpCodigo, Principal.UsuCodigo, 1)
            Else
                TextBox5.Tag = sentRetencion.Insertar(NROTIMBRADO, Val(Me.TextBox17.Tag), TextBox5.Text, Fecha1.FechaCadena, Val(Me.TextBox10.Tag), Val(Me.TextBox18.Tag), Me.TxtMoneda18.TxtMonedaBase, Me.TxtMoneda17.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Me.TxtMoneda3.TxtMonedaBase, Me.TxtMoneda4.TxtMonedaBase, Me.TxtMoneda10.TxtMonedaBase, Me.TxtMoneda31.TxtMonedaBase, Me.TxtMoneda5.TxtMonedaBase, TextBox9.Text.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim, dtCompras, Principal.IpMaquina, Principal.SucursalTimbrado, Principal.CajaTimbrado, Val(Me.TextBox6.Tag), Principal.EmpCodigo, Principal.UsuCodigo, 0)
            End If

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
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If

    End Sub

    Public Sub GrabarModificacion()
        Me.cmdGrabar.Text = "&Grabar"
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
        Buscar_Tabla("PAGORETENCION P INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE =  TC.CODCOMPROBANTE " & _
                    "INNER JOIN PROVEEDOR PR ON P.CODPROVEEDOR = PR.CODPROVEEDOR ", _
                    "RTRIM(PR.APELLIDO) + ' ' + RTRIM(PR.NOMBRE)", _
                    "P.CODRETEN", "RTRIM(TC.NUMTIPOCOMPRO) + ' ' + RTRIM(P.NUMRETEN)", "Buscar Retención", "P.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),P.FECHA,103)", "Fecha", _
                    "CASE WHEN ESTADO = 1 THEN 'Anulado' ELSE '' END", "Estado", "", "", "", "", "")

        If Campo_clave_tablas <> "0" Then
            Me.TextBox5.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Val(TextBox5.Tag))
            CargarDatos = True
        End If
    End Sub

    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        LimpiarDatabinds()
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentRetencion.DsRecorrerDescripcion(parametro_busqueda)
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        Label43.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
        TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        Label39.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
        nomImpresora = sentFuncion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo)
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRETEN"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHA"))
        TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
        TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        Label1.DataBindings.Add(New Binding("Text", dtDescripcion, "PROVEEDOR"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))
        TextBox18.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "CONCEPTO"))
        TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "RESPONSABLE"))
        TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "RUCRESPONSABLE"))
        decimalmoneda()
        TxtMoneda18.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALEXENTA"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALGRAVADA"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALIVA"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALFACTURA"))
        TxtMoneda31.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTORENTA"))
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOIVA"))
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda31.TextoSQL(TxtMoneda31.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda18.TextoSQL(TxtMoneda18.Text)
        TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        CargarDetalle()
        LimpiarDatabinds()
    End Sub

    Public Sub agregarNuevoDetalle()
        limpiarDetalle()
        TextBox7.Focus()
    End Sub

    Public Sub EliminarDetalle()
        If cmdGrabar.Enabled = True And EstadoDetalle <> 0 Then
            If cmdGrabar.Text = "&Grabar" Then
                If Linea <> 0 Then
                    'Preguntar existencia
                    If MsgBox("¿Desea eliminar este detalle?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Retención") = MsgBoxResult.Yes Then
                        Dim i As Integer
                        i = Linea - 1
                        Linea = 0
                        Try
                            dtCompras.Rows(i).Delete()
                        Catch ex As Exception
                            Mensaje("Seleccione una linea!")
                        End Try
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

    ''' <summary>The schema path the report data is read with: the program's folder (above a trailing "bin") and DsBalance.xsd.</summary>
    Private Function UbicacionInforme() As String
        Dim ubicacion As String = New Funcion.Sistema().AppPath(False)
        If ubicacion.Length >= 3 AndAlso ubicacion.Substring(ubicacion.Length - 3, 3) = "bin" Then
            ubicacion = ubicacion.Substring(0, ubicacion.Length - 4)
        End If
        Return ubicacion & "\DsBalance.xsd"
    End Function

    Public Sub ImprimirEnPantalla()
        Dim sentInforme As New SentInformes.Informes
        Dim frm As New VerInformes
        Dim impRetencionRenta As New Reportes.impRetencionCompra
        Try
            impRetencionRenta.SetDataSource(sentInforme.ImpRetencionCompra(UbicacionInforme(), Principal.EmpCodigo, Principal.EmpDescripcion, Val(TextBox5.Tag), candecimales))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        frm.MyCrystalReportViewer1.ReportSource = impRetencionRenta
        frm.WindowState = FormWindowState.Maximized
        frm.Show()
    End Sub

    Public Sub Imprimir()
        Dim sentInforme As New SentInformes.Informes
        Dim impRetencionRenta As New Reportes.impRetencionCompraNF
        impRetencionRenta.SetDataSource(sentInforme.ImpRetencionCompra(UbicacionInforme(), Principal.EmpCodigo, Principal.EmpDescripcion, Val(TextBox5.Tag), candecimales))
        impRetencionRenta.PrintOptions.PrinterName = Principal.nomImpresora
        Mensaje("Imprimiendo comprobante...")
        impRetencionRenta.PrintToPrinter(1, False, 0, 0)
    End Sub

    Public Sub Informe()
        Dim sentInforme As New SentInformes.Informes
        Dim frm As New VerInformes
        Dim inforeta As New Reportes.infRetencionCompra
        Try
            inforeta.SetDataSource(sentInforme.InfRetencionImprimirEnPantalla(UbicacionInforme(), Principal.EmpCodigo, Principal.EmpDescripcion, Val(TextBox5.Tag), candecimales))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        frm.MyCrystalReportViewer1.ReportSource = inforeta
        frm.WindowState = FormWindowState.Maximized
        frm.Show()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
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

    ''' <summary>Modify mode changes only the voucher's number; the caption "&amp;Guardar" marks it.</summary>
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        DeshabilitarBotones()
        Mensaje("Solamente puede modificar el Nro de la retencion..")
        TextBox5.Focus()
        cmdGrabar.Text = "&Guardar"
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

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

    Private Sub CmdNuevo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNuevo1.Click
        If dgCompras.CurrentRowIndex >= 0 Then
            dgCompras.UnSelect(dgCompras.CurrentRowIndex)
        End If
        agregarNuevoDetalle()
    End Sub

    Private Sub CmdBorrar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBorrar1.Click
        EliminarDetalle()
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

End Class
