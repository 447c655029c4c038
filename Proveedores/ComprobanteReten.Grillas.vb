Imports System.Data.sqlclient

Partial Public Class ComprobanteReten
    Inherits System.Windows.Forms.Form

    Private Sub MakeDatasetcompras()

        Dim nFilas As Integer

        If dsCompras.Tables.Contains("dtCompras") = False Then
            dsCompras.Tables.Add(dtCompras)
        End If

        Try
            Dim NewRow As DataRow

            nFilas = dtCompras.Rows.Count + 1

            If condicion = False Then
                NewRow = dtCompras.NewRow

                dtCompras.Rows.Add(NewRow)
                dtCompras.Rows(nFilas - 1)("Compra") = nFilas
                dtCompras.Rows(nFilas - 1)("CodCompra") = CODCOMPRA
                dtCompras.Rows(nFilas - 1)("TipoComprobante") = numComprobante
                dtCompras.Rows(nFilas - 1)("NumCompra") = NUMCOMPRA
                dtCompras.Rows(nFilas - 1)("FechaCompra") = FECHACOMPRA
                dtCompras.Rows(nFilas - 1)("RetenCompra") = TxtMoneda11.Text
                dtCompras.Rows(nFilas - 1)("Aux") = TOTALRETEN
                dtCompras.Rows(nFilas - 1)("BaseAfecta") = BASEAFECTA
                dtCompras.Rows(nFilas - 1)("TotalSinIva") = TOTALSINIVA
                dtCompras.Rows(nFilas - 1)("TotalCompra") = TxtMoneda1.Text
                dtCompras.Rows(nFilas - 1)("TotalIva") = TxtMoneda14.Text
                dtCompras.Rows(nFilas - 1)("Renta") = TxtMoneda24.Text
                dtCompras.Rows(nFilas - 1)("MonedaCompra") = MONEDACOMPRASTR
                dtCompras.Rows(nFilas - 1)("Cot1Compra") = Cot1Compra
                dtCompras.Rows(nFilas - 1)("Cot2Compra") = Cot2Compra
            Else
                dgCompras.Item(cont, 8) = TxtMoneda23.Text
                cont += 1
            End If
        Catch EX As Exception
            MsgBox(EX.ToString)
        Finally
            TxtMoneda14.Text = 0
        End Try
    End Sub

    Private Sub MakeDatasetPagoRetenNc()

        Dim nFilas As Integer

        If dsPagoRetenNc.Tables.Contains("dtPagoRetenNc") = False Then
            dsPagoRetenNc.Tables.Add(dtPagoRetenNc)
        End If

        Try
            Dim NewRow As DataRow

            nFilas = dtPagoRetenNc.Rows.Count + 1

            NewRow = dtPagoRetenNc.NewRow

            dtPagoRetenNc.Rows.Add(NewRow)
            dtPagoRetenNc.Rows(nFilas - 1)("Codcompra") = TextBox7.Tag
            dtPagoRetenNc.Rows(nFilas - 1)("CodNota") = CodNotaCredito
            dtPagoRetenNc.Rows(nFilas - 1)("CodReten") = 0
            dtPagoRetenNc.Rows(nFilas - 1)("CodAfectada") = 0

        Catch EX As Exception
            MsgBox(EX.ToString)
        Finally
        End Try
    End Sub

    Private Sub MakeDatasetPagoRetenNcBinds()

        Dim nFilas, CodAfectada, CodCompra, CodNCredito, CodReten As Integer

        If dsPagoRetenNc.Tables.Contains("dtPagoRetenNc") = False Then
            dsPagoRetenNc.Tables.Add(dtPagoRetenNc)
        End If

        Dim drr As SqlClient.SqlDataReader = sentRetencion.DsCargarPagoRetenNc(Val(TextBox4.Text))

        nFilas = 0

        Try
            While drr.Read
                Try
                    nFilas = nFilas + 1
                    Dim NewRow As DataRow

                    NewRow = dtPagoRetenNc.NewRow

                    dtPagoRetenNc.Rows.Add(NewRow)

                    CodAfectada = drr("CODAFECTADA")
                    CodCompra = drr("CODCOMPRA")
                    CodNCredito = drr("CODNCREDITO")
                    CodReten = drr("CODRETEN")

                    dtPagoRetenNc.Rows(nFilas - 1)("CodAfectada") = CodAfectada
                    dtPagoRetenNc.Rows(nFilas - 1)("Codcompra") = CodCompra
                    dtPagoRetenNc.Rows(nFilas - 1)("CodNota") = CodNCredito
                    dtPagoRetenNc.Rows(nFilas - 1)("CodReten") = CodReten

                Catch EX As Exception
                    MsgBox(EX.ToString)
                Finally
                End Try
            End While
        Catch EX As Exception
            MsgBox(EX.ToString)
        Finally
            drr.Close()
        End Try
    End Sub

    Private Sub MakeStyleCompra()
        Dim BuscarlineaTableStyle As New DataGridTableStyle

        With BuscarlineaTableStyle
            .MappingName = "dtCompras"
            .AlternatingBackColor = (Color.LightGray)

            Dim BuscarlineaTextBoxArea As DataGridTextBoxColumn

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "Compra"
                .HeaderText = "Compras"
                .Width = 50
                .Alignment = HorizontalAlignment.Center
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "TipoComprobante"
                .HeaderText = "Tipo"
                .Width = 50
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "NumCompra"
                .HeaderText = "Compra"
                .Width = 90
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "FechaCompra"
                .HeaderText = "Fecha"
                .Width = 90
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "TotalCompra"
                .HeaderText = "Importe"
                .Width = 100
                .Alignment = HorizontalAlignment.Right
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "TotalIva"
                .HeaderText = "Iva"
                .Width = 100
                .Alignment = HorizontalAlignment.Right
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "RetenCompra"
                .HeaderText = "RetenCompra"
                .Width = 110
                .Alignment = HorizontalAlignment.Right
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "Renta"
                .HeaderText = "Renta"
                .Width = 0
                .Alignment = HorizontalAlignment.Right
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "RetenCompraRenta"
                .HeaderText = "RetenCompraRenta"
                .Width = 0
                .Alignment = HorizontalAlignment.Right
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "MonedaCompra"
                .HeaderText = "Moneda"
                .Width = 70
                .Alignment = HorizontalAlignment.Right
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "Cot1Compra"
                .HeaderText = "Cot1Compra"
                .Width = 60
                .Alignment = HorizontalAlignment.Right
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "Cot2Compra"
                .HeaderText = "Cot2Compra"
                .Width = 60
                .Alignment = HorizontalAlignment.Right
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            .SelectionBackColor = Color.PaleGreen
        End With

        dgCompras.ReadOnly = True
        dgCompras.TableStyles.Clear()
        dgCompras.TableStyles.Add(BuscarlineaTableStyle)
    End Sub

    Private Sub MakeStylePagoRetenNc()
        Dim BuscarlineaTableStyle As New DataGridTableStyle

        With BuscarlineaTableStyle
            .MappingName = "dtPagoRetenNc"
            .AlternatingBackColor = (Color.LightGray)

            Dim BuscarlineaTextBoxArea As DataGridTextBoxColumn

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "CodAfectada"
                .HeaderText = "CodAfectada"
                .Width = 50
                .Alignment = HorizontalAlignment.Center
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "Codcompra"
                .HeaderText = "CodCompra"
                .Width = 50
                .Alignment = HorizontalAlignment.Center
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "CodNota"
                .HeaderText = "CodNota"
                .Width = 50
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            BuscarlineaTextBoxArea = New DataGridTextBoxColumn

            With BuscarlineaTextBoxArea
                .MappingName = "CodReten"
                .HeaderText = "CodReten"
                .Width = 50
            End With

            .GridColumnStyles.Add(BuscarlineaTextBoxArea)

            .SelectionBackColor = Color.PaleGreen
        End With

        dgPagoRetenNc.ReadOnly = True
        dgPagoRetenNc.TableStyles.Clear()
        dgPagoRetenNc.TableStyles.Add(BuscarlineaTableStyle)
    End Sub


    Private Sub MakeTableCompras()

        dtCompras = New DataTable("dtCompras")

        dtCompras.Clear()

        Dim myPK(1) As DataColumn

        'Creating table columns
        Dim Compra As DataColumn = New DataColumn("Compra", System.Type.GetType("System.String"))
        Dim CodCompra As DataColumn = New DataColumn("CodCompra", System.Type.GetType("System.String"))
        Dim TipoComprobante As DataColumn = New DataColumn("TipoComprobante", System.Type.GetType("System.String"))
        Dim NumCompra As DataColumn = New DataColumn("NumCompra", System.Type.GetType("System.String"))
        Dim FechaCompra As DataColumn = New DataColumn("Fechacompra", System.Type.GetType("System.String"))
        Dim TotalCompra As DataColumn = New DataColumn("TotalCompra", System.Type.GetType("System.String"))
        Dim Aux As DataColumn = New DataColumn("Aux", System.Type.GetType("System.String"))
        Dim BaseAfecta As DataColumn = New DataColumn("BaseAfecta", System.Type.GetType("System.String"))
        Dim TotalSinIva As DataColumn = New DataColumn("TotalSinIva", System.Type.GetType("System.String"))
        Dim TotalIva As DataColumn = New DataColumn("TotalIva", System.Type.GetType("System.String"))
        Dim RetenCompra As DataColumn = New DataColumn("RetenCompra", System.Type.GetType("System.String"))
        Dim Renta As DataColumn = New DataColumn("Renta", System.Type.GetType("System.String"))
        Dim RetenCompraRenta As DataColumn = New DataColumn("RetenCompraRenta", System.Type.GetType("System.String"))
        Dim MonedaCompra As DataColumn = New DataColumn("MonedaCompra", System.Type.GetType("System.String"))
        Dim Cot1Compra As DataColumn = New DataColumn("Cot1Compra", System.Type.GetType("System.String"))
        Dim Cot2Compra As DataColumn = New DataColumn("Cot2Compra", System.Type.GetType("System.String"))

        dtCompras.Columns.Add(Compra)
        dtCompras.Columns.Add(CodCompra)
        dtCompras.Columns.Add(TipoComprobante)
        dtCompras.Columns.Add(NumCompra)
        dtCompras.Columns.Add(FechaCompra)
        dtCompras.Columns.Add(TotalCompra)
        dtCompras.Columns.Add(Aux)
        dtCompras.Columns.Add(BaseAfecta)
        dtCompras.Columns.Add(TotalSinIva)
        dtCompras.Columns.Add(TotalIva)
        dtCompras.Columns.Add(RetenCompra)
        dtCompras.Columns.Add(RetenCompraRenta)
        dtCompras.Columns.Add(Renta)
        dtCompras.Columns.Add(MonedaCompra)
        dtCompras.Columns.Add(Cot1Compra)
        dtCompras.Columns.Add(Cot2Compra)

    End Sub

    Private Sub MakeTablePagoRetenNc()

        dtPagoRetenNc = New DataTable("dtPagoRetenNc")

        dtPagoRetenNc.Clear()

        'Creating table columns
        Dim CodAfectada As DataColumn = New DataColumn("CodAfectada", System.Type.GetType("System.String"))
        Dim Codcompra As DataColumn = New DataColumn("Codcompra", System.Type.GetType("System.String"))
        Dim CodNota As DataColumn = New DataColumn("CodNota", System.Type.GetType("System.String"))
        Dim CodReten As DataColumn = New DataColumn("CodReten", System.Type.GetType("System.String"))

        dtPagoRetenNc.Columns.Add(CodAfectada)
        dtPagoRetenNc.Columns.Add(Codcompra)
        dtPagoRetenNc.Columns.Add(CodNota)
        dtPagoRetenNc.Columns.Add(CodReten)

    End Sub


    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Dim filas As Integer
        Dim Cod As String

        filas = dtCompras.Rows.Count

        If TextBox18.Tag = 0 Then
            Mensaje("Debe ingresar moneda..")
            TextBox18.Focus()
            Exit Sub
        End If

        If FlatCheckBox2.Checked = False And FlatCheckBox1.Checked = False Then
            Mensaje("Debe seleccionar un Tipo de Impuesto Retenido")
            FlatCheckBox2.Focus()
            Exit Sub
        End If

        If TextBox6.Text = "" Then Exit Sub

        If TextBox7.Text <> "" Then

            Dim n As Integer
            For n = 1 To filas
                If dtCompras.Rows(n - 1)("NumCompra") = TextBox7.Text And dtCompras.Rows(n - 1)("TipoComprobante") = TextBox6.Text Then
                    Mensaje("Factura ya ingresada")
                    TextBox7.Text = ""
                    TextBox6.Text = ""
                    TextBox6.Focus()
                    Exit Sub
                End If
            Next

            Cod = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox6.Text, EmpCodigo)
            TextBox7.Tag = sentFuncion.Validar_Tabla("CODCOMPRA ", "COMPRAS", "NUMCOMPRA", TextBox7.Text, EmpCodigo & " and CODCOMPROBANTE = " & Cod & " AND CODPROVEEDOR =" & TextBox10.Tag & " ")

            CodRetencion = sentFuncion.Validar_Tabla_Sin_Empresa("CODRETEN", "PAGORETENFACTURA", "CODCOMPRA", TextBox7.Tag)

            drr = sentRetencion.DsObtenerCodNotaCredito(TextBox7.Tag, EmpCodigo)

            Try
                ' A purchase already withheld or not found is refused below: its credit notes add no row.
                While CodRetencion = 0 AndAlso Val(TextBox7.Tag) <> 0 AndAlso drr.Read
                    CodNotaCredito = drr("CODIGO")

                    MakeDatasetPagoRetenNc()
                    Mostrar_datagrid_Pago()

                End While
            Catch EX As Exception
                MsgBox(EX.ToString)
            Finally
                drr.Close()
            End Try

            If CodRetencion <> 0 Then

                CodRetencion = sentFuncion.Validar_Tabla_Sin_Empresa("NUMRETEN", "PAGORETENCION", "CODRETEN", CodRetencion)

                Mensaje("Compra retenida en el comprobante Nº " & CodRetencion & " ")

                TextBox6.Text = ""
                TextBox7.Text = ""
                TextBox6.Focus()

                Exit Sub
            End If

            If TextBox7.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox7.Text = ""
                TextBox6.Text = ""
                TextBox6.Focus()
                Exit Sub

            Else

                Cargar()

            End If

        End If


        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)


    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            If TextBox6.Text = "" And TextBox7.Text = "" And dtCompras.Rows.Count <> 0 Then
                TextBox9.Focus()
            Else
                TextBox6.Focus()
            End If
        End If

        If KeyAscii = 42 Then
            Dim SentFunc As New Funcion.Funcion
            CodigoBus = "C.CODCOMPRA"
            DescripcionBus = "CONVERT(VARCHAR(20),OP.NROORDEN) +' '+ 'OP'"
            NumCodigoBus = "RTRIM(ISNULL(C.NUMCOMPRA, ''))+ ' '+ 'Nro Factura'"
            NombreTablaBus = "COMPRAS C, ORDENPAGO OP, PROVEEDOR P"
            Dim Buscador As New BuscarCodigo
            Buscador.Text = "Compras"
            Buscador.sentencia_where = "P.CODPROVEEDOR = C.CODPROVEEDOR AND C.CODCOMPRA = OP.CODCOMPRA AND C.CODPROVEEDOR =" & TextBox10.Tag & " AND C.CODCOMPRA NOT IN(SELECT CODCOMPRA FROM PAGORETENFACTURA) AND C.CODEMPRESA =" 'es para los proyectos que tienen filtros extras
            Buscador.ShowDialog()
            If Buscador.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim bus As Parametros
                Dim Codi As Integer
                bus = Buscador.ResultadoBusqueda
                TextBox7.Tag = bus.CodBuscar
                Codi = Val(TextBox7.Tag)
                TextBox7.Text = sentFuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Codi, EmpCodigo)
            End If
            Buscador.Dispose()
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated

        If Me.cmdGrabar.Enabled = True Then
            If Me.cmdGrabar.Text = "&Grabar" Then
                TextBox10.Text = TextBox10.Text.ToUpper
                TextBox10.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox10.Text, EmpCodigo)

                If TextBox10.Tag = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")
                    TextBox10.Text = ""
                    TextBox10.Focus()
                Else
                    TextBox1.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", TextBox10.Text, EmpCodigo)
                    TextBox2.Text = sentFuncion.Descripcion_Tabla("RUC", "PROVEEDOR", "NUMPROVEEDOR", TextBox10.Text, EmpCodigo)
                    TextBox3.Text = sentFuncion.Descripcion_Tabla("DIRECCION", "PROVEEDOR", "NUMPROVEEDOR", TextBox10.Text, EmpCodigo)
                End If
            End If
        End If

    End Sub

    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            TextBox2.Focus()
        End If

        If KeyAscii = 42 Then
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)",
                         "CODPROVEEDOR",
                         "NUMPROVEEDOR",
                         "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")

            If Campo_clave_tablas = 0 Then
                TextBox10.Tag = 0
                TextBox1.Text = ""
                TextBox2.Text = ""
                TextBox3.Text = ""
            Else
                TextBox10.Tag = Campo_clave_tablas
                TextBox10.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                TextBox1.Text = sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                TextBox2.Text = sentFuncion.Descripcion_Tabla("RUC", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                TextBox3.Text = sentFuncion.Descripcion_Tabla("DIRECCION", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If

            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not IsDate(TextBox11.Text) Then
            Mensaje("Fecha no valida..Verifique!!!")
            TextBox11.Focus()
        End If
    End Sub

    Private Sub Limpiar_dgCompras()
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox12.Text = ""
        TxtMoneda11.Text = 0
        TxtMoneda23.Text = 0
        TxtMoneda1.Text = 0
        TxtMoneda19.Text = 0
        TxtMoneda20.Text = 0
        TxtMoneda21.Text = 0
        TxtMoneda15.Text = 0
        TxtMoneda26.Text = 0
        TxtMoneda14.Text = ""
        TextBox15.Text = ""
    End Sub


    Private Sub dgCompras_MouseUp(sender As Object, e As MouseEventArgs) Handles dgCompras.MouseUp
        If Me.cmdGrabar.Enabled = True Or Me.cmdGrabar.Text = "&Grabar Mod." Then

            Try
                Dim grid2 As DataGrid
                grid2 = CType(sender, DataGrid)
                Dim myHT2 As DataGrid.HitTestInfo
                myHT2 = grid2.HitTest(e.X, e.Y)
                Linea = dgCompras.Item(myHT2.Row, 0)
                dgCompras.Select(myHT2.Row)
                cargarlinea()
            Catch EX As Exception
            Finally
            End Try
        End If
    End Sub

End Class
