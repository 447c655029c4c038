' The pieces of Raltetix_hasta_29112021_EB_bkp (a dated copy of the screen Raltetix) that no other
' piece held: its constructor, the cash box of a payment line, and the methods it calls as Raltetix has them.

Imports System.Data.SqlClient
Partial Public Class Raltetix_hasta_29112021_EB_bkp
    Inherits System.Windows.Forms.Form

    ''' <summary>The cash box of a cash payment line: its code (NUMCAJA) and its number.</summary>
    Private NumCaja As Long
    Private NumeroCaja As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Amounts and quotes are stored as String, so anything summing them has to parse the text. The
    ''' grid finds columns by name, so the order in which they are added does not matter.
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
    End Sub

    ''' <summary>
    ''' Only the mapped columns are shown. Codes, ImpRecibo and the decimal counts stay in the table
    ''' but are hidden.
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
        columnStyle.MappingName = "DesMoneda"
        ' This column has no header text.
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
        ' The grid is read-only, so edits go through the form fields and MakeDatasetFormaPago.
        Me.dgformas.ReadOnly = True
        ' Clearing first lets this run more than once. The collection rejects a second style with
        ' the same MappingName.
        Me.dgformas.TableStyles.Clear()
        Me.dgformas.TableStyles.Add(tableStyle)
    End Sub

    ''' <summary>
    ''' Saldo is a String while SaldoCuota, SaldoMonedaPrincipal and the amounts are Decimal.
    ''' Arithmetic on Saldo needs a conversion. FecVcto is likewise kept as text.
    ''' </summary>
    Private Sub MakeTableFacturas()
        '   Declaramos y configuramos la tabla
        detFactura = New DataTable("detFactura")

        '   Declaramos las columnas y le asignamos valor a su propiedad Datatype
        Dim Lin As DataColumn = New DataColumn("Lin", GetType(System.Int64))
        Dim TipoCompro As DataColumn = New DataColumn("TipoCompro", GetType(System.String))
        Dim NumCompra As DataColumn = New DataColumn("NumCompra", GetType(System.String))
        Dim Saldo As DataColumn = New DataColumn("Saldo", GetType(System.String))
        Dim Moneda As DataColumn = New DataColumn("Moneda", GetType(System.String))
        Dim CodMoneda As DataColumn = New DataColumn("CodMoneda", GetType(System.Int64))
        Dim CodCompra As DataColumn = New DataColumn("CodCompra", GetType(System.Int64))
        Dim Importe As DataColumn = New DataColumn("Importe", GetType(System.Decimal))
        Dim ImpRecibo As DataColumn = New DataColumn("ImpRecibo", GetType(System.Decimal))
        Dim CotizacionDebito As DataColumn = New DataColumn("CotizacionDebito", GetType(System.Decimal))
        Dim CotizacionDia As DataColumn = New DataColumn("CotizacionDia", GetType(System.Decimal))
        Dim CantidadDecimales As DataColumn = New DataColumn("CantidadDecimales", GetType(System.Int64))
        Dim SaldoCuota As DataColumn = New DataColumn("SaldoCuota", GetType(System.Decimal))
        Dim SaldoMonedaPrincipal As DataColumn = New DataColumn("SaldoMonedaPrincipal", GetType(System.Decimal))
        Dim ImpAfectarMonedaPrincipal As DataColumn = New DataColumn("ImpAfectarMonedaPrincipal", GetType(System.Decimal))
        Dim Cuota As DataColumn = New DataColumn("Cuota", GetType(System.Int64))
        Dim FecVcto As DataColumn = New DataColumn("FecVcto", GetType(System.String))
        Dim CodPagare As DataColumn = New DataColumn("CodPagare", GetType(System.String))


        detFactura.Columns.Add(Lin)
        detFactura.Columns.Add(TipoCompro)
        detFactura.Columns.Add(NumCompra)
        detFactura.Columns.Add(Saldo)
        detFactura.Columns.Add(Moneda)
        detFactura.Columns.Add(CodMoneda)
        detFactura.Columns.Add(CodCompra)
        detFactura.Columns.Add(Importe)
        detFactura.Columns.Add(ImpRecibo)
        detFactura.Columns.Add(CotizacionDebito)
        detFactura.Columns.Add(CotizacionDia)
        detFactura.Columns.Add(CantidadDecimales)
        detFactura.Columns.Add(Cuota)
        detFactura.Columns.Add(FecVcto)
        detFactura.Columns.Add(SaldoMonedaPrincipal)
        detFactura.Columns.Add(ImpAfectarMonedaPrincipal)
        detFactura.Columns.Add(CodPagare)
        detFactura.Columns.Add(SaldoCuota)
    End Sub

    Private Sub MakeStyleFacturas()
        Dim estilo As New DataGridTableStyle()
        estilo.MappingName = "detFactura"
        estilo.AlternatingBackColor = Color.LightGray
        For Each columna As String() In New String()() { _
                New String() {"Lin", "Lin", "20"}, New String() {"TipoCompro", "Comprobte", "70"}, _
                New String() {"NumCompra", "Numero", "90"}, New String() {"Cuota", "Nro.Cuota", "60"}, _
                New String() {"ImpRecibo", "Importe a Pagar", "110"}, New String() {"Moneda", "Moneda", "60"}, _
                New String() {"CotizacionDebito", "Cotizacion", "80"}, New String() {"Importe", "Importe Afectar", "100"}, _
                New String() {"FecVcto", "Vencimiento", "80"}, New String() {"SaldoCuota", "Saldo Cuota Debito", "100"}}
            Dim estiloColumna As New DataGridTextBoxColumn()
            estiloColumna.MappingName = columna(0)
            estiloColumna.HeaderText = columna(1)
            estiloColumna.Width = CInt(columna(2))
            estilo.GridColumnStyles.Add(estiloColumna)
        Next
        estilo.SelectionBackColor = Color.PaleGreen
        dgFacturas.ReadOnly = True
        dgFacturas.TableStyles.Clear()
        dgFacturas.TableStyles.Add(estilo)
    End Sub

    ''' <summary>
    ''' "a" is late-bound, so any object passed here must expose Location, Width and Height or the
    ''' call fails at run time.
    ''' </summary>
    Public Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)
        ' The six labels must be brought to the front first so the outline draws over neighbouring
        ' controls.
        Me.Linea1.BringToFront()
        Me.Linea2.BringToFront()
        Me.Linea3.BringToFront()
        Me.Linea4.BringToFront()
        Me.Linea5.BringToFront()
        Me.Linea6.BringToFront()
        Me.Linea1.Visible = Mostrar
        Me.Linea2.Visible = Mostrar
        Me.Linea3.Visible = Mostrar
        Me.Linea4.Visible = Mostrar
        Me.Linea5.Visible = Mostrar
        Me.Linea6.Visible = Mostrar

        ' Each edge is placed relative to the focused control "a". For a control at (100, 50) that
        ' is 80 wide, Linea1 runs from y 25 to 70 at x 98 and Linea6 spans 64 px along y 25.
        ' Linea5 sits at x 162 and Linea4 and Linea3 frame the right side from y 48, so the
        ' outline needs 25 px of free space above the control.
        Me.Linea1.SetBounds(a.Location.X - 2, a.Location.Y - 25, 3, 45)
        ' The bottom edge is a fixed 19 px below the control's top, not derived from a.Height,
        ' unlike Linea3.
        Me.Linea2.SetBounds(a.Location.X - 2, a.Location.Y + 19, a.Width + 4, 3)
        Me.Linea3.SetBounds(a.Location.X + a.Width - 1, a.Location.Y - 2, 3, a.Height + 2)
        Me.Linea4.SetBounds(a.Location.X + a.Width - 16, a.Location.Y - 2, 15, 3)
        Me.Linea5.SetBounds(a.Location.X + a.Width - 18, a.Location.Y - 25, 3, 25)
        Me.Linea6.SetBounds(a.Location.X - 2, a.Location.Y - 25, a.Width - 16, 3)
    End Sub

    ''' <summary>
    ''' Six labels draw a frame around Objeto and a tab 25 px above it. Objeto is late-bound and
    ''' must expose Location, Width and Height.
    ''' </summary>
    Public Sub MoverLineaDeb(ByVal Objeto As Object, ByVal Mostrar As Boolean)
        ' BringToFront keeps the lines drawn over the framed control.
        Me.linea11.BringToFront()
        Me.Linea12.BringToFront()
        Me.linea13.BringToFront()
        Me.linea14.BringToFront()
        Me.linea15.BringToFront()
        Me.linea16.BringToFront()
        Me.linea11.Visible = Mostrar
        Me.Linea12.Visible = Mostrar
        Me.linea13.Visible = Mostrar
        Me.linea14.Visible = Mostrar
        Me.linea15.Visible = Mostrar
        Me.linea16.Visible = Mostrar
        ' Worked example: a field at (100, 50) with width 120. The left line runs at x 98 from y
        ' 25 to 70. The top line runs from x 98, 104 wide, at y 25. The tab's right side is at x
        ' 202 from y 25 to 50. The short top stub spans x 204 to 219 at y 48. The right side is at
        ' x 219.
        Me.linea11.SetBounds((Objeto.Location.X - 2), (Objeto.Location.Y - 25), 3, 45)
        ' The bottom line sits at a fixed Y + 19, so it fits a field about 20 px tall. The right
        ' side uses Height instead.
        Me.Linea12.SetBounds((Objeto.Location.X - 2), (Objeto.Location.Y + 19), (Objeto.Width + 4), 3)
        Me.linea13.SetBounds((Objeto.Location.X + Objeto.Width - 1), (Objeto.Location.Y - 2), 3, (Objeto.Height + 2))
        Me.linea14.SetBounds((Objeto.Location.X + Objeto.Width - 16), (Objeto.Location.Y - 2), 15, 3)
        Me.linea15.SetBounds((Objeto.Location.X + Objeto.Width - 18), (Objeto.Location.Y - 25), 3, 25)
        Me.linea16.SetBounds((Objeto.Location.X - 2), (Objeto.Location.Y - 25), (Objeto.Width - 16), 3)
    End Sub

    Private Sub AsignarDataBindsBuscar(ByVal CodRaltetix As Long)

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        Label9.DataBindings.Clear()
        Label10.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label12.DataBindings.Clear()
        TxtMoneda25.DataBindings.Clear()
        TxtMoneda26.DataBindings.Clear()

        ' This relies on Buscar having already put the chosen code in TextBox1. The clears above
        ' do not empty the text.
        If TextBox1.Text.Length = 0 Then
            Exit Sub

        End If

        myDataSet.Dispose()
        myDataSet.Clear()


        myDataSet = SentRaltetix.DsRecorrerDescripcion(CodRaltetix, EmpCodigo)

        TextBox2.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMSUCURSAL"))
        TextBox2.DataBindings.Add(New Binding("tag", myDataSet, "Table.CODSUCURSAL"))
        Label9.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESSUCURSAL"))

        TextBox3.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMPROVEEDOR"))
        TextBox3.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODPROVEEDOR"))
        Label10.DataBindings.Add(New Binding("Text", myDataSet, "Table.NOMBREPROVEEDOR"))

        TextBox4.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMTIPOCOMPRO"))
        TextBox4.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODCOMPROBANTE"))
        Label11.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESCOMPROBANTE"))

        TextBox5.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMCOMPROBANTE"))

        TextBox6.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMMONEDARECIBO"))
        TextBox6.DataBindings.Add(New Binding("Tag", myDataSet, "Table.MONEDARECIBO"))
        TxtMoneda25.DataBindings.Add(New Binding("Text", myDataSet, "Table.COTIZACION1MR"))
        TxtMoneda26.DataBindings.Add(New Binding("Text", myDataSet, "Table.COTIZACION2MR"))
        Label12.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESMONEDARECIBO"))

        TxtMoneda1.DataBindings.Add(New Binding("Text", myDataSet, "Table.IMPORTERECIBONETO"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", myDataSet, "Table.TOTALDESCUENTO"))
        TextBox9.DataBindings.Add(New Binding("Text", myDataSet, "Table.FECHAPAGO"))
        TextBox12.DataBindings.Add(New Binding("Text", myDataSet, "Table.TIPPAGO"))

        TxtMoneda3.DataBindings.Add(New Binding("Text", myDataSet, "Table.SALDOMONEDARECIBO"))

        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda25.DataBindings.Clear()
        TxtMoneda26.DataBindings.Clear()

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda25.TextoSQL(TxtMoneda25.Text)
        TxtMoneda26.TextoSQL(TxtMoneda26.Text)

        cantdecimalRecibo = DecimalMoneda(CLng(TextBox6.Tag))
        Call CargarFormadePago()
        Call CargarFacturaAfectada()
        TotalFP()
        TotalFacturas()

        If TextBox12.Text = "1" Then
            CheckedListBox1.SelectedIndex = 0
        Else
            CheckedListBox1.SelectedIndex = 1
        End If

    End Sub

    ''' <summary>
    ''' Each reader row fills the entry fields, and MakeDatasetFormaPago appends them to the table.
    ''' The fields are cleared between rows so that no value carries over into the next row.
    ''' </summary>
    Private Sub CargarFormadePago()
        myDataSet = New DataSet
        Dim dreFormaPago As SqlDataReader
        dreFormaPago = SentRaltetix.Raltetix_FormaPago(TextBox1.Text, EmpCodigo)
        crearTablaFormaPago()
        Call limpiarFP()
        Try
            While dreFormaPago.Read()
                TextBox51.Text = dreFormaPago("NUMTIPOPAGO")
                TextBox51.Tag = dreFormaPago("CODTIPOPAGO")
                TextBox24.Text = dreFormaPago("DESTIPOPAGO")
                TextBox50.Text = dreFormaPago("NUMMONEDA")
                TextBox50.Tag = dreFormaPago("CODMONEDA")
                TextBox25.Text = dreFormaPago("DESMONEDA")
                TxtMoneda5.Text = dreFormaPago("COTIZACION1")
                TxtMoneda6.Text = dreFormaPago("COTIZACION2")
                TxtMoneda4.Text = dreFormaPago("IMPORTE")

                TxtMoneda5.TextoText((TxtMoneda5.Text))
                TxtMoneda6.TextoText((TxtMoneda6.Text))
                TxtMoneda4.TextoText((TxtMoneda4.Text))
                MakeDatasetFormaPago()

                Call limpiarFP()
            End While
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' The reader is closed and the grid is rebound even when reading fails. A partial load
            ' still shows the rows read so far.
            dreFormaPago.Close()
            MakeStyleFormaPago()
            dgformas.DataSource = myDataSet.tables("detFormaPago")
        End Try
    End Sub

    Private Sub CargarFacturaAfectada()
        myDataSet2 = New DataSet()
        MakeTableFacturas()
        ' TextBox1 must hold a number, because CLng throws on empty or non-numeric text.
        Dim myReader As SqlDataReader = Me.SentRaltetix.Raltetix_FacturaAfectada(CLng(Me.TextBox1.Text), Principal.EmpCodigo)
        ' Clearing happens before the loop and again after each row, so every row starts from
        ' empty boxes.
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
                TextBox19.Tag = 0
                'paso cambio por un problema con la cotizacion del debito que i
                ' depende de la moneda llevando a ecuaciones extrañas ene le codigo
                TxtMoneda13.Text = myReader("IMPORTEDEBITO")

                TxtMoneda11.Text = myReader("COTIZACION1DEBITO")
                TxtMoneda9.Text = myReader("IMPORTEDEBITO")
                ' The debit is converted only when its currency code differs from the receipt
                ' currency in TextBox6.Tag. In the same currency the debit amount is copied
                ' unchanged.
                If TextBox20.Tag <> TextBox6.Tag Then
                    ' Worked example: a debit of 100 at quote 20, with a receipt quote of 4, gives
                    ' 100 * 20 / 4 = 500, rounded to cantdecimalRecibo places. It reads
                    ' TxtMoneda13 and TxtMoneda11, so those two must be filled first.
                    TxtMoneda9.Text = Math.Round(TxtMoneda13.Text * TxtMoneda11.Text / myReader("COTIZACIONRECIBO"), Me.cantdecimalRecibo)
                End If
                ' TxtMoneda14 keeps the debit amount before conversion, even when TxtMoneda9 holds
                ' the converted one.
                TxtMoneda14.Text = myReader("IMPORTEDEBITO")
                TxtMoneda11.TextoSQL(TxtMoneda11.Text)
                TxtMoneda13.TextoSQL(TxtMoneda13.Text)
                TxtMoneda9.TextoSQL(TxtMoneda9.Text)
                TxtMoneda14.TextoSQL(TxtMoneda14.Text)
                ' The row is taken before limpiarFactura clears the boxes it was filled from.
                MakeDatasetFacturas()
                limpiarFactura()
            End While
        Finally
            ' The reader is closed even when a conversion inside the loop throws.
            myReader.Close()
        End Try
        ' Style and binding are applied after the loop, so the grid shows the table even with no
        ' invoices.
        MakeStyleFacturas()
        Me.dgFacturas.DataSource = Me.myDataSet2.tables("detFactura")
    End Sub

    ''' <summary>What the invoices take of the receipt (TxtMoneda12) and what remains of its total (TxtMoneda15).</summary>
    Private Sub TotalFacturas()
        Dim total As Decimal = 0
        If detFactura IsNot Nothing Then
            For Each fila As DataRow In detFactura.Rows
                If Not IsDBNull(fila("ImpRecibo")) Then total += CDec(fila("ImpRecibo"))
            Next
        End If
        TxtMoneda12.TextoText(total)
        TxtMoneda15.TextoText(Valor(TxtMoneda1.Text) - total)
    End Sub

    ''' <summary>
    ''' Recomputes the outstanding amount in TxtMoneda4. The receipt total is converted with
    ''' TxtMoneda25, each payment line already in detFormaPago is converted with its Cotizacion1 and
    ''' subtracted, and the rest is divided by TxtMoneda5. The line totals are rounded to
    ''' cantdecimalRecibo, and the result to the decimals of the currency in TextBox50.Tag. Example:
    ''' total 100 at 7 is 700, one line of 50 at 7 takes 350, leaving 350, and 350 / 7 gives 50.
    ''' </summary>
    Private Sub SaldoRecibo()
        ' Cuando un Importe Recibido aumente o dismunuya , el Saldo cambie en Consecuencia
        If TextBox50.Text.Length > 0 Then
            ' Editing an existing payment line (EstadoFP = 2) skips the recalculation; only the
            ' amount boxes are reformatted.
            If EstadoFP = 2 Then
            Else
                ' An empty total is set to 0 so the CDbl conversion below does not fail.
                If TxtMoneda1.Text.Length = 0 Then TxtMoneda1.Text = 0
                Dim tdImporte As Decimal = 0
                Dim tdImporteSu As Decimal
                Dim cantDif As Integer
                cantDif = DecimalMoneda(TextBox50.Tag)
                ' Rounding each product before subtracting keeps the running balance at the
                ' receipt's decimals. Rounding only at the end could differ by a unit in the last
                ' place.
                tdImporte = Math.Round(CDbl(TxtMoneda1.Text) * CDbl(TxtMoneda25.Text), cantdecimalRecibo)
                Dim dmporfor As Decimal = 0
                Dim x As Integer
                Dim tdTotalrec As Decimal
                If detFormaPago.Rows.Count > 0 Then
                    For x = 0 To detFormaPago.Rows.Count - 1
                        dmporfor = detFormaPago.Rows(x).Item("Importe")
                        dmporfor = dmporfor * detFormaPago.Rows(x).Item("Cotizacion1")
                        dmporfor = Math.Round(dmporfor, (cantdecimalRecibo))
                        tdImporte = tdImporte - dmporfor
                    Next
                End If
                tdTotalrec = TxtMoneda1.Text
                tdImporteSu = Math.Round((tdImporte / TxtMoneda25.Text), cantdecimalRecibo)
                TxtMoneda4.Text = Math.Round((tdImporte / TxtMoneda5.Text), cantDif)
                ' When the remainder differs from the receipt total, tdTotalrec becomes total
                ' minus remainder. A negative result clears the remainder to 0 instead of showing
                ' a negative balance.
                If tdTotalrec <> tdImporteSu Then
                    tdTotalrec = CDbl(TxtMoneda1.Text) - CDbl(TxtMoneda4.Text)
                End If
                If tdTotalrec < 0 Then
                    TxtMoneda4.Text = 0 'MODIFICADO XQ VALIDATED DE NOTA DE CREDITO NO SE DA SEGUNDO QUE LE TOQUE
                End If
                ' TextoText reapplies the control's formatting after the raw assignments above.
                TxtMoneda4.TextoText(TxtMoneda4.Text)
            End If
            TxtMoneda5.TextoText(TxtMoneda5.Text)
            TxtMoneda6.TextoText(TxtMoneda6.Text)
        End If
    End Sub

    Private Sub MakeDatasetFormaPago()
        ' The receipt currency and its quotes are locked once a payment line exists. Every
        ' ImpRecibo already stored was computed with them.
        Me.TextBox6.Enabled = False
        Me.TxtMoneda25.Enabled = False
        Me.TxtMoneda26.Enabled = False
        ' An empty amount becomes "0" so the arithmetic below can convert it.
        If Me.TxtMoneda4.Text.Length() = 0 Then
            Me.TxtMoneda4.Text = 0
        End If
        If Me.TextBox6.Text.Length() = 0 Then
            Me.TextBox6.Text = 0
        End If
        Dim Importerecibo As Decimal
        ' This is the line amount in receipt currency: amount * quote1 / receipt quote. For
        ' example, 50 * 20 / 4 = 250. TxtMoneda25 must hold a non-zero quote.
        Importerecibo = Math.Round(Me.TxtMoneda4.Text * Me.TxtMoneda5.Text / Me.TxtMoneda25.Text, cantdecimalRecibo)
        Dim CantDecimal As Long
        CantDecimal = DecimalMoneda(Me.TextBox50.Tag)
        Dim ImporteMonedaPrincipal As Decimal
        ' This is the line amount in the main currency: amount * quote1. For example, 50 * 20 =
        ' 1000, rounded to candecimalMonedaPrincipal places.
        ImporteMonedaPrincipal = Math.Round(Me.TxtMoneda4.Text * Me.TxtMoneda5.Text, candecimalMonedaPrincipal)
        ' The table is added to the dataset only once, by name. Later calls reuse the one already
        ' there.
        If Me.myDataSet.Tables.Contains("detFormaPago") = False Then
            Me.myDataSet.Tables.Add(Me.detFormaPago)
        End If
        ' EstadoFP = 2 means the row numbered LineaFP is being edited. LineaFP is 1-based like
        ' Lin, so it maps to index LineaFP - 1. This holds only while no rows are removed or
        ' reordered.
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
            ' Resetting both values makes the next call add a new row instead of overwriting this
            ' one.
            LineaFP = 0
            EstadoFP = 0
        Else
            ' Lin equals the row position plus one only while rows are only ever appended.
            Dim Lin As Integer = detFormaPago.Rows.Count + 1
            Dim fila As DataRow
            fila = detFormaPago.NewRow
            fila("Lin") = Lin
            ' Rows.Add appends, so index Lin - 1 below is the row just added. It has only Lin set
            ' until the following lines fill it.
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
        End If
    End Sub

    ''' <summary>Loads the receipt whose code is given.</summary>
    Private Sub EncontrarPago(ByVal codigo As String)
        AsignarDataBindsBuscar(CLng(Val(codigo)))
    End Sub

    ''' <summary>
    ''' "CHE" and "2" take the cheque path, and "EFE" and "1" the cash path. Both spellings must
    ''' stay in step. With EstadoFP = 2 the fields are only shown, keeping the loaded values.
    ''' Otherwise they are cleared and given defaults: today's date and the payment-method
    ''' description as beneficiary.
    ''' </summary>
    Private Sub verificaformapago()
        Select Case TextBox51.Text.Trim
            Case "CHE"
                If EstadoFP = 2 Then
                    'Hacer Visibles los TextBox
                    TextBox7.Visible = True
                    TextBox8.Visible = True
                    TextBox11.Visible = True
                    TextBox13.Visible = True
                    TextBox14.Visible = True
                    Label60.Visible = True
                    Label61.Visible = True
                    Label63.Visible = True
                    Label64.Visible = True
                    TextBox7.Focus()
                Else
                    limpiarChe()
                    TextBox7.Focus()
                    TextBox13.Text = Now.ToShortDateString 'Caputra la Fecha de Hoy
                    TextBox14.Text = Label10.Text 'Caputra la Descripcion de la Formaqa de pago Cheque
                End If
            Case "EFE"
                CmdGrabar2.Focus()
            Case "RET"
                If EstadoFP = 2 Then
                    TextBox15.Visible = True
                    TextBox16.Visible = True
                    TextBox22.Visible = True
                    Label61.Visible = True
                    Label13.Visible = True
                    Label63.Visible = True
                    Label64.Visible = True
                    ' The withholding fields reuse the cheque labels, so their captions are
                    ' overwritten here.
                    Label13.Text = "Número"
                    Label61.Text = "Fecha Ret"
                    Label63.Text = "% Retenido"
                    Label64.Text = "Concepto"
                    TextBox15.Focus()
                Else
                    limpiarRET()
                    TextBox15.Focus()
                End If
            Case "2"
                If EstadoFP = 2 Then
                    'Hacer Visibles los TextBox
                    TextBox7.Visible = True
                    TextBox8.Visible = True
                    TextBox11.Visible = True
                    TextBox13.Visible = True
                    TextBox14.Visible = True
                    Label60.Visible = True
                    Label61.Visible = True
                    Label63.Visible = True
                    Label64.Visible = True
                    TextBox7.Focus()
                Else
                    limpiarChe()
                    TextBox7.Focus()
                    TextBox13.Text = Now.ToShortDateString 'Caputra la Fecha de Hoy
                    TextBox14.Text = Label10.Text 'Caputra la Descripcion de la Formaqa de pago Cheque
                End If
            Case "1"
                CmdGrabar2.Focus()
        End Select
    End Sub

    ''' <summary>Empties the invoice boxes of the debits panel.</summary>
    Private Sub limpiarFactura()
        TextBox17.Text = ""
        TextBox23.Text = ""
        TextBox18.Text = ""
        TextBox18.Tag = 0
        TextBox19.Text = ""
        TextBox19.Tag = 0
        TextBox20.Text = ""
        TextBox21.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda13.Text = ""
        TxtMoneda14.Text = ""
    End Sub

    ''' <summary>
    ''' Adds the invoice typed in the panel (or replaces line LineaFactu while it is modified): the
    ''' amount paid in the receipt's currency (TxtMoneda9) and, in the invoice's, what it takes off
    ''' the instalment's balance (TxtMoneda14), never more than that balance.
    ''' </summary>
    Private Sub MakeDatasetFacturas()
        Dim saldo As Decimal = Valor(TxtMoneda14.Text)
        Dim importeRecibo As Decimal = Valor(TxtMoneda9.Text)
        Dim cotizacion As Decimal = Valor(TxtMoneda11.Text)
        Dim dec As Integer = DecimalMoneda(CLng(Val(TextBox20.Tag)))
        Dim importe As Decimal = saldo
        If Valor(TxtMoneda25.Text) <> 0 AndAlso cotizacion <> 0 AndAlso importeRecibo <> 0 Then
            importe = Math.Min(saldo, Math.Round(importeRecibo * Valor(TxtMoneda25.Text) / cotizacion, dec))
        End If
        If myDataSet2.Tables.Contains("detFactura") = False Then myDataSet2.Tables.Add(detFactura)
        Dim fila As DataRow
        If EstadoFactura = 2 Then
            fila = detFactura.Rows(LineaFactu - 1)
        Else
            fila = detFactura.NewRow
            fila("Lin") = detFactura.Rows.Count + 1
        End If
        fila("TipoCompro") = TextBox17.Text
        fila("NumCompra") = TextBox18.Text
        fila("CodCompra") = CLng(Val(TextBox18.Tag))
        fila("Cuota") = CLng(Val(TextBox19.Text))
        fila("Saldo") = saldo
        fila("Moneda") = TextBox20.Text
        fila("CodMoneda") = CLng(Val(TextBox20.Tag))
        fila("Importe") = importe
        fila("ImpRecibo") = importeRecibo
        fila("CotizacionDebito") = cotizacion
        fila("CotizacionDia") = Valor(TxtMoneda25.Text)
        fila("CantidadDecimales") = dec
        fila("SaldoCuota") = saldo
        fila("SaldoMonedaPrincipal") = Math.Round(saldo * cotizacion, CANDECIMALESIMPORTE)
        fila("ImpAfectarMonedaPrincipal") = Math.Round(importe * cotizacion, CANDECIMALESIMPORTE)
        fila("FecVcto") = TextBox21.Text
        fila("CodPagare") = "0"
        If EstadoFactura <> 2 Then detFactura.Rows.Add(fila)
        LineaFactu = 0
        EstadoFactura = 0
    End Sub

    Private Shared Function Valor(ByVal texto As String) As Decimal
        If texto Is Nothing OrElse texto.Trim = "" Then Return 0
        Return CDec(texto)
    End Function

    ''' <summary>
    ''' Unlike the withholding branch of verificaformapago, this leaves the label captions as they
    ''' are.
    ''' </summary>
    Private Sub limpiarRET()
        TextBox15.Text = ""
        TextBox16.Text = ""
        TextBox22.Text = ""
        'Hacer visible
        TextBox15.Visible = True
        TextBox16.Visible = True
        TextBox22.Visible = True
        Label61.Visible = True
        Label13.Visible = True
        Label64.Visible = True
        TextBox15.Focus()
    End Sub

End Class
