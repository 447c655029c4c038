Imports System.Globalization

''' <summary>
''' The purchase order to a supplier: its header (branch, voucher type and number, date, supplier,
''' person in charge, place of origin, currency and rates), its lines in dgDetalle (entered in the
''' boxes above the grid and kept with CmdGrabar1) and its totals, saved through
''' SentOrdenCompraProveedor.OrdenCompraProveedor (005); the number suggested follows the voucher
''' range of this machine (SentRangoComprobanteDetalle, 025). The designer pieces hold the controls.
''' </summary>
Partial Class OrdenCompraProveedores

    Private posicion As Integer
    ''' <summary>The date the order shown was saved, kept with it when it is deleted.</summary>
    Private fecgra As String = ""
    ''' <summary>The fields in the order Enter and the arrows walk them.</summary>
    Private orden() As Control

#Region " Ventana "
    Private Sub OrdenCompraProveedores_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        orden = New Control() {TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox11, TextBox8, TxtMoneda1, TxtMoneda2,
                               TextBox9, TxtMoneda3, TxtMoneda4, TxtMoneda5, TextBox13, TextBox10}
        AsignarEventos(Me)
        Texto()
        Ventana.Configuraciones(Me, TopLeftColor, BottomRightColor, False)
        MakeTableDetalle()
        Limpiar()
        HabilitarBotones()
    End Sub

    Private Sub OrdenCompraProveedores_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Ventana.Configuraciones(Me, TopLeftColor, BottomRightColor, True)
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        PintarFondo(Me, TopLeftColor, BottomRightColor, e)
    End Sub

    Private Sub OrdenCompraProveedores_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

    Private Sub Texto()
        Label1.Text = "Sucursal"
        Label2.Text = "Tipo de Comprobante"
        Label3.Text = "Número de Orden"
        Label4.Text = "Fecha"
        Label5.Text = "Proveedor"
        Label6.Text = "Responsable"
        Label23.Text = "Lugar de Origen"
        Label7.Text = "Moneda"
        Label8.Text = "Cotización 1"
        Label9.Text = "Cotización 2"
        Label15.Text = "Descripción"
        Label16.Text = "Precio Unitario"
        Label17.Text = "Cantidad"
        Label18.Text = "Total"
        Label25.Text = "IVA"
        Label19.Text = "Observación"
        Label20.Text = "Total"
        Label21.Text = "Total IVA"
        Label22.Text = "Total sin IVA"
        ' No job of the screen fills these.
        For Each sobrante As Control In New Control() {TextBox1, TextBox12, TxtMoneda9, Label26}
            sobrante.Visible = False
        Next
        TxtMoneda1.TxtMonedaDecimales = 2
        TxtMoneda2.TxtMonedaDecimales = 2
        TxtMoneda4.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        For Each importe As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda3, TxtMoneda5, TxtMoneda6, TxtMoneda7, TxtMoneda8}
            importe.TxtMonedaDecimales = CANDECIMALESIMPORTE
        Next
        For Each calculado As TextBox In New TextBox() {TxtMoneda5, TxtMoneda6, TxtMoneda7, TxtMoneda8}
            calculado.ReadOnly = True
        Next
        Tool.SetToolTip(CmdNuevo1, "Nueva línea")
        Tool.SetToolTip(CmdGrabar1, "Graba la línea")
        Tool.SetToolTip(CmdBorrar1, "Borra la línea elegida en la grilla")
    End Sub

    ''' <summary>The lines of the order, with the columns the data class reads, and the grid's look.</summary>
    Private Sub MakeTableDetalle()
        detOrdenCompra = New DataTable("Detalle")
        detOrdenCompra.Columns.Add("Lin", GetType(Integer))
        For Each columna As String In New String() {"Descripcion", "PrecioUnitario", "Cantidad", "Total", "CODIVA", "IVA", "PorIva", "Observacion"}
            detOrdenCompra.Columns.Add(columna, GetType(String))
        Next
        Dim estilo As New DataGridTableStyle With {.MappingName = "Detalle", .AlternatingBackColor = Color.LightGray}
        For Each columna As String() In New String()() {New String() {"Descripcion", "Descripción", "216"}, New String() {"PrecioUnitario", "Precio Unitario", "80"},
                                                        New String() {"Cantidad", "Cantidad", "80"}, New String() {"Total", "Total", "96"},
                                                        New String() {"IVA", "IVA", "64"}, New String() {"Observacion", "Observación", "176"}}
            Dim alineacion As HorizontalAlignment = If(columna(0) = "Descripcion" OrElse columna(0) = "Observacion", HorizontalAlignment.Left, HorizontalAlignment.Right)
            estilo.GridColumnStyles.Add(New DataGridTextBoxColumn With {.MappingName = columna(0), .HeaderText = columna(1), .Width = CInt(columna(2)), .Alignment = alineacion})
        Next
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(estilo)
        dgDetalle.DataSource = detOrdenCompra
    End Sub
