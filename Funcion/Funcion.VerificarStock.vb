' Keeps per-branch product stock in PRODUCTOSUCURSAL up to date, runs a one-off SQL script file,
' and computes a customer balance. VerificarStock recomputes every branch quantity for a company's
' products from the last inventory plus all movements since then, inside one transaction. It then
' overwrites the two product codes it is given with figures taken from PRODUCCIONPOLLO. All three
' methods share the class-level cnn, cmd, sql and dr members, so each one rebuilds cmd and sql
' before use. Each method opens cnn through ser at its start and closes it in its Finally block,
' so none of them expects the connection to be open when called.
Imports System.Data.SqlClient
Partial Public Class Funcion

#Region "Transacciones"

    ''' <summary>
    ''' Returns True only after every phase has run and the transaction has committed; any exception
    ''' rolls back and returns False. The phases must run in this order because each later phase
    ''' overwrites quantities set by an earlier one. First all rows are recomputed. Then the two
    ''' given product codes are zeroed at branches that have PRODUCCIONPOLLO rows. Next they are set
    ''' from CANTIDADACTUAL. Finished productions are then closed. Last, the CODPOLLO remainder is
    ''' written.
    ''' </summary>
    Public Function VerificarStock(ByVal codEmpresa As Long, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long) As Boolean
        Dim tr As SqlTransaction

        Dim dt As New DataTable, da As SqlDataAdapter
        Try
            ser.Abrir(cnn)
            ' Every statement below runs on this one transaction, so a failure midway leaves
            ' PRODUCTOSUCURSAL unchanged. The same transaction name is passed to Rollback in the
            ' Catch block.
            tr = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "VerificarStock")
            cmd = New SqlClient.SqlCommand()
            ' A timeout of 0 lets the command run with no time limit. The stock query evaluates
            ' many correlated subqueries for every product-branch row.
            cmd.CommandTimeout = 0
            cmd.Connection = cnn
            ' cmd is reused for every SELECT and UPDATE in this method, so it must keep this
            ' Transaction for all of them, including the adapters built from it.
            cmd.Transaction = tr

            ' Every movement subquery counts only documents dated strictly after the row's
            ' ULTIMOINVENTARIO and no later than the moment the query runs, so movements on the
            ' inventory date itself are already part of STOCKINICIAL.
            sql = ""
            ' CANTIDADCALCULADA adds purchases, adjustments of type 1, incoming transfers, sales
            ' returns and production receipts to STOCKINICIAL. It subtracts sales with ESTADO 0,
            ' adjustments of type 0, outgoing transfers, purchase returns, raw material consumed
            ' by orders, and chick production lines for other products. It also subtracts
            ' slaughter inputs and adds slaughter output. ISNULL turns each empty sum into 0. For
            ' example, STOCKINICIAL 100, purchases 30 and sales 45 with nothing else gives 85. For
            ' the CODPOLLO row, the preparation term adds back exactly what the outgoing-transfer
            ' term subtracted, so that product's own outgoing transfers net to zero.
            sql = " DECLARE	@EMPRESA NUMERIC(9,0), " & vbCrLf & _
                  " @FECHAHASTA DATETIME " & vbCrLf & _
                  " SET @EMPRESA = " & codEmpresa & vbCrLf & _
                  " SET @FECHAHASTA = GETDATE() " & vbCrLf & _
                  " SELECT S.CODSUCURSAL, " & vbCrLf & _
                  " P.CODPRODUCTO, " & vbCrLf & _
                  " P.ACTUALIZARSTOCK AS ACTUALIZAR, " & vbCrLf & _
                  " PS.STOCKINICIAL " & vbCrLf & _
                  " + " & vbCrLf & _
                  " /*COMPRA*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(CD.CANTIDADCOMPRA) " & vbCrLf & _
                  " FROM COMPRAS C INNER JOIN COMPRASDETALLE CD ON C.CODCOMPRA = CD.CODCOMPRA " & vbCrLf & _
                  " WHERE C.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND CD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND C.FECHACOMPRA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND C.FECHACOMPRA <= @FECHAHASTA), 0) " & vbCrLf & _
                  " - " & vbCrLf & _
                  " /*VENTAS*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(VD.CANTIDADVENTA) " & vbCrLf & _
                  " FROM VENTAS V INNER JOIN VENTASDETALLE VD ON VD.CODVENTA = V.CODVENTA " & vbCrLf & _
                  " WHERE V.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND VD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND V.ESTADO = 0 " & vbCrLf & _
                  " AND V.FECHAVENTA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND V.FECHAVENTA <= @FECHAHASTA), 0) " & vbCrLf & _
                  " + " & vbCrLf & _
                  " /*AJUSTE POSITIVO*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(AD.CANTIDADAJUSTE) " & vbCrLf & _
                  " FROM AJUSTE A INNER JOIN AJUSTEDETALLE AD ON AD.CODAJUSTE = A.CODAJUSTE " & vbCrLf & _
                  " WHERE A.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND AD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND A.TIPOAJUSTE = 1 " & vbCrLf & _
                  " AND A.FECHAAJUSTE > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND A.FECHAAJUSTE <= @FECHAHASTA), 0) " & vbCrLf & _
                  " - " & vbCrLf & _
                  " /*AJUSTE NEGATIVO*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(AD.CANTIDADAJUSTE) " & vbCrLf & _
                  " FROM AJUSTE A INNER JOIN AJUSTEDETALLE AD ON AD.CODAJUSTE = A.CODAJUSTE " & vbCrLf & _
                  " WHERE A.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND AD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND A.TIPOAJUSTE = 0 " & vbCrLf & _
                  " AND A.FECHAAJUSTE > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND A.FECHAAJUSTE <= @FECHAHASTA), 0) " & vbCrLf & _
                  " - " & vbCrLf & _
                  " /*TRANSFERENCIA DE SALIDA*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                  " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                  " WHERE T.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND TD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND T.FECHATRANSFERENCIA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND T.FECHATRANSFERENCIA <= @FECHAHASTA), 0) " & vbCrLf & _
                  " + " & vbCrLf & _
                  " /*TRANSFERENCIA DE ENTRADA*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                  " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                  " WHERE T.SUCURSALDESTINO = PS.CODSUCURSAL " & vbCrLf & _
                  " AND TD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND T.FECHATRANSFERENCIA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND T.FECHATRANSFERENCIA <= @FECHAHASTA), 0) " & vbCrLf & _
                  " + " & vbCrLf & _
                  " /*DEVOLUCION DE VENTA*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(DD.CANTIDADDEVUELTA) " & vbCrLf & _
                  " FROM DEVOLUCION D INNER JOIN DEVOLUCIONDETALLE DD ON DD.CODDEVOLUCION = D.CODDEVOLUCION " & vbCrLf & _
                  " WHERE D.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND DD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND D.FECHADEVOLUCION > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND D.FECHADEVOLUCION <= @FECHAHASTA), 0) " & vbCrLf & _
                  " - " & vbCrLf & _
                  " /*DEVOLUCION DE COMPRA*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(DD.CANTIDADDEVUELTA) " & vbCrLf & _
                  " FROM DEVOLUCIONCOMPRA D INNER JOIN DEVOLUCIONCOMPRADETALLE DD ON DD.CODDEVOLUCION = D.CODDEVOLUCION " & vbCrLf & _
                  " WHERE D.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND DD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND D.FECHADEVOLUCION > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND D.FECHADEVOLUCION <= @FECHAHASTA), 0) " & vbCrLf & _
                  " - " & vbCrLf & _
                  " /*ORDEN PRODUCCION*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(OPM.CANTIDAD) " & vbCrLf & _
                  " FROM ORDENPRODUCCION OP " & vbCrLf & _
                  " INNER JOIN ORDENPRODUCCIONDETALLE OPD ON OPD.CODORDENPRODUCCION = OP.CODORDENPRODUCCION " & vbCrLf & _
                  " INNER JOIN ORDENPRODUCCIONMATERIAPRIMA OPM ON OPD.CODORDENPRODUCCION = OPM.CODORDENPRODUCCION " & vbCrLf & _
                  " AND OPD.CODPRODUCTO = OPM.CODPRODUCTO " & vbCrLf & _
                  " WHERE OPM.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND OPM.CODPRODUCTOMATERIAPRIMA = PS.CODPRODUCTO " & vbCrLf & _
                  " AND OP.FECHAOP > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND OP.FECHAOP <= @FECHAHASTA), 0) " & vbCrLf & _
                  " + " & vbCrLf & _
                  " /*INGRESO DE PRODUCCION*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(IPD.CANTIDAD) " & vbCrLf & _
                  " FROM PRODUCCIONINGRESOPRODUCTO IP INNER JOIN PRODUCCIONINGRESOPRODUCTODET IPD ON IP.CODINGRESOPROTER = IPD.CODINGRESOPROTER " & vbCrLf & _
                  " WHERE IP.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND IPD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND IP.FECHACOMPROBANTE > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND IP.FECHACOMPROBANTE <= @FECHAHASTA), 0) " & vbCrLf & _
                  " - " & vbCrLf & _
                  " /*ORDEN PRODUCCION DERIVADO*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(OPM.CANTIDAD) " & vbCrLf & _
                  " FROM ORDENPRODUCCION OP " & vbCrLf & _
                  " INNER JOIN ORDENPRODUCCIONDERIVADODETALLE OPD ON OPD.CODORDENPRODUCCION = OP.CODORDENPRODUCCION " & vbCrLf & _
                  " INNER JOIN ORDENPRODUCCIONDERIVADOMATERIAPRIMA OPM ON OPD.CODORDENPRODUCCION = OPM.CODORDENPRODUCCION " & vbCrLf & _
                  " AND OPD.CODPRODUCTO = OPM.CODPRODUCTO " & vbCrLf & _
                  " WHERE OPM.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND OPM.CODPRODUCTOMATERIAPRIMA = PS.CODPRODUCTO " & vbCrLf & _
                  " AND OP.FECHAOP > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND OP.FECHAOP <= @FECHAHASTA), 0) " & vbCrLf & _
                  " + " & vbCrLf & _
                  " /*INGRESO DE PRODUCCION DERIVADO*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(IPD.CANTIDAD) " & vbCrLf & _
                  " FROM PRODUCCIONDERIVADOINGRESOPRODUCTO IP INNER JOIN PRODUCCIONDERIVADOINGRESOPRODUCTODET IPD ON IP.CODINGRESOPROTER = IPD.CODINGRESOPROTER " & vbCrLf & _
                  " WHERE IP.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND IPD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND IP.FECHACOMPROBANTE > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND IP.FECHACOMPROBANTE <= @FECHAHASTA), 0) " & vbCrLf & _
                  " - " & vbCrLf & _
                  " /*PRODUCCION DE POLLITOS*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(PPD.CANTIDAD) " & vbCrLf & _
                  " FROM PRODUCCIONPOLLODETALLE PPD INNER JOIN PRODUCCIONPOLLO PP ON PP.CODPRODUCCION = PPD.CODPRODUCCION " & vbCrLf & _
                  " WHERE PP.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND PPD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND PPD.CODPRODUCTO NOT IN(" & CODPOLLITO & ", " & CODPOLLO & ") " & vbCrLf & _
                  " AND PPD.FECHA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND PPD.FECHA <= @FECHAHASTA), 0) " & vbCrLf & _
                  " + " & vbCrLf & _
                  " /*PREPARACION PARA TRANSFERENCIA EN PRODUCCION DE POLLOS*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                  " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                  " WHERE T.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND TD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND PS.CODPRODUCTO = " & CODPOLLO & " " & vbCrLf & _
                  " AND T.FECHATRANSFERENCIA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND T.FECHATRANSFERENCIA <= @FECHAHASTA), 0) " & vbCrLf & _
                  " - " & vbCrLf & _
                  " /*PREPARACION PARA TRANSFERENCIA EN PRODUCCION DE POLLITOS*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                  " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                  " WHERE T.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND PS.CODPRODUCTO = " & CODPOLLITO & " " & vbCrLf & _
                  " AND TD.CODPRODUCTO = " & CODPOLLO & " " & vbCrLf & _
                  " AND T.FECHATRANSFERENCIA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND T.FECHATRANSFERENCIA <= @FECHAHASTA), 0) " & vbCrLf & _
                  " - " & vbCrLf & _
                  " /*PRODUCCION DEL MATADERO - COMPRA DE PRODUCTOS*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(PMI.PESO) " & vbCrLf & _
                  " FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROINGRESO PMI ON PM.CODPRODUCCION = PMI.CODPRODUCCION " & vbCrLf & _
                  " INNER JOIN COMPRAS C ON C.CODCOMPRA = PMI.CODCOMPRA " & vbCrLf & _
                  " WHERE C.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND PMI.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND PMI.CODCOMPRA IS NOT NULL " & vbCrLf & _
                  " AND PM.FECHAPRODUCCION > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND PM.FECHAPRODUCCION <= @FECHAHASTA), 0)  " & vbCrLf & _
                  " - " & vbCrLf & _
                  " /*PRODUCCION DEL MATADERO - TRANSFERENCIA DE PRODUCTOS*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(PMI.CANTIDAD) " & vbCrLf & _
                  " FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROINGRESO PMI ON PM.CODPRODUCCION = PMI.CODPRODUCCION " & vbCrLf & _
                  " INNER JOIN TRANFERENCIA TR ON TR.CODTRANSFERENCIA = PMI.CODTRANSFERENCIA " & vbCrLf & _
                  " WHERE TR.SUCURSALDESTINO = PS.CODSUCURSAL " & vbCrLf & _
                  " AND PMI.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND PMI.CODTRANSFERENCIA IS NOT NULL " & vbCrLf & _
                  " AND PM.FECHAPRODUCCION > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND PM.FECHAPRODUCCION <= @FECHAHASTA), 0) " & vbCrLf & _
                  " + " & vbCrLf & _
                  " /*PRODUCCION DEL MATADERO - SALIDA*/ " & vbCrLf & _
                  " ISNULL((SELECT SUM(PMS.CANTIDAD) " & vbCrLf & _
                  " FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROSALIDA PMS ON PM.CODPRODUCCION = PMS.CODPRODUCCION " & vbCrLf & _
                  " WHERE PM.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " AND PMS.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " AND PM.FECHAPRODUCCION > PS.ULTIMOINVENTARIO " & vbCrLf & _
                  " AND PM.FECHAPRODUCCION <= @FECHAHASTA), 0) AS CANTIDADCALCULADA " & vbCrLf & _
                  " FROM PRODUCTOSUCURSAL PS INNER JOIN SUCURSAL S ON S.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                  " INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                  " WHERE P.CODEMPRESA = @EMPRESA "
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            ' Fills one row per PRODUCTOSUCURSAL entry whose product belongs to the company. The
            ' read runs inside tr because cmd carries the transaction.
            da.Fill(dt)
            Dim x As Integer
            Dim cantidad As String
            For x = 0 To dt.Rows.Count - 1
                ' Rows whose ACTUALIZAR is not "1" get CANTIDAD 0 instead of the calculated
                ' figure, so products not flagged for update always show zero stock after this
                ' run.
                If dt.Rows(x).Item("ACTUALIZAR") = "1" Then
                    ' The quantity is written with a decimal point, as SQL reads it, whatever the
                    ' current culture. For example, 1234,5 becomes 1234.5.
                    cantidad = CType(dt.Rows(x).Item("CANTIDADCALCULADA"), Decimal).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    ' Each UPDATE targets exactly one PRODUCTOSUCURSAL row by the branch and
                    ' product keys read back from the same query, so every result row updates the
                    ' row it came from.
                    sql = " UPDATE PRODUCTOSUCURSAL SET CANTIDAD = " & cantidad & " " & vbCrLf & vbCrLf & _
                            "       WHERE CODSUCURSAL = " & dt.Rows(x).Item("CODSUCURSAL") & " " & vbCrLf & vbCrLf & _
                            "       AND CODPRODUCTO = " & dt.Rows(x).Item("CODPRODUCTO")
                Else
                    sql = " UPDATE PRODUCTOSUCURSAL SET CANTIDAD = 0 " & vbCrLf & vbCrLf & _
                           "       WHERE CODSUCURSAL = " & dt.Rows(x).Item("CODSUCURSAL") & " " & vbCrLf & vbCrLf & _
                           "       AND CODPRODUCTO = " & dt.Rows(x).Item("CODPRODUCTO")
                End If
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                ' For the CODPOLLO row at branch 262, the calculated quantity is written again
                ' even when the branch above set it to 0. When ACTUALIZAR is "1" this simply
                ' repeats the same value. Val turns the column values into numbers before they are
                ' compared.
                If Val(dt.Rows(x).Item("CODPRODUCTO")) = CODPOLLO And Val(dt.Rows(x).Item("CODSUCURSAL")) = 262 Then
                    cantidad = CType(dt.Rows(x).Item("CANTIDADCALCULADA"), Decimal).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    sql = " UPDATE PRODUCTOSUCURSAL SET CANTIDAD = " & cantidad & " " & vbCrLf & vbCrLf & _
                            "       WHERE CODSUCURSAL = " & dt.Rows(x).Item("CODSUCURSAL") & " " & vbCrLf & vbCrLf & _
                            "       AND CODPRODUCTO = " & dt.Rows(x).Item("CODPRODUCTO")
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End If
            Next
            'VERIFICANDO STOCK DE PRODUCCION DE POLLOS****************************************
            sql = "" 'VOLVIENDO A 0 EL STOCK EN PRODUCTOSUCURSAL DE LOS POLLITOS Y POLLOS EN CASO DE LAS SUCURSALES QUE TENGAN PRODUCCION DE POLLOS
            ' Resets both given product codes to 0 at every branch that appears in
            ' PRODUCCIONPOLLO. This overwrites the values from the loop above, including the
            ' branch 262 override when that branch has production rows. Branches without
            ' production rows keep their calculated values.
            sql = "UPDATE PRODUCTOSUCURSAL SET CANTIDAD = 0 " & vbCrLf & _
                  "WHERE CODSUCURSAL IN (SELECT CODSUCURSAL FROM PRODUCCIONPOLLO) " & vbCrLf & _
                  "AND CODPRODUCTO IN(" & CODPOLLITO & ", " & CODPOLLO & ")"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            'ACTUALIZANDO PRODUCTOSUCURSAL CON EL STOCKACTUAL DE PRODUCCIONPOLLO******************************
            sql = ""
            ' Each production row's CANTIDADACTUAL replaces the stock for its own branch and
            ' product. The UPDATE sets rather than adds, so when several production rows share a
            ' branch and product, whichever is processed last decides the value. No ORDER BY fixes
            ' that order.
            sql = "SELECT CODSUCURSAL, CODPRODUCTO, CANTIDADACTUAL " & vbCrLf & _
                  "FROM PRODUCCIONPOLLO "
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            ' Clear drops the rows of the previous result so the loop sees only this query's rows.
            ' Columns left from the earlier query remain in the table but are not read.
            dt.Clear()
            da.Fill(dt)
            For x = 0 To dt.Rows.Count - 1
                cantidad = CType(dt.Rows(x).Item("CANTIDADACTUAL"), Decimal).ToString(System.Globalization.CultureInfo.InvariantCulture)
                sql = " UPDATE PRODUCTOSUCURSAL SET CANTIDAD = " & cantidad & " " & vbCrLf & vbCrLf & _
                        "       WHERE CODSUCURSAL = " & dt.Rows(x).Item("CODSUCURSAL") & " " & vbCrLf & vbCrLf & _
                        "       AND CODPRODUCTO = " & dt.Rows(x).Item("CODPRODUCTO")
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
            'VERIFICANDO SI YA SE ACABO EL STOCK DE PRODUCCIONPOLLO*****************************************
            sql = ""
            ' Closes productions whose CANTIDADACTUAL has reached 0 by stamping FECHAFIN with
            ' their latest detail date. A production with no detail rows gets NULL from MAX, so it
            ' stays open and is picked up again on the next run.
            sql = "UPDATE PRODUCCIONPOLLO SET FECHAFIN = (SELECT MAX(FECHA) " & vbCrLf & _
                  "FROM PRODUCCIONPOLLODETALLE PD " & vbCrLf & _
                  "WHERE PD.CODPRODUCCION = PRODUCCIONPOLLO.CODPRODUCCION) " & vbCrLf & _
                  "WHERE CANTIDADACTUAL = 0 AND FECHAFIN IS NULL"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            'VERIFICANDO SI TODO LO COMPRADO, LO DEJARAN ABORTAR******************************************
            sql = ""
            ' Selects productions where the purchased count is not fully accounted for by current,
            ' dead and transferred birds. For example, 1000 bought with 600 current, 20 dead and
            ' 300 transferred gives 80. The result goes negative when the three parts exceed the
            ' purchase.
            sql = "SELECT CODSUCURSAL, (CANTIDADCOMPRADA - (CANTIDADACTUAL + CANTIDADMUERTA + CANTIDADTRANSFERIDA)) AS CANTIDAD " & vbCrLf & _
                  "FROM PRODUCCIONPOLLO " & vbCrLf & _
                  "WHERE CANTIDADCOMPRADA <> (CANTIDADACTUAL + CANTIDADMUERTA + CANTIDADTRANSFERIDA)"
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            dt.Clear()
            da.Fill(dt)
            For x = 0 To dt.Rows.Count - 1
                cantidad = CType(dt.Rows(x).Item("CANTIDAD"), Decimal).ToString(System.Globalization.CultureInfo.InvariantCulture)
                ' The difference is always written to the CODPOLLO row of that branch, whatever
                ' product the production row holds. This overwrites the value set from
                ' CANTIDADACTUAL, and the last row processed wins per branch.
                sql = " UPDATE PRODUCTOSUCURSAL SET CANTIDAD = " & cantidad & " " & vbCrLf & vbCrLf & _
                        "       WHERE CODSUCURSAL = " & dt.Rows(x).Item("CODSUCURSAL") & " " & vbCrLf & vbCrLf & _
                        "       AND CODPRODUCTO = " & CODPOLLO
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            ' Commit happens only here, after all four phases have succeeded.
            tr.Commit()
            Return True
        Catch ex As Exception
            ' The full exception text, including the stack trace, is shown to the user before the
            ' rollback is attempted.
            MsgBox(ex.ToString)
            Try
                ' tr is Nothing when opening the connection or beginning the transaction failed.
                If Not tr Is Nothing Then tr.Rollback("VerificarStock")
            Catch ex2 As Exception
                If Not tr.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' Whether or not the rollback succeeds, the caller sees only False.
            Return False
        Finally
            ' Finally runs after the Return statements too, so cnn is closed on both the success
            ' and the failure paths.
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Looks for SCRIPT.SQL in the folder of the running assembly and shows its whole text in a
    ''' Yes/No dialog. If the user confirms, it runs the text as a single command and deletes the
    ''' file. Returns True only in that case. A missing file, empty text, a No answer or any
    ''' exception returns False. The script runs outside any transaction.
    ''' </summary>
    Public Function EjecutarScript() As Boolean
        Dim ArchivoScripts As String 'nombre del archivo .sql
        ' The RichTextBox is never shown. It serves only to read the file as plain text through
        ' LoadFile.
        Dim RichTextBox1 As New System.Windows.Forms.RichTextBox
        Try
            ArchivoScripts = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & _
                "\SCRIPT.SQL"
            sql = ""
            If System.IO.File.Exists(ArchivoScripts) = False Then
                Return False
            End If
            RichTextBox1.LoadFile(ArchivoScripts, System.Windows.Forms.RichTextBoxStreamType.PlainText)
            sql = RichTextBox1.Text
            If sql.Equals("") = False Then
                ' The dialog contains the entire script, so the user sees exactly what will be
                ' executed.
                If MsgBox("¿Desea ejecutar este SCRIPT?" & vbCrLf & vbCrLf & sql, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Función") = MsgBoxResult.Yes Then
                    ser.Abrir(cnn)
                    cmd = New SqlCommand
                    cmd.Connection = cnn
                    cmd.CommandText = sql
                    ' The whole file is sent as one batch. If it throws, control jumps to Catch
                    ' before the Delete, so the file stays in place and will be offered again on
                    ' the next call.
                    cmd.ExecuteNonQuery()
                    RichTextBox1.Dispose()
                    System.IO.File.Delete(ArchivoScripts)
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ' Every error, including file access and SQL failures, is swallowed here and reported
            ' only as False.
            Return False
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Returns the balance of one customer expressed in codMoneda. cotizacion is the exchange rate
    ''' for that currency, and hastafecha is the cutoff used by the first cheque term. Any failure
    ''' shows the exception and returns 0, so callers cannot tell an error from a real zero balance.
    ''' </summary>
    Function SaldoCliente(ByVal codcliente As Long, ByVal codMoneda As Long, ByVal cotizacion As String, ByVal hastafecha As String, ByVal codEmpresa As Long) As Decimal
        ' Turns a comma-decimal rate into the invariant form parsed below. Dots are removed first,
        ' then the comma becomes the decimal point, so "1.234,56" becomes "1234,56" and then
        ' "1234.56".
        cotizacion = cotizacion.Replace(".", "")
        cotizacion = cotizacion.Replace(",", ".")
        sql = ""
        ' The balance adds several amounts. Promissory note balances and receivable invoice
        ' instalments are converted as-is when already in codMoneda, otherwise multiplied by the
        ' document's COTIZACION1 and divided by @COTIZACION. For example, a balance of 100 at 7000
        ' with @COTIZACION 1 gives 700000. It also adds received cheques, net of change, that are
        ' in state '0' and past the cutoff through FN_VENCIMIENTO_CHEQUE, plus cheques in any
        ' other state. It then subtracts collections with TIPCOBRO 0 and SALDORECIBO above 0.
        sql = "SELECT   (ISNULL(" & vbCrLf & _
                "(SELECT SUM(" & vbCrLf & _
                    "CASE P.CODMONEDA " & vbCrLf & _
                    "WHEN " & codMoneda & " THEN P.SALDOPAGARE " & vbCrLf & _
                    "ELSE P.SALDOPAGARE * P.COTIZACION1 / @COTIZACION END) " & vbCrLf & _
                "FROM PAGARE P " & vbCrLf & _
                "WHERE P.CODCLIENTE = CL.CODCLIENTE), 0) " & vbCrLf & _
                "+ " & vbCrLf & _
                "               ISNULL(" & vbCrLf & _
                "(SELECT SUM(" & vbCrLf & _
                    "(CR.IMPORTE * CR.COTIZACION1) - (CB.VUELTOMR * CB.COTIZACION1MR)) " & vbCrLf & _
                 "FROM CHEQUERECIBIDO CR INNER JOIN COBRANZAS CB ON CB.CODCOBRANZA = CR.CODCOBRANZA " & vbCrLf & _
                                         "AND CB.CODMONEDA = CR.COB_CODMONEDA " & vbCrLf & _
                                         "AND CB.CODFORCOBRO = CR.CODFORCOBRO " & vbCrLf & _
                                         "INNER JOIN ESTADOCHEQUE EC ON EC.CODESTADO = CR.CODESTADO " & vbCrLf & _
                 "WHERE DBO.FN_VENCIMIENTO_CHEQUE(CR.FECHAVCTO) > @HASTAFECHA " & vbCrLf & _
                 "AND EC.NUMESTADO = '0' " & vbCrLf & _
                 "AND CB.CODCLIENTE = CL.CODCLIENTE), 0) " & vbCrLf & _
                "+ " & vbCrLf & _
                "               ISNULL(" & vbCrLf & _
                "(SELECT SUM(" & vbCrLf & _
                    "(CR.IMPORTE * CR.COTIZACION1) - (CB.VUELTOMR * CB.COTIZACION1MR)) " & vbCrLf & _
                 "FROM CHEQUERECIBIDO CR INNER JOIN COBRANZAS CB ON CB.CODCOBRANZA = CR.CODCOBRANZA " & vbCrLf & _
                                         "AND CB.CODMONEDA = CR.COB_CODMONEDA " & vbCrLf & _
                                         "AND CB.CODFORCOBRO = CR.CODFORCOBRO " & vbCrLf & _
                                         "INNER JOIN ESTADOCHEQUE EC ON EC.CODESTADO = CR.CODESTADO " & vbCrLf & _
                 "WHERE EC.NUMESTADO <> '0' " & vbCrLf & _
                 "AND CB.CODCLIENTE = CL.CODCLIENTE), 0) " & vbCrLf & _
                "+ " & vbCrLf & _
                "               ISNULL(" & vbCrLf & _
                "(SELECT SUM(" & vbCrLf & _
                    "CASE V.CODMONEDA " & vbCrLf & _
                    "WHEN " & codMoneda & " THEN FC.SALDOCUOTA " & vbCrLf & _
                    "ELSE FC.SALDOCUOTA * V.COTIZACION1 / @COTIZACION END) " & vbCrLf & _
                "FROM FACTURACOBRAR FC INNER JOIN VENTAS V ON V.CODVENTA = FC.CODVENTA " & vbCrLf & _
                "WHERE V.CODCLIENTE = CL.CODCLIENTE) " & vbCrLf & _
                "- " & vbCrLf & _
                "               ISNULL(" & vbCrLf & _
                "(SELECT SUM(" & vbCrLf & _
                    "(CB.IMPORTECOBRO * CB.COTIZACION1) - (CB.VUELTOMR * CB.COTIZACION1MR)) " & vbCrLf & _
                "FROM COBRANZAS CB " & vbCrLf & _
                "WHERE CB.TIPCOBRO = 0 " & vbCrLf & _
                "AND CB.SALDORECIBO > 0 " & vbCrLf & _
                "AND CB.CODCLIENTE = CL.CODCLIENTE), 0) " & vbCrLf & _
                ", 0)) AS SALDOCLIENTE " & vbCrLf & _
                "FROM CLIENTES CL " & vbCrLf & _
                "WHERE CL.CODCLIENTE = " & codcliente & ""
        Try
            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' Parsing with the invariant culture matches the dot-decimal string built above. An
            ' unparsable rate raises here, inside the Try, and the method returns 0.
            cmd.Parameters.AddWithValue("@COTIZACION", Decimal.Parse(cotizacion, System.Globalization.CultureInfo.InvariantCulture))
            ' Nothing is replaced by an empty string so the parameter always carries a value when
            ' the command runs.
            cmd.Parameters.AddWithValue("@HASTAFECHA", If(hastafecha, ""))

            dr = cmd.ExecuteReader()
            ' The query returns one row when the customer exists. An unknown codcliente yields no
            ' rows and a balance of 0.
            If dr.HasRows Then
                dr.Read()
                Dim saldo As Decimal = CType(dr.Item("SALDOCLIENTE"), Decimal)
                Return saldo
            Else
                Return 0
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return CType(0, Decimal)
        Finally
            ' Clearing the parameters keeps @COTIZACION and @HASTAFECHA from being sent with later
            ' commands that reuse the shared cmd.
            If cmd IsNot Nothing Then cmd.Parameters.Clear()
            ' The reader is closed before the connection is released, on both the success and the
            ' error paths.
            dr.Close()
            ser.Cerrar(cnn)
        End Try
    End Function


#End Region
End Class
