' The handlers of PlanillaMenu that no piece held (the events the owner's list names for it): the
' toolbar over the company's payment sheets through its data class, SentPlanilla1 (browse, Buscar,
' Eliminar, Modificar rewriting the totals from the lines, Nuevo and Grabar a sheet of several
' suppliers' instalments), the header's codes and the line's boxes (Enter and the arrows move on, "*"
' searches, the frame follows the box), and "Imprimir Facturas Contado". Nothing in the program opens
' the screen; LinkLabel5 (hidden, with no caption) is left without a handler.
Partial Public Class PlanillaMenu
    Inherits System.Windows.Forms.Form

    Private sentFuncion As New Funcion.Funcion

#Region "Barra"

    Private Sub Mover(ByVal posicion As Integer)
        VerificarDatos()
        If dtCodigo Is Nothing OrElse dtCodigo.Rows.Count = 0 Then Exit Sub
        Me.BindingContext(dtCodigo).Position = posicion
        Mostrar(CLng(dtCodigo.Rows(Me.BindingContext(dtCodigo).Position)("CODPLANILLA")))
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrimero.Click
        Mover(0)
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAnterior.Click
        VerificarDatos()
        Mover(Me.BindingContext(dtCodigo).Position - 1)
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSiguiente.Click
        VerificarDatos()
        Mover(Me.BindingContext(dtCodigo).Position + 1)
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUltimo.Click
        VerificarDatos()
        Mover(dtCodigo.Rows.Count - 1)
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBuscar.Click
        Buscar_Tabla("PLANILLA", "CONVERT(VARCHAR(10),FECHAPLANILLA,103)", "CODPLANILLA", "NUMPLANILLA", "Buscar Planilla")
        If Campo_clave_tablas <> "0" Then Mostrar(CLng(Campo_clave_tablas))
    End Sub

    ''' <summary>The sheet: its header and its lines, each with its supplier.</summary>
    Private Sub Mostrar(ByVal codigo As Long)
        limpiar()
        Dim cabecera As DataTable = SentPlanilla.DsRecorrerDescripcion(codigo)
        If cabecera.Rows.Count = 0 Then Exit Sub
        Dim fila As DataRow = cabecera.Rows(0)
        Me.Tag = codigo
        TextBox17.Tag = fila("CODSUCURSAL") : TextBox17.Text = fila("NUMSUCURSAL").ToString : Label31.Text = fila("DESSUCURSAL").ToString
        TextBox3.Tag = fila("CODCOMPROBANTE") : TextBox3.Text = fila("NUMTIPOCOMPRO").ToString : Label20.Text = fila("DESCOMPROBANTE").ToString
        Textbox4.Text = fila("NUMPLANILLA").ToString
        Fecha2.Text = fila("FECHAPLANILLA").ToString
        TextBox6.Tag = fila("CODMONEDA") : TextBox6.Text = fila("NUMMONEDA").ToString : Label21.Text = fila("DESMONEDA").ToString
        TxtMoneda1.TextoSQL(fila("COTIZACION1"))
        TxtMoneda2.TextoSQL(fila("COTIZACION2"))
        For Each linea As DataRow In SentPlanilla.CargarDetalleTable(codigo).Rows
            Dim proveedor As String = sentFuncion.Descripcion_Tabla("CODPROVEEDOR", "COMPRAS", "CODCOMPRA", linea("CODCOMPRA"), EmpCodigo)
            detPlanilla.Rows.Add(detPlanilla.Rows.Count + 1, linea("CODCOMPRA"), linea("NUMCOMPRA"),
                                 sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", proveedor, EmpCodigo), linea("CUOTA").ToString,
                                 Formato(linea("RETEN")), Formato(linea("IMPORTECUOTA")), Formato(linea("IMPORTERETENCION")), Formato(linea("SALDO")), proveedor)
        Next
        TxtMoneda12.TextoSQL(fila("TOTALFACTURAS"))
        TxtMoneda8.TextoSQL(fila("TOTALRETENCION"))
        TxtMoneda9.TextoSQL(fila("TOTALPLANILLA"))
        MostrarDetalle()
    End Sub

    Private Sub MostrarDetalle()
        MakeDataStyle()
        dgDetalle.DataSource = Nothing
        If detPlanilla.Rows.Count > 0 Then dgDetalle.DataSource = detPlanilla
    End Sub

    Private Function Formato(ByVal valor As Object) As String
        Dim caja As New TxtMoneda.TxtMoneda
        caja.TxtMonedaDecimales = TxtMoneda12.TxtMonedaDecimales
        caja.TextoSQL(valor)
        Return caja.Text
    End Function

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEliminar.Click
        If Val(Me.Tag) = 0 Then
            Mensaje("Seleccione una planilla", WinPopup1) : Exit Sub
        End If
        If MsgBox("¿Desea eliminar la planilla " & Textbox4.Text & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Planilla") <> MsgBoxResult.Yes Then Exit Sub
        If SentPlanilla.Eliminar(CStr(Me.Tag), detPlanilla, EmpCodigo) Then
            Mensaje("Registro eliminado correctamente", WinPopup1)
            CargarDatos = True
            limpiar()
        End If
    End Sub

    ''' <summary>Rewrites the sheet's totals from its lines.</summary>
    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdModificar.Click
        If Val(Me.Tag) = 0 Then
            Mensaje("Seleccione una planilla", WinPopup1) : Exit Sub
        End If
        SentPlanilla.modifica(CStr(Me.Tag), EmpCodigo)
        Mostrar(CLng(Me.Tag))
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNuevo.Click
        DeshabilitarBotones()
        limpiar()
        VerLinea(True)
        TextBox17.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Codigo(TextBox17, Label31, "CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "DESSUCURSAL")
        TextBox3.Text = "PLA"
        Codigo(TextBox3, Label20, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "DESCOMPROBANTE")
        Fecha2.Text = Today.ToString("dd/MM/yyyy")
        Dim moneda As DataTable = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo).Tables(0)
        If moneda.Rows.Count > 0 Then TextBox6.Text = moneda.Rows(0)("NUMMONEDA").ToString
        Cotizacion()
        TextBox9.Focus()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancelar.Click
        HabilitarBotones()
        VerLinea(False)
        limpiar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrabar.Click
        For Each campo As TextBox In {TextBox17, TextBox3, TextBox6}
            If Val(campo.Tag) = 0 Then
                Mensaje("Debe cargar un codigo", WinPopup1) : campo.Focus() : Exit Sub
            End If
        Next
        If Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese la Fecha", WinPopup1) : Fecha2.Focus() : Exit Sub
        End If
        If detPlanilla.Rows.Count = 0 Then
            Mensaje("Ingrese al menos una factura", WinPopup1) : TextBox9.Focus() : Exit Sub
        End If
        Dim codigo As Long = SentPlanilla.Insertar(UsuCodigo, EmpCodigo, CLng(TextBox6.Tag), CLng(TextBox3.Tag), Textbox4.Text, Fecha2.FechaCadena, TxtMoneda1.Text, TxtMoneda2.Text,
                                                   TxtMoneda12.Text, TxtMoneda8.Text, TxtMoneda9.Text, CLng(TextBox17.Tag), IpMaquina, detPlanilla)
        If codigo = 0 Then Exit Sub
        Mensaje("Registro guardado correctamente", WinPopup1)
        HabilitarBotones()
        VerLinea(False)
        CargarDatos = True
        Mostrar(codigo)
    End Sub

    ''' <summary>The boxes of a line, shown only while a sheet is typed.</summary>
    Private Sub VerLinea(ByVal visible As Boolean)
        For Each caja As Control In {Label8, TextBox9, Label1, TextBox1, Label10, TxtMoneda3, Label11, TxtMoneda4, Label13, TxtMoneda7, Label9, TxtMoneda6, Label12, TxtMoneda5}
            caja.Visible = visible
            If visible Then caja.BringToFront()
        Next
    End Sub

#End Region

#Region "Cabecera"

    Private Function Codigo(ByVal caja As TextBox, ByVal etiqueta As Label, ByVal campoCodigo As String, ByVal tabla As String, ByVal campoNumero As String, ByVal campoDescripcion As String) As Boolean
        If Not cmdGrabar.Enabled Then Return False
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, caja, etiqueta, campoCodigo, tabla, campoDescripcion, campoNumero, EmpCodigo), WinPopup1)
        Return Val(caja.Tag) <> 0
    End Function

    ''' <summary>Down and Up move to the next and previous box.</summary>
    Private Sub Flechas(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.Up Then SelectNextControl(CType(sender, Control), e.KeyCode = Keys.Down, True, True, True)
    End Sub

    ''' <summary>Enter moves on; "*" opens the table's search when one is given.</summary>
    Private Sub Teclas(ByVal sender As Object, ByVal e As KeyPressEventArgs, Optional ByVal tabla As String = "", Optional ByVal campoDescripcion As String = "",
                       Optional ByVal campoCodigo As String = "", Optional ByVal campoNumero As String = "", Optional ByVal condicion As String = "")
        Dim caja As Control = CType(sender, Control)
        If e.KeyChar = ChrW(13) Then
            e.Handled = True
            SelectNextControl(caja, True, True, True, True)
        ElseIf e.KeyChar = "*"c AndAlso tabla <> "" Then
            e.Handled = True
            Buscar_Tabla(tabla, campoDescripcion, campoCodigo, campoNumero, "Buscar", condicion)
            If Campo_clave_tablas <> "0" Then
                caja.Text = Campo_numero_tablas
                SelectNextControl(caja, True, True, True, True)
            End If
        End If
    End Sub

    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox17.KeyDown
        Flechas(sender, e)
    End Sub

    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox17.KeyPress
        Teclas(sender, e, "SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL")
    End Sub

    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox17.Validated
        Codigo(TextBox17, Label31, "CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "DESSUCURSAL")
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox3.KeyDown
        Flechas(sender, e)
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox3.KeyPress
        Teclas(sender, e, "TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO")
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox3.Validated
        Codigo(TextBox3, Label20, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "DESCOMPROBANTE")
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox6.KeyDown
        Flechas(sender, e)
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox6.KeyPress
        Teclas(sender, e, "MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox6.Validated
        Cotizacion()
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Fecha2.KeyDown
        Flechas(sender, e)
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Fecha2.KeyPress
        Teclas(sender, e)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, WinPopup1)
        Cotizacion()
    End Sub

    ''' <summary>The currency, its decimals and its rates at the sheet's date.</summary>
    Private Sub Cotizacion()
        If Not Codigo(TextBox6, Label21, "CODMONEDA", "MONEDA", "NUMMONEDA", "DESMONEDA") Then Exit Sub
        Dim decimales As Integer = If(Val(sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox6.Tag, EmpCodigo)) = 0, 0, CANDECIMALESIMPORTE)
        For Each importe As TxtMoneda.TxtMoneda In {TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda8, TxtMoneda9, TxtMoneda12}
            importe.TxtMonedaDecimales = decimales
        Next
        Dim cotizacion As DataSet = sentFuncion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox6.Tag), If(Fecha2.FechaCadena = "", Today.ToString("dd/MM/yyyy"), Fecha2.FechaCadena))
        If cotizacion.Tables.Count > 0 AndAlso cotizacion.Tables(0).Rows.Count > 0 Then
            TxtMoneda1.TextoSQL(cotizacion.Tables(0).Rows(0)("Cotizacion1Venta"))
            TxtMoneda2.TextoSQL(cotizacion.Tables(0).Rows(0)("Cotizacion2Venta"))
        End If
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtMoneda1.KeyDown
        Flechas(sender, e)
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Teclas(sender, e)
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtMoneda2.KeyDown
        Flechas(sender, e)
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Teclas(sender, e)
    End Sub

