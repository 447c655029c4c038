' Updates a stored purchase and everything hanging off it inside one SQL transaction, with every
' statement run through the same SqlCommand on the same connection. The purchase's old total is
' first added back to the order balance, the COMPRAS row is rewritten, and the new total is then
' applied to the order. After that, dependent rows are deleted and rebuilt from the caller's
' DataTables: instalments, expense lines, and, when requested, payment lines with their cheque,
' card, credit-note and retention children, which are linked back by line number. Parameters added
' at the start stay on the command until they are cleared before the IVA and audit steps. ValorSql
' turns the sentinel string "NULL" into a database null wherever a value is bound.
Imports BD
Imports System.Data.SqlClient
Imports Funcion
Imports SentAuditoria.ControlAuditoria


Partial Public Class FacturaAPagarProveedores
    ''' <summary>
    ''' This rewrites a supplier purchase, its payment order, its instalments or expense lines, and
    ''' optionally its payment details, then rebuilds the IVA detail and the audit entry. All of
    ''' this runs in one transaction. It returns False when the order number does not parse, is not
    ''' found for the company, the IVA detail fails, or any statement throws.
    ''' </summary>
    Function Modificar(ByVal codcentrocosto As Long, ByVal cod_compra As Long, ByVal codigo_moneda As Long, _
                       ByVal codigo_usuario As Long, ByVal codigo_empresa As Long, ByVal codigo_sucursal As Integer, _
                       ByVal codigo_proveedor As Long, ByVal codigo_comprobante As Integer, ByVal numero_compra As String, _
                       ByVal fecha_compra As Date, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                       ByVal total_exenta As String, ByVal total_gravada As String, _
                       ByVal total_iva As String, ByVal total_compra As String, ByVal total_descuento As String, _
                       ByVal numresponsable As String, ByVal detpaganza As DataTable, ByVal TipoGasto As Long, _
                       ByVal ModalidadPago As String, ByVal detalle_tabla_iva As DataTable, ByVal DescripcionTipoGasto As String, _
                       ByVal debe As String, ByVal haber As String, ByVal observacion As String, ByVal dtGasto As DataTable, _
                       ByVal codResponsableGasto As String, ByVal detFormaPago As DataTable, ByVal detTarjeta As DataTable, _
                       ByVal detCheque As DataTable, ByVal detNotaCredito As DataTable, ByVal detRetencion As DataTable, _
                       ByVal modificaFormaPagos As Integer, ByVal numeroOrdenPago As String, _
                       ByVal fechaProceso As String, ByVal nroTimbrado As String, ByVal desResponsable As String, ByVal desUsuario As String, _
                       ByVal porcentajeRet As String, ByVal importeRetencion As String, ByVal CodSucursalLogin As Long, ByVal IpMaquina As String) As Boolean

        ' Receives either the CODEGRESO read back from a new CAJAEGRESOS row or the sentinel
        ' "NULL", and is bound as @P_CODEGRESO through ValorSql, so non-cash payment lines store a
        ' null egress code.
        Dim CodigoCajaEgreso As String
        Dim codDebitoCheque As Long
        Dim codigoRet As Long
        ' Holds up to 10000 CODDEBITO values (indices 0 to 9999) read from COMPRASCHEQUESEMITIDOS,
        ' and Cantidad_Eliminados counts the filled slots. A 10001st debit would raise
        ' IndexOutOfRangeException, which the outer Catch turns into a rollback and a False
        ' result.
        Dim lista_eliminados(9999) As Long
        Dim posicion As Long
        Dim Cantidad_Eliminados As Long = 0
        ' dtPagos and dtRetencion capture the egress and retention keys before their link rows are
        ' deleted, so the referenced rows can still be removed afterwards. Both are cleared before
        ' each fill.
        Dim dtPagos As DataTable = New DataTable
        Dim dtRetencion As DataTable = New DataTable
        Dim codcajaegreso As Integer
        Dim codretencion As Integer

        cnn = New SqlConnection
        cnn = ser.Abrir()
        ' A single command object serves every statement in the method, so its CommandText changes
        ' from step to step while its Parameters collection keeps growing.
        Dim cmd As SqlCommand = cnn.CreateCommand
        'MODIFICAMOS VARIABLES DESCRIPCION TIPO GASTO
        If debe = "0" Then
            debe = "NULL"
        End If
        If haber = "0" Then
            haber = "NULL"
        End If
        If codResponsableGasto = "0" Then
            codResponsableGasto = "NULL"
        End If

        'COMENZAMOS LA TRANSACCION
        Dim MiTrans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ComprobanteCompras")
        ' SqlClient rejects a command on a connection with a pending local transaction unless the
        ' command's Transaction property is set, so this binding has to happen before the first
        ' ExecuteNonQuery.
        cmd.Connection = cnn
        cmd.Transaction = MiTrans

        ' These parameters stay on cmd for every later statement until Parameters.Clear near the
        ' end. The If(x, "") coalescing turns a Nothing argument into an empty string, so the
        ' parameter always carries a value.
        cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
        cmd.Parameters.AddWithValue("@NUMCOMPRA", If(numero_compra, ""))
        cmd.Parameters.AddWithValue("@NROTIMBRADO", If(nroTimbrado, ""))
        cmd.Parameters.AddWithValue("@DESRESPONSABLE", If(desResponsable, ""))
        cmd.Parameters.AddWithValue("@DESUSUARIO", If(desUsuario, ""))
        ' Numeric and date text goes through ValorSql, so only the exact string "NULL" becomes
        ' DBNull. Any other text, such as "1234.50", is sent as a string and SQL Server converts
        ' it to the column type.
        cmd.Parameters.AddWithValue("@P_COTIZACION1", ValorSql(cotizacion1))
        cmd.Parameters.AddWithValue("@P_COTIZACION2", ValorSql(cotizacion2))
        cmd.Parameters.AddWithValue("@P_TOTALEXENTA", ValorSql(total_exenta))
        cmd.Parameters.AddWithValue("@P_TOTALGRAVADA", ValorSql(total_gravada))
        cmd.Parameters.AddWithValue("@P_TOTALIVA", ValorSql(total_iva))
        cmd.Parameters.AddWithValue("@P_TOTALCOMPRA", ValorSql(total_compra))
        cmd.Parameters.AddWithValue("@P_TOTALDESCUENTO", ValorSql(total_descuento))
        cmd.Parameters.AddWithValue("@P_MODALIDADPAGO", ValorSql(ModalidadPago))
        cmd.Parameters.AddWithValue("@P_DEBE", ValorSql(debe))
        cmd.Parameters.AddWithValue("@P_HABER", ValorSql(haber))
        cmd.Parameters.AddWithValue("@P_FECHAPROCESO", ValorSql(fechaProceso))
        cmd.Parameters.AddWithValue("@P_PORCENTAJERET", ValorSql(porcentajeRet))
        cmd.Parameters.AddWithValue("@P_IPMAQUINA", If(IpMaquina, ""))
        ' The purchase date is bound as a typed Date. It is reused both as COMPRAS.FECHACOMPRA
        ' and, when the order is still open, as ORDENPAGO.FECORDEN.
        cmd.Parameters.AddWithValue("@P_FECHACOMPRA", fecha_compra)

        Dim nroOrdenPago As Long
        ' The order number must parse as a Long; otherwise the function returns False before any
        ' data statement runs, rolling back the transaction and closing the connection.
        If Not Long.TryParse(numeroOrdenPago, nroOrdenPago) Then
            ' These early exits sit outside the Try block, so its Finally cannot run for them, and
            ' the rollback and Close have to be done here explicitly.
            MiTrans.Rollback("ComprobanteCompras")
            cnn.Close()
            Modificar = False
            Exit Function
        End If

        ' A result of 0 is taken to mean there is no order with this number for this company, and
        ' the function returns False in the same way.
        Dim numOrdenPago As Long = sentFuncion.Maximo("NROORDEN", "ORDENPAGO WHERE NROORDEN = " & nroOrdenPago & " AND CODEMPRESA = " & codigo_empresa & "")
        If numOrdenPago = 0 Then
            MiTrans.Rollback("ComprobanteCompras")
            cnn.Close()
            Modificar = False
            Exit Function
        End If

        ' From here on, any exception rolls back the transaction and returns False, and the
        ' Finally block closes the connection on every path, including the Exit Function inside
        ' the Try.
        Try

            sql = ""
            ' Within this batch the ORDENPAGO update runs first, so its subquery still reads the
            ' old TOTALCOMPRA before COMPRAS is overwritten. Example: old total 1000 and SALDO 200
            ' gives SALDO 1200, and only then does COMPRAS receive the new values.
            sql = "UPDATE ORDENPAGO SET SALDO = SALDO + (SELECT TOTALCOMPRA FROM COMPRAS WHERE CODCOMPRA = " & cod_compra & " ) " & vbCrLf & _
                 " WHERE NROORDEN = " & numOrdenPago & "  AND CODEMPRESA = " & codigo_empresa & " " & vbCrLf & _
                 "UPDATE COMPRAS SET CODMONEDA = " & codigo_moneda & ", CODUSUARIO = " & codigo_usuario & ", CODSUCURSAL = " & codigo_sucursal & ", " & _
                 "CODPROVEEDOR = " & codigo_proveedor & ", CODCOMPROBANTE = " & codigo_comprobante & ", NUMCOMPRA = @NUMCOMPRA, " & _
                 "FECHACOMPRA = @P_FECHACOMPRA, COTIZACION1 = @P_COTIZACION1, COTIZACION2 = @P_COTIZACION2, " & _
                 "TOTALEXENTA = @P_TOTALEXENTA, TOTALGRAVADA = @P_TOTALGRAVADA, TOTALIVA = @P_TOTALIVA, " & _
                 "TOTALCOMPRA = @P_TOTALCOMPRA, " & _
                 " MODALIDADPAGO = @P_MODALIDADPAGO, " & _
                 "TOTALDESCUENTO = @P_TOTALDESCUENTO, " & "CODCENTRO = " & codcentrocosto & ", FECGRA = GETDATE(), " & _
                 "CODPLANCUENTADEBE = @P_DEBE, CODPLANCUENTAHABER = @P_HABER, OBSERVACION = @OBSERVACION, " & _
                 "FECHAPROCESO = @P_FECHAPROCESO,  NROORDEN = " & numOrdenPago & ", NROTIMBRADO = @NROTIMBRADO  WHERE CODCOMPRA = " & cod_compra & ""

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' The balance is reapplied according to the order's ESTADO. When ESTADO is 0, the
            ' order found by CODCOMPRA is rewritten with IMPORTE set to the new total and SALDO
            ' reset to 0. Otherwise the new total is subtracted: following the example above,
            ' SALDO 1200 with a new total of 900 becomes 300.
            sql = "DECLARE @ESTADOOP TINYINT " & vbCrLf & _
                 "SET @ESTADOOP = (SELECT ESTADO FROM ORDENPAGO " & _
                 "WHERE NROORDEN = " & numOrdenPago & " AND CODEMPRESA = " & codigo_empresa & ") " & vbCrLf & _
                 "IF @ESTADOOP = 0 " & vbCrLf & _
                 "BEGIN " & vbCrLf & _
                 "UPDATE ORDENPAGO SET CODSUCURSAL = " & codigo_sucursal & ", CODPROVEEDOR = " & codigo_proveedor & ", " & _
                 " FECORDEN = @P_FECHACOMPRA, " & _
                 "CODMONEDA = " & codigo_moneda & ", COTIZACION1 = @P_COTIZACION1, COTIZACION2 = @P_COTIZACION2, " & _
                 " IMPORTE = @P_TOTALCOMPRA, " & _
                 "SALDO = 0, " & _
                 " FECGRA = GETDATE(), Concepto = @OBSERVACION WHERE CODCOMPRA = " & cod_compra & " " & vbCrLf & _
                 "END " & vbCrLf & _
                 "ELSE " & vbCrLf & _
                 "BEGIN " & vbCrLf & _
                 " UPDATE ORDENPAGO SET SALDO = SALDO - @P_TOTALCOMPRA  WHERE NROORDEN = " & numOrdenPago & " AND CODEMPRESA = " & codigo_empresa & " " & vbCrLf & _
                 "END "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' A CONTINUACION LIMPIAREMOS O BORRAREMOS LA FACTURA A PAGOS 
            ' YA QUE EN CASO DE QUE HUBIESEN PAGOS EN ESTA FACTURA , ELLO SIGNIFICARIA QUE ESTAN MUKY MAL.

            sql = ""
            ' Instalment rows are deleted whatever the payment mode is, but only the credit branch
            ' below inserts them again, so a non-credit purchase ends up with none.
            sql = "DELETE FROM FACTURAPAGAR WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' ModalidadPago is a String compared with an Integer, so VB converts it to a number.
            ' "1" selects the credit branch, and non-numeric text raises InvalidCastException,
            ' which leads to rollback and False.
            If ModalidadPago = 1 Then 'SI PAGA A CREDITO 

                For i As Integer = 0 To detpaganza.Rows.Count - 1
                    Dim importe As String
                    ' Amounts arrive with "." as the thousands separator and "," as the decimal
                    ' separator. For example, "1.234,50" loses its dots to become "1234,50", and
                    ' then the comma becomes a dot, giving "1234.50".
                    importe = detpaganza.Rows(i).Item("importe")
                    'FORMATEAMOS EL VALOR DEL IMPORTE
                    importe = importe.Replace(".", "")
                    importe = importe.Replace(",", ".")

                    sql = ""
                    sql = "INSERT INTO FACTURAPAGAR(CODCOMPRA, NUMEROCUOTA, CODUSUARIO, CODEMPRESA, " & _
                                                        "FECHAVCTO, IMPORTECUOTA, SALDOCUOTA, FECGRA) " & _
                                                        "VALUES (" & cod_compra & ", @P_CUOTA, " & _
                                                        codigo_usuario & ", " & "" & codigo_empresa & ", " & _
                                                        "@P_VENCIMIENTO, " & "" & _
                                                        "@P_IMPORTE, @P_IMPORTE, " & _
                                                        "GETDATE())"
                    ' The same parameter names are set again on every iteration, so each
                    ' instalment row is inserted with its own cuota, due date and amount. The
                    ' amount fills both IMPORTECUOTA and SALDOCUOTA, so each new instalment starts
                    ' fully unpaid.
                    AsignarParametro(cmd, "@P_CUOTA", detpaganza.Rows(i).Item("cuota"))
                    AsignarParametro(cmd, "@P_VENCIMIENTO", detpaganza.Rows(i).Item("vencimiento"))
                    AsignarParametro(cmd, "@P_IMPORTE", importe)
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next

                ' EN LA TABLA COMPRASTIPOGASTO, INSERTAMOS LOS DATOS 
                sql = ""
                ' Expense lines are replaced as a whole: all old rows for the purchase are
                ' deleted, and then every row of dtGasto is inserted again.
                sql = "DELETE FROM COMPRASTIPOGASTO WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                Dim fil As Integer
                Dim impExenta As String
                Dim impGravada As String
                Dim cod_TipoGasto As String
                Dim cod_Sucursal As String
                Dim CantDtGasto As Integer = dtGasto.Rows.Count

                For fil = 1 To CantDtGasto

                    impExenta = dtGasto.Rows(fil - 1).Item("IMPORTEEXENTA")
                    impExenta = impExenta.Replace(".", "")
                    impExenta = impExenta.Replace(",", ".")

                    impGravada = dtGasto.Rows(fil - 1).Item("IMPORTEGRAVADA")
                    impGravada = impGravada.Replace(".", "")
                    impGravada = impGravada.Replace(",", ".")

                    ' A zero expense-type or branch code is mapped to "NULL" and then to DBNull by
                    ' ValorSql, so a row with CODTIPOGASTO 0 stores NULL in CODTIPOGASTODET.
                    If dtGasto.Rows(fil - 1).Item("CODTIPOGASTO") = 0 Then
                        cod_TipoGasto = "NULL"
                    Else
                        cod_TipoGasto = dtGasto.Rows(fil - 1).Item("CODTIPOGASTO")
                    End If

                    If dtGasto.Rows(fil - 1).Item("CODSUCURSAL") = 0 Then
                        cod_Sucursal = "NULL"
                    Else
                        cod_Sucursal = dtGasto.Rows(fil - 1).Item("CODSUCURSAL")
                    End If

                    sql = " "
                    sql = sql & " INSERT INTO COMPRASTIPOGASTO(CODCOMPRA, CODLINEA, " & _
                        "CODPLANCUENTA, IMPORTEEXENTA, " & _
                        " IMPORTEGRAVADA, TIPOMOVIMIENTO, CODTIPOGASTODET,CODSUCURSAL) " & _
                        "VALUES(" & cod_compra & ", " & fil & ", " & _
                        "@P_CODPLANCUENTA, @P_IMPEXENTA, " & _
                        "@P_IMPGRAVADA, " & _
                        "@P_MOVIMIENTO, " & _
                        "@P_CODTIPOGASTO ,@P_CODSUCURSAL )"
                    AsignarParametro(cmd, "@P_CODPLANCUENTA", dtGasto.Rows(fil - 1).Item("CODPLANCUENTA"))
                    AsignarParametro(cmd, "@P_IMPEXENTA", impExenta)
                    AsignarParametro(cmd, "@P_IMPGRAVADA", impGravada)
                    AsignarParametro(cmd, "@P_MOVIMIENTO", dtGasto.Rows(fil - 1).Item("MOVIMIENTO"))
                    AsignarParametro(cmd, "@P_CODTIPOGASTO", ValorSql(cod_TipoGasto))
                    AsignarParametro(cmd, "@P_CODSUCURSAL", ValorSql(cod_Sucursal))
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                Next

                'Buscar cheques emitidos
                sql = ""
                ' Debit codes are read before the link rows are deleted, because once
                ' COMPRASCHEQUESEMITIDOS is cleared these debits can no longer be found through
                ' the purchase.
                sql = "SELECT CODDEBITO AS CODDEBITO FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                dr = cmd.ExecuteReader
                Do While dr.Read
                    lista_eliminados(Cantidad_Eliminados) = dr.Item("CODDEBITO")
                    Cantidad_Eliminados += 1
                Loop
                ' The reader must be closed before the next command runs on this connection,
                ' because an open SqlDataReader blocks further commands on it.
                dr.Close()

                'BORRAR CHEQUES EMITIDOS
                sql = ""
                sql = "DELETE FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'ELIMINAR LOS PAGOS CON CHEQUE RELACIONADOS A LA COMPRA
                If Cantidad_Eliminados >= 1 Then
                    Dim pos As Long = Cantidad_Eliminados - 1
                    For posicion = 0 To pos

                        sql = ""
                        ' For each debit, the amount this purchase's order took through
                        ' ORDENPAGOCHEQUE is subtracted, with ISNULL treating no link as 0.
                        ' Example: debit 5000 with 2000 linked leaves 3000, so the debit is
                        ' reduced and the link deleted. With 2000 and 2000 the result is 0, so
                        ' both the link and the debit are deleted. A subquery on NROORDEN that
                        ' matched more than one order would raise an error and roll back.
                        sql = " DECLARE @DIFERENCIA NUMERIC(18,5) " & _
                        " IF ((SELECT IMPORTE FROM DEBITOS WHERE CODDEBITO = " & lista_eliminados(posicion) & ") - ISNULL((SELECT IMPORTE FROM ORDENPAGOCHEQUE " & _
                                    "WHERE CODDEBITO = " & lista_eliminados(posicion) & " AND NROORDEN = " & _
                                    "(SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ")),0))   > 0 " & _
                        " BEGIN " & _
                        " SET @DIFERENCIA = (SELECT IMPORTE FROM DEBITOS WHERE CODDEBITO = " & lista_eliminados(posicion) & ") - ISNULL((SELECT IMPORTE FROM ORDENPAGOCHEQUE " & _
                                    "WHERE CODDEBITO = " & lista_eliminados(posicion) & " AND NROORDEN = " & _
                                    "(SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ")),0) " & _
                        " UPDATE DEBITOS SET IMPORTE = @DIFERENCIA WHERE CODDEBITO = " & lista_eliminados(posicion) & " " & _
                        " DELETE FROM ORDENPAGOCHEQUE " & _
                                    "WHERE CODDEBITO =  " & lista_eliminados(posicion) & " AND NROORDEN = " & _
                                    "(SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ") " & _
                        " END " & _
                        " ELSE " & _
                        " BEGIN " & _
                        " DELETE FROM ORDENPAGOCHEQUE " & _
                                    "WHERE CODDEBITO =  " & lista_eliminados(posicion) & " AND NROORDEN = " & _
                                    "(SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ") " & _
                        " DELETE FROM DEBITOS WHERE CODDEBITO = " & lista_eliminados(posicion) & " " & _
                        " END "
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    Next
                End If

                'BORRAR NOTAS DE CREDITO
                sql = ""
                sql = "DELETE FROM COMPRASNOTACREDITO WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'BORRAR TARJETAS DE CREDITO
                sql = ""
                sql = "DELETE FROM COMPRASTARJETAS WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                ' The egress and retention keys are collected before COMPRASFORMAPAGO and
                ' COMPRASRETENCION are deleted. The loops further down then remove the CAJAEGRESOS
                ' and PAGORETENCION rows those keys pointed to.
                dtPagos.Rows.Clear()
                sql = ""
                sql = "SELECT CODEGRESO FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & " AND CODEGRESO IS NOT NULL "
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtPagos)

                dtRetencion.Rows.Clear()
                sql = ""
                sql = "SELECT CODRETEN FROM COMPRASRETENCION WHERE CODCOMPRA = " & cod_compra & " "
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtRetencion)

                'BORRAR FORMAS DE PAGO EN COMPRASRETENCION
                sql = ""
                sql = "DELETE FROM COMPRASRETENCION WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'BORRAR FORMAS DE PAGO EN COMPRASFORMAPAGO
                sql = ""
                sql = "DELETE FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'BORRAR EL PAGO DEL CAJAEGRESOS QUE FUE EMITIDO
                For codcajaegreso = 0 To dtPagos.Rows.Count - 1
                    sql = ""
                    sql = "DELETE FROM CAJAEGRESOS WHERE CODEGRESO = " & dtPagos.Rows(codcajaegreso).Item("CODEGRESO") & " "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next

                For codretencion = 0 To dtRetencion.Rows.Count - 1

                    sql = ""
                    ' The detail row in PAGORETENFACTURA is deleted before its PAGORETENCION
                    ' header, both in a single batch for each retention key.
                    sql = "DELETE FROM PAGORETENFACTURA WHERE CODRETEN = " & dtRetencion.Rows(codretencion).Item("CODRETEN") & " " & vbCrLf & _
                                    " DELETE FROM PAGORETENCION WHERE CODRETEN = " & dtRetencion.Rows(codretencion).Item("CODRETEN") & " "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                Next

            Else 'AQUI DEBE INSERTAR EN LAS TABLAS DE GASTO 
                'Insertamos los gastos


                'BORRAMOS LOS DETALLES DE GASTO ANTERIOR 
                sql = ""
                ' In the non-credit branch the expense lines are replaced exactly as in the credit
                ' branch, while payment records are only touched when modificaFormaPagos is 1.
                sql = "DELETE FROM COMPRASTIPOGASTO WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                Dim fil As Integer
                Dim impExenta As String
                Dim impGravada As String
                Dim cod_TipoGasto As String
                Dim cod_Sucursal As String
                Dim CantDtGasto As Integer = dtGasto.Rows.Count

                ' The line numbering follows the same scheme: CODLINEA = fil, starting at 1, with
                ' the row read at fil - 1.
                For fil = 1 To CantDtGasto

                    impExenta = dtGasto.Rows(fil - 1).Item("IMPORTEEXENTA")
                    impExenta = impExenta.Replace(".", "")
                    impExenta = impExenta.Replace(",", ".")

                    impGravada = dtGasto.Rows(fil - 1).Item("IMPORTEGRAVADA")
                    impGravada = impGravada.Replace(".", "")
                    impGravada = impGravada.Replace(",", ".")

                    If dtGasto.Rows(fil - 1).Item("CODTIPOGASTO") = 0 Then
                        cod_TipoGasto = "NULL"
                    Else
                        cod_TipoGasto = dtGasto.Rows(fil - 1).Item("CODTIPOGASTO")
                    End If

                    If dtGasto.Rows(fil - 1).Item("CODSUCURSAL") = 0 Then
                        cod_Sucursal = "NULL"
                    Else
                        cod_Sucursal = dtGasto.Rows(fil - 1).Item("CODSUCURSAL")
                    End If

                    sql = " "
                    sql = sql & " INSERT INTO COMPRASTIPOGASTO(CODCOMPRA, CODLINEA, " & _
                        "CODPLANCUENTA, IMPORTEEXENTA, " & _
                        " IMPORTEGRAVADA, TIPOMOVIMIENTO, CODTIPOGASTODET, CODSUCURSAL) " & _
                        "VALUES(" & cod_compra & ", " & fil & ", " & _
                        "@P_CODPLANCUENTA, @P_IMPEXENTA, " & _
                        "@P_IMPGRAVADA, " & _
                        "@P_MOVIMIENTO, " & _
                        "@P_CODTIPOGASTO, @P_CODSUCURSAL )"
                    AsignarParametro(cmd, "@P_CODPLANCUENTA", dtGasto.Rows(fil - 1).Item("CODPLANCUENTA"))
                    AsignarParametro(cmd, "@P_IMPEXENTA", impExenta)
                    AsignarParametro(cmd, "@P_IMPGRAVADA", impGravada)
                    AsignarParametro(cmd, "@P_MOVIMIENTO", dtGasto.Rows(fil - 1).Item("MOVIMIENTO"))
                    AsignarParametro(cmd, "@P_CODTIPOGASTO", ValorSql(cod_TipoGasto))
                    AsignarParametro(cmd, "@P_CODSUCURSAL", ValorSql(cod_Sucursal))
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                Next

                ' DESDE AQUI MODIFICO FORMAS DE PAGO EMITIDOS CONTRA UN NUMERO DE ORDEN DE PAGO
                If modificaFormaPagos = 1 Then

                    'Buscar cheques emitidos
                    sql = ""
                    ' This block first removes every existing cheque, card, credit-note, cash and
                    ' retention record of the purchase, using the same steps as the credit branch,
                    ' and then rebuilds them from detFormaPago and its child tables.
                    sql = "SELECT CODDEBITO AS CODDEBITO FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql
                    dr = cmd.ExecuteReader
                    Do While dr.Read
                        lista_eliminados(Cantidad_Eliminados) = dr.Item("CODDEBITO")
                        Cantidad_Eliminados += 1
                    Loop
                    dr.Close()

                    'BORRAR CHEQUES EMITIDOS
                    sql = ""
                    sql = "DELETE FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    'ELIMINAR LOS PAGOS CON CHEQUE RELACIONADOS A LA COMPRA
                    If Cantidad_Eliminados >= 1 Then
                        Dim pos As Long = Cantidad_Eliminados - 1
                        For posicion = 0 To pos

                            sql = ""
                            sql = " DECLARE @DIFERENCIA NUMERIC(18,5) " & _
                            " IF ((SELECT IMPORTE FROM DEBITOS WHERE CODDEBITO = " & lista_eliminados(posicion) & ") - ISNULL((SELECT IMPORTE FROM ORDENPAGOCHEQUE " & _
                                        "WHERE CODDEBITO = " & lista_eliminados(posicion) & " AND NROORDEN = " & _
                                        "(SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ")),0))   > 0 " & _
                            " BEGIN " & _
                            " SET @DIFERENCIA = (SELECT IMPORTE FROM DEBITOS WHERE CODDEBITO = " & lista_eliminados(posicion) & ") - ISNULL((SELECT IMPORTE FROM ORDENPAGOCHEQUE " & _
                                        "WHERE CODDEBITO = " & lista_eliminados(posicion) & " AND NROORDEN = " & _
                                        "(SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ")),0) " & _
                            " UPDATE DEBITOS SET IMPORTE = @DIFERENCIA WHERE CODDEBITO = " & lista_eliminados(posicion) & " " & _
                            " DELETE FROM ORDENPAGOCHEQUE " & _
                                        "WHERE CODDEBITO =  " & lista_eliminados(posicion) & " AND NROORDEN = " & _
                                        "(SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ") " & _
                            " END " & _
                            " ELSE " & _
                            " BEGIN " & _
                            " DELETE FROM ORDENPAGOCHEQUE " & _
                                        "WHERE CODDEBITO =  " & lista_eliminados(posicion) & " AND NROORDEN = " & _
                                        "(SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ") " & _
                            " DELETE FROM DEBITOS WHERE CODDEBITO = " & lista_eliminados(posicion) & " " & _
                            " END "
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()
                        Next
                    End If

                    'BORRAR NOTAS DE CREDITO
                    sql = ""
                    sql = "DELETE FROM COMPRASNOTACREDITO WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    'BORRAR TARJETAS DE CREDITO
                    sql = ""
                    sql = "DELETE FROM COMPRASTARJETAS WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    dtPagos.Rows.Clear()
                    sql = ""
                    sql = "SELECT CODEGRESO FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & " AND CODEGRESO IS NOT NULL "
                    cmd.CommandText = sql
                    da = New SqlDataAdapter(cmd)
                    da.Fill(dtPagos)

                    dtRetencion.Rows.Clear()
                    sql = ""
                    sql = "SELECT CODRETEN FROM COMPRASRETENCION WHERE CODCOMPRA = " & cod_compra & " "
                    cmd.CommandText = sql
                    da = New SqlDataAdapter(cmd)
                    da.Fill(dtRetencion)

                    'BORRAR FORMAS DE PAGO EN COMPRASRETENCION
                    sql = ""
                    sql = "DELETE FROM COMPRASRETENCION WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    'BORRAR FORMAS DE PAGO EN COMPRASFORMAPAGO
                    sql = ""
                    sql = "DELETE FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    'BORRAR EL PAGO DEL CAJAEGRESOS QUE FUE EMITIDO
                    For codcajaegreso = 0 To dtPagos.Rows.Count - 1
                        sql = ""
                        sql = "DELETE FROM CAJAEGRESOS WHERE CODEGRESO = " & dtPagos.Rows(codcajaegreso).Item("CODEGRESO") & " "
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    Next

                    For codretencion = 0 To dtRetencion.Rows.Count - 1

                        sql = ""
                        sql = "DELETE FROM PAGORETENFACTURA WHERE CODRETEN = " & dtRetencion.Rows(codretencion).Item("CODRETEN") & " " & vbCrLf & _
                                        " DELETE FROM PAGORETENCION WHERE CODRETEN = " & dtRetencion.Rows(codretencion).Item("CODRETEN") & " "
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    Next

                    'INSERTAR PAGOS A LA TABLA [CAJAEGRESOS] Y [COMPRASFORMAPAGO]
                    Dim totalRecuperadoEFE As Long = sentFuncion.Validar_Tabla("CODFORCOBRO", "TIPOFORMACOBRO", "NUMFORCOBRO", "EFE", codigo_empresa)
                    Dim totalRecuperadoAV As Long = sentFuncion.Validar_Tabla("CODFORCOBRO", "TIPOFORMACOBRO", "NUMFORCOBRO", "AV", codigo_empresa)

                    Dim concepto As String

                    'forma de pago

                    sql = ""
                    For i As Integer = 0 To detFormaPago.Rows.Count - 1

                        Dim codMoneda As String
                        Dim cotizacion1Deta As String
                        Dim importe As String

                        ' Here codMoneda receives the row's cotizacion1 text and cotizacion1Deta
                        ' its cotizacion2 text. They are bound as @P_COTIZ1DET and @P_COTIZ2DET,
                        ' while the currency code comes from the CODMONEDA column.
                        codMoneda = detFormaPago.Rows(i).Item("cotizacion1")
                        cotizacion1Deta = detFormaPago.Rows(i).Item("cotizacion2")
                        importe = detFormaPago.Rows(i).Item("importe")

                        'FORMATEAMOS EL VALOR DE LA COTIZACION1
                        codMoneda = codMoneda.Replace(".", "")
                        codMoneda = codMoneda.Replace(",", ".")

                        'FORMATEAMOS EL VALOR DE LA COTIZACION2
                        cotizacion1Deta = cotizacion1Deta.Replace(".", "")
                        cotizacion1Deta = cotizacion1Deta.Replace(",", ".")

                        'FORMATEAMOS EL VALOR DEL IMPORTE
                        importe = importe.Replace(".", "")
                        importe = importe.Replace(",", ".")

                        ' These parameters are set before the type check because both the
                        ' CAJAEGRESOS insert and the COMPRASFORMAPAGO insert below use them.
                        AsignarParametro(cmd, "@P_CODCONCEPTO", detFormaPago.Rows(i).Item("CODCONCEPTO"))
                        AsignarParametro(cmd, "@P_NUMCAJA", detFormaPago.Rows(i).Item("NUMCAJA"))
                        AsignarParametro(cmd, "@P_IMPORTE", importe)
                        AsignarParametro(cmd, "@P_CODMONEDA", detFormaPago.Rows(i).Item("CODMONEDA"))
                        AsignarParametro(cmd, "@P_COTIZ1DET", codMoneda)
                        AsignarParametro(cmd, "@P_COTIZ2DET", cotizacion1Deta)

                        'SI EXISTE EFECTIVO INSERTAR A LA TABLA CAJAEGRESOS
                        If detFormaPago.Rows(i).Item("NUMTIPOPAGO") = "EFE" Then
                            concepto = "PAGO DE FACTURA Nº: " & numero_compra
                            sql = ""
                            sql = "DECLARE @NUMERO AS NUMERIC(18) " & _
                                    " SET @NUMERO = (SELECT ISNULL(MAX(CODEGRESO), 0) + 1 FROM CAJAEGRESOS ) " & _
                                    "INSERT INTO CAJAEGRESOS(CODEGRESO, CODTIPOEGRESO, NUMCAJA, IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2, " & _
                                    " FECHAMOVIMIENTO, FECHAPROCESO, OBSERVACION, CODFORCOBRO, FECGRA, CODUSUARIO, CODEMPRESA) " & _
                                    "VALUES(@NUMERO, @P_CODCONCEPTO, @P_NUMCAJA, " & _
                                    "@P_IMPORTE, " & _
                                    "" & " " & "@P_CODMONEDA, @P_COTIZ1DET, @P_COTIZ2DET, " & _
                                    "@P_FECHAPROCESO, " & _
                                    "@P_FECHAPROCESO, " & _
                                    "" & " @OBSERVACION, " & totalRecuperadoEFE & ", " & _
                                    "GETDATE(), " & codigo_usuario & ", " & codigo_empresa & "" & " " & _
                                    " ) " & _
                                    "SELECT @NUMERO AS NUMERO "
                            cmd.CommandText = sql
                            dr = cmd.ExecuteReader()
                            Try
                                dr.Read()
                                CodigoCajaEgreso = dr.Item("NUMERO")
                            Catch ex As Exception
                                ' A failure while reading the new key is shown in a message box
                                ' and not rethrown. CodigoCajaEgreso then keeps whatever value it
                                ' held before, and the loop continues.
                                MsgBox(ex.ToString())
                            Finally
                                dr.Close()
                            End Try
                        ElseIf detFormaPago.Rows(i).Item("NUMTIPOPAGO") = "AVXXX" Then
                            ' This follows the same insert as the cash branch but uses
                            ' totalRecuperadoAV as CODFORCOBRO.
                            concepto = "PAGO DE FACTURA Nº: " & numero_compra
                            sql = ""
                            sql = "DECLARE @NUMERO AS NUMERIC(18) " & _
                                    " SET @NUMERO = (SELECT ISNULL(MAX(CODEGRESO), 0) + 1 FROM CAJAEGRESOS ) " & _
                                    "INSERT INTO CAJAEGRESOS(CODEGRESO, CODTIPOEGRESO, NUMCAJA, IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2, " & _
                                    " FECHAMOVIMIENTO, FECHAPROCESO, OBSERVACION, CODFORCOBRO, FECGRA, CODUSUARIO, CODEMPRESA) " & _
                                    "VALUES(@NUMERO, @P_CODCONCEPTO, @P_NUMCAJA, " & _
                                    "@P_IMPORTE, " & _
                                    "" & " " & "@P_CODMONEDA, @P_COTIZ1DET, @P_COTIZ2DET, " & _
                                    "@P_FECHAPROCESO, " & _
                                    "@P_FECHAPROCESO, " & _
                                    "" & " @OBSERVACION, " & totalRecuperadoAV & ", " & _
                                    "GETDATE(), " & codigo_usuario & ", " & codigo_empresa & "" & " " & _
                                    " ) " & _
                                    "SELECT @NUMERO AS NUMERO "
                            cmd.CommandText = sql
                            dr = cmd.ExecuteReader()
                            Try
                                dr.Read()
                                CodigoCajaEgreso = dr.Item("NUMERO")

                            Catch ex As Exception
                                MsgBox(ex.ToString())
                            Finally
                                dr.Close()
                            End Try

                        Else
                            ' Other payment types get no egress, and the sentinel makes CODEGRESO
                            ' NULL through ValorSql.
                            CodigoCajaEgreso = "NULL"
                        End If


                        sql = ""
                        ' CODPAGO takes the line's LIN value. The cheque, card, credit-note and
                        ' retention rows below refer to their payment line by that same number.
                        sql = "INSERT INTO COMPRASFORMAPAGO(CODPAGO, CODCOMPRA, CODTIPOPAGO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, CODEGRESO) " & _
                              "VALUES(@P_LIN, " & cod_compra & ", @P_CODTIPOPAGO, @P_CODMONEDA, @P_COTIZ1DET, @P_COTIZ2DET, @P_IMPORTE, @P_CODEGRESO ) "
                        AsignarParametro(cmd, "@P_LIN", detFormaPago.Rows(i).Item("LIN"))
                        AsignarParametro(cmd, "@P_CODTIPOPAGO", detFormaPago.Rows(i).Item("CODTIPOPAGO"))
                        AsignarParametro(cmd, "@P_CODEGRESO", ValorSql(CodigoCajaEgreso))
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                    Next

                    'emisión de cheques
                    sql = ""
                    For i As Integer = 0 To detCheque.Rows.Count - 1
                        Dim lin As Integer
                        lin = detCheque.Rows(i).Item("linea")

                        ' Rows.Find searches by primary key, so detFormaPago must have one on the
                        ' line column. Without a key it throws MissingPrimaryKeyException, and if
                        ' no row matches, row is Nothing and the next Item access throws. Either
                        ' case ends in rollback.
                        row = detFormaPago.Rows.Find(lin)
                        Dim codMoneda As String
                        Dim cotizacion1Deta As String
                        Dim importe As String

                        codMoneda = row.Item("cotizacion1")
                        cotizacion1Deta = row.Item("cotizacion2")
                        importe = row.Item("importe")

                        'FORMATEAMOS EL VALOR DE LA COTIZACION1
                        codMoneda = codMoneda.Replace(".", "")
                        codMoneda = codMoneda.Replace(",", ".")

                        'FORMATEAMOS EL VALOR DE LA COTIZACION2
                        cotizacion1Deta = cotizacion1Deta.Replace(".", "")
                        cotizacion1Deta = cotizacion1Deta.Replace(",", ".")

                        'FORMATEAMOS EL VALOR DEL IMPORTE
                        importe = importe.Replace(".", "")
                        importe = importe.Replace(",", ".")

                        AsignarParametro(cmd, "@P_IMPORTE", importe)
                        AsignarParametro(cmd, "@P_COTIZ1DET", codMoneda)
                        AsignarParametro(cmd, "@P_COTIZ2DET", cotizacion1Deta)
                        AsignarParametro(cmd, "@P_CODMONEDA", row.Item("CODMONEDA"))
                        AsignarParametro(cmd, "@P_NUMCHEQUE", detCheque.Rows(i).Item("NUMERO"))
                        AsignarParametro(cmd, "@P_CODTIPOCHEQUE", detCheque.Rows(i).Item("CODTIPOCHEQUE"))
                        AsignarParametro(cmd, "@P_CUENTA", Convert.ToString(detCheque.Rows(i).Item("CUENTA")))
                        AsignarParametro(cmd, "@P_CODBANCO", detCheque.Rows(i).Item("CODBANCO"))
                        AsignarParametro(cmd, "@P_CODTIPODEBITO", detCheque.Rows(i).Item("CODTIPODEBITO"))
                        AsignarParametro(cmd, "@P_BENEFICIARIO", Convert.ToString(detCheque.Rows(i).Item("BENEFICIARIO")))
                        AsignarParametro(cmd, "@P_VENCIMIENTO", detCheque.Rows(i).Item("VENCIMIENTO"))

                        Dim codDebito As Long

                        codDebito = detCheque.Rows(i).Item("CodDebito")
                        Dim vencimiento As Date = detCheque.Rows(i).Item("VENCIMIENTO")

                        Dim a_Fecha_Proceso As Integer
                        ' DEBITADO is set to 1 only when the cheque's due date is later than the
                        ' purchase date. A cheque due a week after the purchase gets 1, and one
                        ' due the same day gets 0.
                        If vencimiento > fecha_compra Then
                            a_Fecha_Proceso = 1
                        Else
                            a_Fecha_Proceso = 0
                        End If
                        ' When the debit type has IMPRIMECHEQUE set to 1, the new cheque number is
                        ' also written back to the chequebook's ULTIMONUMERO further down.
                        Dim Imprime_Cheque As Integer = sentFuncion.Descripcion_Tabla("IMPRIMECHEQUE", "TIPODEBITO", "CODTIPODEBITO", detCheque.Rows(i).Item("CODTIPODEBITO"), codigo_empresa)
                        sql = ""
                        ' The cheque row's CodDebito is kept only if that debit still exists.
                        ' Debits fully deleted earlier in this same call read back as 0 here, so
                        ' they are recreated as new debits.
                        sql = "SELECT ISNULL(CODDEBITO,0) AS CODDEBITO FROM DEBITOS WHERE CODDEBITO = " & codDebito & " "
                        cmd.CommandText = sql
                        dr = cmd.ExecuteReader()
                        If dr.HasRows Then
                            While dr.Read
                                codDebito = dr.Item("CODDEBITO")
                            End While
                        Else
                            codDebito = 0
                        End If
                        dr.Close()

                        If codDebito = 0 Then
                            ' The new CODDEBITO is MAX + 1. The loop starts at the requested
                            ' cheque number and moves up until no debit with the same number,
                            ' cheque type, account, bank and company exists. Example: request 100
                            ' with 100 and 101 already taken stores 102.
                            sql = "" & _
                                     " DECLARE @CODIGODEBITO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18) " & _
                                     "SET @CODIGODEBITO = (SELECT ISNULL(MAX(CODDEBITO), 0) + 1 FROM DEBITOS) " & _
                                     "SET @CONDICION = 10 " & _
                                     "SET @NUMORDEN = @P_NUMCHEQUE " & _
                                     "WHILE @CONDICION = 10 " & _
                                     vbTab & "BEGIN " & _
                                     vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODDEBITO),0) FROM DEBITOS " & _
                                     "       WHERE NUMBOLETA = @NUMORDEN " & _
                                     "       AND CODTIPOCHEQUE = @P_CODTIPOCHEQUE " & _
                                     " AND NUMCUENTA = @P_CUENTA " & _
                                     "       AND CODBANCO = @P_CODBANCO " & _
                                     " AND CODEMPRESA = " & codigo_empresa & " " & _
                                     vbTab & vbTab & "IF @EXISTE = 0 " & _
                                     vbTab & vbTab & vbTab & "BEGIN " & _
                                     vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
                                     vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & _
                                     vbTab & vbTab & vbTab & "END " & _
                                     vbTab & vbTab & "ELSE " & _
                                     vbTab & vbTab & vbTab & "BEGIN " & _
                                     vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & _
                                     vbTab & vbTab & vbTab & "END " & _
                                     vbTab & vbTab & "END " & _
                                     "INSERT INTO DEBITOS (CODDEBITO, NUMCUENTA, CODBANCO, CODTIPODEBITO, NUMBOLETA, FECHA, IMPORTE, NUMCEDULA, NOMBRE, APELLIDO, AUTORIZADO, CIAUTORIZADO, " & _
                                     " NOMBREBENE, COTIZACION1, COTIZACION2, CODUSUARIO, CODEMPRESA, FECGRA, CODTIPOCHEQUE, FECHAVENCIMIENTO, DEBITADO, ANULADO) " & _
                                     " VALUES ( @CODIGODEBITO, @P_CUENTA, @P_CODBANCO , @P_CODTIPODEBITO , @NUMEROCOMPROBANTE, @P_FECHAPROCESO, @P_IMPORTE, '', " & "'', '', '', '', @P_BENEFICIARIO, " & " @P_COTIZ1DET, @P_COTIZ2DET, " & codigo_usuario & ", " & codigo_empresa & ", GETDATE (), @P_CODTIPOCHEQUE,  " & " @P_VENCIMIENTO, " & a_Fecha_Proceso & ", 0)"
                            If Imprime_Cheque = 1 Then
                                sql = sql & _
                                            "UPDATE CHEQUERA SET ULTIMONUMERO =  @NUMEROCOMPROBANTE WHERE CODTIPOCHEQUE = @P_CODTIPOCHEQUE AND CODEMPRESA = " & codigo_empresa & " " & _
                                            "AND NUMCUENTA = @P_CUENTA AND CODBANCO = @P_CODBANCO"
                            End If
                            ' The batch ends by returning the new debit key, which links the order
                            ' and purchase rows inserted next.
                            sql = sql & " SELECT @CODIGODEBITO AS CODIGODEBITO "
                            cmd.CommandText = sql
                            dr = cmd.ExecuteReader()
                            While dr.Read()
                                codDebitoCheque = dr.Item("CODIGODEBITO")
                            End While
                            dr.Close()
                        Else
                            ' An existing debit is reused, and this cheque line's amount is added
                            ' to its IMPORTE instead of a new debit being created.
                            sql = " UPDATE DEBITOS SET IMPORTE = IMPORTE + @P_IMPORTE WHERE CODDEBITO = " & codDebito & "  "
                            codDebitoCheque = codDebito
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()
                        End If

                        sql = ""
                        ' CODAFECTADA is MAX + 1 over the whole table. The link uses the parsed
                        ' nroOrdenPago and records the cheque amount as both IMPORTE and
                        ' IMPORTEPAGO.
                        sql = "DECLARE @CODAFECTADA NUMERIC(18) " & _
                             "SET @CODAFECTADA = (SELECT ISNULL(MAX(CODAFECTADA),0) + 1 FROM ORDENPAGOCHEQUE) " & _
                             "INSERT INTO ORDENPAGOCHEQUE(CODAFECTADA, CODDEBITO, NROORDEN, CODEMPRESA, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, IMPORTEPAGO) " & _
                             "VALUES (@CODAFECTADA, " & codDebitoCheque & ", " & nroOrdenPago & ", " & codigo_empresa & ", @P_CODMONEDA, @P_COTIZ1DET, @P_COTIZ2DET, @P_IMPORTE, @P_IMPORTE)"
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = ""
                        ' The cheque is tied to the purchase by its payment line number lin and
                        ' the debit code obtained above, so a later edit can find it again through
                        ' the query at the start of this block.
                        sql = "INSERT INTO COMPRASCHEQUESEMITIDOS(CODPAGO, CODCOMPRA, CODDEBITO, CODMONEDA, IMPORTE, COTIZACION1, COTIZACION2) " & _
                             "VALUES(" & lin & ", " & cod_compra & ", " & codDebitoCheque & ", @P_CODMONEDA, @P_IMPORTE, @P_COTIZ1DET, @P_COTIZ2DET) "
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    Next

                    'tarjeta de crédito
                    sql = ""
                    For i As Integer = 0 To detTarjeta.Rows.Count - 1
                        Dim lin As Integer
                        lin = detTarjeta.Rows(i).Item("linea")

                        row = detFormaPago.Rows.Find(lin)

                        Dim codMoneda As String
                        Dim cotizacion1Deta As String
                        Dim importe As String

                        codMoneda = row.Item("cotizacion1")
                        cotizacion1Deta = row.Item("cotizacion2")
                        importe = row.Item("importe")

                        'FORMATEAMOS EL VALOR DE LA COTIZACION1
                        codMoneda = codMoneda.Replace(".", "")
                        codMoneda = codMoneda.Replace(",", ".")

                        'FORMATEAMOS EL VALOR DE LA COTIZACION2
                        cotizacion1Deta = cotizacion1Deta.Replace(".", "")
                        cotizacion1Deta = cotizacion1Deta.Replace(",", ".")

                        'FORMATEAMOS EL VALOR DEL IMPORTE
                        importe = importe.Replace(".", "")
                        importe = importe.Replace(",", ".")

                        sql = " "
                        ' Each card row takes its amount, currency and rates from its matching
                        ' payment line, while card code and number come from detTarjeta.
                        sql = "INSERT COMPRASTARJETAS(CODPAGO, CODCOMPRA, CODTARJETA, NUMTARJETA, IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2) " & _
                                    "VALUES(" & lin & ", " & cod_compra & ", @P_CODTARJETA, @P_NUMTARJETA, @P_IMPORTE, @P_CODMONEDA, @P_COTIZ1DET, @P_COTIZ2DET) "
                        AsignarParametro(cmd, "@P_CODTARJETA", detTarjeta.Rows(i).Item("CODTARJETA"))
                        AsignarParametro(cmd, "@P_NUMTARJETA", detTarjeta.Rows(i).Item("NUMERO"))
                        AsignarParametro(cmd, "@P_IMPORTE", importe)
                        AsignarParametro(cmd, "@P_CODMONEDA", row.Item("CODMONEDA"))
                        AsignarParametro(cmd, "@P_COTIZ1DET", codMoneda)
                        AsignarParametro(cmd, "@P_COTIZ2DET", cotizacion1Deta)
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                    Next

                    'nota de crédito
                    Dim CodComprobante As Long = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "PAGOS = 1 AND NCREDITO", 1, codigo_empresa)

                    sql = ""
                    For i As Integer = 0 To detNotaCredito.Rows.Count - 1
                        Dim lin As Integer
                        lin = detNotaCredito.Rows(i).Item("linea")

                        row = detFormaPago.Rows.Find(lin)

                        Dim codMoneda As String
                        Dim cotizacion1Deta As String
                        Dim importe As String

                        codMoneda = row.Item("cotizacion1")
                        cotizacion1Deta = row.Item("cotizacion2")
                        importe = row.Item("importe")

                        'FORMATEAMOS EL VALOR DE LA COTIZACION1
                        codMoneda = codMoneda.Replace(".", "")
                        codMoneda = codMoneda.Replace(",", ".")

                        'FORMATEAMOS EL VALOR DE LA COTIZACION2
                        cotizacion1Deta = cotizacion1Deta.Replace(".", "")
                        cotizacion1Deta = cotizacion1Deta.Replace(",", ".")

                        'FORMATEAMOS EL VALOR DEL IMPORTE
                        importe = importe.Replace(".", "")
                        importe = importe.Replace(",", ".")

                        sql = ""
                        ' Each credit note is stored with that single CodComprobante, its own
                        ' number from detNotaCredito, and the amount and rates of its payment
                        ' line.
                        sql = "INSERT COMPRASNOTACREDITO(CODPAGO, CODCOMPRA, CODCOMPROBANTE, NUMNOTACREDITO, IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2) " & _
                              "VALUES(" & lin & ", " & cod_compra & ", " & CodComprobante & ", @P_NUMNOTACREDITO, @P_IMPORTE, @P_CODMONEDA, @P_COTIZ1DET, @P_COTIZ2DET) "
                        AsignarParametro(cmd, "@P_NUMNOTACREDITO", detNotaCredito.Rows(i).Item("NUMERO"))
                        AsignarParametro(cmd, "@P_IMPORTE", importe)
                        AsignarParametro(cmd, "@P_CODMONEDA", row.Item("CODMONEDA"))
                        AsignarParametro(cmd, "@P_COTIZ1DET", codMoneda)
                        AsignarParametro(cmd, "@P_COTIZ2DET", cotizacion1Deta)
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    Next

                    'RETENCION
                    sql = ""
                    For i As Integer = 0 To detRetencion.Rows.Count - 1
                        Dim lin As Integer
                        lin = detRetencion.Rows(i).Item("LINEA")

                        row = detFormaPago.Rows.Find(lin)

                        Dim codMoneda As String
                        Dim cotizacion1Deta As String
                        Dim importe As String

                        codMoneda = row.Item("cotizacion1")
                        cotizacion1Deta = row.Item("cotizacion2")
                        importe = row.Item("importe")

                        'FORMATEAMOS EL VALOR DE LA COTIZACION1
                        codMoneda = codMoneda.Replace(".", "")
                        codMoneda = codMoneda.Replace(",", ".")

                        'FORMATEAMOS EL VALOR DE LA COTIZACION2
                        cotizacion1Deta = cotizacion1Deta.Replace(".", "")
                        cotizacion1Deta = cotizacion1Deta.Replace(",", ".")

                        'FORMATEAMOS EL VALOR DEL IMPORTE
                        importe = importe.Replace(".", "")
                        importe = importe.Replace(",", ".")

                        sql = ""
                        ' The new CODRETEN is MAX + 1. The header reuses the purchase totals from
                        ' the parameters bound at the start and stores the line amount as IMPORTE
                        ' and MONTOIVA. NUMEROEMISION and DETPC.ULTIMO take characters 7 to 13 of
                        ' the retention number, so "ABCDEF1234567" yields "1234567". The DETPC row
                        ' is matched by machine IP, company, login branch and voucher type.
                        sql = " DECLARE @CODIGO AS NUMERIC(25) " & vbCrLf & _
                                "SET @CODIGO = (SELECT ISNULL(MAX(CODRETEN), 0) + 1 FROM PAGORETENCION) " & vbCrLf & _
                                "INSERT INTO PAGORETENCION (CODRETEN, CODUSUARIO, CODEMPRESA, CODSUCURSAL, NUMRETEN, FECHA, " & vbCrLf & _
                                " CONCEPTO, VALORRENTA, VALORRENTA2, EXENTA, VALORIVA, MONTO, BASE, IMPORTE, RESPONSABLE, RUCCI, FECGRA, " & vbCrLf & _
                                " CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, FECHAEMISION, NUMEROEMISION, ESTADO, MONTORENTA, MONTOIVA, CODCOMPROBANTE) " & vbCrLf & _
                                " VALUES (@CODIGO, " & codigo_usuario & ", " & codigo_empresa & ", " & codigo_sucursal & ", @P_NUMERORET, @P_FECHARET, " & vbCrLf & _
                                " 'RETENCION GENERADA POR FACTURA A PAGAR', 0, 0, @P_TOTALEXENTA, @P_TOTALIVA, @P_TOTALCOMPRA, @P_TOTALGRAVADA, @P_IMPORTE, " & " @DESRESPONSABLE, @DESUSUARIO, GETDATE(), " & codigo_proveedor & " ," & codigo_moneda & ", @P_COTIZ1DET, @P_COTIZ2DET, " & vbCrLf & _
                                " @P_FECHARET, SUBSTRING(@P_NUMERORET, 7,7), 0, 0, @P_IMPORTE, @P_CODCOMPROBANTERET )" & vbCrLf & _
                                "UPDATE DETPC SET ULTIMO =  SUBSTRING(@P_NUMERORET, 7,7) " & vbCrLf & _
                                "WHERE IP = @P_IPMAQUINA AND CODEMPRESA = " & codigo_empresa & "  " & vbCrLf & _
                                "AND CODSUCURSAL = " & CodSucursalLogin & " AND CODCOMPROBANTE = @P_CODCOMPROBANTERET  " & vbCrLf & _
                                "SELECT @CODIGO AS CODIGO "
                        AsignarParametro(cmd, "@P_IMPORTE", importe)
                        AsignarParametro(cmd, "@P_COTIZ1DET", codMoneda)
                        AsignarParametro(cmd, "@P_COTIZ2DET", cotizacion1Deta)
                        AsignarParametro(cmd, "@P_CODMONEDA", row.Item("CODMONEDA"))
                        AsignarParametro(cmd, "@P_NUMERORET", Convert.ToString(detRetencion.Rows(i).Item("NUMERORET")))
                        AsignarParametro(cmd, "@P_FECHARET", detRetencion.Rows(i).Item("FECHARET"))
                        AsignarParametro(cmd, "@P_CODCOMPROBANTERET", detRetencion.Rows(i).Item("CODCOMPROBANTERET"))
                        cmd.CommandText = sql
                        dr = cmd.ExecuteReader()
                        If dr.HasRows Then
                            dr.Read()
                            ' The key returned by SELECT @CODIGO is read here and used by both the
                            ' PAGORETENFACTURA and COMPRASRETENCION inserts.
                            codigoRet = dr.Item("CODIGO")
                            dr.Close()
                        End If

                        sql = ""
                        ' The retention detail records the purchase totals in the purchase
                        ' currency, with porcentajeRet as PORCENTAJEIVA and this line's amount as
                        ' IMPORTEIVA. The rent fields and CUOTA are fixed at 0.
                        sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf & _
                                    " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf & _
                                    " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA)  " & vbCrLf & _
                                    " VALUES(" & codigoRet & ", NULL, " & cod_compra & ", @P_TOTALCOMPRA, " & vbCrLf & _
                                    " " & codigo_moneda & ", @P_COTIZACION1, @P_COTIZACION2, " & vbCrLf & _
                                    " @P_PORCENTAJERET, @P_IMPORTE, 0, 0, " & vbCrLf & _
                                    " @P_TOTALGRAVADA,@P_TOTALIVA, @P_TOTALEXENTA, " & _
                                    "@P_TOTALCOMPRA, 0) "
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = ""
                        ' This link row lets a later edit find CODRETEN through COMPRASRETENCION
                        ' and delete the retention again.
                        sql = "INSERT COMPRASRETENCION(CODPAGO, CODCOMPRA, CODRETEN, IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2) " & _
                              "VALUES(" & lin & ", " & cod_compra & ", " & codigoRet & ", @P_IMPORTE, @P_CODMONEDA, @P_COTIZ1DET, @P_COTIZ2DET) "
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    Next

                End If

                ' HASTA AQUI MODIFICO FORMAS DE PAGO EMITIDOS

            End If

            ' Every @P_ value bound so far is removed here, so the following statements and the
            ' calls that receive cmd start with an empty parameter set.
            cmd.Parameters.Clear()

            sql = ""
            ' The IVA detail is replaced as a whole: the old rows are deleted here and
            ' InsertardetalleMIVA rebuilds them from detalle_tabla_iva.
            sql = "DELETE FROM MAGICIVA WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ''ESTABLECEMOS CONEXION A LA FUNCION PARA GENERAR MAGICIVA
            If InsertardetalleMIVA(detalle_tabla_iva, MiTrans, cnn, cmd, "", "", cod_compra) = True Then
                auditoria.InsertarMovimiento("Factura a Pagar a Proveedores", _
                sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codigo_sucursal, codigo_empresa), _
                sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codigo_comprobante, codigo_empresa) & _
                " Proveedor= " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codigo_proveedor, codigo_empresa) & _
                " Modalidad Pago = " & ModalidadPago, _
                numero_compra, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codigo_moneda, codigo_empresa), _
                cotizacion1, cotizacion2, fecha_compra, fechaProceso, _
                "Orden Pago Nro. " & numOrdenPago, _
                total_compra, detpaganza.Rows.Count, 0, 1, 0, codigo_usuario, codigo_empresa, cmd)
                MiTrans.Commit()
            Else
                ' This rollback is inside the Try, so the Finally below still closes the
                ' connection after Exit Function.
                MiTrans.Rollback("ComprobanteCompras")
                Modificar = False
                Exit Function
            End If

            ' True is only reached after a successful Commit.
            Modificar = True
        Catch myex As Exception

            'ROLLBACK EN CASO DE TENER ERROR
            Try

                ' The rollback can itself fail, for example when the connection is already gone,
                ' so it is wrapped in its own Try and its SqlException is swallowed.
                MiTrans.Rollback("ComprobanteCompras")

            Catch ex As SqlException
                If Not MiTrans.Connection Is Nothing Then
                    Modificar = False

                End If
            End Try
            ' The original exception is not rethrown, so the caller only sees False.
            Modificar = False
        Finally
            ' The connection is closed on every path that entered the Try, whether it committed,
            ' rolled back, or raised an exception.
            cnn.Close()
        End Try


    End Function

    ''' <summary>
    ''' Only the exact, case-sensitive string "NULL" maps to DBNull.Value. Any other input,
    ''' including "0" or an empty string, is returned unchanged as the parameter value.
    ''' </summary>
    Private Shared Function ValorSql(ByVal valor As String) As Object
        If valor = "NULL" Then
            Return DBNull.Value
        End If
        Return valor
    End Function

End Class
