''' <summary>
''' The jobs of the policy screen that no piece held: its instalment table and grid (as Facturas a Pagar,
''' the screen it was made from, has them), showing a policy and moving between policies, the amounts
''' (prima = prima tarifa + recargos; costo de financiación = interés + su IVA; premio = prima + su IVA;
''' costo total = premio + costo de financiación), saving, deleting, searching, renewing, and generating
''' the policy's purchase invoice (Facturas a Pagar). The current policy's code is kept in TextBox4.
''' </summary>
Partial Public Class Polizas
    Inherits System.Windows.Forms.Form

    Private Sub MakeTableFpago()
        detcobranza = New DataTable("detcobranza")
        detcobranza.Columns.Add("Lin", GetType(Long))
        detcobranza.Columns.Add("Cuota", GetType(Long))
        detcobranza.Columns.Add("Importe", GetType(String))
        detcobranza.Columns.Add("Vencimiento", GetType(String))
    End Sub

    Private Sub MakeDataStyleCobranza()
        Dim estilo As New DataGridTableStyle With {.MappingName = "detcobranza", .AlternatingBackColor = Color.LightGray,
                                                    .SelectionBackColor = Color.PaleGreen}
        For Each columna As String() In {New String() {"Lin", "0"}, New String() {"Cuota", "65"}, New String() {"Importe", "95"},
                                         New String() {"Vencimiento", "105"}}
            estilo.GridColumnStyles.Add(New DataGridTextBoxColumn With {.MappingName = columna(0), .HeaderText = columna(0), .Width = CInt(columna(1))})
        Next
        DgCuotas.ReadOnly = True
        DgCuotas.TableStyles.Clear()
        DgCuotas.TableStyles.Add(estilo)
    End Sub

    ''' <summary>The decimals of the policy's currency for its amounts.</summary>
    Private Sub DecimalMoneda()
        decimales = CInt(Val(Principal.sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox7.Text.Trim, Principal.EmpCodigo)))
        candecimales = If(decimales = 0, 0, Principal.CANDECIMALESIMPORTE)
        For Each importe As TxtMoneda.TxtMoneda In {TxtMoneda1, TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda7,
                                                    TxtMoneda8, TxtMoneda9, TxtMoneda10, TxtMoneda13, TxtMoneda14}
            importe.TxtMonedaDecimales = candecimales
        Next
        TxtMoneda11.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda12.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda16.TxtMonedaDecimales = 0
    End Sub

    ''' <summary>The company's main currency and its rates (SET) at the issue date.</summary>
    Private Sub MonedaPredeterminada()
        Dim ds As DataSet = Principal.sentfuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", Principal.EmpCodigo, "PRIORIDAD")
        If ds.Tables(0).Rows.Count = 0 Then
            Principal.Mensaje("No existe una moneda predeterminada, por favor ingrese una", Me.WinPopup1)
            Exit Sub
        End If
        TextBox7.Text = ds.Tables(0).Rows(0)("NUMMONEDA").ToString
        TextBox7.Tag = ds.Tables(0).Rows(0)("CODMONEDA")
        Label37.Text = ds.Tables(0).Rows(0)("DESMONEDA").ToString
        MonedaCotizacion()
    End Sub

    Private Sub MonedaCotizacion()
        Dim ds As DataSet = Principal.sentfuncion.Moneda_CotizacionSET(Principal.EmpCodigo, CLng(Val(TextBox7.Tag)), Fecha1.FechaCadena)
        If ds.Tables(0).Rows.Count > 0 Then
            TxtMoneda11.TextoSQL(ds.Tables(0).Rows(0)("Cotizacion1Venta"))
            TxtMoneda12.TextoSQL(ds.Tables(0).Rows(0)("Cotizacion2Venta"))
        End If
        If CDec(TxtMoneda11.TxtMonedaBase) = 0 Then
            Principal.Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una", Me.WinPopup1)
        End If
    End Sub

    Private Function Importe(ByVal caja As TxtMoneda.TxtMoneda) As Decimal
        Return If(caja.Text.Trim = "", 0D, CDec(caja.Text))
    End Function

    Private Sub Totales()
        TxtMoneda6.TextoSQL(Importe(TxtMoneda2) + Importe(TxtMoneda4))
        TxtMoneda7.TextoSQL(Importe(TxtMoneda3) + Importe(TxtMoneda5))
        TxtMoneda9.TextoSQL(Importe(TxtMoneda6) + Importe(TxtMoneda8))
        TxtMoneda10.TextoSQL(Importe(TxtMoneda9) + Importe(TxtMoneda7))
    End Sub

    ''' <summary>Splits the total cost into NumericUpDown1 monthly instalments from the first due date (TextBox22).</summary>
    Private Sub GeneraCuotas()
        If Not IsDate(TextBox22.Text) Then
            Principal.Mensaje("No ha ingresado una fecha correcta", Me.WinPopup1)
            Exit Sub
        End If
        Totales()
        Dim cantidad As Integer = Math.Max(1, CInt(NumericUpDown1.Value))
        Dim total As Decimal = Importe(TxtMoneda10)
        Dim cuota As Decimal = Math.Round(total / cantidad, candecimales)
        Dim vencimiento As Date = CDate(TextBox22.Text)
        detcobranza.Rows.Clear()
        For i As Integer = 1 To cantidad
            Dim monto As Decimal = If(i = 1, total - cuota * (cantidad - 1), cuota)
            detcobranza.Rows.Add(i, i, monto.ToString("N" & candecimales), vencimiento.AddMonths(i - 1).ToString("dd/MM/yyyy"))
        Next
        MostrarCuotas()
    End Sub

    ''' <summary>Adds the instalment typed below the grid (number, amount, due date), or replaces the one with that number.</summary>
    Private Sub AgregarCuota()
        If Importe(TxtMoneda13) = 0 Then
            Principal.Mensaje("Debe cargar un importe de cuota", Me.WinPopup1) : TxtMoneda13.Focus() : Exit Sub
        ElseIf Not IsDate(TextBox25.Text) Then
            Principal.Mensaje("Ingrese Fecha de Vencimiento", Me.WinPopup1) : TextBox25.Focus() : Exit Sub
        End If
        Dim numero As Long = If(Importe(TxtMoneda16) = 0, detcobranza.Rows.Count + 1, CLng(Importe(TxtMoneda16)))
        Dim fila As DataRow = detcobranza.Select("Cuota = " & numero).FirstOrDefault()
        If fila Is Nothing Then fila = detcobranza.Rows.Add(detcobranza.Rows.Count + 1, numero)
        fila("Importe") = TxtMoneda13.Text
        fila("Vencimiento") = CDate(TextBox25.Text).ToString("dd/MM/yyyy")
        TxtMoneda16.Text = "" : TxtMoneda13.Text = "" : TextBox25.Text = ""
        MostrarCuotas()
    End Sub

    Private Sub MostrarCuotas()
        MakeDataStyleCobranza()
        DgCuotas.DataSource = detcobranza
        Dim total As Decimal = 0
        For Each fila As DataRow In detcobranza.Rows
            total += CDec(fila("Importe"))
        Next
        TxtMoneda14.TextoSQL(total)
    End Sub

    Private Sub Primero()
        VerificarDatos()
        BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    ''' <summary>Moves to the policy with this code and shows it.</summary>
    Private Sub IrA(ByVal codigo As Long)
        VerificarDatos()
        For i As Integer = 0 To dtCodigo.Rows.Count - 1
            If CLng(dtCodigo.Rows(i)("CODPOLIZA")) = codigo Then BindingContext(dtCodigo).Position = i
        Next
        AsignarDataBinds()
    End Sub

    ''' <summary>Shows the policy at the current position of the company's policies.</summary>
    Private Sub AsignarDataBinds()
        If dtCodigo.Rows.Count = 0 Then Exit Sub
        Dim codigo As Long = CLng(dtCodigo.Rows(BindingContext(dtCodigo).Position)("CODPOLIZA"))
        dsMoverVentas = sentpolizas.DsRecorrerDescripcion(codigo, Principal.EmpCodigo)
        If dsMoverVentas.Tables(0).Rows.Count = 0 Then Exit Sub
        Mostrar(dsMoverVentas.Tables(0).Rows(0), True)
    End Sub

    ''' <summary>Fills the screen from a policy's row; completa = False leaves out what a renewal changes.</summary>
    Private Sub Mostrar(ByVal p As DataRow, ByVal completa As Boolean)
        TextBox17.Text = p("NUMSUCURSAL").ToString : TextBox17.Tag = p("CODSUCURSAL") : Label9.Text = p("DESSUCURSAL").ToString
        TextBox2.Text = p("NUMSECCION").ToString : TextBox2.Tag = p("CODSECCION") : Label10.Text = p("DESSECCION").ToString
        TextBox8.Text = p("NUMPROVEEDOR").ToString : TextBox8.Tag = p("CODPROVEEDOR") : Label16.Text = p("NOMBREPROVEEDOR").ToString
        TextBox9.Text = p("NUMCLIENTE").ToString : TextBox9.Tag = p("CODCLIENTE") : Label19.Text = p("NOMBRECLIENTE").ToString
        TextBox3.Text = p("NUMTIPOCOMPRO").ToString : TextBox3.Tag = p("CODCOMPROBANTE") : Label11.Text = p("DESCOMPROBANTE").ToString
        TextBox5.Text = p("NUMRESPONSABLE").ToString.Trim : Label17.Text = p("DESRESPONSABLE").ToString
        TextBox7.Text = p("NUMMONEDA").ToString : TextBox7.Tag = p("CODMONEDA") : Label37.Text = p("DESMONEDA").ToString
        TextBox1.Text = p("BIENASEGURADO").ToString
        DecimalMoneda()
        TxtMoneda1.TextoSQL(p("MONTOASEGURADO"))
        If Not completa Then Exit Sub
        TextBox4.Text = p("CODPOLIZA").ToString
        TextBox6.Text = p("NUMPOLIZA").ToString
        Fecha1.Text = p("FEMISION").ToString : Fecha2.Text = p("FDESDE").ToString : Fecha3.Text = p("FHASTA").ToString
        CheckBox1.Checked = CInt(p("ACTIVA")) = 1
        TxtMoneda11.TextoSQL(p("COTIZACION1")) : TxtMoneda12.TextoSQL(p("COTIZACION2"))
        Dim cajas As TxtMoneda.TxtMoneda() = {TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda7, TxtMoneda8, TxtMoneda9, TxtMoneda10}
        Dim columnas As String() = {"PRIMATARIFA", "INTERESFINANCIACION", "RECARGOADM", "IVAINTERES", "PRIMA", "COSTOFINANCIACION", "IVAPRIMA", "PREMIO", "COSTOTOTAL"}
        For i As Integer = 0 To 8
            cajas(i).TextoSQL(p(columnas(i)))
        Next
        RadioButton2.Checked = CInt(p("MODALIDADPAGO")) = 1
        RadioButton1.Checked = Not RadioButton2.Checked
        RadioButton4.Checked = CInt(p("SITUACION")) = 0
        RadioButton3.Checked = CInt(p("SITUACION")) = 1
        RadioButton5.Checked = CInt(p("SITUACION")) = 2
        TextBox13.Text = p("NUMPOLIZAANTERIOR").ToString
        TextBox10.Text = p("NUMCOMPRA").ToString
        MakeTableFpago()
        For Each cuota As DataRow In sentpolizas.DsRecorrerCuotas(CLng(p("CODPOLIZA"))).Rows
            detcobranza.Rows.Add(detcobranza.Rows.Count + 1, cuota("Cuota"), CDec(cuota("Importe")).ToString("N" & candecimales), cuota("Vencimiento"))
        Next
        NumericUpDown1.Value = Math.Max(1, detcobranza.Rows.Count)
        MostrarCuotas()
    End Sub

    Private Sub Grabar()
        Totales()
        Dim totalCuotas As Decimal = 0
        For Each fila As DataRow In detcobranza.Rows
            totalCuotas += CDec(fila("Importe"))
        Next
        If TextBox2.Text.Trim = "" Then
            Principal.Mensaje("Ingrese el Tipo de Sección", Me.WinPopup1) : TextBox2.Focus()
        ElseIf TextBox8.Text.Trim = "" Then
            Principal.Mensaje("No ha seleccionado un Proveedor", Me.WinPopup1) : TextBox8.Focus()
        ElseIf TextBox9.Text.Trim = "" Then
            Principal.Mensaje("No ha seleccionado un Cliente", Me.WinPopup1) : TextBox9.Focus()
        ElseIf TextBox3.Text.Trim = "" Then
            Principal.Mensaje("No ha seleccionado un tipo de comprobante", Me.WinPopup1) : TextBox3.Focus()
        ElseIf TextBox6.Text.Trim = "" Then
            Principal.Mensaje("Ingrese Numero de Poliza", Me.WinPopup1) : TextBox6.Focus()
        ElseIf Fecha1.FechaCadena = "" Then
            Principal.Mensaje("Ingrese una fecha", Me.WinPopup1) : Fecha1.Focus()
        ElseIf TextBox5.Text.Trim = "" Then
            Principal.Mensaje("Ingrese el Responsable", Me.WinPopup1) : TextBox5.Focus()
        ElseIf TextBox7.Text.Trim = "" Then
            Principal.Mensaje("No ha seleccionado una moneda para esta Poliza", Me.WinPopup1) : TextBox7.Focus()
        ElseIf Importe(TxtMoneda10) = 0 Then
            Principal.Mensaje("La Poliza debe tener un Importe", Me.WinPopup1) : TxtMoneda2.Focus()
        ElseIf RadioButton2.Checked AndAlso detcobranza.Rows.Count = 0 Then
            Principal.Mensaje("Ingrese las cuotas", Me.WinPopup1) : NumericUpDown1.Focus()
        ElseIf RadioButton2.Checked AndAlso totalCuotas <> Importe(TxtMoneda10) Then
            Principal.Mensaje("El importe total de Cuotas debe coincidir con el Costo Total del Seguro", Me.WinPopup1) : NumericUpDown1.Focus()
        Else
            Dim importes As Decimal() = {Importe(TxtMoneda2), Importe(TxtMoneda3), Importe(TxtMoneda4), Importe(TxtMoneda5), Importe(TxtMoneda6),
                                         Importe(TxtMoneda7), Importe(TxtMoneda8), Importe(TxtMoneda9), Importe(TxtMoneda10)}
            Dim situacion As Integer = If(RadioButton3.Checked, 1, If(RadioButton5.Checked, 2, 0))
            Dim cuotas As DataTable = If(RadioButton2.Checked, detcobranza, detcobranza.Clone())
            Dim codigo As Long = CLng(Val(TextBox4.Text))
            If cmdGrabar.Text = "&Grabar" Then
                codigo = sentpolizas.Insertar(Principal.EmpCodigo, CLng(Val(TextBox17.Tag)), CLng(Val(TextBox2.Tag)), CLng(Val(TextBox8.Tag)),
                    CLng(Val(TextBox9.Tag)), CLng(Val(TextBox3.Tag)), TextBox6.Text.Trim, Fecha1.FechaCadena, TextBox5.Text.Trim,
                    Fecha2.FechaCadena, Fecha3.FechaCadena, CheckBox1.Checked, CLng(Val(TextBox7.Tag)), Importe(TxtMoneda11),
                    Importe(TxtMoneda12), Importe(TxtMoneda1), importes, TextBox1.Text.Trim, If(RadioButton2.Checked, 1, 0), situacion,
                    TextBox13.Text.Trim, cuotas, Principal.UsuCodigo)
            ElseIf Not sentpolizas.Modificar(codigo, Principal.EmpCodigo, CLng(Val(TextBox17.Tag)), CLng(Val(TextBox2.Tag)), CLng(Val(TextBox8.Tag)),
                    CLng(Val(TextBox9.Tag)), CLng(Val(TextBox3.Tag)), TextBox6.Text.Trim, Fecha1.FechaCadena, TextBox5.Text.Trim,
                    Fecha2.FechaCadena, Fecha3.FechaCadena, CheckBox1.Checked, CLng(Val(TextBox7.Tag)), Importe(TxtMoneda11),
                    Importe(TxtMoneda12), Importe(TxtMoneda1), importes, TextBox1.Text.Trim, If(RadioButton2.Checked, 1, 0), situacion,
                    TextBox13.Text.Trim, cuotas, Principal.UsuCodigo) Then
                codigo = 0
            End If
            If codigo = 0 Then
                Principal.Mensaje("Registro no se ha guardado, vuelva a intentarlo", Me.WinPopup1)
                Exit Sub
            End If
            Principal.Mensaje("El registro se ha guardado correctamente", Me.WinPopup1)
            cmdGrabar.Text = "&Grabar"
            HabilitarBotones()
            CargarDatos = True
            IrA(codigo)
        End If
    End Sub

    Private Sub Eliminar()
        If Val(TextBox4.Text) = 0 Then
            Principal.Mensaje("No se ha seleccionado una Poliza", Me.WinPopup1)
            Exit Sub
        End If
        If TextBox10.Text.Trim <> "" OrElse TextBox12.Text.Trim <> "" Then
            Principal.Mensaje("Esta Poliza ya genero facturas, no se puede eliminar", Me.WinPopup1)
            Exit Sub
        End If
        Dim mensaje As New frmMensaje
        mensaje.lblMensaje.Text = "Desea eliminar la Poliza"
        If mensaje.ShowDialog() = DialogResult.Yes Then
            If sentpolizas.Eliminar(CLng(Val(TextBox4.Text)), Principal.EmpCodigo) Then
                Principal.Mensaje("Registro eliminado correctamente", Me.WinPopup1)
                CargarDatos = True
                limpiar()
                VerificarDatos()
            Else
                Principal.Mensaje("Registro no se ha eliminado, vuelva a intentarlo", Me.WinPopup1)
            End If
        End If
        mensaje.Dispose()
    End Sub

    Private Sub Cancelar()
        cmdGrabar.Text = "&Grabar"
        limpiar()
        HabilitarBotones()
        For Each caja As TextBox In {TextBox6, TextBox7, TextBox22, TxtMoneda11, TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda8}
            caja.ReadOnly = False
        Next
        CargarDatos = True
        VerificarDatos()
    End Sub

    Private Sub Buscar()
        Buscar_Tabla("POLIZAS", "NUMPOLIZA", "CODPOLIZA", "NUMPOLIZA", "Buscar Poliza", "", "", "", "", "", "", "", "", "", "", "", "", "", "")
        If Val(Campo_clave_tablas) <> 0 Then IrA(CLng(Val(Campo_clave_tablas)))
    End Sub

    ''' <summary>A policy that generated invoices can only change its insured goods (TextBox1).</summary>
    Private Sub DeshabilitarParaModificar()
        For Each control As Control In {TextBox17, TextBox2, TextBox8, TextBox9, TextBox3, TextBox6, TextBox5, TextBox7, TextBox22, TextBox25,
                                        TextBox13, Fecha1, Fecha2, Fecha3, TxtMoneda1, TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5,
                                        TxtMoneda8, TxtMoneda11, TxtMoneda13, TxtMoneda16}
            CType(control, TextBox).ReadOnly = True
        Next
        GroupBox2.Enabled = False
        GroupBox3.Enabled = False
        NumericUpDown1.Enabled = False
    End Sub

    ''' <summary>
    ''' Loads the policy numbered numero for its renewal: the same parties, currency and insured goods, the
    ''' cover from the end of the old one for a year, the amounts to be typed again; saved as a new policy.
    ''' </summary>
    Private Sub DatosInsertarRenovacion(ByVal numero As String)
        Dim codigo As Long = Principal.sentfuncion.Validar_Tabla("CODPOLIZA", "POLIZAS", "NUMPOLIZA", numero.Trim, Principal.EmpCodigo)
        If codigo = 0 Then
            Principal.Mensaje("Numero de Poliza no existe", Me.WinPopup1)
            Exit Sub
        End If
        Dim p As DataRow = sentpolizas.DsRecorrerDescripcion(codigo, Principal.EmpCodigo).Tables(0).Rows(0)
        Mostrar(p, False)
        TextBox4.Text = ""
        TextBox6.Text = ""
        Fecha1.Text = Today.ToString("dd/MM/yyyy")
        Dim desde As Date = If(IsDate(p("FHASTA")), CDate(p("FHASTA")), Today)
        Fecha2.Text = desde.ToString("dd/MM/yyyy")
        Fecha3.Text = desde.AddYears(1).ToString("dd/MM/yyyy")
        MonedaCotizacion()
        MakeTableFpago()
        MostrarCuotas()
    End Sub

    ''' <summary>
    ''' Generates the policy's purchase invoice to the insurer in Facturas a Pagar: taxed the prima and the
    ''' financing interest, IVA both IVAs, total the policy's total cost, on credit with its instalments
    ''' or cash; the invoice's number is the policy's.
    ''' </summary>
    Private Sub cmd_generar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_generar.Click
        If Val(TextBox4.Text) = 0 Then
            Principal.Mensaje("No se ha seleccionado una Poliza", Me.WinPopup1)
            Exit Sub
        ElseIf TextBox10.Text.Trim <> "" Then
            Principal.Mensaje("Esta Poliza ya genero su factura de compra", Me.WinPopup1)
            Exit Sub
        End If
        Dim mensaje As New frmMensaje
        mensaje.lblMensaje.Text = "Desea generar la Factura de Compra de la Poliza"
        Dim generar As Boolean = mensaje.ShowDialog() = DialogResult.Yes
        mensaje.Dispose()
        If Not generar Then Exit Sub
        Dim credito As Boolean = RadioButton2.Checked
        Dim base As Func(Of Decimal, String) = Function(valor) valor.ToString(Globalization.CultureInfo.InvariantCulture)
        Dim codCompra As Long = New SentFacturaPagarProveedores.FacturaAPagarProveedores().insertar(
            Principal.sentfuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "PRIORIDAD", "1", Principal.EmpCodigo), 0, CLng(Val(TextBox7.Tag)),
            Principal.UsuCodigo, Principal.EmpCodigo, CInt(Val(TextBox17.Tag)), CLng(Val(TextBox8.Tag)), CInt(Val(TextBox3.Tag)), TextBox6.Text.Trim,
            Fecha1.FechaCadena, TxtMoneda11.TxtMonedaBase, TxtMoneda12.TxtMonedaBase, "0", base(Importe(TxtMoneda6) + Importe(TxtMoneda3)),
            base(Importe(TxtMoneda8) + Importe(TxtMoneda5)), TxtMoneda10.TxtMonedaBase, "0", TextBox5.Text.Trim, "5",
            If(credito, detcobranza, detcobranza.Clone()), 0, If(credito, "1", "0"), New DataTable, "", "0", "0", "", "POLIZA Nº " & TextBox6.Text.Trim,
            New DataTable, "0", New DataTable, New DataTable, New DataTable, New DataTable, New DataTable, Fecha1.FechaCadena, "",
            Label17.Text, Principal.UsuDescripcion, "0", "0", Principal.SucCodigo, Principal.IpMaquina)
        If codCompra <> 0 AndAlso sentpolizas.AsignarCompra(CLng(Val(TextBox4.Text)), Principal.EmpCodigo, codCompra) Then
            TextBox10.Text = TextBox6.Text.Trim
            Principal.Mensaje("Factura de compra generada", Me.WinPopup1)
        Else
            Principal.Mensaje("La factura de compra no se ha generado, vuelva a intentarlo", Me.WinPopup1)
        End If
    End Sub

End Class
