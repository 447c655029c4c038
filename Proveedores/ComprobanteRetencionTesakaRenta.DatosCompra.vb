' Loads one purchase and one of its installments through sentRetencion.DatosCompra and writes the
' purchase's date, currency and amounts into the retention form's boxes. When modalidadPago is 0
' the method shows whole-purchase totals; otherwise it shows an installment share. Amounts are
' converted when the purchase currency in TextBox11.Tag differs from the retention currency in
' TextBox18.Tag. Conversion multiplies by TxtMoneda17 when the retention currency is
' Principal.MONEDA1 and divides by TxtMoneda18 otherwise, so the box that branch reads must hold a
' number before the call. Every path that finds a row ends by passing the eight amount boxes
' through TextoSQL.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ComprobanteRetencionTesakaRenta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any modalidadPago other than 0 takes the installment branch, not only 1. Results land only
    ''' in form controls; nothing is returned.
    ''' </summary>
    Private Sub DatosCompra(ByVal codCompra As Long, ByVal CodCuota As Long, ByVal modalidadPago As Integer)
        'modalidad=0 es a credito modalidad=1 es al contado
        Dim dtCompra As New DataTable
        ' Only the first row is read; an empty table leaves every box as it was.
        dtCompra = sentRetencion.DatosCompra(codCompra, CodCuota)
        If dtCompra.Rows.Count > 0 Then
            Fecha2.Text = dtCompra.Rows(0).Item("FECHACOMPRA")
            ' Tag keeps the currency code that is compared with TextBox18.Tag below, while Text
            ' shows the currency's number.
            TextBox11.Tag = dtCompra.Rows(0).Item("CODMONEDA")
            TextBox11.Text = dtCompra.Rows(0).Item("NUMMONEDA")
            If modalidadPago = 0 Then 'CREDITO
                'Si la moneda de IR en la compra es diferente a la moneda de la Retencion Entonces hay que dividir o multiplicar
                If (Val(TextBox18.Tag) <> Val(TextBox11.Tag)) Then
                    'Si la moneda de la retencion es Guaraní
                    If TextBox18.Text.Trim = Principal.MONEDA1 Then
                        TxtMoneda6.Text = dtCompra.Rows(0).Item("TOTALCOMPRA")
                        TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                        TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                        ' Each converted amount is rounded on its own to candecimales with
                        ' Math.Round's default banker's rounding, so the rounded parts need not
                        ' add up to the rounded total. TxtMoneda6 keeps the unconverted total.
                        TxtMoneda1.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda27.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda28.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda14.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                    Else
                        TxtMoneda6.Text = dtCompra.Rows(0).Item("TOTALCOMPRA")
                        TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                        TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                        ' Mirrors the Guaraní branch line for line, dividing by TxtMoneda18 where
                        ' that branch multiplies by TxtMoneda17.
                        TxtMoneda1.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda27.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda28.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda14.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                    End If
                Else
                    'Si son Iguales las Monedas entonces no se Multiplica ni se divide
                    decimalMonedaCompra()
                    ' With equal currencies the columns are copied as read, without rounding to
                    ' candecimales.
                    TxtMoneda6.Text = dtCompra.Rows(0).Item("TOTALCOMPRA")
                    TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                    TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                    TxtMoneda1.Text = dtCompra.Rows(0).Item("TOTALCOMPRA")
                    TxtMoneda27.Text = dtCompra.Rows(0).Item("TOTALGRAVADA")
                    TxtMoneda28.Text = dtCompra.Rows(0).Item("TOTALEXENTA")
                    TxtMoneda14.Text = dtCompra.Rows(0).Item("TOTALIVA")
                    TxtMoneda12.Text = dtCompra.Rows(0).Item("TOTALGRAVADA")
                End If
            Else 'Contado
                ' Installment branch: the amount to split is SALDOCUOTARETENCION, which is divided
                ' into exempt, IVA and taxable base in the same proportions those parts have in
                ' the whole purchase.
                Dim SaldoCuotaIvaIncluido As Decimal
                Dim SaldoCuota As Decimal
                Dim ivaParcial As Decimal
                Dim baseiva As Decimal
                Dim TotalIva As Decimal
                Dim pexenta As Decimal
                Dim piva As Decimal
                Dim exentat As Decimal
                Dim ivat As Decimal
                Dim totalcompra1 As Decimal
                Dim GrabadaT As Decimal
                Dim exenteT As Decimal
                Dim ivaTotal As Decimal
                If (Val(TextBox18.Tag) <> Val(TextBox11.Tag)) Then
                    'Si la moneda de la retencion es Guaraní
                    If TextBox18.Text.Trim = Principal.MONEDA1 Then
                        'el importe tomamos con iva
                        SaldoCuotaIvaIncluido = dtCompra.Rows(0).Item("SALDOCUOTARETENCION")
                        totalcompra1 = dtCompra.Rows(0).Item("TOTALCOMPRA")
                        TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                        TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                        SaldoCuota = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTA") * CDec(TxtMoneda17.Text)), candecimales)
                        ivaParcial = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTARETENCION") * CDec(TxtMoneda17.Text)), candecimales)
                        ' TotalIva is filled from TOTALCOMPRA, so it holds the converted purchase
                        ' total and is the denominator of both percentages below.
                        TotalIva = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") * CDec(TxtMoneda17.Text)), candecimales)
                        GrabadaT = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                        exenteT = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") * CDec(TxtMoneda17.Text)), candecimales)
                        ivaTotal = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                        ' Worked example: total 1000, exempt 100, IVA 82 and converted balance 500
                        ' give pexenta 10 and exentat 50, piva 8.2 and ivat 41, and baseiva 500 -
                        ' 50 - 41 = 409. The percentages stay unrounded; only the shares are
                        ' rounded. A zero total makes Decimal.Divide throw DivideByZeroException.
                        pexenta = Decimal.Divide(exenteT * 100, TotalIva)
                        exentat = Math.Round(Decimal.Divide(pexenta * ivaParcial, 100), candecimales)
                        piva = Decimal.Divide(ivaTotal * 100, TotalIva)
                        ivat = Math.Round(Decimal.Divide(piva * ivaParcial, 100), candecimales)
                        ' The base is taken as the remainder, not computed from GrabadaT, so
                        ' exempt, IVA and base always add up exactly to ivaParcial after rounding.
                        baseiva = ivaParcial - exentat - ivat
                        ' TxtMoneda6 receives the balance as read, before conversion, while
                        ' TxtMoneda1 holds the converted balance.
                        TxtMoneda6.Text = CStr(SaldoCuotaIvaIncluido)
                        TxtMoneda1.Text = CStr(ivaParcial)
                        TxtMoneda27.Text = baseiva
                        TxtMoneda28.Text = CStr(exentat)
                        TxtMoneda14.Text = CStr(ivat)
                    Else
                        'el importe tomamos con iva
                        SaldoCuotaIvaIncluido = dtCompra.Rows(0).Item("SALDOCUOTARETENCION")
                        totalcompra1 = dtCompra.Rows(0).Item("TOTALCOMPRA")
                        TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                        TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                        SaldoCuota = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTA") / CDec(TxtMoneda18.Text)), candecimales)
                        ivaParcial = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTARETENCION") / CDec(TxtMoneda18.Text)), candecimales)
                        TotalIva = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") / CDec(TxtMoneda18.Text)), candecimales)
                        GrabadaT = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                        exenteT = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") / CDec(TxtMoneda18.Text)), candecimales)
                        ivaTotal = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                        ' Same proration as the Guaraní branch, over amounts divided by
                        ' TxtMoneda18.
                        pexenta = Decimal.Divide(exenteT * 100, TotalIva)
                        exentat = Math.Round(Decimal.Divide(pexenta * ivaParcial, 100), candecimales)
                        piva = Decimal.Divide(ivaTotal * 100, TotalIva)
                        ivat = Math.Round(Decimal.Divide(piva * ivaParcial, 100), candecimales)
                        baseiva = ivaParcial - exentat - ivat
                        TxtMoneda6.Text = CStr(SaldoCuotaIvaIncluido)
                        TxtMoneda1.Text = CStr(ivaParcial)
                        TxtMoneda27.Text = baseiva
                        TxtMoneda28.Text = CStr(exentat)
                        TxtMoneda14.Text = CStr(ivat)
                    End If
                Else
                    ' Same currency: no conversion is applied, and the split runs on
                    ' SaldoCuotaIvaIncluido directly, so TxtMoneda6 and TxtMoneda1 end up showing
                    ' the same amount.
                    decimalMonedaCompra()
                    SaldoCuota = dtCompra.Rows(0).Item("SALDOCUOTA")
                    SaldoCuotaIvaIncluido = dtCompra.Rows(0).Item("SALDOCUOTARETENCION")
                    totalcompra1 = dtCompra.Rows(0).Item("TOTALCOMPRA")
                    TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                    TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                    TotalIva = dtCompra.Rows(0).Item("TOTALCOMPRA")
                    GrabadaT = dtCompra.Rows(0).Item("TOTALGRAVADA")
                    exenteT = dtCompra.Rows(0).Item("TOTALEXENTA")
                    ivaTotal = dtCompra.Rows(0).Item("TOTALIVA")
                    pexenta = Decimal.Divide((exenteT * 100), TotalIva)
                    exentat = Math.Round(Decimal.Divide(pexenta * SaldoCuotaIvaIncluido, 100), candecimales)
                    piva = Decimal.Divide((ivaTotal * 100), TotalIva)
                    ivat = Math.Round(Decimal.Divide(piva * SaldoCuotaIvaIncluido, 100), candecimales)
                    ' The remainder rule again keeps exempt, IVA and base summing to the
                    ' unconverted balance.
                    baseiva = SaldoCuotaIvaIncluido - exentat - ivat
                    TxtMoneda6.Text = CStr(SaldoCuotaIvaIncluido)
                    TxtMoneda1.Text = CStr(SaldoCuotaIvaIncluido)
                    TxtMoneda27.Text = baseiva
                    TxtMoneda28.Text = CStr(exentat)
                    TxtMoneda14.Text = CStr(ivat)
                    ' TxtMoneda12 carries the whole-purchase taxable total in every branch, while
                    ' TxtMoneda27 carries the installment base here; in credit mode both hold
                    ' TOTALGRAVADA.
                    TxtMoneda12.Text = GrabadaT
                End If
            End If
            ' Runs after both modes and all currency cases, so each of these eight boxes goes
            ' through TextoSQL with its final text; TxtMoneda17 and TxtMoneda18 are not passed.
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
End Class
