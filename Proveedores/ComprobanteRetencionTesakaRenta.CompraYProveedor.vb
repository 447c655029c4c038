Imports System.Data.SqlClient
Imports WinPopup.Clases

Imports Proveedores.ComprasRetenciones
Imports WinPopup.ModuloVariables
Imports System.EventArgs
Imports System.Math

Partial Public Class ComprobanteRetencionTesakaRenta
    Inherits System.Windows.Forms.Form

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

    Private Sub MonedaPredeterminada()
        Try
            Dim lista As New DataSet
            lista = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            Me.TextBox18.DataBindings.Clear()

            Me.TextBox18.DataBindings.Add(New Binding("Text", lista, "Table.NUMMONEDA"))
            Me.TextBox18.DataBindings.Add(New Binding("Tag", lista, "Table.CODMONEDA"))
            decimalmoneda()

            MonedaCotizacion()

        Catch
        Finally
            If TextBox18.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If

        End Try
    End Sub
    Private Sub PorcentajePredeterminado()
        Try
            Dim lista As New DataSet
            Me.TxtMoneda8.Text = ""
            lista = sentFuncion.Predeterminado("CODTIPORETEN", "PORCENTAJE", "BASEMINIMA", "TIPORETENCION", EmpCodigo, "PRIORIDAD")
            Me.TxtMoneda8.DataBindings.Clear()
            Me.TxtMoneda7.DataBindings.Clear()
            Me.TxtMoneda8.TxtMonedaDecimales = 2
            Me.TxtMoneda8.DataBindings.Add(New Binding("Text", lista, "Table.PORCENTAJE"))
            Me.TxtMoneda7.DataBindings.Add(New Binding("Text", lista, "Table.BASEMINIMA"))
            Me.TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            Me.TxtMoneda7.TextoSQL(TxtMoneda7.Text)
            If TxtMoneda7.Text = "" Then
                TxtMoneda7.Text = CStr(0)
                Me.TxtMoneda7.TextoSQL(TxtMoneda7.Text)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If TxtMoneda8.Text = "" Then
                Mensaje("No existe un porcentaje predeterminado, por favor ingrese uno")

            End If
        End Try
    End Sub
    Private Sub MonedaCotizacion()
        Try
            Dim lista As New DataSet
            If Fecha1.FechaCadena = "" Then
                Mensaje("Debe ingresar una fecha..!!!")
                Fecha1.Focus()
                Exit Sub
            End If
            lista = sentFuncion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox18.Tag), Fecha1.FechaCadena)
            Me.TxtMoneda17.DataBindings.Clear()
            Me.TxtMoneda18.DataBindings.Clear()

            Me.TxtMoneda18.DataBindings.Add(New Binding("Text", lista, "Table.Cotizacion1Venta"))
            Me.TxtMoneda18.TextoSQL(TxtMoneda18.Text)
            Me.TxtMoneda17.DataBindings.Add(New Binding("text", lista, "Table.Cotizacion2Venta"))
            Me.TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        Catch
        Finally
            If Me.TxtMoneda18.Text = "" OrElse CDbl(Me.TxtMoneda18.Text) = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una")

            End If
        End Try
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

End Class
