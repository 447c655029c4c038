' Loads a purchase's amounts into the retention voucher form and fills default percentages when
' certain fields get focus. DatosCompra reads one row for a purchase and installment through
' sentRetencion. It then picks one of three paths, based on the payment mode and on whether the
' voucher currency in TextBox18 differs from the purchase currency in TextBox11. It either copies
' the stored totals, converts them using TxtMoneda17 or TxtMoneda18, or splits the installment's
' retention balance in proportion to the purchase totals. Every TxtMoneda field given a new Text
' then has TextoSQL called with that text.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Data
Partial Public Class ComprobanteRetencion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only while cmdGrabar is enabled, TextBox7 is not blank and EstadoDetalle is 0. It takes
    ''' the first dtCompras row whose Porcentaje is above zero, so rows with 0, 10 and 5 give 10. If
    ''' no row qualifies, or dtCompras is empty, TxtMoneda8's text is used instead.
    ''' </summary>
    Private Sub TxtMoneda19_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda19.GotFocus

        If cmdGrabar.Enabled And TextBox7.Text.Trim <> "" And EstadoDetalle = 0 Then
            If dtCompras.Rows.Count > 0 Then
                TxtMoneda19.Text = ""
                For i = 0 To dtCompras.Rows.Count - 1
                    If CDec(dtCompras.Rows(i)("Porcentaje")) > 0 Then
                        TxtMoneda19.Text = CDec(dtCompras.Rows(i)("Porcentaje"))
                        TxtMoneda19.TextoSQL(TxtMoneda19.Text)
                        Exit For
                    End If
                Next

                ' An empty Text means the loop found no positive Porcentaje, because the field was
                ' cleared before the loop.
                If TxtMoneda19.Text = "" Then
                    TxtMoneda19.Text = TxtMoneda8.Text
                    TxtMoneda19.TextoSQL(TxtMoneda19.Text)
                End If
            Else
                TxtMoneda19.Text = TxtMoneda8.Text
                TxtMoneda19.TextoSQL(TxtMoneda19.Text)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Uses the same search on PorcentajeRenta but has no fallback. If every row is zero or less,
    ''' the field stays blank, and if dtCompras has no rows, the field keeps its current text.
    ''' </summary>
    Private Sub TxtMoneda29_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda29.GotFocus

        If cmdGrabar.Enabled And TextBox7.Text.Trim <> "" And EstadoDetalle = 0 Then
            If dtCompras.Rows.Count > 0 Then
                TxtMoneda29.Text = ""
                For i = 0 To dtCompras.Rows.Count - 1
                    If CDec(dtCompras.Rows(i)("PorcentajeRenta")) > 0 Then
                        TxtMoneda29.Text = CDec(dtCompras.Rows(i)("PorcentajeRenta"))
                        TxtMoneda29.TextoSQL(TxtMoneda29.Text)
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Fills the date, the purchase currency and the amount fields for one purchase installment.
    ''' codCompra and CodCuota select the row, and modalidadPago chooses between full totals and the
    ''' installment balance.
    ''' </summary>
    Private Sub DatosCompra(ByVal codCompra As Long, ByVal CodCuota As Long, ByVal modalidadPago As Integer)
        Dim dt As DataTable
        Dim TmpTotal As Decimal
        Dim SaldoRetencion As Decimal
        Dim CuotaGrav, CuotaExenta, TotalGrav, TotalExenta As Decimal
        Dim IvaExenta, IvaGrav, TotalIva As Decimal
        Dim TmpIvaExenta, TmpIvaGrav As Decimal
        Dim TmpCuotaExenta, TmpCuotaGrav As Decimal
        dt = New DataTable
        ' Only the first returned row is read, and an empty result leaves every field unchanged.
        dt = sentRetencion.DatosCompra(codCompra, CodCuota)
        If dt.Rows.Count > 0 Then
            Fecha2.Text = dt.Rows(0)("FECHACOMPRA")
            TextBox11.Tag = dt.Rows(0)("CODMONEDA")
            TextBox11.Text = dt.Rows(0)("NUMMONEDA")

            ' Mode 0 shows the purchase's full totals. Any other mode works from the installment's
            ' SALDOCUOTA and SALDOCUOTARETENCION.
            If modalidadPago = 0 Then
                ' Val makes a blank or non-numeric Tag compare as 0, and the currencies count as
                ' different when the two values differ.
                If Val(TextBox18.Tag) <> Val(TextBox11.Tag) Then
                    ' When TextBox18 shows MONEDA1, amounts are multiplied by TxtMoneda17;
                    ' otherwise they are divided by TxtMoneda18. Each result is rounded to
                    ' candecimales places. For example, TOTALCOMPRA 100 times 7.5 with
                    ' candecimales 2 gives 750.00, and 750 divided by 7.5 gives 100.00. TxtMoneda6
                    ' and the two quote fields keep the stored, unconverted values.
                    If TextBox18.Text.Trim = MONEDA1 Then
                        TxtMoneda6.Text = dt.Rows(0)("TOTALCOMPRA")
                        TxtMoneda20.Text = dt.Rows(0)("COTIZACION1")
                        TxtMoneda21.Text = dt.Rows(0)("COTIZACION2")
                        TxtMoneda1.Text = Math.Round(CDec(dt.Rows(0)("TOTALCOMPRA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda27.Text = Math.Round(CDec(dt.Rows(0)("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda28.Text = Math.Round(CDec(dt.Rows(0)("TOTALEXENTA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda14.Text = Math.Round(CDec(dt.Rows(0)("TOTALIVA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda12.Text = Math.Round(CDec(dt.Rows(0)("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                    Else
                        TxtMoneda6.Text = dt.Rows(0)("TOTALCOMPRA")
                        TxtMoneda20.Text = dt.Rows(0)("COTIZACION1")
                        TxtMoneda21.Text = dt.Rows(0)("COTIZACION2")
                        TxtMoneda1.Text = Math.Round(CDec(dt.Rows(0)("TOTALCOMPRA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda27.Text = Math.Round(CDec(dt.Rows(0)("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda28.Text = Math.Round(CDec(dt.Rows(0)("TOTALEXENTA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda14.Text = Math.Round(CDec(dt.Rows(0)("TOTALIVA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda12.Text = Math.Round(CDec(dt.Rows(0)("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                    End If
                Else
                    ' In the same currency, decimalMonedaCompra runs before the stored totals are
                    ' copied unchanged.
                    decimalMonedaCompra()
                    TxtMoneda6.Text = dt.Rows(0)("TOTALCOMPRA")
                    TxtMoneda20.Text = dt.Rows(0)("COTIZACION1")
                    TxtMoneda21.Text = dt.Rows(0)("COTIZACION2")
                    TxtMoneda1.Text = dt.Rows(0)("TOTALCOMPRA")
                    TxtMoneda27.Text = dt.Rows(0)("TOTALGRAVADA")
                    TxtMoneda28.Text = dt.Rows(0)("TOTALEXENTA")
                    TxtMoneda14.Text = dt.Rows(0)("TOTALIVA")
                    TxtMoneda12.Text = dt.Rows(0)("TOTALGRAVADA")
                End If
            Else
                If Val(TextBox18.Tag) <> Val(TextBox11.Tag) Then
                    If TextBox18.Text.Trim = MONEDA1 Then
                        ' SaldoRetencion keeps the raw balance, which TxtMoneda6 shows at the end.
                        ' TmpTotal is replaced below by the converted purchase total.
                        SaldoRetencion = dt.Rows(0)("SALDOCUOTARETENCION")
                        TmpTotal = dt.Rows(0)("TOTALCOMPRA")

                        TxtMoneda20.Text = dt.Rows(0)("COTIZACION1")
                        TxtMoneda21.Text = dt.Rows(0)("COTIZACION2")

                        CuotaGrav = Math.Round(CDec(dt.Rows(0)("SALDOCUOTA") * CDec(TxtMoneda17.Text)), candecimales)
                        CuotaExenta = Math.Round(CDec(dt.Rows(0)("SALDOCUOTARETENCION") * CDec(TxtMoneda17.Text)), candecimales)
                        TmpTotal = Math.Round(CDec(dt.Rows(0)("TOTALCOMPRA") * CDec(TxtMoneda17.Text)), candecimales)
                        TotalGrav = Math.Round(CDec(dt.Rows(0)("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                        TotalExenta = Math.Round(CDec(dt.Rows(0)("TOTALEXENTA") * CDec(TxtMoneda17.Text)), candecimales)
                        TotalIva = Math.Round(CDec(dt.Rows(0)("TOTALIVA") * CDec(TxtMoneda17.Text)), candecimales)

                        TxtMoneda12.Text = Math.Round(CDec(dt.Rows(0)("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                    Else
                        SaldoRetencion = dt.Rows(0)("SALDOCUOTARETENCION")
                        TmpTotal = dt.Rows(0)("TOTALCOMPRA")

                        TxtMoneda20.Text = dt.Rows(0)("COTIZACION1")
                        TxtMoneda21.Text = dt.Rows(0)("COTIZACION2")

                        CuotaGrav = Math.Round(CDec(dt.Rows(0)("SALDOCUOTA") / CDec(TxtMoneda18.Text)), candecimales)
                        CuotaExenta = Math.Round(CDec(dt.Rows(0)("SALDOCUOTARETENCION") / CDec(TxtMoneda18.Text)), candecimales)
                        TmpTotal = Math.Round(CDec(dt.Rows(0)("TOTALCOMPRA") / CDec(TxtMoneda18.Text)), candecimales)
                        TotalGrav = Math.Round(CDec(dt.Rows(0)("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                        TotalExenta = Math.Round(CDec(dt.Rows(0)("TOTALEXENTA") / CDec(TxtMoneda18.Text)), candecimales)
                        TotalIva = Math.Round(CDec(dt.Rows(0)("TOTALIVA") / CDec(TxtMoneda18.Text)), candecimales)

                        TxtMoneda12.Text = Math.Round(CDec(dt.Rows(0)("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                    End If

                    ' CALCULAR PORCENTAJE
                    Dim PorcenExenta As Decimal
                    Dim PorcentajeIva As Decimal
                    ' Splits the converted retention balance in CuotaExenta by each total's share
                    ' of the purchase total. For example, with a total of 1000, an exempt total of
                    ' 200, tax of 80 and a balance of 500, PorcenExenta is 20 and IvaExenta is
                    ' 100, PorcentajeIva is 8 and IvaGrav is 40.
                    PorcenExenta = TotalExenta * 100 / TmpTotal
                    IvaExenta = Math.Round((PorcenExenta * CuotaExenta) / 100, candecimales)

                    PorcentajeIva = TotalIva * 100 / TmpTotal
                    IvaGrav = Math.Round((PorcentajeIva * CuotaExenta) / 100, candecimales)

                    ' CuotaGrav is what remains after the two rounded shares are taken out, so the
                    ' three parts always add back to CuotaExenta exactly. In the example above,
                    ' 500 - 100 - 40 = 360.
                    CuotaGrav = CuotaExenta - IvaExenta - IvaGrav
                    ' TxtMoneda6 shows the unconverted SALDOCUOTARETENCION, while TxtMoneda1 shows
                    ' the converted one.
                    TxtMoneda6.Text = SaldoRetencion
                    TxtMoneda1.Text = CuotaExenta
                    TxtMoneda27.Text = CuotaGrav
                    TxtMoneda28.Text = IvaExenta
                    TxtMoneda14.Text = IvaGrav
                Else
                    decimalMonedaCompra()
                    CuotaGrav = dt.Rows(0)("SALDOCUOTA")
                    CuotaExenta = dt.Rows(0)("SALDOCUOTARETENCION")
                    TmpTotal = dt.Rows(0)("TOTALCOMPRA")

                    TxtMoneda20.Text = dt.Rows(0)("COTIZACION1")
                    TxtMoneda21.Text = dt.Rows(0)("COTIZACION2")

                    ' Despite their names, these hold the stored totals: TmpIvaExenta the purchase
                    ' total, TmpIvaGrav the taxed total, TmpCuotaExenta the exempt total and
                    ' TmpCuotaGrav the tax total.
                    TmpIvaExenta = dt.Rows(0)("TOTALCOMPRA")
                    TmpIvaGrav = dt.Rows(0)("TOTALGRAVADA")

                    TmpCuotaExenta = dt.Rows(0)("TOTALEXENTA")
                    TmpCuotaGrav = dt.Rows(0)("TOTALIVA")

                    ' CALCULAR PORCENTAJE 
                    Dim PorcenExenta As Decimal
                    Dim PorcentajeIva As Decimal

                    ' Applies the same proportional split as in the converted path, using the
                    ' stored totals and the raw SALDOCUOTARETENCION. A TOTALCOMPRA of zero makes
                    ' these Decimal divisions raise an exception.
                    PorcenExenta = TmpCuotaExenta * 100 / TmpIvaExenta
                    IvaExenta = Math.Round((PorcenExenta * CuotaExenta) / 100, candecimales)

                    PorcentajeIva = TmpCuotaGrav * 100 / TmpIvaExenta
                    IvaGrav = Math.Round((PorcentajeIva * CuotaExenta) / 100, candecimales)

                    CuotaGrav = CuotaExenta - IvaExenta - IvaGrav

                    TxtMoneda6.Text = CuotaExenta
                    TxtMoneda1.Text = CuotaExenta
                    TxtMoneda27.Text = CuotaGrav
                    TxtMoneda28.Text = IvaExenta
                    TxtMoneda14.Text = IvaGrav
                    ' TxtMoneda12 gets the full stored taxed total, not a share of the
                    ' installment.
                    TxtMoneda12.Text = TmpIvaGrav
                End If
            End If

            ' These calls run once after whichever path was taken, so each field passes its final
            ' text. Fecha2 and TextBox11 are not included.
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
    Private Sub TxtMoneda10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda10.GotFocus
        ' PorcentajePredeterminado runs first, so TextoSQL receives whatever text the field holds
        ' after that call.
        PorcentajePredeterminado()
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
    End Sub

    Private Sub Volcar1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar1.GotFocus
        ' Passing Nothing for sender and event arguments runs the click logic whenever Volcar1
        ' gets focus while cmdGrabar is enabled.
        If cmdGrabar.Enabled Then Volcar1_Click(Nothing, Nothing)
    End Sub
End Class
