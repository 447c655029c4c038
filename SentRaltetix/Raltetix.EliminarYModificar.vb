' Reverses, reapplies and edits supplier payments stored in RALTETIX. Each method runs all its SQL
' through one SqlCommand bound to a single SqlTransaction, on a connection obtained from
' ABD.Abrir. Eliminar adds each instalment's amount back to FACTURAPAGAR, deletes the payment's
' linked rows and then the RALTETIX row, and writes an audit movement. Modificar draws each
' payment method's balance down across the instalments in DetFactura and records every link it
' makes. ModificarSoloNumeroyFecha changes only the voucher number and date. Each method commits
' at its end, rolls back on any exception and shows the error in a message box, and its Finally
' block closes the connection.
Imports System.Data.SqlClient
Imports BD

Partial Public Class Raltetix

#Region "Atributos"
#End Region


    ''' <summary>
    ''' Returns True after the commit and False when any step throws. DetFactura rows must hold
    ''' Importe, CotizacionDebito, CodCompra and Cuota. With zero rows no balance is restored, but
    ''' the deletes and the audit still run.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As String, ByVal DetFactura As DataTable, ByVal codSucursal As Long, ByVal codEmpresa As Long, ByVal codProveedor As Long, ByVal codComprobante As Long, ByVal Num As String, ByVal Moneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal codUsuario As Long, ByVal fechaMovimiento As String, ByVal Importe As String) As Boolean
        ' cnn and myTrans are not declared in this method, so each call replaces whatever they
        ' held. The transaction name is the one Rollback uses below.
        cnn = New SqlConnection
        Dim ser As New ABD
        cnn = ser.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "RALTETIXEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            Dim i As Integer
            If DetFactura.Rows.Count > 0 Then
                For i = 0 To DetFactura.Rows.Count - 1
                    Dim ImporteConDecimales As Decimal = DetFactura.Rows(i)("Importe")
                    Dim Cotizacion As Decimal = DetFactura.Rows(i)("CotizacionDebito")
                    Dim ImporteSinDecimales As Decimal = DetFactura.Rows(i)("Importe")
                    ' CStr follows the current culture. With a culture that writes 1.234,56, the
                    ' two replacements give 1234.56, the dot-decimal form that SQL text needs
                    ' because the amount is placed in the statement itself.
                    Dim ImporteACambiar As String = CStr(ImporteConDecimales)
                    ImporteACambiar = ImporteACambiar.Replace(".", "")
                    ImporteACambiar = ImporteACambiar.Replace(",", ".")
                    ' Adds the amount back to the instalment balance. This mirrors the subtraction
                    ' Modificar makes on SALDOCUOTA for the same CODCOMPRA and NUMEROCUOTA.
                    sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA+ " & ImporteACambiar & " WHERE CODCOMPRA = @CodCompra AND NUMEROCUOTA = @Cuota"
                    cmd.CommandText = sql
                    ' Clearing before adding keeps @CodCompra and @Cuota from being added a second
                    ' time on the next loop pass.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@CodCompra", DetFactura.Rows(i)("CodCompra"))
                    cmd.Parameters.AddWithValue("@Cuota", DetFactura.Rows(i)("Cuota"))
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()

                Next
            End If

            ' Added once and not cleared, so all five DELETE statements below use this value. The
            ' RALTETIX row itself is deleted last, after the rows that carry its code.
            cmd.Parameters.AddWithValue("@CodRaltetix", valor_de_la_clave_primaria.Trim)

            sql = ""
            ' A DELETE that matches no rows does not throw, so a payment with no cheques or cash
            ' rows still reaches the RALTETIX delete.
            sql = "DELETE FROM CHEQUEEMITIDO WHERE CODRALTETIX = @CodRaltetix"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM FACTURAPAGOAFECTADA WHERE CODRALTETIX = @CodRaltetix"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM ORDENPAGOAFECTADAS WHERE CODRALTETIX = @CodRaltetix"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM CAJAEGRESOS WHERE CODRALTETIX = @CodRaltetix"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM RALTETIX WHERE CODRALTETIX = @CodRaltetix"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Leaves cmd without @CodRaltetix before it is handed to the audit call.
            cmd.Parameters.Clear()

            ' The descriptions come from lookups of the branch, voucher type, supplier name and
            ' currency by code. The instalment count, DetFactura.Rows.Count, is passed as one of
            ' the figures. cmd still carries myTrans, so any statement the audit runs through it
            ' is part of this transaction and is undone if Commit is not reached.
            auditoria.InsertarMovimiento("Pagos a Proveedores", sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codProveedor, codEmpresa), Num, sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Moneda, codEmpresa), Cotizacion1, Cotizacion2, fechaMovimiento, fechaMovimiento, "", Importe, DetFactura.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Rolls back to the transaction by the name it was started with.
                myTrans.Rollback("RALTETIXEliminar")
            Catch ex2 As SqlException
                ' If the rollback itself fails while the transaction still has its connection,
                ' only the rollback error is shown and False is returned. Otherwise execution
                ' falls through and the original error is shown.
                If myTrans.Connection IsNot Nothing Then
                    MsgBox("Error" & vbCrLf & ex2.Message)
                    Return False
                End If
            End Try
            MsgBox("Error" & vbCrLf & ex.Message)
            Return False
        Finally
            ' Runs whether the method committed or failed, so the connection is released on every
            ' path.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Applies the amount of each payment method in detFormaCobro to the instalments in DetFactura,
    ''' in row order. It lowers RALTETIX.SALDO and the instalment balances and records each link. A
    ''' failure in any row rolls back every row. DetFactura's Importe is lowered in place.
    ''' </summary>
    Public Function Modificar(ByVal CodCobranza As Long, ByVal CodUsuario As Long, ByVal CodSucursal As Long, ByVal CodEmpresa As Long, ByVal CodComprobante As Long, ByVal NumComprobante As String, ByVal TipoCobro As String, ByVal FechaCobro As String, ByVal TotalDescuento As Decimal, ByVal CodMonedaCobro As Long, ByVal Cotizacion1MR As String, ByVal Cotizacion2MR As String, ByVal CodCliente As Long, ByVal detFormaCobro As DataTable, ByVal DetFactura As DataTable, ByVal DetCheque As DataTable, ByVal DetTarjeta As DataTable, ByVal DetNCredito As DataTable, ByVal DetDefinido As DataTable, ByVal canDecimalRecibo As Integer, ByVal Vuelto As Decimal) As Boolean
        ' Here the transaction is a local variable, while cnn and ser are members of the class.
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand()
        Dim myTrans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GeneraCobro")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Dim CodAplicacionRecibo As Long
        ' Read before the transaction begins, and never changed afterwards. So every
        ' APLICACIONRECIBOPAGO row this call inserts shares one CODAPLICACION. If the maximum plus
        ' one comes out as 0, 1 is used.
        CodAplicacionRecibo = sentfuncion.Maximo("CODAPLICACION", "APLICACIONRECIBOPAGO")
        CodAplicacionRecibo = CodAplicacionRecibo + 1
        If CodAplicacionRecibo = 0 Then
            CodAplicacionRecibo = 1
        End If

        Try
            Dim ImporteMP, BaseImpPrincipal As Decimal
            Dim cuota, CodMoneda As Long
            Dim m, DecimalMonedaPrincipal As Integer
            Dim Banderita As Integer = 0
            Dim BanderitaMPNeg As Integer = 0
            Dim CotizacionDebito As Decimal

            Dim impCodPagoAfectada As Long
            Dim ImporteAMostrar, ImporteAImpactar, ImporteAFuncion As Decimal
            Dim Cotizacion1hoy, Cotizacion2hoy, Cotizacion1recibo, Cotizacion2recibo As String
            Dim i, ValidaCentinela, DecimalesMonedaAfectada, sumavuelto, contador As Integer
            Dim cotizacionhoy As Decimal
            Dim VarCo1, VarCo2 As Decimal
            sumavuelto = 0
            contador = 0

            ' The outer loop handles one payment method per row. The inner loop then walks the
            ' instalments starting where the previous method stopped.
            If detFormaCobro.Rows.Count > 0 Then
                For i = 0 To detFormaCobro.Rows.Count - 1

                    Dim ImporteConDecimales As String = CStr(detFormaCobro.Rows(i)("importe"))
                    ImporteConDecimales = ImporteConDecimales.Replace(".", "")
                    ImporteConDecimales = ImporteConDecimales.Replace(",", ".")
                    Dim Cotizacion1 As Decimal = detFormaCobro.Rows(i)("cotizacion1")
                    Dim Cotizacion2 As Decimal = detFormaCobro.Rows(i)("cotizacion2")
                    ' These four rates are bound as parameters in the APLICACIONRECIBOPAGO insert.
                    ' They get the same culture-to-dot-decimal rewrite as the amounts.
                    Cotizacion1hoy = CStr(detFormaCobro.Rows(i)("cotizacion1hoy"))
                    Cotizacion2hoy = CStr(detFormaCobro.Rows(i)("cotizacion2hoy"))
                    Cotizacion1recibo = CStr(detFormaCobro.Rows(i)("cotizacion1recibohoy"))
                    Cotizacion2recibo = CStr(detFormaCobro.Rows(i)("cotizacion2recibohoy"))
                    Dim canDecimal As Integer = detFormaCobro.Rows(i)("CantidadDecimales")
                    Cotizacion1hoy = Cotizacion1hoy.Replace(".", "")
                    Cotizacion1hoy = Cotizacion1hoy.Replace(",", ".")
                    Cotizacion2hoy = Cotizacion2hoy.Replace(".", "")
                    Cotizacion2hoy = Cotizacion2hoy.Replace(",", ".")
                    Cotizacion1recibo = Cotizacion1recibo.Replace(".", "")
                    Cotizacion1recibo = Cotizacion1recibo.Replace(",", ".")
                    Cotizacion2recibo = Cotizacion2recibo.Replace(".", "")
                    Cotizacion2recibo = Cotizacion2recibo.Replace(",", ".")
                    sql = ""

                    If DetFactura.Rows.Count > 0 Then
                        ' SaldoFC is the pool this method can spend. It is compared with Importe ×
                        ' CotizacionDebito, so it is in those units, and it is drawn down
                        ' instalment by instalment.
                        ImporteMP = detFormaCobro.Rows(i)("SaldoFC")
                        DecimalMonedaPrincipal = detFormaCobro.Rows(i)("DecimalMonedaPrincipal")
                        ' Banderita holds the last row index the inner loop reached. When the
                        ' previous method ran dry, that index is one past the row it last paid, so
                        ' stepping back one resumes on a row that may still owe part of its
                        ' amount.
                        If BanderitaMPNeg <> 0 Then
                            If Banderita > 0 Then
                                Banderita = Banderita - 1
                            End If
                        End If
                        If Banderita = DetFactura.Rows.Count Then
                            Exit For
                        End If
                        ' Banderita is updated on every pass, so it survives into the next payment
                        ' method.
                        For m = Banderita To DetFactura.Rows.Count - 1
                            Banderita = m
                            ' A positive pool pays this row. An empty pool sets BanderitaMPNeg and
                            ' leaves the loop.
                            If ImporteMP > 0 Then
                                BanderitaMPNeg = 0
                                CodMoneda = DetFactura.Rows(m)("CODMONEDA")
                                CotizacionDebito = DetFactura.Rows(m)("COTIZACIONDEBITO")
                                ImporteAMostrar = DetFactura.Rows(m)("Importe")
                                BaseImpPrincipal = DetFactura.Rows(m)("SALDOMONEDAPRINCIPAL")
                                cuota = DetFactura.Rows(m)("CUOTA")
                                cotizacionhoy = DetFactura.Rows(m)("CotizacionDia")
                                DecimalesMonedaAfectada = DetFactura.Rows(m)("CantidadDecimales")
                                ' Rows already brought to zero by an earlier method are skipped,
                                ' but Banderita still moves past them.
                                If ImporteAMostrar > 0 Then
                                    ImporteAImpactar = ImporteAMostrar
                                    ' Converts the instalment amount with its debit rate. For
                                    ' example, Importe 100 at CotizacionDebito 3 with 2 decimals
                                    ' gives 300.
                                    ImporteAImpactar = Math.Round(ImporteAImpactar * CotizacionDebito, DecimalesMonedaAfectada)
                                    ' The pool caps the payment. With 120 left, 300 is cut to 120
                                    ' and the pool drops to 0. With 500 left, all 300 is paid and
                                    ' 200 remains.
                                    If ImporteAImpactar > ImporteMP Then
                                        ImporteAImpactar = ImporteMP
                                        ImporteMP = 0

                                    Else
                                        If ImporteAImpactar <= ImporteMP Then
                                            ImporteMP = ImporteMP - ImporteAImpactar
                                            ValidaCentinela = 1
                                        End If
                                    End If
                                    VarCo1 = ImporteAImpactar
                                    ' Amount taken off RALTETIX.SALDO and stored as IMPMONPAGO.
                                    ' For example, 300 / 2 = 150.
                                    VarCo2 = Math.Round(ImporteAImpactar / Cotizacion1, canDecimal)
                                    ' Divides back by the debit rate to get the amount in the
                                    ' instalment's own currency. In the capped case, 120 / 3 = 40,
                                    ' so the row's Importe falls from 100 to 60.
                                    ImporteAFuncion = Math.Round(ImporteAImpactar / CotizacionDebito, DecimalesMonedaAfectada)
                                    ImporteAImpactar = Math.Round(ImporteAImpactar / CotizacionDebito, DecimalesMonedaAfectada)

                                    ' Once ValidaCentinela is set, the amount is capped at the
                                    ' row's Importe so rounding through the rate cannot take more
                                    ' than is owed. For example, 10.01 × 0.3333 rounds to 3.34,
                                    ' and 3.34 / 0.3333 rounds to 10.02, which is cut back to
                                    ' 10.01.
                                    If ValidaCentinela = 1 Then
                                        If ImporteAMostrar < ImporteAFuncion Then
                                            ImporteAFuncion = ImporteAMostrar
                                            ImporteAImpactar = ImporteAMostrar

                                        End If

                                    End If
                                    ' Assigning a Decimal to a String uses the current culture.
                                    ' The replacements below turn each amount into dot-decimal
                                    ' text for the SQL strings.
                                    Dim import As String = ImporteAImpactar
                                    Dim importe As String = ImporteAFuncion
                                    Dim importeDevolver As String = VarCo2
                                    import = import.Replace(".", "")
                                    import = import.Replace(",", ".")
                                    importe = importe.Replace(".", "")
                                    importe = importe.Replace(",", ".")
                                    importeDevolver = importeDevolver.Replace(".", "")
                                    importeDevolver = importeDevolver.Replace(",", ".")
                                    sql = ""
                                    ' Takes the amount in the payment method's currency off the
                                    ' RALTETIX row that matches this method's currency and payment
                                    ' type within the company.
                                    sql = "UPDATE RALTETIX SET SALDO = SALDO - " & importeDevolver & " WHERE CODRALTETIX = " & CodCobranza & " and MON_CODMONEDA = @CodMoneda and CODTIPOPAGO = @CodTipoCobro AND CODEMPRESA = " & CodEmpresa & ""
                                    cmd.CommandText = sql
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@CodMoneda", detFormaCobro.Rows(i)("CodMoneda"))
                                    cmd.Parameters.AddWithValue("@CodTipoCobro", detFormaCobro.Rows(i)("CodTipoCobro"))
                                    cmd.ExecuteNonQuery()
                                    cmd.Parameters.Clear()

                                    sql = ""
                                    ' UPDLOCK and HOLDLOCK keep the lock on the read range until
                                    ' this transaction ends. A concurrent transaction taking the
                                    ' same maximum waits instead of getting the same next code.
                                    sql = "SELECT MAX(CODPAGOAFECTADA)AS MAXAFECTADA FROM FACTURAPAGOAFECTADA WITH (UPDLOCK, HOLDLOCK)"
                                    cmd.CommandText = sql
                                    dr = cmd.ExecuteReader()
                                    Try
                                        dr.Read()
                                        impCodPagoAfectada = dr("MAXAFECTADA") + 1
                                    Catch

                                    Finally
                                        dr.Close()
                                        ' If the read fails, for example when MAX returns NULL on
                                        ' an empty table, the empty Catch keeps the variable's
                                        ' prior value. A zero there becomes 1.
                                        If impCodPagoAfectada = 0 Then
                                            impCodPagoAfectada = 1
                                        End If
                                    End Try
                                    sql = ""
                                    ' Records which instalment this method paid and how much, in
                                    ' the instalment's currency. Eliminar deletes these rows by
                                    ' CODRALTETIX.
                                    sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODRALTETIX, CODCOMPRA, NUMEROCUOTA, CODMONEDA, CODTIPOPAGO, IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(" & impCodPagoAfectada & ", " & CodCobranza & ", @CodVenta, @Cuota, @CodMoneda, @CodTipoCobro, " & import & ", " & CodUsuario & ", " & CodEmpresa & ", Getdate())"
                                    cmd.CommandText = sql
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@CodVenta", DetFactura.Rows(m)("Codventa"))
                                    cmd.Parameters.AddWithValue("@Cuota", DetFactura.Rows(m)("Cuota"))
                                    cmd.Parameters.AddWithValue("@CodMoneda", detFormaCobro.Rows(i)("CodMoneda"))
                                    cmd.Parameters.AddWithValue("@CodTipoCobro", detFormaCobro.Rows(i)("CodTipoCobro"))
                                    cmd.ExecuteNonQuery()
                                    cmd.Parameters.Clear()
                                    sql = ""
                                    ' Lowers the instalment's stored balance by the same amount
                                    ' Eliminar would later add back.
                                    sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " & importe & " WHERE CODCOMPRA = @CodVenta AND NUMEROCUOTA = @Cuota"
                                    cmd.CommandText = sql
                                    cmd.Parameters.AddWithValue("@CodVenta", DetFactura.Rows(m)("Codventa"))
                                    cmd.Parameters.AddWithValue("@Cuota", DetFactura.Rows(m)("Cuota"))
                                    cmd.ExecuteNonQuery()
                                    cmd.Parameters.Clear()
                                    ' Lowering Importe in memory lets the next payment method see
                                    ' only what this instalment still owes.
                                    DetFactura.Rows(m)("Importe") = DetFactura.Rows(m)("Importe") - ImporteAFuncion


                                    sql = ""
                                    ' Links the application to the FACTURAPAGOAFECTADA row just
                                    ' inserted through impCodPagoAfectada. It stores both today's
                                    ' rates and the receipt's rates, with IMPMONPAGO in the
                                    ' method's currency.
                                    sql = "INSERT INTO APLICACIONRECIBOPAGO(CODAPLICACION, CODPAGOAFECTADA, CODRALTETIX, CODMONEDA, CODTIPOPAGO, FECHAAPLICACION, TIPOAFECTADO, COTIZACION1, COTIZACION2, CODUSUARIO, CODEMPRESA, COTIZACION1REC, COTIZACION2REC, CODCOMPRA, NUMEROCUOTA, IMPMONPAGO) VALUES(" & CodAplicacionRecibo & ", " & impCodPagoAfectada & "," & CodCobranza & ", @CodMoneda, @CodTipoCobro, @FechaCobro, @CodPagare, @Cotizacion1hoy, @Cotizacion2hoy, " & CodUsuario & ", " & CodEmpresa & ",  @Cotizacion1recibo, @Cotizacion2recibo, @CodVenta, @Cuota, " & importeDevolver & ")"
                                    cmd.CommandText = sql
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@CodMoneda", detFormaCobro.Rows(i)("CodMoneda"))
                                    cmd.Parameters.AddWithValue("@CodTipoCobro", detFormaCobro.Rows(i)("CodTipoCobro"))
                                    ' A Nothing date is bound as an empty string, because
                                    ' AddWithValue cannot infer a type from Nothing.
                                    cmd.Parameters.AddWithValue("@FechaCobro", If(FechaCobro, ""))
                                    cmd.Parameters.AddWithValue("@CodPagare", DetFactura.Rows(m)("CodPagare"))
                                    cmd.Parameters.AddWithValue("@Cotizacion1hoy", Cotizacion1hoy)
                                    cmd.Parameters.AddWithValue("@Cotizacion2hoy", Cotizacion2hoy)
                                    cmd.Parameters.AddWithValue("@Cotizacion1recibo", Cotizacion1recibo)
                                    cmd.Parameters.AddWithValue("@Cotizacion2recibo", Cotizacion2recibo)
                                    cmd.Parameters.AddWithValue("@CodVenta", DetFactura.Rows(m)("Codventa"))
                                    cmd.Parameters.AddWithValue("@Cuota", DetFactura.Rows(m)("Cuota"))
                                    cmd.ExecuteNonQuery()
                                    cmd.Parameters.Clear()


                                End If
                            Else
                                ' Marks that this method stopped for lack of funds. The next
                                ' method uses the flag to step Banderita back onto this row.
                                BanderitaMPNeg = 1
                                Exit For
                            End If
                        Next


                    End If

                Next


            End If

            ' Commits only after every payment method and instalment has been processed, so a
            ' partial spread is never kept.
            myTrans.Commit()
            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("GeneraCobro")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    MsgBox("Error" & vbCrLf & ex2.Message)
                    Return False
                End If
            End Try
            ' Reached when the rollback succeeded, or when it failed after the connection was
            ' already gone.
            MsgBox("Error" & vbCrLf & ex.Message)
            Return False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Returns CodCobranza on success. Return Nothing in a Long function yields 0, so callers get 0
    ''' on failure.
    ''' </summary>
    Public Function ModificarSoloNumeroyFecha(ByVal CodCobranza As Long, ByVal CodUsuario As Long, ByVal CodSucursal As Long, ByVal CodEmpresa As Long, ByVal NumComprobante As String, ByVal FechaComprobante As String, ByVal CodComprobante As Long) As Long
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand()
        Dim myTrans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GeneraCobro")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The date arrives as text and is cast to DATETIME on the server, so its accepted
            ' formats follow the server session's date settings. The update also matches on
            ' branch, so a payment from another branch is left unchanged.
            sql = "UPDATE RALTETIX SET NUMCOMPROBANTE = @NumComprobante, FECHAPAGO = CAST(@FechaComprobante AS DATETIME) WHERE CODRALTETIX = " & CodCobranza & " AND CODEMPRESA = " & CodEmpresa & " AND CODSUCURSAL = " & CodSucursal & ""
            cmd.CommandText = sql
            ' Nothing is bound as an empty string, because AddWithValue cannot infer a type from
            ' Nothing.
            cmd.Parameters.AddWithValue("@NumComprobante", If(NumComprobante, ""))
            cmd.Parameters.AddWithValue("@FechaComprobante", If(FechaComprobante, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' The audit receives cmd, which is still inside myTrans, and the payment code is
            ' passed in the description position. The audit row and the update therefore commit or
            ' roll back together.
            auditoria.InsertarMovimiento("Pagos a Proveedores", sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, CodEmpresa), CodCobranza, NumComprobante, "", "", "", FechaComprobante, FechaComprobante, "", "", "", 0, 1, 0, CodUsuario, CodEmpresa, cmd)

            ' Commit follows the audit call so both the edit and its movement record are kept as
            ' one unit.
            myTrans.Commit()
            Return CodCobranza
        Catch ex As Exception
            Try
                myTrans.Rollback("GeneraCobro")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    MsgBox("Error" & vbCrLf & ex2.Message)
                    Return Nothing
                End If
            End Try
            MsgBox("Error" & vbCrLf & ex.Message)
            Return Nothing
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

End Class
