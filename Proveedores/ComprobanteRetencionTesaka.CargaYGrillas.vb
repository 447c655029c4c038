Partial Public Class ComprobanteRetencionTesaka
    Inherits System.Windows.Forms.Form


    Public Sub CargarDetalle()
        dtCompras.Rows.Clear()
        Dim dsRetencion As DataTable
        dsRetencion = sentRetencion.dsRecorrerDetalle(Val(TextBox5.Tag))
        limpiarDetalle()
        Try
            Dim X As Integer

            For X = 0 To dsRetencion.Rows.Count - 1
                TextBox7.Tag = dsRetencion.Rows(X).Item("CODCOMPRA")
                TextBox7.Text = dsRetencion.Rows(X).Item("NUMCOMPRA")
                Fecha2.Text = dsRetencion.Rows(X).Item("FECHACOMPRA")
                TextBox11.Tag = dsRetencion.Rows(X).Item("CODMONEDA")
                TextBox11.Text = dsRetencion.Rows(X).Item("NUMMONEDA")
                decimalMonedaCompra()

                TxtMoneda9.Text = CDec(dsRetencion.Rows(X).Item("CUOTA"))
                TxtMoneda9.Tag = CDec(dsRetencion.Rows(X).Item("MODALIDADPAGO")) 'Modalidad
                TxtMoneda20.Text = CDec(dsRetencion.Rows(X).Item("COTIZACION1"))
                TxtMoneda21.Text = CDec(dsRetencion.Rows(X).Item("COTIZACION2"))
                TxtMoneda6.Text = CDec(dsRetencion.Rows(X).Item("TOTALMONEDACOMPRA"))
                TxtMoneda1.Text = CDec(dsRetencion.Rows(X).Item("TOTALMR"))
                TxtMoneda27.Text = CDec(dsRetencion.Rows(X).Item("GRAVADAMR"))
                TxtMoneda28.Text = CDec(dsRetencion.Rows(X).Item("EXENTAMR"))
                TxtMoneda14.Text = CDec(dsRetencion.Rows(X).Item("IVAMR"))
                TxtMoneda12.Text = CDec(dsRetencion.Rows(X).Item("TOTALCOMPRA"))
                TxtMoneda29.Text = CDec(dsRetencion.Rows(X).Item("PORCENTAJERENTA"))
                TxtMoneda30.Text = CDec(dsRetencion.Rows(X).Item("IMPORTERENTA")) 'importe renta
                '-----------------------IVA-----------------------
                TxtMoneda19.Text = CDec(dsRetencion.Rows(X).Item("PORCENTAJEIVA"))
                TxtMoneda11.Text = CDec(dsRetencion.Rows(X).Item("IMPORTEIVA"))

                TxtMoneda9.TextoSQL(TxtMoneda9.Text)
                TxtMoneda20.TextoSQL(TxtMoneda20.Text)
                TxtMoneda21.TextoSQL(TxtMoneda21.Text)
                TxtMoneda6.TextoSQL(TxtMoneda6.Text)
                TxtMoneda1.TextoSQL(TxtMoneda1.Text)
                TxtMoneda27.TextoSQL(TxtMoneda27.Text)
                TxtMoneda28.TextoSQL(TxtMoneda28.Text)
                TxtMoneda14.TextoSQL(TxtMoneda14.Text)
                TxtMoneda29.TextoSQL(TxtMoneda29.Text)
                TxtMoneda30.TextoSQL(TxtMoneda30.Text)
                TxtMoneda19.TextoSQL(TxtMoneda19.Text)
                TxtMoneda11.TextoSQL(TxtMoneda11.Text)
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
                MakeDataSet()
                limpiarDetalle()
            Next X
        Finally
            MakeStyleCompra()
            dgCompras.DataSource = dtCompras
            If Not dtCompras.Rows.Count > 0 Then
                dgCompras.TableStyles.Clear()
                dgCompras.DataSource = Nothing
            Else
                dgCompras.DataSource = dtCompras
                Dim Rows As Integer = dtCompras.Rows.Count - 1
                Dim currentCell As DataGridCell = New DataGridCell(Rows, 0)
                dgCompras.CurrentCell = currentCell
            End If
        End Try
        cmdNuevo.Focus()
    End Sub


    Private Sub TextBox2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim numero As Short
        Dim valores As Object
        numero = Asc(e.KeyChar)
        valores = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " "
        If InStr(valores, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TextBox18.Focus()
            End If
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
            Case Keys.Down
                TextBox18.Focus()
        End Select 'e.KeyCode
    End Sub

    Private Sub TextBox6_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TextBox17.Focus()
            End If
            If numero = 42 Then
                numero = 0
                MdBuscador.Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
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
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_Validated(sender As Object, e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label43, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))
    End Sub


    Private Sub Mostrar_datagrid()
        Try
            If dtCompras.Rows.Count <> 0 Then
                dgCompras.DataSource = dsCompras.Tables("dtCompras")
                Dim Rows As Integer = dtCompras.Rows.Count - 1
                Dim currentCell As DataGridCell = New DataGridCell(Rows, 0)
                dgCompras.CurrentCell = currentCell
            Else
                dgCompras.TableStyles.Clear()
                dgCompras.DataSource = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


