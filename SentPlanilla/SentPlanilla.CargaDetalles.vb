' Loads the detail rows of one planilla, identified by its code, into a new DataTable named
' "Planilla", using SQL Server queries. Each method follows the same steps: it opens a connection
' with ser.Abrir, stores it and the query text in the class fields sqlc and sql, binds @codigo on
' the shared cmd, and fills the table through a new adapter in da. In the Finally block it clears
' the parameters and closes the connection with ser.Cerrar. All three methods overwrite these
' shared fields, so calls on one instance must run one at a time.
Imports System.Data.SqlClient
Partial Public Class SentPlanilla


    'Cargar Detallado por Formas de  Pago
    Public Function CargarDetalleTableFormaPago(ByVal codigo As Long) As DataTable
        Dim dt As New DataTable("Planilla")
        dt.Rows.Clear()
        ' The connection is opened before the Try, so if this call fails the error propagates and
        ' the Finally block's Cerrar never runs.
        sqlc = ser.Abrir()
        sql = ""
        ' Returns one row per payment-form line of the planilla. The LEFT JOINs to CAJA and
        ' TIPOEGRESO keep lines that have no cash box or concept, and ISNULL turns those columns
        ' into 0 or ''. The INNER JOINs to USUARIO, MONEDA and PROVEEDOR drop any line whose
        ' referenced row is missing.
        sql = "SELECT (TP.CODTIPOPAGO) AS CODTIPOPAGO, ISNULL(TP.NUMTIPOPAGO,'') AS NUMTIPOPAGO,  " & vbCrLf & _
" ISNULL(TP.DESTIPOPAGO,'') AS DESTIPOPAGO, " & vbCrLf & _
" /*ISNULL(PL.CODPLANILLA,0) AS CODPLANILLA, ISNULL(PL.NUMPLANILLA,0) AS NUMPLANILLA,*/ " & vbCrLf & _
" /*ISNULL(U.CODUSUARIO,0) AS CODUSUARIO, ISNULL(U.DESUSUARIO,0) AS USUARIO, */" & vbCrLf & _
" ISNULL(CA.NUMCAJA,0) AS NUMCAJA, ISNULL(CA.NUMEROCAJA,'') AS NUMEROCAJA,  " & vbCrLf & _
" ISNULL((TPE.CODTIPOEGRESO),0) AS CODCONCEPTO, ISNULL(TPE.NUMTIPOEGRESO,'') AS NUMCONCEPTO,  " & vbCrLf & _
" ISNULL(TPE.DESTIPOEGRESO,'') AS DESCONCEPTO, ISNULL(PLP.IMPORTE,0) AS IMPORTE,  " & vbCrLf & _
" (PLP.FECGRA) AS FECGRA, PL.COTIZACION1 AS COTIZACION1, PL.COTIZACION2 AS COTIZACION2, " & vbCrLf & _
" PL.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, M.DESMONEDA AS DESMONEDA, " & vbCrLf & _
" P.CODPROVEEDOR AS CODPROVEEDOR, P.NUMPROVEEDOR AS NUMPROVEEDOR, RTRIM(P.NOMBRE)+' '+RTRIM(P.APELLIDO) AS PROVEEDOR " & vbCrLf & _
" FROM PLANILLAFORMAPAGO PLP " & vbCrLf & _
" INNER JOIN TIPOPAGO TP ON PLP.CODTIPOPAGO = TP.CODTIPOPAGO " & vbCrLf & _
" INNER JOIN PLANILLA PL ON PLP.CODPLANILLA = PL.CODPLANILLA " & vbCrLf & _
" INNER JOIN USUARIO U ON PLP.CODUSUARIO = U.CODUSUARIO  " & vbCrLf & _
" LEFT JOIN CAJA CA ON PLP.NUMCAJA = CA.NUMCAJA  " & vbCrLf & _
" INNER JOIN MONEDA M ON PL.CODMONEDA = M.CODMONEDA " & vbCrLf & _
" LEFT JOIN TIPOEGRESO TPE ON PLP.CODTIPOEGRESO = TPE.CODTIPOEGRESO  " & vbCrLf & _
" INNER JOIN PROVEEDOR P ON PLP.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
" --INNER JOIN PLANILLADETALLE PD ON PL.CODPLANILLA = PD.CODPLANILLA  " & vbCrLf & _
" WHERE PLP.CODPLANILLA = @codigo "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' cmd is shared with the other loaders, so any parameter left over from an earlier
            ' query is removed before @codigo is added.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@codigo", codigo)
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            ' The bare Throw rethrows the exception with its stack trace intact, and the Finally
            ' block still runs.
            Throw
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        ' When no rows match, the returned table still has the query's columns but holds no rows.
        Return dt
    End Function


    'Cargar Detallados por Cuotas  y Documentos a Pagar
    Public Function CargarDetalleTable2(ByVal codigo As Long) As DataTable
        Dim dt As New DataTable("Planilla")
        dt.Rows.Clear()
        sqlc = ser.Abrir()
        sql = ""
        ' Returns one row per installment. TOTAL is the balance minus the retention, so SALDO 1000
        ' with IMPORTERETENCION 100 gives 900. A MODALIDADPAGO of 1 maps to 'CRE', and any other
        ' value, including NULL, maps to 'CON'. Because of the join to ORDENPAGO, a purchase with
        ' several payment orders repeats its rows, and a purchase with none is left out.
        sql = "SELECT C.CODCOMPRA AS CODCOMPRA, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, " & vbCrLf & _
