' The handlers of Planilla (Movimientos > Planilla > Carga de Planilla), which no piece held: the
' toolbar, the header's codes, the lines typed (an invoice's instalment of the supplier, with the
' VAT withheld at the supplier's rate) and the lines DesmarcarComprobantes hands it in DT.
' The sheet is saved through SentPlanilla.Insertar, which reads the columns of DT (the typed lines
' are given them as DesmarcarComprobantes gives its own), stores each line's supplier, marks the
' instalments (FACTURAPAGAR.RET = 2) and writes the withholding vouchers; it is shown through
' SentPlanilla and SentPlanilla1 (CargarDetalleTable) and deleted through SentPlanilla1.Eliminar.
Partial Public Class Planilla
    Inherits System.Windows.Forms.Form

    Private sentPlanilla As New SentPlanilla.SentPlanilla
    Private sentPlanilla1 As New SentPlanilla1.SentPlanilla1
    Private sentDesmarcar As New SentDesmarcarComprobantes.DesmarcarComprobantes
    Private sentFuncion As New Funcion.Funcion

#Region "Barra"

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNuevo.Click
        Nuevo()
        TextBox2.Focus()
    End Sub

    ''' <summary>Empties the screen for a new sheet, with the session's branch, the sheet's voucher
    ''' type, today's date and the main currency at today's rates.</summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        limpiar()
        LimpiarCodigos()
        TextBox17.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        ValidarCodigo(TextBox17, Label31, "CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "DESSUCURSAL")
        TextBox3.Text = "PLA"
        ValidarCodigo(TextBox3, Label20, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "DESCOMPROBANTE")
        Fecha2.Text = Today.ToString("dd/MM/yyyy")
        Dim moneda As DataTable = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo).Tables(0)
        If moneda.Rows.Count > 0 Then TextBox6.Text = moneda.Rows(0)("NUMMONEDA").ToString
        MonedaCotizacion()
    End Sub

    ''' <summary>The keys the boxes keep in Tag, which limpiar leaves.</summary>
    Private Sub LimpiarCodigos()
        For Each caja As TextBox In {TextBox17, TextBox2, TextBox6, TextBox9}
            caja.Tag = 0
        Next
        chkRetencion.Checked = False
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancelar.Click
        DT = Nothing
        Volcar2.Visible = True
        HabilitarBotones()
        limpiar()
        LimpiarCodigos()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrabar.Click
        If Val(TextBox17.Tag) = 0 Then
            Mensaje("Ingrese una Sucursal", WinPopup1) : TextBox17.Focus() : Exit Sub
        End If
        If DT Is Nothing AndAlso Val(TextBox2.Tag) = 0 Then
            Mensaje("Ingrese un Proveedor", WinPopup1) : TextBox2.Focus() : Exit Sub
        End If
        If Val(TextBox3.Tag) = 0 Then
            Mensaje("Ingrese un Tipo de Comprobante", WinPopup1) : TextBox3.Focus() : Exit Sub
        End If
        If Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese la Fecha", WinPopup1) : Fecha2.Focus() : Exit Sub
        End If
        If Val(TextBox6.Tag) = 0 Then
            Mensaje("Ingrese una Moneda", WinPopup1) : TextBox6.Focus() : Exit Sub
        End If
        If detPlanilla.Rows.Count = 0 Then
            Mensaje("Ingrese al menos una factura", WinPopup1) : TextBox9.Focus() : Exit Sub
        End If
        Dim timbrado As Long = CLng(Val(sentFuncion.Descripcion_Tabla("NROTIMBRADO", "DETPC", "IP = '" & IpMaquina.Replace("'", "''") & "' AND CODCOMPROBANTE = " & _
            sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", EmpCodigo) & " AND CODSUCURSAL", TextBox17.Tag, EmpCodigo)))
        Dim codigo As Long = sentPlanilla.Insertar(UsuCodigo, EmpCodigo, CLng(TextBox6.Tag), CLng(TextBox3.Tag), Textbox4.Text, Fecha2.FechaCadena, TxtMoneda1.Text, TxtMoneda2.Text, _
            TxtMoneda12.Text, TxtMoneda8.Text, TxtMoneda9.Text, CLng(TextBox17.Tag), IpMaquina, If(DT, DetalleTecleado()), CLng(exenta), timbrado, CLng(totalGravadaCompra), 0, 0, 0)
        If codigo = 0 Then Exit Sub
        Mensaje("Registro guardado correctamente", WinPopup1)
        DT = Nothing
        Volcar2.Visible = True
        HabilitarBotones()
        CargarDatos = True
        AsignarDataBinds(codigo)
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEliminar.Click
        If Val(Me.Tag) = 0 Then
            Mensaje("Seleccione una planilla", WinPopup1) : Exit Sub
        End If
        If MsgBox("¿Desea eliminar la planilla " & Textbox4.Text & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Planilla") <> MsgBoxResult.Yes Then Exit Sub
        If sentPlanilla1.Eliminar(CStr(Me.Tag), sentPlanilla1.CargarDetalleTable(CLng(Me.Tag)), EmpCodigo) Then
            Mensaje("Registro eliminado correctamente", WinPopup1)
            CargarDatos = True
            limpiar()
        End If
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBuscar.Click
        Buscar_Tabla("PLANILLA", "CONVERT(VARCHAR(10),FECHAPLANILLA,103)", "CODPLANILLA", "NUMPLANILLA", "Buscar Planilla")
        If Campo_clave_tablas <> "0" Then AsignarDataBinds(CLng(Campo_clave_tablas))
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrimero.Click
        Mover(0)
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAnterior.Click
        Mover(Me.BindingContext(dtCodigo).Position - 1)
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSiguiente.Click
        Mover(Me.BindingContext(dtCodigo).Position + 1)
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUltimo.Click
        VerificarDatos()
        Mover(dtCodigo.Rows.Count - 1)
    End Sub

    ''' <summary>Shows the company's sheet at that place of the list (the binding keeps it within the list).</summary>
    Private Sub Mover(ByVal posicion As Integer)
        VerificarDatos()
        If dtCodigo Is Nothing OrElse dtCodigo.Rows.Count = 0 Then Exit Sub
        Me.BindingContext(dtCodigo).Position = posicion
        AsignarDataBinds(CLng(dtCodigo.Rows(Me.BindingContext(dtCodigo).Position)("CODPLANILLA")))
    End Sub

    ''' <summary>Shows a saved sheet: its header and its lines.</summary>
    Private Sub AsignarDataBinds(ByVal codigo As Long)
        limpiar()
        LimpiarCodigos()
        Dim cabecera As DataTable = sentPlanilla.DsRecorrerDescripcion(codigo)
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
        Dim proveedor As Object = sentFuncion.ExecuteScalar("SELECT MIN(C.CODPROVEEDOR) FROM PLANILLADETALLE PD INNER JOIN COMPRAS C ON C.CODCOMPRA = PD.CODCOMPRA WHERE PD.CODPLANILLA = " & codigo)
        If Val(proveedor) <> 0 Then
            TextBox2.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", proveedor, EmpCodigo)
            ValidarCodigo(TextBox2, Label19, "CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)")
        End If
        For Each linea As DataRow In sentPlanilla1.CargarDetalleTable(codigo).Rows
            Dim nueva As DataRow = detPlanilla.NewRow
            nueva("Lin") = detPlanilla.Rows.Count + 1
            nueva("CodCompra") = linea("CODCOMPRA")
            nueva("NumCompra") = linea("NUMCOMPRA")
            nueva("Cuota") = linea("CUOTA").ToString
            nueva("Reten") = Formato(linea("RETEN"))
            nueva("ImporteCuota") = Formato(linea("IMPORTECUOTA"))
            nueva("ImporteRetencion") = Formato(linea("IMPORTERETENCION"))
            nueva("Saldo") = Formato(linea("SALDO"))
            detPlanilla.Rows.Add(nueva)
        Next
        TxtMoneda12.TextoSQL(fila("TOTALFACTURAS"))
        TxtMoneda8.TextoSQL(fila("TOTALRETENCION"))
        TxtMoneda9.TextoSQL(fila("TOTALPLANILLA"))
        MostrarDetalle()
    End Sub

#End Region

#Region "Cabecera"

    ''' <summary>Looks up the code typed in the box: its key goes to Tag, its description to the
    ''' label; an unknown code empties both and says so.</summary>
    Private Function ValidarCodigo(ByVal caja As TextBox, ByVal etiqueta As Label, ByVal campoCodigo As String, ByVal tabla As String, ByVal campoNumero As String, ByVal campoDescripcion As String) As Boolean
        caja.Tag = 0
        etiqueta.Text = ""
        If caja.Text.Trim = "" Then Return False
        caja.Tag = sentFuncion.Validar_Tabla(campoCodigo, tabla, campoNumero, caja.Text.Trim, EmpCodigo)
        If Val(caja.Tag) = 0 Then
            Mensaje("El código ingresado no existe", WinPopup1)
            Return False
        End If
        etiqueta.Text = sentFuncion.Descripcion_Tabla(campoDescripcion, tabla, campoCodigo, caja.Tag, EmpCodigo)
        Return True
    End Function

    ''' <summary>"*" opens the search of the table; Enter moves on.</summary>
    Private Sub Buscar(ByVal e As KeyPressEventArgs, ByVal caja As TextBox, ByVal tabla As String, ByVal campoDescripcion As String, ByVal campoCodigo As String, ByVal campoNumero As String, ByVal titulo As String, Optional ByVal condicion As String = "")
        If e.KeyChar = "*"c Then
            e.Handled = True
            Buscar_Tabla(tabla, campoDescripcion, campoCodigo, campoNumero, titulo, condicion)
            If Campo_clave_tablas <> "0" Then
                caja.Text = Campo_numero_tablas
                SelectNextControl(caja, True, True, True, True)
            End If
        ElseIf e.KeyChar = ChrW(13) Then
            e.Handled = True
            SelectNextControl(caja, True, True, True, True)
        End If
    End Sub

    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox17.KeyPress
        Buscar(e, TextBox17, "SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal")
    End Sub

    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox17.Validated
        ValidarCodigo(TextBox17, Label31, "CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "DESSUCURSAL")
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox2.KeyPress
        Buscar(e, TextBox2, "PROVEEDOR", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor")
    End Sub

    ''' <summary>The supplier; the box under the toolbar shows whether it allows withholding.</summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox2.Validated
        ValidarCodigo(TextBox2, Label19, "CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)")
        chkRetencion.Checked = Val(sentFuncion.Descripcion_Tabla("ISNULL(MARCARETENCION,0)", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox2.Tag), EmpCodigo)) = 1
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox3.KeyPress
        Buscar(e, TextBox3, "TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante")
    End Sub

    ''' <summary>The voucher type; Numero shows the next number of this workstation's range.</summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox3.Validated
        If ValidarCodigo(TextBox3, Label20, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "DESCOMPROBANTE") AndAlso Val(Me.Tag) = 0 Then
            Textbox4.Text = sentFuncion.Descripcion_Tabla("ISNULL(ULTIMO,0) + 1", "DETPC", "IP = '" & IpMaquina.Replace("'", "''") & "' AND CODSUCURSAL = " & Val(TextBox17.Tag) & " AND CODCOMPROBANTE", TextBox3.Tag, EmpCodigo)
        End If
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox6.KeyPress
        Buscar(e, TextBox6, "MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda")
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox6.Validated
        MonedaCotizacion()
    End Sub

    ''' <summary>The currency, its decimals and its rates at the sheet's date.</summary>
    Private Sub MonedaCotizacion()
        If Not ValidarCodigo(TextBox6, Label21, "CODMONEDA", "MONEDA", "NUMMONEDA", "DESMONEDA") Then Exit Sub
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

#End Region

#Region "Detalle"

    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox9.KeyPress
        Buscar(e, TextBox9, "COMPRAS", "CONVERT(VARCHAR(10),FECHACOMPRA,103)", "CODCOMPRA", "NUMCOMPRA", "Buscar Factura", "CODPROVEEDOR = " & Val(TextBox2.Tag) & " AND CODEMPRESA = ")
    End Sub

    ''' <summary>The supplier's invoice with the number typed.</summary>
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox9.Validated
        TextBox9.Tag = 0
        If TextBox9.Text.Trim = "" Then Exit Sub
        TextBox9.Tag = sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "CODPROVEEDOR = " & Val(TextBox2.Tag) & " AND NUMCOMPRA", TextBox9.Text.Trim, EmpCodigo)
        If Val(TextBox9.Tag) = 0 Then Mensaje("La factura no es del proveedor", WinPopup1)
    End Sub

    ''' <summary>The instalment: what it still owes is what the line pays, less the VAT withheld.</summary>
    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TxtMoneda3.Validated
        If Val(TextBox9.Tag) = 0 OrElse TxtMoneda3.Text.Trim = "" Then Exit Sub
        Dim saldo As String = sentFuncion.Descripcion_Tabla("SALDOCUOTA", "FACTURAPAGAR", "CODCOMPRA = " & Val(TextBox9.Tag) & " AND NUMEROCUOTA", CLng(Val(TxtMoneda3.Text)), EmpCodigo)
        TxtMoneda4.TextoSQL(CDec(Val(saldo)))
        Retencion()
    End Sub

    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TxtMoneda4.Validated
        TxtMoneda4.TextoText(TxtMoneda4.Text)
        Retencion()
    End Sub

    ''' <summary>
    ''' A supplier that allows withholding has the VAT of the amount (as DesmarcarComprobantes takes
    ''' it, DatosCompra) withheld at the rate of the sheet's currency (PROVEEDORESCONFIG), once the
    ''' amount reaches that currency's least amount; Saldo is what is paid.
    ''' </summary>
    Private Sub Retencion()
        Dim importe As Decimal = CDec(Val(TxtMoneda4.TxtMonedaBase))
        Dim porcentaje As Decimal = 0
        If chkRetencion.Checked Then
            Dim minimo As Decimal = CDec(Val(sentFuncion.Descripcion_Tabla("ISNULL(IMPORTEMINRETEN,0)", "PROVEEDORESCONFIG", "CODMONEDA", Val(TextBox6.Tag), EmpCodigo)))
            If importe >= minimo Then porcentaje = CDec(Val(sentFuncion.Descripcion_Tabla("ISNULL(PORCENTAJERETEN,0)", "PROVEEDORESCONFIG", "CODMONEDA", Val(TextBox6.Tag), EmpCodigo)))
        End If
        Dim retenido As Decimal = 0
        If porcentaje > 0 Then
            Dim iva As Decimal = sentDesmarcar.DatosCompra(CLng(Val(TextBox9.Tag)), CLng(Val(TxtMoneda3.Text)), importe, CInt(Val(TxtMoneda4.TxtMonedaDecimales)))
            retenido = Math.Round(iva * porcentaje / 100, CInt(Val(TxtMoneda4.TxtMonedaDecimales)))
        End If
        TxtMoneda7.TextoSQL(porcentaje)
        TxtMoneda6.TextoSQL(retenido)
        TxtMoneda5.TextoSQL(importe - retenido)
    End Sub

    ''' <summary>Adds the line typed (or writes back the one chosen in the grid).</summary>
    Private Sub Volcar2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Volcar2.Click
        If Val(TextBox9.Tag) = 0 Then
            Mensaje("Ingrese una Factura", WinPopup1) : TextBox9.Focus() : Exit Sub
        End If
        Dim saldo As String = sentFuncion.Descripcion_Tabla("SALDOCUOTA", "FACTURAPAGAR", "CODCOMPRA = " & Val(TextBox9.Tag) & " AND NUMEROCUOTA", CLng(Val(TxtMoneda3.Text)), EmpCodigo)
        If TxtMoneda3.Text.Trim = "" OrElse Val(sentFuncion.Validar_Tabla("NUMEROCUOTA", "FACTURAPAGAR", "CODCOMPRA = " & Val(TextBox9.Tag) & " AND NUMEROCUOTA", CLng(Val(TxtMoneda3.Text)), EmpCodigo)) = 0 Then
            Mensaje("La cuota no existe", WinPopup1) : TxtMoneda3.Focus() : Exit Sub
        End If
        Dim importe As Decimal = CDec(Val(TxtMoneda4.TxtMonedaBase))
        If importe <= 0 Then
            Mensaje("Ingrese el Importe", WinPopup1) : TxtMoneda4.Focus() : Exit Sub
        End If
        If importe > CDec(Val(saldo)) Then
            Mensaje("El importe supera el saldo de la cuota", WinPopup1) : TxtMoneda4.Focus() : Exit Sub
        End If
        For Each fila As DataRow In detPlanilla.Rows
            If EstadoDetalle <> 2 OrElse CInt(fila("Lin")) <> Linea Then
                If CLng(fila("CodCompra")) = CLng(TextBox9.Tag) AndAlso Val(fila("Cuota")) = Val(TxtMoneda3.Text) Then
                    Mensaje("Ya ha ingresado esta cuota", WinPopup1) : TxtMoneda3.Focus() : Exit Sub
                End If
            End If
        Next
        Retencion()
        MakeDataSet()
        MostrarDetalle()
        agregarNuevoDetalle()
    End Sub

    ''' <summary>Takes out the line chosen in the grid (and, for a sheet handed in DT, its row there).</summary>
    Private Sub Borrar2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Borrar2.Click
        If detPlanilla.Rows.Count = 0 Then Exit Sub
        Dim posicion As Integer = dgDetalle.CurrentRowIndex
        If posicion < 0 OrElse posicion >= detPlanilla.Rows.Count Then Exit Sub
        detPlanilla.Rows.RemoveAt(posicion)
        If DT IsNot Nothing Then DT.Rows.RemoveAt(posicion)
        For i As Integer = 0 To detPlanilla.Rows.Count - 1
            detPlanilla.Rows(i)("Lin") = i + 1
        Next
        EstadoDetalle = 0
        MakeTotales()
        MostrarDetalle()
        agregarNuevoDetalle()
    End Sub

    ''' <summary>While editing, a click on a line puts it back in the boxes to be changed.</summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgDetalle.MouseUp
        If Not cmdGrabar.Enabled OrElse DT IsNot Nothing Then Exit Sub
        Dim fila As Integer = dgDetalle.HitTest(e.X, e.Y).Row
        If fila < 0 OrElse fila >= detPlanilla.Rows.Count Then Exit Sub
        Linea = fila + 1
        CargarLinea()
    End Sub

    ''' <summary>
    ''' The typed lines with the columns SentPlanilla.Insertar reads, as DesmarcarComprobantes fills
    ''' them: the instalment (ImporteCuota, "Saldo Factura"), the VAT withheld and its rate, what is
    ''' paid, and the purchase's date and totals (its VAT as DatosCompra takes it).
    ''' </summary>
    Private Function DetalleTecleado() As DataTable
        Dim detalle As New DataTable("DtGenerar")
        For Each columna As String In {"Codcompra", "Nro. Cuota", "Nro. Proveedor", "Saldo Factura", "Retencion", "Importe Pago", "Porcentaje", "Fecha de Compra",
                                       "IMPORTECOMPRA", "IMPORTEIVA", "GRAVADA", "EXENTA", "VALORIVA", "MONTO", "BASE"}
            detalle.Columns.Add(columna, GetType(String))
        Next
        For Each linea As DataRow In detPlanilla.Rows
            Dim compra As String = linea("CodCompra").ToString
            Dim importe As Decimal = CDec(linea("ImporteCuota"))
            Dim iva As Decimal = sentDesmarcar.DatosCompra(CLng(compra), CLng(Val(linea("Cuota").ToString)), importe, CInt(Val(TxtMoneda4.TxtMonedaDecimales)))
            Dim total As String = sentFuncion.Descripcion_Tabla("ISNULL(TOTALCOMPRA,0)", "COMPRAS", "CODCOMPRA", compra, EmpCodigo)
            detalle.Rows.Add(compra, CStr(Val(linea("Cuota").ToString)), sentFuncion.Descripcion_Tabla("CODPROVEEDOR", "COMPRAS", "CODCOMPRA", compra, EmpCodigo), linea("ImporteCuota"), linea("ImporteRetencion"), linea("Saldo"),
                             CStr(CDec(linea("Reten"))), sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),FECHACOMPRA,103)", "COMPRAS", "CODCOMPRA", compra, EmpCodigo),
                             Formato(CDec(Val(total))), Formato(iva),
                             sentFuncion.Descripcion_Tabla("ISNULL(TOTALGRAVADA,0)", "COMPRAS", "CODCOMPRA", compra, EmpCodigo),
                             sentFuncion.Descripcion_Tabla("ISNULL(TOTALEXENTA,0)", "COMPRAS", "CODCOMPRA", compra, EmpCodigo),
                             linea("ImporteRetencion"), Formato(CDec(Val(total))), Formato(importe - iva))
        Next
        Return detalle
    End Function

    ''' <summary>Shows the lines; with none the grid stays unbound and takes no focus (Mono's DataGrid
    ''' fails on losing the focus with no data source).</summary>
    Private Sub MostrarDetalle()
        MakeDataStyle()
        dgDetalle.DataSource = Nothing
        dgDetalle.Enabled = detPlanilla.Rows.Count > 0
        If detPlanilla.Rows.Count > 0 Then dgDetalle.DataSource = detPlanilla
    End Sub

    Private Function Formato(ByVal valor As Object) As String
        Dim caja As New TxtMoneda.TxtMoneda
        caja.TxtMonedaDecimales = TxtMoneda4.TxtMonedaDecimales
        caja.TextoSQL(valor)
        Return caja.Text
    End Function

    ''' <summary>
    ''' A new sheet of the instalments DesmarcarComprobantes chose (DT): each line shows the
    ''' instalment, the VAT withheld and what is paid; the currency is theirs.
    ''' </summary>
    Private Sub CargarDetalleOtro()
        Nuevo()
        If DT.Rows.Count > 0 Then
            TextBox6.Text = DT.Rows(0)("Moneda").ToString.Trim
            MonedaCotizacion()
        End If
        For Each fila As DataRow In DT.Rows
            Dim nueva As DataRow = detPlanilla.NewRow
            nueva("Lin") = detPlanilla.Rows.Count + 1
            nueva("CodCompra") = CLng(Val(fila("Codcompra").ToString))
            nueva("NumCompra") = fila("Factura").ToString
            nueva("Cuota") = fila("Nro. Cuota").ToString
            nueva("Reten") = fila("Porcentaje").ToString
            nueva("ImporteCuota") = fila("ImporteCuota").ToString
            nueva("ImporteRetencion") = fila("Retencion").ToString
            nueva("Saldo") = fila("Importe Pago").ToString
            detPlanilla.Rows.Add(nueva)
        Next
        Dim proveedores As New List(Of String)
        For Each fila As DataRow In DT.Rows
            If Not proveedores.Contains(fila("Nro. Proveedor").ToString) Then proveedores.Add(fila("Nro. Proveedor").ToString)
        Next
        If proveedores.Count = 1 Then
            TextBox2.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", proveedores(0), EmpCodigo)
            ValidarCodigo(TextBox2, Label19, "CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)")
        End If
        TextBox2.ReadOnly = True
        Volcar2.Visible = False
        MakeTotales()
        MostrarDetalle()
    End Sub

#End Region

End Class
