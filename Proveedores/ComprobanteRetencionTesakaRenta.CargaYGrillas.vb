' Part of the retention-voucher form that loads a saved voucher's header and purchase lines into
' the screen, builds the in-memory tables and grid styles for the purchase and note grids, and
' filters keys in the RUC and branch boxes. AsignarDataBindsBuscar binds the header controls to
' the row returned by sentRetencion and then calls CargarDetalle. CargarDetalle copies each detail
' row into the detail-entry controls, calls MakeDataSet once per row, and then shows dtCompras in
' dgCompras with the style from MakeStyleCompra. dtCompras is shared state: MakeTableCompras has
' to create it before CargarDetalle clears its rows. The table names given in MakeTableCompras and
' MakeTablePagoRetenNc must equal the MappingName values in the matching style methods.
Imports BD.Seguridad
Imports BD.Proveedores
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class ComprobanteRetencionTesakaRenta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads one saved voucher header by its key and fills the header controls through simple data
    ''' bindings, which show the values of the table's current row, the first one after loading.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        ' DataBindings.Add throws when a property is already bound, so a repeated search needs the
        ' earlier bindings removed before these Add calls run.
        LimpiarDatabinds()
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentRetencion.DsRecorrerDescripcion(parametro_busqueda)
        '****************************************************************
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        ' Text shows the visible number and Tag keeps the internal code. The same pairing is used
        ' below for voucher type, supplier and currency, and later lookups read the Tag.
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        Label43.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))

        TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        Label39.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
        ' The printer lookup reads TextBox17.Tag, so it has to follow the CODCOMPROBANTE binding
        ' above. An empty Tag passes through Val as 0.
        nomImpresora = sentFuncion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo)
        '****************************************************************
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRETEN"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHA"))
        TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
        TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        Label1.DataBindings.Add(New Binding("Text", dtDescripcion, "PROVEEDOR"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))
        TextBox18.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "CONCEPTO"))
        '****************************************************************
        TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "RESPONSABLE"))
        TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "RUCRESPONSABLE"))
        ' Runs after the currency code and number are bound and before any amount or exchange-rate
        ' box is bound.
        decimalmoneda()
        TxtMoneda18.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        '****************************************************************
        TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALEXENTA"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALGRAVADA"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALIVA"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALFACTURA"))
        TxtMoneda31.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTORENTA"))
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOIVA"))

        ' Each amount box is passed its own freshly bound text. The two exchange-rate boxes follow
        ' the same pattern after the totals.
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda31.TextoSQL(TxtMoneda31.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda18.TextoSQL(TxtMoneda18.Text)
        TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        '****************************************************************
        CargarDetalle()
        ' This second cleanup runs only after CargarDetalle, so the detail load reads TextBox5.Tag
        ' while the header bindings are still in place.
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Rebuilds the purchase grid from the stored detail of the current voucher, using the
    ''' detail-entry controls as a staging area for one row at a time.
    ''' </summary>
    Public Sub CargarDetalle()
        ' Throws if dtCompras has not yet been created by MakeTableCompras, because only its rows
        ' are cleared here and the table is not recreated.
        dtCompras.Rows.Clear()
        Dim i As Integer, dt As New DataTable
        ' The key comes from TextBox5.Tag through Val. An empty Tag becomes 0.
        dt = sentRetencion.dsRecorrerDetalle(CLng(Val(TextBox5.Tag)))
        limpiarDetalle()

        Try
            ' For each detail row, every field is written into the controls first, then
            ' MakeDataSet is called, then limpiarDetalle empties the controls for the next row.
            For i = 0 To dt.Rows.Count - 1
                TextBox7.Tag = dt.Rows(i).Item("CODCOMPRA")
                TextBox7.Text = dt.Rows(i).Item("NUMCOMPRA")
                Fecha2.Text = dt.Rows(i).Item("FECHACOMPRA")

                TextBox11.Tag = dt.Rows(i).Item("CODMONEDA")
                TextBox11.Text = dt.Rows(i).Item("NUMMONEDA")

                ' Runs after the purchase currency is set and before the amounts are written.
                decimalMonedaCompra()
                ' CDec, and the plain assignments above, throw on a null column. The Finally block
                ' still sets up the grid, but the exception propagates and cmdNuevo never gets
                ' focus.
                TxtMoneda9.Text = CDec(dt.Rows(i).Item("CUOTA"))
                ' The box's Tag carries the payment modality next to the installment shown in its
                ' Text.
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

                ' Each filled amount box is passed its own text, in the same way the header
                ' amounts are.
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
            ' Runs even when loading fails, so the grid always ends up either showing dtCompras
            ' with the current style or fully emptied.
            MakeStyleCompra()
            dgCompras.DataSource = dtCompras
            ' With rows present, the last one gets focus. For example, 3 rows give row = 2 and the
            ' current cell (2, 0).
            If dtCompras.Rows.Count > 0 Then
                dgCompras.DataSource = dtCompras
                Dim row As Integer = dtCompras.Rows.Count - 1
                Dim dc As New DataGridCell(row, 0)
                dgCompras.CurrentCell = dc
            Else
                ' With no rows, the styles and source are removed so the grid shows nothing
                ' instead of an empty styled table.
                dgCompras.TableStyles.Clear()
                dgCompras.DataSource = Nothing
            End If
        End Try
        ' Focus goes here only after a load that finished without an exception.
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Accepts letters including ñ and accented vowels, digits, / &amp; # @, space, backspace and
    ''' Enter. Any other key, such as '-', is discarded by marking it handled. Enter is not
    ''' discarded and moves focus to the currency box.
    ''' </summary>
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

    ''' <summary>
    ''' Arrow navigation follows the field order: Up goes to the supplier box and Down goes to the
    ''' currency box.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
            Case Keys.Down
                TextBox18.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Only characters found in StringCadena pass. Enter moves to the voucher-type box. The '*'
    ''' branch can run only if '*' is in StringCadena.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        'SOLAM PERMITE EL PASO DE VALORES NUMERICOS ENTEROS

        Dim n As Short = (Asc(e.KeyChar))
        If InStr(StringCadena, Chr(n)) = 0 Then
            n = 0
        Else
            If n = 13 Then
                TextBox17.Focus()
            End If
            ' The asterisk itself is discarded, and the key instead opens a lookup over SUCURSAL.
            ' A returned key of 0 means nothing was chosen, so the box and its label are cleared.
            ' Otherwise key, number and description are copied into Tag, Text and Label43.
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

    ''' <summary>
    ''' After the branch box loses focus, the typed branch is checked against SUCURSAL for the
    ''' current company, with the save button and label passed along. Mensaje receives the result.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label43, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))
    End Sub

    ''' <summary>
    ''' Rows.Count &lt;&gt; Nothing compares against 0, because Nothing for Integer is 0. So any row
    ''' count other than zero takes the first branch. Errors are only shown in a message box.
    ''' </summary>
    Private Sub Mostrar_datagrid()
        Try
            If dtCompras.Rows.Count <> Nothing Then
                dgCompras.DataSource = dsCompras.Tables("dtCompras")
                Dim row As Integer = dtCompras.Rows.Count - 1
                Dim dc As New DataGridCell(row, 0)
            Else
                dgCompras.TableStyles.Clear()
                dgCompras.DataSource = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the grid look for dtCompras. The style's MappingName must equal the DataTable name
    ''' from MakeTableCompras, or the grid ignores the style.
    ''' </summary>
    Private Sub MakeStyleCompra()

        Dim TableStyle As DataGridTableStyle
        TableStyle = New DataGridTableStyle
        TableStyle.MappingName = "dtCompras"
        TableStyle.AlternatingBackColor = System.Drawing.Color.LightGray

        ' Each column's MappingName must name a column of dtCompras. The 12 styled columns are the
        ' only ones shown, so the 8 other table columns, such as codes, currency and exchange
        ' rates, stay hidden.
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
        ' Adding a second style with the same MappingName throws, so the old styles are cleared
        ' first. This is needed because CargarDetalle rebuilds the style on every load.
        dgCompras.TableStyles.Clear()
        dgCompras.TableStyles.Add(TableStyle)

    End Sub

    ''' <summary>
    ''' Styles the grid of affected-document keys with all four columns of the table from
    ''' MakeTablePagoRetenNc. The existing styles are cleared before adding, as in MakeStyleCompra.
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
    ''' Creates a fresh dtCompras, replacing any earlier instance. Its name "dtCompras" links it to
    ''' MakeStyleCompra.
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
        ' The currency code is the only Long column. Every amount, rate and percentage is kept as
        ' text.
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
    ''' Creates the four-column key table for the note/retention grid. Its name must match the
    ''' MappingName in MakeStylePagoRetenNc.
    ''' </summary>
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


End Class
