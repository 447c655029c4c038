' Computes a product's stock for one company in SQL Server by rebuilding it from movement tables,
' one result row per product-branch pair. Both methods build the same eighteen-term expression.
' Each term is an ISNULL-wrapped SUM of one movement type, added to or subtracted from the branch
' figure. The methods differ only in the date window and in whether PS.STOCKINICIAL is the
' starting value. Each call opens cnn through ser and builds a fresh cmd, passing date strings as
' parameters while company, product, branch and the two bird product codes are concatenated as
' literals. It then sums CANTIDADCALCULADA over every returned row and closes cnn through ser in
' Finally; cmd and sql are non-local and are reassigned on every call.
Imports BD
Imports System.Data.SqlClient
Imports System.Math
Imports System.DateTime
Partial Public Class Funcion

#Region "Funcion CONCILIACION"
    ''' <summary>
    ''' Gives the stock of codProducto as it stood just before fecha. For each product-branch row of
    ''' company codEmpresa it starts from PS.STOCKINICIAL and applies every movement stamped
    ''' strictly after that row's PS.ULTIMOINVENTARIO and strictly before fecha, then sums the rows.
    ''' With codSucursal left at 0 every branch stocking the product is included, giving a
    ''' company-wide figure; a nonzero value keeps only that branch. Example: STOCKINICIAL 100,
    ''' purchases 30, sales 45 and a positive adjustment of 5 inside the window give 100 + 30 - 45 +
    ''' 5 = 90 for that branch.
    ''' </summary>
    Public Function CalcularStockAntesFecha(ByVal codProducto As Long, ByVal fecha As String, ByVal codEmpresa As Long, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long, Optional ByVal codSucursal As Long = 0) As Decimal
        ' A Decimal starts at 0, so a failure before any row is read makes the Catch return 0.
        Dim stock As Decimal
        ' Everything from opening the connection to reading the rows sits inside Try, so SQL and
        ' conversion errors are not rethrown to the caller.
        Try
            ' ser.Abrir runs before cmd is bound to cnn; the matching ser.Cerrar in Finally runs
            ' on every exit, including both Return statements and the Catch.
            ser.Abrir(cnn)
            ' A new command per call starts with an empty parameter collection, so @PFECHAHASTA is
            ' added exactly once to it.
            cmd = New SqlCommand
            cmd.Connection = cnn
            ' Zero removes the ADO.NET command time limit. The query runs eighteen correlated
            ' subqueries for every product-branch row.
            cmd.CommandTimeout = 0
            ' The cut-off travels as a string and becomes DATETIME only inside the batch through
            ' CAST, so its accepted format follows the SQL Server session's date settings rather
            ' than the client culture. A Nothing argument is turned into an empty string so the
            ' parameter always carries a string value.
            cmd.Parameters.AddWithValue("@PFECHAHASTA", If(fecha, ""))
            sql = ""
            ' The batch sets @EMPRESA and @CODPRODUCTO from concatenated Long literals, then
            ' computes CANTIDADCALCULADA as STOCKINICIAL plus or minus eighteen sums. It adds
            ' purchases, incoming transfers (SUCURSALDESTINO), sale returns, both kinds of
            ' production intake, CODPOLLO-preparation transfers, slaughterhouse output and
            ' TIPOAJUSTE 1 adjustments. It subtracts ESTADO 0 sales, TIPOAJUSTE 0 adjustments,
            ' outgoing transfers, purchase returns, raw material consumed by both order kinds,
            ' PRODUCCIONPOLLODETALLE lines for other products and CODPOLLITO-preparation
            ' transfers. It also subtracts slaughterhouse intake, by PESO when linked to a
            ' purchase of the branch and by CANTIDAD when linked to a transfer into it. ISNULL
            ' makes an empty movement type count as 0.
            sql = " DECLARE" & vbTab & "@EMPRESA NUMERIC(9,0), " & vbCrLf & _
                    "               @CODPRODUCTO NUMERIC(18), " & vbCrLf & _
                    "               @FECHAHASTA DATETIME " & vbCrLf & _
                    "       SET     @EMPRESA = " & codEmpresa & vbCrLf & "       SET     @CODPRODUCTO = " & codProducto & vbCrLf & "       SET     @FECHAHASTA = CAST(@PFECHAHASTA AS DATETIME) " & vbCrLf & _
                    " SELECT PS.STOCKINICIAL " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*COMPRA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(CD.CANTIDADCOMPRA) " & vbCrLf & _
                    " FROM COMPRAS C INNER JOIN COMPRASDETALLE CD ON C.CODCOMPRA = CD.CODCOMPRA " & vbCrLf & _
                    " WHERE C.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND CD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND C.FECHACOMPRA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND C.FECHACOMPRA < @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*VENTAS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(VD.CANTIDADVENTA) " & vbCrLf & _
                    " FROM VENTAS V INNER JOIN VENTASDETALLE VD ON VD.CODVENTA = V.CODVENTA " & vbCrLf & _
                    " WHERE V.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND VD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND V.ESTADO = 0 " & vbCrLf & _
                    " AND V.FECHAVENTA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND V.FECHAVENTA < @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*AJUSTE POSITIVO*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(AD.CANTIDADAJUSTE) " & vbCrLf & _
                    " FROM AJUSTE A INNER JOIN AJUSTEDETALLE AD ON AD.CODAJUSTE = A.CODAJUSTE " & vbCrLf & _
                    " WHERE A.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND AD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND A.TIPOAJUSTE = 1 " & vbCrLf & _
                    " AND A.FECHAAJUSTE > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND A.FECHAAJUSTE < @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*AJUSTE NEGATIVO*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(AD.CANTIDADAJUSTE) " & vbCrLf & _
                    " FROM AJUSTE A INNER JOIN AJUSTEDETALLE AD ON AD.CODAJUSTE = A.CODAJUSTE " & vbCrLf & _
                    " WHERE A.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND AD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND A.TIPOAJUSTE = 0 " & vbCrLf & _
                    " AND A.FECHAAJUSTE > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND A.FECHAAJUSTE < @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*TRANSFERENCIA DE SALIDA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                    " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                    " WHERE T.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND TD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA < @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*TRANSFERENCIA DE ENTRADA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                    " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                    " WHERE T.SUCURSALDESTINO = PS.CODSUCURSAL " & vbCrLf & _
                    " AND TD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA < @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*DEVOLUCION DE VENTA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(DD.CANTIDADDEVUELTA) " & vbCrLf & _
                    " FROM DEVOLUCION D INNER JOIN DEVOLUCIONDETALLE DD ON DD.CODDEVOLUCION = D.CODDEVOLUCION " & vbCrLf & _
                    " WHERE D.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND DD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND D.FECHADEVOLUCION > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND D.FECHADEVOLUCION < @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*DEVOLUCION DE COMPRA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(DD.CANTIDADDEVUELTA) " & vbCrLf & _
                    " FROM DEVOLUCIONCOMPRA D INNER JOIN DEVOLUCIONCOMPRADETALLE DD ON DD.CODDEVOLUCION = D.CODDEVOLUCION " & vbCrLf & _
                    " WHERE D.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND DD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND D.FECHADEVOLUCION > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND D.FECHADEVOLUCION < @FECHAHASTA), 0) " & vbCrLf & _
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
                    " AND OP.FECHAOP < @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*INGRESO DE PRODUCCION*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(IPD.CANTIDAD) " & vbCrLf & _
                    " FROM PRODUCCIONINGRESOPRODUCTO IP INNER JOIN PRODUCCIONINGRESOPRODUCTODET IPD ON IP.CODINGRESOPROTER = IPD.CODINGRESOPROTER " & vbCrLf & _
                    " WHERE IP.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND IPD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND IP.FECHACOMPROBANTE > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND IP.FECHACOMPROBANTE < @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*PRODUCCION DE POLLITOS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(PPD.CANTIDAD) " & vbCrLf & _
                    " FROM PRODUCCIONPOLLODETALLE PPD INNER JOIN PRODUCCIONPOLLO PP ON PP.CODPRODUCCION = PPD.CODPRODUCCION " & vbCrLf & _
                    " WHERE PP.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND PPD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND PPD.CODPRODUCTO NOT IN(" & CODPOLLITO & ", " & CODPOLLO & ") " & vbCrLf & _
                    " AND PPD.FECHA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND PPD.FECHA < @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*PREPARACION PARA TRANSFERENCIA EN PRODUCCION DE POLLOS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                    " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                    " WHERE T.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND TD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND PS.CODPRODUCTO = " & CODPOLLO & " " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA < @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*PREPARACION PARA TRANSFERENCIA EN PRODUCCION DE POLLITOS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                    " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                    " WHERE T.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND PS.CODPRODUCTO = " & CODPOLLITO & " " & vbCrLf & _
                    " AND TD.CODPRODUCTO = " & CODPOLLO & " " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA < @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*PRODUCCION DEL MATADERO - COMPRA DE PRODUCTOS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(PMI.PESO) " & vbCrLf & _
                    " FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROINGRESO PMI ON PM.CODPRODUCCION = PMI.CODPRODUCCION " & vbCrLf & _
                    " INNER JOIN COMPRAS C ON C.CODCOMPRA = PMI.CODCOMPRA " & vbCrLf & _
                    " WHERE C.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND PMI.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND PMI.CODCOMPRA IS NOT NULL " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION < @FECHAHASTA), 0)  " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*PRODUCCION DEL MATADERO - TRANSFERENCIA DE PRODUCTOS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(PMI.CANTIDAD) " & vbCrLf & _
                    " FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROINGRESO PMI ON PM.CODPRODUCCION = PMI.CODPRODUCCION " & vbCrLf & _
                    " INNER JOIN TRANFERENCIA TR ON TR.CODTRANSFERENCIA = PMI.CODTRANSFERENCIA " & vbCrLf & _
                    " WHERE TR.SUCURSALDESTINO = PS.CODSUCURSAL " & vbCrLf & _
                    " AND PMI.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND PMI.CODTRANSFERENCIA IS NOT NULL " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION < @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*PRODUCCION DEL MATADERO - SALIDA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(PMS.CANTIDAD) " & vbCrLf & _
                    " FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROSALIDA PMS ON PM.CODPRODUCCION = PMS.CODPRODUCCION " & vbCrLf & _
                    " WHERE PM.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND PMS.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION < @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*ORDEN PRODUCCION*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(OPM.CANTIDAD) " & vbCrLf & _
                    " FROM ORDENPRODUCCIONDERIVADO OP " & vbCrLf & _
                    " INNER JOIN ORDENPRODUCCIONDERIVADODETALLE OPD ON OPD.CODORDENPRODUCCION = OP.CODORDENPRODUCCION " & vbCrLf & _
                    " INNER JOIN ORDENPRODUCCIONDERIVADOMATERIAPRIMA OPM ON OPD.CODORDENPRODUCCION = OPM.CODORDENPRODUCCION " & vbCrLf & _
                    " AND OPD.CODPRODUCTO = OPM.CODPRODUCTO " & vbCrLf & _
                    " WHERE OPM.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND OPM.CODPRODUCTOMATERIAPRIMA = PS.CODPRODUCTO " & vbCrLf & _
                    " AND OP.FECHAOP > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND OP.FECHAOP < @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*INGRESO DE PRODUCCION*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(IPD.CANTIDAD) " & vbCrLf & _
                    " FROM PRODUCCIONDERIVADOINGRESOPRODUCTO IP INNER JOIN PRODUCCIONDERIVADOINGRESOPRODUCTODET IPD ON IP.CODINGRESOPROTER = IPD.CODINGRESOPROTER " & vbCrLf & _
                    " WHERE IP.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND IPD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND IP.FECHACOMPROBANTE > PS.ULTIMOINVENTARIO " & vbCrLf & _
                    " AND IP.FECHACOMPROBANTE < @FECHAHASTA), 0) " & vbCrLf & _
                    " AS CANTIDADCALCULADA " & vbCrLf & _
                    " FROM PRODUCTOSUCURSAL PS INNER JOIN SUCURSAL S ON S.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " WHERE P.CODEMPRESA = @EMPRESA " & vbCrLf & _
                    " AND P.CODPRODUCTO = @CODPRODUCTO "
            ' 0 acts as the no-filter value: every branch row of the product is then summed into
            ' one company-wide total.
            If codSucursal <> 0 Then
                ' codSucursal is a Long, so it is concatenated as plain digits after the last
                ' WHERE condition and narrows only the outer PRODUCTOSUCURSAL query, not the
                ' subqueries.
                sql = sql & " AND PS.CODSUCURSAL = " & codSucursal
            End If

            cmd.CommandText = sql
            ' Each returned row is one branch of the product. The INNER JOINs to SUCURSAL and
            ' PRODUCTOS drop PRODUCTOSUCURSAL rows without a matching branch or product, and the
            ' company filter works through PRODUCTOS.CODEMPRESA.
            dr = cmd.ExecuteReader
            ' Reset to 0 so branch rows accumulate from zero; a product with no rows for these
            ' filters therefore returns 0, the same value as a true zero balance.
            stock = 0
            ' HasRows is false when the product has no PRODUCTOSUCURSAL row under this company and
            ' branch filter, for example when the product belongs to another company.
            If dr.HasRows Then
                While dr.Read
                    ' CANTIDADCALCULADA comes back as Object and is converted to Decimal as it is
                    ' added. Example: two branches computing 90 and 10 give a result of 100.
                    stock += dr.Item("CANTIDADCALCULADA")
                End While
                ' dr, which holds what ExecuteReader returned, is closed here after the last row,
                ' before Finally calls ser.Cerrar on the connection.
                dr.Close()
                Return stock
            Else
                ' Reached only with no rows, so stock is still the 0 set just above.
                Return stock
            End If
        Catch ex As Exception
            ' Any failure is shown to the user as the full exception text and then absorbed. This
            ' covers a date string that CAST cannot convert and any error raised while reading.
            MsgBox(ex.ToString)
            ' Returns whatever stock holds at the failure point: 0 if it happened before the loop,
            ' otherwise the sum of the rows already read, with nothing telling the caller the
            ' query failed.
            Return stock
        Finally
            ' Runs after every Return and after the Catch, so cnn reaches ser.Cerrar on each path.
            ser.Cerrar(cnn)
        End Try
    End Function
    ''' <summary>
    ''' Gives stock movement for codProducto up to and including Hastafecha, in one of two modes
    ''' chosen by desdeFecha. With an empty desdeFecha it gives a balance: PS.STOCKINICIAL plus
    ''' movements after PS.ULTIMOINVENTARIO, the same as CalcularStockAntesFecha except that the
    ''' upper bound is inclusive. With a non-empty desdeFecha it gives only the net movement
    ''' strictly after that date, with no starting stock. Example: purchases 30 and sales 45 in the
    ''' window give -15 in window mode; with STOCKINICIAL 100 and the same movements after
    ''' ULTIMOINVENTARIO, balance mode gives 85.
    ''' </summary>
    Public Function CalcularStockDesdeFecha(ByVal codProducto As Long, ByVal desdeFecha As String, ByVal Hastafecha As String, ByVal codEmpresa As Long, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long, Optional ByVal codSucursal As Long = 0) As Decimal
        Dim stock As Decimal
        ' Holds the head of the SELECT: either STOCKINICIAL followed by a trailing plus, or a bare
        ' SELECT so the expression opens directly with the purchase sum.
        Dim select1 As String
        ' Holds the caller's start date only in window mode; in balance mode it stays empty.
        Dim valorDesde As String = ""
        ' In Visual Basic, Nothing compares equal to an empty string, so both a Nothing and an
        ' empty desdeFecha select balance mode.
        If desdeFecha = "" Then
            ' desdeFecha is reused to hold a SQL fragment that is spliced after every movement
            ' date column. Here it compares against the row's own ULTIMOINVENTARIO, so each branch
            ' gets its own lower bound.
            desdeFecha = " > PS.ULTIMOINVENTARIO"
            ' The trailing plus is required because the purchase term that follows begins with
            ' ISNULL, not with an operator.
            select1 = " SELECT PS.STOCKINICIAL + "
        Else
            ' The caller's date string is saved before desdeFecha is overwritten with the
            ' fragment; it reaches the server only as the @PFECHADESDE value, never as text inside
            ' the query.
            valorDesde = desdeFecha
            ' The lower bound is strict and the upper bound is inclusive, so consecutive calls
            ' whose windows meet, one ending where the next starts, count each movement exactly
            ' once. Example: the windows (A, B] and (B, C] together cover (A, C] with no double
            ' counting.
            desdeFecha = " > CAST(@PFECHADESDE AS DATETIME)"
            ' Without STOCKINICIAL the result is a net change over the window and may be negative.
            select1 = " SELECT "
        End If
        Try
            ' As in CalcularStockAntesFecha, the connection is opened through ser inside Try, and
            ' Finally passes it to ser.Cerrar.
            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandTimeout = 0
            ' Added in both modes; in balance mode it carries an empty string, and the batch never
            ' references it because the fragment uses ULTIMOINVENTARIO.
            cmd.Parameters.AddWithValue("@PFECHADESDE", valorDesde)
            ' Nothing becomes an empty string so the parameter carries a value; like the start
            ' date, it is cast to DATETIME inside the batch, so its format follows the server
            ' session's date settings.
            cmd.Parameters.AddWithValue("@PFECHAHASTA", If(Hastafecha, ""))
            sql = ""
            ' Same eighteen terms and signs as CalcularStockAntesFecha, but each lower bound is
            ' the desdeFecha fragment and each upper bound is <= @FECHAHASTA. Tracing the bird
            ' terms: if a branch sends out 50 of CODPOLLO, the CODPOLLO row loses 50 in the
            ' outgoing-transfer term and regains 50 in the CODPOLLO-preparation term, netting 0.
            ' The CODPOLLITO row of that branch loses 50 in the CODPOLLITO-preparation term.
            ' PRODUCCIONPOLLODETALLE lines for either code are excluded from the subtraction by
            ' NOT IN.
            sql = " DECLARE" & vbTab & "@EMPRESA NUMERIC(9,0), " & vbCrLf & _
                    "               @CODPRODUCTO NUMERIC(18), " & vbCrLf & _
                    "               @FECHAHASTA DATETIME " & vbCrLf & _
                    "       SET     @EMPRESA = " & codEmpresa & vbCrLf & "       SET     @CODPRODUCTO = " & codProducto & vbCrLf & "       SET     @FECHAHASTA = CAST(@PFECHAHASTA AS DATETIME) " & select1 & vbCrLf & _
                    " /*COMPRA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(CD.CANTIDADCOMPRA) " & vbCrLf & _
                    " FROM COMPRAS C INNER JOIN COMPRASDETALLE CD ON C.CODCOMPRA = CD.CODCOMPRA " & vbCrLf & _
                    " WHERE C.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND CD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND C.FECHACOMPRA " & desdeFecha & " " & vbCrLf & _
                    " AND C.FECHACOMPRA <= @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*VENTAS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(VD.CANTIDADVENTA) " & vbCrLf & _
                    " FROM VENTAS V INNER JOIN VENTASDETALLE VD ON VD.CODVENTA = V.CODVENTA " & vbCrLf & _
                    " WHERE V.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND VD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND V.ESTADO = 0 " & vbCrLf & _
                    " AND V.FECHAVENTA " & desdeFecha & " " & vbCrLf & _
                    " AND V.FECHAVENTA <= @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*AJUSTE POSITIVO*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(AD.CANTIDADAJUSTE) " & vbCrLf & _
                    " FROM AJUSTE A INNER JOIN AJUSTEDETALLE AD ON AD.CODAJUSTE = A.CODAJUSTE " & vbCrLf & _
                    " WHERE A.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND AD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND A.TIPOAJUSTE = 1 " & vbCrLf & _
                    " AND A.FECHAAJUSTE " & desdeFecha & " " & vbCrLf & _
                    " AND A.FECHAAJUSTE <= @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*AJUSTE NEGATIVO*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(AD.CANTIDADAJUSTE) " & vbCrLf & _
                    " FROM AJUSTE A INNER JOIN AJUSTEDETALLE AD ON AD.CODAJUSTE = A.CODAJUSTE " & vbCrLf & _
                    " WHERE A.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND AD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND A.TIPOAJUSTE = 0 " & vbCrLf & _
                    " AND A.FECHAAJUSTE " & desdeFecha & " " & vbCrLf & _
                    " AND A.FECHAAJUSTE <= @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*TRANSFERENCIA DE SALIDA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                    " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                    " WHERE T.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND TD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA " & desdeFecha & " " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA <= @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*TRANSFERENCIA DE ENTRADA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                    " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                    " WHERE T.SUCURSALDESTINO = PS.CODSUCURSAL " & vbCrLf & _
                    " AND TD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA " & desdeFecha & " " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA <= @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*DEVOLUCION DE VENTA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(DD.CANTIDADDEVUELTA) " & vbCrLf & _
                    " FROM DEVOLUCION D INNER JOIN DEVOLUCIONDETALLE DD ON DD.CODDEVOLUCION = D.CODDEVOLUCION " & vbCrLf & _
                    " WHERE D.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND DD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND D.FECHADEVOLUCION " & desdeFecha & " " & vbCrLf & _
                    " AND D.FECHADEVOLUCION <= @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*DEVOLUCION DE COMPRA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(DD.CANTIDADDEVUELTA) " & vbCrLf & _
                    " FROM DEVOLUCIONCOMPRA D INNER JOIN DEVOLUCIONCOMPRADETALLE DD ON DD.CODDEVOLUCION = D.CODDEVOLUCION " & vbCrLf & _
                    " WHERE D.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND DD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND D.FECHADEVOLUCION " & desdeFecha & " " & vbCrLf & _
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
                    " AND OP.FECHAOP " & desdeFecha & " " & vbCrLf & _
                    " AND OP.FECHAOP <= @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*INGRESO DE PRODUCCION*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(IPD.CANTIDAD) " & vbCrLf & _
                    " FROM PRODUCCIONINGRESOPRODUCTO IP INNER JOIN PRODUCCIONINGRESOPRODUCTODET IPD ON IP.CODINGRESOPROTER = IPD.CODINGRESOPROTER " & vbCrLf & _
                    " WHERE IP.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND IPD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND IP.FECHACOMPROBANTE " & desdeFecha & " " & vbCrLf & _
                    " AND IP.FECHACOMPROBANTE <= @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*PRODUCCION DE POLLITOS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(PPD.CANTIDAD) " & vbCrLf & _
                    " FROM PRODUCCIONPOLLODETALLE PPD INNER JOIN PRODUCCIONPOLLO PP ON PP.CODPRODUCCION = PPD.CODPRODUCCION " & vbCrLf & _
                    " WHERE PP.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND PPD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND PPD.CODPRODUCTO NOT IN(" & CODPOLLITO & ", " & CODPOLLO & ") " & vbCrLf & _
                    " AND PPD.FECHA " & desdeFecha & " " & vbCrLf & _
                    " AND PPD.FECHA <= @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*PREPARACION PARA TRANSFERENCIA EN PRODUCCION DE POLLOS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                    " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                    " WHERE T.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND TD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND PS.CODPRODUCTO = " & CODPOLLO & " " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA " & desdeFecha & " " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA <= @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*PREPARACION PARA TRANSFERENCIA EN PRODUCCION DE POLLITOS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(TD.CANTIDADTRANFERENCIA) " & vbCrLf & _
                    " FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON TD.CODTRANSFERENCIA = T.CODTRANSFERENCIA " & vbCrLf & _
                    " WHERE T.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND PS.CODPRODUCTO = " & CODPOLLITO & " " & vbCrLf & _
                    " AND TD.CODPRODUCTO = " & CODPOLLO & " " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA " & desdeFecha & " " & vbCrLf & _
                    " AND T.FECHATRANSFERENCIA <= @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*PRODUCCION DEL MATADERO - COMPRA DE PRODUCTOS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(PMI.PESO) " & vbCrLf & _
                    " FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROINGRESO PMI ON PM.CODPRODUCCION = PMI.CODPRODUCCION " & vbCrLf & _
                    " INNER JOIN COMPRAS C ON C.CODCOMPRA = PMI.CODCOMPRA " & vbCrLf & _
                    " WHERE C.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND PMI.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND PMI.CODCOMPRA IS NOT NULL " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION " & desdeFecha & " " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION <= @FECHAHASTA), 0)  " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*PRODUCCION DEL MATADERO - TRANSFERENCIA DE PRODUCTOS*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(PMI.CANTIDAD) " & vbCrLf & _
                    " FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROINGRESO PMI ON PM.CODPRODUCCION = PMI.CODPRODUCCION " & vbCrLf & _
                    " INNER JOIN TRANFERENCIA TR ON TR.CODTRANSFERENCIA = PMI.CODTRANSFERENCIA " & vbCrLf & _
                    " WHERE TR.SUCURSALDESTINO = PS.CODSUCURSAL " & vbCrLf & _
                    " AND PMI.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND PMI.CODTRANSFERENCIA IS NOT NULL " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION " & desdeFecha & " " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION <= @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*PRODUCCION DEL MATADERO - SALIDA*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(PMS.CANTIDAD) " & vbCrLf & _
                    " FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROSALIDA PMS ON PM.CODPRODUCCION = PMS.CODPRODUCCION " & vbCrLf & _
                    " WHERE PM.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND PMS.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION " & desdeFecha & " " & vbCrLf & _
                    " AND PM.FECHAPRODUCCION <= @FECHAHASTA), 0) " & vbCrLf & _
                    " - " & vbCrLf & _
                    " /*ORDEN PRODUCCION*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(OPM.CANTIDAD) " & vbCrLf & _
                    " FROM ORDENPRODUCCIONDERIVADO OP " & vbCrLf & _
                    " INNER JOIN ORDENPRODUCCIONDERIVADODETALLE OPD ON OPD.CODORDENPRODUCCION = OP.CODORDENPRODUCCION " & vbCrLf & _
                    " INNER JOIN ORDENPRODUCCIONDERIVADOMATERIAPRIMA OPM ON OPD.CODORDENPRODUCCION = OPM.CODORDENPRODUCCION " & vbCrLf & _
                    " AND OPD.CODPRODUCTO = OPM.CODPRODUCTO " & vbCrLf & _
                    " WHERE OPM.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND OPM.CODPRODUCTOMATERIAPRIMA = PS.CODPRODUCTO " & vbCrLf & _
                    " AND OP.FECHAOP " & desdeFecha & " " & vbCrLf & _
                    " AND OP.FECHAOP <= @FECHAHASTA), 0) " & vbCrLf & _
                    " + " & vbCrLf & _
                    " /*INGRESO DE PRODUCCION*/ " & vbCrLf & _
                    " ISNULL((SELECT SUM(IPD.CANTIDAD) " & vbCrLf & _
                    " FROM PRODUCCIONDERIVADOINGRESOPRODUCTO IP INNER JOIN PRODUCCIONDERIVADOINGRESOPRODUCTODET IPD ON IP.CODINGRESOPROTER = IPD.CODINGRESOPROTER " & vbCrLf & _
                    " WHERE IP.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " AND IPD.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " AND IP.FECHACOMPROBANTE " & desdeFecha & " " & vbCrLf & _
                    " AND IP.FECHACOMPROBANTE <= @FECHAHASTA), 0) " & vbCrLf & _
                    " AS CANTIDADCALCULADA " & vbCrLf & _
                    " FROM PRODUCTOSUCURSAL PS INNER JOIN SUCURSAL S ON S.CODSUCURSAL = PS.CODSUCURSAL " & vbCrLf & _
                    " INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = PS.CODPRODUCTO " & vbCrLf & _
                    " WHERE P.CODEMPRESA = @EMPRESA " & vbCrLf & _
                    " AND P.CODPRODUCTO = @CODPRODUCTO "
            ' Same branch filter as the other method: 0 keeps every branch, and any other value is
            ' appended as a numeric literal to the outer WHERE.
            If codSucursal <> 0 Then
                sql = sql & " AND PS.CODSUCURSAL = " & codSucursal
            End If

            cmd.CommandText = sql
            ' Each row is one branch; in window mode a branch with no movement still yields a row,
            ' because ISNULL turns every empty sum into 0.
            dr = cmd.ExecuteReader
            ' Starts the accumulation at zero; with no rows, 0 is returned unchanged.
            stock = 0
            ' No rows means no PRODUCTOSUCURSAL row matched the company, product and optional
            ' branch.
            If dr.HasRows Then
                While dr.Read
                    ' In window mode branch totals can differ in sign. Example: +20 in one branch
                    ' and -35 in another give -15 overall.
                    stock += dr.Item("CANTIDADCALCULADA")
                End While
                ' dr is closed once every row has been added, ahead of the connection being handed
                ' to ser.Cerrar in Finally.
                dr.Close()
                Return stock
            Else
                Return stock
            End If
        Catch ex As Exception
            ' Any failure, including a start or end date string that CAST rejects, is shown as the
            ' full exception text and not rethrown.
            MsgBox(ex.ToString)
            ' stock is 0 if the failure came before the loop, otherwise the partial sum of the
            ' rows already read.
            Return stock
        Finally
            ' Runs on every path, after either Return or the Catch, handing cnn to ser.Cerrar.
            ser.Cerrar(cnn)
        End Try
    End Function
#End Region

End Class
