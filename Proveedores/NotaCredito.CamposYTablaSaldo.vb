''' <summary>
''' The pieces of the credit note that no other piece held: the fields the screen reads, and the
''' table of the debit instalments the note pays (detSaldo), its grid style and the adding of a line.
''' </summary>
Partial Public Class NotaCredito
    Inherits System.Windows.Forms.Form

    ''' <summary>The colour names NotaCredito_Closing writes back to the settings file.</summary>
    Private Color1, Color2 As String
    Private CargarFormaPago As Integer
    Private cuentacuota As Integer

    ''' <summary>The decimals of the note's currency (the receipt's), as DecimalMoneda gave them.</summary>
    Private ReadOnly Property candecimales() As Integer
        Get
            Return cantdecimalRecibo
        End Get
    End Property

    ''' <summary>
    ''' The instalments of other debits the note pays: ImpRecibo in the note's currency (what
    ''' TotalSaldo adds up), Importe in the debit's currency (what SentNotaCredito takes off the
    ''' instalment's balance).
    ''' </summary>
    Private Sub MakeTableSaldo()
        detSaldo = New DataTable("detSaldo")
        detSaldo.Columns.Add("Lin", GetType(Long))
        detSaldo.Columns.Add("TipoCompro", GetType(String))
        detSaldo.Columns.Add("NumCompra", GetType(String))
        detSaldo.Columns.Add("CodCompra", GetType(Long))
        detSaldo.Columns.Add("Cuota", GetType(Long))
        detSaldo.Columns.Add("Moneda", GetType(String))
        detSaldo.Columns.Add("CodMoneda", GetType(Long))
        detSaldo.Columns.Add("CotizacionDebito", GetType(Decimal))
        detSaldo.Columns.Add("Saldo", GetType(String))
        detSaldo.Columns.Add("Importe", GetType(String))
        detSaldo.Columns.Add("ImpRecibo", GetType(String))
        detSaldo.Columns.Add("FecVcto", GetType(String))
    End Sub

    Private Sub MakeStyleSaldo()
        Dim obTableStyle As New DataGridTableStyle()
        obTableStyle.MappingName = "detSaldo"
        obTableStyle.AlternatingBackColor = Color.LightGray
        For Each columna As String() In New String()() { _
                New String() {"Lin", "Lin", "20"}, New String() {"TipoCompro", "Comprobte", "70"}, _
                New String() {"NumCompra", "Numero", "90"}, New String() {"Cuota", "Nro.Cuota", "60"}, _
                New String() {"Moneda", "Moneda", "60"}, New String() {"CotizacionDebito", "Cotizacion", "80"}, _
                New String() {"Saldo", "Saldo Cuota", "90"}, New String() {"Importe", "Importe Afectar", "100"}, _
                New String() {"ImpRecibo", "Importe Nota", "100"}, New String() {"FecVcto", "Vencimiento", "80"}}
            Dim obColumnStyle As New DataGridTextBoxColumn()
            obColumnStyle.MappingName = columna(0)
            obColumnStyle.HeaderText = columna(1)
            obColumnStyle.Width = CInt(columna(2))
            obTableStyle.GridColumnStyles.Add(obColumnStyle)
        Next
        obTableStyle.SelectionBackColor = Color.PaleGreen
        dgSaldo.ReadOnly = True
        dgSaldo.TableStyles.Clear()
        dgSaldo.TableStyles.Add(obTableStyle)
    End Sub

    ''' <summary>Adds the instalment typed below the grid (or replaces line LineaSaldo while it is being modified).</summary>
    Private Sub MakeDatasetSaldo()
        If myDataSet3.Tables.Contains("detSaldo") = False Then
            myDataSet3.Tables.Add(detSaldo)
        End If
        Dim fila As DataRow
        If EstadoSaldo = 2 Then
            fila = detSaldo.Rows(LineaSaldo - 1)
        Else
            fila = detSaldo.NewRow
            fila("Lin") = detSaldo.Rows.Count + 1
        End If
        fila("TipoCompro") = TextBox28.Text
        fila("NumCompra") = TextBox27.Text
        fila("CodCompra") = Val(TextBox27.Tag)
        fila("Cuota") = Val(TextBox26.Text)
        fila("Moneda") = TextBox25.Text
        fila("CodMoneda") = Val(TextBox25.Tag)
        fila("CotizacionDebito") = CDec(If(TxtMoneda19.Text = "", "0", TxtMoneda19.Text))
        fila("Saldo") = TxtMoneda21.Text
        fila("Importe") = TxtMoneda20.Text
        fila("ImpRecibo") = TxtMoneda17.Text
        fila("FecVcto") = TextBox29.Text
        If EstadoSaldo <> 2 Then detSaldo.Rows.Add(fila)
        EstadoSaldo = 0
        LineaSaldo = 0
    End Sub

End Class
