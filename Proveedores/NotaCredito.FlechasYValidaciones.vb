Imports System.Data.SqlClient
Partial Public Class NotaCredito
    Inherits System.Windows.Forms.Form
    Private Sub TextBox5_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox7.Focus()
            Case Keys.Down : TextBox1.Focus()
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox6.Focus()
            Case Keys.Down : TextBox5.Focus()
        End Select
    End Sub
    Private Sub TextBox12_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox1.Focus()
            Case Keys.Down : TextBox4.Focus()
        End Select
    End Sub
    Private Sub TextBox17_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda7.Focus()
            Case Keys.Down : TextBox2.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox4.Focus()
            Case Keys.Down : TxtMoneda2.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda1.Focus()
            Case Keys.Down : TxtMoneda6.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda9.Focus()
            Case Keys.Down : TxtMoneda8.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda6_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda2.Focus()
            Case Keys.Down : TxtMoneda9.Focus()
        End Select
    End Sub
    Private Sub TextBox6_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox3.Focus()
            Case Keys.Down : TextBox7.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda7_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda8.Focus()
            Case Keys.Down : TextBox13.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda8_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda3.Focus()
            Case Keys.Down : TxtMoneda7.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda9_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda6.Focus()
            Case Keys.Down : TxtMoneda3.Focus()
        End Select
    End Sub
    Private Sub TextBox13_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda7.Focus()
            Case Keys.Down : TextBox14.Focus()
        End Select
    End Sub
    Private Sub TextBox14_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox13.Focus()
            Case Keys.Down : TextBox17.Focus()
        End Select
    End Sub
    Private Sub NotaCredito_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape : Me.Close()
        End Select
    End Sub
    Private Sub TextBox1_Validated(sender As Object, e As System.EventArgs) Handles TextBox1.Validated
        If cmdGrabar.Enabled = True Then
            If TextBox1.Text.Trim.Length > 0 Then
                Dim ua As Long = sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox1.Text, Principal.EmpCodigo & " AND CODCOMPROBANTE =" & TextBox5.Tag & " AND CODPROVEEDOR =" & TextBox2.Tag)
                TextBox10.Text = ua
                If ua > 0 Then
                    Dim tablas As New DataSet
                    tablas.Dispose()
                    tablas.Clear()
                    tablas = sentNotaCredito.DetallesFactura(TextBox2.Tag, TextBox5.Tag, Principal.EmpCodigo, TextBox1.Text)
                    AsignarDatabindsDetalle(tablas)
                Else
                    If cmdGrabar.Text = "&Grabar" Then
                        SeleccionaTexto(TextBox1)
                        Mensaje("Factura no existe...Verifique!!!")
                        limpiar_detalle()
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub TextBox2_Validated(sender As Object, e As System.EventArgs) Handles TextBox2.Validated
        If cmdGrabar.Enabled = True Then
            If cmdGrabar.Text = "&Grabar" Then
                TextBox2.Text = TextBox2.Text.ToUpper
                Label10.Text = ""
                TextBox2.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox2.Text, Principal.EmpCodigo)
                If TextBox2.Tag = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")
                    TextBox2.Focus()
                    Exit Sub
                Else
                    Label10.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", TextBox2.Text, Principal.EmpCodigo)
                End If
            End If
        End If
    End Sub
    Private Sub TextBox3_Validated(sender As Object, e As System.EventArgs) Handles TextBox3.Validated
        If cmdGrabar.Enabled = True Then
            TextBox3.Text = TextBox3.Text.ToUpper
            Label11.Text = ""
            TextBox3.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox3.Text, Principal.EmpCodigo)
            If TextBox3.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox3.Focus()
                Exit Sub
            End If

            If sentFuncion.Validar_NumCodigo("CODCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE = " & CLng(TextBox3.Tag) & " AND NCREDITO = 0 AND CODEMPRESA = ", Principal.EmpCodigo) = True Then
                Mensaje("Tipo de comprobante no esta definido para este Movimiento")
                TextBox3.Tag = 0
                TextBox3.Text = ""
                TextBox3.Focus()
                Exit Sub
            End If

            Label11.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox3.Text, Principal.EmpCodigo)
        End If

    End Sub
    Private Sub TextBox4_Validated(sender As Object, e As System.EventArgs) Handles TextBox4.Validated
        If cmdGrabar.Enabled = True Then
            If TextBox4.Text.Trim.Length > 0 Then

                TextBox4.Text = TextBox4.Text.ToUpper

                TextBox4.Text = TextBox4.Text.ToUpper
                Label16.Text = ""
                TextBox4.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox4.Text, Principal.EmpCodigo)
                If TextBox4.Tag = 0 Then
                    If CDbl(TextBox16.Text) = 1 Then Mensaje("Codigo no existe...Verifique!!!") : TextBox4.Focus()
                    Exit Sub
                End If

                Dim ua As String = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox4.Text, Principal.EmpCodigo)
                Label16.Text = ua
            End If
        End If
    End Sub
    Private Sub TextBox5_Validated(sender As Object, e As System.EventArgs) Handles TextBox5.Validated
        If cmdGrabar.Enabled = True Then
            TextBox5.Text = TextBox5.Text.ToUpper
            Label17.Text = ""
            TextBox5.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox5.Text, Principal.EmpCodigo)
            If TextBox5.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox5.Focus()
                Exit Sub
            Else
                Label17.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox5.Text, Principal.EmpCodigo)
            End If
        End If
    End Sub
    Private Sub TextBox6_Validated(sender As Object, e As System.EventArgs) Handles TextBox6.Validated
        If cmdGrabar.Enabled = True Then
            If cmdGrabar.Text = "&Grabar" Or cmdGrabar.Text = "&GrabarMod." Then
                If TextBox3.Text.Trim = "" Then Mensaje("Ingrese el Tipo de Comprobante") : TextBox3.Focus() : Exit Sub
                If TextBox6.Text.Trim = "" Then Mensaje("Ingrese Numero de Comprobante") : TextBox6.Focus() : Exit Sub

                Dim ua As Long
                Dim CodC As Long = CLng(TextBox3.Tag)
                Dim CodP As Long = CLng(TextBox2.Tag)
                ua = sentFuncion.Validar_Tabla("CODNCREDITO", "PAGONOTACREDITO", "NUMCOMPROBANTE", TextBox6.Text.Trim, Principal.EmpCodigo.ToString & " AND CODCOMPROBANTE = " & CodC & " AND CODPROVEEDOR = " & CodP & "")
                If ua > 0 Then Mensaje("Comprobante ya Existe...Verifique!!!") : SeleccionaTexto(TextBox6) : Exit Sub
                limpiar_existe()
            End If
        End If
    End Sub
    Private Sub TextBox7_Validated(sender As Object, e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Trim.Length = 0 Then TextBox7.Text = funFecha() : Exit Sub
        If Not IsDate(TextBox7.Text) Then
            TextBox7.Text = convertir_fecha(TextBox7.Text.Trim)
        End If
    End Sub
    Public Function convertir_fecha(ByVal fecha As String) As String
        Dim fechacorrecta As String = Nothing
        Dim anho As String = ""
        Dim dias As String = ""
        Dim mes As String = ""
        Dim fecha_convertida As String = Nothing
        If fecha.Trim.Length = 8 Then
            anho = Mid(fecha, Len(fecha) - 3)
            mes = Mid(fecha, Len(fecha) - 5, 2)
            dias = Mid(fecha, 1, 2)
        ElseIf fecha.Trim.Length = 4 Then
            anho = "20" & Mid(fecha, Len(fecha) - 1)
            mes = Mid(fecha, Len(fecha) - 2, 1)
            dias = Mid(fecha, 1, 1)
            If Val(mes) < 10 Then mes = "0" & mes
            If Val(dias) < 10 Then dias = "0" & dias
        End If
        fecha_convertida = dias & "/" & mes & "/" & anho
        If IsDate(fecha_convertida) Then
            fechacorrecta = CDate(fecha_convertida)
        Else
            Mensaje("Fecha no Valida...Verifique!!!")
            SeleccionaTexto(TextBox7)
        End If
        Return (fechacorrecta)
    End Function
    Private Sub TextBox12_Validated(sender As Object, e As System.EventArgs) Handles TextBox12.Validated
        If TextBox12.Text.Trim.Length = 0 Then Exit Sub
        If Not IsDate(TextBox12.Text) Then
            Mensaje("No ha ingresado una fecha correcta")
            TextBox12.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub TextBox13_Validated(sender As Object, e As System.EventArgs) Handles TextBox13.Validated
        If cmdGrabar.Enabled = True Then
            TextBox13.Tag = sentFuncion.Validar_Tabla("CODCONCEPTO", "PAGONCCONCEPTO", "NUMCONCEPTO", TextBox13.Text, Principal.EmpCodigo)
            If Val(TextBox13.Tag) = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                SeleccionaTexto(TextBox13)
                Label21.Text = ""
                Exit Sub
            Else
                Label21.Text = sentFuncion.Descripcion_Tabla("DESCONCEPTO", "PAGONCCONCEPTO", "NUMCONCEPTO", TextBox13.Text, Principal.EmpCodigo)
            End If
        End If
    End Sub
    Private Sub TextBox17_Validated(sender As Object, e As System.EventArgs) Handles TextBox17.Validated
        If cmdGrabar.Enabled = True Then
            If TextBox17.Text.Length = 0 Then Exit Sub
            Label9.Text = ""
            TextBox17.Tag = sentFuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox17.Text, Principal.EmpCodigo)
            If TextBox17.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox17.Focus()
                Exit Sub
            End If
            Label9.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox17.Tag, Principal.EmpCodigo)
        End If
    End Sub
    Private Sub TextBox22_Validated(sender As Object, e As System.EventArgs)
        If cmdGrabar.Enabled = True Then
            If Val(TxtMoneda7.Text) = 0 Then
                Mensaje("Ingrese Importe del Comprobante")
                TxtMoneda6.Focus()
            Else : End If
        Else : End If

    End Sub
    Private Sub TxtMoneda1_Validated(sender As Object, e As System.EventArgs) Handles TxtMoneda1.Validated

    End Sub
    Private Sub TxtMoneda2_Validated(sender As Object, e As System.EventArgs) Handles TxtMoneda2.Validated

    End Sub
    Private Sub TxtMoneda3_Validated(sender As Object, e As System.EventArgs)
        If cmdGrabar.Enabled = True Then
            If TxtMoneda3.Text = "" Then
                Mensaje("Debe ingresar un monto de descuento")
                TxtMoneda3.Focus()
                Exit Sub
            End If
            validar_txtmoneda7()
        End If
    End Sub
    Private Sub TxtMoneda7_Validated(sender As Object, e As System.EventArgs) Handles TxtMoneda7.Validated
        If cmdGrabar.Enabled = True Then
            validar_txtmoneda7()
        End If
    End Sub
    Private Sub validar_txtmoneda7()
        condicion_grabar = False
        If TxtMoneda7.Text.Length > 0 Then
            Dim importe As Decimal = TxtMoneda7.Text
            Dim saldoaux As Decimal = TxtMoneda7.Text
            Dim saldopendiente As Decimal = sentNotaCredito.Validar_Saldo("FP.SALDOCUOTA", "FACTURAPAGAR FP, COMPRAS C, PROVEEDOR P", "P.CODPROVEEDOR", TextBox2.Tag & " AND P.CODPROVEEDOR=C.CODPROVEEDOR AND C.CODCOMPRA=FP.CODCOMPRA")
            If saldopendiente = 0 Then
                Mensaje("Proveedor " & Label10.Text & " no posee saldo...")
                Advertencia.BlinkStyle = ErrorBlinkStyle.AlwaysBlink
                Advertencia.SetError(TextBox1, "Proveedor sin saldo pendiente....")
                Advertencia.GetError(TextBox1)
                TextBox16.Text = 0 : TextBox13.Focus() : Me.PanelDebitos.Visible = False : Me.GroupBox1.Visible = True : Me.GroupBox2.Visible = True : Me.GroupBox3.Visible = True
                condicion_saldo = True
                Dim montocompra As String = sentFuncion.Descripcion_Tabla("TOTALCOMPRA", "COMPRAS", "CODCOMPRA", TextBox10.Text, Principal.EmpCodigo)
                If Val(montocompra) = 0 Then
                    Mensaje("Total Compra igual a cero(0)")
                    TextBox2.Focus()
                    Exit Sub
                End If
                Dim montonc As Decimal = sentNotaCredito.Validar_Saldo("TOTALCOMPROBANTE", "PAGONOTACREDITO", "CODCOMPRA", TextBox10.Text & " AND CODEMPRESA =" & Principal.EmpCodigo & " AND CODPROVEEDOR =" & TextBox2.Tag)
                Dim total As Decimal = Val(montocompra)
                Dim totalaffactura As Decimal = total - montonc
                If totalaffactura = 0 Then
                    Mensaje("Factura sin monto para Nota de Credito")
                    Advertencia.SetError(TextBox1, "")
                    TextBox2.Focus()
                    Exit Sub
                Else
                    If totalaffactura < TxtMoneda7.Text Then
                        Mensaje("Monto supera total de la Factura..Verifique!!!")
                        Advertencia.SetError(TextBox1, "")
                        TxtMoneda9.Focus()
                        Exit Sub
                    End If
                End If
                Exit Sub
            End If
            condicion_saldo = False
            saldopendiente = 0
            saldopendiente = sentNotaCredito.Validar_Saldo("SALDOCUOTA", "FACTURAPAGAR", "CODCOMPRA", Val(TextBox10.Text.Trim))
            If saldopendiente = 0 Then
                Mensaje("Especifique Factura a Afectar...")
                Me.PanelDebitos.Visible = True
                condicion_grabar = True
                TxtMoneda15.Text = TxtMoneda7.Text
                TextBox16.Text = 1
                limpiar_facturas()
                Me.GroupBox1.Visible = False
                Me.GroupBox2.Visible = False
                Me.GroupBox3.Visible = False
                TextBox28.Focus()
                Exit Sub
            End If
            TextBox16.Text = 1
            condicion_grabar = False
            Dim montocompra2 As String = sentFuncion.Descripcion_Tabla("TOTALCOMPRA", "COMPRAS", "CODCOMPRA", TextBox10.Text, Principal.EmpCodigo)
            If Val(montocompra2) = 0 Then
                Mensaje("Total Compra igual a cero(0)")
                TextBox2.Focus()
            Else
                Dim montonc2 As Decimal = sentNotaCredito.Validar_Saldo("TOTALCOMPROBANTE", "PAGONOTACREDITO", "CODCOMPRA", TextBox10.Text & " AND CODEMPRESA =" & Principal.EmpCodigo & " AND CODPROVEEDOR =" & TextBox2.Tag)
                Dim total2 As Decimal = Val(montocompra2)
                Dim totalaffactura2 As Decimal = total2 - montonc2
                If totalaffactura2 = 0 Then
                    Mensaje("Factura sin monto para Nota de Credito")
                    TextBox2.Focus()
                    Advertencia.SetError(TextBox1, "")
                    Exit Sub
                Else
                    If totalaffactura2 < TxtMoneda7.Text Then
                        Mensaje("Monto supera total de la Factura..Verifique!!!")
                        Advertencia.SetError(TextBox1, "")
                        TxtMoneda9.Focus()
                        Exit Sub
                    End If
                End If
            End If

            myDataSet2 = New DataSet
            MakeTableFacturas()
            Dim Ultimos_Facturas_Pagado As SqlDataReader
            Ultimos_Facturas_Pagado = sentNotaCredito.Debitos_Proveedor(TextBox2.Tag, Principal.EmpCodigo, TextBox5.Tag, TextBox4.Tag, TextBox10.Text)
            Dim aux As Decimal
            Dim sumatoria_pagos_usados As Decimal
            Dim cantDec As Integer
            Try
                Dim saldovencimiento As Decimal
                While Ultimos_Facturas_Pagado.Read
                    If saldoaux > 0 Then
                        TextBox11.Text = Ultimos_Facturas_Pagado.Item("NUMTIPOCOMPRO")
                        TextBox23.Text = Ultimos_Facturas_Pagado.Item("DESCOMPROBANTE")
                        TextBox18.Text = Ultimos_Facturas_Pagado.Item("NUMCOMPRA")
                        TextBox18.Tag = Ultimos_Facturas_Pagado.Item("CODCOMPRA")
                        TextBox20.Text = Ultimos_Facturas_Pagado.Item("NUMMONEDA")
                        TextBox20.Tag = Ultimos_Facturas_Pagado.Item("CODMONEDA")
                        TextBox19.Text = Ultimos_Facturas_Pagado.Item("NUMEROCUOTA")
                        TextBox15.Text = Ultimos_Facturas_Pagado.Item("FECHAVENCIMIENTO")
                        TxtMoneda13.Text = Ultimos_Facturas_Pagado.Item("SALDOCUOTA")
                        TxtMoneda14.Text = Ultimos_Facturas_Pagado.Item("SALDOCUOTA")
                        TxtMoneda11.Text = Ultimos_Facturas_Pagado.Item("COTIZACION1")
                        cantDec = DecimalMoneda(TextBox20.Tag)
                        TxtMoneda13.TxtMonedaDecimales = cantDec
                        TxtMoneda14.TxtMonedaDecimales = cantDec
                        TxtMoneda9.TxtMonedaDecimales = cantDec
                        TxtMoneda11.TxtMonedaDecimales = cantDec
                        saldovencimiento = TxtMoneda13.Text
                        aux = saldovencimiento
                        If aux > saldoaux Then
                            aux = saldoaux : saldoaux = 0
                        Else
                            If aux <= saldoaux Then
                                saldoaux = saldoaux - aux
                            End If
                        End If
                        TxtMoneda10.Text = aux
                        sumatoria_pagos_usados = sumatoria_pagos_usados + aux
                        If saldoaux = 0 Then
                            If sumatoria_pagos_usados <> importe Then
                                aux = aux + (importe - sumatoria_pagos_usados)
                                TxtMoneda10.Text = aux
                            End If
                        End If
                        TxtMoneda13.TextoSQL(TxtMoneda13.Text)
                        MakeDatasetFacturas()
                        limpiarFactura()
                    Else
                        Exit While
                    End If
                End While
            Finally
                Ultimos_Facturas_Pagado.Close()
            End Try
            MakeStyleFacturas()
            dgFacturas.DataSource = myDataSet2.tables("detFactura")
            If detFactura.Rows.Count = 0 Then
                Mensaje("El PROVEEDOR no posee Saldo Pendiente")
                TextBox2.Focus()
                Exit Sub
            Else
            End If
        Else
        End If
    End Sub
    Private Function DecimalMoneda(ByVal CODMONEDA As Long) As Long
        Dim cantDec1, cantDec2 As Integer
        cantDec1 = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", CODMONEDA, Principal.EmpCodigo)
        If cantDec1 = 0 Then
            cantDec2 = 0
        Else : cantDec2 = CInt(Principal.CANDECIMALESIMPORTE)
        End If
        Return cantDec2
    End Function
    Private Function funFecha() As String
        Dim fecha As String = Format(Now, "dd")
        fecha = fecha & "/" & Format(Now, "MM")
        fecha = fecha & "/" & Format(Now, "yyyy")
        Return fecha
    End Function
End Class
