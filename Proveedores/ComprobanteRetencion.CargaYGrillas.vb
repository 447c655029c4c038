' The methods ComprobanteRetencion calls that no piece of it held, as ComprobanteRetencionTesakaRenta (the form it was cloned from) has them.
Partial Public Class ComprobanteRetencion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All amount and percentage columns are String, so the grid shows them as stored text and
    ''' sorts them as text: "1000" comes before "200". The table name "dtCompras" must match the
    ''' MappingName in MakeStyleCompra and the name Mostrar_datagrid looks up in dsCompras.
    ''' </summary>
    Private Sub MakeTableCompras()
        '**************************************** Tabla de Compras 
        dtCompras = New DataTable("dtCompras")
        dtCompras.Clear()
        Dim PrimaryKeydtCompras(1) As DataColumn

        Dim Compra As DataColumn = New DataColumn("Compra", GetType(String))
        Dim CodCompra As DataColumn = New DataColumn("CodCompra", GetType(String))
        Dim NumCompra As DataColumn = New DataColumn("NumCompra", GetType(String))
        Dim Cuota As DataColumn = New DataColumn("Cuota", GetType(String))
        Dim ModalidadPago As DataColumn = New DataColumn("ModalidadPago", GetType(String))
        Dim Fechacompra As DataColumn = New DataColumn("Fechacompra", GetType(String)) 'la fecha original debe almacenarse como dato tipo Date
        Dim CodMonedaCompra As DataColumn = New DataColumn("CodMonedaCompra", GetType(Long))
        Dim MonedaCompra As DataColumn = New DataColumn("MonedaCompra", GetType(String))
        Dim Cot1Compra As DataColumn = New DataColumn("Cot1Compra", GetType(String))
        Dim Cot2Compra As DataColumn = New DataColumn("Cot2Compra", GetType(String))
        Dim TotalMonedaCompra As DataColumn = New DataColumn("TotalMonedaCompra", GetType(String))
        Dim TotalCompra As DataColumn = New DataColumn("TotalCompra", GetType(String))
        Dim TotalIva As DataColumn = New DataColumn("TotalIva", GetType(String))
        Dim ImporteGravada As DataColumn = New DataColumn("ImporteGravada", GetType(String))
        Dim ImporteExenta As DataColumn = New DataColumn("ImporteExenta", GetType(String))
        Dim Porcentaje As DataColumn = New DataColumn("Porcentaje", GetType(String)) '% de Rentencion de Iva
        Dim ImporteRetenido As DataColumn = New DataColumn("ImporteRetenido", GetType(String))
        Dim PorcentajeRenta As DataColumn = New DataColumn("PorcentajeRenta", GetType(String))
        Dim ImporteRenta As DataColumn = New DataColumn("ImporteRenta", GetType(String))
        Dim TotalFactura As DataColumn = New DataColumn("TotalFactura", GetType(String))
        dtCompras.Columns.Add(Compra)
        dtCompras.Columns.Add(CodCompra)
        dtCompras.Columns.Add(NumCompra)
        dtCompras.Columns.Add(Cuota)
        dtCompras.Columns.Add(ModalidadPago)
        dtCompras.Columns.Add(Fechacompra)
        dtCompras.Columns.Add(CodMonedaCompra)
        dtCompras.Columns.Add(MonedaCompra)
        dtCompras.Columns.Add(Cot1Compra)
        dtCompras.Columns.Add(Cot2Compra)
        dtCompras.Columns.Add(TotalMonedaCompra)
        dtCompras.Columns.Add(TotalCompra)
        dtCompras.Columns.Add(TotalIva)
        dtCompras.Columns.Add(ImporteGravada)
        dtCompras.Columns.Add(ImporteExenta)
        dtCompras.Columns.Add(Porcentaje)
        dtCompras.Columns.Add(ImporteRetenido)
        dtCompras.Columns.Add(PorcentajeRenta)
        dtCompras.Columns.Add(ImporteRenta)
        dtCompras.Columns.Add(TotalFactura)
    End Sub

    ''' <summary>
    ''' This copies one record into the controls through temporary bindings, then removes them.
    ''' Later edits are then not written back to dtCodigo or dtDescripcion.
    ''' </summary>
    Private Sub AsignarDataBinds()

        LimpiarDatabinds()
        ' CODRETEN must be bound first, because the description query below reads it from
        ' TextBox5.Tag.
        TextBox5.DataBindings.Add(New Binding("Tag", dtCodigo, "CODRETEN"))
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentRetencion.DsRecorrerDescripcion(Val(TextBox5.Tag))

        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        Label43.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
        Me.TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        Me.TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        Me.Label39.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
        ' This needs TextBox17.Tag already bound, and it uses the session's branch rather than the
        ' record's.
        Principal.nomImpresora = sentFuncion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & Principal.SucCodigo & " AND CODCOMPROBANTE = " & Val(Me.TextBox17.Tag) & " AND IP", Principal.IpMaquina, Principal.EmpCodigo)
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRETEN"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHA"))
        Me.TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
        Me.TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        Me.Label1.DataBindings.Add(New Binding("Text", dtDescripcion, "PROVEEDOR"))
        Me.TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))
        Me.TextBox18.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        Me.TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Me.TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "CONCEPTO"))
        Me.TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "RESPONSABLE"))
        Me.TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "RUCRESPONSABLE"))
        decimalmoneda()
        Me.TxtMoneda18.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        Me.TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        Me.TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALEXENTA"))
        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALGRAVADA"))
        Me.TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALIVA"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALFACTURA"))
        Me.TxtMoneda31.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTORENTA"))
        Me.TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOIVA"))
        Me.TxtMoneda18.TextoSQL(Me.TxtMoneda18.Text)
        Me.TxtMoneda17.TextoSQL(Me.TxtMoneda17.Text)
        Me.TxtMoneda10.TextoSQL(Me.TxtMoneda10.Text)
        Me.TxtMoneda3.TextoSQL(Me.TxtMoneda3.Text)
        Me.TxtMoneda4.TextoSQL(Me.TxtMoneda4.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
        Me.TxtMoneda31.TextoSQL(Me.TxtMoneda31.Text)
        Me.TxtMoneda5.TextoSQL(Me.TxtMoneda5.Text)

        CargarDetalle()
        ' The bindings are cleared only after CargarDetalle, which still sees the bound values.
        LimpiarDatabinds()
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

    Private Sub MakeTablePagoRetenNc()
        dtPagoRetenNc = New DataTable("dtPagoRetenNc")
        dtPagoRetenNc.Clear()

        Dim CodAfectada As DataColumn = New DataColumn("CodAfectada", GetType(String))
        Dim Codcompra As DataColumn = New DataColumn("Codcompra", GetType(String))
        Dim CodNota As DataColumn = New DataColumn("CodNota", GetType(String))
        Dim CodReten As DataColumn = New DataColumn("CodReten", GetType(String))
        dtPagoRetenNc.Columns.Add(CodAfectada)
        dtPagoRetenNc.Columns.Add(Codcompra)
        dtPagoRetenNc.Columns.Add(CodNota)
        dtPagoRetenNc.Columns.Add(CodReten)
    End Sub

    ''' <summary>
    ''' The MappingName and the column names must match those created in MakeTablePagoRetenNc, or
    ''' the grid falls back to its default columns.
    ''' </summary>
    Private Sub MakeStylePagoRetenNc()

        Dim TableStyle As DataGridTableStyle
        TableStyle = New DataGridTableStyle
        TableStyle.MappingName = "dtPagoRetenNc"
        TableStyle.AlternatingBackColor = System.Drawing.Color.LightGray

        Dim CSPagoRetenNc As New DataGridTextBoxColumn
        CSPagoRetenNc.MappingName = "CodAfectada"
        CSPagoRetenNc.HeaderText = "CodAfectada"
        CSPagoRetenNc.Width = 50
        CSPagoRetenNc.Alignment = HorizontalAlignment.Center
        TableStyle.GridColumnStyles.Add(CSPagoRetenNc)

        CSPagoRetenNc = New DataGridTextBoxColumn
        CSPagoRetenNc.MappingName = "Codcompra"
        CSPagoRetenNc.HeaderText = "CodCompra"
        CSPagoRetenNc.Width = 50
        CSPagoRetenNc.Alignment = HorizontalAlignment.Center
        TableStyle.GridColumnStyles.Add(CSPagoRetenNc)

        CSPagoRetenNc = New DataGridTextBoxColumn
        CSPagoRetenNc.MappingName = "CodNota"
        CSPagoRetenNc.HeaderText = "CodNota"
        CSPagoRetenNc.Width = 50
        TableStyle.GridColumnStyles.Add(CSPagoRetenNc)

        CSPagoRetenNc = New DataGridTextBoxColumn
        CSPagoRetenNc.MappingName = "CodReten"
        CSPagoRetenNc.HeaderText = "CodReten"
        CSPagoRetenNc.Width = 50
        TableStyle.GridColumnStyles.Add(CSPagoRetenNc)

        TableStyle.SelectionBackColor = Color.PaleGreen
        dgPagoRetenNc.ReadOnly = True
        dgPagoRetenNc.TableStyles.Clear()
        dgPagoRetenNc.TableStyles.Add(TableStyle)

    End Sub

    ''' <summary>
    ''' Detail lines can only be added while the save button is enabled, i.e. while a receipt is
    ''' being entered or edited. Clicks in browse mode are ignored.
    ''' </summary>
    Private Sub Volcar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar1.Click
        If cmdGrabar.Enabled Then
            agregarDetalleCompra()
        End If
    End Sub

    ''' <summary>
    ''' Columns left out of this style, such as CodCompra, ModalidadPago and the currency fields,
    ''' stay in dtCompras but are not shown. The table styles are cleared first, so this style
    ''' replaces any earlier one.
    ''' </summary>
    Private Sub MakeStyleCompra()

        Dim TableStyle As DataGridTableStyle
        TableStyle = New DataGridTableStyle
        TableStyle.MappingName = "dtCompras"
        TableStyle.AlternatingBackColor = System.Drawing.Color.LightGray

        Dim CSCompra As New DataGridTextBoxColumn
        CSCompra.MappingName = "Compra"
        CSCompra.HeaderText = "Nº"
        CSCompra.Width = 30
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "NumCompra"
        CSCompra.HeaderText = "Factura Nº"
        CSCompra.Width = 120
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "Cuota"
        CSCompra.HeaderText = "Cuota"
        CSCompra.Width = 50
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "FechaCompra"
        CSCompra.HeaderText = "Fecha"
        CSCompra.Width = 80
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "ImporteExenta"
        CSCompra.HeaderText = "Exenta."
        CSCompra.Width = 90
        CSCompra.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "ImporteGravada"
        CSCompra.HeaderText = "Gravada."
        CSCompra.Width = 90
        CSCompra.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "TotalIva"
        CSCompra.HeaderText = "Iva."
        CSCompra.Width = 90
        CSCompra.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "TotalCompra"
        CSCompra.HeaderText = "Total Factura."
        CSCompra.Width = 90
        CSCompra.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "PorcentajeRenta"
        CSCompra.HeaderText = "% Renta."
        CSCompra.Width = 60
        CSCompra.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "ImporteRenta"
        CSCompra.HeaderText = "Importe Renta."
        CSCompra.Width = 90
        CSCompra.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "Porcentaje"
        CSCompra.HeaderText = "% R. IVA."
        CSCompra.Width = 60
        CSCompra.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(CSCompra)

        CSCompra = New DataGridTextBoxColumn
        CSCompra.MappingName = "ImporteRetenido"
        CSCompra.HeaderText = "IVA Retenido."
        CSCompra.Width = 90
        CSCompra.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(CSCompra)

        TableStyle.SelectionBackColor = Color.SkyBlue
        TableStyle.RowHeaderWidth = 20
        dgCompras.ReadOnly = True
        dgCompras.TableStyles.Clear()
        dgCompras.TableStyles.Add(TableStyle)

    End Sub

    Sub limpiarDetalle()

        TextBox7.Tag = 0
        TextBox7.Text = ""
        TxtMoneda9.Tag = 0
        TxtMoneda9.Text = ""
        Fecha2.ResetText()
        TextBox11.Text = ""
        TextBox11.Tag = 0
        TxtMoneda20.Text = ""
        TxtMoneda21.Text = ""
        TxtMoneda27.Text = "" 'gravada
        TxtMoneda28.Text = "" 'exenta
        TxtMoneda14.Text = ""
        TxtMoneda19.Text = "" 'PorcRetencion
        TxtMoneda11.Text = "" 'ImporteRetenido
        TxtMoneda1.Text = ""
        TxtMoneda29.Text = "" 'PorcRenta
        TxtMoneda30.Text = "" 'Imporeta Renta
        TxtMoneda6.Text = ""
        TxtMoneda12.Text = ""

        ' EstadoDetalle 0 and Linea 0 put the form in new-line mode. EliminarDetalle refuses to
        ' act in this state.
        EstadoDetalle = 0
        Linea = 0

        ' The percentage fields are reset to two decimals, and the amount fields are unlocked for
        ' entry.
        TxtMoneda19.TxtMonedaDecimales = 2
        TxtMoneda29.TxtMonedaDecimales = 2
        TxtMoneda28.ReadOnly = False
        TxtMoneda27.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda14.ReadOnly = False
    End Sub

    Public Sub MakeTotales()

        Dim i As Integer
        Dim nro As Decimal
        Dim exentas As Decimal = 0
        Dim gravadas As Decimal = 0
        Dim iva As Decimal = 0
        Dim Retenido As Decimal = 0
        Dim Renta As Decimal = 0

        Dim Modalidad As String
        Dim devTotal As String
        Dim devexe As String
        Dim devgra As String
        Dim devIva As String

        nro = 0
        exentas = 0
        gravadas = 0
        iva = 0
        Retenido = 0
        Renta = 0

        For i = 0 To dtCompras.Rows.Count - 1
            nro += CDec(dtCompras.Rows(i).Item("TotalCompra"))
            exentas += CDec(dtCompras.Rows(i).Item("ImporteExenta"))
            gravadas += CDec(dtCompras.Rows(i).Item("ImporteGravada"))
            iva += CDec(dtCompras.Rows(i).Item("TotalIva"))
            Retenido += CDec(dtCompras.Rows(i).Item("ImporteRetenido"))
            Renta += CDec(dtCompras.Rows(i).Item("ImporteRenta"))

            devTotal = sentFuncion.Descripcion_Tabla("SUM(TOTALDEVOLUCION)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
            Modalidad = sentFuncion.Descripcion_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
            ' Returns are netted only when the purchase has any and its MODALIDADPAGO is 0; every
            ' other purchase keeps its gross figures. Renta is never reduced by returns.
            If devTotal <> "0" And CDbl(Modalidad) = 0 Then
                devexe = sentFuncion.Descripcion_Tabla("SUM(TOTALEXENTA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
                devgra = sentFuncion.Descripcion_Tabla("SUM(TOTALGRAVADA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
                devIva = sentFuncion.Descripcion_Tabla("SUM(TOTALIVA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)

                ' The sums come back as text. The dot is swapped for a comma before CDec, which
                ' parses with the current culture's decimal separator.
                nro -= CDec(devTotal.Replace(".", ","))
                exentas -= CDec(devexe.Replace(".", ","))
                gravadas -= CDec(devgra.Replace(".", ","))
                iva -= CDec(devIva.Replace(".", ","))
                ' Retained VAT drops by the returned VAT times the line's own percentage (Porcentaje).
                ' For example, 1000 of returned VAT at 30 takes 300 off Retenido.
                Retenido -= ((CDec(devIva.Replace(".", ",")) * CDec(dtCompras.Rows(i).Item("Porcentaje"))) / 100)

            End If

        Next
        TxtMoneda10.Text = exentas
        TxtMoneda3.Text = gravadas
        TxtMoneda4.Text = iva
        TxtMoneda2.Text = nro
        TxtMoneda5.Text = Retenido
        TxtMoneda31.Text = Renta

        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda31.TextoSQL(TxtMoneda31.Text)
    End Sub

    ''' <summary>
    ''' Each detail row is copied into the entry controls, passed through MakeDataSet, and cleared
    ''' with limpiarDetalle before the next row. dtCompras must already exist from MakeTableCompras,
    ''' or the Rows.Clear below fails.
    ''' </summary>
    Public Sub CargarDetalle()
        dtCompras.Rows.Clear()
        Dim i As Integer, dt As New DataTable
        ' The receipt key comes from TextBox5.Tag, so that Tag must hold it before this call. Val
        ' turns an empty Tag into 0.
        dt = sentRetencion.dsRecorrerDetalle(CLng(Val(TextBox5.Tag)))
        limpiarDetalle()

        Try
            For i = 0 To dt.Rows.Count - 1
                TextBox7.Tag = dt.Rows(i).Item("CODCOMPRA")
                TextBox7.Text = dt.Rows(i).Item("NUMCOMPRA")
                Fecha2.Text = dt.Rows(i).Item("FECHACOMPRA")

                TextBox11.Tag = dt.Rows(i).Item("CODMONEDA")
                TextBox11.Text = dt.Rows(i).Item("NUMMONEDA")

                ' Called after the purchase currency is in TextBox11 and before the amounts are
                ' written, so keep it in this place.
                decimalMonedaCompra()
                ' CDec throws InvalidCastException on a DBNull column, which stops the loop at
                ' that row. The Finally block still binds the grid with the rows added so far. The
                ' exception then leaves this method, so cmdNuevo does not get focus.
                TxtMoneda9.Text = CDec(dt.Rows(i).Item("CUOTA"))
                TxtMoneda9.Tag = CDec(dt.Rows(i).Item("MODALIDADPAGO"))
                TxtMoneda20.Text = CDec(dt.Rows(i).Item("COTIZACION1"))
                TxtMoneda21.Text = CDec(dt.Rows(i).Item("COTIZACION2"))
                TxtMoneda6.Text = CDec(dt.Rows(i).Item("TOTALMONEDACOMPRA"))
                TxtMoneda1.Text = CDec(dt.Rows(i).Item("TOTALMR"))
                TxtMoneda27.Text = CDec(dt.Rows(i).Item("GRAVADAMR"))
                TxtMoneda28.Text = CDec(dt.Rows(i).Item("EXENTAMR"))
                TxtMoneda14.Text = CDec(dt.Rows(i).Item("IVAMR"))
                TxtMoneda12.Text = CDec(dt.Rows(i).Item("TOTALCOMPRA"))

                TxtMoneda29.Text = CDec(dt.Rows(i).Item("PORCENTAJERENTA"))
                TxtMoneda30.Text = CDec(dt.Rows(i).Item("IMPORTERENTA"))
                TxtMoneda19.Text = CDec(dt.Rows(i).Item("PORCENTAJEIVA"))
                TxtMoneda11.Text = CDec(dt.Rows(i).Item("IMPORTEIVA"))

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
            Next
        Finally
            ' Runs even when the loop fails. With rows, the last one becomes the current cell.
            ' With none, the styles are removed and the grid is unbound.
            MakeStyleCompra()
            dgCompras.DataSource = dtCompras
            If dtCompras.Rows.Count > 0 Then
                dgCompras.DataSource = dtCompras
                Dim row As Integer = dtCompras.Rows.Count - 1
                Dim dc As New DataGridCell(row, 0)
                dgCompras.CurrentCell = dc
            Else
                dgCompras.TableStyles.Clear()
                dgCompras.DataSource = Nothing
            End If
        End Try
        cmdNuevo.Focus()
    End Sub

    Private Sub LimpiarDatabinds()
        ' Under Mono a cleared binding still writes its box back when the box is left (the type search's
        ' text in TextBox17.Tag, which CODCOMPROBANTE can't take, kept the focus there): they write nothing.
        For Each enlace As Binding In Me.BindingContext(dtDescripcion).Bindings
            enlace.DataSourceUpdateMode = DataSourceUpdateMode.Never
        Next

        TextBox6.DataBindings.Clear()
        Label43.DataBindings.Clear()
        Me.TextBox17.DataBindings.Clear()
        Me.Label39.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Me.Label1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox10.DataBindings.Clear()
        Me.TextBox18.DataBindings.Clear()
        Me.TextBox9.DataBindings.Clear()
        Me.TextBox13.DataBindings.Clear()
        Me.TextBox14.DataBindings.Clear()
        Me.TxtMoneda17.DataBindings.Clear()
        Me.TxtMoneda18.DataBindings.Clear()
        Me.TxtMoneda4.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda5.DataBindings.Clear()
        Me.TxtMoneda10.DataBindings.Clear()
        Me.TxtMoneda31.DataBindings.Clear()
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

End Class
