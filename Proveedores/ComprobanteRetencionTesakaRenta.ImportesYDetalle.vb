' Builds the purchase lines of a retention voucher form. RecalcularImportes reads a purchase
' instalment's totals and converts them into the voucher currency when the two currencies differ.
' It then splits the typed amount into exempt, taxed and VAT parts in the same proportions as the
' purchase. agregarDetalleCompra validates the entered line and rejects a repeat of the same
' purchase and instalment, then calls MakeDataSet, which writes the fields into dtCompras either
' over the row being edited or as a new row. The form fields are the shared state: amounts filled
' by RecalcularImportes are the ones MakeDataSet copies, and EstadoDetalle with Linea decides
' between edit and add.
Partial Public Class ComprobanteRetencionTesakaRenta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the purchase row for the given purchase and instalment and refills the amount fields
    ''' from it. Nothing changes when the lookup returns no rows, and an amount above the
    ''' instalment's remaining balance stops with a message before the split fields are written.
    ''' </summary>
    Private Sub RecalcularImportes(ByVal codCompra As Long, ByVal codCuota As Long)
        Dim dtCompra As New DataTable

        dtCompra = sentRetencion.DatosCompra(codCompra, codCuota)
        Dim TotalFactura As Decimal
        Dim TotalRenta As Decimal
        Dim TotalIvaRenta As Decimal
        Dim PorcentajeRenta As Decimal
        Dim Gravada As Decimal

        If dtCompra.Rows.Count > 0 Then

            Dim PorcentajeIVA As Decimal
            Dim IMPORTERENTACOMPROBANTE As Decimal
            Dim IMPORTECOMPROBANTE As Decimal
            Dim IMPORTECOMPRA As Decimal
            Dim TotalIva As Decimal
            Dim TotalCompra As Decimal
            Dim TotalIvaExenta As Decimal
            Dim TotalIvaGrabada As Decimal
            Dim TotalIvaComprobante As Decimal

            ' The branch is chosen by comparing, through Val, the currency codes held in the Tag
            ' of TextBox18 and TextBox11. Differing codes need a conversion; equal ones use the
            ' purchase figures as stored.
            If Val(TextBox18.Tag) <> Val(TextBox11.Tag) Then
                ' When TextBox18 shows MONEDA1, purchase figures are multiplied by TxtMoneda17 and
                ' the typed amount is divided by it. For example, a balance of 100 at a rate of
                ' 7,000 becomes 700,000, and a typed 350,000 gives 50 in the purchase currency.
                If TextBox18.Text.Trim = MONEDA1 Then

                    IMPORTECOMPROBANTE = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTARETENCION") * CDec(TxtMoneda17.Text)), candecimales)

                    IMPORTECOMPRA = Math.Round(CDec(CDbl(TxtMoneda1.Text) / CDec(TxtMoneda17.Text)), candecimales)
                    TotalCompra = dtCompra.Rows(0).Item("TOTALCOMPRA")

                    ' The rates are copied into TxtMoneda20 and TxtMoneda21 before the balance
                    ' check, so an over-balance exit still leaves them updated.
                    TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                    TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")

                    IMPORTERENTACOMPROBANTE = CDec(TxtMoneda1.Text)

                    ' The converted balance must cover the typed amount; an amount equal to the
                    ' balance passes.
                    If IMPORTECOMPROBANTE < IMPORTERENTACOMPROBANTE Then
                        Mensaje("El importe ingresado supera el saldo de la Factura")
                        TextBox7.Focus()
                        Exit Sub
                    End If

                    TotalIva = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") * CDec(TxtMoneda17.Text)), candecimales)

                    TotalIvaGrabada = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                    TotalIvaExenta = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") * CDec(TxtMoneda17.Text)), candecimales)
                    TotalIvaComprobante = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") * CDec(TxtMoneda17.Text)), candecimales)

                    TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)

                    ' The exempt and VAT shares are taken as percentages of the purchase total and
                    ' applied to the typed amount. A purchase total of zero makes these Decimal
                    ' divisions throw.
                    PorcentajeRenta = (TotalIvaExenta * 100) / TotalIva ' TotalIva es el total de la compra
                    TotalRenta = Math.Round((PorcentajeRenta * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                    PorcentajeIVA = (TotalIvaComprobante * 100) / TotalIva
                    TotalIvaRenta = Math.Round((PorcentajeIVA * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                    ' Gravada takes the remainder instead of its own percentage, so the three
                    ' parts add back exactly to the typed amount, which is the equality
                    ' agregarDetalleCompra checks. With a total of 1,000, exempt 200, VAT 80, a
                    ' typed 500 and candecimales at 0: PorcentajeRenta is 20 and TotalRenta 100,
                    ' PorcentajeIVA is 8 and TotalIvaRenta 40, leaving Gravada at 360.
                    Gravada = IMPORTERENTACOMPROBANTE - TotalRenta - TotalIvaRenta

                    ' TxtMoneda6 receives the amount in the purchase currency, while TxtMoneda1
                    ' keeps the amount in the voucher currency as typed.
                    TxtMoneda6.Text = IMPORTECOMPRA
                    TxtMoneda1.Text = IMPORTERENTACOMPROBANTE
                    TxtMoneda27.Text = Gravada
                    TxtMoneda28.Text = TotalRenta
                    TxtMoneda14.Text = TotalIvaRenta

                Else
                    ' Otherwise the balance is divided by TxtMoneda18 (a balance of 700,000 at
                    ' 7,000 becomes 100) and the typed amount is multiplied by it.
                    IMPORTECOMPROBANTE = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTARETENCION") / CDec(TxtMoneda18.Text)), candecimales)
                    IMPORTECOMPRA = Math.Round(CDec(TxtMoneda1.Text) * CDec(TxtMoneda18.Text), candecimales)
                    TotalCompra = dtCompra.Rows(0).Item("TOTALCOMPRA")

                    TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                    TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")

                    IMPORTERENTACOMPROBANTE = CDec(TxtMoneda1.Text)

                    If IMPORTECOMPROBANTE < IMPORTERENTACOMPROBANTE Then
                        Mensaje("El importe ingresado supera el saldo de la Factura")
                        TextBox7.Focus()
                        Exit Sub
                    End If

                    ' Every purchase figure is divided by the same rate before the shares are
                    ' taken, so the percentages match those of the other branch up to rounding.
                    TotalIva = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") / CDec(TxtMoneda18.Text)), candecimales)

                    TotalIvaGrabada = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                    TotalIvaExenta = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") / CDec(TxtMoneda18.Text)), candecimales)
                    TotalIvaComprobante = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") / CDec(TxtMoneda18.Text)), candecimales)

                    TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)

                    PorcentajeRenta = (TotalIvaExenta * 100) / TotalIva ' TotalIva es el total de la compra
                    TotalRenta = Math.Round((PorcentajeRenta * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                    PorcentajeIVA = (TotalIvaComprobante * 100) / TotalIva
                    TotalIvaRenta = Math.Round((PorcentajeIVA * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                    Gravada = IMPORTERENTACOMPROBANTE - TotalRenta - TotalIvaRenta

                    TxtMoneda6.Text = IMPORTECOMPRA
                    TxtMoneda1.Text = IMPORTERENTACOMPROBANTE
                    TxtMoneda27.Text = Gravada
                    TxtMoneda28.Text = TotalRenta
                    TxtMoneda14.Text = TotalIvaRenta
                End If
            Else
                ' With equal currencies, the decimals of the rate fields and TxtMoneda6 are set
                ' from the purchase currency, and the stored figures are used without conversion
                ' or rounding; only the two computed parts are rounded.
                decimalMonedaCompra()
                IMPORTECOMPROBANTE = dtCompra.Rows(0).Item("SALDOCUOTARETENCION")
                IMPORTERENTACOMPROBANTE = CDec(TxtMoneda1.Text)
                ' In this branch the balance check runs before any field is written.
                If IMPORTECOMPROBANTE < IMPORTERENTACOMPROBANTE Then
                    Mensaje("El importe ingresado supera el saldo de la Factura")
                    TextBox7.Focus()
                    Exit Sub
                End If

                TotalCompra = dtCompra.Rows(0).Item("TOTALCOMPRA")
                TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                TotalIva = dtCompra.Rows(0).Item("TOTALCOMPRA")
                TotalIvaGrabada = dtCompra.Rows(0).Item("TOTALGRAVADA")
                TotalIvaExenta = dtCompra.Rows(0).Item("TOTALEXENTA")
                TotalIvaComprobante = dtCompra.Rows(0).Item("TOTALIVA")

                PorcentajeRenta = (TotalIvaExenta * 100) / TotalIva
                TotalRenta = Math.Round((PorcentajeRenta * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                PorcentajeIVA = (TotalIvaComprobante * 100) / TotalIva
                TotalIvaRenta = Math.Round((PorcentajeIVA * IMPORTERENTACOMPROBANTE) / 100, candecimales)

                Gravada = IMPORTERENTACOMPROBANTE - TotalRenta - TotalIvaRenta

                ' Both amount fields get the typed amount because no conversion applies, and
                ' TxtMoneda12 gets the stored taxed total.
                TxtMoneda6.Text = IMPORTERENTACOMPROBANTE
                TxtMoneda1.Text = IMPORTERENTACOMPROBANTE
                TxtMoneda27.Text = Gravada
                TxtMoneda28.Text = TotalRenta
                TxtMoneda14.Text = TotalIvaRenta
                TxtMoneda12.Text = TotalIvaGrabada
            End If

            ' Each filled field is passed its own text through TextoSQL, the same call MakeDataSet
            ' uses to set blank fields to zero.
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
    ''' Looks up the number of decimals configured for the purchase currency and applies it to the
    ''' two rate fields and the purchase-currency amount field. RecalcularImportes calls it only
    ''' when both currencies match.
    ''' </summary>
    Public Sub decimalMonedaCompra()

        ' The lookup reads DECIMALES from MONEDA, keyed by NUMMONEDA with the trimmed text of
        ' TextBox11 and by the company code EmpCodigo.
        Dim codMoneda As Object = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox11.Text.Trim, EmpCodigo)

        ' Chooses by the purchase currency's DECIMALES (codMoneda): 0 shows whole numbers, any
        ' other value uses CANDECIMALESIMPORTE.
        If codMoneda = 0 Then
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
    ''' Validates the line being entered and rejects a purchase and instalment pair already in
    ''' dtCompras. It then stores the line through MakeDataSet, restyles the grid and rebinds
    ''' dgCompras with the last row selected.
    ''' </summary>
    Public Sub agregarDetalleCompra()
        If TextBox7.Text.Length = 0 Then
            Mensaje("Ingrese una Compra")
            TextBox7.Focus()
        Else

            ' Fecha1 holds the retention date and Fecha2 the purchase date. Equal dates pass; only
            ' a purchase dated after the retention is rejected.
            If CDate(Fecha1.Text) < CDate(Fecha2.Text) Then
                Mensaje("La fecha de Compra debe ser menor o igual a la de Retención.")
                TextBox7.Focus()
                Exit Sub
            End If

            If TxtMoneda9.Text.Length = 0 Then
                Mensaje("Ingrese una Cuota")
                TxtMoneda9.Focus()
            Else

                ' Blank percentage and retained-amount fields become 0 so the CDec conversions
                ' below do not fail on empty text.
                If TxtMoneda29.Text = "" Then TxtMoneda29.Text = 0

                If TxtMoneda30.Text = "" Then TxtMoneda30.Text = 0

                If TxtMoneda19.Text = "" Then TxtMoneda19.Text = 0

                If TxtMoneda11.Text = "" Then TxtMoneda11.Text = 0

                ' The exempt, taxed and VAT parts must add up exactly to the typed total.
                ' RecalcularImportes derives the taxed part as a remainder so that this holds
                ' after a recalculation.
                If CDec(TxtMoneda28.Text) + CDec(TxtMoneda27.Text) + CDec(TxtMoneda14.Text) <> CDec(TxtMoneda1.Text) Then
                    Mensaje("La suma de Exenta + Gravada + Iva debe ser igual al Total de la Factura")
                    TextBox7.Focus()
                    Exit Sub
                End If

                If IsNumeric(TxtMoneda19.Text) = False And IsNumeric(TxtMoneda29.Text) = False Then
                    Mensaje("Ingrese el Porcentaje de Renta o IVA")
                    TxtMoneda29.Focus()
                    Exit Sub
                End If

                ' At least one of the two percentages must be non-zero: TxtMoneda29, stored as
                ' PorcentajeRenta, or TxtMoneda19, stored as Porcentaje.
                If CDec(TxtMoneda19.Text) = 0 And CDec(TxtMoneda29.Text) = 0 Then
                    Mensaje("Ingrese el Porcentaje de Renta o IVA")
                    TxtMoneda29.Focus()
                    Exit Sub
                End If

                If IsNumeric(TxtMoneda11.Text) = False And IsNumeric(TxtMoneda30.Text) = False Then
                    Mensaje("Ingrese el Importe o IVA Retenido")
                    TxtMoneda30.Focus()
                    Exit Sub
                End If

                ' Likewise, at least one retained amount must be non-zero: TxtMoneda11, stored as
                ' ImporteRetenido, or TxtMoneda30, stored as ImporteRenta.
                If CDec(TxtMoneda11.Text) = 0 And CDec(TxtMoneda30.Text) = 0 Then
                    Mensaje("Ingrese el Importe o IVA Retenido")
                    TxtMoneda30.Focus()
                    Exit Sub
                End If

                Dim i As Long

                ' The loop counts from 1 to match the 1-based Linea and reads row i - 1. A line
                ' counts as a duplicate only when CodCompra equals TextBox7.Tag and Cuota equals
                ' the instalment text.
                For i = 1 To dtCompras.Rows.Count
                    ' In edit mode (EstadoDetalle 2) the row being edited is skipped so it does
                    ' not collide with itself. In add mode (0) every row is checked, and any other
                    ' state skips the check entirely.
                    If EstadoDetalle = 2 And i <> Linea Then
                        If (dtCompras.Rows(i - 1).Item("CodCompra") = TextBox7.Tag) And (dtCompras.Rows(i - 1).Item("Cuota") = TxtMoneda9.Text) Then
                            Mensaje("Ya existe este codigo en el detalle")
                            TextBox7.Focus()
                            Exit Sub
                        End If
                    Else
                        If EstadoDetalle = 0 Then
                            If (dtCompras.Rows(i - 1).Item("CodCompra") = TextBox7.Tag) And (dtCompras.Rows(i - 1).Item("Cuota") = TxtMoneda9.Text) Then
                                Mensaje("Ya existe este codigo en el detalle")
                                TextBox7.Focus()
                                Exit Sub
                            End If
                        End If
                    End If
                Next
                ' MakeDataSet copies the entry fields into dtCompras before the grid is restyled
                ' and the entry fields are handled by the calls that follow.
                MakeDataSet()
                MakeStyleCompra()
                limpiarDetalle()
                ' An empty table unbinds the grid and drops its styles. Otherwise the grid is
                ' rebound and the current cell moves to the last row, column 0; with 4 rows that
                ' is row 3.
                If dtCompras.Rows.Count <= 0 Then
                    dgCompras.TableStyles.Clear()
                    dgCompras.DataSource = Nothing
                Else
                    Me.dgCompras.DataSource = Me.dtCompras
                    Dim numrows As Integer
                    numrows = dtCompras.Rows.Count - 1
                    Dim CurrentCell As New DataGridCell(numrows, 0)
                    dgCompras.CurrentCell = CurrentCell
                End If
                TextBox7.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the entry fields into dtCompras, over row Linea - 1 when EstadoDetalle is 2 and as a
    ''' new row otherwise. Both branches assign the same columns from the same fields, so a new
    ''' column has to be added to both.
    ''' </summary>
    Private Sub MakeDataSet()

        ' Blank percentage and retained-amount fields are set to 0 through TextoSQL before their
        ' text is copied into the row.
        If TxtMoneda19.Text = "" Then TxtMoneda19.TextoSQL(0)
        If TxtMoneda29.Text = "" Then TxtMoneda29.TextoSQL(0)
        If TxtMoneda11.Text = "" Then TxtMoneda11.TextoSQL(0)
        If TxtMoneda30.Text = "" Then TxtMoneda30.TextoSQL(0)

        If EstadoDetalle = 2 Then
            dtCompras.Rows(Linea - 1).Item("CodCompra") = TextBox7.Tag
            dtCompras.Rows(Linea - 1).Item("NumCompra") = TextBox7.Text.Trim
            dtCompras.Rows(Linea - 1).Item("Cuota") = TxtMoneda9.Text
            dtCompras.Rows(Linea - 1).Item("ModalidadPago") = TxtMoneda9.Tag
            ' FechaCompra comes from Fecha2, the date checked against the retention date in
            ' agregarDetalleCompra.
            dtCompras.Rows(Linea - 1).Item("FechaCompra") = Fecha2.FechaCadena
            dtCompras.Rows(Linea - 1).Item("TotalMonedaCompra") = TxtMoneda6.Text
            ' TotalCompra stores the amount in the voucher currency and TotalMonedaCompra the same
            ' amount in the purchase currency. ImporteExenta and ImporteGravada take the split
            ' computed by RecalcularImportes.
            dtCompras.Rows(Linea - 1).Item("TotalCompra") = TxtMoneda1.Text
            dtCompras.Rows(Linea - 1).Item("TotalIva") = TxtMoneda14.Text
            dtCompras.Rows(Linea - 1).Item("CodMonedaCompra") = TextBox11.Tag
            dtCompras.Rows(Linea - 1).Item("MonedaCompra") = TextBox11.Text.Trim
            dtCompras.Rows(Linea - 1).Item("Cot1Compra") = TxtMoneda20.Text
            dtCompras.Rows(Linea - 1).Item("Cot2Compra") = TxtMoneda21.Text

            dtCompras.Rows(Linea - 1).Item("ImporteExenta") = TxtMoneda28.Text
            dtCompras.Rows(Linea - 1).Item("ImporteGravada") = TxtMoneda27.Text
            dtCompras.Rows(Linea - 1).Item("Porcentaje") = TxtMoneda19.Text
            dtCompras.Rows(Linea - 1).Item("ImporteRetenido") = TxtMoneda11.Text

            dtCompras.Rows(Linea - 1).Item("PorcentajeRenta") = TxtMoneda29.Text
            dtCompras.Rows(Linea - 1).Item("ImporteRenta") = TxtMoneda30.Text
            dtCompras.Rows(Linea - 1).Item("TotalFactura") = TxtMoneda12.Text

            ' Resetting Linea and EstadoDetalle returns the form to add mode once an edit is
            ' saved.
            Linea = 0
            EstadoDetalle = 0
        Else
            Dim NumFila As Integer
            ' New rows are numbered 1, 2, 3 in Compra. Rows.Add appends, so with 3 rows NumFila is
            ' 4 and the new row sits at index 3, where the assignments below write.
            NumFila = dtCompras.Rows.Count + 1
            Dim row As DataRow
            row = dtCompras.NewRow
            row("Compra") = NumFila
            dtCompras.Rows.Add(row)

            dtCompras.Rows(NumFila - 1).Item("CodCompra") = TextBox7.Tag
            dtCompras.Rows(NumFila - 1).Item("NumCompra") = TextBox7.Text.Trim
            dtCompras.Rows(NumFila - 1).Item("Cuota") = TxtMoneda9.Text
            dtCompras.Rows(NumFila - 1).Item("ModalidadPago") = TxtMoneda9.Tag
            dtCompras.Rows(NumFila - 1).Item("FechaCompra") = Fecha2.FechaCadena
            dtCompras.Rows(NumFila - 1).Item("TotalMonedaCompra") = TxtMoneda6.Text
            dtCompras.Rows(NumFila - 1).Item("TotalCompra") = TxtMoneda1.Text
            dtCompras.Rows(NumFila - 1).Item("TotalIva") = TxtMoneda14.Text
            dtCompras.Rows(NumFila - 1).Item("CodMonedaCompra") = TextBox11.Tag
            dtCompras.Rows(NumFila - 1).Item("MonedaCompra") = TextBox11.Text.Trim
            dtCompras.Rows(NumFila - 1).Item("Cot1Compra") = TxtMoneda20.Text
            dtCompras.Rows(NumFila - 1).Item("Cot2Compra") = TxtMoneda21.Text

            dtCompras.Rows(NumFila - 1).Item("ImporteExenta") = TxtMoneda28.Text
            dtCompras.Rows(NumFila - 1).Item("ImporteGravada") = TxtMoneda27.Text
            dtCompras.Rows(NumFila - 1).Item("Porcentaje") = TxtMoneda19.Text
            dtCompras.Rows(NumFila - 1).Item("ImporteRetenido") = TxtMoneda11.Text

            dtCompras.Rows(NumFila - 1).Item("PorcentajeRenta") = TxtMoneda29.Text
            dtCompras.Rows(NumFila - 1).Item("ImporteRenta") = TxtMoneda30.Text
            dtCompras.Rows(NumFila - 1).Item("TotalFactura") = TxtMoneda12.Text

        End If
        ' Totals are recomputed through MakeTotales only when Val of TextBox5.Tag is 0.
        If Val(TextBox5.Tag) = 0 Then
            MakeTotales()
        End If
    End Sub

End Class
