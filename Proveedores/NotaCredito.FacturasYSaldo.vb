Partial Public Class NotaCredito
    Inherits System.Windows.Forms.Form

    Dim myDataSet2, myDataSet3 As Object
    Dim EstadoFactura, EstadoSaldo, LineaFactu, LineaSaldo As Integer

    Private Sub MakeDatasetFacturas()
        Dim Importesaldo As Decimal = TxtMoneda14.Text
        Dim importerecibo, CantidadDebito As Decimal
        Dim importe As Decimal = TxtMoneda11.Text
        Dim dec As Integer = DecimalMoneda(TextBox20.Tag)
        'Verificando que el importe a pagar no supere al saldo
        CantidadDebito = TxtMoneda10.Text
        CantidadDebito = Math.Round(CantidadDebito, dec)
        importerecibo = TxtMoneda10.Text
        If CantidadDebito > Importesaldo Then
            CantidadDebito = Importesaldo
        ElseIf CantidadDebito < Importesaldo Then
            If importerecibo = 0 Then
                CantidadDebito = Importesaldo
            End If
        End If

        If myDataSet2.Tables.Contains("detFactura") = False Then
            myDataSet2.Tables.Add(detFactura)
        End If
        If EstadoFactura = 2 Then
            detFactura.Rows(LineaFactu - 1)("TipoCompro") = TextBox11.Text
            detFactura.Rows(LineaFactu - 1)("NumCompra") = TextBox18.Text
            detFactura.Rows(LineaFactu - 1)("Cuota") = TextBox19.Text
            detFactura.Rows(LineaFactu - 1)("Saldo") = Importesaldo
            detFactura.Rows(LineaFactu - 1)("Moneda") = TextBox20.Text
            detFactura.Rows(LineaFactu - 1)("CodMoneda") = TextBox20.Tag
            detFactura.Rows(LineaFactu - 1)("Codcompra") = TextBox18.Tag
            detFactura.Rows(LineaFactu - 1)("Importe") = CantidadDebito
            detFactura.Rows(LineaFactu - 1)("CotizacionDebito") = TxtMoneda11.Text
            detFactura.Rows(LineaFactu - 1)("ImpRecibo") = importerecibo
            detFactura.Rows(LineaFactu - 1)("SaldoCuota") = TxtMoneda14.Text
            detFactura.Rows(LineaFactu - 1)("FecVcto") = TextBox15.Text

            LineaFactu = 0
            EstadoFactura = 0
            LineaSaldo = 0
            EstadoSaldo = 0

        Else
            Dim Lc_LineNuevo As Integer = (detFactura.Rows.Count + 1)
            Dim Fila As DataRow
            'Det Factura
            Fila = detFactura.NewRow
            Fila("Lin") = Lc_LineNuevo
            detFactura.Rows.Add(Fila)
            detFactura.Rows(Lc_LineNuevo - 1)("TipoCompro") = TextBox11.Text
            detFactura.Rows(Lc_LineNuevo - 1)("NumCompra") = TextBox18.Text
            detFactura.Rows(Lc_LineNuevo - 1)("Cuota") = TextBox19.Text
            detFactura.Rows(Lc_LineNuevo - 1)("Saldo") = Importesaldo
            detFactura.Rows(Lc_LineNuevo - 1)("Moneda") = TextBox20.Text
            detFactura.Rows(Lc_LineNuevo - 1)("CodMoneda") = TextBox20.Tag
            detFactura.Rows(Lc_LineNuevo - 1)("Codcompra") = TextBox18.Tag
            detFactura.Rows(Lc_LineNuevo - 1)("Importe") = CantidadDebito
            detFactura.Rows(Lc_LineNuevo - 1)("CotizacionDebito") = TxtMoneda11.Text
            detFactura.Rows(Lc_LineNuevo - 1)("ImpRecibo") = importerecibo
            'Det Factura Fecha de Vencimiento
            detFactura.Rows(Lc_LineNuevo - 1)("FecVcto") = TextBox15.Text
            detFactura.Rows(Lc_LineNuevo - 1)("SaldoCuota") = TxtMoneda14.Text
        End If
    End Sub


    Private Sub TotalSaldo()
        Dim imp, importe As Decimal
        Dim i As Integer
        imp = 0
        importe = 0
        For i = 1 To detSaldo.Rows.Count
            imp = imp + detSaldo.Rows(i - 1)("ImpRecibo")
        Next
        If EstadoSaldo = 2 Then
            imp = imp - Val(TxtMoneda20.Text)
        End If
        Dim total As Decimal = TxtMoneda7.Text
        importe = total - imp
        'saldo
        TxtMoneda12.TextoText(imp)
        TxtMoneda18.TextoText(imp)
        TxtMoneda15.TextoText(importe)
        Exit Sub
    End Sub
    Private Sub MakeStyleFacturas()
        'instanciando la Clase DataGridTableStyle(PARA LA TABLA)
        Dim obTableStyle As New DataGridTableStyle()
        obTableStyle.MappingName = "detFactura"
        obTableStyle.AlternatingBackColor = Color.LightGray
        'instanciando la Clase DataGridTextBoxColumn(PARA LAS COLUMNAS)

        Dim obColumnStyle As New DataGridTextBoxColumn()
        obColumnStyle.MappingName = "Lin"
        obColumnStyle.HeaderText = "Lin"
        obColumnStyle.Width = 20
        obTableStyle.GridColumnStyles.Add(obColumnStyle)
        obColumnStyle = New DataGridTextBoxColumn()

        obColumnStyle.MappingName = "TipoCompro"
        obColumnStyle.HeaderText = "Comprobte"
        obColumnStyle.Width = 70
        obTableStyle.GridColumnStyles.Add(obColumnStyle)
        obColumnStyle = New DataGridTextBoxColumn()

        obColumnStyle.MappingName = "NumCompra"
        obColumnStyle.HeaderText = "Numero"
        obColumnStyle.Width = 90
        obTableStyle.GridColumnStyles.Add(obColumnStyle)
        obColumnStyle = New DataGridTextBoxColumn()

        obColumnStyle.MappingName = "Cuota"
        obColumnStyle.HeaderText = "Nro.Cuota"
        obColumnStyle.Width = 90
        obTableStyle.GridColumnStyles.Add(obColumnStyle)
        obColumnStyle = New DataGridTextBoxColumn()

        obColumnStyle.MappingName = "ImpRecibo"
        obColumnStyle.HeaderText = "Importe a Pagar"
        obColumnStyle.Width = 130
        obTableStyle.GridColumnStyles.Add(obColumnStyle)
        obColumnStyle = New DataGridTextBoxColumn()

        obColumnStyle.MappingName = "Moneda"
        obColumnStyle.HeaderText = "Moneda"
        obColumnStyle.Width = 60
        obTableStyle.GridColumnStyles.Add(obColumnStyle)
        obColumnStyle = New DataGridTextBoxColumn()

        obColumnStyle.MappingName = "CotizacionDebito"
        obColumnStyle.HeaderText = "Cotizacion"
        obColumnStyle.Width = 90
        obTableStyle.GridColumnStyles.Add(obColumnStyle)
        obColumnStyle = New DataGridTextBoxColumn()

        obColumnStyle.MappingName = "Importe"
        obColumnStyle.HeaderText = "Importe Afectar"
        obColumnStyle.Width = 100
        obTableStyle.GridColumnStyles.Add(obColumnStyle)
        obColumnStyle = New DataGridTextBoxColumn()

        obColumnStyle.MappingName = "FecVcto"
        obColumnStyle.HeaderText = "Vencimiento"
        obColumnStyle.Width = 90
        obTableStyle.GridColumnStyles.Add(obColumnStyle)
        obColumnStyle = New DataGridTextBoxColumn()


        obColumnStyle.MappingName = "SaldoCuota"
        obColumnStyle.HeaderText = "Saldo Cuota Debito"
        obColumnStyle.Width = 90
        obTableStyle.GridColumnStyles.Add(obColumnStyle)
        obTableStyle.SelectionBackColor = Color.PaleGreen

        dgFacturas.ReadOnly = True
        dgFacturas.TableStyles.Clear()
        dgFacturas.TableStyles.Add(obTableStyle)
    End Sub

    Private Sub limpiar_facturas()
        TextBox28.Text = "" 'Tipo de Compra
        TextBox28.Focus()
        TextBox24.Text = ""
        TextBox27.Text = "" 'Numero de Comproabnte
        TextBox26.Text = "" 'Numero de Cuota
        TxtMoneda20.Text = "" 'Importe
        TxtMoneda19.Text = "" 'Cotizacion
        TextBox25.Text = ""
        TxtMoneda17.Text = "" 'Saldo
    End Sub

    Private Sub TextBox28_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox28.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TextBox24_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox24.GotFocus
        MoverLinea(sender, True)
    End Sub


    Private Sub TextBox27_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox27.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TextBox26_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox26.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TxtMoneda20_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda20.GotFocus
        MoverLinea(sender, True)
        CalcularImporteSaldo()
    End Sub

    Private Sub TextBox25_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox25.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TxtMoneda19_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda19.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TxtMoneda17_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda17.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TextBox28_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox28.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim la_tabla As System.Data.DataSet
        If KeyAscii = 0 Then e.Handled = True

        If KeyAscii = 13 Then TextBox27.Focus()
        If KeyAscii = 42 Then
            la_tabla = New DataSet
            Buscar_Tabla("TIPOCOMPROBANTE", _
                          "DESCOMPROBANTE", _
                           "CODCOMPROBANTE", _
                           "NUMTIPOCOMPRO", _
                           "", "", "", "", _
                           "", "", "", "", "", "", "", "", "")
            TextBox28.DataBindings.Clear()

            la_tabla.Dispose()
            la_tabla.Clear()

            TextBox28.DataBindings.Clear()
            TextBox28.Tag = 0
            la_tabla = sentFuncion.DsRecorrerTabla("NUMTIPOCOMPRO", _
                                                   "TIPOCOMPROBANTE", _
                                                   "CODCOMPROBANTE", _
                                                   Val(Campo_clave_tablas), Principal.EmpCodigo)
            TextBox28.DataBindings.Add(New Binding("Text", la_tabla, "Table.NUMCODIGO"))
            TextBox28.Text = Trim(TextBox28.Text)

            e.Handled = True
        End If
    End Sub

    Private Sub TextBox28_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox28.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Trim(TextBox28.Text).Length > 0 Then
                TextBox28.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox28.Text.Trim, Principal.EmpCodigo)

                If TextBox28.Tag = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")
                    SeleccionaTexto(TextBox28)
                Else
                    TextBox24.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", _
                                                    "TIPOCOMPROBANTE", _
                                                    "NUMTIPOCOMPRO", _
                                                    TextBox28.Text.Trim, _
                                                    Principal.EmpCodigo)
                    If TextBox24.Text = "0" Then TextBox24.Text = ""
                End If
            End If
        End If
    End Sub

    Private Sub TextBox27_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox27.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim la_tabla As System.Data.DataSet

        If KeyAscii = 42 Then
            la_tabla = New DataSet
            la_tabla.Dispose()
            la_tabla.Clear()

            TextBox27.DataBindings.Clear()
            TextBox27.Tag = 0

            Buscar_Producto(" COMPRAS C", _
                            "CONVERT(VARCHAR(10),C.FECHACOMPRA,103)", _
                            "C.CODCOMPRA", _
                            "C.NUMCOMPRA", _
                             1, 20)
            TextBox27.DataBindings.Clear()
            la_tabla = sentFuncion.DsRecorrerTabla("NUMCOMPRA", _
                                                    "COMPRAS", _
                                                    "CODCOMPRA", _
                                                    Campo_clave_tablas, Principal.EmpCodigo)

            If Campo_clave_tablas > 0 Then
                TextBox27.DataBindings.Add(New Binding("Text", la_tabla, "Table.NUMCODIGO"))
                TextBox27.Tag = Campo_clave_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 13 Then TextBox26.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox27_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox27.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Trim(TextBox27.Text).Length > 0 Then
                TextBox27.Tag = sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox27.Text.Trim, Principal.EmpCodigo & " AND CODCOMPROBANTE =" & TextBox28.Tag & " AND CODPROVEEDOR =" & TextBox2.Tag)
                If TextBox27.Tag = 0 Then
                    Mensaje("Numero de comprobante no existe")
                    SeleccionaTexto(TextBox27)
                    Exit Sub
                Else
                    Dim CantRegistro As Long
                    CantRegistro = sentNotaCredito.Validar_Tabla("FP.CODCOMPRA", _
                                                                 "FACTURAPAGAR FP, COMPRAS C", _
                                                                 "FP.CODCOMPRA", _
                                                                 TextBox27.Tag & " AND C.CODCOMPRA=FP.CODCOMPRA AND FP.SALDOCUOTA > 0 AND C.CODEMPRESA =" & Principal.EmpCodigo)
                    If CantRegistro = 0 Then
                        Mensaje("Numero de FACTURA no posee saldo...Verifique!!!")
                        SeleccionaTexto(TextBox27)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TextBox26_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox26.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 42 Then
            TextBox26.DataBindings.Clear()
            TextBox26.Tag = 0
            Buscar_Producto(" COMPRAS C, FACTURAPAGAR FP", _
                            "CONVERT(VARCHAR(10),C.FECHACOMPRA,103) + ' Cuota : ' + CAST(FP.NUMEROCUOTA AS VARCHAR(10)) ", _
                            "FP.NUMEROCUOTA", _
                            "C.NUMCOMPRA", _
                             1, 30)
            TextBox26.DataBindings.Clear()
            If Campo_clave_tablas > 0 Then TextBox26.Text = Campo_clave_tablas
            e.Handled = True
        End If
        If KeyAscii = 13 Then TxtMoneda20.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox26_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox26.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Trim(TextBox26.Text).Length > 0 Then
                Dim NumeroCuota As Long
                Long.TryParse(TextBox26.Text.Trim, NumeroCuota)
                TextBox26.Tag = sentNotaCredito.Validar_Tabla("FP.NUMEROCUOTA", _
                                                             "FACTURAPAGAR FP,COMPRAS C", _
                                                             "FP.NUMEROCUOTA", _
                                                             NumeroCuota & " AND C.CODCOMPRA =" & TextBox27.Tag & " AND FP.SALDOCUOTA > 0 AND C.CODEMPRESA =" & Principal.EmpCodigo & " AND C.CODCOMPRA=FP.CODCOMPRA")
                If TextBox26.Tag = 0 Then
                    Mensaje("Numero Cuota no existe")
                    SeleccionaTexto(TextBox26)
                    Exit Sub
                Else
                    Dim CantRegistro As Integer
                    If detSaldo.Rows.Count > 0 Then
                        For a = 0 To detSaldo.Rows.Count - 1
                            If detSaldo.Rows(a)("NumCompra") = TextBox27.Text Then
                                If detSaldo.Rows(a)("Cuota") = TextBox26.Text Then
                                    CantRegistro = 1
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If CantRegistro > 0 Then
                        Mensaje("Esta cuota ya existe en el Detalle")
                        TextBox26.Focus()
                        Exit Sub
                    End If
                    Dim la_tabla As System.Data.DataSet
                    la_tabla = New DataSet
                    la_tabla.Dispose()
                    la_tabla.Clear()

                    la_tabla = sentNotaCredito.DetallesSaldo(TextBox2.Tag, Principal.EmpCodigo, TextBox27.Tag, TextBox26.Text)

                    AsignarDatabindsDetalleSaldo(la_tabla)
                    TxtMoneda20.Focus()
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If
    End Sub

    Private Sub AsignarDatabindsDetalleSaldo(ByVal dtlocal As System.Data.DataSet)
        TxtMoneda20.DataBindings.Clear()
        TxtMoneda19.DataBindings.Clear()
        TxtMoneda17.DataBindings.Clear()
        TextBox25.DataBindings.Clear()
        TxtMoneda21.DataBindings.Clear()
        TextBox29.DataBindings.Clear()

        TextBox25.DataBindings.Add(New Binding("Text", dtlocal, "Table.NUMMONEDA"))
        TextBox25.DataBindings.Add(New Binding("Tag", dtlocal, "Table.CODMONEDA"))
        '//** Nuevo 28/11/2007
        TxtMoneda20.DataBindings.Add(New Binding("Text", dtlocal, "Table.SALDO"))
        TxtMoneda21.Text = TxtMoneda20.Text
        TxtMoneda20.TextoSQL(TxtMoneda20.Text)
        TxtMoneda21.TextoSQL(TxtMoneda21.Text)
        '// End Nuevo 28/11/2007
        TxtMoneda19.DataBindings.Add(New Binding("Text", dtlocal, "Table.COTIZACION1"))
        TxtMoneda19.TextoSQL(TxtMoneda19.Text)
        TextBox29.DataBindings.Add(New Binding("Text", dtlocal, "Table.FECHAVENCIMIENTO"))


        TxtMoneda20.DataBindings.Clear()
        TxtMoneda19.DataBindings.Clear()
        TxtMoneda17.DataBindings.Clear()
        TextBox25.DataBindings.Clear()
        TxtMoneda21.DataBindings.Clear()
        TextBox29.DataBindings.Clear()
    End Sub

    Private Sub TxtMoneda20_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda20.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim saldomas As Decimal
        Dim valorimporte As Decimal
        Dim valortotrec As Decimal
        If Me.cmdGrabar.Enabled = True Then
            If KeyAscii = 13 Then
                If TxtMoneda20.Text.Trim = "" Then
                    Mensaje("Debe Ingresar un importe....")
                    TxtMoneda20.Focus()
                    Exit Sub
                End If
                'Cabezera
                '//** Cargando los datos de cabezera sin change
                '//** Detalle

                valorimporte = TxtMoneda20.Text
                '//** Recibo.Saldo
                If TxtMoneda21.Text.Length = 0 Then TxtMoneda21.Text = 0
                If TxtMoneda15.Text.Length = 0 Then TxtMoneda15.Text = 0
                valortotrec = TxtMoneda15.Text
                saldomas = TxtMoneda21.Text
                If valorimporte > saldomas Then
                    Mensaje("Importe Supera al Saldo de la Cuota")
                    TxtMoneda20.Focus()
                    Exit Sub
                Else
                    'importe debe ser menor al total para aceptar el saldo
                    If valorimporte > valortotrec Then
                        Mensaje("Importe Supera al Total del Recibo")
                        TxtMoneda20.Focus()
                        Exit Sub
                    Else
                        'si el importe esta ok el calculo del saldo tambien debe
                        '//** recalculando el saldo
                        Call CalcularImporteSaldo()
                        Call AgregarSaldo()
                        Call limpiarSaldo()
                        Call TotalSaldo()
                        TextBox28.Focus()
                    End If
                End If
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub CalcularImporteSaldo()
        Dim numdec As Integer = DecimalMoneda(TextBox25.Tag)
        If TxtMoneda20.Text.Length > 0 And TxtMoneda19.Text.Length > 0 And _
           TxtMoneda1.Text.Length > 0 Then
            TxtMoneda17.Text = Math.Round(((TxtMoneda20.Text * TxtMoneda19.Text) / TxtMoneda1.Text), numdec)
            TxtMoneda17.TextoSQL(TxtMoneda17.Text)
            TxtMoneda17.TextoText(TxtMoneda17.Text)
        End If
    End Sub

    Sub AgregarSaldo()
        If TextBox28.Text.Length = 0 Then
            Mensaje("Ingrese Tipo de Comprobante")
            TextBox28.Focus()
            Exit Sub
        End If
        If TextBox27.Text.Length = 0 Then
            Mensaje("Ingrese Número de Comprobante")
            TextBox27.Focus()
            Exit Sub
        End If
        If TextBox26.Text.Length = 0 Then
            Mensaje("Ingrese el Número de Cuota")
            TextBox26.Focus()
            Exit Sub
        End If
        If TxtMoneda20.Text.Length = 0 Then
            Mensaje("Ingrese Monto a Cobrar")
            TxtMoneda20.Focus()
            Exit Sub
        End If

        Call MakeStyleSaldo()
        Call MakeDatasetSaldo()
        dgSaldo.DataSource = myDataSet3.tables("detSaldo") 'myDataSet3: variable global
    End Sub
End Class
