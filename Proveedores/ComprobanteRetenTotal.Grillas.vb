Imports System.Data.SqlClient
Partial Public Class ComprobanteRetenTotal
    Inherits System.Windows.Forms.Form

    Private Sub MakeDatasetcompras()

        If dsCompras.Tables.Contains("dtCompras") = False Then
            dsCompras.Tables.Add(dtCompras)
        End If
        Dim I As Integer
        Try
            I = dtCompras.Rows.Count + 1
            If condicion = False Then

                'se agregan campos de la facturas al datatable compras
                Dim newrow As DataRow
                newrow = dtCompras.NewRow
                dtCompras.Rows.Add(newrow)
                dtCompras.Rows(I - 1)("Compra") = I
                dtCompras.Rows(I - 1)("CodCompra") = CODCOMPRA
                dtCompras.Rows(I - 1)("TipoComprobante") = numComprobante
                dtCompras.Rows(I - 1)("NumCompra") = NUMCOMPRA
                dtCompras.Rows(I - 1)("FechaCompra") = FechaCompra
                dtCompras.Rows(I - 1)("RetenCompra") = CDbl(TxtMoneda14.Text) * CDbl(TxtMoneda10.Text) / 100
                dtCompras.Rows(I - 1)("Aux") = TOTALRETEN
                dtCompras.Rows(I - 1)("BaseAfecta") = BASEAFECTA
                dtCompras.Rows(I - 1)("TotalSinIva") = TOTALSINIVA
                dtCompras.Rows(I - 1)("TotalCompra") = TxtMoneda1.Text
                dtCompras.Rows(I - 1)("TotalIva") = TxtMoneda14.Text
                dtCompras.Rows(I - 1)("Renta") = TxtMoneda24.Text

                dtCompras.Rows(I - 1)("MonedaCompra") = MONEDACOMPRASTR
                dtCompras.Rows(I - 1)("Cot1Compra") = Cot1Compra
                dtCompras.Rows(I - 1)("Cot2Compra") = Cot2Compra
                dtCompras.Rows(I - 1)("ImporteExenta") = EXENTA

            Else
                dgCompras.Item(cont, 8) = TxtMoneda23.Text
                cont += 1
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            TxtMoneda14.Text = 0

        End Try
    End Sub

    Private Sub MakeDatasetPagoRetenNc()

        If dsPagoRetenNc.Tables.Contains("dtPagoRetenNc") = False Then
            dsPagoRetenNc.Tables.Add(dtPagoRetenNc)
        End If
        Dim I As Integer

        Try
            I = dtPagoRetenNc.Rows.Count + 1

            'se agregan campos al datatable pago de retenciones sobre nc
            Dim newrow As DataRow
            newrow = dtPagoRetenNc.NewRow
            dtPagoRetenNc.Rows.Add(newrow)
            dtPagoRetenNc.Rows(I - 1)("Codcompra") = TextBox7.Tag
            dtPagoRetenNc.Rows(I - 1)("CodNota") = CodNotaCredito
            dtPagoRetenNc.Rows(I - 1)("CodReten") = 0
            dtPagoRetenNc.Rows(I - 1)("CodAfectada") = 0

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
        End Try
    End Sub

    Private Sub MakeDatasetPagoRetenNcBinds()

        If dsPagoRetenNc.Tables.Contains("dtPagoRetenNc") = False Then
            dsPagoRetenNc.Tables.Add(dtPagoRetenNc)
        End If
        Dim I, a, b, c, d As Integer
        Dim drct As SqlDataReader
        drct = sentRetencion.DsCargarPagoRetenNc(Val(TextBox4.Text))
        I = 0
        Try
            While drct.Read
                Try
                    I += 1
                    Dim newrow As DataRow
                    newrow = dtPagoRetenNc.NewRow
                    dtPagoRetenNc.Rows.Add(newrow)
                    a = drct.Item("CODAFECTADA")
                    b = drct.Item("CODCOMPRA")
                    c = drct.Item("CODNCREDITO")
                    d = drct.Item("CODRETEN")


                    dtPagoRetenNc.Rows(I - 1)("CodAfectada") = a
                    dtPagoRetenNc.Rows(I - 1)("Codcompra") = b
                    dtPagoRetenNc.Rows(I - 1)("CodNota") = c
                    dtPagoRetenNc.Rows(I - 1)("CodReten") = d
                Catch ex As Exception
                    MsgBox(ex.ToString)
                Finally
                End Try
            End While

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            drct.Close()
        End Try
    End Sub

    Private Sub MakeStyleCompra()

        Dim ts As New DataGridTableStyle
        'Creamos un nuevo estilo de tabla (control) Vacio..
        Dim tc As DataGridTextBoxColumn
        'Creamos  un control tabla de columnas en el dataGrid


        ts.MappingName = "dtCompras"
        'Aqui asignamos el Nombre que va a tener el control tablaStyle dentro del DataGrid
        'Posteriormente lo vamos a usar para llenarlo con sus columnas
        'Notas = El nombre de la tabla (control) debe ser el mismo que el que le asigne al DataTable
        ts.AlternatingBackColor = Color.LightGray

        'Luego creamos el control  tabla de columnas y le asignamos para cada columna uno con los siguientes parametros

        'columna de Compra..
        tc = New DataGridTextBoxColumn
        tc.MappingName = "Compra"
        tc.HeaderText = "Compras" 'Clolocamos el Titulo que queremos tener
        tc.Width = 50 'El ancho de la columna dentro del TabeStyle del Grid
        tc.Alignment = HorizontalAlignment.Center 'El alinemiento dentro del grid column

        ts.GridColumnStyles.Add(tc)
        'Por ultimo terminamos con el proceso añadiendo el control columna al control tabla

        'columna de Tipo de Comprobante
        tc = New DataGridTextBoxColumn
        tc.MappingName = "TipoComprobante"
        tc.HeaderText = "Tipo"
        tc.Width = 50
        ts.GridColumnStyles.Add(tc)
        'columnay de Numero de Compra
        tc = New DataGridTextBoxColumn
        tc.MappingName = "NumCompra"
        tc.HeaderText = "Compra"
        tc.Width = 90
        ts.GridColumnStyles.Add(tc)
        'columna de Fecha de COMPRA
        tc = New DataGridTextBoxColumn
        tc.MappingName = "FechaCompra"
        tc.HeaderText = "Fecha"
        tc.Width = 90
        ts.GridColumnStyles.Add(tc)

        'columnay de Importe de COMPRA
        tc = New DataGridTextBoxColumn
        tc.MappingName = "TotalCompra"
        tc.HeaderText = "Importe"
        tc.Width = 100
        tc.Alignment = HorizontalAlignment.Right
        ts.GridColumnStyles.Add(tc)


        'columna Exenta
        tc = New DataGridTextBoxColumn
        tc.MappingName = "ImporteExenta"
        tc.HeaderText = "Exenta."
        tc.Width = 90
        tc.Alignment = HorizontalAlignment.Right
        ts.GridColumnStyles.Add(tc)

        'columnay de Iva de COMPRA
        tc = New DataGridTextBoxColumn
        tc.MappingName = "TotalIva"
        tc.HeaderText = "Iva"
        tc.Width = 100
        tc.Alignment = HorizontalAlignment.Right
        ts.GridColumnStyles.Add(tc)

        'columnay de de retencion de COMPRA
        tc = New DataGridTextBoxColumn
        tc.MappingName = "RetenCompra"
        tc.HeaderText = "RetenCompra"
        tc.Width = 110
        tc.Alignment = HorizontalAlignment.Right
        ts.GridColumnStyles.Add(tc)

        tc = New DataGridTextBoxColumn
        tc.MappingName = "Renta"
        tc.HeaderText = "Renta"
        tc.Width = 0
        tc.Alignment = HorizontalAlignment.Right
        ts.GridColumnStyles.Add(tc)

        tc = New DataGridTextBoxColumn
        tc.MappingName = "RetenCompraRenta"
        tc.HeaderText = "RetenCompraRenta"
        tc.Width = 0
        tc.Alignment = HorizontalAlignment.Right
        ts.GridColumnStyles.Add(tc)
        'columnay de Moneda
        tc = New DataGridTextBoxColumn
        tc.MappingName = "MonedaCompra"
        tc.HeaderText = "Moneda"
        tc.Width = 70
        tc.Alignment = HorizontalAlignment.Right
        ts.GridColumnStyles.Add(tc)

        'columnay de Cot1Compra
        tc = New DataGridTextBoxColumn
        tc.MappingName = "Cot1Compra"
        tc.HeaderText = "Cot1Compra"
        tc.Width = 60
        tc.Alignment = HorizontalAlignment.Right
        ts.GridColumnStyles.Add(tc)

        'columnay de Cot2Compra
        tc = New DataGridTextBoxColumn
        tc.MappingName = "Cot2Compra"
        tc.HeaderText = "Cot2Compra"
        tc.Width = 60
        tc.Alignment = HorizontalAlignment.Right
        ts.GridColumnStyles.Add(tc)

        ts.SelectionBackColor = Color.PaleGreen

        dgCompras.ReadOnly = True
        dgCompras.TableStyles.Clear()
        dgCompras.TableStyles.Add(ts)


    End Sub

    Private Sub MakeStylePagoRetenNc()

        Dim ts As New DataGridTableStyle
        'Creamos un nuevo estilo de tabla (control) Vacio..
        Dim tc As DataGridTextBoxColumn
        'Creamos  un control tabla de columnas en el dataGrid


        ts.MappingName = "dtPagoRetenNc"
        'Aqui asignamos el Nombre que va a tener el control tablaStyle dentro del DataGrid
        'Posteriormente lo vamos a usar para llenarlo con sus columnas
        'Notas = El nombre de la tabla (control) debe ser el mismo que el que le asigne al DataTable
        ts.AlternatingBackColor = Color.LightGray

        'Luego creamos el control  tabla de columnas y le asignamos para cada columna uno con los siguientes parametros

        'columna de CodAfectada..
        tc = New DataGridTextBoxColumn
        tc.MappingName = "CodAfectada"
        tc.HeaderText = "CodAfectada" 'Clolocamos el Titulo que queremos tener
        tc.Width = 50 'El ancho de la columna dentro del TabeStyle del Grid
        tc.Alignment = HorizontalAlignment.Center 'El alinemiento dentro del grid column

        ts.GridColumnStyles.Add(tc)
        'Por ultimo terminamos con el proceso añadiendo el control columna al control tabla

        'columna de Compra..
        tc = New DataGridTextBoxColumn
        tc.MappingName = "Codcompra"
        tc.HeaderText = "CodCompra" 'Clolocamos el Titulo que queremos tener
        tc.Width = 50 'El ancho de la columna dentro del TabeStyle del Grid
        tc.Alignment = HorizontalAlignment.Center 'El alinemiento dentro del grid column

        ts.GridColumnStyles.Add(tc)

        tc = New DataGridTextBoxColumn
        tc.MappingName = "CodNota"
        tc.HeaderText = "CodNota"
        tc.Width = 50

        ts.GridColumnStyles.Add(tc)

        tc = New DataGridTextBoxColumn
        tc.MappingName = "CodReten"
        tc.HeaderText = "CodReten"
        tc.Width = 50
        ts.GridColumnStyles.Add(tc)

        ts.SelectionBackColor = Color.PaleGreen

        dgPagoRetenNc.ReadOnly = True
        dgPagoRetenNc.TableStyles.Clear()
        dgPagoRetenNc.TableStyles.Add(ts)
    End Sub

    Private Sub MakeTableCompras()
        'este metodo se utiliza para construir el atributo 
        'dtCompras para esta compra de rentas  
        dtCompras = New DataTable("dtCompras")
        ' Declaración de las variables a tabla compra
        Dim Column, Column1, Column2 As DataColumn
        Dim PrimaryKeyColumns(1) As DataColumn
        dtCompras.Clear()

        Column = New DataColumn("Compra")
        Column.DataType = GetType(String)
        Dim CodCompra As DataColumn

        CodCompra = New DataColumn("CodCompra")
        CodCompra.DataType = GetType(String)
        Dim TipoComprobante As DataColumn

        TipoComprobante = New DataColumn("TipoComprobante")
        TipoComprobante.DataType = GetType(String)

        Column2 = New DataColumn("NumCompra")
        Column2.DataType = GetType(String)
        Dim FechaCompra As DataColumn
        FechaCompra = New DataColumn("Fechacompra")
        FechaCompra.DataType = GetType(String)

        Dim Coti As DataColumn
        Coti = New DataColumn("TotalCompra")
        Coti.DataType = GetType(String)

        Column1 = New DataColumn("Aux")
        Column1.DataType = GetType(String)
        Dim BaseAfecta As DataColumn
        BaseAfecta = New DataColumn("BaseAfecta")
        BaseAfecta.DataType = GetType(String)
        Dim CotiRetenSinIva As DataColumn
        CotiRetenSinIva = New DataColumn("TotalSinIva")
        CotiRetenSinIva.DataType = GetType(String)
        Dim CotiRetenIva As DataColumn
        CotiRetenIva = New DataColumn("TotalIva")
        CotiRetenIva.DataType = GetType(String)
        Dim RetenCompra As DataColumn
        RetenCompra = New DataColumn("RetenCompra")
        RetenCompra.DataType = GetType(String)

        Dim RetenCompraRenta As DataColumn
        RetenCompraRenta = New DataColumn("Renta")
        RetenCompraRenta.DataType = GetType(String)

        Dim RetenCompraRentaVerdadero As DataColumn
        RetenCompraRentaVerdadero = New DataColumn("RetenCompraRenta")
        RetenCompraRentaVerdadero.DataType = GetType(String)

        '-------------------------------------------------
        Dim MonedaCompra As DataColumn
        MonedaCompra = New DataColumn("MonedaCompra")
        MonedaCompra.DataType = GetType(String)

        Dim Cot1Compra As DataColumn
        Cot1Compra = New DataColumn("Cot1Compra")
        Cot1Compra.DataType = GetType(String)

        Dim Cot2Compra As DataColumn
        Cot2Compra = New DataColumn("Cot2Compra")
        Cot2Compra.DataType = GetType(String)
        Dim DEVO1PORC As DataColumn
        DEVO1PORC = New DataColumn("ImporteExenta")
        DEVO1PORC.DataType = GetType(String)


        'Aqui empieza a crear el dtCompras

        dtCompras.Columns.Add(Column)
        dtCompras.Columns.Add(CodCompra)
        dtCompras.Columns.Add(TipoComprobante)
        dtCompras.Columns.Add(Column2)
        dtCompras.Columns.Add(FechaCompra)
        dtCompras.Columns.Add(Coti)
        dtCompras.Columns.Add(Column1)
        dtCompras.Columns.Add(BaseAfecta)
        dtCompras.Columns.Add(DEVO1PORC)
        dtCompras.Columns.Add(CotiRetenSinIva)
        dtCompras.Columns.Add(CotiRetenIva)
        dtCompras.Columns.Add(RetenCompra)
        dtCompras.Columns.Add(RetenCompraRentaVerdadero)
        dtCompras.Columns.Add(RetenCompraRenta)

        dtCompras.Columns.Add(MonedaCompra)
        dtCompras.Columns.Add(Cot1Compra)
        dtCompras.Columns.Add(Cot2Compra)

    End Sub

    Private Sub MakeTablePagoRetenNc()
        'este metodo se utiliza para construir el atributo 
        'dtPagoRetenNc para esta compra de retenciones  
        dtPagoRetenNc = New DataTable("dtPagoRetenNc")
        ' Declaración de las variables a tabla compra
        Dim Column, Column1, Column2, Column3 As DataColumn
        dtPagoRetenNc.Clear()

        Column = New DataColumn("CodAfectada")
        Column.DataType = GetType(String)


        Column1 = New DataColumn("Codcompra")
        Column1.DataType = GetType(String)

        Column2 = New DataColumn("CodNota")
        Column2.DataType = GetType(String)

        Column3 = New DataColumn("CodReten")
        Column3.DataType = GetType(String)

        dtPagoRetenNc.Columns.Add(Column)
        dtPagoRetenNc.Columns.Add(Column1)
        dtPagoRetenNc.Columns.Add(Column2)
        dtPagoRetenNc.Columns.Add(Column3)

    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Dim codigo, Marca As String
        Dim I, K As Integer
        I = dtCompras.Rows.Count
        If TextBox18.Tag = 0 Then
            Mensaje("Debe ingresar moneda..")
            TextBox18.Focus()
            Exit Sub
        End If

        'verifica si el checbox del impeusto retenido esta seleccionado
        If FlatCheckBox2.Checked = False And FlatCheckBox1.Checked = False Then
            Mensaje("Debe seleccionar un Tipo de Impuesto Retenido")
            FlatCheckBox2.Focus()
            Exit Sub
        End If

        If TextBox6.Text = "" Then
            Exit Sub
        End If

        If TextBox7.Text <> "" Then

            'CONTROLA QUE EL NUMERO DE FACTURA Y EL TIPO DE COMPROBANTE 
            'NO SE REPITUAN
            For K = 1 To I
                If dtCompras.Rows(K - 1)("NumCompra") = TextBox7.Text And dtCompras.Rows(K - 1)("TipoComprobante") = TextBox6.Text Then
                    Mensaje("Factura ya ingresada")

                    TextBox7.Text = ""
                    TextBox6.Text = ""
                    TextBox6.Focus()
                    Exit Sub
                End If
            Next

            codigo = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox6.Text, Principal.EmpCodigo)
            TextBox7.Tag = sentFuncion.Validar_Tabla("CODCOMPRA ", "COMPRAS", "NUMCOMPRA", TextBox7.Text, Principal.EmpCodigo & " and CODCOMPROBANTE = " & codigo & " AND CODPROVEEDOR =" & TextBox10.Tag & " ")
            CodRetencion = sentFuncion.Validar_Tabla_Sin_Empresa("CODRETEN", "PAGORETENFACTURA", "CODCOMPRA", TextBox7.Tag)
            Marca = sentFuncion.Descripcion_Tabla("marcaretencion", "proveedor", "codproveedor", TextBox10.Tag, Principal.EmpCodigo)

            '--------- nota de Credito
            drr = sentRetencion.DsObtenerCodNotaCredito(TextBox7.Tag, Principal.EmpCodigo)
            Try
                ' A purchase refused below (already withheld, or not found) adds no credit-note row.
                While Not (CodRetencion <> 0 And Marca <> 1) AndAlso Val(TextBox7.Tag) <> 0 AndAlso drr.Read
                    CodNotaCredito = drr("CODIGO")
                    MakeDatasetPagoRetenNc()
                    Mostrar_datagrid_Pago()
                End While
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                drr.Close()
            End Try

            '-------------------
            If CodRetencion <> 0 And Marca <> 1 Then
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
            End If
            Cargar()
        End If
        make_total()
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim Codigo As Integer
        Dim Key As Short
        Key = Asc(e.KeyChar)
        If Key = 13 Then
            If TextBox6.Text = "" And TextBox7.Text = "" And dtCompras.Rows.Count <> 0 Then
                TextBox9.Focus()
                Exit Sub
            Else
                TextBox6.Focus()
            End If
        End If

        If Key = 42 Then
            Dim BuscarCodigo As BuscarCodigo
            Dim Funcion As New Funcion.Funcion

            Dim Marca As String
            Marca = sentFuncion.Descripcion_Tabla("marcaretencion", "proveedor", "codproveedor", TextBox10.Tag, Principal.EmpCodigo)


            If Marca = 1 Then
                Principal.CodigoBus = "C.CODCOMPRA"
                Principal.DescripcionBus = "CONVERT(VARCHAR(20),OP.NROORDEN) +' '+ 'OP'"

                Principal.NumCodigoBus = "RTRIM(ISNULL(C.NUMCOMPRA, ''))+ ' '+ 'Nro Factura'"
                Principal.NombreTablaBus = "COMPRAS C, ORDENPAGO OP, PROVEEDOR P"
                BuscarCodigo = New BuscarCodigo
                BuscarCodigo.Text = "Compras"
                BuscarCodigo.sentencia_where = "P.CODPROVEEDOR = C.CODPROVEEDOR AND C.CODCOMPRA = OP.CODCOMPRA AND C.CODPROVEEDOR =" & TextBox10.Tag & " AND (SELECT COUNT(CODCOMPRA) FROM PAGORETENFACTURA WHERE CODCOMPRA = C.CODCOMPRA)< 3 AND C.CODEMPRESA = "

            Else
                Principal.CodigoBus = "C.CODCOMPRA"
                Principal.DescripcionBus = "CONVERT(VARCHAR(20),OP.NROORDEN) +' '+ 'OP'"

                Principal.NumCodigoBus = "RTRIM(ISNULL(C.NUMCOMPRA, ''))+ ' '+ 'Nro Factura'"
                Principal.NombreTablaBus = "COMPRAS C, ORDENPAGO OP, PROVEEDOR P"

                BuscarCodigo = New BuscarCodigo
                BuscarCodigo.Text = "Compras"
                BuscarCodigo.sentencia_where = "P.CODPROVEEDOR = C.CODPROVEEDOR AND C.CODCOMPRA = OP.CODCOMPRA AND C.CODPROVEEDOR =" & TextBox10.Tag & " AND C.CODCOMPRA NOT IN(SELECT CODCOMPRA FROM PAGORETENFACTURA) AND C.CODEMPRESA ="
            End If

            BuscarCodigo.ShowDialog()
            If BuscarCodigo.DialogResult = DialogResult.OK Then
                Dim oParam As Parametros

                oParam = BuscarCodigo.ResultadoBusqueda
                TextBox7.Tag = oParam.CodBuscar
                Codigo = Val(TextBox7.Tag)
                TextBox7.Text = sentFuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Codigo, Principal.EmpCodigo)
            End If
            BuscarCodigo.Dispose()
            e.Handled = True
        End If

        If Key = 0 Then
            e.Handled = True
        End If
    End Sub

End Class
