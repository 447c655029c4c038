' Splits a payment amount typed against one purchase instalment into exempt, taxed and VAT parts,
' then validates the detail line and writes it into the in-memory dtCompras table bound to the
' dgCompras grid. When the currency in TextBox18 differs from the purchase currency in TextBox11,
' the amounts are converted between the two. RecalcularImportes fills the amount fields
' (TxtMoneda1, 6, 12, 14, 27, 28) and the two quotes (20, 21), which agregarDetalleCompra checks
' and MakeDataSet copies column by column into a row. EstadoDetalle and Linea are shared form
' state: 2 with a 1-based Linea means the fields replace that row, 0 means they are appended, and
' MakeDataSet returns the form to 0 after an edit.
Partial Public Class ComprobanteRetencion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the instalment's balance and totals, checks that the typed amount in TxtMoneda1 does
    ''' not exceed the balance, and splits that amount in the same proportions as the whole
    ''' purchase. Nothing changes when the query returns no row, and an over-balance stops the
    ''' method before the TextoSQL pass at the end.
    ''' </summary>
    Private Sub RecalcularImportes(ByVal codCompra As Long, ByVal codCuota As Long)
        Dim dtCompra As New DataTable

        Dim saldo, importe, TotalCompra, cociente As Decimal
        dtCompra = sentRetencion.DatosCompra(codCompra, codCuota)
        If dtCompra.Rows.Count > 0 Then
            ' Val compares the currency codes held in the two Tags; a mismatch sends control to
            ' one of the two conversion branches, and equal codes go to the plain branch at the
            ' outer Else.
            If Val(TextBox18.Tag) <> Val(TextBox11.Tag) Then
                ' When TextBox18 holds MONEDA1, purchase figures are multiplied by the rate in
                ' TxtMoneda17 and the typed amount is divided by it; e.g. a balance of 100 at rate
                ' 7 becomes 700 for the comparison, and a typed 350 gives a cociente of 50 in the
                ' purchase currency.
                If TextBox18.Text.Trim = MONEDA1 Then
                    ' Rounded to candecimales before the comparison below, so a typed amount equal
                    ' to the rounded converted balance is accepted.
                    saldo = Math.Round(CDec(dtCompra.Rows(0)("SALDOCUOTARETENCION") * CDec(TxtMoneda17.Text)), candecimales) 'se multiplica el saldo por el tipo de cambio
                    cociente = Math.Round(CDec(TxtMoneda1.Text / CDec(TxtMoneda17.Text)), candecimales)
                    TotalCompra = CDec(dtCompra.Rows(0)("TOTALCOMPRA"))
                    ' The purchase's two quotes are shown before the balance check, so they remain
                    ' in TxtMoneda20 and TxtMoneda21 even when the method exits on an
                    ' over-balance.
                    TxtMoneda20.Text = dtCompra.Rows(0)("COTIZACION1")
                    TxtMoneda21.Text = dtCompra.Rows(0)("COTIZACION2")
                    importe = CDec(TxtMoneda1.Text)
                    ' Strictly less than: an amount equal to the balance passes.
                    If saldo < importe Then
                        Mensaje("El importe ingresado supera el saldo de la Factura")
                        TextBox7.Focus()
                        Exit Sub
                    End If
                    Dim montototal, montogravada, montoexenta, montoiva, CienPorcientoParteExenta, totalImporteExenta As Decimal
                    Dim CienPorcientoParteIva, totalImporteGravada, totalImporteIva As Decimal

                    montototal = Math.Round(CDec(dtCompra.Rows(0)("TOTALCOMPRA") * CDec(TxtMoneda17.Text)), candecimales)
                    montogravada = Math.Round(CDec(dtCompra.Rows(0)("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                    montoexenta = Math.Round(CDec(dtCompra.Rows(0)("TOTALEXENTA") * CDec(TxtMoneda17.Text)), candecimales)
                    montoiva = Math.Round(CDec(dtCompra.Rows(0)("TOTALIVA") * CDec(TxtMoneda17.Text)), candecimales)
                    ' TxtMoneda12 receives the converted taxed total of the whole purchase, which
                    ' MakeDataSet later stores as TotalFactura.
                    TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0)("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                    ' Exempt share of the purchase as a percentage; for a converted total of 11000
                    ' with 1000 exempt this is about 9.0909, so a typed amount of 550 gives 50
                    ' exempt after rounding.
                    CienPorcientoParteExenta = (montoexenta * 100) / montototal  'se usa para calcular porcentaje
                    totalImporteExenta = Math.Round(CienPorcientoParteExenta * importe / 100, candecimales)
                    CienPorcientoParteIva = (montoiva * 100) / montototal 'se usa para calcular porcentaje iva
                    totalImporteIva = Math.Round(CienPorcientoParteIva * importe / 100, candecimales)
                    ' The taxed part is the remainder rather than its own percentage, so exempt +
                    ' taxed + VAT add up to importe whatever the rounding, which the sum check in
                    ' agregarDetalleCompra relies on. E.g. importe 1000 with a 10% VAT share and
                    ' nothing exempt gives 100 VAT and 900 taxed.
                    totalImporteGravada = importe - totalImporteExenta - totalImporteIva

                    ' TxtMoneda6 carries the amount in the purchase currency (stored as
                    ' TotalMonedaCompra), while TxtMoneda1 keeps the typed amount (stored as
                    ' TotalCompra).
                    TxtMoneda6.Text = cociente
                    TxtMoneda1.Text = importe
                    TxtMoneda27.Text = totalImporteGravada
                    TxtMoneda28.Text = totalImporteExenta
                    TxtMoneda14.Text = totalImporteIva
                Else


                    ' Otherwise the rate in TxtMoneda18 is applied the other way round: purchase
                    ' figures are divided by it and the typed amount is multiplied. E.g. a balance
                    ' of 700 at rate 7 gives 100 for the comparison, and a typed 50 gives a
                    ' cociente of 350.
                    saldo = Math.Round(CDec(dtCompra.Rows(0)("SALDOCUOTARETENCION") / CDec(TxtMoneda18.Text)), candecimales)
                    cociente = Math.Round(CDec(TxtMoneda1.Text) * CDec(TxtMoneda18.Text), candecimales)
                    TotalCompra = CDec(dtCompra.Rows(0)("TOTALCOMPRA"))
                    TxtMoneda20.Text = dtCompra.Rows(0)("COTIZACION1")
                    TxtMoneda21.Text = dtCompra.Rows(0)("COTIZACION2")
                    importe = CDec(TxtMoneda1.Text)
                    If saldo < importe Then
                        Mensaje("El importe ingresado supera el saldo de la Factura")
                        TextBox7.Focus()
                        Exit Sub
                    End If
                    Dim montototal, montogravada, montoexenta, montoiva, CienPorcientoParteExenta, totalImporteExenta As Decimal
                    Dim CienPorcientoParteIva, totalImporteGravada, totalImporteIva As Decimal

                    ' Same proportional split as the MONEDA1 branch, applied to the totals divided
                    ' by the TxtMoneda18 rate.
                    montototal = Math.Round(CDec(dtCompra.Rows(0)("TOTALCOMPRA") / CDec(TxtMoneda18.Text)), candecimales)
                    montogravada = Math.Round(CDec(dtCompra.Rows(0)("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                    montoexenta = Math.Round(CDec(dtCompra.Rows(0)("TOTALEXENTA") / CDec(TxtMoneda18.Text)), candecimales)
                    montoiva = Math.Round(CDec(dtCompra.Rows(0)("TOTALIVA") / CDec(TxtMoneda18.Text)), candecimales)
                    TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0)("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                    CienPorcientoParteExenta = (montoexenta * 100) / montototal  'se usa para calcular porcentaje
                    totalImporteExenta = Math.Round(CienPorcientoParteExenta * importe / 100, candecimales)
                    CienPorcientoParteIva = (montoiva * 100) / montototal 'se usa para calcular porcentaje iva
                    totalImporteIva = Math.Round(CienPorcientoParteIva * importe / 100, candecimales)
                    totalImporteGravada = importe - totalImporteExenta - totalImporteIva

                    TxtMoneda6.Text = cociente
                    TxtMoneda1.Text = importe
                    TxtMoneda27.Text = totalImporteGravada
                    TxtMoneda28.Text = totalImporteExenta
                    TxtMoneda14.Text = totalImporteIva
                End If
            Else
                ' With the same currency, the decimals of the quote and purchase-currency fields
                ' are reset from the currency table, and the database figures are used without
                ' conversion or rounding of the balance.
                decimalMonedaCompra()
                saldo = CDec(dtCompra.Rows(0)("SALDOCUOTARETENCION"))
                importe = CDec(TxtMoneda1.Text)
                If saldo < importe Then
                    Mensaje("El importe ingresado supera el saldo de la Factura")
                    TextBox7.Focus()
                    Exit Sub
                End If
                TotalCompra = CDec(dtCompra.Rows(0)("TOTALCOMPRA"))
                TxtMoneda20.Text = dtCompra.Rows(0)("COTIZACION1")
                TxtMoneda21.Text = dtCompra.Rows(0)("COTIZACION2")
                Dim montototal, montogravada, montoexenta, montoiva, CienPorcientoParteExenta, totalImporteExenta As Decimal
                Dim CienPorcientoParteIva, totalImporteGravada, totalImporteIva As Decimal

                montototal = CDec(dtCompra.Rows(0)("TOTALCOMPRA"))
                montogravada = CDec(dtCompra.Rows(0)("TOTALGRAVADA"))
                montoexenta = CDec(dtCompra.Rows(0)("TOTALEXENTA"))
                montoiva = CDec(dtCompra.Rows(0)("TOTALIVA"))
                CienPorcientoParteExenta = (montoexenta * 100) / montototal  'se usa para calcular porcentaje
                totalImporteExenta = Math.Round(CienPorcientoParteExenta * importe / 100, candecimales)
                CienPorcientoParteIva = (montoiva * 100) / montototal 'se usa para calcular porcentaje iva
                totalImporteIva = Math.Round(CienPorcientoParteIva * importe / 100, candecimales)
                totalImporteGravada = importe - totalImporteExenta - totalImporteIva

                ' With no conversion, the amount in the purchase currency is simply the typed
                ' amount.
                TxtMoneda6.Text = importe
                TxtMoneda1.Text = importe
                TxtMoneda27.Text = totalImporteGravada
                TxtMoneda28.Text = totalImporteExenta
                TxtMoneda14.Text = totalImporteIva
                ' Unlike the conversion branches, TxtMoneda12 takes the unconverted taxed total
                ' here.
                TxtMoneda12.Text = montogravada
            End If
            ' Each amount field is passed back through TextoSQL with its own text once the chosen
            ' branch has assigned it, including the fields that received raw Decimal values.
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)
            TxtMoneda20.TextoSQL(TxtMoneda20.Text)
            TxtMoneda21.TextoSQL(TxtMoneda21.Text)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda27.TextoSQL(TxtMoneda27.Text)
            TxtMoneda28.TextoSQL(TxtMoneda28.Text)
            TxtMoneda14.TextoSQL(TxtMoneda14.Text)
            TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        End If

    End Sub

    ''' <summary>
    ''' Looks up the DECIMALES column of the MONEDA row whose NUMMONEDA matches TextBox11's text for
    ''' EmpCodigo. A result of 0 makes the two quote fields and the purchase-currency total
    ''' whole-number fields; any other value gives them CANDECIMALESIMPORTE decimals.
    ''' </summary>
    Sub decimalMonedaCompra()
        Dim decimalesMoneda
        decimalesMoneda = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox11.Text.Trim, EmpCodigo)

        If decimalesMoneda = 0 Then
            TxtMoneda20.TxtMonedaDecimales = 0
            TxtMoneda21.TxtMonedaDecimales = 0
            TxtMoneda6.TxtMonedaDecimales = 0
        Else
            TxtMoneda20.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda21.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

    End Sub
    ''' <summary>
    ''' Validates the detail fields in a fixed order and stops at the first failure, showing a
    ''' message and focusing the field. It then rejects a duplicate purchase-and-instalment pair,
    ''' writes the row, rebinds dgCompras and moves its current cell.
    ''' </summary>
    Sub agregarDetalleCompra()
        If TextBox7.Text.Length = 0 Then
            Mensaje("Ingrese una Compra")
            TextBox7.Focus()
            Exit Sub
        End If
        ' Rejects the line when Fecha1 is earlier than Fecha2, so Fecha2 (saved as the row's
        ' FechaCompra) must fall on or before Fecha1.
        If CDate(Fecha1.Text) < CDate(Fecha2.Text) Then
            Mensaje("La fecha de Compra debe ser menor o igual a la de Retención.")
            TextBox7.Focus()
            Exit Sub
        End If
        If TxtMoneda9.Text.Length = 0 Then
            Mensaje("Ingrese una Cuota")
            TxtMoneda9.Focus()
            Exit Sub
        End If
        ' Blank percentage and withheld-amount fields are set to 0 here so that the CDec calls
        ' below can read them.
        If TxtMoneda29.Text = "" Then
            TxtMoneda29.Text = 0
        End If
        If TxtMoneda30.Text = "" Then
            TxtMoneda30.Text = 0
        End If
        If TxtMoneda19.Text = "" Then
            TxtMoneda19.Text = 0
        End If
        If TxtMoneda11.Text = "" Then
            TxtMoneda11.Text = 0
        End If
        ' Exact equality with no tolerance. Parts produced by RecalcularImportes are built to add
        ' up, but hand-edited parts must match to the last decimal.
        If CDec(TxtMoneda28.Text) + CDec(TxtMoneda27.Text) + CDec(TxtMoneda14.Text) <> CDec(TxtMoneda1.Text) Then
            Mensaje("La suma de Exenta + Gravada + Iva debe ser igual al Total de la Factura")
            TextBox7.Focus()
            Exit Sub
        End If
        ' At least one of the two percentages must be nonzero: TxtMoneda19 (saved as Porcentaje)
        ' or TxtMoneda29 (saved as PorcentajeRenta).
        If Not IsNumeric(TxtMoneda19.Text) And Not IsNumeric(TxtMoneda29.Text) Then
            Mensaje("Ingrese el Porcentaje de Renta o IVA")
            TxtMoneda29.Focus()
            Exit Sub
        Else
            If CDec(TxtMoneda19.Text) = 0 And CDec(TxtMoneda29.Text) = 0 Then
                Mensaje("Ingrese el Porcentaje de Renta o IVA")
                TxtMoneda29.Focus()
                Exit Sub
            End If
        End If
        ' Likewise, at least one withheld amount must be nonzero: TxtMoneda11 (ImporteRetenido) or
        ' TxtMoneda30 (ImporteRenta).
        If Not IsNumeric(TxtMoneda11.Text) And Not IsNumeric(TxtMoneda30.Text) Then
            Mensaje("Ingrese el Importe o IVA Retenido")
            TxtMoneda30.Focus()
            Exit Sub
        Else
            If CDec(TxtMoneda11.Text) = 0 And CDec(TxtMoneda30.Text) = 0 Then
                Mensaje("Ingrese el Importe o IVA Retenido")
                TxtMoneda30.Focus()
                Exit Sub
            End If
        End If

        Dim Cantidad As Long

        ' Rows are scanned with a 1-based i so it can be compared with Linea, which is also
        ' 1-based (MakeDataSet edits row Linea - 1).
        Cantidad = dtCompras.Rows.Count
        For i As Long = 1 To Cantidad
            ' While editing (EstadoDetalle 2), the row being edited is skipped so that saving it
            ' is not flagged as its own duplicate; when adding (0), every row is checked. Any
            ' other EstadoDetalle value skips the duplicate check.
            If EstadoDetalle = 2 And i <> Linea Then
                If dtCompras.Rows(i - 1)("CodCompra") = TextBox7.Tag And dtCompras.Rows(i - 1)("Cuota") = TxtMoneda9.Text Then
                    Mensaje("Ya existe este codigo en el detalle")
                    TextBox7.Focus()
                    Exit Sub
                End If
            ElseIf EstadoDetalle = 0 Then
                If dtCompras.Rows(i - 1)("CodCompra") = TextBox7.Tag And dtCompras.Rows(i - 1)("Cuota") = TxtMoneda9.Text Then
                    Mensaje("Ya existe este codigo en el detalle")
                    TextBox7.Focus()
                    Exit Sub
                End If
            End If
        Next
        ' MakeDataSet runs first so the grid below is bound to a table that already holds the new
        ' or edited row; it also clears the edit state.
        MakeDataSet()
        MakeStyleCompra()
        limpiarDetalle()

        ' After an add or an edit, the current cell moves to the last row, which is not
        ' necessarily the row just edited.
        If dtCompras.Rows.Count > 0 Then
            dgCompras.DataSource = dtCompras
            Dim LineaFinal As Integer
            LineaFinal = dtCompras.Rows.Count - 1
            Dim c1 As New DataGridCell(LineaFinal, 0)
            dgCompras.CurrentCell = c1
        Else
            dgCompras.TableStyles.Clear()
            dgCompras.DataSource = Nothing
        End If
        TextBox7.Focus()
    End Sub

    ''' <summary>
    ''' Copies the detail fields into dtCompras: EstadoDetalle 2 overwrites row Linea - 1 in place
    ''' and then returns the form to add mode, while any other value appends a new row.
    ''' </summary>
    Private Sub MakeDataSet()

        ' Blank percentage and withheld fields get 0 through TextoSQL, so these columns receive a
        ' zero rather than empty text.
        If TxtMoneda19.Text = "" Then
            TxtMoneda19.TextoSQL(0)
        End If
        If TxtMoneda29.Text = "" Then
            TxtMoneda29.TextoSQL(0)
        End If
        If TxtMoneda11.Text = "" Then
            TxtMoneda11.TextoSQL(0)
        End If
        If TxtMoneda30.Text = "" Then
            TxtMoneda30.TextoSQL(0)
        End If


        ' The Compra sequence number of an edited row keeps its existing value.
        If EstadoDetalle = 2 Then
            dtCompras.Rows(Linea - 1)("CodCompra") = TextBox7.Tag
            dtCompras.Rows(Linea - 1)("NumCompra") = TextBox7.Text.Trim
            dtCompras.Rows(Linea - 1)("Cuota") = TxtMoneda9.Text
            dtCompras.Rows(Linea - 1)("ModalidadPago") = TxtMoneda9.Tag
            dtCompras.Rows(Linea - 1)("FechaCompra") = Fecha2.FechaCadena
            dtCompras.Rows(Linea - 1)("TotalMonedaCompra") = TxtMoneda6.Text
            dtCompras.Rows(Linea - 1)("TotalCompra") = TxtMoneda1.Text
            dtCompras.Rows(Linea - 1)("TotalIva") = TxtMoneda14.Text
            dtCompras.Rows(Linea - 1)("CodMonedaCompra") = TextBox11.Tag
            dtCompras.Rows(Linea - 1)("MonedaCompra") = TextBox11.Text.Trim
            dtCompras.Rows(Linea - 1)("Cot1Compra") = TxtMoneda20.Text
            dtCompras.Rows(Linea - 1)("Cot2Compra") = TxtMoneda21.Text
            dtCompras.Rows(Linea - 1)("ImporteExenta") = TxtMoneda28.Text
            dtCompras.Rows(Linea - 1)("ImporteGravada") = TxtMoneda27.Text
            dtCompras.Rows(Linea - 1)("Porcentaje") = TxtMoneda19.Text
            dtCompras.Rows(Linea - 1)("ImporteRetenido") = TxtMoneda11.Text
            dtCompras.Rows(Linea - 1)("PorcentajeRenta") = TxtMoneda29.Text
            dtCompras.Rows(Linea - 1)("ImporteRenta") = TxtMoneda30.Text
            dtCompras.Rows(Linea - 1)("TotalFactura") = TxtMoneda12.Text

            ' After this reset, the next agregarDetalleCompra call appends a row unless an edit is
            ' started again.
            Linea = 0
            EstadoDetalle = 0

        Else
            Dim Cantidad As Integer
            Dim Row As DataRow
            ' Compra is a 1-based sequence: with 3 rows present, the new row gets 4, and because
            ' Rows.Add appends, it sits at index 3 = Cantidad - 1, where the following lines fill
            ' it.
            Cantidad = dtCompras.Rows.Count + 1
            Row = dtCompras.NewRow
            Row("Compra") = Cantidad
            dtCompras.Rows.Add(Row)
            dtCompras.Rows(Cantidad - 1)("CodCompra") = TextBox7.Tag
            dtCompras.Rows(Cantidad - 1)("NumCompra") = TextBox7.Text.Trim
            dtCompras.Rows(Cantidad - 1)("Cuota") = TxtMoneda9.Text
            dtCompras.Rows(Cantidad - 1)("ModalidadPago") = TxtMoneda9.Tag
            dtCompras.Rows(Cantidad - 1)("FechaCompra") = Fecha2.FechaCadena
            dtCompras.Rows(Cantidad - 1)("TotalMonedaCompra") = TxtMoneda6.Text
            dtCompras.Rows(Cantidad - 1)("TotalCompra") = TxtMoneda1.Text
            dtCompras.Rows(Cantidad - 1)("TotalIva") = TxtMoneda14.Text
            dtCompras.Rows(Cantidad - 1)("CodMonedaCompra") = TextBox11.Tag
            dtCompras.Rows(Cantidad - 1)("MonedaCompra") = TextBox11.Text.Trim
            dtCompras.Rows(Cantidad - 1)("Cot1Compra") = TxtMoneda20.Text
            dtCompras.Rows(Cantidad - 1)("Cot2Compra") = TxtMoneda21.Text
            dtCompras.Rows(Cantidad - 1)("ImporteExenta") = TxtMoneda28.Text
            dtCompras.Rows(Cantidad - 1)("ImporteGravada") = TxtMoneda27.Text
            dtCompras.Rows(Cantidad - 1)("Porcentaje") = TxtMoneda19.Text
            dtCompras.Rows(Cantidad - 1)("ImporteRetenido") = TxtMoneda11.Text
            dtCompras.Rows(Cantidad - 1)("PorcentajeRenta") = TxtMoneda29.Text
            dtCompras.Rows(Cantidad - 1)("ImporteRenta") = TxtMoneda30.Text
            dtCompras.Rows(Cantidad - 1)("TotalFactura") = TxtMoneda12.Text
        End If

        ' Totals are recomputed only when Val of TextBox5.Tag is 0.
        If Val(TextBox5.Tag) = 0 Then
            MakeTotales()
        End If

    End Sub

End Class
