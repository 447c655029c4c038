' Reads supplier debts and receipt applications from SQL Server and hands each result back as an
' open SqlDataReader. Both functions build their T-SQL text by joining the company, supplier or
' receipt codes into the statement, then run it through the class fields cnn, sql, cmd and dr.
' Each call overwrites those fields, so the reader from an earlier call should be finished before
' the next call. Dates come back as dd/mm/yyyy text (style 103), and looked-up descriptions come
' back as strings that are empty when no match exists.
Imports System.Data.SqlClient
Partial Public Class Raltetix

#Region "OPERACIONES DDL Y DML"
#Region "Variables y Objetos"
#End Region

    ''' <summary>
    ''' Returns one row per purchase instalment that still has a balance (SALDOCUOTA &lt;&gt; 0) for
    ''' the given supplier and company. Only purchases whose currency equals MonedaRecibo are
    ''' included, so a receipt is matched only against debts in its own currency.
    ''' </summary>
    Public Function Debitos_Proveedor(ByVal CodProveedor As Long, ByVal CodEmpresa As Long, ByVal MonedaRecibo As Long) As SqlDataReader
        cnn = New SqlConnection
        ' The connection used by the command is whatever ser.Abrir() returns, so it replaces the
        ' new SqlConnection created just above.
        cnn = ser.Abrir()
        sql = " "
        ' The literal 'D' tags every row as a debit. SALDOMONEDAPRINCIPAL is the balance times
        ' COTIZACION1; for example, a balance of 100 at a COTIZACION1 of 3.5 gives 350, and it
        ' falls back to 0 when either value is NULL. The FECHA column is the due date as DATETIME,
        ' so ORDER BY FECHA sorts by real date rather than by dd/mm/yyyy text. The currency and
        ' voucher-type lookups are scalar subqueries filtered by company, and they yield '' when
        ' nothing matches.
        sql = "DECLARE @EMPRE NUMERIC(9), @CODPROVEEDOR  NUMERIC(18) " & _
        " SET @EMPRE =  " & CodEmpresa & " " & _
        " SET @CODPROVEEDOR =  " & CodProveedor & " " & _
        " select 'D' as DEBITO, FA.CODCOMPRA, FA.IMPORTECUOTA, FA.SALDOCUOTA, C.CODMONEDA, " & _
        " C.COTIZACION1, C.COTIZACION2, C.CODPROVEEDOR, CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA," & _
        " CONVERT(VARCHAR(10),FA.FECHAVCTO,103) AS FECHAVCTO, CONVERT(DATETIME, FA.FECHAVCTO, 103) AS FECHA, FA.NUMEROCUOTA," & _
        " C.NUMCOMPRA, C.CODCOMPROBANTE,CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHAEMISION," & _
        " CONVERT(VARCHAR(10),FA.FECHAVCTO,103) AS FECHAVENCIMIENTO," & _
        " ISNULL(FA.SALDOCUOTA*C.COTIZACION1,0) AS SALDOMONEDAPRINCIPAL," & _
        " isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA" & _
        " FROM MONEDA M" & _
        " WHERE C.CODMONEDA = M.CODMONEDA" & _
        " AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMONEDA," & _
        " isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA" & _
        " FROM MONEDA M" & _
        " WHERE C.CODMONEDA = M.CODMONEDA" & _
        " AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMONEDA," & _
        " isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO" & _
        " FROM TIPOCOMPROBANTE T" & _
        " WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE" & _
        " AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO," & _
        " isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE" & _
        " FROM TIPOCOMPROBANTE T" & _
        " WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE" & _
        " AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESCOMPROBANTE " & _
        " FROM FACTURAPAGAR FA, COMPRAS C " & _
        " WHERE FA.CODCOMPRA = C.CODCOMPRA " & _
        " AND FA.SALDOCUOTA <> 0 " & _
        " AND C.CODMONEDA = " & MonedaRecibo & " " & _
        " AND C.CODPROVEEDOR = @CODPROVEEDOR" & _
        " AND C.CODEMPRESA = @EMPRE " & _
        " ORDER BY FECHA "

        cmd = New SqlCommand(sql, cnn)
        ' The reader is returned open and keeps using the connection from ser.Abrir(). The caller
        ' has to read it and then close it, which closes that connection too; if the query fails,
        ' the connection is closed here.
        Try
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch
            cnn.Close()
            Throw
        End Try
        Return dr
    End Function

    ''' <summary>
    ''' Lists how the receipt with code CodPaganza was applied to purchase instalments in the given
    ''' company. It produces one row per application, purchase and instalment group, with
    ''' IMPORTEDEBITO as the sum of the applied amounts in that group. If no rows match, the reader
    ''' is empty rather than holding a row of zeros.
    ''' </summary>
    Public Function ReciboAplicado_Facturas(ByVal CodPaganza As Long, ByVal CodEmpresa As Long) As SqlDataReader
        cnn = New SqlConnection
        cnn = ser.Abrir()
        sql = " "
        ' Because the query groups by FA.CODCOMPRA, MAX(FA.CODCOMPRA) inside each subquery equals
        ' that group's purchase code. That lets the subqueries pull the voucher type, purchase
        ' number, quotes and currency of that purchase. The code is the same way used with
        ' MAX(FA.CODRALTETIX) to fetch the receipt's currency and quote from RALTETIX. Columns are
        ' renamed to receipt-side names, for example CODRALTETIX as CODCOBRANZA and CODCOMPRA as
        ' CODVENTA, so readers must use these aliases. Lookup values are cast to VARCHAR(40), so
        ' quotes and currency codes reach the caller as strings, while CODAPLICACION is cast to
        ' NUMERIC and defaults to 0.
        sql = "DECLARE @EMPRE NUMERIC(9), @CODCOBRANZA  NUMERIC(18)" & _
        " SET @EMPRE = " & CodEmpresa & "" & _
        " SET @CODCOBRANZA = " & CodPaganza & " " & _
        " SELECT ISNULL(MAX(FA.CODPAGOAFECTADA),0) AS CODAFECTADA," & _
        " ISNULL(MAX(FA.CODRALTETIX),0) AS CODCOBRANZA," & _
        "ISNULL(MAX(FA.CODMONEDA),0) AS CODMONEDA," & _
        " ISNULL(MAX(FA.CODTIPOPAGO),0) AS CODFORCOBRO," & _
        " ISNULL(MAX(FA.NUMEROCUOTA),0) AS CODNUMEROCUOTA," & _
        " ISNULL(MAX(FA.CODCOMPRA),0) AS CODVENTA," & _
        " ISNULL(SUM(FA.IMPORTE),0) AS IMPORTEDEBITO," & _
        " ISNULL(MAX(AP.CODAPLICACION),0) AS CODAPLICADA," & _
        "isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO" & _
        " FROM TIPOCOMPROBANTE T, COMPRAS V" & _
        " WHERE V.CODCOMPROBANTE = T.CODCOMPROBANTE" & _
        " AND T.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO," & _
        " isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE" & _
        " FROM TIPOCOMPROBANTE T, COMPRAS V" & _
        " WHERE V.CODCOMPROBANTE = T.CODCOMPROBANTE" & _
        " AND T.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS DESCOMPROBANTE," & _
        "isnull(rtrim(cast((SELECT V.NUMCOMPRA " & _
        " FROM COMPRAS V" & _
        " WHERE V.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS NUMVENTA," & _
        " isnull(rtrim(cast((SELECT V.COTIZACION1 " & _
        " FROM COMPRAS V" & _
        " WHERE V.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION1DEBITO," & _
        " isnull(rtrim(cast((SELECT V.COTIZACION2 " & _
        " FROM COMPRAS V" & _
        " WHERE V.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION2DEBITO," & _
        " isnull(rtrim(cast((SELECT V.CODMONEDA " & _
        " FROM COMPRAS V" & _
        " WHERE V.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS CODMONEDA," & _
        "isnull(rtrim(cast((SELECT V.CODMONEDA " & _
        " FROM COMPRAS V" & _
        " WHERE V.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS CODMONEDADEBITO," & _
        "isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA" & _
        " FROM MONEDA M, COMPRAS V" & _
        " WHERE V.CODMONEDA = M.CODMONEDA" & _
        " AND M.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS NUMMONEDADEB," & _
        " isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA" & _
        " FROM MONEDA M, COMPRAS V" & _
        " WHERE V.CODMONEDA = M.CODMONEDA" & _
        " AND M.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS DESMONEDADEB," & _
        " isnull(rtrim(cast((SELECT MAX(CO.CODMONEDA) AS MONEDARECIBO" & _
        " FROM RALTETIX CO" & _
        " WHERE CO.CODEMPRESA = @EMPRE" & _
        " AND MAX(FA.CODRALTETIX)= CO.CODRALTETIX GROUP BY CODRALTETIX) AS VARCHAR(40))),'') AS CODMONEDARECIBO," & _
        "isnull(rtrim(cast((SELECT MAX(CO.COTIZACION1MR) AS COTIZACIONRECIBO" & _
        " FROM RALTETIX CO" & _
        " WHERE CO.CODEMPRESA = @EMPRE" & _
        " AND MAX(FA.CODRALTETIX)= CO.CODRALTETIX GROUP BY CODRALTETIX) AS VARCHAR(40))),'')" & _
        " AS COTIZACIONRECIBO, " & _
        "isnull(rtrim(cast((SELECT MAX(AP.CODAPLICACION) AS CODAPLICACION" & _
        " FROM APLICACIONRECIBOPAGO AP" & _
        " WHERE AP.CODEMPRESA = @EMPRE" & _
        " AND MAX(FA.CODRALTETIX)= AP.CODRALTETIX GROUP BY CODRALTETIX) AS NUMERIC(9))),0) AS CODAPLICACION," & _
        " CONVERT(VARCHAR(10), max(AP.FECHAAPLICACION), 103) AS FECHAAPLICACION" & _
        " FROM FACTURAPAGOAFECTADA FA, APLICACIONRECIBOPAGO AP" & _
        " WHERE FA.CODPAGOAFECTADA = AP.CODPAGOAFECTADA" & _
        " AND FA.CODRALTETIX  = @CODCOBRANZA" & _
        " AND FA.CODEMPRESA = @EMPRE" & _
        " GROUP BY AP.CODAPLICACION, FA.CODCOMPRA, FA.NUMEROCUOTA "

        ' The SQL text built above is bound to the connection opened at the start of this call.
        cmd = New SqlCommand(sql, cnn)
        ' Same as Debitos_Proveedor: the open reader holds the connection until the caller closes
        ' it, and closing it closes the connection.
        Try
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch
            cnn.Close()
            Throw
        End Try
        Return dr
    End Function


#End Region



End Class
