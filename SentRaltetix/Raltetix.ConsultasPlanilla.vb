' Reads a payment sheet for one supplier and branch: its payment and retention lines, the
' purchases with unpaid installments, and the payment forms recorded for it. Each method with a
' body follows the same order. It stores the connection returned by ser.Abrir in the shared cnn
' field, puts its query text in sql, binds @codproveedor, @numplanilla and @codsucursal, and
' returns the reader it also keeps in dr. Because cnn, cmd, sql and dr are fields shared by the
' class, each call replaces what the previous one left there, so a caller should finish one reader
' before starting the next query.
Imports System.Data.SqlClient
Partial Public Class Raltetix

    ''' <summary>
    ''' Returns the sheet's payment lines from two UNION ALL branches with the same 15 columns,
    ''' matched by position. The '' and 0 literals in the first branch line it up with the bank and
    ''' cheque columns of the second. The retention branch sums IMPORTERETENCION, and its HAVING
    ''' drops the row when that total is not positive, so it gives zero or one row. The cheque
    ''' branch has aggregates but no GROUP BY, so it always gives exactly one row, with NULL columns
    ''' when nothing matches.
    ''' </summary>
    Public Function Raltetix_FormaPagoPL_Hasta_23092021(codproveedor As Long, numplanilla As String, codsucursal As Long) As SqlDataReader
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        sql = " "
        ' The cheque type depends on the sheet's currency: NUMMONEDA 'GS' joins the 'CHE' type and
        ' 'DL' joins 'CHE01'. For any other currency no TIPOPAGO row joins, and the one row the
        ' branch returns holds NULLs. FECHAVENCIMIENTO uses style 103, so it comes back as
        ' dd/mm/yyyy text. The CUENTABANCARIA join adds no columns and only requires that the
        ' debit's account exists.
        sql = " select '' NUMBANCO, '' BANCO, 
 RTRIM(LTRIM(max(M.NUMMONEDA))) NUMMONEDA, RTRIM(LTRIM(max(M.DESMONEDA))) DESMONEDA, max(M.CODMONEDA) CODMONEDA, 
 '' NUMEROCHEQUE, MAX(P.COTIZACION1) COTIZACION1, MAX(P.COTIZACION2) COTIZACION2, 
 '' BENEFICIARIO, '' FECHAVENCIMIENTO, 0 CODBANCO,
 SUM(PD.IMPORTERETENCION) AS IMPORTE, RTRIM(MAX(TP.NUMTIPOPAGO)) NUMTIPOPAGO, MAX(TP.CODTIPOPAGO) CODTIPOPAGO, RTRIM(MAX(TP.desTIPOPAGO)) DESTIPOPAGO 
 from PLANILLA p inner join PLANILLADETALLE pd oN P.CODPLANILLA = PD.CODPLANILLA  INNER JOIN DEBITOS D ON D.CODPLANILLA = P.CODPLANILLA AND D.CODPROVEEDOR = PD.CODPROVEEDOR 
 INNER JOIN BANCO B ON B.CODBANCO = D.CODBANCO 
 INNER JOIN TIPOPAGO TP ON TP.NUMTIPOPAGO = 'RET' 
 INNER JOIN MONEDA M ON M.CODMONEDA = P.CODMONEDA 
 WHERE pd.CODPROVEEDOR = @codproveedor and p.NUMPLANILLA = @numplanilla and p.CODSUCURSAL = @codsucursal AND D.ANULADO = 0 HAVING SUM(pd.IMPORTERETENCION) > 0 
 UNION ALL 
 select RTRIM(LTRIM(max(b.NUMBANCO))) NUMBANCO, RTRIM(LTRIM(max(B.DESBANCO))) BANCO,  
 RTRIM(LTRIM(max(M.NUMMONEDA))) NUMMONEDA, RTRIM(LTRIM(max(M.DESMONEDA))) DESMONEDA, max(M.CODMONEDA) CODMONEDA, 
 RTRIM(LTRIM(max(D.NUMBOLETA))) NUMEROCHEQUE, MAX(P.COTIZACION1) COTIZACION1, MAX(P.COTIZACION2) COTIZACION2, 
 RTRIM(LTRIM(max(D.NOMBREBENE))) BENEFICIARIO, CONVERT(VARCHAR(10), max(D.FECHAVENCIMIENTO), 103) FECHAVENCIMIENTO, MAX(D.CODBANCO) CODBANCO, 
 max(D.IMPORTE)  IMPORTE, RTRIM(MAX(TP.NUMTIPOPAGO)) NUMTIPOPAGO, MAX(TP.CODTIPOPAGO) CODTIPOPAGO, RTRIM(MAX(TP.desTIPOPAGO)) DESTIPOPAGO 
 from PLANILLA p inner join PLANILLADETALLE pd oN P.CODPLANILLA = PD.CODPLANILLA 
 INNER JOIN DEBITOS D ON D.CODPLANILLA = P.CODPLANILLA AND D.CODPROVEEDOR = PD.CODPROVEEDOR 
  inner join CUENTABANCARIA cb on cb.NUMCUENTA = D.NUMCUENTA  
 INNER JOIN BANCO B ON B.CODBANCO = D.CODBANCO 
 INNER JOIN MONEDA M ON M.CODMONEDA = P.CODMONEDA 
 INNER JOIN TIPOPAGO TP ON (TP.NUMTIPOPAGO = 'CHE' AND M.NUMMONEDA = 'GS') OR (TP.NUMTIPOPAGO = 'CHE01' AND M.NUMMONEDA = 'DL') 
 WHERE pd.CODPROVEEDOR = @codproveedor and p.NUMPLANILLA = @numplanilla and p.CODSUCURSAL = @codsucursal"

        cmd = New SqlClient.SqlCommand(sql, cnn)
        cmd.Parameters.AddWithValue("@codproveedor", codproveedor)
        ' A Nothing sheet number is bound as an empty string, so the parameter always carries a
        ' value.
        cmd.Parameters.AddWithValue("@numplanilla", If(numplanilla, ""))
        cmd.Parameters.AddWithValue("@codsucursal", codsucursal)
        ' The reader is returned open, and the caller must read it and close it. In the shown
        ' code, only the next call to Raltetix_FormaPagoPL closes it.
        dr = cmd.ExecuteReader
        Return dr
    End Function
    ''' <summary>
    ''' Uses the same 15-column shape, but the retention branch's HAVING includes 2 = 0 and so never
    ''' returns a row. The reader therefore always holds exactly the single row of the cheque
    ''' branch. That branch takes the 'CHE' payment type whatever the currency and does not filter
    ''' debits on ANULADO, so every debit joined to the sheet and supplier feeds its MAX values.
    ''' </summary>
    Public Function Raltetix_FormaPagoPL(codproveedor As Long, numplanilla As String, codsucursal As Long) As SqlDataReader
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        sql = " "
        sql = " select '' NUMBANCO, '' BANCO, 
 RTRIM(LTRIM(max(M.NUMMONEDA))) NUMMONEDA, RTRIM(LTRIM(max(M.DESMONEDA))) DESMONEDA, max(M.CODMONEDA) CODMONEDA, 
 '' NUMEROCHEQUE, MAX(P.COTIZACION1) COTIZACION1, MAX(P.COTIZACION2) COTIZACION2, 
 '' BENEFICIARIO, '' FECHAVENCIMIENTO, 0 CODBANCO,
 SUM(PD.IMPORTERETENCION) AS IMPORTE, RTRIM(MAX(TP.NUMTIPOPAGO)) NUMTIPOPAGO, MAX(TP.CODTIPOPAGO) CODTIPOPAGO, RTRIM(MAX(TP.desTIPOPAGO)) DESTIPOPAGO 
 from PLANILLA p inner join PLANILLADETALLE pd oN P.CODPLANILLA = PD.CODPLANILLA  INNER JOIN DEBITOS D ON D.CODPLANILLA = P.CODPLANILLA AND D.CODPROVEEDOR = PD.CODPROVEEDOR 
 INNER JOIN BANCO B ON B.CODBANCO = D.CODBANCO 
 INNER JOIN TIPOPAGO TP ON TP.NUMTIPOPAGO = 'RET' 
 INNER JOIN MONEDA M ON M.CODMONEDA = P.CODMONEDA 
 WHERE pd.CODPROVEEDOR = @codproveedor and p.NUMPLANILLA = @numplanilla and p.CODSUCURSAL = @codsucursal AND D.ANULADO = 0 HAVING SUM(pd.IMPORTERETENCION) > 0 AND 2 = 0/*POR SI EN ALGUN MOMENTO SE NECESITA OTRA VEZ ESTE JOIN DESCOMENTEN NOMAS*/
  AND (SELECT COUNT(CODPLANILLA)FROM PLANILLAFORMAPAGO WHERE CODPLANILLA =  max(P.CODPLANILLA)) = 0 
 UNION ALL 
 select RTRIM(LTRIM(max(b.NUMBANCO))) NUMBANCO, RTRIM(LTRIM(max(B.DESBANCO))) BANCO,  
 RTRIM(LTRIM(max(M.NUMMONEDA))) NUMMONEDA, RTRIM(LTRIM(max(M.DESMONEDA))) DESMONEDA, max(M.CODMONEDA) CODMONEDA, 
 RTRIM(LTRIM(max(D.NUMBOLETA))) NUMEROCHEQUE, MAX(P.COTIZACION1) COTIZACION1, MAX(P.COTIZACION2) COTIZACION2, 
 RTRIM(LTRIM(max(D.NOMBREBENE))) BENEFICIARIO, CONVERT(VARCHAR(10), max(D.FECHAVENCIMIENTO), 103) FECHAVENCIMIENTO, MAX(D.CODBANCO) CODBANCO, 
 max(D.IMPORTE)  IMPORTE, RTRIM(MAX(TP.NUMTIPOPAGO)) NUMTIPOPAGO, MAX(TP.CODTIPOPAGO) CODTIPOPAGO, RTRIM(MAX(TP.desTIPOPAGO)) DESTIPOPAGO 
 from PLANILLA p inner join PLANILLADETALLE pd oN P.CODPLANILLA = PD.CODPLANILLA 
 INNER JOIN DEBITOS D ON D.CODPLANILLA = P.CODPLANILLA AND D.CODPROVEEDOR = PD.CODPROVEEDOR 
  inner join CUENTABANCARIA cb on cb.NUMCUENTA = D.NUMCUENTA  
 INNER JOIN BANCO B ON B.CODBANCO = D.CODBANCO 
 INNER JOIN MONEDA M ON M.CODMONEDA = P.CODMONEDA 
 INNER JOIN TIPOPAGO TP ON TP.NUMTIPOPAGO = 'CHE' 
  /*OR (SELECT COUNT(CODTIPOPAGO)FROM PLANILLAFORMAPAGO WHERE CODPLANILLA = P.CODPLANILLA AND CODPROVEEDOR = @codproveedor AND TRANSFERENCIA = 1 ) > 0*/ 
 WHERE pd.CODPROVEEDOR = @codproveedor and p.NUMPLANILLA = @numplanilla and p.CODSUCURSAL = @codsucursal"

        ' Closes whatever reader an earlier query left in dr. On the first call dr may still be
        ' Nothing, and the empty Catch absorbs that exception as well as any failure while
        ' closing.
        Try
            dr.Close()
        Catch ex As Exception
        End Try
        cmd = New SqlClient.SqlCommand(sql, cnn)
        cmd.Parameters.AddWithValue("@codproveedor", codproveedor)
        cmd.Parameters.AddWithValue("@numplanilla", If(numplanilla, ""))
        cmd.Parameters.AddWithValue("@codsucursal", codsucursal)
        ' Keeping the new reader in dr is what lets the next call to this method close it before
        ' running again.
        dr = cmd.ExecuteReader
        Return dr
    End Function

    Public Function Raltetix_FormaPagoPL_bkp(codproveedor As Long, numplanilla As String, codsucursal As Long) As SqlDataReader

    End Function

    ''' <summary>
    ''' Lists the sheet's purchases for the supplier where the installment named on the detail line
    ''' still has a positive SALDOCUOTA. IMPORTEDEBITO is that outstanding balance, not the original
    ''' installment amount. Matching FACTURAPAGAR on both CODCOMPRA and NUMEROCUOTA gives one row
    ''' per detail line, and installments already paid down to zero drop out. Example: a detail line
    ''' for installment 2 with 150 still owing gives one row with NUMEROCUOTA 2 and IMPORTEDEBITO
    ''' 150.
    ''' </summary>
    Public Function Raltetix_FacturaAfectadaPL(Codproveedor As Long, numplanila As String, codsucursal As Long) As SqlDataReader
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        sql = " "
        sql = " SELECT RTRIM(LTRIM(c.NUMCOMPRA)) NUMCOMPRA, c.codcompra CODCOMPRA, 
 RTRIM(LTRIM(TC.NUMTIPOCOMPRO)) NUMTIPOCOMPRO, RTRIM(LTRIM(TC.DESCOMPROBANTE)) DESCOMPROBANTE, 
 C.CODMONEDA CODMONEDADEBITO, RTRIM(M.NUMMONEDA) NUMMONEDADEB, 
 FP.NUMEROCUOTA NUMEROCUOTA, FP.SALDOCUOTA IMPORTEDEBITO, c.cotizacion1 COTIZACION1DEBITO 
 FROM  PLANILLA p 
 inner join PLANILLADETALLE pd oN PD.CODPLANILLA = P.CODPLANILLA 
 INNER JOIN COMPRAS C ON C.CODCOMPRA = PD.CODCOMPRA 
 INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE 
 INNER JOIN MONEDA M ON M.CODMONEDA = P.CODMONEDA 
 INNER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA  
 WHERE pd.CODPROVEEDOR = @codproveedor AND FP.SALDOCUOTA > 0 AND FP.NUMEROCUOTA = PD.NUMEROCUOTA  and p.NUMPLANILLA = @numplanilla and p.CODSUCURSAL = @codsucursal"

        cmd = New SqlClient.SqlCommand(sql, cnn)
        cmd.Parameters.AddWithValue("@codproveedor", Codproveedor)
        cmd.Parameters.AddWithValue("@numplanilla", If(numplanila, ""))
        cmd.Parameters.AddWithValue("@codsucursal", codsucursal)
        dr = cmd.ExecuteReader
        Return dr
    End Function

    ''' <summary>
    ''' Reads the sheet's recorded payment forms in two UNION branches. The first takes
    ''' PLANILLAFORMAPAGO rows with TRANSFERENCIA = 0, and its inner joins to CAJA and TIPOEGRESO
    ''' drop any form whose cash box or expense type has no match. The second adds one 'RET' row per
    ''' detail line with a positive retention, filling the cash box and concept columns with 0 and
    ''' ''. FECGRA comes from the form row in the first branch and from the sheet in the second.
    ''' UNION removes duplicates, so two lines each retaining 100 on the same sheet return one row
    ''' of 100.
    ''' </summary>
    Public Function Raltetix_FormaPagoPlanilla_Hasta_25112021(codproveedor As Long, numplanilla As String, codsucursal As Long) As SqlDataReader
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        sql = " "
        sql = "SELECT (TP.CODTIPOPAGO) AS CODTIPOPAGO, ISNULL(TP.NUMTIPOPAGO,'') AS NUMTIPOPAGO,  
 ISNULL(TP.DESTIPOPAGO,'') AS DESTIPOPAGO, 
 ISNULL(PL.CODPLANILLA,0) AS CODPLANILLA, ISNULL(PL.NUMPLANILLA,0) AS NUMPLANILLA, 
 ISNULL(U.CODUSUARIO,0) AS CODUSUARIO, ISNULL(U.DESUSUARIO,0) AS USUARIO, 
 (CA.NUMCAJA) AS NUMCAJA, ISNULL(CA.NUMEROCAJA,'') AS NUMEROCAJA,  
 (TPE.CODTIPOEGRESO) AS CODCONCEPTO, ISNULL(TPE.NUMTIPOEGRESO,'') AS NUMCONCEPTO,  
 ISNULL(TPE.DESTIPOEGRESO,'') AS DESCONCEPTO, ISNULL(PLP.IMPORTE,0) AS IMPORTE,  
 (PLP.FECGRA) AS FECGRA, PL.COTIZACION1 AS COTIZACION1, PL.COTIZACION2 AS COTIZACION2, 
 PL.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, M.DESMONEDA AS DESMONEDA 
 FROM PLANILLAFORMAPAGO PLP 
 INNER JOIN TIPOPAGO TP ON PLP.CODTIPOPAGO = TP.CODTIPOPAGO 
 INNER JOIN PLANILLA PL ON PLP.CODPLANILLA = PL.CODPLANILLA 
 INNER JOIN USUARIO U ON PLP.CODUSUARIO = U.CODUSUARIO  
 INNER JOIN CAJA CA ON PLP.NUMCAJA = CA.NUMCAJA  
 INNER JOIN MONEDA M ON PL.CODMONEDA = M.CODMONEDA 
 INNER JOIN TIPOEGRESO TPE ON PLP.CODTIPOEGRESO = TPE.CODTIPOEGRESO  
 --INNER JOIN PLANILLADETALLE PD ON PL.CODPLANILLA = PD.CODPLANILLA  
 WHERE NUMPLANILLA = @numplanilla AND TRANSFERENCIA = 0  AND PLP.CODPROVEEDOR =@codproveedor
 AND PL.CODSUCURSAL = @codsucursal
UNION 
 SELECT (TP.CODTIPOPAGO) AS CODTIPOPAGO, ISNULL(TP.NUMTIPOPAGO,'') AS NUMTIPOPAGO,   
 ISNULL(TP.DESTIPOPAGO,'') AS DESTIPOPAGO,  
 ISNULL(PL.CODPLANILLA,0) AS CODPLANILLA, ISNULL(PL.NUMPLANILLA,0) AS NUMPLANILLA,  
    ISNULL(U.CODUSUARIO,0) AS CODUSUARIO, ISNULL(U.DESUSUARIO,0) AS USUARIO,  
 0 AS NUMCAJA, '' AS NUMEROCAJA,   
 0 AS CODCONCEPTO, '' AS NUMCONCEPTO,   
'' AS DESCONCEPTO, ISNULL(PLP.IMPORTERETENCION,0) AS IMPORTE,   
 PL.FECGRA AS FECGRA, PL.COTIZACION1 AS COTIZACION1, PL.COTIZACION2 AS COTIZACION2,  
 PL.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, M.DESMONEDA AS DESMONEDA  
 FROM PLANILLADETALLE PLP-- PLANILLAFORMAPAGO PLP  
 INNER JOIN TIPOPAGO TP ON TP.NUMTIPOPAGO = 'RET'--PLP.CODTIPOPAGO = TP.CODTIPOPAGO  
 INNER JOIN PLANILLA PL ON PLP.CODPLANILLA = PL.CODPLANILLA  
 INNER JOIN USUARIO U ON PL.CODUSUARIO = U.CODUSUARIO   
 --INNER JOIN CAJA CA ON PLP.NUMCAJA = CA.NUMCAJA   
 INNER JOIN MONEDA M ON PL.CODMONEDA = M.CODMONEDA  
 -- INNER JOIN TIPOEGRESO TPE ON PLP.CODTIPOEGRESO = TPE.CODTIPOEGRESO   
 --INNER JOIN PLANILLADETALLE PD ON PL.CODPLANILLA = PD.CODPLANILLA   
 WHERE  NUMPLANILLA = @numplanilla AND  
 PLP.CODPROVEEDOR = @codproveedor And 
 ISNULL(PLP.IMPORTERETENCION, 0) > 0 --AND TRANSFERENCIA = 0 
 AND CODSUCURSAL = @codsucursal
"

        cmd = New SqlClient.SqlCommand(sql, cnn)
        cmd.Parameters.AddWithValue("@codproveedor", codproveedor)
        cmd.Parameters.AddWithValue("@numplanilla", If(numplanilla, ""))
        cmd.Parameters.AddWithValue("@codsucursal", codsucursal)
        dr = cmd.ExecuteReader
        Return dr
    End Function

    ''' <summary>
    ''' Splits the sheet's payment forms by MODALIDADPAGO. The first branch returns recorded forms
    ''' with MODALIDADPAGO = 1. The second returns a single total of IMPORTERETENCION over detail
    ''' lines that have a positive retention and whose purchase has MODALIDADPAGO = 1. Example: such
    ''' lines retaining 30 and 20 give one 'RET' row with IMPORTE 50, and lines on purchases with
    ''' any other MODALIDADPAGO add nothing.
    ''' </summary>
    Public Function Raltetix_FormaPagoPlanilla(codproveedor As Long, numplanilla As String, codsucursal As Long) As SqlDataReader
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        sql = " "
        ' The first branch keeps only MODALIDADPAGO = 1 forms whose IMPORTE differs from the
        ' summed SALDO of the supplier's detail lines on MODALIDADPAGO = 0 purchases. For example,
        ' lines of 300 and 200 sum to 500, so a 500 form is dropped and a 450 form is kept. That
        ' sum leaves out other suppliers on the sheet, and a NULL IMPORTE never passes the <> test. The
        ' second branch has aggregates but no GROUP BY, so it always yields exactly one row, even
        ' for an unknown sheet, with IMPORTE 0 and CODPLANILLA 0. Callers have to skip that row.
        ' UNION also merges identical rows across the branches.
        sql = "SELECT (TP.CODTIPOPAGO) AS CODTIPOPAGO, ISNULL(TP.NUMTIPOPAGO,'') AS NUMTIPOPAGO,  
 ISNULL(TP.DESTIPOPAGO,'') AS DESTIPOPAGO, 
 ISNULL(PL.CODPLANILLA,0) AS CODPLANILLA, ISNULL(PL.NUMPLANILLA,0) AS NUMPLANILLA, 
 ISNULL(U.CODUSUARIO,0) AS CODUSUARIO, ISNULL(U.DESUSUARIO,0) AS USUARIO, 
 (CA.NUMCAJA) AS NUMCAJA, ISNULL(CA.NUMEROCAJA,'') AS NUMEROCAJA,  
 (TPE.CODTIPOEGRESO) AS CODCONCEPTO, ISNULL(TPE.NUMTIPOEGRESO,'') AS NUMCONCEPTO,  
 ISNULL(TPE.DESTIPOEGRESO,'') AS DESCONCEPTO, ISNULL(PLP.IMPORTE,0) AS IMPORTE,  
 (PLP.FECGRA) AS FECGRA, PL.COTIZACION1 AS COTIZACION1, PL.COTIZACION2 AS COTIZACION2, 
 PL.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, M.DESMONEDA AS DESMONEDA 
 FROM PLANILLAFORMAPAGO PLP 
 INNER JOIN TIPOPAGO TP ON PLP.CODTIPOPAGO = TP.CODTIPOPAGO 
 INNER JOIN PLANILLA PL ON PLP.CODPLANILLA = PL.CODPLANILLA 
 INNER JOIN USUARIO U ON PLP.CODUSUARIO = U.CODUSUARIO  
 INNER JOIN CAJA CA ON PLP.NUMCAJA = CA.NUMCAJA  
 INNER JOIN MONEDA M ON PL.CODMONEDA = M.CODMONEDA 
 INNER JOIN TIPOEGRESO TPE ON PLP.CODTIPOEGRESO = TPE.CODTIPOEGRESO  
 --INNER JOIN PLANILLADETALLE PD ON PL.CODPLANILLA = PD.CODPLANILLA  
 WHERE NUMPLANILLA = @numplanilla  AND PLP.CODPROVEEDOR =@codproveedor
 AND PL.CODSUCURSAL = @codsucursal
  AND PLP.IMPORTE <>
 ISNULL(( SELECT  SUM(SALDO) FROM  PLANILLADETALLE PD  WHERE PD.CODPLANILLA=PLP.CODPLANILLA AND PD.CODPROVEEDOR = PLP.CODPROVEEDOR AND (SELECT COUNT(CODCOMPRA) FROM COMPRAS WHERE CODCOMPRA = Pd.CODCOMPRA AND MODALIDADPAGO =0 )>0),0)
 AND PLP.MODALIDADPAGO = 1