#End Region

#Region "Linea"

    Private Sub Marco(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox9.GotFocus, TxtMoneda3.GotFocus, TxtMoneda4.GotFocus, TxtMoneda5.GotFocus, TxtMoneda6.GotFocus, TxtMoneda7.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox9.KeyDown
        Flechas(sender, e)
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox9.KeyPress
        Teclas(sender, e, "COMPRAS", "CONVERT(VARCHAR(10),FECHACOMPRA,103)", "CODCOMPRA", "NUMCOMPRA")
    End Sub

    ''' <summary>The invoice of the line, whose supplier goes beside it.</summary>
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox9.Validated
        TextBox9.Tag = 0
        TextBox1.Tag = 0
        TextBox1.Text = ""
        If TextBox9.Text.Trim = "" OrElse Not cmdGrabar.Enabled Then Exit Sub
        TextBox9.Tag = sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox9.Text.Trim, EmpCodigo)
        If Val(TextBox9.Tag) = 0 Then
            Mensaje("La factura no existe", WinPopup1) : Exit Sub
        End If
        TextBox1.Tag = sentFuncion.Descripcion_Tabla("CODPROVEEDOR", "COMPRAS", "CODCOMPRA", TextBox9.Tag, EmpCodigo)
        TextBox1.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", TextBox1.Tag, EmpCodigo)
    End Sub

    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtMoneda3.KeyDown
        Flechas(sender, e)
    End Sub

    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Teclas(sender, e)
    End Sub

    ''' <summary>The instalment: what it still owes, the rate of its supplier's withholding and what is paid.</summary>
    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TxtMoneda3.Validated
        If Val(TextBox9.Tag) = 0 OrElse TxtMoneda3.Text.Trim = "" Then Exit Sub
        TxtMoneda4.TextoSQL(CDec(Val(sentFuncion.Descripcion_Tabla("SALDOCUOTA", "FACTURAPAGAR", "CODCOMPRA = " & Val(TextBox9.Tag) & " AND NUMEROCUOTA", CLng(Val(TxtMoneda3.Text)), EmpCodigo))))
        Dim porcentaje As Decimal = 0
        If Val(sentFuncion.Descripcion_Tabla("ISNULL(MARCARETENCION,0)", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox1.Tag), EmpCodigo)) = 1 Then
            porcentaje = CDec(Val(sentFuncion.Descripcion_Tabla("ISNULL(PORCENTAJERETEN,0)", "PROVEEDORESCONFIG", "CODMONEDA", Val(TextBox6.Tag), EmpCodigo)))
        End If
        TxtMoneda7.TextoSQL(porcentaje)
        Dim iva As Decimal = CDec(Val(sentFuncion.Descripcion_Tabla("ISNULL(TOTALIVA,0)", "COMPRAS", "CODCOMPRA", TextBox9.Tag, EmpCodigo)))
        TxtMoneda6.TextoSQL(Math.Round(iva * porcentaje / 100, CInt(Val(TxtMoneda6.TxtMonedaDecimales))))
        Saldo()
    End Sub

    Private Sub Saldo()
        TxtMoneda5.TextoSQL(CDec(Val(TxtMoneda4.TxtMonedaBase)) - CDec(Val(TxtMoneda6.TxtMonedaBase)))
    End Sub

    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtMoneda4.KeyDown
        Flechas(sender, e)
    End Sub

    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Teclas(sender, e)
    End Sub

    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TxtMoneda4.Validated
        TxtMoneda4.TextoText(TxtMoneda4.Text)
        Saldo()
    End Sub

    ''' <summary>Enter on the amount withheld adds the line (or writes back the one chosen).</summary>
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        If e.KeyChar <> ChrW(13) Then Exit Sub
        e.Handled = True
        TxtMoneda6.TextoText(TxtMoneda6.Text)
        Saldo()
        If Val(TextBox9.Tag) = 0 OrElse CDec(Val(TxtMoneda4.TxtMonedaBase)) <= 0 Then
            Mensaje("Ingrese una Factura", WinPopup1) : TextBox9.Focus() : Exit Sub
        End If
        MakeDataSet()
        MostrarDetalle()
        agregarNuevoDetalle()
    End Sub

    Private Sub TxtMoneda7_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtMoneda7.KeyDown
        Flechas(sender, e)
    End Sub

    Private Sub TxtMoneda7_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtMoneda7.KeyPress
        Teclas(sender, e)
    End Sub

    ''' <summary>"Imprimir Facturas Contado": the sheet's cash purchases in the report window.</summary>
    Private Sub LinkLabel6_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        If Val(Me.Tag) = 0 Then
            Mensaje("Seleccione una planilla", WinPopup1) : Exit Sub
        End If
        Dim contado As DataTable = detPlanilla.Clone
        For Each linea As DataRow In detPlanilla.Rows
            If Val(sentFuncion.Descripcion_Tabla("ISNULL(MODALIDADPAGO,0)", "COMPRAS", "CODCOMPRA", linea("CodCompra"), EmpCodigo)) = 0 Then contado.ImportRow(linea)
        Next
        Dim reporte As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        reporte.SetDataSource(contado)
        Dim ver As New VerInformes
        ver.Text = "Facturas Contado - Planilla " & Textbox4.Text
        ver.MyCrystalReportViewer1.ReportSource = reporte
        ver.Show()
    End Sub

#End Region

End Class
