' Reads the data linked to a supplier purchase into DataTables kept on the class: card payments,
' credit notes, retentions and the purchase header. It also checks whether a cash closing exists,
' totals a supplier's cash purchases for the month, and moves a purchase to another payment order
' inside a transaction. Each reader opens a connection through ABD, clears the rows of its own
' class-level table, fills it, and closes the connection in Finally. The same table instance is
' returned every time, so a later call replaces the rows a caller already holds. The variables
' cnn, cmd, da, dr and sql are declared outside these methods and reused by all of them, so calls
' must not overlap.
Imports System.Data.SqlClient
Imports Funcion.Funcion
Imports BD
Imports System.Data.SqlTypes
Imports SentAuditoria
Partial Public Class FacturaAPagarProveedores

    ''' <summary>
    ''' Returns the card payment lines of a purchase with columns LINEA, CODTARJETA, TIPOTARJETA and
    ''' NUMERO. The inner join drops cards whose code has no row in TIPOTARJETA.
    ''' </summary>
    Public Function DsRecorrerTarjeta(ByVal CodigoCompra As Long) As DataTable

        Dim conec As ABD = New ABD

        cnn = conec.Abrir()
        ' Fill appends rows, so without this clear the rows from a previously read purchase would
        ' stay mixed in; the column schema from earlier fills is kept.
        dtTarjeta.Rows.Clear()
        sql = ""
        sql = "SELECT CT.CODPAGO AS LINEA, CT.CODTARJETA AS CODTARJETA, RTRIM(T.DESTARJETA) AS TIPOTARJETA, " & _
                "RTRIM(CT.NUMTARJETA) AS NUMERO  " & _
                "FROM COMPRASTARJETAS CT INNER JOIN TIPOTARJETA T ON CT.CODTARJETA = T.CODTARJETA " & _
                "WHERE CT.CODCOMPRA = " & CodigoCompra & " ORDER BY CODPAGO "

        ' The Catch below is empty, so any failure is silent and the caller gets the cleared or
        ' partly filled table.
        Try

            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtTarjeta)

        Catch ex As Exception
        Finally
            conec.Cerrar(cnn)
        End Try

        Return dtTarjeta


    End Function

    ''' <summary>
    ''' Returns the credit note numbers of a purchase, one row per payment line and ordered by it;
    ''' on error the message is shown and the table may be empty.
    ''' </summary>
    Public Function DsRecorrerNotaCredito(ByVal CodigoCompra As Long) As DataTable

        Dim conec As ABD = New ABD

        cnn = conec.Abrir()
        dtNotaCredito.Rows.Clear()
        sql = ""
        sql = "SELECT NC.CODPAGO AS LINEA, NC.NUMNOTACREDITO AS NUMERO " & _
                "FROM COMPRASNOTACREDITO NC WHERE NC.CODCOMPRA = " & CodigoCompra & " ORDER BY CODPAGO"

        Try

            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtNotaCredito)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            conec.Cerrar(cnn)
        End Try

        Return dtNotaCredito

    End Function

    ''' <summary>
    ''' Returns the retentions of a purchase by joining each purchase-retention link to its
    ''' retention payment and that payment's voucher type. FECHARET is formatted with style 103
    ''' (dd/mm/yyyy) as text.
    ''' </summary>
    Public Function DsRecorrerRetencion(ByVal CodigoCompra As Long) As DataTable

        Dim conec As ABD = New ABD

        cnn = conec.Abrir()
        dtRetencion.Rows.Clear()
        sql = ""
        sql = " SELECT CR.CODPAGO AS LINEA, " & _
                " TC.CODCOMPROBANTE AS CODCOMPROBANTERET, " & _
                " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTERET, " & _
                " RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTERET, " & _
                " CR.CODRETEN AS CODIGORET, " & _
                " RTRIM(PR.NUMRETEN) AS NUMERORET, " & _
                " CONVERT(VARCHAR(10),PR.FECHA,103) AS FECHARET " & _
                " FROM COMPRASRETENCION CR " & _
                " INNER JOIN PAGORETENCION PR ON PR.CODRETEN = CR.CODRETEN " & _
                " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = PR.CODCOMPROBANTE " & _
                " WHERE CR.CODCOMPRA = " & CodigoCompra & "  " & _
                " ORDER BY CODPAGO "

        Try

            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtRetencion)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            conec.Cerrar(cnn)
        End Try

        Return dtRetencion

    End Function

    ''' <summary>
    ''' Returns True when CAJACIERRE holds a closing for exactly that date, cash register and
    ''' company, meaning movements for that day are closed.
    ''' </summary>
    Public Function ExisteCierre(ByVal numCaja As Long, ByVal codEmpresa As Long, ByVal fechaMovimiento As String, ByVal nivel As Integer) As Boolean

        If nivel = 1 Then ' SI EL USUARIO ES CAJERO SE TOMA EN CUENTA EL NIVEL

            ExisteCierre = False
            ' Returns before any database access, so level 1 never sees a closing.
            Exit Function

        End If

        cnn = New SqlConnection
        cnn = ser.Abrir

        sql = ""
        ' The date string is cast by the server, so how day and month are read depends on the
        ' server's date settings. Equality with FECCIERRE only matches a closing stored with no
        ' time part.
        sql = "SELECT CC.NUMCIERRE FROM CAJACIERRE CC WHERE CC.FECCIERRE = " & _
                "CAST(@FECHAMOVIMIENTO AS DATETIME) AND CC.NUMCAJA = " & numCaja & _
                " AND CC.CODEMPRESA = " & codEmpresa & " "

        cmd = New SqlCommand
        cmd.Connection = cnn
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        ' A null date is sent as an empty string so the parameter always carries a value.
        cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechaMovimiento, ""))

        Try

            ' If the query throws, no assignment is made and the function returns its default
            ' False.
            dr = cmd.ExecuteReader()
            If dr.HasRows Then

                ExisteCierre = True

            Else

                ExisteCierre = False

            End If

        Catch ex As Exception

            MsgBox(ex.ToString)

        Finally

            If dr IsNot Nothing Then dr.Close()
            ' The command is shared, so its parameters are cleared to keep them from leaking into
            ' the next use.
            cmd.Parameters.Clear()
            ser.Cerrar(cnn)

        End Try

    End Function

    ''' <summary>
    ''' Returns one row with two totals of TOTALGRAVADA for the supplier's cash purchases
    ''' (MODALIDADPAGO 0) from non-exempt suppliers. The period runs from the first of the
    ''' purchase's month through FechaCompra and leaves out codCompra itself. TOTALGRAVADAOTRAMONEDA
    ''' converts purchases in other currencies with COTIZACION1; TOTALGRAVADAMONEDACOMPRA adds those
    ''' in codMoneda unconverted.
    ''' </summary>
    Public Function DsAcumuladoFacturasContado(ByVal CodProveedor As Long, ByVal FechaCompra As String, ByVal codMoneda As Long, ByVal codCompra As Long) As DataTable

        Dim conec As ABD = New ABD

        cnn = conec.Abrir()
        dtAcumulado.Rows.Clear()

        Dim fecha As String = ""
        Dim d As String = ""
        Dim m As String = ""
        ' Despite the names, d holds the month and m the year. For month 8 this builds "01/8/"
        ' followed by the year: the first day of the month in day/month/year order. CDate parses
        ' FechaCompra with the client culture.
        d = CDate(FechaCompra).Month
        m = CDate(FechaCompra).Year
        fecha = "01/" + d + "/" + m
        sql = ""

        ' The outer SUM has no GROUP BY, so exactly one row comes back even with no matches, and
        ' ISNULL turns those empty sums into 0. The subquery is independent of the outer rows.
        sql = " SELECT ISNULL(SUM(C.TOTALGRAVADA * C.COTIZACION1),0) AS TOTALGRAVADAOTRAMONEDA, " & _
                " ISNULL((SELECT SUM(C.TOTALGRAVADA) " & _
                " FROM COMPRAS C " & _
                " INNER JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = C.CODPROVEEDOR " & _
                " WHERE C.CODPROVEEDOR =  " & CodProveedor & " " & _
                " AND C.MODALIDADPAGO = 0 AND ISNULL(PR.EXENTO,0) = 0  " & _
                " AND C.CODMONEDA = " & codMoneda & " " & _
                " AND C.FECHACOMPRA BETWEEN CAST(@FECHAINICIO " & _
                " AS DATETIME)  AND CAST(@FECHACOMPRA AS DATETIME) " & _
                " AND C.CODCOMPRA <> " & codCompra & "),0) AS TOTALGRAVADAMONEDACOMPRA " & _
                " FROM COMPRAS C" & _
                " INNER JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = C.CODPROVEEDOR " & _
                " WHERE C.CODPROVEEDOR =  " & CodProveedor & " " & _
                " AND C.MODALIDADPAGO = 0 AND ISNULL(PR.EXENTO,0) = 0  " & _
                " AND C.CODMONEDA <> " & codMoneda & "  " & _
                " AND C.FECHACOMPRA BETWEEN CAST(@FECHAINICIO " & _
                " AS DATETIME)  AND CAST(@FECHACOMPRA AS DATETIME) " & _
                " AND C.CODCOMPRA <> " & codCompra & " "

        Try

            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            ' Both bounds are cast on the server and BETWEEN includes them.
            cmd.Parameters.AddWithValue("@FECHAINICIO", fecha)
            cmd.Parameters.AddWithValue("@FECHACOMPRA", If(FechaCompra, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dtAcumulado)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            conec.Cerrar(cnn)
        End Try

        Return dtAcumulado
    End Function

    ''' <summary>
    ''' Moves a purchase from its current payment order to nroOrdenPago in one transaction. The
    ''' batch updates the purchase, takes importe off the new order's SALDO and adds it back to the
    ''' old one. It then deletes the old order if no other purchase of the company still points to
    ''' it, writes an audit record and commits. Returns True only after a successful commit.
    ''' </summary>
    Public Function ReemplazarOrdenPago(ByVal codCompra As Long, ByVal codSucursal As Long, ByVal codComprobante As Long, ByVal codProveedor As String, ByVal numero As String, ByVal fechaMovimiento As String, _
                                         ByVal fechaProceso As String, ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                                         ByVal importe As String, ByVal nroOrdenPago As Long, ByVal importeOrdenPago As String, codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim dtNumOrden As DataTable = New DataTable
        Dim dtCaja As DataTable = New DataTable
        Dim dtArqueo As DataTable = New DataTable
        Dim dtDatosMovimiento As DataTable = New DataTable
        Dim conec As ABD = New ABD
        cnn = conec.Abrir()

        conec.Abrir(cnn)
        ' The transaction is named so the Rollback below can target it by that name.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ReemplazarOrdenPago")
        Dim cmdEliminar As SqlCommand = cnn.CreateCommand()
        cmdEliminar.Connection = cnn
        cmdEliminar.Transaction = myTrans

        Try

            sql = ""
            ' The old order number has to be read before the UPDATE that follows. Read afterwards,
            ' it would equal nroOrdenPago, the two balance changes would cancel, and the new order
            ' could be deleted.
            sql = "DECLARE @NROORDEN NUMERIC(25) " & _
                " SET @NROORDEN = (SELECT NROORDEN FROM COMPRAS WHERE CODCOMPRA = " & codCompra & ") "

            sql = sql & vbCrLf & " UPDATE COMPRAS SET NROORDEN = " & nroOrdenPago & " WHERE CODCOMPRA = " & codCompra & " "
            ' Example: with importe 500, a new order with SALDO 1000 drops to 500 while the old
            ' order's SALDO rises by 500.
            sql = sql & vbCrLf & " UPDATE ORDENPAGO SET SALDO = SALDO - @IMPORTE  WHERE NROORDEN = " & nroOrdenPago & " AND CODEMPRESA = " & codEmpresa & " "
            sql = sql & vbCrLf & " UPDATE ORDENPAGO SET SALDO = SALDO + @IMPORTE  WHERE NROORDEN = @NROORDEN AND CODEMPRESA = " & codEmpresa & " "
            ' The purchase being moved is left out of the check, so the old order is deleted only
            ' when this purchase was its last.
            sql = sql & vbCrLf & " IF NOT EXISTS(SELECT CODCOMPRA FROM COMPRAS " & _
                                     vbCrLf & " WHERE NROORDEN  = @NROORDEN AND CODEMPRESA = " & codEmpresa & " AND CODCOMPRA <> " & codCompra & ") " & _
                                     vbCrLf & " BEGIN " & _
                                     vbCrLf & "   DELETE FROM ORDENPAGO WHERE NROORDEN = @NROORDEN AND CODEMPRESA = " & codEmpresa & " " & _
                                     vbCrLf & " END "

            cmdEliminar.CommandText = sql
            ' importe arrives as text and is converted by the server to the SALDO column type in
            ' both updates.
            cmdEliminar.Parameters.AddWithValue("@IMPORTE", If(importe, ""))
            cmdEliminar.ExecuteNonQuery()
            cmdEliminar.Parameters.Clear()
            ' The audit record gets cmdEliminar, which is bound to myTrans, so the audit call runs
            ' on the same connection and transaction. An exception from it sends control to the
            ' Catch and the rollback.
            auditoria.InsertarMovimiento("Reemplazo de Orden Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                  sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                  numero & " Proveedor  = " & sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", codProveedor, codEmpresa), _
                  sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa), cotizacion1, cotizacion2, _
                  fechaMovimiento, Now.ToShortDateString, "NºOP= " & nroOrdenPago & "" & "", "Importe Compra= " & importe & " Importe OP= " & importeOrdenPago, 0, _
                  0, 1, 0, codUsuario, codEmpresa, cmdEliminar)

            myTrans.Commit()

            ReemplazarOrdenPago = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Every path through this handler returns False. Exit Function still runs the Finally,
            ' so the connection is closed.
            Try

                myTrans.Rollback("ReemplazarOrdenPago")

            Catch ex2 As Exception

                If myTrans.Connection IsNot Nothing Then

                    ReemplazarOrdenPago = False
                    Exit Function

                End If

            End Try

            ReemplazarOrdenPago = False

        Finally
            cmdEliminar.Parameters.Clear()
            conec.Cerrar(cnn)
        End Try

    End Function

    ''' <summary>
    ''' Returns the header of one purchase with the descriptions of its supplier, currency, branch,
    ''' voucher type, responsible and user. Those joins are inner, so the purchase is missing from
    ''' the result if any of those rows is absent. Cost center and expense detail are optional and
    ''' default to blank or 0. IMPORTEORDENPAGO is 0 when the purchase has no payment order.
    ''' </summary>
    Public Function DsRecorrerDatosCompra(ByVal CodigoCompra As Long, ByVal codEmpresa As Long) As DataTable

        Dim conec As ABD = New ABD

        cnn = conec.Abrir()
        dtDatosCompra.Rows.Clear()
        sql = ""
        ' The company code is put into a batch variable once so that the payment order subquery
        ' and the outer WHERE use the same value.
        sql = " DECLARE @CODEMPRESA NUMERIC(9) " & _
              " SET @CODEMPRESA = " & codEmpresa & "  " & _
                " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, " & _
                "CONVERT(VARCHAR(10), C.FECHACOMPRA,103) AS FECHACOMPRA, " & _
                " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, C.COTIZACION1, " & _
                " C.COTIZACION2, C.NUMCOMPRA,ISNULL(C.CODCENTRO,0) AS CODCENTRO, " & _
                " ISNULL(RTRIM(CC.NUMCENTRO),'') AS NUMCENTRO, ISNULL(RTRIM(CC.DESCENTRO),'') AS DESCENTRO, " & _
                " CONVERT(VARCHAR(10),C.FECGRA,103) AS FECGRA, ISNULL(C.ESTADO,0) AS ESTADO, " & _
                " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & _
                " ISNULL(C.CODTIPOGASTODET,0) AS CODTIPOGASTODET, " & _
                " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, (RTRIM(P.APELLIDO)+ ' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & _
                " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
                " ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS NUMTIPOGASTODET, ISNULL(RTRIM(TG.DESTIPOGASTODET),'') AS DESTIPOGASTODET, " & _
                " C.NROORDEN AS NUMORDENPAGO, " & _
                " ISNULL((SELECT OP.IMPORTE FROM ORDENPAGO OP WHERE C.NROORDEN = OP.NROORDEN AND OP.CODEMPRESA = " & _
                " @CODEMPRESA ),0) AS IMPORTEORDENPAGO, " & _
                " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, ISNULL(C.MODALIDADPAGO,0) AS MODALIDADPAGO, " & _
                " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE,ISNULL(C.NROTIMBRADO,'') AS TIMBRADO , " & _
                " RTRIM(C.OBSERVACION) AS OBSERVACION, " & _
                " ISNULL(CONVERT(VARCHAR(10),C.FECHAPROCESO,103),'') AS FECHAPROCESO, ISNULL(IMPORTERETENCION,0) AS IMPORTERETENCION, " & _
                " RTRIM(US.DESUSUARIO) AS USUARIO " & _
                " FROM COMPRAS C " & _
                " INNER JOIN PROVEEDOR P  ON C.CODPROVEEDOR = P.CODPROVEEDOR " & _
                " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
                " INNER JOIN SUCURSAL S ON C.CODSUCURSAL  = S.CODSUCURSAL " & _
                " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE =  TC.CODCOMPROBANTE " & _
                " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & _
                " INNER JOIN USUARIO US ON C.CODUSUARIO = US.CODUSUARIO " & _
                " AND C.CODEMPRESA = US.CODEMPRESA " & _
                " LEFT OUTER JOIN CENTROCOSTO CC ON CC.CODCENTRO = C.CODCENTRO " & _
                " LEFT OUTER JOIN TIPOGASTODET TG ON TG.CODTIPOGASTODET = C.CODTIPOGASTODET " & _
                " WHERE C.CODEMPRESA =  @CODEMPRESA " & _
                " AND C.CODCOMPRA =  " & CodigoCompra & " "

        Try

            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatosCompra)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            conec.Cerrar(cnn)
        End Try

        Return dtDatosCompra
    End Function

End Class