UNION 
 SELECT MAX(TP.CODTIPOPAGO) AS CODTIPOPAGO, ISNULL(MAX(TP.NUMTIPOPAGO),'') AS NUMTIPOPAGO,   
ISNULL(MAX(TP.DESTIPOPAGO),'') AS DESTIPOPAGO,  
 ISNULL(MAX(PL.CODPLANILLA),0) AS CODPLANILLA, ISNULL(MAX(PL.NUMPLANILLA),0) AS NUMPLANILLA,  
    ISNULL(MAX(U.CODUSUARIO),0) AS CODUSUARIO, ISNULL(MAX(U.DESUSUARIO),0) AS USUARIO,  
 0 AS NUMCAJA, '' AS NUMEROCAJA,   
 0 AS CODCONCEPTO, '' AS NUMCONCEPTO,   
        '' AS DESCONCEPTO, ISNULL(SUM(PLP.IMPORTERETENCION),0) AS IMPORTE,   
 MAX(PL.FECGRA) AS FECGRA, MAX(PL.COTIZACION1) AS COTIZACION1, MAX(PL.COTIZACION2) AS COTIZACION2,  
 MAX(PL.CODMONEDA) AS CODMONEDA, MAX(M.NUMMONEDA) AS NUMMONEDA, MAX(M.DESMONEDA) AS DESMONEDA  
 FROM PLANILLADETALLE PLP-- PLANILLAFORMAPAGO PLP  
 INNER JOIN TIPOPAGO TP ON TP.NUMTIPOPAGO = 'RET'--PLP.CODTIPOPAGO = TP.CODTIPOPAGO  
 INNER JOIN PLANILLA PL ON PLP.CODPLANILLA = PL.CODPLANILLA  
 INNER JOIN USUARIO U ON PL.CODUSUARIO = U.CODUSUARIO   
