' Loads the invoices a credit note affects and their pending balances into two grids, rebuilds the
' VAT table, computes the document total, and provides small form helpers. CargarFacturaAfectada
' and CargarSaldo share one pattern: they create a fresh DataSet and table, read rows through a
' SqlDataReader, write each row into a set of text boxes, call the matching MakeDataset routine,
' then clear those boxes before the next row. So the text boxes act as per-row staging between
' filling and clearing. The grids are bound only after the reader loop ends.
Option Explicit On

Partial Public Class NotaCredito
    Inherits System.Windows.Forms.Form

#Region "Variables a usar en el codigo "

    ''' <summary>
    ''' Default currency code, filled by MonedaPredeterminada from the Tag bound to TextBox4.
    ''' </summary>
    Private codmoneda As Long

#End Region

    ''' <summary>
    ''' Draws six thin lines as an outline around control a, with a tab rising 25 pixels above its
    ''' top-left part. Because a is Object, its Location, Width and Height are resolved at run time.
    ''' </summary>
    Public Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)
        Linea1.BringToFront()
        Linea2.BringToFront()
        Linea3.BringToFront()
        Linea4.BringToFront()
        Linea5.BringToFront()
        Linea6.BringToFront()
        Linea1.Visible = Mostrar
        Linea2.Visible = Mostrar
        Linea3.Visible = Mostrar
        Linea4.Visible = Mostrar
        Linea5.Visible = Mostrar
        Linea6.Visible = Mostrar
        ' Example with a at (100,50), width 80, height 20: Linea1 is the left edge at x 98 (y 25
        ' to 70) and Linea2 the bottom at y 69 (x 98 to 182). Linea3 is the right edge at x 179.
        ' Linea4 runs x 164 to 179 at y 48, Linea5 rises at x 162 from y 25, and Linea6 closes the
        ' tab top at y 25 (x 98 to 162).
        Linea1.SetBounds(a.Location.X - 2, a.Location.Y - 25, 3, 45)
        Linea2.SetBounds(a.Location.X - 2, a.Location.Y + 19, a.Width + 4, 3)
        Linea3.SetBounds(a.Location.X + a.Width - 1, a.Location.Y - 2, 3, a.Height + 2)
        Linea4.SetBounds(a.Location.X + a.Width - 16, a.Location.Y - 2, 15, 3)
        Linea5.SetBounds(a.Location.X + a.Width - 18, a.Location.Y - 25, 3, 25)
        Linea6.SetBounds(a.Location.X - 2, a.Location.Y - 25, a.Width - 16, 3)
    End Sub

    Private Sub CargarFacturaAfectada()
        myDataSet2 = New System.Data.DataSet
        MakeTableFacturas()
        ' Val turns a non-numeric TextBox22 into 0, so that number is what gets queried.
        Dim lee As SqlClient.SqlDataReader = sentNotaCredito.Raltetix_FacturaAfectada(Val(TextBox22.Text.Trim), Principal.EmpCodigo)
        ' Clears the staging boxes so no leftover values reach the first row.
        limpiarFactura()
        Try
            While lee.Read
                TextBox11.Text = lee("NUMTIPOCOMPRO")
                TextBox23.Text = lee("DESCOMPROBANTE")
                TextBox18.Text = lee("NUMCOMPRA")
                TextBox18.Tag = lee("CODCOMPRA")
                TextBox20.Text = lee("NUMMONEDADEB")
                TextBox20.Tag = lee("CODMONEDADEBITO")
                TextBox19.Text = lee("NUMEROCUOTA")
                TxtMoneda13.Text = lee("IMPORTEDEBITO")
                TxtMoneda14.Text = lee("IMPORTEDEBITO")
                TxtMoneda11.Text = lee("COTIZACION1DEBITO")
                ' Converts the debit amount into the receipt currency: amount times debit rate
                ' divided by receipt rate, rounded to cantdecimalRecibo. For example 100 × 2 / 4 =
                ' 50. It relies on implicit conversion of the text boxes to numbers.
                TxtMoneda10.Text = Math.Round(TxtMoneda13.Text * TxtMoneda11.Text / lee("COTIZACIONRECIBO"), cantdecimalRecibo)
                TxtMoneda13.TextoSQL(TxtMoneda13.Text)
                TxtMoneda14.TextoSQL(TxtMoneda14.Text)
                ' Runs only after every staging field for this row is set. The boxes are then
                ' cleared so the next row starts empty.
                MakeDatasetFacturas()
                limpiarFactura()
            End While
        Finally
            ' Closes the reader even if a row throws while being copied.
            lee.Close()
        End Try
        MakeStyleFacturas()
        ' Looks the table up by the name MakeTableFacturas gave it.
        dgFacturas.DataSource = myDataSet2.tables("detFactura")
    End Sub

    ''' <summary>
    ''' Same flow as CargarFacturaAfectada, but with the balance query, its own staging boxes,
    ''' myDataSet3 and the "detsaldo" table.
    ''' </summary>
    Private Sub CargarSaldo()
        myDataSet3 = New System.Data.DataSet
        MakeTableSaldo()
        Dim lee As SqlClient.SqlDataReader = sentNotaCredito.Raltetix_FacturaSaldo(Val(TextBox22.Text.Trim), Principal.EmpCodigo)
        limpiarSaldo()
        Try
            While lee.Read
                TextBox28.Text = lee("NUMTIPOCOMPRO")
                TextBox24.Text = lee("DESCOMPROBANTE")
                TextBox27.Text = lee("NUMCOMPRA")
                TextBox27.Tag = lee("CODCOMPRA")
                TextBox25.Text = lee("NUMMONEDADEB")
                TextBox25.Tag = lee("CODMONEDADEBITO")
                TextBox26.Text = lee("NUMEROCUOTA")
                TxtMoneda20.Text = lee("IMPORTEDEBITO")
                TxtMoneda21.Text = lee("IMPORTEDEBITO")
                TxtMoneda19.Text = lee("COTIZACION1DEBITO")
                TxtMoneda17.Text = Math.Round(TxtMoneda20.Text * TxtMoneda19.Text / lee("COTIZACIONRECIBO"), cantdecimalRecibo)
                TxtMoneda20.TextoSQL(TxtMoneda20.Text)
                TxtMoneda21.TextoSQL(TxtMoneda21.Text)
                MakeDatasetSaldo()
                limpiarSaldo()
            End While
        Finally
            lee.Close()
        End Try
        MakeStyleSaldo()
        dgSaldo.DataSource = myDataSet3.tables("detsaldo")
    End Sub

    ''' <summary>
    ''' Replaces mIVA with a new table and copies each VAT row returned for the given code into it.
    ''' The codiva and DesIVA columns become Codigo and Descripcion.
    ''' </summary>
    Private Sub CrearTablaMIVA(ByVal Codigo_a_Buscar_tabla As Long)
        Dim DataSet As New DataSet
        Dim Codigo_a_Mostrar_Tabla As Decimal
        Dim Codigo_a_Mostrar_i As Decimal
        Dim drFila As DataRow
        mIVA = New DataTable
        mIVA = sentFuncion.MakeTableMIVA(mIVA)
        'Resuperpero todas las descripciones del IVA no vacias
        DataSet = sentNotaCredito.DsRecorrerDescripcionMIVA(Codigo_a_Buscar_tabla)
        Codigo_a_Mostrar_Tabla = 0
        For Codigo_a_Mostrar_i = 0 To DataSet.Tables("Table").Rows.Count - 1
            drFila = mIVA.NewRow
            mIVA.Rows.Add(drFila)
            mIVA.Rows(Codigo_a_Mostrar_Tabla)("Importe") = (DataSet.Tables("Table").Rows(Codigo_a_Mostrar_i)("Importe"))
            mIVA.Rows(Codigo_a_Mostrar_Tabla)("Impuesto") = (DataSet.Tables("Table").Rows(Codigo_a_Mostrar_i)("Impuesto"))
            mIVA.Rows(Codigo_a_Mostrar_Tabla)("Codigo") = (DataSet.Tables("Table").Rows(Codigo_a_Mostrar_i)("codiva"))
            mIVA.Rows(Codigo_a_Mostrar_Tabla)("NumIVA") = (DataSet.Tables("Table").Rows(Codigo_a_Mostrar_i)("NumIVA"))
            mIVA.Rows(Codigo_a_Mostrar_Tabla)("Descripcion") = (DataSet.Tables("Table").Rows(Codigo_a_Mostrar_i)("DesIVA"))
            ' Row counter for the next iteration. Starting at 0, it points at the just-added row
            ' only while MakeTableMIVA returns an empty table.
            Codigo_a_Mostrar_Tabla = mIVA.Rows.Count
        Next
    End Sub

    ''' <summary>
    ''' Total = gross + tax + non-taxed − global discount. Empty fields count as 0 because the
    ''' Decimal locals start at 0.
    ''' </summary>
    Private Sub totales()
        Dim bruto, imp, descglobal, actual As Decimal
        If TxtMoneda6.Text.Length = 0 Then
            TxtMoneda6.TxtMonedaBase = 0
        End If
        If TxtMoneda9.Text.Length = 0 Then
            TxtMoneda9.TxtMonedaBase = 0
        End If
        If TxtMoneda6.Text <> "" Then
            bruto = CDec(TxtMoneda6.Text)
        End If
        If TxtMoneda9.Text <> "" Then
            imp = CDec(TxtMoneda9.Text)
        End If

        If TxtMoneda3.Text.Trim <> "" Then
            descglobal = CDec(TxtMoneda3.Text)
        Else
            descglobal = 0
        End If
        Dim noGravadoGlobal As Decimal
        If TxtMoneda8.Text.Trim <> "" Then
            noGravadoGlobal = CDec(TxtMoneda8.Text)
        Else
            noGravadoGlobal = 0
        End If
        actual = (bruto + imp + noGravadoGlobal) - descglobal
        ' Example: gross 100, tax 21, non-taxed 0, discount 150 gives −29. The discount is then
        ' cleared and the total is recomputed without it as 121.
        If actual < 0 Then
            Mensaje("El importe Total no puede ser menor que cero(0)")
            TxtMoneda3.Focus()
            TxtMoneda3.Text = ""
            actual = bruto + imp + noGravadoGlobal
            TxtMoneda7.Text = actual
            TxtMoneda7.TextoText(TxtMoneda7.Text)
        Else
            TxtMoneda7.Text = actual
            TxtMoneda7.TextoText(TxtMoneda7.Text)
        End If
    End Sub

    ''' <summary>
    ''' Binds currency description, number and code to the first row of the currency chosen by
    ''' PRIORIDAD. Exceptions are swallowed, so any failure ends in the warning below.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dsPred As DataSet
            dsPred = New DataSet
            dsPred = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", Principal.EmpCodigo, "PRIORIDAD")
            TextBox4.DataBindings.Clear()
            Label16.DataBindings.Clear()
            Label16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsPred, "Table.DESMONEDA"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsPred, "Table.NUMMONEDA"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsPred, "Table.CODMONEDA"))
            ' Read only after the Tag binding exists; an empty result leaves this unset or raises
            ' into the Catch.
            codmoneda = TextBox4.Tag
        Catch ex As Exception
        Finally
            ' Runs in every case, so the warning also appears after a swallowed exception that
            ' left TextBox4 empty.
            If TextBox4.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una")
        End Try
    End Sub

    ''' <summary>
    ''' Locks the same two group boxes that HabilitarPaneles unlocks.
    ''' </summary>
    Private Sub DehabilitarPaneles()

        GroupBox1.Enabled = False
        GroupBox3.Enabled = False
    End Sub

    Private Sub HabilitarPaneles()

        GroupBox1.Enabled = True
        GroupBox3.Enabled = True
    End Sub

    ''' <summary>
    ''' Selects all text before focusing, so typing replaces the whole value.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As System.Windows.Forms.TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub

    ''' <summary>
    ''' Builds the detFactura schema. Amounts and rates are strings, except CotizacionDebito, which
    ''' is Decimal.
    ''' </summary>
    Private Sub MakeTableFacturas()
        'Cabecera: Detalle de Factura a Pagar 
        detFactura = New DataTable("detFactura")
        Dim Lin As New DataColumn("Lin", GetType(Long))
        Dim tipoCompro As New DataColumn("TipoCompro", GetType(String))
        Dim numCompra As New DataColumn("NumCompra", GetType(String))
        Dim saldo As New DataColumn("Saldo", GetType(String))    'saldo del recibo
        Dim moneda As New DataColumn("Moneda", GetType(String))
        Dim colCodMoneda As New DataColumn("CodMoneda", GetType(Long))
        Dim codCompra As New DataColumn("CodCompra", GetType(Long))
        Dim importe As New DataColumn("Importe", GetType(String))
        Dim impRecibo As New DataColumn("ImpRecibo", GetType(String))
        Dim CotizDebito As New DataColumn("CotizacionDebito", GetType(Decimal))
        Dim CotizDia As New DataColumn("CotizacionDia", GetType(String))
        Dim cantidadDecimales As New DataColumn("CantidadDecimales", GetType(Long))
        Dim saldoCuota As New DataColumn("SaldoCuota", GetType(String))
        Dim saldoMonPrincipal As New DataColumn("SaldoMonedaPrincipal", GetType(String))
        Dim ImporteAfectarMonedaPrincipal As New DataColumn("ImpAfectarMonedaPrincipal", GetType(String))
        Dim numCuota As New DataColumn("Cuota", GetType(Long))
        Dim fecVcto As New DataColumn("FecVcto", GetType(String))
        Dim codPagare As New DataColumn("CodPagare", GetType(String))

        ' Columns are added in a different order from their declarations. SaldoCuota is the last
        ' column even though it is declared earlier.
        detFactura.Columns.Add(Lin)
        detFactura.Columns.Add(tipoCompro)
        detFactura.Columns.Add(numCompra)
        detFactura.Columns.Add(saldo)
        detFactura.Columns.Add(moneda)
        detFactura.Columns.Add(colCodMoneda)
        detFactura.Columns.Add(codCompra)
        detFactura.Columns.Add(importe)
        detFactura.Columns.Add(impRecibo)
        detFactura.Columns.Add(CotizDebito)
        detFactura.Columns.Add(CotizDia)
        detFactura.Columns.Add(cantidadDecimales)
        detFactura.Columns.Add(numCuota)
        detFactura.Columns.Add(fecVcto)
        detFactura.Columns.Add(saldoMonPrincipal)
        detFactura.Columns.Add(ImporteAfectarMonedaPrincipal)
        detFactura.Columns.Add(codPagare)
        detFactura.Columns.Add(saldoCuota)
    End Sub
End Class