#Region " ESTILO DE LAS TABLAS "
    Private Sub MakeStyleCompra()
        Dim tsDetallesCompra As New DataGridTableStyle
        tsDetallesCompra.MappingName = "dtCompras"
        tsDetallesCompra.AlternatingBackColor = Color.LightGray

        Dim Text_Columna As DataGridTextBoxColumn

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "Compra"
        Text_Columna.HeaderText = "Nº"
        Text_Columna.Width = 30
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "NumCompra"
        Text_Columna.HeaderText = "Factura Nº"
        Text_Columna.Width = 120
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "Cuota"
        Text_Columna.HeaderText = "Cuota"
        Text_Columna.Width = 50
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "FechaCompra"
        Text_Columna.HeaderText = "Fecha"
        Text_Columna.Width = 80
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "ImporteExenta"
        Text_Columna.HeaderText = "Exenta."
        Text_Columna.Width = 90
        Text_Columna.Alignment = HorizontalAlignment.Right
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "ImporteGravada"
        Text_Columna.HeaderText = "Gravada."
        Text_Columna.Width = 90
        Text_Columna.Alignment = HorizontalAlignment.Right
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "TotalIva"
        Text_Columna.HeaderText = "Iva."
        Text_Columna.Width = 90
        Text_Columna.Alignment = HorizontalAlignment.Right
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)


        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "TotalCompra"
        Text_Columna.HeaderText = "Total Factura."
        Text_Columna.Width = 90
        Text_Columna.Alignment = HorizontalAlignment.Right
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        'Renta
        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "PorcentajeRenta"
        Text_Columna.HeaderText = "% Renta."
        Text_Columna.Width = 60
        Text_Columna.Alignment = HorizontalAlignment.Right
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "ImporteRenta"
        Text_Columna.HeaderText = "Importe Renta."
        Text_Columna.Width = 90
        Text_Columna.Alignment = HorizontalAlignment.Right
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        'IVA
        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "Porcentaje"
        Text_Columna.HeaderText = "% R. IVA."
        Text_Columna.Width = 60
        Text_Columna.Alignment = HorizontalAlignment.Right
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "ImporteRetenido"
        Text_Columna.HeaderText = "IVA Retenido."
        Text_Columna.Width = 90
        Text_Columna.Alignment = HorizontalAlignment.Right
        tsDetallesCompra.GridColumnStyles.Add(Text_Columna)

        tsDetallesCompra.SelectionBackColor = Color.SkyBlue
        tsDetallesCompra.RowHeaderWidth = 20
        dgCompras.ReadOnly = True
        dgCompras.TableStyles.Clear()
        dgCompras.TableStyles.Add(tsDetallesCompra)
    End Sub


    Private Sub MakeStylePagoRetenNc()
        Dim tsPagoRetenNc As New DataGridTableStyle
        tsPagoRetenNc.MappingName = "dtPagoRetenNc"
        tsPagoRetenNc.AlternatingBackColor = Color.LightGray

        Dim Text_Columna As DataGridTextBoxColumn

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "CodAfectada"
        Text_Columna.HeaderText = "CodAfectada"
        Text_Columna.Width = 50
        Text_Columna.Alignment = HorizontalAlignment.Center
        tsPagoRetenNc.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "Codcompra"
        Text_Columna.HeaderText = "CodCompra"
        Text_Columna.Width = 50
        Text_Columna.Alignment = HorizontalAlignment.Center
        tsPagoRetenNc.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "CodNota"
        Text_Columna.HeaderText = "CodNota"
        Text_Columna.Width = 50
        tsPagoRetenNc.GridColumnStyles.Add(Text_Columna)

        Text_Columna = New DataGridTextBoxColumn
        Text_Columna.MappingName = "CodReten"
        Text_Columna.HeaderText = "CodReten"
        Text_Columna.Width = 50
        tsPagoRetenNc.GridColumnStyles.Add(Text_Columna)

        tsPagoRetenNc.SelectionBackColor = Color.PaleGreen
        dgPagoRetenNc.ReadOnly = True
        dgPagoRetenNc.TableStyles.Clear()
        dgPagoRetenNc.TableStyles.Add(tsPagoRetenNc)
    End Sub