--INNER JOIN CAJA CA ON PLP.NUMCAJA = CA.NUMCAJA   
INNER JOIN MONEDA M ON PL.CODMONEDA = M.CODMONEDA  
-- INNER JOIN TIPOEGRESO TPE ON PLP.CODTIPOEGRESO = TPE.CODTIPOEGRESO   
 --INNER JOIN PLANILLADETALLE PD ON PL.CODPLANILLA = PD.CODPLANILLA      
 WHERE  NUMPLANILLA = @numplanilla AND  
 PLP.CODPROVEEDOR = @codproveedor And 
 ISNULL(PLP.IMPORTERETENCION, 0) > 0 --AND TRANSFERENCIA = 0 
 AND CODSUCURSAL = @codsucursal
 AND (SELECT COUNT(CODCOMPRA) FROM COMPRAS WHERE CODCOMPRA = PLP.CODCOMPRA AND MODALIDADPAGO = 1)>0 /*SOLO CREDITO*/"

        cmd = New SqlClient.SqlCommand(sql, cnn)
        cmd.Parameters.AddWithValue("@codproveedor", codproveedor)
        cmd.Parameters.AddWithValue("@numplanilla", If(numplanilla, ""))
        cmd.Parameters.AddWithValue("@codsucursal", codsucursal)
        ' Like the other queries, this one leaves its reader open in dr, and the method closes no
        ' earlier reader before running.
        dr = cmd.ExecuteReader
        Return dr
    End Function
End Class
