' Loads the debit rows tied to a receipt into an invoice grid, and builds, fills, styles and edits
' the table of payment lines entered on the form. CargarFacturaAfectada reads rows from the
' database, or from a reader it is given. It stages each row in the invoice text boxes and hands
' it to MakeDatasetFacturas. crearTablaFormaPago must run before MakeDatasetFormaPago, which
' copies the payment text boxes into detFormaPago: as a new line, or over line LineaFP when
' EstadoFP is 2. MakeStyleFormaPago decides which detFormaPago columns dgformas shows, and
' MoverLineaDeb frames a control with six line controls.
Imports System.Data.SqlClient
Partial Public Class Raltetix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call rebuilds myDataSet2 and its invoice table from scratch, so the grid ends up
    ''' holding only this reader's rows. The reader is closed in the Finally block in both cases,
    ''' including a reader passed in by the caller, so the caller must not use it afterwards.
    ''' </summary>
    Private Sub CargarFacturaAfectada(Optional ByVal lector As SqlDataReader = Nothing)
        myDataSet2 = New DataSet()
        ' The table must exist before the loop, since MakeDatasetFacturas adds each staged row to
        ' it.
        MakeTableFacturas()
        ' Without a reader, the invoices of the receipt shown: TextBox1 must hold a number, because
        ' CLng throws on empty or non-numeric text.
        Dim myReader As SqlDataReader = If(lector, Me.SentRaltetix.Raltetix_FacturaAfectada(CLng(Me.TextBox1.Text), Principal.EmpCodigo))
        ' Clears the staging boxes before the first row. Each row is then copied into them, pushed
        ' by MakeDatasetFacturas and cleared again.
        limpiarFactura()
        Try
            While myReader.Read()
                TextBox17.Text = myReader("NUMTIPOCOMPRO")
                TextBox23.Text = myReader("DESCOMPROBANTE")
                TextBox18.Text = myReader("NUMCOMPRA")
                TextBox18.Tag = myReader("CODCOMPRA")

                TextBox20.Text = myReader("NUMMONEDADEB")
                TextBox20.Tag = myReader("CODMONEDADEBITO")

                TextBox19.Text = myReader("NUMEROCUOTA") ' sin cuota
                ' The installment Tag is forced to 0 whatever NUMEROCUOTA holds; only the
                ' displayed text comes from the row.
                TextBox19.Tag = 0
                'paso cambio por un problema con la cotizacion del debito que i
                ' depende de la moneda llevando a ecuaciones extrañas ene le codigo
                TxtMoneda13.Text = myReader("IMPORTEDEBITO")

                TxtMoneda11.Text = myReader("COTIZACION1DEBITO")
                ' TxtMoneda9 holds the amount in the receipt's currency. It stays unchanged when
                ' the debit currency code in TextBox20.Tag equals the receipt's code in
                ' TextBox6.Tag, and otherwise is converted through both rates.
                TxtMoneda9.Text = myReader("IMPORTEDEBITO")
                ' Both Tags are Objects, so this is a late-bound comparison of whatever codes were
                ' stored in them.
                If TextBox20.Tag <> TextBox6.Tag Then
                    ' For example, a debit of 100 at COTIZACION1DEBITO 20 against COTIZACIONRECIBO
                    ' 1 gives 100 × 20 / 1 = 2000, rounded to cantdecimalRecibo places.
                    TxtMoneda9.Text = Math.Round(TxtMoneda13.Text * TxtMoneda11.Text / myReader("COTIZACIONRECIBO"), Me.cantdecimalRecibo)
                End If
                TxtMoneda14.Text = myReader("IMPORTEDEBITO")
                TxtMoneda11.TextoSQL(TxtMoneda11.Text)
                TxtMoneda13.TextoSQL(TxtMoneda13.Text)
                TxtMoneda9.TextoSQL(TxtMoneda9.Text)
                TxtMoneda14.TextoSQL(TxtMoneda14.Text)
                ' MakeDatasetFacturas must run while the boxes still hold this row, before
                ' limpiarFactura empties them for the next one.
                MakeDatasetFacturas()
                limpiarFactura()
            End While
        Finally
            ' Runs even if a conversion inside the loop throws, so the connection's reader is
            ' never left open.
            myReader.Close()
        End Try
        MakeStyleFacturas()
        ' The grid is bound only once every row has been added and the style set.
        Me.dgFacturas.DataSource = Me.myDataSet2.tables("detFactura")
    End Sub

    ''' <summary>
    ''' Builds a new empty detFormaPago table. Amounts and rates are text columns, while line
    ''' numbers, codes and decimal counts are Int64. Column order differs from declaration order
    ''' (CodTipoPago before DesPago, NumeroCheque before CodBanco), which matters only for access by
    ''' position; the code here always uses names. The table is not placed in myDataSet here,
    ''' because MakeDatasetFormaPago adds it on the first line.
    ''' </summary>
    Private Sub crearTablaFormaPago()
        detFormaPago = New DataTable("detFormaPago")
        Dim Lin As New DataColumn("Lin", GetType(System.Int64))
        Dim TipoPago As New DataColumn("TipoPago", GetType(System.String))
        Dim DesPago As New DataColumn("DesPago", GetType(System.String))
        Dim CodTipoPago As New DataColumn("CodTipoPago", GetType(System.Int64))
        Dim Moneda As New DataColumn("Moneda", GetType(System.String))
        Dim DesMoneda As New DataColumn("DesMoneda", GetType(System.String))
        Dim CodMoneda As New DataColumn("CodMoneda", GetType(System.Int64))
        Dim Importe As New DataColumn("Importe", GetType(System.String))
        Dim ImpRecibo As New DataColumn("ImpRecibo", GetType(System.String))
        Dim Cotizacion1 As New DataColumn("Cotizacion1", GetType(System.String))
        Dim Cotizacion2 As New DataColumn("Cotizacion2", GetType(System.String))
        Dim CantidadDecimales As New DataColumn("CantidadDecimales", GetType(System.Int64))
        Dim ImporteMonedaPrincipal As New DataColumn("ImporteMonedaPrincipal", GetType(System.String))
        Dim DecimalMonedaPrincipal As New DataColumn("DecimalMonedaPrincipal", GetType(System.String))
        Dim NumBanco As New DataColumn("NumBanco", GetType(System.String))
        Dim DesBanco As New DataColumn("DesBanco", GetType(System.String))
        Dim CodBanco As New DataColumn("CodBanco", GetType(System.Int64))
        Dim NumeroCheque As New DataColumn("NumeroCheque", GetType(System.String))
        Dim Vencimiento As New DataColumn("Vencimiento", GetType(System.String))
        Dim Beneficiario As New DataColumn("Beneficiario", GetType(System.String))
        detFormaPago.Columns.Add(Lin)
        detFormaPago.Columns.Add(TipoPago)
        detFormaPago.Columns.Add(CodTipoPago)
        detFormaPago.Columns.Add(DesPago)
        detFormaPago.Columns.Add(Moneda)
        detFormaPago.Columns.Add(DesMoneda)
        detFormaPago.Columns.Add(CodMoneda)
        detFormaPago.Columns.Add(Importe)
        detFormaPago.Columns.Add(ImpRecibo)
        detFormaPago.Columns.Add(Cotizacion1)
        detFormaPago.Columns.Add(Cotizacion2)
        detFormaPago.Columns.Add(CantidadDecimales)
        detFormaPago.Columns.Add(ImporteMonedaPrincipal)
        detFormaPago.Columns.Add(DecimalMonedaPrincipal)
        detFormaPago.Columns.Add(NumBanco)
        detFormaPago.Columns.Add(DesBanco)
        detFormaPago.Columns.Add(NumeroCheque)
        detFormaPago.Columns.Add(CodBanco)
        detFormaPago.Columns.Add(Vencimiento)
        detFormaPago.Columns.Add(Beneficiario)
        ' The till and expense concept of a cash line, which Insertar_Recibo writes to CAJAEGRESOS.
        detFormaPago.Columns.Add("NumCaja", GetType(System.Int64))
        detFormaPago.Columns.Add("CodConcepto", GetType(System.Int64))
    End Sub

    ''' <summary>
    ''' Writes the payment text boxes into detFormaPago and disables TextBox6, TxtMoneda25 and
    ''' TxtMoneda26, so those values stay fixed for the lines that follow. crearTablaFormaPago must
    ''' have run first, or detFormaPago is Nothing.
    ''' </summary>
    Private Sub MakeDatasetFormaPago()
        Me.TextBox6.Enabled = False
        Me.TxtMoneda25.Enabled = False
        Me.TxtMoneda26.Enabled = False
        ' An empty amount becomes 0 so the arithmetic below does not fail on empty text.
        ' TxtMoneda5 and TxtMoneda25 get no such default and must hold numbers.
        If Me.TxtMoneda4.Text.Length() = 0 Then
            Me.TxtMoneda4.Text = 0
        End If
        If Me.TextBox6.Text.Length() = 0 Then
            Me.TextBox6.Text = 0
        End If
        Dim Importerecibo As Decimal
        ' Converts the amount to the receipt's currency as amount × TxtMoneda5 / TxtMoneda25. For
        ' example, 100 × 20 / 1 = 2000, rounded to cantdecimalRecibo places.
        Importerecibo = Math.Round(Me.TxtMoneda4.Text * Me.TxtMoneda5.Text / Me.TxtMoneda25.Text, cantdecimalRecibo)
        Dim CantDecimal As Long
        CantDecimal = DecimalMoneda(Me.TextBox50.Tag)
        Dim ImporteMonedaPrincipal As Decimal
        ' The same amount in the main currency, without the receipt divisor: 100 × 20 = 2000,
        ' rounded to candecimalMonedaPrincipal places.
        ImporteMonedaPrincipal = Math.Round(Me.TxtMoneda4.Text * Me.TxtMoneda5.Text, candecimalMonedaPrincipal)
        ' The table joins myDataSet only when no table of that name is there yet, so later calls
        ' reuse it.
        If Me.myDataSet.Tables.Contains("detFormaPago") = False Then
            Me.myDataSet.Tables.Add(Me.detFormaPago)
        End If
        ' EstadoFP = 2 means LineaFP names a 1-based line to overwrite. Its Lin is kept, and both
        ' markers are reset to 0 afterwards so the next call adds a new line. This path does not
        ' touch NumCaja or CodConcepto.
        If EstadoFP = 2 Then
            detFormaPago.Rows(LineaFP - 1)("TipoPago") = Me.TextBox51.Text
            detFormaPago.Rows(LineaFP - 1)("CodTipoPago") = Me.TextBox51.Tag
            detFormaPago.Rows(LineaFP - 1)("DesPago") = Me.TextBox24.Text
            detFormaPago.Rows(LineaFP - 1)("Moneda") = Me.TextBox50.Text
            detFormaPago.Rows(LineaFP - 1)("DesMoneda") = Me.TextBox25.Text
            detFormaPago.Rows(LineaFP - 1)("CodMoneda") = Me.TextBox50.Tag
            detFormaPago.Rows(LineaFP - 1)("Cotizacion1") = Me.TxtMoneda5.Text
            detFormaPago.Rows(LineaFP - 1)("Cotizacion2") = Me.TxtMoneda6.Text
            detFormaPago.Rows(LineaFP - 1)("Importe") = Me.TxtMoneda4.Text
            detFormaPago.Rows(LineaFP - 1)("ImpRecibo") = Importerecibo
            detFormaPago.Rows(LineaFP - 1)("CantidadDecimales") = CantDecimal
            detFormaPago.Rows(LineaFP - 1)("ImporteMonedaPrincipal") = ImporteMonedaPrincipal
            detFormaPago.Rows(LineaFP - 1)("DecimalMonedaPrincipal") = candecimalMonedaPrincipal
            detFormaPago.Rows(LineaFP - 1)("NumBanco") = Me.TextBox7.Text
            detFormaPago.Rows(LineaFP - 1)("DesBanco") = Me.TextBox8.Text
            detFormaPago.Rows(LineaFP - 1)("NumeroCheque") = Me.TextBox11.Text
            detFormaPago.Rows(LineaFP - 1)("CodBanco") = Me.TextBox7.Tag
            detFormaPago.Rows(LineaFP - 1)("Vencimiento") = Me.TextBox13.Text
            detFormaPago.Rows(LineaFP - 1)("Beneficiario") = Me.TextBox14.Text
            LineaFP = 0
            EstadoFP = 0
        Else
            ' Lin is one more than the row count, so lines are numbered 1, 2, 3 and so on. The new
            ' row sits at index Lin - 1 right after Rows.Add.
            Dim Lin As Integer = detFormaPago.Rows.Count + 1
            Dim fila As DataRow
            fila = detFormaPago.NewRow
            fila("Lin") = Lin
            detFormaPago.Rows.Add(fila)
            detFormaPago.Rows(Lin - 1)("TipoPago") = Me.TextBox51.Text
            detFormaPago.Rows(Lin - 1)("CodTipoPago") = Me.TextBox51.Tag
            detFormaPago.Rows(Lin - 1)("DesPago") = Me.TextBox24.Text
            detFormaPago.Rows(Lin - 1)("Moneda") = Me.TextBox50.Text
            detFormaPago.Rows(Lin - 1)("DesMoneda") = Me.TextBox25.Text
            detFormaPago.Rows(Lin - 1)("CodMoneda") = Me.TextBox50.Tag
            detFormaPago.Rows(Lin - 1)("Cotizacion1") = Me.TxtMoneda5.Text
            detFormaPago.Rows(Lin - 1)("Cotizacion2") = Me.TxtMoneda6.Text
            detFormaPago.Rows(Lin - 1)("Importe") = Me.TxtMoneda4.Text
            detFormaPago.Rows(Lin - 1)("ImpRecibo") = Importerecibo
            detFormaPago.Rows(Lin - 1)("CantidadDecimales") = CantDecimal
            detFormaPago.Rows(Lin - 1)("ImporteMonedaPrincipal") = ImporteMonedaPrincipal
            detFormaPago.Rows(Lin - 1)("DecimalMonedaPrincipal") = candecimalMonedaPrincipal
            detFormaPago.Rows(Lin - 1)("NumBanco") = Me.TextBox7.Text
            detFormaPago.Rows(Lin - 1)("DesBanco") = Me.TextBox8.Text
            detFormaPago.Rows(Lin - 1)("NumeroCheque") = Me.TextBox11.Text
            detFormaPago.Rows(Lin - 1)("CodBanco") = Me.TextBox7.Tag
            detFormaPago.Rows(Lin - 1)("Vencimiento") = Me.TextBox13.Text
            detFormaPago.Rows(Lin - 1)("Beneficiario") = Me.TextBox14.Text
            ' NumCaja and CodConcepto are stored only when nonzero; otherwise the cells stay
            ' DBNull.
            If NumCaja <> 0 Then detFormaPago.Rows(Lin - 1)("NumCaja") = NumCaja
            If CodConcepto <> 0 Then detFormaPago.Rows(Lin - 1)("CodConcepto") = CodConcepto
        End If
    End Sub

    ''' <summary>
    ''' Only the 13 columns styled below are shown by dgformas. The codes, receipt amount, decimal
    ''' counts, main-currency amount, NumCaja and CodConcepto stay in detFormaPago but are not
    ''' displayed.
    ''' </summary>
    Private Sub MakeStyleFormaPago()
        Dim tableStyle As New DataGridTableStyle()
        ' le indico el origen de los datos que contendra el DataGrid
        tableStyle.MappingName = "detFormaPago"
        'estilo de la llinea alternada
        tableStyle.AlternatingBackColor = Color.LightGray
        ' creo un nuevo TextBoxColumn
        '1ª Columna
        Dim columnStyle As New DataGridTextBoxColumn()
        ' Nombre de la columna dentro del DataSet
        columnStyle.MappingName = "Lin"
        ' Titulo que aparecera en el grid
        columnStyle.HeaderText = "Lin"
        ' Ancho de la columna en funcion de la propiedad width
        columnStyle.Width = 20
        ' Añado la columna al DataGridTableStyle
        tableStyle.GridColumnStyles.Add(columnStyle)
        '2ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "TipoPago"
        columnStyle.HeaderText = "F.C."
        columnStyle.Width = 60
        tableStyle.GridColumnStyles.Add(columnStyle)
        '3ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "DesPago"
        columnStyle.HeaderText = "Forma de Pago"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        '4ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "Moneda"
        columnStyle.HeaderText = "Moneda"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        '5ª Columna
        columnStyle = New DataGridTextBoxColumn()
        ' DesMoneda is given no HeaderText, unlike every other styled column.
        columnStyle.MappingName = "DesMoneda"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        '6ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "Cotizacion1"
        columnStyle.HeaderText = "Cotizacion 1"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        '7ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "Cotizacion2"
        columnStyle.HeaderText = "Cotizacion 2"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        '8ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "Importe"
        columnStyle.HeaderText = "Importe"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        '9ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "NumBanco"
        columnStyle.HeaderText = "Banco"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        '10ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "DesBanco"
        columnStyle.HeaderText = "Descripcion"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        '11ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "NumeroCheque"
        columnStyle.HeaderText = "Numero de Cheque"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        '12ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "Vencimiento"
        columnStyle.HeaderText = "Vencimiento"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        '13ª Columna
        columnStyle = New DataGridTextBoxColumn()
        columnStyle.MappingName = "Beneficiario"
        columnStyle.HeaderText = "Beneficiario"
        columnStyle.Width = 90
        tableStyle.GridColumnStyles.Add(columnStyle)
        tableStyle.SelectionBackColor = Color.PaleGreen
        ' The grid is read-only, so lines change only through MakeDatasetFormaPago.
        Me.dgformas.ReadOnly = True
        ' Clearing first means that repeated calls replace the detFormaPago style instead of
        ' adding a second one.
        Me.dgformas.TableStyles.Clear()
        Me.dgformas.TableStyles.Add(tableStyle)
    End Sub

    ''' <summary>
    ''' Draws a frame of six line controls around Objeto that reaches 25 pixels above it, shown or
    ''' hidden by Mostrar. Objeto is late-bound and must expose Location, Width and Height.
    ''' </summary>
    Public Sub MoverLineaDeb(ByVal Objeto As Object, ByVal Mostrar As Boolean)
        ' Brought to the front so the frame draws over the controls it surrounds.
        Me.linea11.BringToFront()
        Me.Linea12.BringToFront()
        Me.linea13.BringToFront()
        Me.linea14.BringToFront()
        Me.linea15.BringToFront()
        Me.linea16.BringToFront()
        ' Bounds are set below even when Mostrar is False, so a hidden frame still moves with the
        ' last control passed.
        Me.linea11.Visible = Mostrar
        Me.Linea12.Visible = Mostrar
        Me.linea13.Visible = Mostrar
        Me.linea14.Visible = Mostrar
        Me.linea15.Visible = Mostrar
        Me.linea16.Visible = Mostrar
        ' For Objeto at (100, 50) sized 80 × 20, the pieces are: left edge at x 98, y 25–70;
        ' bottom at y 69, x 98–182; right edge at x 179, y 48–70; a short top piece at y 48, x
        ' 164–179; a step up at x 162, y 25–50; and the upper edge at y 25, x 98–162.
        Me.linea11.SetBounds((Objeto.Location.X - 2), (Objeto.Location.Y - 25), 3, 45)
        ' The bottom edge is placed a fixed 19 pixels below Objeto's top rather than from its
        ' Height, while the right edge uses Height.
        Me.Linea12.SetBounds((Objeto.Location.X - 2), (Objeto.Location.Y + 19), (Objeto.Width + 4), 3)
        Me.linea13.SetBounds((Objeto.Location.X + Objeto.Width - 1), (Objeto.Location.Y - 2), 3, (Objeto.Height + 2))
        Me.linea14.SetBounds((Objeto.Location.X + Objeto.Width - 16), (Objeto.Location.Y - 2), 15, 3)
        Me.linea15.SetBounds((Objeto.Location.X + Objeto.Width - 18), (Objeto.Location.Y - 25), 3, 25)
        Me.linea16.SetBounds((Objeto.Location.X - 2), (Objeto.Location.Y - 25), (Objeto.Width - 16), 3)
    End Sub

End Class