#End Region

#Region " CREAR LA NUEVA TABLA DONDE GUARDAREMOS LOS DATOS "

    Private Sub MakeTableCompras()

        dtCompras = New DataTable("dtCompras")
        dtCompras.Clear()

        Dim PrimaryKeyColumns(1) As DataColumn
        '-------------------------------------------------------------
        Dim ColumnaFila As New DataColumn("Compra", GetType(String))

        Dim ColumnaCodigo As New DataColumn("CodCompra", GetType(String))

        Dim ColumnaNumero As New DataColumn("NumCompra", GetType(String))

        Dim ColumnaCuota As New DataColumn("Cuota", GetType(String))

        Dim ColumnaModalidad As New DataColumn("ModalidadPago", GetType(String))

        Dim ColumnaFecha As New DataColumn("Fechacompra", GetType(String))

        Dim ColumnaCodMonedaCompra As New DataColumn("CodMonedaCompra", GetType(Long))

        Dim ColumnaMoneda As New DataColumn("MonedaCompra", GetType(String))

        Dim ColumnaCONTIZACION1 As New DataColumn("Cot1Compra", GetType(String))

        Dim ColumnaCONTIZACION2 As New DataColumn("Cot2Compra", GetType(String))

        Dim ColumnaTotalMonedaCompra As New DataColumn("TotalMonedaCompra", GetType(String))

        Dim ColumnaTotalCompra As New DataColumn("TotalCompra", GetType(String))

        Dim ColumnaIva As New DataColumn("TotalIva", GetType(String))

        Dim ColumnaGravada As New DataColumn("ImporteGravada", GetType(String))


        Dim ColumnaExenta As New DataColumn("ImporteExenta", GetType(String))

        Dim ColumnaPorcentaje As New DataColumn("Porcentaje", GetType(String))

        Dim ColumnaImporteRetenido As New DataColumn("ImporteRetenido", GetType(String))
        '------------------------- RENTA ------------------------
        Dim PorcentajeRenta As New DataColumn("PorcentajeRenta", GetType(String))
        Dim ImporteRenta As New DataColumn("ImporteRenta", GetType(String))
        '------------------------------------------------

        Dim ColumnaTotalFactura As New DataColumn("TotalFactura", GetType(String))

        dtCompras.Columns.Add(ColumnaFila)
        dtCompras.Columns.Add(ColumnaCodigo)
        dtCompras.Columns.Add(ColumnaNumero)
        dtCompras.Columns.Add(ColumnaCuota)
        dtCompras.Columns.Add(ColumnaModalidad)
        dtCompras.Columns.Add(ColumnaFecha)
        dtCompras.Columns.Add(ColumnaCodMonedaCompra)
        dtCompras.Columns.Add(ColumnaMoneda)
        dtCompras.Columns.Add(ColumnaCONTIZACION1)
        dtCompras.Columns.Add(ColumnaCONTIZACION2)
        dtCompras.Columns.Add(ColumnaTotalMonedaCompra)
        dtCompras.Columns.Add(ColumnaTotalCompra)
        dtCompras.Columns.Add(ColumnaIva)
        dtCompras.Columns.Add(ColumnaGravada)
        dtCompras.Columns.Add(ColumnaExenta)
        dtCompras.Columns.Add(ColumnaPorcentaje)
        dtCompras.Columns.Add(ColumnaImporteRetenido)
        dtCompras.Columns.Add(PorcentajeRenta)
        dtCompras.Columns.Add(ImporteRenta)
        dtCompras.Columns.Add(ColumnaTotalFactura)
    End Sub

    Private Sub MakeTablePagoRetenNc()

        dtPagoRetenNc = New DataTable("dtPagoRetenNc")
        dtPagoRetenNc.Clear()
        '--------------------------------------------------------------------------------------------
        Dim CodAfectada As New DataColumn("CodAfectada", GetType(String))
        Dim Codcompra As New DataColumn("Codcompra", GetType(String))
        Dim CodNota As New DataColumn("CodNota", GetType(String))
        Dim CodReten As New DataColumn("CodReten", GetType(String))
        '---------------------------------------------------------------------------------------------

        dtPagoRetenNc.Columns.Add(CodAfectada)
        dtPagoRetenNc.Columns.Add(Codcompra)
        dtPagoRetenNc.Columns.Add(CodNota)
        dtPagoRetenNc.Columns.Add(CodReten)
    End Sub
