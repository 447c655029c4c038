' Applies a receipt, the RALTETIX rows keyed by CodCobranza, to supplier invoice installments
' inside one SQL transaction, and reads the data that such an application needs. Modificar_Recibo
' makes two passes. The first walks the payment-form rows and deducts converted amounts from
' RALTETIX.SALDO. The second walks the invoice rows: it deducts from SALDORECIBO, writes the
' FACTURAPAGOAFECTADA and APLICACIONRECIBOPAGO rows, lowers FACTURAPAGAR.SALDOCUOTA and logs an
' audit movement before the commit. The two Ds functions clear and refill the class-level tables
' dtFacAfectadas and dtCuotas, and every method reuses the shared cnn, cmd, sql and da fields, so
' calls must not overlap.
Imports System.Data.SqlClient
Imports BD
Imports System.Math

Partial Public Class Raltetix

#Region "MODIFICAR RECIBO - v 1.0.9637.13185"

    ''' <summary>
    ''' Returns True after the commit, or False after a rollback and a message box. The DetFactura
    ''' rows are changed in place (Importe1, Importe, fechaaplicacion), so the caller sees how much
    ''' of each invoice was consumed. Decimal text in the tables is expected in comma-decimal form.
    ''' </summary>
    Function Modificar_Recibo(ByVal CodCobranza As Long, ByVal CodUsuario As Long, ByVal CodSucursal As Long, ByVal CodEmpresa As Long, ByVal CodComprobante As Long, ByVal NumComprobante As String, ByVal TipoCobro As String, ByVal FechaCobro As String, ByVal TotalDescuento As Decimal, ByVal CodMonedaCobro As Long, ByVal Cotizacion1MR As String, ByVal Cotizacion2MR As String, ByVal CodCliente As Long, ByVal detFormaCobro As DataTable, ByVal DetFactura As DataTable, ByVal DetCheque As DataTable, ByVal DetTarjeta As DataTable, ByVal DetNCredito As DataTable, ByVal DetDefinido As DataTable, ByVal canDecimalRecibo As Integer, ByVal vuelto As String) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir

        Dim cmd As SqlCommand
        cmd = cnn.CreateCommand()

        Dim tr As SqlTransaction
        ' The transaction is named so that the rollback in the Catch can refer to the same
        ' savepoint name "GeneraCobro".
        tr = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GeneraCobro")

        cmd.Connection = cnn
        cmd.Transaction = tr

        Dim CodAplicacion As Long
        ' One CodAplicacion is computed here and shared by every APLICACIONRECIBOPAGO row this
        ' call inserts. If the incremented value comes out as 0, it is raised to 1.
        CodAplicacion = sentfuncion.Maximo("CODAPLICACION", "APLICACIONRECIBOPAGO") + 1
        If CodAplicacion = 0 Then
            CodAplicacion = 1
        End If

        ' ACTUALIZAR SALDOS
        Dim CodMoneda As Integer
        Dim CodAfectado As Long
        Dim SaldoRecibo, Importe As Decimal
        Dim SaldoDebito, ImporteDebito, ImporteFactura, SaldoMP, impOriginal As Decimal
        Dim Bandera As Integer
        Dim CodMonedaD As Long
        Dim Cuota, CodTipoCobro As Long
        Dim CotizacionDebito, Cotizacion1, Cotizacion2, CotizacionDia As Decimal
        Dim CotizacionDebito1, CotizacionDebito2 As String
        Dim CotizacionRecibo1, CotizacionRecibo2 As String
        Dim MaxAfectada As Long
        Dim CantidadDecRecibo, canDecMonPrinc, cantidadDec, CantidadDecimales, CantidadDecFactura, k As Integer

        Try
            ' k is a cursor into DetFactura that carries over between payment forms, so each form
            ' resumes where the previous one stopped. bandera_pagoCredCli is set to 1 when a
            ' form's balance runs out before its invoice loop finishes.
            k = 0
            Dim bandera_pagoCredCli As Integer = 0

            CantidadDecimales = 0
            CantidadDecRecibo = 0
            ' ACTUALIZAR SALDOS CON NOTA DE CREDITO
            If detFormaCobro.Rows.Count > 0 Then
                For i As Integer = 0 To detFormaCobro.Rows.Count - 1
                    Dim importeFP As String
                    importeFP = detFormaCobro.Rows(i).Item("importe")
                    CodMoneda = detFormaCobro.Rows(i).Item("CodMoneda")
                    importeFP = importeFP.Replace(".", "")
                    importeFP = importeFP.Replace(",", ".")
                    CodTipoCobro = detFormaCobro.Rows(i).Item("CodTipoCobro")
                    ' Cotizacion1 is the divisor that turns the applied main-currency amount back
                    ' into the payment form's currency at the SaldoMP step.
                    Cotizacion1 = CType(detFormaCobro.Rows(i).Item("cotizacion1"), Decimal)
                    Cotizacion2 = CType(detFormaCobro.Rows(i).Item("cotizacion2"), Decimal)
                    CotizacionDebito1 = detFormaCobro.Rows(i).Item("cotizacion1hoy")
                    CotizacionDebito2 = detFormaCobro.Rows(i).Item("cotizacion2hoy")
                    CotizacionRecibo1 = detFormaCobro.Rows(i).Item("cotizacion1recibohoy")
                    CotizacionRecibo2 = detFormaCobro.Rows(i).Item("cotizacion2recibohoy")
                    CantidadDecimales = detFormaCobro.Rows(i).Item("CantidadDecimales")
                    ' Each rate string goes from comma-decimal text to SQL-style text: "7.300,50"
                    ' loses the dot and becomes "7300.50". The values set by the last form row are
                    ' the ones later sent as COTIZACION parameters.
                    CotizacionDebito1 = CotizacionDebito1.Replace(".", "")
                    CotizacionDebito1 = CotizacionDebito1.Replace(",", ".")
                    CotizacionDebito2 = CotizacionDebito2.Replace(".", "")
                    CotizacionDebito2 = CotizacionDebito2.Replace(",", ".")
                    CotizacionRecibo1 = CotizacionRecibo1.Replace(".", "")
                    CotizacionRecibo1 = CotizacionRecibo1.Replace(",", ".")
                    CotizacionRecibo2 = CotizacionRecibo2.Replace(".", "")
                    CotizacionRecibo2 = CotizacionRecibo2.Replace(",", ".")
                    sql = ""
                    ' SaldoDebito starts from the form's SaldoFC and is compared with invoice
                    ' amounts multiplied by COTIZACIONDEBITO, so it is on that converted scale.
                    If DetFactura.Rows.Count > 0 Then
                        SaldoDebito = detFormaCobro.Rows(i).Item("SaldoFC")
                        canDecMonPrinc = CType(detFormaCobro.Rows(i).Item("DecimalMonedaPrincipal"), Integer)
                        ' When the previous form ran dry, k points at the first invoice that form
                        ' did not touch. Stepping back one resumes on the invoice it may have paid
                        ' only in part, whose Importe1 has already been reduced. For example, a
                        ' form pays invoice 0 and part of 1, then exits at m=2. The next form
                        ' restarts at 1 with the remainder.
                        If bandera_pagoCredCli <> 0 Then
                            If k > 0 Then
                                k -= 1
                            End If
                        End If
                        If k = DetFactura.Rows.Count Then
                            Exit For
                        End If

                        Dim m As Integer
                        For m = k To DetFactura.Rows.Count - 1
                            k = m
                            ' si saldo > 0
                            If SaldoDebito > 0 Then
                                bandera_pagoCredCli = 0
                                Dim formaPago As Integer
                                CodMonedaD = CType(DetFactura.Rows(m).Item("CODMONEDA"), Long)
                                CotizacionDebito = CType(DetFactura.Rows(m).Item("COTIZACIONDEBITO"), Decimal)
                                ImporteFactura = CType(DetFactura.Rows(m).Item("Importe1"), Decimal)
                                SaldoMP = CType(DetFactura.Rows(m).Item("SALDOMONEDAPRINCIPAL"), Decimal)
                                Cuota = CType(DetFactura.Rows(m).Item("CUOTA"), Long)
                                CotizacionDia = CType(DetFactura.Rows(m).Item("CotizacionDia"), Decimal)
                                CantidadDecFactura = CType(DetFactura.Rows(m).Item("CantidadDecimales"), Integer)
                                ' si importe > 0
                                If ImporteFactura > 0 Then
                                    Importe = ImporteFactura 'Factura 
                                    ' For example, an invoice of 100 at CotizacionDebito 7300 with
                                    ' 0 decimals becomes 730000. If the balance is 500000, the
                                    ' amount is capped at 500000 and the balance drops to 0.
                                    ' Otherwise 730000 is taken from the balance and formaPago is
                                    ' set to 1.
                                    Importe = Round(CDec(Importe * CotizacionDebito), CantidadDecFactura) 'Factura moneda principal
                                    'importe pesos > saldo de la factura(dólares)
                                    If Importe > SaldoDebito Then
                                        Importe = SaldoDebito
                                        SaldoDebito = 0
                                    Else
                                        If Importe <= SaldoDebito Then
                                            SaldoDebito = SaldoDebito - Importe 'Saldo recibo menos saldo de la factura -- Hacia alante
                                            formaPago = 1 'pago finalizado
                                        End If
                                    End If
                                    impOriginal = Importe

                                    ' The applied amount in the payment's currency, e.g. 730000 /
                                    ' 7300 at 2 decimals is 100.00; this is what leaves
                                    ' RALTETIX.SALDO.
                                    SaldoMP = Round(CDec(Importe / Cotizacion1), CantidadDecimales)
                                    ' Converts the applied amount back to the invoice's currency
                                    ' at the invoice's decimals. For example, 500000 / 7300 gives
                                    ' 68.4931..., which rounds to 68.49 at 2 decimals.
                                    ImporteDebito = Round(CDec(Importe / CotizacionDebito), CantidadDecFactura)
                                    Importe = Round(CDec(Importe / CotizacionDebito), CantidadDecFactura)
                                    'si importe fp < imp aplicar a la factura
                                    If formaPago = 1 Then
                                        ' When the invoice counts as fully paid, the converted
                                        ' amount is capped at the invoice amount, so rounding in
                                        ' the two conversions cannot deduct more than Importe1
                                        ' holds.
                                        If ImporteFactura < ImporteDebito Then
                                            ImporteDebito = ImporteFactura
                                            Importe = ImporteFactura
                                        End If
                                    End If
                                    ' The replacements assume that CStr writes a comma as the
                                    ' decimal separator, turning "68,49" into "68.49" for the SQL
                                    ' literal.
                                    Dim Importestr As String = CStr(Importe)
                                    Dim ImporteDebitostr As String = CStr(ImporteDebito)
                                    Dim ImporteMPstr As String = CStr(SaldoMP)
                                    Importestr = Importestr.Replace(".", "")
                                    Importestr = Importestr.Replace(",", ".")
                                    ImporteDebitostr = ImporteDebitostr.Replace(".", "")
                                    ImporteDebitostr = ImporteDebitostr.Replace(",", ".")
                                    ImporteMPstr = ImporteMPstr.Replace(".", "")
                                    ImporteMPstr = ImporteMPstr.Replace(",", ".")
                                    sql = ""
                                    ' Because the filter includes the currency and the payment
                                    ' type, the deduction lands only on the RALTETIX row of this
                                    ' payment form and leaves the receipt's other forms untouched.
                                    sql = "UPDATE RALTETIX SET SALDO = SALDO - " & ImporteMPstr & " WHERE CODRALTETIX = " & CodCobranza & " and MON_CODMONEDA = @CODMONEDA and CODTIPOPAGO = @CODTIPOPAGO AND CODEMPRESA = " & CodEmpresa & ""
                                    cmd.CommandText = sql
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@CODMONEDA", detFormaCobro.Rows(i).Item("CodMoneda"))
                                    cmd.Parameters.AddWithValue("@CODTIPOPAGO", detFormaCobro.Rows(i).Item("CodTipoCobro"))
                                    cmd.ExecuteNonQuery()
                                    cmd.Parameters.Clear()
                                    ' Leaves only the unpaid rest on the in-memory row, for
                                    ' example 100 − 68.49 = 31.51, which the next form picks up
                                    ' when it resumes on this invoice.
                                    DetFactura.Rows(m).Item("Importe1") = DetFactura.Rows(m).Item("Importe1") - ImporteDebito
                                End If
                            Else
                                ' The balance is spent. The flag makes the next form step k back
                                ' one invoice.
                                bandera_pagoCredCli = 1
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
            ' ACTUALIZAR SALDOS CON FACTURAS
            If DetFactura.Rows.Count > 0 Then
                If bandera_pagoCredCli <> 0 Then
                    If k > 0 Then
                        k -= 1
                    End If
                End If
                ' This pass always starts at row 0 and reassigns k on each row. It ends at the
                ' first row whose impRecibo is not positive, so rows after that one are not
                ' applied even if they carry amounts.
                For i As Integer = 0 To DetFactura.Rows.Count - 1
                    ' si saldo>0
                    SaldoDebito = CType(DetFactura.Rows(i).Item("impRecibo"), Decimal)
                    k = i
                    If SaldoDebito > 0 Then
                        bandera_pagoCredCli = 0
                        CodMonedaD = CType(DetFactura.Rows(i).Item("CODMONEDA"), Long)
                        CotizacionDebito = CType(DetFactura.Rows(i).Item("COTIZACIONDEBITO"), Decimal)
                        impOriginal = CType(DetFactura.Rows(i).Item("Importe"), Decimal)
                        SaldoMP = CType(DetFactura.Rows(i).Item("SALDOMONEDAPRINCIPAL"), Decimal)
                        Cuota = CType(DetFactura.Rows(i).Item("CUOTA"), Long)
                        CotizacionDia = CType(DetFactura.Rows(i).Item("CotizacionDia"), Decimal)
                        CantidadDecimales = CType(DetFactura.Rows(i).Item("CantidadDecimales"), Integer)
                        If impOriginal > 0 Then

                            ' No currency conversion happens here; the invoice amount is only
                            ' capped at impRecibo. With Importe 100, an impRecibo of 60 applies
                            ' 60, and an impRecibo of 150 applies 100.
                            Importe = impOriginal 'Fact
                            If Importe > SaldoDebito Then
                                Importe = SaldoDebito
                                SaldoDebito = 0
                            Else
                                If Importe <= SaldoDebito Then
                                    SaldoDebito = SaldoDebito - Importe 'Saldo recibo menos saldo de la factura -- Hacia alante
                                    cantidadDec = 1
                                End If
                            End If
                            ImporteDebito = Importe
                            If cantidadDec = 1 Then
                                If impOriginal < ImporteDebito Then
                                    ImporteDebito = impOriginal
                                    Importe = impOriginal
                                End If
                            End If
                            Dim CodMonedaDH As String
                            Dim Importestr As String
                            Dim ImporteDebitostr As String
                            CodMonedaDH = CType(DetFactura.Rows(i).Item("CodMoneda"), String)
                            Importestr = CStr(Importe)
                            ImporteDebitostr = CStr(ImporteDebito)
                            Dim Importestr1 As String = CStr(Importe)
                            Dim ImporteDebitostr1 As String = CStr(ImporteDebito)
                            Importestr1 = Importestr1.Replace(".", "")
                            Importestr1 = Importestr1.Replace(",", ".")
                            ImporteDebitostr1 = ImporteDebitostr1.Replace(".", "")
                            ImporteDebitostr1 = ImporteDebitostr1.Replace(",", ".")
                            sql = ""
                            ' Unlike the SALDO update, this one has no currency or payment-type
                            ' filter, so it lowers SALDORECIBO on every RALTETIX row of the
                            ' receipt and company.
                            sql = "UPDATE RALTETIX SET SALDORECIBO = SALDORECIBO - " & ImporteDebitostr1 & " WHERE CODRALTETIX = " & CodCobranza & " AND CODEMPRESA = " & CodEmpresa & "" + ""
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()
                            sql = ""
                            ' The next CODPAGOAFECTADA is MAX+1. UPDLOCK and HOLDLOCK keep the
                            ' lock on the read range until the transaction ends. If the read or
                            ' the addition fails, the empty Catch leaves MaxAfectada as it was,
                            ' and a value of 0 is raised to 1.
                            sql = "SELECT MAX(CODPAGOAFECTADA)AS MAXAFECTADA FROM FACTURAPAGOAFECTADA WITH (UPDLOCK, HOLDLOCK)"
                            cmd.CommandText = sql
                            dr = cmd.ExecuteReader
                            Try
                                dr.Read()
                                MaxAfectada = dr("MAXAFECTADA") + 1
                            Catch
                            Finally
                                dr.Close()
                                If MaxAfectada = 0 Then
                                    MaxAfectada = 1
                                End If
                            End Try
                            sql = ""
                            ' CodMoneda and CodTipoCobro are method-level values left over from
                            ' the last payment-form row of the first pass. If detFormaCobro was
                            ' empty, both are 0.
                            sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODRALTETIX, CODCOMPRA, NUMEROCUOTA, CODMONEDA, CODTIPOPAGO, IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(" & MaxAfectada & ", " & CodCobranza & ", @CODCOMPRA, @NUMEROCUOTA, " & CodMoneda & ", " & "" & CodTipoCobro & ", " & Importestr1 & ", " & CodUsuario & ", " & CodEmpresa & ", Getdate())"
                            cmd.CommandText = sql
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@CODCOMPRA", DetFactura.Rows(i).Item("Codventa"))
                            cmd.Parameters.AddWithValue("@NUMEROCUOTA", DetFactura.Rows(i).Item("Cuota"))
                            cmd.ExecuteNonQuery()

                            sql = ""
                            ' The installment's open balance drops by the same amount that was
                            ' taken from the receipt's SALDORECIBO, so both sides of the
                            ' application stay equal.
                            sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " & ImporteDebitostr1 & " WHERE CODCOMPRA = @CODCOMPRA AND NUMEROCUOTA = @NUMEROCUOTA"
                            cmd.CommandText = sql
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@CODCOMPRA", DetFactura.Rows(i).Item("Codventa"))
                            cmd.Parameters.AddWithValue("@NUMEROCUOTA", DetFactura.Rows(i).Item("Cuota"))
                            cmd.ExecuteNonQuery()
                            cmd.Parameters.Clear()

                            ' An application date of 01/01/1900 or empty counts as not set and
                            ' becomes today's date.
                            If DetFactura.Rows(i).Item("fechaaplicacion") = "01/01/1900" Or DetFactura.Rows(i).Item("fechaaplicacion") = "" Then
                                ' The date used is written back to the row, so the caller can see
                                ' which application date was stored.
                                DetFactura.Rows(i).Item("fechaaplicacion") = Now.ToString("dd/MM/yyyy")
                            End If
                            sql = ""
                            ' This row is tied to the FACTURAPAGOAFECTADA row just inserted
                            ' through MaxAfectada, and to every other row of this call through
                            ' CodAplicacion. IMPMONPAGO receives the same applied amount.
                            sql = "INSERT INTO APLICACIONRECIBOPAGO(CODAPLICACION, CODPAGOAFECTADA, CODRALTETIX, CODMONEDA, CODTIPOPAGO, FECHAAPLICACION, TIPOAFECTADO, COTIZACION1, COTIZACION2, CODUSUARIO, CODEMPRESA, COTIZACION1REC, COTIZACION2REC, CODCOMPRA, NUMEROCUOTA, IMPMONPAGO, FECGRA) VALUES(" & CodAplicacion & ", " & MaxAfectada & "," & CodCobranza & ", " & CodMoneda & ", " & CodTipoCobro & ", @FECHAAPLICACION, @TIPOAFECTADO, @COTIZACION1, @COTIZACION2, " & CodUsuario & ", " & CodEmpresa & ",  @COTIZACION1REC, @COTIZACION2REC, @CODCOMPRA, @NUMEROCUOTA, " & Importestr1 & ", GETDATE())"
                            cmd.CommandText = sql
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@FECHAAPLICACION", DetFactura.Rows(i).Item("fechaaplicacion"))
                            cmd.Parameters.AddWithValue("@TIPOAFECTADO", DetFactura.Rows(i).Item("CodPagare"))
                            cmd.Parameters.AddWithValue("@COTIZACION1", CotizacionDebito1)
                            cmd.Parameters.AddWithValue("@COTIZACION2", CotizacionDebito2)
                            cmd.Parameters.AddWithValue("@COTIZACION1REC", CotizacionRecibo1)
                            cmd.Parameters.AddWithValue("@COTIZACION2REC", CotizacionRecibo2)
                            cmd.Parameters.AddWithValue("@CODCOMPRA", DetFactura.Rows(i).Item("Codventa"))
                            cmd.Parameters.AddWithValue("@NUMEROCUOTA", DetFactura.Rows(i).Item("Cuota"))
                            cmd.ExecuteNonQuery()
                            cmd.Parameters.Clear()
                            ' Reduces the in-memory invoice amount so that the caller sees what is
                            ' still unpaid.
                            DetFactura.Rows(i).Item("Importe") = DetFactura.Rows(i).Item("Importe") - ImporteDebito
                        End If
                    Else
                        bandera_pagoCredCli = 1
                        Exit For
                    End If
                Next
            End If

            ' The audit movement receives cmd, which carries the open transaction, so it is
            ' written before the commit. Descripcion_Tabla supplies the descriptive texts for the
            ' branch, voucher, supplier and currency.
            auditoria.InsertarMovimiento("Aplicación de Pago Avance", sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, CodEmpresa), sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CodComprobante, CodEmpresa) & " Proveedor = " & sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodCliente, CodEmpresa), NumComprobante, sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CodMonedaCobro, CodEmpresa), Cotizacion1MR, Cotizacion2MR, FechaCobro, FechaCobro, "", "", DetFactura.Rows.Count, 1, 0, 0, CodUsuario, CodEmpresa, cmd)

            tr.Commit()
            Return True
        Catch ex As Exception
            ' If the rollback itself fails while the transaction still has a connection, only the
            ' rollback error is shown. Otherwise control falls through and the original error is
            ' shown.
            Try
                tr.Rollback("GeneraCobro")
            Catch ex2 As SqlException
                If tr.Connection IsNot Nothing Then
                    MsgBox(Convert.ToString("Error" & Constants.vbCrLf) & ex2.Message)
                    Return False
                End If
            End Try
            MsgBox(Convert.ToString("Error" & Constants.vbCrLf) & ex.Message)
            Return False
        Finally
            ' Runs on success and on failure alike, so the connection is released whether the
            ' method returns True or False.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

#End Region

#Region "RECORRER FACTURAS AFECTADAS POR UN DEPOSITO - VERSION 1.0.9620.32381"

    ''' <summary>
    ''' Returns one row per payment order (NROORDEN) whose cheque debits match the given bank and
    ''' deposit slip within the company. The shared dtFacAfectadas is cleared and refilled, so a
    ''' table returned by an earlier call changes as well. On an error the empty Catch returns
    ''' whatever rows were filled, possibly none.
    ''' </summary>
    Function DsRecorrerFacturasAfectadasDeOP(ByVal codBanco As Long, ByVal numBoleta As String, ByVal codEmpresa As Long) As DataTable
        dtFacAfectadas.Rows.Clear()

        cnn = New SqlConnection
        cnn = ser.Abrir

        sql = ""
        ' MAX over grouped columns picks one value for each order. For the purchase, SALDOCUOTA is
        ' the balance of the lowest-numbered installment that still has a balance, and VENCIMIENTO
        ' is the earliest open due date in style 103 (dd/mm/yyyy). DIFPAGOCUOTA is the payment
        ' minus that balance: 1000 paid against 600 open gives 400. With no open installment it
        ' equals the payment.
        sql = " SELECT MAX(OPC.NROORDEN) AS NROORDEN, " & _
        " ISNULL(MAX(OPC.IMPORTEPAGO), " & _
        " MAX(OPC.IMPORTE)) AS IMPORTEPAGO, " & _
        " ISNULL((SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0 " & _
        " AND NUMEROCUOTA = ((SELECT MIN(NUMEROCUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0))),0) AS SALDOCUOTA, " & _
        " ISNULL(MAX(OPC.IMPORTEPAGO), MAX(OPC.IMPORTE)) - " & _
        " ISNULL((SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0  " & _
        " AND NUMEROCUOTA = ((SELECT MIN(NUMEROCUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0))),0) AS DIFPAGOCUOTA, " & _
        " MAX(OPC.IMPORTE) AS IMPORTE, " & _
        " MAX(C.CODCOMPROBANTE) AS CODCOMPROBANTE, " & _
        " MAX(RTRIM(TC.NUMTIPOCOMPRO)) AS NUMCOMPROBANTE, " & _
        " MAX(RTRIM(TC.DESCOMPROBANTE)) AS DESCOMPROBANTE, " & _
        " MAX(OP.CODCOMPRA) AS CODCOMPRA, " & _
        " MAX(RTRIM(C.NUMCOMPRA)) AS NUMCOMPRA, " & _
        " MAX(C.COTIZACION1) AS COTIZACION1, " & _
        " MAX(C.COTIZACION2) AS COTIZACION2, " & _
        " MAX(FP.NUMEROCUOTA) AS NUMEROCUOTA, " & _
        " (SELECT MIN(NUMEROCUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0) AS CUOTACONSALDO, " & _
        " (SELECT CONVERT(VARCHAR(10),MIN(FECHAVCTO),103) FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0) AS VENCIMIENTO, " & _
        " MAX(C.CODMONEDA) AS CODMONEDA, " & _
        " (SELECT MAX(NUMMONEDA) FROM MONEDA WHERE CODMONEDA = MAX(C.CODMONEDA)) AS NUMMONEDA, " & _
        " (SELECT MAX(DESMONEDA) FROM MONEDA WHERE CODMONEDA = MAX(C.CODMONEDA)) AS DESMONEDA " & _
        " FROM ORDENPAGOCHEQUE OPC " & _
        " INNER JOIN DEBITOS D ON OPC.CODDEBITO = D.CODDEBITO " & _
        " INNER JOIN ORDENPAGO OP ON OPC.NROORDEN = OP.NROORDEN " & _
        " INNER JOIN COMPRAS C ON OP.CODCOMPRA = C.CODCOMPRA " & _
        " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
        " INNER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA " & _
        " WHERE D.CODEMPRESA = " & codEmpresa & " " & _
        " AND D.CODBANCO = " & codBanco & _
        " AND D.NUMBOLETA = @NUMBOLETA " & _
        " GROUP BY OPC.NROORDEN " & _
        " ORDER BY NROORDEN "

        Try
            cmd = New SqlCommand(sql, cnn)
            ' A Nothing slip number is sent as an empty string, so the parameter always has a
            ' value.
            cmd.Parameters.AddWithValue("@NUMBOLETA", If(numBoleta, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dtFacAfectadas)
        Catch ex As Exception
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dtFacAfectadas
    End Function

#End Region

#Region "RECORRER CUOTAS DE LA FACTURA DE PAGAR - VERSION 1.0.9620.32381"

    ''' <summary>
    ''' Lists the installments of one purchase that still have a positive SALDOCUOTA, in installment
    ''' order, with the due date formatted by style 103. The shared dtCuotas is cleared and refilled
    ''' on each call, and an error leaves it with whatever was filled.
    ''' </summary>
    Function DsRecorrerCuotasDeFP(ByVal codcompra As Long, ByVal codEmpresa As Long) As DataTable
        dtCuotas.Rows.Clear()

        cnn = New SqlConnection
        cnn = ser.Abrir

        sql = ""
        sql = " SELECT FP.CODCOMPRA AS CODCOMPRA, " & _
        " FP.NUMEROCUOTA AS NUMEROCUOTA, " & _
        " CONVERT(VARCHAR(10),FP.FECHAVCTO,103) AS VENCIMIENTO, " & _
        " FP.SALDOCUOTA AS  SALDOCUOTA, " & _
        " FP.IMPORTECUOTA AS IMPORTECUOTA " & _
        " FROM FACTURAPAGAR FP " & _
        " WHERE FP.CODCOMPRA  =  " & codcompra & " " & _
        " AND FP.SALDOCUOTA > 0 " & _
        " ORDER BY FP.CODCOMPRA, FP.NUMEROCUOTA "

        Try
            cmd = New SqlCommand(sql, cnn)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCuotas)
        Catch ex As Exception
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dtCuotas
    End Function

#End Region

End Class
