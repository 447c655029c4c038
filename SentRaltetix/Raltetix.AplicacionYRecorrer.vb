' Reverses applications of supplier payment receipts against payable installments, and reads
' receipt data for navigation and display. Each reversal runs in one SQL Server transaction: it
' adds the applied amount back to the installment balance (FACTURAPAGAR.SALDOCUOTA) and to the
' receipt balance (RALTETIX.SALDORECIBO), deletes the link rows in APLICACIONRECIBOPAGO and
' FACTURAPAGOAFECTADA, and writes an audit movement through the same command before committing. On
' any failure the transaction is rolled back, the error is shown in a message box and the method
' returns False. The connection, transaction, SQL text, reader, adapter and DataSet are not
' declared in these methods, so each call overwrites them.
Imports System.Data.SqlClient


Partial Public Class Raltetix

    ''' <summary>
    ''' Reverses the whole application whose code is the CodAplicada of DetFactura's first row. An
    ''' empty DetFactura makes Rows(0) throw inside the Try, so the call rolls back and returns
    ''' False. Most parameters serve only the audit entry or are not read.
    ''' </summary>
    Public Function EliminarAplicacionRecibo(ByVal valor_de_la_clave_primaria As String, _
                                    ByVal DetFactura As DataTable, ByVal CodEmpresa As Long, ByVal CodUsuario As Long, _
                                    ByVal CodSucursal As Long, ByVal CodComprobante As Long, ByVal NumComprobante As String, _
                                    ByVal TipoCobro As String, ByVal FechaCobro As String, ByVal TotalDescuento As Decimal, _
                                    ByVal CodMonedaCobro As Long, _
                                    ByVal Cotizacion1MR As String, ByVal Cotizacion2MR As String, ByVal CodCliente As Long, _
                                    ByVal detFormaCobro As System.Data.DataTable, ByVal DetCheque As DataTable, _
                                    ByVal DetTarjeta As DataTable, ByVal DetNCredito As DataTable, _
                                    ByVal DetDefinido As DataTable, ByVal canDecimalRecibo As Integer, _
                                    ByVal vuelto As String _
                                    ) As Boolean
        cnn = New SqlConnection

        Dim abd As New BD.ABD
        ' Abrir must return an open connection, because BeginTransaction needs one. The
        ' transaction name is passed again to Rollback.
        cnn = abd.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "RaltetixEliminar")
        cmd.Connection = cnn
        ' While a local transaction is pending, SqlCommand refuses to execute unless its
        ' Transaction is set. For that reason every statement below, the audit included, reuses
        ' this one cmd.
        cmd.Transaction = myTrans

        Try
            Dim codaplicacion As Long
            codaplicacion = DetFactura.Rows(0).Item("CodAplicada")
            sql = ""
            ' codaplicacion is a Long, so the concatenation can only add digits to the statement.
            sql = "select * from APLICACIONRECIBOPAGO where CODAPLICACION = " & codaplicacion & ""
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            ' The application rows are copied into memory because they are deleted further down
            ' but are still needed afterwards to find the FACTURAPAGOAFECTADA rows and receipt
            ' balances to restore. Draining and closing the reader first also frees the connection
            ' for the other commands on cmd.
            Dim DtDetAplicada As New DataTable("DetAplicada")
            Dim DcCodAplicacion As New DataColumn("CodAplicacion", GetType(System.Int64))
            Dim DcCodAfectada As New DataColumn("CodAfectada", GetType(System.Int64))
            Dim DcCodCobranza As New DataColumn("Codcobranza", GetType(System.Int64))
            Dim DcCodMoneda As New DataColumn("CodMoneda", GetType(System.Int64))
            Dim DcCodformaCobro As New DataColumn("CodForcobro", GetType(System.Int64))
            Dim DcTipoAfectado As New DataColumn("TipoAfectado", GetType(System.Int64))
            Dim DcCodVenta As New DataColumn("Codventa", GetType(System.Int64))
            Dim DcNumCuota As New DataColumn("Numcuota", GetType(System.Int64))
            Dim Dcimportemoneda As New DataColumn("ImporteMonedaCobro", GetType(System.Decimal))

            DtDetAplicada.Columns.Add(DcCodAplicacion)
            DtDetAplicada.Columns.Add(DcCodAfectada)
            DtDetAplicada.Columns.Add(DcCodCobranza)
            DtDetAplicada.Columns.Add(DcCodMoneda)
            DtDetAplicada.Columns.Add(DcCodformaCobro)
            DtDetAplicada.Columns.Add(DcTipoAfectado)
            DtDetAplicada.Columns.Add(DcCodVenta)
            DtDetAplicada.Columns.Add(DcNumCuota)
            DtDetAplicada.Columns.Add(Dcimportemoneda)
            Dim cont As Integer
            Do While dr.Read
                ' cont is one more than the current row count, so Rows(cont - 1) is the row just
                ' added. For example, with two rows already present cont is 3 and the new row sits
                ' at index 2.
                cont = DtDetAplicada.Rows.Count + 1
                Dim NuevaFilaDtDetalle As DataRow = DtDetAplicada.NewRow
                DtDetAplicada.Rows.Add(NuevaFilaDtDetalle)
                ' Several names differ in case from the declared columns ("CodAPLICACION",
                ' "CodforCobro"). DataRow name lookup falls back to a case-insensitive match, so
                ' they resolve. The database columns map as Codpagoafectada→CodAfectada,
                ' Codraltetix→Codcobranza, Codtipopago→CodForcobro, Codcompra→Codventa,
                ' Numerocuota→Numcuota and ImpMonPago→ImporteMonedaCobro.
                DtDetAplicada.Rows(cont - 1).Item("CodAPLICACION") = dr("CODAPLICACION")
                DtDetAplicada.Rows(cont - 1).Item("CodAfectada") = dr("Codpagoafectada")
                DtDetAplicada.Rows(cont - 1).Item("Codcobranza") = dr("Codraltetix")
                DtDetAplicada.Rows(cont - 1).Item("CodMoneda") = dr("CodMoneda")
                DtDetAplicada.Rows(cont - 1).Item("CodforCobro") = dr("Codtipopago")
                DtDetAplicada.Rows(cont - 1).Item("TipoAfectado") = dr("TipoAfectado")
                DtDetAplicada.Rows(cont - 1).Item("Codventa") = dr("Codcompra")
                DtDetAplicada.Rows(cont - 1).Item("Numcuota") = dr("Numerocuota")
                DtDetAplicada.Rows(cont - 1).Item("ImporteMonedaCobro") = dr("ImpMonPago")
            Loop
            dr.Close()

            ' This always holds here, since reading Rows(0) above would already have thrown on an
            ' empty table.
            If DetFactura.Rows.Count > 0 Then
                Dim codCompra As Integer

                Dim ImporteMonedaCobro As Decimal
                Dim Sal As String
                For cont = 0 To DetFactura.Rows.Count - 1 Step 1
                    ' The row's application code is narrowed to Integer and then compared with the
                    ' Long codaplicacion.
                    codCompra = CInt(DetFactura.Rows(cont).Item("Codaplicada"))
                    ImporteMonedaCobro = CDec(DetFactura.Rows(cont).Item("Importe"))
                    ' The amount is first written with a comma decimal separator whatever the
                    ' culture: the Decimal 1234.50 becomes "1234,50" and then the SQL literal
                    ' "1234.50".
                    Sal = ImporteMonedaCobro.ToString(Globalization.CultureInfo.InvariantCulture).Replace(".", ",")
                    Sal = Sal.Replace(".", "")
                    Sal = Sal.Replace(",", ".")
                    ' Only rows of the same application give their amount back. The installment is
                    ' chosen by the row's Codventa and Cuota, not by codCompra.
                    If codCompra = codaplicacion Then
                        ' The amount goes in as a literal with a dot decimal separator, and the
                        ' installment keys go in as parameters. Parameters are cleared before and
                        ' after so the next statement starts empty.
                        sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA+ " & Sal & " WHERE CODCOMPRA = @CODCOMPRA AND NUMEROCUOTA = @NUMEROCUOTA"
                        cmd.CommandText = sql
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@CODCOMPRA", DetFactura.Rows(cont).Item("Codventa"))
                        cmd.Parameters.AddWithValue("@NUMEROCUOTA", DetFactura.Rows(cont).Item("Cuota"))
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                Next
            End If

            sql = ""
            ' Deletes every application row for this code in one statement, after the in-memory
            ' copy was taken and the installment balances were restored.
            sql = "DELETE FROM APLICACIONRECIBOPAGO WHERE CODAPLICACION = " & codaplicacion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            If DtDetAplicada.Rows.Count > 0 Then
                Dim conAplic As Integer
                Dim CodafectadaAPLI As Long
                Dim tipoafectadoAppli As Long
                For conAplic = 0 To DtDetAplicada.Rows.Count - 1 Step 1
                    CodafectadaAPLI = CLng(DtDetAplicada.Rows(conAplic).Item("Codafectada"))
                    tipoafectadoAppli = CLng(DtDetAplicada.Rows(conAplic).Item("TipoAfectado"))
                    Dim Sal As String
                    ' Same conversion as for the installment amount: an ImpMonPago of 200.00
                    ' becomes the literal 200.00 added to SALDORECIBO.
                    Sal = CDec(DtDetAplicada.Rows(conAplic).Item("ImporteMonedaCobro")).ToString(Globalization.CultureInfo.InvariantCulture).Replace(".", ",")
                    Sal = Sal.Replace(".", "")
                    Sal = Sal.Replace(",", ".")

                    sql = ""
                    ' Removes the affected-payment row that the buffered application row pointed
                    ' to.
                    sql = "DELETE FROM FACTURAPAGOAFECTADA WHERE CODPAGOAFECTADA = " & CodafectadaAPLI & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = ""
                    ' Gives the applied amount back to the receipt held in the buffered
                    ' Codcobranza (the original Codraltetix), restricted to the company.
                    sql = "UPDATE RALTETIX SET SALDORECIBO = SALDORECIBO + " & Sal & " WHERE CODRALTETIX = @CODRALTETIX and  CODEMPRESA = " & CodEmpresa & ""
                    cmd.CommandText = sql
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@CODRALTETIX", DtDetAplicada.Rows(conAplic).Item("CodCobranza"))
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                Next
            End If


            ' The audit text is built from description lookups of branch, voucher type, supplier
            ' (chosen by CodCliente) and currency. Passing cmd lets the audit run on the
            ' transactional command, before the commit.
            auditoria.InsertarMovimiento("Aplicación de Pago Avance", _
                                                sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, CodEmpresa), _
                                                sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CodComprobante, CodEmpresa) & " Proveedor = " & _
                                                sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodCliente, CodEmpresa), _
                                                NumComprobante, sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CodMonedaCobro, CodEmpresa), _
                                                Cotizacion1MR, Cotizacion2MR, FechaCobro, FechaCobro, "", "", _
                                                DetFactura.Rows.Count, 0, 0, 1, CodUsuario, CodEmpresa, cmd)

            ' Commit happens only after every balance update, delete and the audit have succeeded.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' If the rollback itself raises a SqlException while the transaction still has a
                ' connection, that error is shown and False returned. Otherwise the original error
                ' is shown.
                myTrans.Rollback("RaltetixEliminar")
            Catch ex1 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    MsgBox("Error" & vbCrLf & ex1.Message)
                    Return False
                End If
            End Try
            MsgBox("Error" & vbCrLf & ex.Message)
            Return False
        Finally
            ' Finally runs after the Return statements too, so the connection is closed on both
            ' success and failure.
            cnn.Close()
            abd.Cerrar(cnn)
        End Try
    End Function


    ''' <summary>
    ''' Reverses a single application line identified by codcompra, codafectada and cuota, giving
    ''' back the amount passed as text. The receipt is identified by valor_de_la_clave_primaria.
    ''' </summary>
    Public Function EliminarUltimaAplicacionRecibo(ByVal valor_de_la_clave_primaria As String, _
                                    ByVal DetFactura As DataTable, ByVal CodEmpresa As Long, ByVal CodUsuario As Long, _
                                    ByVal CodSucursal As Long, ByVal CodComprobante As Long, ByVal NumComprobante As String, _
                                    ByVal TipoCobro As String, ByVal FechaCobro As String, ByVal TotalDescuento As Decimal, _
                                    ByVal CodMonedaCobro As Long, _
                                    ByVal Cotizacion1MR As String, ByVal Cotizacion2MR As String, ByVal CodCliente As Long, _
                                    ByVal detFormaCobro As System.Data.DataTable, ByVal DetCheque As DataTable, _
                                    ByVal DetTarjeta As DataTable, ByVal DetNCredito As DataTable, _
                                    ByVal DetDefinido As DataTable, ByVal canDecimalRecibo As Integer, _
                                    ByVal vuelto As String, ByVal codcompra As Long, ByVal codafectada As Long, ByVal cuota As Long, _
                                    ByVal importe As String _
                                    ) As Boolean
        cnn = New SqlConnection

        Dim abd As New BD.ABD
        cnn = abd.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "RaltetixEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            ' importe must use dots only as thousands separators and a comma as decimal separator:
            ' "1.234,50" becomes "1234,50", then "1234.50", parsed as 1234.50. A text such as
            ' "1234.50" would become 123450. A format error or a Nothing importe throws inside the
            ' Try and rolls back.
            importe = importe.Replace(".", "")
            importe = importe.Replace(",", ".")
            Dim importeValor As Decimal = Decimal.Parse(importe, Globalization.CultureInfo.InvariantCulture)
            ' The amount is passed as a Decimal parameter. The purchase and installment numbers
            ' are Long values concatenated into the text.
            sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA + @IMPORTE  WHERE CODCOMPRA = " & codcompra & " AND NUMEROCUOTA = " & cuota & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IMPORTE", importeValor)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            sql = ""
            ' Deletes every application row matching all three keys, then the matching
            ' affected-payment rows.
            sql = "DELETE FROM APLICACIONRECIBOPAGO WHERE CODCOMPRA = " & codcompra & " AND CODPAGOAFECTADA = " & codafectada & " AND NUMEROCUOTA = " & cuota
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM FACTURAPAGOAFECTADA WHERE CODCOMPRA = " & codcompra & " AND  CODPAGOAFECTADA = " & codafectada & " AND NUMEROCUOTA = " & cuota
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "UPDATE RALTETIX SET SALDORECIBO = SALDORECIBO + @IMPORTE WHERE CODRALTETIX = @CODRALTETIX and  CODEMPRESA = " & CodEmpresa & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IMPORTE", importeValor)
            ' A Nothing key becomes DBNull. A comparison with NULL matches no row, so no receipt
            ' balance changes and no error is raised.
            cmd.Parameters.AddWithValue("@CODRALTETIX", If(valor_de_la_clave_primaria, CObj(DBNull.Value)))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarMovimiento("Aplicación de Pago Avance", _
                                                sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, CodEmpresa), _
                                                sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CodComprobante, CodEmpresa) & " Proveedor = " & _
                                                sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodCliente, CodEmpresa), _
                                                NumComprobante, sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CodMonedaCobro, CodEmpresa), _
                                                Cotizacion1MR, Cotizacion2MR, FechaCobro, FechaCobro, "", "", _
                                                DetFactura.Rows.Count, 0, 0, 1, CodUsuario, CodEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("RaltetixEliminar")
            Catch ex1 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    MsgBox("Error" & vbCrLf & ex1.Message)
                    Return False
                End If
            End Try
            MsgBox("Error" & vbCrLf & ex.Message)
            Return False
        Finally
            cnn.Close()
            abd.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Returns, as a one-column DataSet, each distinct receipt code of the company whose TIPPAGO
    ''' falls between the two bounds, both inclusive. A Nothing bound is sent as an empty string.
    ''' With no ORDER BY, SQL Server does not guarantee the row order.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal empcodigo As Long, ByVal TIPOPAGO1 As String, ByVal TIPOPAGO2 As String) As DataSet

        cnn = New SqlConnection
        Dim DBD As New BD.ABD
        cnn = DBD.Abrir()
        da = New SqlDataAdapter

        sql = ""
        sql = "SELECT CODRALTETIX FROM RALTETIX WHERE CODEMPRESA = " & empcodigo & " AND TIPPAGO BETWEEN @TIPOPAGO1 AND @TIPOPAGO2 GROUP BY CODRALTETIX"

        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@TIPOPAGO1", If(TIPOPAGO1, ""))
        da.SelectCommand.Parameters.AddWithValue("@TIPOPAGO2", If(TIPOPAGO2, ""))
        ds = New DataSet
        Try
            ' There is no Catch here: a query error propagates to the caller after the Finally
            ' closes the connection.
            da.Fill(ds)
        Finally
            cnn.Close()
        End Try
        Return ds

    End Function


    ''' <summary>
    ''' Loads one summary row per receipt and payroll sheet for the given receipt code and company.
    ''' It totals amounts across the receipt's rows and adds display texts for currency, supplier,
    ''' branch, voucher type, user and payroll sheet.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal Codigo_de_Busqueda As Long, ByVal EmpCodigo As Long) As DataSet
        cnn = New SqlConnection
        Dim dbd As New BD.ABD
        cnn = dbd.Abrir()
        sql = " "

        ' @EMPRE holds the company for the lookup subqueries. Totals are converted by multiplying
        ' by COTIZACION1 and, for receipt-currency figures, dividing by COTIZACION1MR. For
        ' example, rows of 100 and 50 with COTIZACION1 7 and COTIZACION1MR 1 give
        ' IMPORTEMONEDAPRINCIPAL 1050, and with VUELTOMR 20 give IMPORTERECIBONETO1 1030. A
        ' COTIZACION1MR of zero makes SQL Server raise a divide-by-zero error. Lookups that match
        ' nothing yield '' and are cut to 40 characters. The payroll sheet is found only if it has
        ' a detail row; otherwise '' and 0 are returned. The inner join drops rows whose user is
        ' missing. Grouping by CODPLANILLA yields one row per distinct sheet.
        sql = "DECLARE @EMPRE NUMERIC(9) " & _
                          "SET @EMPRE = " & EmpCodigo & " " & _
                          "   SELECT max(CO.CODRALTETIX) as CODRALTETIX, MAX(CO.NUMCOMPROBANTE) AS NUMCOMPROBANTE, SUM(CO.IMPORTE*CO.COTIZACION1) AS IMPORTEMONEDAPRINCIPAL,  " & _
                          " MAX(CO.TOTALDESCUENTO) AS TOTALDESCUENTO,  MAX(CONVERT(VARCHAR(10),CO.FECHAPAGO,103)) AS FECHAPAGO, MAX(CO.CODSUCURSAL) AS CODSUCURSAL,  " & _
                          " MAX(CO.CODMONEDA) AS CODMONEDA, MAX(CO.CODPROVEEDOR) AS CODPROVEEDOR, " & _
                          " ISNULL(MAX(CO.IMPORTERECIBO),0) AS IMPORTEMONEDARECIBO,ISNULL(MAX(CO.IMPORTERECIBO),0) AS IMPORTERECIBONETO, " & _
                          " ISNULL(MAX(CO.SALDORECIBO),0) AS SALDOMONEDARECIBO,  MAX(CO.CODCOMPROBANTE) AS CODCOMPROBANTE, MAX(CO.CODTIPOPAGO) AS CODTIPOPAGO,  " & _
                          " MAX(CO.CODUSUARIO)AS CODUSUARIO, MAX(CO.CODEMPRESA) AS CODEMPRESA, SUM(CO.SALDO) AS SALDO,  " & _
                          " MAX(CO.TIPPAGO) AS TIPPAGO, MAX(CO.COTIZACION1) AS COTIZACION1, MAX(CO.COTIZACION2) AS COTIZACION2, MAX(CO.COTIZACION1MR) AS COTIZACION1MR, MAX(CO.COTIZACION2MR) AS COTIZACION2MR,  " & _
                          " MAX(CO.CODMONEDA) AS MONEDARECIBO, SUM(CO.SALDO*CO.COTIZACION1) AS SALDOMONEDAPRINCIPAL,  " & _
                          " ISNULL(SUM(CO.SALDO*CO.COTIZACION1/CO.COTIZACION1MR),0) AS SALDORECIBOMR1,  " & _
                          " ISNULL(SUM(CO.SALDO*CO.COTIZACION1/CO.COTIZACION1MR),0) AS SALDORECIBOMR,  " & _
                          " ISNULL(SUM(CO.IMPORTE*CO.COTIZACION1/CO.COTIZACION1MR),0) AS IMPORTEMONEDARECIBO1,  " & _
                          " ISNULL(MAX(CO.VUELTOMR),0) AS VUELTOMONEDARECIBO,  " & _
                          " (ISNULL(SUM(CO.IMPORTE*CO.COTIZACION1/CO.COTIZACION1MR),0)- ISNULL(MAX(CO.VUELTOMR),0)) AS IMPORTERECIBONETO1,  " & _
                          "  (ISNULL(SUM(CO.SALDO*CO.COTIZACION1/CO.COTIZACION1MR),0)-ISNULL(MAX(CO.VUELTOMR),0)) AS SALDOMONEDARECIBO1,  " & _
                          "  isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M WHERE MAX(CO.CODMONEDA) = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMONEDARECIBO,  " & _
                          "  isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M WHERE MAX(CO.CODMONEDA) = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMONEDARECIBO,  " & _
                          "  isnull(rtrim(cast((SELECT RTRIM(C.NUMPROVEEDOR) AS NUMPROVEEDOR FROM PROVEEDOR C WHERE MAX(CO.CODPROVEEDOR) = C.CODPROVEEDOR AND C.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMPROVEEDOR,  " & _
                          "  isnull(rtrim(cast((SELECT RTRIM(RTRIM(C.APELLIDO)+', '+ RTRIM(C.NOMBRE)) AS NOMBREPROVEEDOR FROM PROVEEDOR C WHERE MAX(CO.CODPROVEEDOR) = C.CODPROVEEDOR AND C.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NOMBREPROVEEDOR, " & _
                          " isnull(rtrim(cast((SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL FROM SUCURSAL S WHERE MAX(CO.CODSUCURSAL) = S.CODSUCURSAL AND S.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMSUCURSAL,  " & _
                          "  isnull(rtrim(cast((SELECT RTRIM(S.DESSUCURSAL) AS DESSUCURSAL FROM SUCURSAL S WHERE MAX(CO.CODSUCURSAL) = S.CODSUCURSAL AND S.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESSUCURSAL,  " & _
                          "  isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T WHERE MAX(CO.CODCOMPROBANTE) = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO,  " & _
                          "  isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T WHERE MAX(CO.CODCOMPROBANTE) = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESCOMPROBANTE, " & _
                          "max(co.tippago) as tippago,  " & _
                          "ISNULL(RTRIM((SELECT MAX(P.NUMPLANILLA) FROM PLANILLA P INNER JOIN PLANILLADETALLE PD ON PD.CODPLANILLA = P.CODPLANILLA WHERE P.CODPLANILLA = CO.CODPLANILLA)), '') as NUMPLANILLA, " & vbCrLf & _
                          " ISNULL(RTRIM((SELECT MAX(P.CODPLANILLA) FROM PLANILLA P INNER JOIN PLANILLADETALLE PD ON PD.CODPLANILLA = P.CODPLANILLA WHERE P.CODPLANILLA = CO.CODPLANILLA)), 0) as CODPLANILLA, " & vbCrLf & _
                          " MAX(RTRIM(U.DESUSUARIO)) AS USUARIO, " & _
                          " MAX(CONVERT(VARCHAR(10), CO.FECGRA, 103)) + '  ' + MAX(CONVERT(VARCHAR(5), CO.FECGRA, 108)) AS FECHAGRABACION " & vbCrLf & _
                          "FROM RALTETIX CO  " & _
                          " JOIN USUARIO U ON CO.CODUSUARIO = U.CODUSUARIO" & _
                          " WHERE CO.CODRALTETIX = " & Codigo_de_Busqueda & " AND CO.CODEMPRESA = @EMPRE  " & _
                          " GROUP BY CO.CODRALTETIX, CO.CODPLANILLA  " & _
                          ""
        da = New SqlDataAdapter
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        Try
            ' Unlike the code-list query, this method also hands the connection back through
            ' Cerrar. A failure propagates to the caller.
            da.Fill(ds)
        Finally
            cnn.Close()
            dbd.Cerrar(cnn)
        End Try
        Return ds
    End Function
End Class
