' The KeyDown, KeyPress, Validated and TextChanged handlers of ComprobanteRetencion's boxes and the methods they call (CargarCuotas, agregarDetalleAutomatico, RecalcularCompra), as ComprobanteRetencionTesakaRenta (the form it was cloned from) has them.
Partial Public Class ComprobanteRetencion
    Inherits System.Windows.Forms.Form

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim n As Short = (Asc(e.KeyChar))
        If InStr(StringCadena, Chr(n)) = 0 Then
            n = 0
        Else
            If n = 13 Then
                TextBox17.Focus()
            End If
            If n = 42 Then
                n = 0
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas = 0 Then
                    TextBox6.Tag = 0
                    TextBox6.Text = ""
                    Label43.Text = ""
                Else
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    Label43.Text = Campo_descripcion_tablas
                End If
            End If
        End If
        If n = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label43, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))
    End Sub

    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TextBox5.Focus()
            End If
            If numero = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> "0" Then
                    TextBox17.Tag = Campo_numero_tablas
                    TextBox17.Text = Campo_numero_tablas
                    Label39.Text = Campo_descripcion_tablas
                End If
                numero = 0
            End If
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' While entering, the voucher type brings this workstation's timbrado (kept in NROTIMBRADO) and
    ''' proposes the next number of its range in DETPC, after the timbrado's branch and box.
    ''' </summary>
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

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
        If numero = 13 Then
            If cmdGrabar.Text = "&Guardar" Then
                cmdGrabar.Focus()
            Else
                Fecha1.Focus()
            End If
        End If
        If numero = 42 Then
            e.Handled = True
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>A number already used by a voucher of this type and branch shows whose it is and starts a new voucher.</summary>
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

    Private Sub fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
        If numero = 13 Then
            TextBox10.Focus()
        End If
        If numero = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub

    ''' <summary>A new date drops the lines already entered (their amounts were taken at the old date's rate).</summary>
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

    ''' <summary>A supplier changed on a new voucher drops the lines entered for the old one.</summary>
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

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim n As Short = (Asc(e.KeyChar))
        Dim buscar As Object
        buscar = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(buscar, Chr(n)) = 0 Then
            n = 0
        Else
            If n = 13 Then
                TextBox18.Focus()
            End If
        End If
        If n = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
        If numero = 42 Then
            Dim Ds As New DataSet
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox18.DataBindings.Clear()
            Ds.Dispose()
            Ds.Clear()
            Ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(Campo_clave_tablas), EmpCodigo)
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.NUMCODIGO"))
            TextBox18.Text = TextBox18.Text.Trim
            decimalmoneda()
            MonedaCotizacion()
            e.Handled = True
        End If
        If numero = 13 Then
            TxtMoneda18.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated
        If cmdGrabar.Enabled Then
            If cmdGrabar.Text = "&Grabar" Then
                TextBox18.Text = TextBox18.Text.ToUpper
                TextBox18.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
                If TextBox18.Tag = 0 Then
                    Mensaje("Codigo no existe!")
                    MonedaPredeterminada()
                Else
                    decimalmoneda()
                    MonedaCotizacion()
                End If
            End If
        End If
    End Sub

    Private Sub TxtMoneda18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda18.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    Private Sub TxtMoneda17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda17.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    ''' <summary>
    ''' The supplier's invoice typed: a cash one not yet withheld, or a credit one with an instalment
    ''' still to withhold; one with several instalments may bring them all. The company is in the
    ''' filter (C.CODEMPRESA), so the lookup is the one that adds no company condition of its own.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If cmdGrabar.Enabled = True Then
            If TextBox7.Text.Trim <> "" Then
                TextBox7.Tag = sentFuncion.Validar_Tabla("C.CODCOMPRA", " COMPRAS C " & vbCrLf & _
                " LEFT OUTER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA", _
                " ((C.FECHACOMPRA >= CAST('01/05/2010' AS DATETIME) AND C.MODALIDADPAGO = 0 " & vbCrLf & _
                " AND C.CODCOMPRA NOT IN(SELECT P.CODCOMPRA " & vbCrLf & _
                "                        FROM PAGORETENFACTURA P " & vbCrLf & _
                "                        INNER JOIN PAGORETENCION F ON P.CODRETEN = F.CODRETEN " & vbCrLf & _
                "                        WHERE F.ESTADO <> 1) ) " & vbCrLf & _
                " OR (ISNULL(FP.SALDOCUOTA,1) > 0 AND C.MODALIDADPAGO = 1 " & vbCrLf & _
                " AND (FP.IMPORTECUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) " & vbCrLf & _
                "                                FROM PAGORETENFACTURA R " & vbCrLf & _
                "                                WHERE R.CODCOMPRA = FP.CODCOMPRA " & vbCrLf & _
                "                                AND FP.NUMEROCUOTA = R.CUOTA),0)) > 0 )) " & vbCrLf & _
                "                                AND C.CODPROVEEDOR = " & Val(Me.TextBox10.Tag) & " " & vbCrLf & _
                "                                AND C.CODEMPRESA = " & EmpCodigo & " " & vbCrLf & _
                " AND C.NUMCOMPRA ", TextBox7.Text.Trim)
                If Val(TextBox7.Tag) = 0 Then
                    TxtMoneda9.Tag = 0
                    Mensaje("Código no existe")
                    TextBox7.Focus()
                Else
                    TxtMoneda9.Tag = sentFuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", Val(TextBox7.Tag), EmpCodigo)
                    If Val(TxtMoneda9.Tag) = 1 Then
                        Dim CantCuotas As Long = sentFuncion.Descripcion_Tabla("COUNT(NUMEROCUOTA)", "FACTURAPAGAR", "SALDOCUOTA > 0 AND CODCOMPRA", Val(TextBox7.Tag), EmpCodigo)
                        If CantCuotas > 1 Then
                            If MsgBox("La Factura tiene varias cuotas, " & vbCrLf & "desea cargar todas las cuotas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Compras") = MsgBoxResult.Yes Then
                                CargarCuotas(CLng(Val(TextBox7.Tag)), TextBox7.Text.Trim)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TxtMoneda9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda9.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    ''' <summary>The instalment typed brings its amounts (a cash invoice's, which stay read-only).</summary>
    Private Sub Txtmoneda9_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda9.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Val(Me.TextBox7.Tag) <> 0 Then
                If Val(Me.TxtMoneda9.Tag) = 1 Then
                    Me.TextBox7.Tag = sentFuncion.Validar_Tabla("C.CODCOMPRA", "COMPRAS C INNER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA", _
                        " (ISNULL(FP.SALDOCUOTA,1) > 0 AND C.MODALIDADPAGO = 1 AND (FP.IMPORTECUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = FP.CODCOMPRA AND FP.NUMEROCUOTA = R.CUOTA),0)) > 0) AND FP.NUMEROCUOTA = " & Val(TxtMoneda9.Text) & " AND C.CODPROVEEDOR = " & Val(TextBox10.Tag) & " AND C.CODEMPRESA = " & EmpCodigo & " AND C.NUMCOMPRA ", Me.TextBox7.Text.Trim)
                    If Val(Me.TextBox7.Tag) = 0 Then
                        agregarNuevoDetalle()
                        Mensaje("Código no existe")
                        Exit Sub
                    Else
                        DatosCompra(CLng(Val(Me.TextBox7.Tag)), CLng(Val(TxtMoneda9.Text)), CInt(Val(Me.TxtMoneda9.Tag)))
                    End If
                Else
                    Me.TxtMoneda28.ReadOnly = True
                    Me.TxtMoneda27.ReadOnly = True
                    Me.TxtMoneda1.ReadOnly = True
                    Me.TxtMoneda14.ReadOnly = True
                    DatosCompra(CLng(Val(Me.TextBox7.Tag)), CLng(Val(TxtMoneda9.Text)), CInt(Val(Me.TxtMoneda9.Tag)))
                End If
            Else
                agregarNuevoDetalle()
            End If
        End If
    End Sub

    Private Sub TxtMoneda28_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda28.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    Private Sub TxtMoneda28_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda28.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda28.Text = "" Then
                TxtMoneda28.Text = 0
            End If
        End If
    End Sub

    Private Sub TxtMoneda27_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda27.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    Private Sub TxtMoneda27_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda27.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda27.Text = "" Then
                TxtMoneda27.Text = 0
            End If
        End If
    End Sub

    Private Sub TxtMoneda14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda14.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    Private Sub TxtMoneda14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda14.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda14.Text = "" Then
                TxtMoneda14.Text = 0
            End If
        End If
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    ''' <summary>The amount typed for the instalment is split as the invoice is (exempt, taxed, VAT).</summary>
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda1.Text = "" Then
                TxtMoneda1.Text = 0
            End If
            RecalcularImportes(Val(TextBox7.Tag), Val(TxtMoneda9.Text))
        End If
    End Sub

    Private Sub TxtMoneda29_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda29.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    ''' <summary>The income-tax percentage gives the amount withheld on the line's total.</summary>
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

    Private Sub TxtMoneda30_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda30.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    Private Sub TxtMoneda19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda19.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    ''' <summary>The VAT percentage gives the VAT withheld; one other than the default type's is pointed out.</summary>
    Private Sub TxtMoneda19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda19.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda19.Text = "" Then
                TxtMoneda19.Text = 0
            End If
            If CDec(TxtMoneda19.Text) > 0 Then
                If CDec(TxtMoneda19.Text) <> 0 And CDec(TxtMoneda19.Text) <> CDec(TxtMoneda8.Text) Then
                    Mensaje("El porcentaje de Retención es diferente a lo establecido")
                    TxtMoneda19.Focus()
                End If
                TxtMoneda11.TextoSQL(sentFuncion.Ajuste(CDbl(TxtMoneda19.Text) * CDec(TxtMoneda14.Text) / 100, candecimales))
            Else
                TxtMoneda19.Text = ""
                TxtMoneda11.Text = ""
            End If
        End If
    End Sub

    Private Sub TxtMoneda11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda11.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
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

    Private Sub TxtMoneda11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda11.TextChanged

    End Sub

    Private Sub TxtMoneda10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
        Dim caracterespermitidos
        caracterespermitidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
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
        Dim numero As Short = Asc(e.KeyChar)
        If numero = 13 Then
            TextBox14.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim numero As Short = Asc(e.KeyChar)
        If numero = 13 Then
            cmdGrabar.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    ' The arrow keys move as the Enter chains do.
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

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
            Case Keys.Down
                TextBox18.Focus()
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

    ''' <summary>Adds one line for every instalment still owed, from the lowest to the highest, at the default VAT percentage.</summary>
    Private Sub CargarCuotas(ByVal codCompra As Long, ByVal NumCompra As String)
        Dim NumCuotaMin As Long
        Dim NumCuotaMax As Long
        Dim i As Integer
        Dim PendiendeMin As Long
        Dim PendiendeMax As Long

        NumCuotaMin = sentFuncion.MinimoFecha("NUMEROCUOTA", "FACTURAPAGAR WHERE CODCOMPRA = " & Val(TextBox7.Tag) & " ")
        NumCuotaMax = sentFuncion.Maximo("NUMEROCUOTA", "FACTURAPAGAR WHERE CODCOMPRA = " & Val(TextBox7.Tag) & " ")

        PendiendeMin = sentFuncion.MinimoFecha("NUMEROCUOTA", "FACTURAPAGAR WHERE SALDOCUOTA > 0 AND CODCOMPRA = " & Val(TextBox7.Tag) & " ")
        PendiendeMax = sentFuncion.Maximo("NUMEROCUOTA", "FACTURAPAGAR WHERE SALDOCUOTA > 0 AND CODCOMPRA = " & Val(TextBox7.Tag) & " ")

        For i = PendiendeMin To PendiendeMax
            DatosCompra(codCompra, i, 1)
            TextBox7.Tag = codCompra
            TextBox7.Text = NumCompra
            TxtMoneda9.Text = i  'Carga en cuota el numero de la secuencia
            TxtMoneda19.Text = TxtMoneda8.Text
            TxtMoneda19.TextoSQL(TxtMoneda19.Text)
            TxtMoneda19_Validated(Nothing, Nothing)
            agregarDetalleAutomatico(codCompra, NumCompra, i)
        Next
        If NumCuotaMin = PendiendeMin And NumCuotaMax = PendiendeMax Then
            RecalcularCompra(codCompra)
        End If
        agregarNuevoDetalle()
    End Sub

    Public Sub agregarDetalleAutomatico(ByVal CodCompra As Long, ByVal Numcompra As String, ByVal NumCuota As Long)
        TextBox7.Tag = CodCompra
        TextBox7.Text = Numcompra
        TxtMoneda9.Text = NumCuota

        If TextBox7.Text.Length = 0 Then
            Mensaje("Ingrese una Compra")
            TextBox7.Focus()
            Exit Sub
        End If
        If TxtMoneda9.Text.Length = 0 Then
            Mensaje("Ingrese una Cuota")
            TxtMoneda9.Focus()
            Exit Sub
        End If
        If TxtMoneda29.Text = "" Then
            TxtMoneda29.Text = 0
        End If
        If TxtMoneda30.Text = "" Then
            TxtMoneda30.Text = 0
        End If
        If TxtMoneda19.Text = "" Then
            TxtMoneda19.Text = 0
        End If
        If TxtMoneda11.Text = "" Then
            TxtMoneda11.Text = 0
        End If
        If (CDec(TxtMoneda28.Text) + CDec(TxtMoneda27.Text) + CDec(TxtMoneda14.Text)) <> CDec(TxtMoneda1.Text) Then
            Mensaje("La suma de Exenta + Gravada + Iva debe ser igual al Total de la Factura")
            TextBox7.Focus()
            Exit Sub
        End If
        If IsNumeric(TxtMoneda19.Text) = False And IsNumeric(TxtMoneda29.Text) = False Then
            Mensaje("Ingrese el Porcentaje de Renta o IVA")
            TxtMoneda29.Focus()
            Exit Sub
        ElseIf CDec(TxtMoneda19.Text) = 0 And CDec(TxtMoneda29.Text) = 0 Then
            Mensaje("Ingrese el Porcentaje de Renta o IVA")
            TxtMoneda29.Focus()
            Exit Sub
        End If
        If IsNumeric(TxtMoneda11.Text) = False And IsNumeric(TxtMoneda30.Text) = False Then
            Mensaje("Ingrese el Importe o IVA Retenido")
            TxtMoneda30.Focus()
            Exit Sub
        ElseIf CDec(TxtMoneda11.Text) = 0 And CDec(TxtMoneda30.Text) = 0 Then
            Mensaje("Ingrese el Importe o IVA Retenido")
            TxtMoneda30.Focus()
            Exit Sub
        End If

        Dim i As Long
        For i = 1 To dtCompras.Rows.Count
            If EstadoDetalle = 2 And i <> Linea Then
                If dtCompras.Rows(i - 1).Item("CodCompra") = TextBox7.Tag And dtCompras.Rows(i - 1).Item("Cuota") = TxtMoneda9.Text Then
                    Mensaje("Ya existe este codigo en el detalle")
                    TextBox7.Focus()
                    Exit Sub
                End If
            Else
                If EstadoDetalle = 0 Then
                    If dtCompras.Rows(i - 1).Item("CodCompra") = TextBox7.Tag And dtCompras.Rows(i - 1).Item("Cuota") = TxtMoneda9.Text Then
                        Mensaje("Ya existe este codigo en el detalle")
                        TextBox7.Focus()
                        Exit Sub
                    End If
                End If
            End If
        Next

        MakeDataSet()
        MakeStyleCompra()
        limpiarDetalle()

        If dtCompras.Rows.Count <= 0 Then
            dgCompras.TableStyles.Clear()
            dgCompras.DataSource = Nothing
        Else
            dgCompras.DataSource = dtCompras
            Dim nr As Integer = dtCompras.Rows.Count - 1
            Dim mycell As DataGridCell = New DataGridCell(nr, 0)
            dgCompras.CurrentCell = mycell
        End If
        TextBox7.Focus()
    End Sub

    ''' <summary>
    ''' Makes the lines of one purchase in dtCompras add up to that purchase's stored totals (the gap
    ''' shown on the last line's fields), then refreshes the totals.
    ''' </summary>
    Private Sub RecalcularCompra(ByVal codCompra As Long)
        Dim dtaux2 As New DataTable
        Dim I As Integer
        Dim recalcularTotalSinIva As Decimal = 0
        Dim recalcularTotalExenta As Decimal = 0
        Dim recalcularTotalGravada As Decimal = 0
        Dim recalcularTotalIva As Decimal = 0
        Dim recalcularRetenido As Decimal = 0
        Dim totalCompra, totalExenta, totalGravada, totalIva As Decimal
        Dim diffSinIva, diffTotalExenta, diffTotalGrava, diffTotalIva As Decimal
        Dim TotalRetenidoGeneral As Decimal
        Dim lINEAIMPORTE As Integer
        Dim totalRenta As Decimal
        Dim RentaGeneral As Decimal = 0

        For I = 0 To dtCompras.Rows.Count - 1
            If Val(dtCompras.Rows(I)("CODCOMPRA")) = codCompra Then
                recalcularTotalSinIva = recalcularTotalSinIva + CType(dtCompras.Rows(I)("TotalCompra"), Decimal)
                recalcularTotalExenta = recalcularTotalExenta + CType(dtCompras.Rows(I)("ImporteExenta"), Decimal)
                recalcularTotalGravada = recalcularTotalGravada + CType(dtCompras.Rows(I)("ImporteGravada"), Decimal)
                recalcularTotalIva = recalcularTotalIva + CType(dtCompras.Rows(I)("TotalIva"), Decimal)
                recalcularRetenido = recalcularRetenido + CType(dtCompras.Rows(I)("ImporteRetenido"), Decimal)
                RentaGeneral = RentaGeneral + CType(dtCompras.Rows(I)("ImporteRenta"), Decimal)
                lINEAIMPORTE = I
            End If
        Next

        dtaux2 = sentCompra.DsRecorrerDatosCompra(codCompra, Principal.EmpCodigo)
        totalCompra = dtaux2.Rows(0).Item("TOTALCOMPRA")
        totalExenta = dtaux2.Rows(0).Item("TOTALEXENTA")
        totalGravada = dtaux2.Rows(0).Item("TOTALGRAVADA")
        totalIva = dtaux2.Rows(0).Item("TOTALIVA")

        totalRenta = Math.Round(CType(TxtMoneda8.Text, Decimal) * totalIva / 100, candecimales)

        diffSinIva = totalCompra - recalcularTotalSinIva
        diffTotalGrava = totalGravada - recalcularTotalGravada
        diffTotalExenta = totalExenta - recalcularTotalExenta
        diffTotalIva = totalIva - recalcularTotalIva
        TotalRetenidoGeneral = totalRenta - recalcularRetenido

        If diffSinIva <> 0 Then
            TxtMoneda1.Text = CType(dtCompras.Rows(lINEAIMPORTE)("TotalCompra"), Decimal) + diffSinIva
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        End If
        If diffTotalExenta <> 0 Then
            TxtMoneda28.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteExenta"), Decimal) + diffTotalExenta
            TxtMoneda28.TextoSQL(TxtMoneda28.Text)
        End If
        If diffTotalGrava <> 0 Then
            TxtMoneda27.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteGravada"), Decimal) + diffTotalGrava
            TxtMoneda27.TextoSQL(TxtMoneda27.Text)
        End If
        If diffTotalIva <> 0 Then
            TxtMoneda14.Text = CType(dtCompras.Rows(lINEAIMPORTE)("TotalIva"), Decimal) + diffTotalIva
            TxtMoneda14.TextoSQL(TxtMoneda14.Text)
        End If
        If TotalRetenidoGeneral <> 0 Then
            TxtMoneda11.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteRetenido"), Decimal) + TotalRetenidoGeneral
            TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        End If

        MakeTotales()
    End Sub

End Class