#End Region

    Private Sub TextBox7_Validated(sender As Object, e As System.EventArgs) Handles TextBox7.Validated

        If cmdGrabar.Enabled Then
            If TextBox7.Text.Trim <> "" Then
                TextBox7.Tag = sentFuncion.Validar_Tabla("C.CODCOMPRA", "COMPRAS C LEFT OUTER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA", "((C.FECHACOMPRA >= CAST('01/05/2010' AS DATETIME) AND C.MODALIDADPAGO = 0   AND C.CODCOMPRA NOT IN(SELECT P.CODCOMPRA FROM PAGORETENFACTURA P INNER JOIN PAGORETENCION F ON P.CODRETEN = F.CODRETEN WHERE F.ESTADO <> 1) )  OR (ISNULL(FP.SALDOCUOTA,1) > 0 AND C.MODALIDADPAGO = 1 AND (FP.IMPORTECUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = FP.CODCOMPRA AND FP.NUMEROCUOTA = R.CUOTA),0)) > 0 )) AND C.CODPROVEEDOR = " & Val(TextBox10.Tag) & " AND C.CODEMPRESA = " & EmpCodigo & " AND C.NUMCOMPRA ", TextBox7.Text.Trim)
                If Val(TextBox7.Tag) = 0 Then
                    Me.TxtMoneda9.Tag = 0 ' Modalidad
                    Mensaje("Código no existe")
                    TextBox7.Focus()
                Else
                    Me.TxtMoneda9.Tag = sentFuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", Val(TextBox7.Tag), EmpCodigo)
                    If Val(TxtMoneda9.Tag) = 1 Then
                        Dim numCuotas As Long
                        numCuotas = sentFuncion.Descripcion_Tabla("COUNT(NUMEROCUOTA)", "FACTURAPAGAR", "SALDOCUOTA > 0 AND CODCOMPRA", Val(TextBox7.Tag), EmpCodigo)
                        If numCuotas > 1 Then
                            If (MsgBox("La Factura tiene varias cuotas, " & vbCr & vbLf & "desea cargar todas las cuotas?", MsgBoxStyle.YesNo + _
                            MsgBoxStyle.Question, "Compras")) = MsgBoxResult.Yes Then
                                CargarCuotas(Val(TextBox7.Tag), TextBox7.Text.Trim)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Txtmoneda9_Validated(sender As Object, e As System.EventArgs) Handles TxtMoneda9.Validated
        If cmdGrabar.Enabled Then
            If Val(TextBox7.Tag) <> 0 Then
                ' MODALIDAD DE PAGO --'0' = contado --'1' = credito 
                'Esto es si el documento fue emitido en credito
                If Val(TxtMoneda9.Tag) = 1 Then
                    'Buscamos la cuota en la tabla de factura a pagar, si tiene saldo
                    TextBox7.Tag = sentFuncion.Validar_Tabla("C.CODCOMPRA", "COMPRAS C INNER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA", " (ISNULL(FP.SALDOCUOTA,1) > 0 AND C.MODALIDADPAGO = 1 AND (FP.IMPORTECUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = FP.CODCOMPRA AND FP.NUMEROCUOTA = R.CUOTA),0)) > 0) AND FP.NUMEROCUOTA = " & Val(TxtMoneda9.Text) & " AND C.CODPROVEEDOR = " & Val(TextBox10.Tag) & " AND C.CODEMPRESA = " & EmpCodigo & " AND C.NUMCOMPRA ", TextBox7.Text.Trim)
                    If Val(TextBox7.Tag) = 0 Then
                        agregarNuevoDetalle()
                        Mensaje("Código no existe")
                    Else
                        DatosCompra(Val(TextBox7.Tag), Val(TxtMoneda9.Text), Val(TxtMoneda9.Tag)) 'Modalidad
                    End If
                Else 'Si es de contado
                    TxtMoneda28.ReadOnly = True
                    TxtMoneda27.ReadOnly = True
                    TxtMoneda1.ReadOnly = True
                    TxtMoneda14.ReadOnly = True
                    DatosCompra(Val(TextBox7.Tag), Val(TxtMoneda9.Text), Val(TxtMoneda9.Tag)) 'Modalidad
                End If
            Else
                agregarNuevoDetalle()
            End If
        End If
    End Sub

End Class
