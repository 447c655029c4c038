' The invoices a receipt pays, which no piece of Raltetix held: the line typed in the debits panel
' added to detFactura (as NotaCredito adds its invoices, with the panel's own boxes), its grid
' style, the clearing of the panel, the totals, and the loading of an existing receipt; the image
' buttons of both panels and the invoice's lookup; the loading of a planilla (RaltetixPlanilla).
Partial Public Class Raltetix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds the invoice typed in the panel (or replaces line LineaFactu while it is modified): the
    ''' amount paid in the receipt's currency (TxtMoneda9) and, in the invoice's, what it takes off
    ''' the instalment's balance (TxtMoneda14), never more than that balance. As CargarFacturaAfectada
    ''' does, the amount is converted only when the invoice's currency is not the receipt's.
    ''' </summary>
    Private Sub MakeDatasetFacturas()
        Dim saldo As Decimal = Valor(TxtMoneda14.Text)
        Dim importeRecibo As Decimal = Valor(TxtMoneda9.Text)
        Dim cotizacion As Decimal = Valor(TxtMoneda11.Text)
        Dim dec As Integer = DecimalMoneda(CLng(Val(TextBox20.Tag)))
        Dim importe As Decimal = saldo
        If CLng(Val(TextBox20.Tag)) = CLng(Val(TextBox6.Tag)) Then
            If importeRecibo <> 0 Then importe = Math.Min(saldo, importeRecibo)
        ElseIf Valor(TxtMoneda25.Text) <> 0 AndAlso cotizacion <> 0 AndAlso importeRecibo <> 0 Then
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

    ''' <summary>
    ''' The image buttons of the payment panel: accept the line typed (AceptaFP), then the totals and
    ''' the cheques of the receipt (TotalFP); new line.
    ''' </summary>
    Private Sub CmdGrabar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdGrabar2.Click
        AceptaFP()
        TotalFP()
    End Sub

    Private Sub CmdNuevo2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNuevo2.Click
        AgregarNuevaFP()
    End Sub

    ''' <summary>The image buttons of the invoices panel: accept the invoice found; new line.</summary>
    Private Sub CmdGrabar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdGrabar1.Click
        If Val(TextBox18.Tag) = 0 Then
            TextBox18.Focus()
            Exit Sub
        End If
        MakeDatasetFacturas()
        MakeStyleFacturas()
        dgFacturas.DataSource = myDataSet2.tables("detFactura")
        TotalFacturas()
        limpiarFactura()
        TextBox18.Focus()
    End Sub

    Private Sub CmdNuevo1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNuevo1.Click
        limpiarFactura()
        TextBox18.Focus()
    End Sub

    ''' <summary>
    ''' The invoice number (and instalment, when typed) is looked up among the supplier's instalments
    ''' still owed in the receipt's currency (Debitos_Proveedor); the first one found fills the panel,
    ''' to be paid in full unless another amount is typed.
    ''' </summary>
    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated, TextBox19.Validated
        If Not cmdGrabar.Enabled OrElse TextBox18.Text.Trim = "" Then Exit Sub
        TextBox18.Tag = 0
        Dim lector As SqlClient.SqlDataReader = SentRaltetix.Debitos_Proveedor(CLng(Val(TextBox3.Tag)), EmpCodigo, CLng(Val(TextBox6.Tag)))
        Try
            While lector.Read()
                If CStr(lector("NUMCOMPRA")).Trim = TextBox18.Text.Trim AndAlso _
                   (TextBox19.Text.Trim = "" OrElse Val(TextBox19.Text) = CLng(lector("NUMEROCUOTA"))) Then
                    TextBox17.Text = lector("NUMTIPOCOMPRO")
                    TextBox23.Text = lector("DESCOMPROBANTE")
                    TextBox18.Tag = lector("CODCOMPRA")
                    TextBox19.Text = lector("NUMEROCUOTA")
                    TextBox20.Text = lector("NUMMONEDA")
                    TextBox20.Tag = lector("CODMONEDA")
                    TextBox21.Text = lector("FECHAVCTO")
                    TxtMoneda11.TextoSQL(lector("COTIZACION1"))
                    TxtMoneda13.TextoSQL(lector("SALDOCUOTA"))
                    TxtMoneda14.TextoSQL(lector("SALDOCUOTA"))
                    TxtMoneda9.TextoSQL(lector("SALDOCUOTA"))
                    Exit Sub
                End If
            End While
        Finally
            lector.Close()
        End Try
        Mensaje("Codigo no existe...Verifique!!!")
        TextBox18.Focus()
    End Sub

    ''' <summary>The planilla the receipt pays (RaltetixPlanilla); 0 for a payment of this screen.</summary>
    Protected CodPlanilla As Long
    ''' <summary>The till (NUMCAJA) and expense concept (TIPOEGRESO) of the payment line being added.</summary>
    Private NumCaja As Long
    Private CodConcepto As Long

    ''' <summary>
    ''' The payment of what the planilla of this branch numbered numPlanilla pays the supplier: its
    ''' instalments still owed (Raltetix_FacturaAfectadaPL), paid in full, make the receipt's amount;
    ''' its forms of payment (Raltetix_FormaPagoPlanilla, with their till and concept) and its cheques
    ''' (Raltetix_FormaPagoPL) are the payment lines. Rows with no amount are the readers' empty totals.
    ''' </summary>
    Protected Sub CargarPlanilla(ByVal numPlanilla As String)
        Dim proveedor As Long = CLng(Val(TextBox3.Tag))
        Dim sucursal As Long = CLng(Val(TextBox2.Tag))
        CodPlanilla = sentFuncion.Validar_Tabla("CODPLANILLA", "PLANILLA", "CODSUCURSAL = " & sucursal & " AND NUMPLANILLA", numPlanilla, EmpCodigo)
        If CodPlanilla = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            Exit Sub
        End If
        CargarFacturaAfectada(SentRaltetix.Raltetix_FacturaAfectadaPL(proveedor, numPlanilla, sucursal))
        TotalFacturas()
        TxtMoneda1.TextoText(TxtMoneda12.Text)
        CheckedListBox1.SelectedIndex = 0
        myDataSet = New DataSet
        crearTablaFormaPago()
        limpiarFP()
        For Each cheques As Boolean In {False, True}
            Dim lector As SqlClient.SqlDataReader
            If cheques Then
                lector = SentRaltetix.Raltetix_FormaPagoPL(proveedor, numPlanilla, sucursal)
            Else
                lector = SentRaltetix.Raltetix_FormaPagoPlanilla(proveedor, numPlanilla, sucursal)
            End If
            Try
                While lector.Read()
                    If IsDBNull(lector("IMPORTE")) OrElse CDec(lector("IMPORTE")) = 0 Then Continue While
                    TextBox51.Text = lector("NUMTIPOPAGO")
                    TextBox51.Tag = lector("CODTIPOPAGO")
                    TextBox24.Text = lector("DESTIPOPAGO")
                    TextBox50.Text = CStr(lector("NUMMONEDA")).Trim
                    TextBox50.Tag = lector("CODMONEDA")
                    TextBox25.Text = CStr(lector("DESMONEDA")).Trim
                    TxtMoneda5.TextoSQL(lector("COTIZACION1"))
                    TxtMoneda6.TextoSQL(lector("COTIZACION2"))
                    TxtMoneda4.TextoSQL(lector("IMPORTE"))
                    If cheques Then
                        TextBox7.Text = lector("NUMBANCO")
                        TextBox7.Tag = lector("CODBANCO")
                        TextBox8.Text = lector("BANCO")
                        TextBox11.Text = lector("NUMEROCHEQUE")
                        TextBox13.Text = lector("FECHAVENCIMIENTO")
                        TextBox14.Text = lector("BENEFICIARIO")
                    Else
                        NumCaja = CLng(lector("NUMCAJA"))
                        CodConcepto = CLng(lector("CODCONCEPTO"))
                    End If
                    MakeDatasetFormaPago()
                    limpiarFP()
                    NumCaja = 0
                    CodConcepto = 0
                End While
            Finally
                lector.Close()
            End Try
        Next
        MakeStyleFormaPago()
        dgformas.DataSource = myDataSet.tables("detFormaPago")
        TotalFP()
    End Sub

    ''' <summary>Loads the receipt whose code is given.</summary>
    Private Sub EncontrarPago(ByVal codigo As String)
        AsignarDataBindsBuscar(CLng(Val(codigo)))
    End Sub

End Class