"PLA.NUMEROCUOTA AS CUOTA, PLA.IMPORTE AS IMPORTECUOTA, " & vbCrLf & _
"PLA.IMPORTERETENCION AS IMPORTERETENCION, PLA.SALDO AS SALDO," & vbCrLf & _
"RTRIM(P.APELLIDO)+' '+RTRIM(P.NOMBRE) AS PROVEEDOR," & vbCrLf & _
"PLA.PORCENRETEN AS RETEN, OP.NROORDEN, C.CODPROVEEDOR, " & vbCrLf & _
"PLA.SALDO-PLA.IMPORTERETENCION AS TOTAL, " & vbCrLf & _
"case MODALIDADPAGO WHEN 1 THEN 'CRE' ELSE 'CON' END AS  MODALIDADPAGO" & vbCrLf & _
", 0 as EFECTIVO, (MODALIDADPAGO) MODALIDADPAGO2, pla.numerocuota" & vbCrLf & _
"FROM COMPRAS C JOIN  PLANILLADETALLE PLA ON  PLA.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
"JOIN ORDENPAGO OP ON OP.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
" JOIN PROVEEDOR P ON PLA.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
"WHERE PLA.CODPLANILLA = @codigo "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@codigo", codigo)
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            Throw
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function


    ''' <summary>
    ''' Builds the retention and credit-note lines for the planilla's details, shaped with the same
    ''' column names as the payment-form table.
    ''' </summary>
    Public Function CargarRetencion(ByVal codigo As Long) As DataTable
        Dim dt As New DataTable("Planilla")
        dt.Rows.Clear()
        sqlc = ser.Abrir()
        sql = ""
        ' The first branch returns one 'RET' row for each detail whose retention is above zero.
        ' The second branch returns an 'NC' row for each return recorded on that same purchase,
        ' but it also requires a retention above zero, so a return only shows up when its detail
        ' has a retention. Both branches cast the amount to VARCHAR and fill the cash box and
        ' concept columns with 0 and '' so that UNION ALL can line them up by position. The ORDER
        ' BY sorts the combined rows by supplier.
        sql = "SELECT C.CODCOMPRA, C.NUMCOMPRA," & vbCrLf & _
