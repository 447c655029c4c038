' Records a supplier payment receipt inside one SQL Server transaction. Insertar first writes one
' RALTETIX row per currency and payment type taken from detFormaPago. It then spreads each payment
' row across the open instalments in DetFactura, and finally stores the issued cheques from
' DetCheque under the same receipt number. Payment rows are applied to instalments in table order,
' and the index fp and flag fila carry over where the previous payment row ran out. Amounts typed
' with dot thousands and comma decimals are rewritten as dot-decimal strings before binding. On an
' exception the error is shown, the transaction is rolled back and 0 is returned.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Globalization
Partial Public Class Raltetix
    ''' <summary>
    ''' Supplies Maximo, which Insertar uses to read the highest existing receipt code.
    ''' </summary>
    Dim sentfuncion As New Funcion.Funcion
    Dim sentfuncion2 As New Funcion.Cadenas
    Dim auditoria As New SentAuditoria.Auditoria
    Dim sql As String
    Dim cmd As SqlCommand
    Dim ds As DataSet
    ''' <summary>
    ''' This shared reader is closed in a Finally block after each use in Insertar, because a
    ''' SqlConnection with default settings cannot run a new command while a reader is still open on
    ''' it.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As SqlConnection
    Dim myTrans As SqlTransaction
    Dim ser As New BD.ABD
    Dim strFecha As String
    ''' <summary>
    ''' Paraguayan Spanish culture, whose numbers use a dot for thousands and a comma for decimals,
    ''' which is the text format the Replace calls in Insertar convert away from.
    ''' </summary>
    Dim formato As New CultureInfo("es-PY", True)
    Dim fecha, b As Date
    Dim dtFacAfectadas As New DataTable("DESCRIPCION")
    Dim dtCuotas As New DataTable("CUOTAS")

    ''' <summary>
    ''' Returns the new receipt code, or 0 after a failure. detFormaPago rows need importe,
    ''' CodMoneda, CodTipoPago, cotizacion1, cotizacion2, importeMonedaPrincipal and
    ''' DecimalMonedaPrincipal. DetFactura rows need CODMONEDA, COTIZACIONDEBITO, Importe, CUOTA,
    ''' CodCompra and CantidadDecimales. DetCheque rows need importe, cotizacion1, cotizacion2,
    ''' numerocheque, codmoneda, codTipoFP, codbanco, Vencimiento and Beneficiario. The Importe
    ''' column of DetFactura is lowered in place as instalments are paid.
    ''' </summary>
    Public Function Insertar(ByVal CodUsuario As Long, ByVal CodSucursal As Long, _
                             ByVal CodEmpresa As Long, ByVal CodComprobante As Long, _
                             ByVal NumComprobante As String, ByVal TipoPago As String, _
                             ByVal FECHAPAGO As String, ByVal TotalDescuento As String, _
                             ByVal CodMoneda As Long, ByVal Cotizacion1MR As String, _
                             ByVal Cotizacion2MR As String, ByVal CodProveedor As Long, _
                             ByVal detFormaPago As DataTable, ByVal DetFactura As DataTable, _
                             ByVal DetCheque As DataTable, ByVal canDecimalRecibo As Integer, ByVal Vuelto As String) As Long
        cnn = New SqlConnection
        ' The connection returned by ser.Abrir replaces the SqlConnection created on the line
        ' above.
        cnn = ser.Abrir()
        Dim cmdTrans As SqlCommand
        Dim myTrans As SqlTransaction
        cmdTrans = cnn.CreateCommand
        ' Every statement below runs through cmdTrans on this transaction, so the receipt rows,
        ' instalment links, instalment balances and cheques commit or roll back together. The name
        ' GeneraPago is reused by Rollback in the Catch block, and this local myTrans hides the
        ' class field of the same name.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GeneraPago")
        cmdTrans.Connection = cnn
        cmdTrans.Transaction = myTrans

        Dim codigoRecibo As Long
        Dim cod As Long
        Dim importeMPFormaPago As Decimal
        ' The receipt number is fixed before any statement runs and is shared by every RALTETIX,
        ' FACTURAPAGOAFECTADA and CHEQUEEMITIDO row of this call.
        codigoRecibo = sentfuncion.Maximo("CODRALTETIX", "RALTETIX") + 1
        ' If Maximo returns -1 the sum is 0, and receipt 1 is used instead.
        If codigoRecibo = 0 Then
            codigoRecibo = 1
        End If
        Try
            Dim fila As Integer = 0
            Dim filaFP As Integer
            Dim fp As Integer = 0 'forma pago
            Dim f As Integer = 0 'facturapagada
            Dim c As Integer = 0 'cheque
            ' With no payment rows nothing is written, not even cheques, yet the empty transaction
            ' still commits and the new receipt number is returned.
            If detFormaPago.Rows.Count > 0 Then
            For filaFP = 0 To detFormaPago.Rows.Count - 1
                Dim importeFP As String = detFormaPago.Rows(filaFP)("importe")
                ' Checks whether an earlier payment row of this same call already wrote a RALTETIX
                ' row for this currency and payment type. When none exists, Read returns False and
                ' reading existe throws; the empty Catch swallows this, so existe stays 0.
                sql = "select isnull(CODRALTETIX,0) as existe from RALTETIX where CODRALTETIX = @CodRaltetix and MON_CODMONEDA = @MonCodMoneda and CODTIPOPAGO = @CodTipoPago AND CODEMPRESA = @CodEmpresa"
                cmdTrans.CommandText = sql
                cmdTrans.Parameters.Clear()
                cmdTrans.Parameters.AddWithValue("@CodRaltetix", codigoRecibo)
                cmdTrans.Parameters.AddWithValue("@MonCodMoneda", detFormaPago.Rows(filaFP)("CodMoneda"))
                cmdTrans.Parameters.AddWithValue("@CodTipoPago", detFormaPago.Rows(filaFP)("CodTipoPago"))
                cmdTrans.Parameters.AddWithValue("@CodEmpresa", CodEmpresa)
                dr = cmdTrans.ExecuteReader()
                Dim existe As Integer = 0
                Try
                    dr.Read()
                    If dr("existe") = 0 Then
                        existe = 0
                    Else
                        existe = 1
                    End If
                Catch
                Finally
                    dr.Close()
                End Try
                ' Turns dot-thousands, comma-decimal text into a dot-decimal string before it is
                ' bound, for example "1.250.000,50" becomes "1250000.50".
                importeFP = importeFP.Replace(".", "")
                importeFP = importeFP.Replace(",", ".")
                Dim strCotizacion1MR As String
                Dim strCotizacion2MR As String
                ' The row's own rates go to COTIZACION1 and COTIZACION2 after the same conversion,
                ' while the Cotizacion1MR and Cotizacion2MR arguments are stored unchanged in the
                ' MR columns.
                strCotizacion1MR = detFormaPago.Rows(filaFP)("cotizacion1")
                strCotizacion2MR = detFormaPago.Rows(filaFP)("cotizacion2")
                strCotizacion1MR = strCotizacion1MR.Replace(".", "")
                strCotizacion1MR = strCotizacion1MR.Replace(",", ".")
                strCotizacion2MR = strCotizacion2MR.Replace(".", "")
                strCotizacion2MR = strCotizacion2MR.Replace(",", ".")
                ' There is one RALTETIX row per receipt, currency and payment type. A second
                ' payment row with the same pair adds to IMPORTE and SALDO instead of inserting.
                If existe = 0 Then
                    sql = ""
                    ' SALDO starts out equal to IMPORTE, and TipoPago and FECHAPAGO are bound as
                    ' empty strings when they are Nothing.
                    sql = "INSERT INTO RALTETIX(CODRALTETIX, CODUSUARIO, CODEMPRESA, CODTIPOPAGO, CODPROVEEDOR, MON_CODMONEDA, CODSUCURSAL, CODMONEDA, CODCOMPROBANTE, NUMCOMPROBANTE, " & _
                           " TOTALDESCUENTO, TIPPAGO, IMPORTE, SALDO, FECHAPAGO, COTIZACION1, COTIZACION2, COTIZACION1MR, COTIZACION2MR, " & _
                           " FECGRA, VUELTOMR)" & _
                           "VALUES(@CodRaltetix, @CodUsuario, @CodEmpresa, @CodTipoPago, @CodProveedor, @MonCodMoneda, @CodSucursal, @CodMoneda, @CodComprobante, @NumComprobante, @TotalDescuento, @TipoPago, @Importe, @Importe, @FechaPago, @Cotizacion1, @Cotizacion2, @Cotizacion1MR, @Cotizacion2MR, GETDATE(), @Vuelto)"
                    cmdTrans.CommandText = sql
                    cmdTrans.Parameters.Clear()
                    cmdTrans.Parameters.AddWithValue("@CodRaltetix", codigoRecibo)
                    cmdTrans.Parameters.AddWithValue("@CodUsuario", CodUsuario)
                    cmdTrans.Parameters.AddWithValue("@CodEmpresa", CodEmpresa)
                    cmdTrans.Parameters.AddWithValue("@CodTipoPago", detFormaPago.Rows(filaFP)("CodTipoPago"))
                    cmdTrans.Parameters.AddWithValue("@CodProveedor", CodProveedor)
                    cmdTrans.Parameters.AddWithValue("@MonCodMoneda", detFormaPago.Rows(filaFP)("CODMONEDA"))
                    cmdTrans.Parameters.AddWithValue("@CodSucursal", CodSucursal)
                    cmdTrans.Parameters.AddWithValue("@CodMoneda", CodMoneda)
                    cmdTrans.Parameters.AddWithValue("@CodComprobante", CodComprobante)
                    cmdTrans.Parameters.AddWithValue("@NumComprobante", NumComprobante)
                    cmdTrans.Parameters.AddWithValue("@TotalDescuento", TotalDescuento)
                    cmdTrans.Parameters.AddWithValue("@TipoPago", If(TipoPago, ""))
                    cmdTrans.Parameters.AddWithValue("@Importe", importeFP)
                    cmdTrans.Parameters.AddWithValue("@FechaPago", If(FECHAPAGO, ""))
                    cmdTrans.Parameters.AddWithValue("@Cotizacion1", strCotizacion1MR)
                    cmdTrans.Parameters.AddWithValue("@Cotizacion2", strCotizacion2MR)
                    cmdTrans.Parameters.AddWithValue("@Cotizacion1MR", Cotizacion1MR)
                    cmdTrans.Parameters.AddWithValue("@Cotizacion2MR", Cotizacion2MR)
                    cmdTrans.Parameters.AddWithValue("@Vuelto", Vuelto)
                    cmdTrans.ExecuteNonQuery()
                Else
                    sql = ""
                    sql = "UPDATE RALTETIX SET IMPORTE = IMPORTE + @Importe, SALDO = SALDO + @Importe WHERE CODRALTETIX = @CodRaltetix and MON_CODMONEDA = @MonCodMoneda and CODTIPOPAGO = @CodTipoPago AND CODEMPRESA = @CodEmpresa"
                    cmdTrans.CommandText = sql
                    cmdTrans.Parameters.Clear()
                    cmdTrans.Parameters.AddWithValue("@Importe", importeFP)
                    cmdTrans.Parameters.AddWithValue("@CodRaltetix", codigoRecibo)
                    cmdTrans.Parameters.AddWithValue("@MonCodMoneda", detFormaPago.Rows(filaFP)("CodMoneda"))
                    cmdTrans.Parameters.AddWithValue("@CodTipoPago", detFormaPago.Rows(filaFP)("CodTipoPago"))
                    cmdTrans.Parameters.AddWithValue("@CodEmpresa", CodEmpresa)
                    cmdTrans.ExecuteNonQuery()
                End If
                If DetFactura.Rows.Count > 0 Then
                    Dim importeMP, importe As Decimal
                    Dim cantidadDecimales, codMonedaFP As Integer
                    ' importeMP is this payment's value in the main currency and importe is its
                    ' value in its own currency. Both shrink as instalments are paid, but importe
                    ' only shrinks when an instalment shares the payment's currency.
                    importeMP = detFormaPago.Rows(filaFP)("importeMonedaPrincipal")
                    cantidadDecimales = detFormaPago.Rows(filaFP)("DecimalMonedaPrincipal")
                    importe = detFormaPago.Rows(filaFP)("importe")
                    codMonedaFP = detFormaPago.Rows(filaFP)("Codmoneda")
                    ' fila is 1 only when the previous payment row stopped because its
                    ' main-currency amount ran out, which leaves fp on the first instalment it did
                    ' not reach. Stepping back one restarts at the instalment it paid last, which
                    ' may still have a balance. Example: payment 1 runs out after instalment 2, so
                    ' fp is 3 and payment 2 restarts at 2.
                    If fila <> 0 Then
                        If fp > 0 Then
                            fp = fp - 1
                        End If
                    End If
                    ' fp keeps the current index so the next payment row knows where this one
                    ' stopped. When the loop runs to the end, fp stays on the last instalment.
                    For filaF As Integer = fp To DetFactura.Rows.Count - 1
                        fp = filaF
                        Dim importePagar As Decimal
                        Dim cancelado As Integer
                        ' A payment row with nothing left in the main currency stops the walk and
                        ' sets fila, so the next payment row steps back one instalment.
                        If importeMP > 0 Then
                            fila = 0
                            Dim importeMPAPagar, cotizacionDia As Decimal
                            Dim importePagarMonedaFacturada As Decimal, codMonedaFactura As Long
                            Dim cantidadDecimalesFactura As Integer
                            codMonedaFactura = DetFactura.Rows(filaF)("CODMONEDA")
                            ' COTIZACIONDEBITO is the rate that converts the instalment's currency
                            ' to the main currency in both branches below.
                            cotizacionDia = DetFactura.Rows(filaF)("COTIZACIONDEBITO")
                            Dim importeFacturaPagar As Decimal
                            importeFacturaPagar = DetFactura.Rows(filaF)("Importe")
                            Dim importeMPa, cotizacionFactura As Decimal
                            importeMPa = DetFactura.Rows(filaF)("SALDOMONEDAPRINCIPAL")
                            Dim cuota As Long
                            cuota = DetFactura.Rows(filaF)("CUOTA")
                            cotizacionFactura = DetFactura.Rows(filaF)("CotizacionDia")
                            cantidadDecimalesFactura = DetFactura.Rows(filaF)("CantidadDecimales")
                            ' Importe holds the instalment's remaining amount in its own currency
                            ' and is lowered at the end of each pass, so a zero or negative value
                            ' means earlier payment rows already covered it.
                            If importeFacturaPagar > 0 Then

                                ' Same currency: the amount paid is the smaller of the instalment
                                ' balance and the payment's own amount, and that amount, converted
                                ' at COTIZACIONDEBITO, is charged against importeMP. Example:
                                ' balance 300, importe 200 and rate 1 give a payment of 200,
                                ' importe 0, and 200 taken from importeMP. The stored amount stays
                                ' in the instalment's currency.
                                If codMonedaFP = codMonedaFactura Then
                                    importePagar = importeFacturaPagar
                                    If importePagar > importe Then
                                        importePagar = importe
                                        importe = 0
                                    ElseIf importePagar <= importe Then
                                        importe = importe - importePagar
                                        cancelado = 1
                                    End If
                                    importePagarMonedaFacturada = importePagar
                                    ' The converted amount is rounded to the instalment currency's
                                    ' decimals before it is compared with importeMP.
                                    importePagar = Math.Round(importePagarMonedaFacturada * cotizacionDia, cantidadDecimalesFactura)
                                    If importePagar > importeMP Then
                                        importePagar = importeMP
                                        importeMP = 0
                                    ElseIf importePagar <= importeMP Then
                                        importeMP = importeMP - importePagar
                                        cancelado = 1
                                    End If
                                    importeMPAPagar = importePagarMonedaFacturada
                                    importePagar = importePagarMonedaFacturada
                                Else
                                    ' Different currency: the balance is converted to the main
                                    ' currency, capped by importeMP, then divided back by the same
                                    ' rate. Example: balance 100 and rate 7000 give 700000, which
                                    ' importeMP 350000 caps to 350000, importeMP becomes 0, and
                                    ' 350000 / 7000 = 50 is paid on the instalment.
                                    importePagar = importeFacturaPagar
                                    importePagar = Math.Round(importePagar * cotizacionDia, cantidadDecimalesFactura)
                                    If importePagar > importeMP Then
                                        importePagar = importeMP
                                        importeMP = 0
                                    ElseIf importePagar <= importeMP Then
                                        importeMP = importeMP - importePagar
                                        cancelado = 1
                                    End If
                                    importeMPAPagar = Math.Round(importePagar / cotizacionDia, cantidadDecimalesFactura)
                                    importePagar = Math.Round(importePagar / cotizacionDia, cantidadDecimalesFactura)
                                End If
                                ' When the instalment counts as fully covered, the amount applied
                                ' is capped at its balance, so rounding on the way through the
                                ' main currency cannot take more than is owed.
                                If cancelado = 1 Then
                                    If importeFacturaPagar < importeMPAPagar Then
                                        importeMPAPagar = importeFacturaPagar
                                        importePagar = importeFacturaPagar
                                    End If
                                End If
                                Dim strMonedaPago As String
                                Dim strMonedaFactura As String
                                strMonedaPago = detFormaPago.Rows(filaFP)("CodMoneda")
                                strMonedaFactura = DetFactura.Rows(filaF)("CodMoneda")
                                Dim impMONP As String
                                Dim importeF As String
                                Dim importeMPa1 As String
                                Dim importeDimp1 As String
                                ' The Decimal amounts become strings through an implicit
                                ' conversion with the current culture, and the Replace calls then
                                ' turn a comma decimal separator into a dot before binding.
                                impMONP = importePagar
                                importeF = importeMPAPagar
                                importeMPa1 = importePagar
                                importeDimp1 = importeMPAPagar
                                importeMPa1 = importeMPa1.Replace(".", "")
                                importeMPa1 = importeMPa1.Replace(",", ".")
                                importeDimp1 = importeDimp1.Replace(".", "")
                                importeDimp1 = importeDimp1.Replace(",", ".")
                                Dim codPagoAfectada As Long
                                sql = ""
                                ' UPDLOCK and HOLDLOCK keep the lock on FACTURAPAGOAFECTADA until
                                ' the transaction ends, so a concurrent caller reading MAX waits
                                ' instead of getting the same next code. Parameters left from the
                                ' previous command stay attached, but this query uses none.
                                sql = "SELECT MAX(CODPAGOAFECTADA)AS MAXAFECTADA FROM FACTURAPAGOAFECTADA WITH (UPDLOCK, HOLDLOCK) "
                                cmdTrans.CommandText = sql
                                dr = cmdTrans.ExecuteReader()
                                Try
                                    dr.Read()
                                    ' On an empty table MAX is NULL, so adding 1 throws; the empty
                                    ' Catch swallows it and the Finally turns the zero code into
                                    ' 1.
                                    codPagoAfectada = dr("MAXAFECTADA") + 1
                                Catch
                                Finally
                                    dr.Close()
                                    If codPagoAfectada = 0 Then
                                        codPagoAfectada = 1
                                    End If
                                End Try

                                sql = ""
                                ' Links the receipt to the instalment: IMPORTE is importePagar,
                                ' expressed in the instalment's currency, while CODMONEDA is the
                                ' payment row's currency.
                                sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODUSUARIO, CODEMPRESA, NUMEROCUOTA, CODCOMPRA, CODRALTETIX, CODTIPOPAGO, CODMONEDA, IMPORTE, FECGRA) " & _
                                      "VALUES(@CodPagoAfectada, @CodUsuario, @CodEmpresa, @NumeroCuota, @CodCompra, @CodRaltetix, @CodTipoPago, @CodMoneda, @Importe, Getdate())"
                                cmdTrans.CommandText = sql
                                cmdTrans.Parameters.Clear()
                                cmdTrans.Parameters.AddWithValue("@CodPagoAfectada", codPagoAfectada)
                                cmdTrans.Parameters.AddWithValue("@CodUsuario", CodUsuario)
                                cmdTrans.Parameters.AddWithValue("@CodEmpresa", CodEmpresa)
                                cmdTrans.Parameters.AddWithValue("@NumeroCuota", DetFactura.Rows(filaF)("Cuota"))
                                cmdTrans.Parameters.AddWithValue("@CodCompra", DetFactura.Rows(filaF)("CodCompra"))
                                cmdTrans.Parameters.AddWithValue("@CodRaltetix", codigoRecibo)
                                cmdTrans.Parameters.AddWithValue("@CodTipoPago", detFormaPago.Rows(filaFP)("CodTipoPago"))
                                cmdTrans.Parameters.AddWithValue("@CodMoneda", detFormaPago.Rows(filaFP)("CodMoneda"))
                                cmdTrans.Parameters.AddWithValue("@Importe", importeMPa1)
                                cmdTrans.ExecuteNonQuery()

                                'Actualizar factura a pagar
                                sql = ""
                                ' Lowers the stored instalment balance by the same
                                ' instalment-currency amount, matched by purchase and instalment
                                ' number.
                                sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- @Importe WHERE CODCOMPRA = @CodCompra AND NUMEROCUOTA = @NumeroCuota"
                                cmdTrans.CommandText = sql
                                cmdTrans.Parameters.Clear()
                                cmdTrans.Parameters.AddWithValue("@Importe", importeDimp1)
                                cmdTrans.Parameters.AddWithValue("@CodCompra", DetFactura.Rows(filaF)("CodCompra"))
                                cmdTrans.Parameters.AddWithValue("@NumeroCuota", DetFactura.Rows(filaF)("Cuota"))
                                cmdTrans.ExecuteNonQuery()
                                ' The caller's DetFactura is changed in place, so later payment
                                ' rows, and the caller after return, see the reduced balance.
                                DetFactura.Rows(filaF)("Importe") = DetFactura.Rows(filaF)("Importe") - importeMPAPagar
                            End If
                        Else
                            fila = 1
                            Exit For
                        End If
                    Next
                End If
            Next
            ' Cheques are stored once, after all payment rows, each under the same receipt number.
            ' The row's currency goes to PAG_CODMONEDA, while CODMONEDA takes the CodMoneda
            ' argument.
            If DetCheque.Rows.Count > 0 Then
                Dim i As Integer
                Dim codPagChe As Long
                codPagChe = 1
                Dim strImporte As String
                Dim strCotiza1 As String
                Dim strCotiza2 As String
                For i = 0 To DetCheque.Rows.Count - 1
                    strImporte = DetCheque.Rows(i)("importe")
                    strImporte = strImporte.Replace(".", "")
                    strImporte = strImporte.Replace(",", ".")
                    strCotiza1 = DetCheque.Rows(i)("cotizacion1")
                    strCotiza2 = DetCheque.Rows(i)("cotizacion2")
                    ' Only the dots are stripped here; the commas are passed to
                    ' Funcion.Cadenas.Reemplazar with "." when the parameters are bound.
                    strCotiza1 = strCotiza1.Replace(".", "")
                    strCotiza2 = strCotiza2.Replace(".", "")
                    sql = ""
                    sql = "INSERT INTO CHEQUEEMITIDO(CODEMPRESA, NUMEROCHEQUE, CODUSUARIO, CODMONEDA, " & _
                          " CODSUCURSAL, CODRALTETIX, PAG_CODMONEDA, CODTIPOPAGO, CODBANCO, " & _
                          " FECHAVCTO, IMPORTE, BENEFICIARIO, COTIZACION1, COTIZACION2, " & _
                          " FECGRA)  VALUES (@CodEmpresa, @NumeroCheque, @CodUsuario, @CodMoneda, @CodSucursal, @CodRaltetix, @PagCodMoneda, @CodTipoPago, @CodBanco, @Vencimiento, @Importe, @Beneficiario, @Cotizacion1, @Cotizacion2, GETDATE() )"
                    cmdTrans.CommandText = sql
                    cmdTrans.Parameters.Clear()
                    cmdTrans.Parameters.AddWithValue("@CodEmpresa", CodEmpresa)
                    cmdTrans.Parameters.AddWithValue("@NumeroCheque", DetCheque.Rows(i)("numerocheque"))
                    cmdTrans.Parameters.AddWithValue("@CodUsuario", CodUsuario)
                    cmdTrans.Parameters.AddWithValue("@CodMoneda", CodMoneda)
                    cmdTrans.Parameters.AddWithValue("@CodSucursal", CodSucursal)
                    cmdTrans.Parameters.AddWithValue("@CodRaltetix", codigoRecibo)
                    cmdTrans.Parameters.AddWithValue("@PagCodMoneda", DetCheque.Rows(i)("codmoneda"))
                    cmdTrans.Parameters.AddWithValue("@CodTipoPago", DetCheque.Rows(i)("codTipoFP"))
                    cmdTrans.Parameters.AddWithValue("@CodBanco", DetCheque.Rows(i)("codbanco"))
                    cmdTrans.Parameters.AddWithValue("@Vencimiento", DetCheque.Rows(i)("Vencimiento"))
                    cmdTrans.Parameters.AddWithValue("@Importe", strImporte)
                    cmdTrans.Parameters.AddWithValue("@Beneficiario", DetCheque.Rows(i)("Beneficiario"))
                    cmdTrans.Parameters.AddWithValue("@Cotizacion1", Funcion.Cadenas.Reemplazar(strCotiza1, ",", "."))
                    cmdTrans.Parameters.AddWithValue("@Cotizacion2", Funcion.Cadenas.Reemplazar(strCotiza2, ",", "."))
                    cmdTrans.ExecuteNonQuery()
                Next
            End If
            End If
            ' The commit is reached only after every statement succeeds, and the returned receipt
            ' number is the one computed before the first statement ran.
            myTrans.Commit()
            Return codigoRecibo
        Catch e As Exception
            ' The error is shown and the named transaction is rolled back. If the rollback itself
            ' fails while the transaction still has a connection, that failure is shown and 0 is
            ' returned; otherwise the original message is shown a second time before returning 0.
            MsgBox(e.Message)
            Try
                myTrans.Rollback("GeneraPago")
            Catch ex As SqlException
                If myTrans.Connection IsNot Nothing Then
                    MsgBox("Error" & vbCrLf & ex.Message)
                    Return 0
                End If
            End Try
            MsgBox("Error" & vbCrLf & e.Message)
            Return 0
        Finally
            ' Runs on success and on failure alike, after the return value is set, closing the
            ' connection and passing it to ser.Cerrar.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

End Class