#End Region

#Region " Botones del Sistema "
    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrimero.Click
        Mover(0)
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAnterior.Click
        Mover(posicion - 1)
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSiguiente.Click
        Mover(posicion + 1)
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUltimo.Click
        VerificarDatos()
        Mover(DsMover.Tables(0).Rows.Count - 1)
    End Sub

    ''' <summary>A new order: this branch, today, the company's main currency and its rates.</summary>
    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNuevo.Click
        Limpiar()
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar"
        TextBox5.Text = Today.ToString("dd/MM/yyyy")
        TextBox2.Tag = SucCodigo
        Elegido(TextBox2)
        Dim moneda As DataTable = Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo).Tables(0)
        If moneda.Rows.Count > 0 Then
            TextBox8.Tag = moneda.Rows(0)("CODMONEDA")
            Elegido(TextBox8)
        End If
        TextBox3.Focus()
    End Sub

    ''' <summary>The order keeps its branch, voucher type and number; the rest and its lines can change.</summary>
    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdModificar.Click
        If Val(TextBox4.Tag) = 0 Then
            Mensaje("No hay una orden de compra para modificar")
            Exit Sub
        End If
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        For Each clave As TextBox In New TextBox() {TextBox2, TextBox3, TextBox4}
            clave.ReadOnly = True
        Next
        TextBox5.Focus()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrabar.Click
        Dim problema As String = Verificar()
        If problema <> "" Then
            Mensaje(problema)
            Exit Sub
        End If
        TxtMoneda1.TextoText(TxtMoneda1.Text)
        TxtMoneda2.TextoText(TxtMoneda2.Text)
        Dim codigo As Long
        If cmdGrabar.Text = "&Grabar Mod." Then
            If SentOrdenCompraProveedor.Modificar(CStr(TextBox4.Tag), CStr(EmpCodigo), CStr(UsuCodigo), CStr(TextBox2.Tag), CStr(TextBox3.Tag), TextBox4.Text.Trim, TextBox5.Text.Trim,
                                                  CStr(TextBox6.Tag), CStr(TextBox7.Tag), CStr(TextBox8.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, CStr(TextBox11.Tag),
                                                  TxtMoneda6.TxtMonedaBase, TxtMoneda7.TxtMonedaBase, detOrdenCompra) Then codigo = CLng(TextBox4.Tag)
        Else
            codigo = SentOrdenCompraProveedor.Insertar(CStr(EmpCodigo), CStr(UsuCodigo), CStr(TextBox2.Tag), CStr(TextBox3.Tag), TextBox4.Text.Trim, TextBox5.Text.Trim,
                                                       CStr(TextBox6.Tag), CStr(TextBox7.Tag), CStr(TextBox8.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, CStr(TextBox11.Tag),
                                                       TxtMoneda6.TxtMonedaBase, TxtMoneda7.TxtMonedaBase, CLng(TextBox4.Text), IpMaquina, detOrdenCompra)
        End If
        If codigo = 0 Then
            Mensaje("No se pudo grabar la orden de compra")
            Exit Sub
        End If
        HabilitarBotones()
        CargarDatos = True
        Posicionar(codigo)
        Mensaje("Registro grabado")
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancelar.Click
        HabilitarBotones()
        If Val(TextBox4.Tag) = 0 Then Limpiar() Else Mostrar(CLng(TextBox4.Tag))
    End Sub

    ''' <summary>Deletes the order shown, with the reason the user gives (the data class keeps a copy of it).</summary>
    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEliminar.Click
        If Val(TextBox4.Tag) = 0 Then
            Mensaje("No hay una orden de compra para eliminar")
            Exit Sub
        End If
        Dim Frm As New frmMensaje
        Frm.lblMensaje.Text = "Esta seguro de eliminar la orden de compra " & TextBox4.Text.Trim & "?"
        Frm.ShowDialog()
        If Frm.DialogResult <> DialogResult.Yes Then Exit Sub
        Dim motivo As String = InputBox("Motivo de la eliminación", Text)
        If Not SentOrdenCompraProveedor.Eliminar(CStr(TextBox4.Tag), CStr(EmpCodigo), CStr(UsuCodigo), CStr(TextBox2.Tag), CStr(TextBox3.Tag), TextBox4.Text.Trim, TextBox5.Text.Trim,
                                                 CStr(TextBox6.Tag), CStr(TextBox7.Tag), CStr(TextBox8.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, CStr(TextBox11.Tag),
                                                 fecgra, TxtMoneda6.TxtMonedaBase, TxtMoneda7.TxtMonedaBase, motivo, detOrdenCompra) Then
            Mensaje("Registro no fue Eliminado")
            Exit Sub
        End If
        CargarDatos = True
        Mover(posicion)
        Mensaje("Registro Eliminado...")
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBuscar.Click
        Buscar_Tabla("ORDENCOMPRAPROVEEDOR", "NUMEROORDEN", "CODORDENCOMPRA", "NUMEROORDEN", "Buscar Orden de Compra")
        If Val(Campo_clave_tablas) <> 0 Then Posicionar(CLng(Campo_clave_tablas))
    End Sub

    Private Sub HabilitarBotones()
        For Each boton As Button In New Button() {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo}
            boton.Enabled = True
        Next
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        For Each clave As TextBox In New TextBox() {TextBox2, TextBox3, TextBox4}
            clave.ReadOnly = False
        Next
    End Sub

    Private Sub DeshabilitarBotones()
        For Each boton As Button In New Button() {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo}
            boton.Enabled = False
        Next
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
    End Sub
#End Region

#Region " Datos "
    ''' <summary>Why the order cannot be saved, or "" when it can.</summary>
    Private Function Verificar() As String
        Dim requeridos As New Dictionary(Of TextBox, String) From {{TextBox2, "la sucursal"}, {TextBox3, "el tipo de comprobante"}, {TextBox6, "el proveedor"},
                                                                  {TextBox7, "el responsable"}, {TextBox11, "el lugar de origen"}, {TextBox8, "la moneda"}}
        For Each requerido As KeyValuePair(Of TextBox, String) In requeridos
            If Val(requerido.Key.Tag) = 0 Then Return "Debe indicar " & requerido.Value
        Next
        If Not IsNumeric(TextBox4.Text) Then Return "El número de orden debe ser numérico"
        If Not IsDate(TextBox5.Text) Then Return "La fecha introducida no es válida"
        If detOrdenCompra.Rows.Count = 0 Then Return "La orden de compra no tiene detalle"
        Return ""
    End Function

    Private Sub VerificarDatos()
        If CargarDatos Then
            DsMover = SentOrdenCompraProveedor.DsRecorrerCodigo(EmpCodigo)
            CargarDatos = False
        End If
    End Sub

    Private Sub Mover(ByVal indice As Integer)
        VerificarDatos()
        Dim filas As DataRowCollection = DsMover.Tables(0).Rows
        posicion = Math.Max(0, Math.Min(indice, filas.Count - 1))
        If filas.Count = 0 Then Limpiar() Else Mostrar(CLng(filas(posicion)(0)))
    End Sub

    Private Sub Posicionar(ByVal codigo As Long)
        VerificarDatos()
        Dim filas As DataRowCollection = DsMover.Tables(0).Rows
        For i As Integer = 0 To filas.Count - 1
            If CLng(filas(i)(0)) = codigo Then
                Mover(i)
                Exit Sub
            End If
        Next
        Mostrar(codigo)
    End Sub

    Private Sub Mostrar(ByVal codigo As Long)
        ds = SentOrdenCompraProveedor.DsRecorrerDescripcion(codigo, EmpCodigo)
        Limpiar()
        If ds.Tables(0).Rows.Count = 0 Then Exit Sub
        Dim fila As DataRow = ds.Tables(0).Rows(0)
        TextBox4.Tag = codigo
        TextBox4.Text = fila("NUMEROORDEN").ToString
        TextBox5.Text = fila("FECHAORDEN").ToString
        Poner(TextBox2, fila("CODSUCURSAL"), fila("NUMSUCURSAL"), fila("DESSUCURSAL"))
        Poner(TextBox3, fila("CODCOMPROBANTE"), fila("NUMTIPOCOMPRO"), fila("DESCOMPROBANTE"))
        Poner(TextBox6, fila("CODPROVEEDOR"), fila("NUMPROVEEDOR"), fila("PROVEEDOR"))
        Poner(TextBox7, fila("CODRESPONSABLE"), fila("NUMRESPONSABLE"), fila("DESRESPONSABLE"))
        Poner(TextBox11, fila("CODORIGEN"), fila("NUMORIGEN"), fila("DESORIGEN"))
        Poner(TextBox8, fila("CODMONEDA"), fila("NUMMONEDA"), fila("DESMONEDA"))
        TxtMoneda1.TextoSQL(fila("COTIZACION1"))
        TxtMoneda2.TextoSQL(fila("COTIZACION2"))
        fecgra = fila("FECGRA").ToString
        drDetalle = SentOrdenCompraProveedor.DrCargarDetalleOrdenCompraProveedor(codigo)
        Try
            While drDetalle.Read()
                Dim linea As DataRow = detOrdenCompra.NewRow
                linea("Lin") = drDetalle("CODLINEA")
                linea("Descripcion") = drDetalle("DESCRIPCION").ToString
                linea("PrecioUnitario") = Formato(drDetalle("COSTO"), CANDECIMALESIMPORTE)
                linea("Cantidad") = Formato(drDetalle("CANTIDAD"), CANDECIMALESCANTIDAD)
                linea("Total") = Formato(CDec(drDetalle("COSTO")) * CDec(drDetalle("CANTIDAD")), CANDECIMALESIMPORTE)
                linea("CODIVA") = drDetalle("CODIVA").ToString
                linea("IVA") = sentFuncion.Descripcion_Tabla3("NUMIVA", "IVA", "CODIVA", drDetalle("CODIVA").ToString)
                linea("PorIva") = Formato(drDetalle("PORCENTAJEIVA"), 2)
                linea("Observacion") = drDetalle("OBSERVACION").ToString
                detOrdenCompra.Rows.Add(linea)
            End While
        Finally
            drDetalle.Close()
        End Try
        Totales()
    End Sub

    Private Sub Poner(ByVal campo As TextBox, ByVal codigo As Object, ByVal numero As Object, ByVal descripcion As Object)
        campo.Tag = codigo
        campo.Text = numero.ToString.Trim
        CType(Tabla(campo)(4), Label).Text = descripcion.ToString.Trim
    End Sub

    Private Shared Function Formato(ByVal valor As Object, ByVal decimales As Integer) As String
        Return CDec(valor).ToString("N" & decimales, CultureInfo.CurrentCulture)
    End Function

    Private Sub Limpiar()
        For Each control As Control In Controls
            If TypeOf control Is TextBox Then
                control.Text = ""
                control.Tag = 0
            End If
        Next
        For Each etiqueta As Label In New Label() {Label10, Label11, Label12, Label13, Label14, Label24}
            etiqueta.Text = ""
        Next
        fecgra = ""
        detOrdenCompra.Rows.Clear()
        Totales()
        NuevaLinea()
    End Sub
#End Region

#Region " Cabecera "
    ''' <summary>The table of a code field: table, key, number and description columns, and the label that shows it.</summary>
    Private Function Tabla(ByVal campo As Object) As Object()
        If campo Is TextBox2 Then Return New Object() {"SUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "DESSUCURSAL", Label10}
        If campo Is TextBox3 Then Return New Object() {"TIPOCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "DESCOMPROBANTE", Label11}
        If campo Is TextBox6 Then Return New Object() {"PROVEEDOR", "CODPROVEEDOR", "NUMPROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", Label12}
        If campo Is TextBox7 Then Return New Object() {"ORDENCOMPRARESPONSABLE", "CODRESPONSABLE", "NUMRESPONSABLE", "DESCRIPCION", Label13}
        If campo Is TextBox11 Then Return New Object() {"ORDENCOMPRAORIGEN", "CODORIGEN", "NUMORIGEN", "DESCRIPCION", Label24}
        If campo Is TextBox8 Then Return New Object() {"MONEDA", "CODMONEDA", "NUMMONEDA", "DESMONEDA", Label14}
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows the number and description of the key in the field's Tag; a new order's number follows
    ''' its voucher type, and the rates the currency.
    ''' </summary>
    Private Sub Elegido(ByVal campo As TextBox)
        Dim t() As Object = Tabla(campo)
        campo.Text = Descripcion_Tabla(CStr(t(2)), CStr(t(0)), CStr(t(1)), CStr(campo.Tag), CStr(EmpCodigo))
        CType(t(4), Label).Text = Descripcion_Tabla(CStr(t(3)), CStr(t(0)), CStr(t(1)), CStr(campo.Tag), CStr(EmpCodigo))
        If campo Is TextBox3 AndAlso cmdGrabar.Text = "&Grabar" Then NumeroSugerido()
        If campo Is TextBox8 Then Cotizaciones()
    End Sub

    ''' <summary>The number after the last one this machine used for the voucher type in the branch.</summary>
    Private Sub NumeroSugerido()
        dr = sentdetpc.Ultimo(CLng(Val(TextBox3.Tag)), IpMaquina, EmpCodigo, CLng(Val(TextBox2.Tag)))
        Try
            TextBox4.Text = CStr(If(dr.Read(), CLng(dr("ULTIMO")), 0L) + 1)
        Finally
            dr.Close()
        End Try
    End Sub

    ''' <summary>The purchase rates of the currency on the order's date.</summary>
    Private Sub Cotizaciones()
        If Val(TextBox8.Tag) = 0 OrElse Not IsDate(TextBox5.Text) Then Exit Sub
        Dim cotizacion As DataTable = Moneda_Cotizacion(EmpCodigo, CLng(TextBox8.Tag), TextBox5.Text).Tables(0)
        If cotizacion.Rows.Count = 0 Then Exit Sub
        TxtMoneda1.TextoSQL(cotizacion.Rows(0)("Cotizacion1Compra"))
        TxtMoneda2.TextoSQL(cotizacion.Rows(0)("Cotizacion2Compra"))
    End Sub

    Private Sub Codigo_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox2.Validated, TextBox3.Validated, TextBox6.Validated, TextBox7.Validated, TextBox8.Validated, TextBox11.Validated
        Dim campo As TextBox = CType(sender, TextBox)
        If Not cmdGrabar.Enabled OrElse campo.ReadOnly Then Exit Sub
        Dim t() As Object = Tabla(campo)
        CType(t(4), Label).Text = ""
        campo.Tag = 0
        If campo.Text.Trim = "" Then Exit Sub
        campo.Tag = Validar_Tabla(CStr(t(1)), CStr(t(0)), CStr(t(2)), campo.Text.Trim, CStr(EmpCodigo))
        If Val(campo.Tag) = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            campo.Focus()
        Else
            Elegido(campo)
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox4.Validated
        If cmdGrabar.Enabled AndAlso TextBox4.Text.Trim <> "" AndAlso Not IsNumeric(TextBox4.Text) Then
            Mensaje("El número de orden debe ser numérico")
            TextBox4.Focus()
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox5.Validated
        If Not cmdGrabar.Enabled Then Exit Sub
        If IsDate(TextBox5.Text) Then
            TextBox5.Text = CDate(TextBox5.Text).ToString("dd/MM/yyyy")
            Cotizaciones()
        Else
            Mensaje("La fecha introducida no es válida")
            TextBox5.Focus()
        End If
    End Sub

    Private Sub Campo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox2.KeyDown, TextBox3.KeyDown, TextBox4.KeyDown, TextBox5.KeyDown, TextBox6.KeyDown,
            TextBox7.KeyDown, TextBox8.KeyDown, TextBox11.KeyDown, TxtMoneda1.KeyDown, TxtMoneda2.KeyDown, TextBox9.KeyDown, TxtMoneda3.KeyDown, TxtMoneda4.KeyDown,
            TxtMoneda5.KeyDown, TextBox13.KeyDown, TextBox10.KeyDown
        Dim i As Integer = Array.IndexOf(orden, sender)
        If e.KeyCode = Keys.Up AndAlso i > 0 Then orden(i - 1).Focus()
        If e.KeyCode = Keys.Down AndAlso i < orden.Length - 1 Then orden(i + 1).Focus()
    End Sub

    ''' <summary>Enter goes to the next field (on the last one it keeps the line); "*" searches a code.</summary>
    Private Sub Campo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress,
            TextBox6.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress, TextBox11.KeyPress, TxtMoneda1.KeyPress, TxtMoneda2.KeyPress, TextBox9.KeyPress, TxtMoneda3.KeyPress,
            TxtMoneda4.KeyPress, TxtMoneda5.KeyPress, TextBox13.KeyPress, TextBox10.KeyPress
        Dim campo As TextBox = CType(sender, TextBox)
        Select Case Asc(e.KeyChar)
            Case eKeyAscii.vbKeyReturn
                If campo Is TextBox10 Then GrabarLinea() Else orden(Array.IndexOf(orden, campo) + 1).Focus()
                e.Handled = True
            Case 42
                Dim t() As Object = Tabla(campo)
                If t Is Nothing OrElse campo.ReadOnly Then Exit Sub
                Buscar_Tabla(CStr(t(0)), CStr(t(3)), CStr(t(1)), CStr(t(2)), "Buscar")
                If Val(Campo_clave_tablas) <> 0 Then
                    campo.Tag = Campo_clave_tablas
                    Elegido(campo)
                End If
                e.Handled = True
        End Select
    End Sub
#End Region

#Region " Detalle "
    Private Sub Linea_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox9.GotFocus, TxtMoneda3.GotFocus, TxtMoneda4.GotFocus, TxtMoneda5.GotFocus,
            TextBox13.GotFocus, TextBox10.GotFocus
        If sender IsNot TextBox9 Then CalcularLinea()
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub Linea_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TxtMoneda4.Validated, TextBox10.Validated
        CalcularLinea()
    End Sub

    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox13.Validated
        If TextBox13.Text.Trim <> "" AndAlso Not IvaLinea() Then
            Mensaje("Codigo no existe...Verifique!!!")
            TextBox13.Focus()
        End If
    End Sub

    ''' <summary>The line's total, price times quantity.</summary>
    Private Sub CalcularLinea()
        TxtMoneda3.TextoText(TxtMoneda3.Text)
        TxtMoneda4.TextoText(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(Decimal.Parse(TxtMoneda3.TxtMonedaBase, CultureInfo.InvariantCulture) * Decimal.Parse(TxtMoneda4.TxtMonedaBase, CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>The VAT rate of the code typed (IVA is shared by every company); False when there is none.</summary>
    Private Function IvaLinea() As Boolean
        CodIva = sentFuncion.Descripcion_Tabla3("CODIVA", "IVA", "NUMIVA", TextBox13.Text.Trim)
        Porcentaje = CDec(Val(sentFuncion.Descripcion_Tabla3("PORCENTAJEIVA", "IVA", "NUMIVA", TextBox13.Text.Trim)))
        Return Val(CodIva) <> 0
    End Function

    Private Sub NuevaLinea()
        Linea = 0
        For Each campo As TextBox In New TextBox() {TextBox9, TxtMoneda3, TxtMoneda4, TxtMoneda5, TextBox13, TextBox10}
            campo.Text = ""
        Next
        TextBox9.Focus()
    End Sub

    ''' <summary>Keeps the line of the boxes in the order's lines: a new one, or the one chosen in the grid.</summary>
    Private Sub GrabarLinea()
        If Not cmdGrabar.Enabled Then Exit Sub
        CalcularLinea()
        If TextBox9.Text.Trim = "" Then
            Mensaje("Ingrese la descripción de la línea")
            TextBox9.Focus()
            Exit Sub
        End If
        If Decimal.Parse(TxtMoneda4.TxtMonedaBase, CultureInfo.InvariantCulture) <= 0 Then
            Mensaje("Ingrese la cantidad")
            TxtMoneda4.Focus()
            Exit Sub
        End If
        If Not IvaLinea() Then
            Mensaje("Ingrese el código de IVA")
            TextBox13.Focus()
            Exit Sub
        End If
        Dim fila As DataRow
        If Linea = 0 Then
            fila = detOrdenCompra.NewRow
            maximo = 0
            For Each otra As DataRow In detOrdenCompra.Rows
                maximo = Math.Max(maximo, CLng(otra("Lin")))
            Next
            fila("Lin") = maximo + 1
            detOrdenCompra.Rows.Add(fila)
        Else
            fila = detOrdenCompra.Select("Lin = " & Linea)(0)
        End If
        fila("Descripcion") = TextBox9.Text.Trim
        fila("PrecioUnitario") = TxtMoneda3.Text
        fila("Cantidad") = TxtMoneda4.Text
        fila("Total") = TxtMoneda5.Text
        fila("CODIVA") = CodIva
        fila("IVA") = TextBox13.Text.Trim
        fila("PorIva") = Formato(Porcentaje, 2)
        fila("Observacion") = TextBox10.Text.Trim
        Totales()
        NuevaLinea()
    End Sub

    Private Sub BorrarLinea()
        If Not cmdGrabar.Enabled OrElse Linea = 0 Then Exit Sub
        detOrdenCompra.Rows.Remove(detOrdenCompra.Select("Lin = " & Linea)(0))
        Totales()
        NuevaLinea()
    End Sub

    ''' <summary>The order's total, its VAT (included in the prices) and the total without it.</summary>
    Private Sub Totales()
        TOTAL = 0
        iva_total = 0
        For Each fila As DataRow In detOrdenCompra.Rows
            Dim importe As Decimal = CDec(fila("Total"))
            Dim tasa As Decimal = CDec(fila("PorIva"))
            TOTAL += importe
            iva_total += Math.Round(importe * tasa / (100 + tasa), CANDECIMALESIMPORTE, MidpointRounding.AwayFromZero)
        Next
        TxtMoneda6.TextoSQL(TOTAL)
        TxtMoneda7.TextoSQL(iva_total)
        TxtMoneda8.TextoSQL(TOTAL - iva_total)
    End Sub

    Private Sub CmdNuevo1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNuevo1.Click
        NuevaLinea()
    End Sub

    Private Sub CmdGrabar1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdGrabar1.Click
        GrabarLinea()
    End Sub

    Private Sub CmdBorrar1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdBorrar1.Click
        BorrarLinea()
    End Sub

    ''' <summary>The line clicked goes to the boxes, to be changed or deleted.</summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgDetalle.MouseUp
        Dim hti As DataGrid.HitTestInfo = dgDetalle.HitTest(e.X, e.Y)
        If hti.Row < 0 OrElse hti.Row >= detOrdenCompra.Rows.Count Then Exit Sub
        dgDetalle.Select(hti.Row)
        Dim fila As DataRow = detOrdenCompra.Rows(hti.Row)
        Linea = CInt(fila("Lin"))
        TextBox9.Text = fila("Descripcion").ToString
        TxtMoneda3.Text = fila("PrecioUnitario").ToString
        TxtMoneda4.Text = fila("Cantidad").ToString
        TxtMoneda5.Text = fila("Total").ToString
        TextBox13.Text = fila("IVA").ToString
        TextBox10.Text = fila("Observacion").ToString
    End Sub
#End Region

End Class
