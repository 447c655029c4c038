' The invoices a receipt pays, which no piece of Raltetix held: the line typed in the debits panel
' added to detFactura (as NotaCredito adds its invoices, with the panel's own boxes), its grid
' style, the clearing of the panel, the totals, and the loading of an existing receipt.
Partial Public Class Raltetix
    Inherits System.Windows.Forms.Form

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

    ''' <summary>Loads the receipt whose code is given.</summary>
    Private Sub EncontrarPago(ByVal codigo As String)
        AsignarDataBindsBuscar(CLng(Val(codigo)))
    End Sub

End Class