"TP.CODTIPOPAGO, TP.NUMTIPOPAGO, " & vbCrLf & _
"M.CODMONEDA, M.NUMMONEDA, " & vbCrLf & _
"P.COTIZACION1, P.COTIZACION2, " & vbCrLf & _
"CAST(PD.IMPORTERETENCION AS VARCHAR) AS IMPORTE, 0 AS NUMCAJA," & vbCrLf & _
"'' AS NUMEROCAJA," & vbCrLf & _
"0 AS CODCONCEPTO," & vbCrLf & _
"'' AS DESCONCEPTO," & vbCrLf & _
"RTRIM(PR.APELLIDO) + ' ' +RTRIM(PR.NOMBRE) AS PROVEEDOR," & vbCrLf & _
"PD.NUMEROCUOTA AS CUOTA," & vbCrLf & _
"PR.CODPROVEEDOR AS CODPROVEEDOR," & vbCrLf & _
"CASE MODALIDADPAGO WHEN 1 THEN 'CRE' ELSE 'CON' END AS MODALIDADPAGO" & vbCrLf & _
"FROM MONEDA M" & vbCrLf & _
"JOIN PLANILLA P ON M.CODMONEDA = P.CODMONEDA" & vbCrLf & _
"JOIN PLANILLADETALLE PD ON PD.CODPLANILLA = P.CODPLANILLA" & vbCrLf & _
"JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = PD.CODPROVEEDOR" & vbCrLf & _
"JOIN COMPRAS C ON C.CODCOMPRA = PD.CODCOMPRA" & vbCrLf & _
"JOIN TIPOPAGO TP ON TP.NUMTIPOPAGO ='RET'" & vbCrLf & _
"WHERE PD.IMPORTERETENCION > 0" & vbCrLf & _
"AND P.CODPLANILLA = @codigo" & vbCrLf & _
"UNION ALL" & vbCrLf & _
"SELECT C.CODCOMPRA, C.NUMCOMPRA," & vbCrLf & _
"TP.CODTIPOPAGO, TP.NUMTIPOPAGO, " & vbCrLf & _
"M.CODMONEDA, M.NUMMONEDA, " & vbCrLf & _
"P.COTIZACION1, P.COTIZACION2, " & vbCrLf & _
"CAST(DC.TOTALDEVOLUCION AS VARCHAR) AS IMPORTE, 0 AS NUMCAJA," & vbCrLf & _
"'' AS NUMEROCAJA," & vbCrLf & _
"0 AS CODCONCEPTO," & vbCrLf & _
"'' AS DESCONCEPTO," & vbCrLf & _
"RTRIM(PR.APELLIDO) + ' ' +RTRIM(PR.NOMBRE) AS PROVEEDOR," & vbCrLf & _
"PD.NUMEROCUOTA AS CUOTA," & vbCrLf & _
"PR.CODPROVEEDOR AS CODPROVEEDOR," & vbCrLf & _
"CASE MODALIDADPAGO WHEN 1 THEN 'CRE' ELSE 'CON' END AS MODALIDADPAGO" & vbCrLf & _
"FROM MONEDA M" & vbCrLf & _
"JOIN PLANILLA P ON M.CODMONEDA = P.CODMONEDA" & vbCrLf & _
"JOIN PLANILLADETALLE PD ON PD.CODPLANILLA = P.CODPLANILLA" & vbCrLf & _
"JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = PD.CODPROVEEDOR" & vbCrLf & _
"JOIN COMPRAS C ON C.CODCOMPRA = PD.CODCOMPRA" & vbCrLf & _
"INNER JOIN DEVOLUCIONCOMPRA DC ON DC.CODCOMPRA = C.CODCOMPRA" & vbCrLf & _
"JOIN TIPOPAGO TP ON TP.NUMTIPOPAGO = 'NC'" & vbCrLf & _
"WHERE PD.IMPORTERETENCION > 0" & vbCrLf & _
"AND P.CODPLANILLA = @codigo" & vbCrLf & _
"ORDER BY CODPROVEEDOR "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@codigo", codigo)
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            Throw
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

End Class
