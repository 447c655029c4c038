Imports Funcion.Funcion
Imports SentAuditoria.Auditoria
Imports BD.ABD
Public Class DesmarcarComprobantes
    Dim sentfuncion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim sql As String
    Dim cmd As SqlClient.SqlCommand
    Dim ds As DataSet
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim dt As DataTable
    Dim cnn As SqlClient.SqlConnection
    Dim myTrans As SqlClient.SqlTransaction
    Dim ser As New BD.ABD
    Dim dtDatosCompra As New DataTable

    Public Function DtCargarDetalleComprobante(ByVal empcodigo As Long, ByVal condicion As String, _
                                               ByVal condicionContado As String, ByVal base As String, ByVal codmoneda As Long) As DataTable
        cnn = New SqlClient.SqlConnection
        Dim singltoneconexion As New BD.ABD
        cnn = singltoneconexion.Abrir
        da = New SqlClient.SqlDataAdapter
        sql = ""
        sql = " DECLARE @c numeric (1), @base numeric (18,5), @MONEDA1 NUMERIC(9), @MONEDA2 NUMERIC(9) " & vbCrLf & _
              " Set @BASE= @BaseValor  " & vbCrLf & _
              " SET @MONEDA1 = 1 " & vbCrLf & _
              " SET @MONEDA2 = 2 " & vbCrLf & _
            "" & vbCrLf & _
            "  /* FACTURAS CREDITO  */ " & vbCrLf & _
            " SELECT " & vbCrLf & _
            " ISNULL(P.NROTIMBRADO, '0') AS NROTIMBRADO, P.CODPROVEEDOR AS CODPROVEEDOR, ISNULL(P.CODPROVEEDOR,'') AS NUMPROVEEDOR, " & vbCrLf & _
            " LTRIM(ISNULL(RTRIM(P.APELLIDO)+' '+RTRIM(P.NOMBRE),'')) AS PROVEEDOR, ISNULL(P.EXENTO,0) AS EXENTO, " & vbCrLf & _
            " ISNULL(RTRIM(TC.DESCOMPROBANTE),'') AS TIPOCOMPROBANTE,  " & vbCrLf & _
            " ISNULL(RTRIM(C.CODCOMPRA),'') AS NUMCOMPRA,  " & vbCrLf & _
            " ISNULL(RTRIM(C.NUMCOMPRA),'') AS NUMCOMPRA1,  " & vbCrLf & _
            " ISNULL(RTRIM(M.NUMMONEDA),'') AS MONEDA,  " & vbCrLf & _
            " '0' AS IMPORTEPAGO, ISNULL(FP.RET,0) AS RET, " & vbCrLf & _
            " ISNULL(CAST(C.FECHACOMPRA AS DATETIME),'') AS FECCOMPRA, " & vbCrLf & _
            " FP.NUMEROCUOTA AS NUMEROCUOTA, ISNULL(FP.IMPORTECUOTA,0) AS IMPORTECUOTA,ISNULL(CONVERT(VARCHAR(10),C.FECHACOMPRA,103),'') AS FECHACOMPRA,  " & vbCrLf & _
            " ISNULL(CONVERT(VARCHAR(10),FP.FECHAVCTO,103),'') AS FECHAVCTO, " & vbCrLf & _
            " ISNULL(C.TOTALCOMPRA,0) AS IMPORTEFACTURA,  " & vbCrLf & _
            "" & vbCrLf & _
            " CASE ISNULL((SELECT COUNT(PD.CODPLANILLA) FROM PLANILLADETALLE PD  " & vbCrLf & _
            "              INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA  " & vbCrLf & _
            "              WHERE PD.CODCOMPRA = FP.CODCOMPRA AND PD.NUMEROCUOTA = FP.NUMEROCUOTA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            " WHEN 0 THEN ISNULL(FP.SALDOCUOTA,0) - " & vbCrLf & _
            "                 ISNULL((SELECT CASE WHEN SUM(OPC.IMPORTEPAGO) IS NULL  " & vbCrLf & _
            "                                THEN SUM(OPC.IMPORTE)  " & vbCrLf & _
            "                                ELSE ISNULL(SUM(OPC.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
            "                         FROM ORDENPAGOCHEQUE OPC, DEBITOS D, ORDENPAGO OP/*, FACTURAPAGAR FP */ " & vbCrLf & _
            "                         WHERE OPC.CODDEBITO = D.CODDEBITO AND OPC.NUMEROCUOTA = FP.NUMEROCUOTA " & vbCrLf & _
            "                         AND OPC.NROORDEN = OP.NROORDEN  " & vbCrLf & _
            "                         AND OPC.NROORDEN = NR.NROORDEN " & vbCrLf & _
            "                         AND OPC.CODEMPRESA = " & empcodigo & " " & vbCrLf & _
            "                         AND (SELECT COUNT(CE.NUMEROCHEQUE)  " & vbCrLf & _
            "                              FROM CHEQUEEMITIDO CE  " & vbCrLf & _
            "                              WHERE CE.NUMEROCHEQUE = D.NUMBOLETA AND CE.CODBANCO = D.CODBANCO ) = 0 ), 0) " & vbCrLf & _
            " ELSE " & vbCrLf & _
            "      ISNULL(FP.IMPORTECUOTA,0) -  " & vbCrLf & _
            "         CASE C.CODMONEDA   " & vbCrLf & _
            "         WHEN @MONEDA2 THEN (ISNULL((SELECT SUM(PD.IMPORTE / PL.COTIZACION2) FROM PLANILLADETALLE PD  " & vbCrLf & _
            "                                     INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA  " & vbCrLf & _
            "                                     WHERE PD.CODCOMPRA = FP.CODCOMPRA AND PD.NUMEROCUOTA = FP.NUMEROCUOTA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            "         + ISNULL((SELECT SUM(F.IMPORTE) FROM RALTETIX P " & vbCrLf & _
            "                   INNER JOIN FACTURAPAGOAFECTADA F ON P.CODRALTETIX = F.CODRALTETIX " & vbCrLf & _
            "                   INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            "                   WHERE P.TIPPAGO = 0  " & vbCrLf & _
            "                   AND F.CODCOMPRA = FP.CODCOMPRA AND F.NUMEROCUOTA = FP.NUMEROCUOTA AND P.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
            "         + ISNULL(ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
            "                          WHERE DC.CODCOMPRA = C.CODCOMPRA), (SELECT SUM(DC.TOTALDEVOLUCION) FROM FACTURAPAGOAFECTADA FPA " & vbCrLf & _
            "                                                              INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
            "                                                              INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND P.CODTIPOPAGO = 3 " & vbCrLf & _
            "                                                              WHERE FPA.CODCOMPRA = C.CODCOMPRA)), 0)) " & vbCrLf & _
            " ELSE  " & vbCrLf & _
            "     (ISNULL((SELECT SUM(PD.IMPORTE) FROM PLANILLADETALLE PD  " & vbCrLf & _
            "              INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA  " & vbCrLf & _
            "              WHERE PD.CODCOMPRA = FP.CODCOMPRA AND PD.NUMEROCUOTA = FP.NUMEROCUOTA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            " + ISNULL((SELECT SUM(F.IMPORTE) FROM RALTETIX P " & vbCrLf & _
            "           INNER JOIN FACTURAPAGOAFECTADA F ON P.CODRALTETIX = F.CODRALTETIX " & vbCrLf & _
            "           INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            "           WHERE P.TIPPAGO = 0  " & vbCrLf & _
            "           AND F.CODCOMPRA = FP.CODCOMPRA AND F.NUMEROCUOTA = FP.NUMEROCUOTA AND P.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
            " + ISNULL(ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
            "                  WHERE DC.CODCOMPRA = C.CODCOMPRA), (SELECT SUM(DC.TOTALDEVOLUCION) FROM FACTURAPAGOAFECTADA FPA " & vbCrLf & _
            "                  INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
            "                  INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND P.CODTIPOPAGO = 3 " & vbCrLf & _
            "                  WHERE FPA.CODCOMPRA = C.CODCOMPRA)), 0) ) " & vbCrLf & _
            " END " & vbCrLf & _
            " END AS SALDOFACTURA, " & vbCrLf & _
            "" & vbCrLf & _
            " ISNULL((SELECT SUM(F.IMPORTE) FROM FACTURAPAGOAFECTADA F " & vbCrLf & _
            "         WHERE F.CODCOMPRA = FP.CODCOMPRA AND FP.SALDOCUOTA > 0 AND FP.NUMEROCUOTA =  F.NUMEROCUOTA" & vbCrLf & _
            "         AND F.CODRALTETIX IN (SELECT CODRALTETIX FROM RALTETIX WHERE CODTIPOPAGO <> 7  AND  CODPLANILLA IS NULL)) " & vbCrLf & _
            "         ,0) AS PAGONOPLANILLA, " & vbCrLf & _
            "" & vbCrLf & _
            " CASE ISNULL((SELECT COUNT(PD.CODPLANILLA) FROM PLANILLADETALLE PD   " & vbCrLf & _
            "              INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA   " & vbCrLf & _
            "              WHERE PD.CODCOMPRA = FP.CODCOMPRA AND PD.NUMEROCUOTA = FP.NUMEROCUOTA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
            " WHEN 0 THEN 'NO'  " & vbCrLf & _
            " ELSE  " & vbCrLf & _
            " 'SI' " & vbCrLf & _
            " END AS TIENEPLANILLA, " & vbCrLf & _
            "" & vbCrLf & _
            " 1 AS AUTORIZADO, " & vbCrLf & _
            "" & vbCrLf & _
            " /*09032021 - JR,MT: se comenta el original*/ " & vbCrLf & _
            " --ISNULL((SELECT PORCENTAJE FROM TIPORETENCION WHERE PRIORIDAD=1),0) AS PORCRETEN, " & vbCrLf & _
            " /*09032021 - JR,MT: se modifica a esto*/ " & vbCrLf & _
            " ISNULL((SELECT TR.PORCENTAJE " & vbCrLf & _
            "         FROM TIPORETENCION TR " & vbCrLf & _
            "         INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = CD.CODPRODUCTO " & vbCrLf & _
            "         WHERE P.CODTIPORETEN = TR.CODTIPORETEN),0) AS PORCRETEN, " & vbCrLf & _
            "" & vbCrLf & _
            " ISNULL(C.TOTALIVA,0) AS TOTALIVA,  " & vbCrLf & _
            " NR.NROORDEN, 'CRE' AS MODALIDAD  " & vbCrLf & _
            " FROM FACTURAPAGAR FP " & vbCrLf & _
            " INNER JOIN COMPRAS C ON C.CODCOMPRA = FP.CODCOMPRA " & vbCrLf & _
            " INNER JOIN ORDENPAGO NR ON C.CODCOMPRA = NR.CODCOMPRA " & vbCrLf & _
            " INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf & _
            " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
            " INNER JOIN COMPRASDETALLE CD ON CD.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
            " WHERE (FP.IMPORTECUOTA - " & vbCrLf & _
            "                         CASE C.CODMONEDA " & vbCrLf & _
            "                         WHEN @MONEDA2 THEN ISNULL((SELECT SUM(PD.IMPORTE / PL.COTIZACION2) FROM PLANILLADETALLE PD " & vbCrLf & _
             "                                                    INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA " & vbCrLf & _
             "                                                    WHERE PD.CODCOMPRA = FP.CODCOMPRA AND PD.NUMEROCUOTA = FP.NUMEROCUOTA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
             "        + ISNULL((SELECT SUM(F.IMPORTE / PL.COTIZACION2 ) FROM RALTETIX P " & vbCrLf & _
             "                  INNER JOIN FACTURAPAGOAFECTADA F ON P.CODRALTETIX = F.CODRALTETIX " & vbCrLf & _
             "                  INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
             "                  INNER JOIN PLANILLADETALLE PD ON PD.CODCOMPRA = F.CODCOMPRA  " & vbCrLf & _
             "                  AND PD.NUMEROCUOTA = F.NUMEROCUOTA " & vbCrLf & _
             "                  INNER JOIN PLANILLA PL ON PL.CODPLANILLA = PD.CODPLANILLA " & vbCrLf & _
             "                  WHERE TC.NUMTIPOCOMPRO = 'NC'  " & vbCrLf & _
             "                  AND F.CODCOMPRA = FP.CODCOMPRA AND F.NUMEROCUOTA = FP.NUMEROCUOTA AND P.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
             "        + " & vbCrLf & _
             "          ISNULL((SELECT CASE WHEN SUM(C.IMPORTEPAGO) IS NULL  " & vbCrLf & _
             "          THEN SUM(C.IMPORTE)  " & vbCrLf & _
             "          ELSE ISNULL(SUM(C.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
             "          FROM ORDENPAGOCHEQUE C, DEBITOS D, ORDENPAGO OP  " & vbCrLf & _
             "          WHERE(C.CODDEBITO = D.CODDEBITO) " & vbCrLf & _
             "          AND C.NROORDEN = OP.NROORDEN  " & vbCrLf & _
             "          AND C.NROORDEN = NR.NROORDEN " & vbCrLf & _
             "          AND C.CODEMPRESA = " & empcodigo & " " & vbCrLf & _
             "          AND (SELECT COUNT(CE.NUMEROCHEQUE)  " & vbCrLf & _
             "               FROM CHEQUEEMITIDO  CE  " & vbCrLf & _
             "               WHERE CE.NUMEROCHEQUE = D.NUMBOLETA AND CE.CODBANCO = D.CODBANCO ) = 0 ), 0) " & vbCrLf & _
             " " & vbCrLf & _
             " ELSE " & vbCrLf & _
             "  " & vbCrLf & _
             "   ISNULL( /* --------------- para todo lo pagado por planilla -------------------- */ " & vbCrLf & _
             "	    (SELECT SUM(PD.IMPORTE) FROM PLANILLADETALLE PD  " & vbCrLf & _
             "				    INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA " & vbCrLf & _
             "                   WHERE(PD.CODCOMPRA = FP.CODCOMPRA And PD.NUMEROCUOTA = FP.NUMEROCUOTA) " & vbCrLf & _
             "				    AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
             "    + ISNULL( /* ------------ para todo lo pagado mediante recibo de nota de credito ---- */ " & vbCrLf & _
             "	            (SELECT SUM(F.IMPORTE) FROM RALTETIX P  " & vbCrLf & _
             "			            INNER JOIN FACTURAPAGOAFECTADA F ON P.CODRALTETIX = F.CODRALTETIX  " & vbCrLf & _
             "			            INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE  " & vbCrLf & _
             "			            WHERE TC.NUMTIPOCOMPRO = 'NC' AND F.CODCOMPRA = FP.CODCOMPRA  " & vbCrLf & _
             "			            AND F.NUMEROCUOTA = FP.NUMEROCUOTA AND P.CODPROVEEDOR = C.CODPROVEEDOR) , 0) " & vbCrLf & _
             "    + ISNULL( /* ------------ para toda orden de pago relacionado con cheques no vienen por planilla ------ */" & vbCrLf & _
             "	            (SELECT CASE WHEN SUM(C.IMPORTEPAGO) IS NULL   " & vbCrLf & _
             "			            THEN SUM(C.IMPORTE)   " & vbCrLf & _
             " 			            ELSE ISNULL(SUM(C.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
             " 							            FROM ORDENPAGOCHEQUE C  " & vbCrLf & _
             "							            INNER JOIN DEBITOS D ON C.CODDEBITO = D.CODDEBITO " & vbCrLf & _
             " 							            INNER JOIN ORDENPAGO OP ON C.NROORDEN = OP.NROORDEN  " & vbCrLf & _
             "                                        WHERE(C.NROORDEN = NR.NROORDEN) " & vbCrLf & _
             "									    AND (D.CODPLANILLA IS NULL AND D.CODPROVEEDOR IS NULL) AND C.NUMEROCUOTA = FP.NUMEROCUOTA), 0) " & vbCrLf & _
             " END)  " & vbCrLf & _
             " " & vbCrLf & _
             " > 0 " & condicion & " " & vbCrLf & _
             " AND FP.SALDOCUOTA > 0  AND C.CODMONEDA = " & codmoneda & " " & vbCrLf & _
            "  /*   */ " & vbCrLf & _
            "  /*   */ " & vbCrLf & _
            "  /*   */ " & vbCrLf & _
            "  /*   */  UNION ALL " & vbCrLf & _
            "  /* FACTURAS CONTADO  */ " & vbCrLf & _
            "  /*   */ " & vbCrLf & _
            "  /*   */ " & vbCrLf & _
            " SELECT " & vbCrLf & _
            " ISNULL(P.NROTIMBRADO, '0') AS NROTIMBRADO, P.CODPROVEEDOR AS CODPROVEEDOR, ISNULL(P.CODPROVEEDOR,'') AS NUMPROVEEDOR,   " & vbCrLf & _
            " LTRIM(ISNULL(RTRIM(P.APELLIDO)+' '+RTRIM(P.NOMBRE),'')) AS PROVEEDOR, ISNULL(P.EXENTO,0) AS EXENTO,  " & vbCrLf & _
            " ISNULL(RTRIM(TC.DESCOMPROBANTE),'') AS TIPOCOMPROBANTE,  " & vbCrLf & _
            " ISNULL(RTRIM(C.CODCOMPRA),'') AS NUMCOMPRA,  " & vbCrLf & _
            " ISNULL(RTRIM(C.NUMCOMPRA),'') AS NUMCOMPRA1,  " & vbCrLf & _
            " ISNULL(RTRIM(M.NUMMONEDA),'') AS MONEDA,  " & vbCrLf & _
            " '0' AS IMPORTEPAGO, 0 AS RET, " & vbCrLf & _
            " ISNULL(CAST(C.FECHACOMPRA AS DATETIME),'') AS FECCOMPRA, " & vbCrLf & _
            " 0 NUMEROCUOTA, ISNULL(C.TOTALCOMPRA,0) AS IMPORTECUOTA,ISNULL(CONVERT(VARCHAR(10),C.FECHACOMPRA,103),'') AS FECHACOMPRA,  " & vbCrLf & _
            " ISNULL(CONVERT(VARCHAR(10),C.FECHACOMPRA,103),'') AS FECHAVCTO, " & vbCrLf & _
            " ISNULL(C.TOTALCOMPRA,0) AS IMPORTEFACTURA,  " & vbCrLf & _
            "" & vbCrLf & _
            " CASE ISNULL((SELECT COUNT(PD.CODPLANILLA) FROM PLANILLADETALLE PD  " & vbCrLf & _
            "              INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA  " & vbCrLf & _
            "              WHERE PD.CODCOMPRA = C.CODCOMPRA  AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            " WHEN 0 THEN ISNULL(C.TOTALCOMPRA,0) - " & vbCrLf & _
            "                                      ISNULL((SELECT CASE WHEN SUM(C.IMPORTEPAGO) IS NULL  " & vbCrLf & _
            "                                              THEN SUM(C.IMPORTE)  " & vbCrLf & _
            "                                              ELSE ISNULL(SUM(C.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
            "                                              FROM ORDENPAGOCHEQUE C, DEBITOS D, ORDENPAGO OP  " & vbCrLf & _
            "                                              WHERE(C.CODDEBITO = D.CODDEBITO) " & vbCrLf & _
            "                                              AND C.NROORDEN = OP.NROORDEN  " & vbCrLf & _
            "                                              AND C.NROORDEN = NR.NROORDEN " & vbCrLf & _
            "                                              AND C.CODEMPRESA = " & empcodigo & " " & vbCrLf & _
            "                                              AND (SELECT COUNT(CE.NUMEROCHEQUE)  " & vbCrLf & _
            "                                                   FROM CHEQUEEMITIDO  CE  " & vbCrLf & _
            "                                                   WHERE CE.NUMEROCHEQUE = D.NUMBOLETA AND CE.CODBANCO = D.CODBANCO ) = 0 ), 0) " & vbCrLf & _
            "                                    - ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) " & vbCrLf & _
            "                                              FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA AND DC.CODPROVEEDOR = C.CODPROVEEDOR  " & vbCrLf & _
            "                                              ),0) " & vbCrLf & _
            " ELSE " & vbCrLf & _
            " ISNULL(C.TOTALCOMPRA,0) -  " & vbCrLf & _
            "                          CASE C.CODMONEDA   " & vbCrLf & _
            "                          WHEN @MONEDA2 THEN (ISNULL((SELECT SUM(PD.IMPORTE / PL.COTIZACION2) FROM PLANILLADETALLE PD  " & vbCrLf & _
            "                                                      INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA  " & vbCrLf & _
            "                                                      WHERE PD.CODCOMPRA = C.CODCOMPRA  AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            "                         + ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA  " & vbCrLf & _
            "                                   AND DC.CODPROVEEDOR = C.CODPROVEEDOR),0) ) " & vbCrLf & _
            " ELSE  " & vbCrLf & _
            "      (ISNULL((SELECT SUM(PD.IMPORTE) " & vbCrLf & _
            "               FROM PLANILLADETALLE PD " & vbCrLf & _
            "               INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA   " & vbCrLf & _
            "               WHERE C.CODCOMPRA = PD.CODCOMPRA AND  PD.CODPROVEEDOR = C.CODPROVEEDOR),0) + " & vbCrLf & _
            "      ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA  " & vbCrLf & _
            "              AND DC.CODPROVEEDOR = C.CODPROVEEDOR),0)) " & vbCrLf & _
            " END " & vbCrLf & _
            " END  AS SALDOFACTURA,   " & vbCrLf & _
            "" & vbCrLf & _
            " ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
            " AND DC.CODPROVEEDOR = C.CODPROVEEDOR ),0) AS PAGONOPLANILLA, " & vbCrLf & _
            "" & vbCrLf & _
            " CASE ISNULL((SELECT COUNT(PD.CODPLANILLA) FROM PLANILLADETALLE PD   " & vbCrLf & _
            "              INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA   " & vbCrLf & _
            "              WHERE PD.CODCOMPRA = C.CODCOMPRA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)   " & vbCrLf & _
            " WHEN 0 THEN 'NO'  " & vbCrLf & _
            " ELSE  " & vbCrLf & _
            " 'SI' " & vbCrLf & _
            " END   AS TIENEPLANILLA, " & vbCrLf & _
            "" & vbCrLf & _
            "" & vbCrLf & _
            " 1 AS AUTORIZADO, " & vbCrLf & _
            "" & vbCrLf & _
            " /*09032021 - JR,MT: se comenta el original*/ " & vbCrLf & _
            " --ISNULL((SELECT PORCENTAJE FROM TIPORETENCION WHERE PRIORIDAD=1),0) AS PORCRETEN, " & vbCrLf & _
            " /*09032021 - JR,MT: se modifica a esto*/ " & vbCrLf & _
            " ISNULL((SELECT TR.PORCENTAJE " & vbCrLf & _
            "         FROM TIPORETENCION TR " & vbCrLf & _
            "         INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = CD.CODPRODUCTO " & vbCrLf & _
            "         WHERE P.CODTIPORETEN = TR.CODTIPORETEN),0) AS PORCRETEN, " & vbCrLf & _
            "" & vbCrLf & _
            " ISNULL(C.TOTALIVA,0) AS TOTALIVA,  " & vbCrLf & _
            " NR.NROORDEN, 'CON' AS MODALIDAD " & vbCrLf & _
            " FROM COMPRAS C  " & vbCrLf & _
            " INNER JOIN ORDENPAGO NR ON C.CODCOMPRA = NR.CODCOMPRA " & vbCrLf & _
            " INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf & _
            " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
            " INNER JOIN COMPRASDETALLE CD ON CD.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
            " WHERE C.CODCOMPROBANTE <> (SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO =  'DC') AND  " & vbCrLf & _
            " (ISNULL(C.TOTALCOMPRA,0) - " & vbCrLf & _
            "                            CASE C.CODMONEDA " & vbCrLf & _
            "                            WHEN @MONEDA2 THEN ISNULL((SELECT SUM(PD.IMPORTE / PL.COTIZACION2) FROM PLANILLADETALLE PD " & vbCrLf & _
             "                                                       INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA " & vbCrLf & _
             "                                                       WHERE PD.CODCOMPRA = C.CODCOMPRA  AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
             "                          + " & vbCrLf & _
             "                            ISNULL((SELECT CASE WHEN SUM(C.IMPORTEPAGO) IS NULL  " & vbCrLf & _
             "                                    THEN SUM(C.IMPORTE)  " & vbCrLf & _
             "                                    ELSE ISNULL(SUM(C.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
             "                                    FROM ORDENPAGOCHEQUE C, DEBITOS D, ORDENPAGO OP  " & vbCrLf & _
             "                                    WHERE(C.CODDEBITO = D.CODDEBITO) " & vbCrLf & _
             "                                    AND C.NROORDEN = OP.NROORDEN  " & vbCrLf & _
             "                                    AND C.NROORDEN = NR.NROORDEN " & vbCrLf & _
             "                                    AND C.CODEMPRESA = " & empcodigo & " " & vbCrLf & _
             "                                    AND (SELECT COUNT(CE.NUMEROCHEQUE)  " & vbCrLf & _
             "                                         FROM CHEQUEEMITIDO CE  " & vbCrLf & _
             "                                         WHERE CE.NUMEROCHEQUE = D.NUMBOLETA AND CE.CODBANCO = D.CODBANCO ) = 0 ), 0) " & vbCrLf & _
             " " & vbCrLf & _
             "                          ELSE " & vbCrLf & _
             "                            ISNULL((SELECT SUM(PD.IMPORTE) FROM PLANILLADETALLE PD " & vbCrLf & _
             "                                    INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA " & vbCrLf & _
             "                                    WHERE PD.CODCOMPRA = C.CODCOMPRA  AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
             "                          END)  " & vbCrLf & _
             "                          + " & vbCrLf & _
             "                            ISNULL((SELECT CASE WHEN SUM(C.IMPORTEPAGO) IS NULL  " & vbCrLf & _
             "                                    THEN SUM(C.IMPORTE)  " & vbCrLf & _
             "                                    ELSE ISNULL(SUM(C.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
             "                                    FROM ORDENPAGOCHEQUE C, DEBITOS D, ORDENPAGO OP  " & vbCrLf & _
             "                                    WHERE(C.CODDEBITO = D.CODDEBITO) " & vbCrLf & _
             "                                    AND C.NROORDEN = OP.NROORDEN  " & vbCrLf & _
             "                                    AND C.NROORDEN = NR.NROORDEN " & vbCrLf & _
             "                                    AND C.CODEMPRESA = " & empcodigo & " " & vbCrLf & _
             "                                    AND (SELECT COUNT(CE.NUMEROCHEQUE)  " & vbCrLf & _
             "                                         FROM CHEQUEEMITIDO  CE  " & vbCrLf & _
             "                                         WHERE CE.NUMEROCHEQUE = D.NUMBOLETA AND CE.CODBANCO = D.CODBANCO ) = 0 ), 0) " & vbCrLf & _
             " " & vbCrLf & _
             " > 0 " & condicionContado & " " & vbCrLf & _
             " " & vbCrLf & _
             " AND C.MODALIDADPAGO = 0 AND (SELECT COUNT(CFP.CODCOMPRA) FROM COMPRASFORMAPAGO CFP WHERE CFP.CODCOMPRA = C.CODCOMPRA)=0  AND C.CODMONEDA = " & codmoneda & " " & vbCrLf & _
             "" & vbCrLf & _
             " ORDER BY PROVEEDOR, FECCOMPRA, NUMCOMPRA1, NUMEROCUOTA , PORCRETEN DESC "
        da = New SqlClient.SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@BaseValor", base)
        dt = New DataTable("Detalle")
        Try
            da.Fill(dt)
        Finally
            cnn.Close()
            singltoneconexion.Cerrar(cnn)
        End Try
        Return dt
    End Function
    Public Function DtCargarDetalleComprobante_Hasta_14122021_EB(ByVal empcodigo As Long, ByVal condicion As String, _
                                           ByVal condicionContado As String, ByVal base As String, ByVal codmoneda As Long) As DataTable
        cnn = New SqlClient.SqlConnection
        Dim singltoneconexion As New BD.ABD
        cnn = singltoneconexion.Abrir
        da = New SqlClient.SqlDataAdapter
        sql = ""
        sql = "DECLARE @c numeric (1), @base numeric (18,5), @MONEDA1 NUMERIC(9), @MONEDA2 NUMERIC(9) " & vbCrLf & _
              " Set @BASE= @BaseValor  " & vbCrLf & _
              " SET @MONEDA1 = 1 " & vbCrLf & _
              " SET @MONEDA2 = 2 " & vbCrLf & _
            "  /* FACTURAS CREDITO  */ " & vbCrLf & _
            " SELECT ISNULL(P.NROTIMBRADO, '0') AS NROTIMBRADO, P.CODPROVEEDOR AS CODPROVEEDOR, ISNULL(P.CODPROVEEDOR,'') AS NUMPROVEEDOR,   " & vbCrLf & _
            " LTRIM(ISNULL(RTRIM(P.APELLIDO)+' '+RTRIM(P.NOMBRE),'')) AS PROVEEDOR, ISNULL(P.EXENTO,0) AS EXENTO,  " & vbCrLf & _
            " ISNULL(RTRIM(TC.DESCOMPROBANTE),'') AS TIPOCOMPROBANTE,  " & vbCrLf & _
            " ISNULL(RTRIM(C.CODCOMPRA),'') AS NUMCOMPRA,  " & vbCrLf & _
            " ISNULL(RTRIM(C.NUMCOMPRA),'') AS NUMCOMPRA1,  " & vbCrLf & _
            " ISNULL(RTRIM(M.NUMMONEDA),'') AS MONEDA,  " & vbCrLf & _
            " '0' AS IMPORTEPAGO, ISNULL(FP.RET,0) AS RET, " & vbCrLf & _
            " ISNULL(CAST(C.FECHACOMPRA AS DATETIME),'') AS FECCOMPRA, " & vbCrLf & _
            " FP.NUMEROCUOTA AS NUMEROCUOTA, ISNULL(FP.IMPORTECUOTA,0) AS IMPORTECUOTA,ISNULL(CONVERT(VARCHAR(10),C.FECHACOMPRA,103),'') AS FECHACOMPRA,  " & vbCrLf & _
            " ISNULL(CONVERT(VARCHAR(10),FP.FECHAVCTO,103),'') AS FECHAVCTO, " & vbCrLf & _
            " ISNULL(C.TOTALCOMPRA,0) AS IMPORTEFACTURA,  " & vbCrLf & _
            "" & vbCrLf & _
            " CASE ISNULL((SELECT COUNT(PD.CODPLANILLA) FROM PLANILLADETALLE PD  " & vbCrLf & _
            " INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA  " & vbCrLf & _
            " WHERE PD.CODCOMPRA = FP.CODCOMPRA AND PD.NUMEROCUOTA = FP.NUMEROCUOTA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            " WHEN 0 THEN ISNULL(FP.SALDOCUOTA,0) - " & vbCrLf & _
            " ISNULL((SELECT CASE WHEN SUM(OPC.IMPORTEPAGO) IS NULL  " & vbCrLf & _
            " THEN SUM(OPC.IMPORTE)  " & vbCrLf & _
            " ELSE ISNULL(SUM(OPC.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
            " FROM ORDENPAGOCHEQUE OPC, DEBITOS D, ORDENPAGO OP/*, FACTURAPAGAR FP */ " & vbCrLf & _
            " WHERE OPC.CODDEBITO = D.CODDEBITO AND OPC.NUMEROCUOTA = FP.NUMEROCUOTA " & vbCrLf & _
            " AND OPC.NROORDEN = OP.NROORDEN  " & vbCrLf & _
            " AND OPC.NROORDEN = NR.NROORDEN " & vbCrLf & _
            " AND OPC.CODEMPRESA = " & empcodigo & " " & vbCrLf & _
            " AND (SELECT COUNT(CE.NUMEROCHEQUE)  " & vbCrLf & _
            " FROM CHEQUEEMITIDO  CE  " & vbCrLf & _
            " WHERE CE.NUMEROCHEQUE = D.NUMBOLETA AND CE.CODBANCO = D.CODBANCO ) = 0 ), 0) " & vbCrLf & _
            " ELSE " & vbCrLf & _
            " ISNULL(FP.IMPORTECUOTA,0) -  " & vbCrLf & _
            " CASE C.CODMONEDA   " & vbCrLf & _
            " WHEN @MONEDA2 THEN (ISNULL((SELECT SUM(PD.IMPORTE / PL.COTIZACION2) FROM PLANILLADETALLE PD  " & vbCrLf & _
            " INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA  " & vbCrLf & _
            " WHERE PD.CODCOMPRA = FP.CODCOMPRA AND PD.NUMEROCUOTA = FP.NUMEROCUOTA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            " + ISNULL((SELECT SUM(F.IMPORTE) FROM RALTETIX P " & vbCrLf & _
            " INNER JOIN FACTURAPAGOAFECTADA F ON P.CODRALTETIX = F.CODRALTETIX " & vbCrLf & _
            " INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            " WHERE P.TIPPAGO = 0  " & vbCrLf & _
            " AND F.CODCOMPRA = FP.CODCOMPRA AND F.NUMEROCUOTA = FP.NUMEROCUOTA AND P.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
            " + ISNULL(ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
            " WHERE DC.CODCOMPRA = C.CODCOMPRA), (SELECT SUM(DC.TOTALDEVOLUCION) FROM FACTURAPAGOAFECTADA FPA " & vbCrLf & _
            "  INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
            " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND P.CODTIPOPAGO = 3 " & vbCrLf & _
            " WHERE FPA.CODCOMPRA = C.CODCOMPRA)), 0)) " & vbCrLf & _
            " ELSE  " & vbCrLf & _
            " (ISNULL((SELECT SUM(PD.IMPORTE) FROM PLANILLADETALLE PD  " & vbCrLf & _
            " INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA  " & vbCrLf & _
            " WHERE PD.CODCOMPRA = FP.CODCOMPRA AND PD.NUMEROCUOTA = FP.NUMEROCUOTA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            " + ISNULL((SELECT SUM(F.IMPORTE) FROM RALTETIX P " & vbCrLf & _
            " INNER JOIN FACTURAPAGOAFECTADA F ON P.CODRALTETIX = F.CODRALTETIX " & vbCrLf & _
            " INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            " WHERE P.TIPPAGO = 0  " & vbCrLf & _
            " AND F.CODCOMPRA = FP.CODCOMPRA AND F.NUMEROCUOTA = FP.NUMEROCUOTA AND P.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
            " + ISNULL(ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
            " WHERE DC.CODCOMPRA = C.CODCOMPRA), (SELECT SUM(DC.TOTALDEVOLUCION) FROM FACTURAPAGOAFECTADA FPA " & vbCrLf & _
            "  INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
            " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND P.CODTIPOPAGO = 3 " & vbCrLf & _
            " WHERE FPA.CODCOMPRA = C.CODCOMPRA)), 0) ) " & vbCrLf & _
            " END " & vbCrLf & _
            " END  AS SALDOFACTURA,   " & vbCrLf & _
            "" & vbCrLf & _
            " ISNULL((SELECT SUM(F.IMPORTE) FROM FACTURAPAGOAFECTADA F " & vbCrLf & _
            " WHERE F.CODCOMPRA = FP.CODCOMPRA AND FP.SALDOCUOTA > 0 AND FP.NUMEROCUOTA =  F.NUMEROCUOTA" & vbCrLf & _
            " AND F.CODRALTETIX IN (SELECT CODRALTETIX FROM RALTETIX WHERE CODTIPOPAGO <> 7  AND  CODPLANILLA IS NULL)) " & vbCrLf & _
            ",0) AS PAGONOPLANILLA, " & vbCrLf & _
            "" & vbCrLf & _
            " CASE ISNULL((SELECT COUNT(PD.CODPLANILLA) FROM PLANILLADETALLE PD   " & vbCrLf & _
              "  INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA   " & vbCrLf & _
              "  WHERE PD.CODCOMPRA = FP.CODCOMPRA AND PD.NUMEROCUOTA = FP.NUMEROCUOTA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)   " & vbCrLf & _
            "  WHEN 0 THEN 'NO'  " & vbCrLf & _
            "  ELSE  " & vbCrLf & _
            " 'SI' " & vbCrLf & _
            "  END   AS TIENEPLANILLA, " & vbCrLf & _
            "" & vbCrLf & _
            "" & vbCrLf & _
            " 1 AS AUTORIZADO ," & vbCrLf & _
            " ISNULL((SELECT PORCENTAJE FROM TIPORETENCION WHERE PRIORIDAD=1),0) AS PORCRETEN, " & vbCrLf & _
            " ISNULL(C.TOTALIVA,0) AS TOTALIVA,  " & vbCrLf & _
            " NR.NROORDEN   " & vbCrLf & _
              "   FROM FACTURAPAGAR FP " & vbCrLf & _
            " INNER JOIN COMPRAS C ON C.CODCOMPRA = FP.CODCOMPRA " & vbCrLf & _
            " INNER JOIN ORDENPAGO NR ON C.CODCOMPRA = NR.CODCOMPRA " & vbCrLf & _
            " INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf & _
            " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
            " WHERE (FP.IMPORTECUOTA - " & vbCrLf & _
            " CASE C.CODMONEDA " & vbCrLf & _
            " WHEN @MONEDA2 THEN ISNULL((SELECT SUM(PD.IMPORTE / PL.COTIZACION2) FROM PLANILLADETALLE PD " & vbCrLf & _
            " INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA " & vbCrLf & _
            " WHERE PD.CODCOMPRA = FP.CODCOMPRA AND PD.NUMEROCUOTA = FP.NUMEROCUOTA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
            " + ISNULL((SELECT SUM(F.IMPORTE / PL.COTIZACION2 ) FROM RALTETIX P " & vbCrLf & _
            " INNER JOIN FACTURAPAGOAFECTADA F ON P.CODRALTETIX = F.CODRALTETIX " & vbCrLf & _
            " INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            " INNER JOIN PLANILLADETALLE PD ON PD.CODCOMPRA = F.CODCOMPRA  " & vbCrLf & _
            " AND PD.NUMEROCUOTA = F.NUMEROCUOTA " & vbCrLf & _
            " INNER JOIN PLANILLA PL ON PL.CODPLANILLA = PD.CODPLANILLA " & vbCrLf & _
            " WHERE TC.NUMTIPOCOMPRO = 'NC'  " & vbCrLf & _
            " AND F.CODCOMPRA = FP.CODCOMPRA AND F.NUMEROCUOTA = FP.NUMEROCUOTA AND P.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
            " + " & vbCrLf & _
            " ISNULL((SELECT CASE WHEN SUM(C.IMPORTEPAGO) IS NULL  " & vbCrLf & _
            " THEN SUM(C.IMPORTE)  " & vbCrLf & _
            " ELSE ISNULL(SUM(C.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
            " FROM ORDENPAGOCHEQUE C, DEBITOS D, ORDENPAGO OP  " & vbCrLf & _
            " WHERE(C.CODDEBITO = D.CODDEBITO) " & vbCrLf & _
            " AND C.NROORDEN = OP.NROORDEN  " & vbCrLf & _
            " AND C.NROORDEN = NR.NROORDEN " & vbCrLf & _
            " AND C.CODEMPRESA = " & empcodigo & " " & vbCrLf & _
            " AND (SELECT COUNT(CE.NUMEROCHEQUE)  " & vbCrLf & _
            " FROM CHEQUEEMITIDO  CE  " & vbCrLf & _
            " WHERE CE.NUMEROCHEQUE = D.NUMBOLETA AND CE.CODBANCO = D.CODBANCO ) = 0 ), 0) " & vbCrLf & _
            " " & vbCrLf & _
            " ELSE " & vbCrLf & _
            "  " & vbCrLf & _
            "   ISNULL( /* --------------- para todo lo pagado por planilla -------------------- */ " & vbCrLf & _
            "	    (SELECT SUM(PD.IMPORTE) FROM PLANILLADETALLE PD  " & vbCrLf & _
            "				    INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA " & vbCrLf & _
            "                   WHERE(PD.CODCOMPRA = FP.CODCOMPRA And PD.NUMEROCUOTA = FP.NUMEROCUOTA) " & vbCrLf & _
            "				    AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            "    + ISNULL( /* ------------ para todo lo pagado mediante recibo de nota de credito ---- */ " & vbCrLf & _
            "	            (SELECT SUM(F.IMPORTE) FROM RALTETIX P  " & vbCrLf & _
            "			            INNER JOIN FACTURAPAGOAFECTADA F ON P.CODRALTETIX = F.CODRALTETIX  " & vbCrLf & _
            "			            INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE  " & vbCrLf & _
            "			            WHERE TC.NUMTIPOCOMPRO = 'NC' AND F.CODCOMPRA = FP.CODCOMPRA  " & vbCrLf & _
            "			            AND F.NUMEROCUOTA = FP.NUMEROCUOTA AND P.CODPROVEEDOR = C.CODPROVEEDOR) , 0) " & vbCrLf & _
            "    + ISNULL( /* ------------ para toda orden de pago relacionado con cheques no vienen por planilla ------ */" & vbCrLf & _
            "	            (SELECT CASE WHEN SUM(C.IMPORTEPAGO) IS NULL   " & vbCrLf & _
            "			            THEN SUM(C.IMPORTE)   " & vbCrLf & _
            " 			            ELSE ISNULL(SUM(C.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
            " 							            FROM ORDENPAGOCHEQUE C  " & vbCrLf & _
            "							            INNER JOIN DEBITOS D ON C.CODDEBITO = D.CODDEBITO " & vbCrLf & _
            " 							            INNER JOIN ORDENPAGO OP ON C.NROORDEN = OP.NROORDEN  " & vbCrLf & _
            "                                        WHERE(C.NROORDEN = NR.NROORDEN) " & vbCrLf & _
            "									    AND (D.CODPLANILLA IS NULL AND D.CODPROVEEDOR IS NULL) AND C.NUMEROCUOTA = FP.NUMEROCUOTA), 0) " & vbCrLf & _
            " END)  " & vbCrLf & _
            " " & vbCrLf & _
            " > 1 " & condicion & " " & vbCrLf & _
            " AND FP.SALDOCUOTA > 0  AND C.CODMONEDA = " & codmoneda & " " & vbCrLf & _
            "  /*   */ " & vbCrLf & _
            "  /*   */ " & vbCrLf & _
            "  /*   */ " & vbCrLf & _
            "  /*   */  UNION ALL " & vbCrLf & _
            "  /* FACTURAS CONTADO  */ " & vbCrLf & _
            "  /*   */ " & vbCrLf & _
            "  /*   */ " & vbCrLf & _
            " SELECT ISNULL(P.NROTIMBRADO, '0') AS NROTIMBRADO, P.CODPROVEEDOR AS CODPROVEEDOR, ISNULL(P.CODPROVEEDOR,'') AS NUMPROVEEDOR,   " & vbCrLf & _
            " LTRIM(ISNULL(RTRIM(P.APELLIDO)+' '+RTRIM(P.NOMBRE),'')) AS PROVEEDOR, ISNULL(P.EXENTO,0) AS EXENTO,  " & vbCrLf & _
            " ISNULL(RTRIM(TC.DESCOMPROBANTE),'') AS TIPOCOMPROBANTE,  " & vbCrLf & _
            " ISNULL(RTRIM(C.CODCOMPRA),'') AS NUMCOMPRA,  " & vbCrLf & _
            " ISNULL(RTRIM(C.NUMCOMPRA),'') AS NUMCOMPRA1,  " & vbCrLf & _
            " ISNULL(RTRIM(M.NUMMONEDA),'') AS MONEDA,  " & vbCrLf & _
            " '0' AS IMPORTEPAGO, 0 AS RET, " & vbCrLf & _
            " ISNULL(CAST(C.FECHACOMPRA AS DATETIME),'') AS FECCOMPRA, " & vbCrLf & _
            " 0 NUMEROCUOTA, ISNULL(C.TOTALCOMPRA,0) AS IMPORTECUOTA,ISNULL(CONVERT(VARCHAR(10),C.FECHACOMPRA,103),'') AS FECHACOMPRA,  " & vbCrLf & _
            " ISNULL(CONVERT(VARCHAR(10),C.FECHACOMPRA,103),'') AS FECHAVCTO, " & vbCrLf & _
            " ISNULL(C.TOTALCOMPRA,0) AS IMPORTEFACTURA,  " & vbCrLf & _
            "" & vbCrLf & _
            " CASE ISNULL((SELECT COUNT(PD.CODPLANILLA) FROM PLANILLADETALLE PD  " & vbCrLf & _
            " INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA  " & vbCrLf & _
            " WHERE PD.CODCOMPRA = C.CODCOMPRA  AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            " WHEN 0 THEN ISNULL(C.TOTALCOMPRA,0) - " & vbCrLf & _
            " ISNULL((SELECT CASE WHEN SUM(C.IMPORTEPAGO) IS NULL  " & vbCrLf & _
            " THEN SUM(C.IMPORTE)  " & vbCrLf & _
            " ELSE ISNULL(SUM(C.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
            " FROM ORDENPAGOCHEQUE C, DEBITOS D, ORDENPAGO OP  " & vbCrLf & _
            " WHERE(C.CODDEBITO = D.CODDEBITO) " & vbCrLf & _
            " AND C.NROORDEN = OP.NROORDEN  " & vbCrLf & _
            " AND C.NROORDEN = NR.NROORDEN " & vbCrLf & _
            " AND C.CODEMPRESA = " & empcodigo & " " & vbCrLf & _
            " AND (SELECT COUNT(CE.NUMEROCHEQUE)  " & vbCrLf & _
            " FROM CHEQUEEMITIDO  CE  " & vbCrLf & _
            " WHERE CE.NUMEROCHEQUE = D.NUMBOLETA AND CE.CODBANCO = D.CODBANCO ) = 0 ), 0) " & vbCrLf & _
            " - ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) " & vbCrLf & _
            " FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA AND DC.CODPROVEEDOR = C.CODPROVEEDOR  " & vbCrLf & _
            " ),0) " & vbCrLf & _
            " ELSE " & vbCrLf & _
            " ISNULL(C.TOTALCOMPRA,0) -  " & vbCrLf & _
            " CASE C.CODMONEDA   " & vbCrLf & _
            " WHEN @MONEDA2 THEN (ISNULL((SELECT SUM(PD.IMPORTE / PL.COTIZACION2) FROM PLANILLADETALLE PD  " & vbCrLf & _
            " INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA  " & vbCrLf & _
            " WHERE PD.CODCOMPRA = C.CODCOMPRA  AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)  " & vbCrLf & _
            " - ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA  " & vbCrLf & _
            " AND DC.CODPROVEEDOR = C.CODPROVEEDOR),0) ) " & vbCrLf & _
            " ELSE  " & vbCrLf & _
            " (ISNULL((SELECT SUM(PD.IMPORTE) " & vbCrLf & _
            " FROM PLANILLADETALLE PD " & vbCrLf & _
            " INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA   " & vbCrLf & _
            " WHERE C.CODCOMPRA = PD.CODCOMPRA AND  PD.CODPROVEEDOR = C.CODPROVEEDOR),0) - " & vbCrLf & _
            " ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA  " & vbCrLf & _
            " AND DC.CODPROVEEDOR = C.CODPROVEEDOR),0)) " & vbCrLf & _
            " END " & vbCrLf & _
            " END  AS SALDOFACTURA,   " & vbCrLf & _
            "" & vbCrLf & _
            " ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
            " AND DC.CODPROVEEDOR = C.CODPROVEEDOR ),0) AS PAGONOPLANILLA, " & vbCrLf & _
            "" & vbCrLf & _
            " CASE ISNULL((SELECT COUNT(PD.CODPLANILLA) FROM PLANILLADETALLE PD   " & vbCrLf & _
              "  INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA   " & vbCrLf & _
              "  WHERE PD.CODCOMPRA = C.CODCOMPRA AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0)   " & vbCrLf & _
            "  WHEN 0 THEN 'NO'  " & vbCrLf & _
            "  ELSE  " & vbCrLf & _
            " 'SI' " & vbCrLf & _
            "  END   AS TIENEPLANILLA, " & vbCrLf & _
            "" & vbCrLf & _
            "" & vbCrLf & _
            " 1 AS AUTORIZADO ," & vbCrLf & _
            " ISNULL((SELECT PORCENTAJE FROM TIPORETENCION WHERE PRIORIDAD=1),0) AS PORCRETEN, " & vbCrLf & _
            " ISNULL(C.TOTALIVA,0) AS TOTALIVA,  " & vbCrLf & _
            " NR.NROORDEN   " & vbCrLf & _
            " FROM  COMPRAS C  " & vbCrLf & _
            " INNER JOIN ORDENPAGO NR ON C.CODCOMPRA = NR.CODCOMPRA " & vbCrLf & _
            " INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf & _
            " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
            " WHERE  C.CODCOMPROBANTE <> (SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO =  'DC') AND  " & vbCrLf & _
            " (ISNULL(C.TOTALCOMPRA,0) - " & vbCrLf & _
            " CASE C.CODMONEDA " & vbCrLf & _
            " WHEN @MONEDA2 THEN ISNULL((SELECT SUM(PD.IMPORTE / PL.COTIZACION2) FROM PLANILLADETALLE PD " & vbCrLf & _
            " INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA " & vbCrLf & _
            " WHERE PD.CODCOMPRA = C.CODCOMPRA  AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
            " + " & vbCrLf & _
            " ISNULL((SELECT CASE WHEN SUM(C.IMPORTEPAGO) IS NULL  " & vbCrLf & _
            " THEN SUM(C.IMPORTE)  " & vbCrLf & _
            " ELSE ISNULL(SUM(C.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
            " FROM ORDENPAGOCHEQUE C, DEBITOS D, ORDENPAGO OP  " & vbCrLf & _
            " WHERE(C.CODDEBITO = D.CODDEBITO) " & vbCrLf & _
            " AND C.NROORDEN = OP.NROORDEN  " & vbCrLf & _
            " AND C.NROORDEN = NR.NROORDEN " & vbCrLf & _
            " AND C.CODEMPRESA = " & empcodigo & " " & vbCrLf & _
            " AND (SELECT COUNT(CE.NUMEROCHEQUE)  " & vbCrLf & _
            " FROM CHEQUEEMITIDO  CE  " & vbCrLf & _
            " WHERE CE.NUMEROCHEQUE = D.NUMBOLETA AND CE.CODBANCO = D.CODBANCO ) = 0 ), 0) " & vbCrLf & _
            " " & vbCrLf & _
            " ELSE " & vbCrLf & _
            " ISNULL((SELECT SUM(PD.IMPORTE) FROM PLANILLADETALLE PD " & vbCrLf & _
            " INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA " & vbCrLf & _
            " WHERE PD.CODCOMPRA = C.CODCOMPRA  AND PD.CODPROVEEDOR = C.CODPROVEEDOR),0) " & vbCrLf & _
            " END)  " & vbCrLf & _
            " + " & vbCrLf & _
            " ISNULL((SELECT CASE WHEN SUM(C.IMPORTEPAGO) IS NULL  " & vbCrLf & _
            " THEN SUM(C.IMPORTE)  " & vbCrLf & _
            " ELSE ISNULL(SUM(C.IMPORTEPAGO),0) END AS CRED  " & vbCrLf & _
            " FROM ORDENPAGOCHEQUE C, DEBITOS D, ORDENPAGO OP  " & vbCrLf & _
            " WHERE(C.CODDEBITO = D.CODDEBITO) " & vbCrLf & _
            " AND C.NROORDEN = OP.NROORDEN  " & vbCrLf & _
            " AND C.NROORDEN = NR.NROORDEN " & vbCrLf & _
            " AND C.CODEMPRESA = " & empcodigo & " " & vbCrLf & _
            " AND (SELECT COUNT(CE.NUMEROCHEQUE)  " & vbCrLf & _
            " FROM CHEQUEEMITIDO  CE  " & vbCrLf & _
            " WHERE CE.NUMEROCHEQUE = D.NUMBOLETA AND CE.CODBANCO = D.CODBANCO ) = 0 ), 0) " & vbCrLf & _
            " " & vbCrLf & _
            " > 1 " & condicionContado & " " & vbCrLf & _
            " " & vbCrLf & _
            " AND C.MODALIDADPAGO = 0 AND (SELECT COUNT(CFP.CODCOMPRA) FROM COMPRASFORMAPAGO CFP WHERE CFP.CODCOMPRA = C.CODCOMPRA)=0  AND C.CODMONEDA = " & codmoneda & " " & vbCrLf & _
            " ORDER BY PROVEEDOR, FECCOMPRA, NUMCOMPRA1, NUMEROCUOTA "
        da = New SqlClient.SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@BaseValor", base)
        dt = New DataTable("Detalle")
        da.Fill(dt)
        cnn.Close()
        singltoneconexion.Cerrar(cnn)
        Return dt
    End Function

    Public Function DatosCompra(ByVal codCompra As Long, ByVal codCuota As Long, ByVal Cuota As Decimal, ByVal Candecimales As Integer) As Decimal
        dtDatosCompra.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        Dim singltoneconexion As New BD.ABD
        cnn = singltoneconexion.Abrir
        Dim ivadecimal As Decimal = 0
        Dim IVA As Decimal = 0

        sql = ""
        sql = " SELECT  C.TOTALEXENTA - ISNULL(ISNULL((SELECT SUM(DC.TOTALEXENTA) FROM DEVOLUCIONCOMPRA DC  " & vbCrLf & _
              " WHERE DC.CODCOMPRA = C.CODCOMPRA), (SELECT SUM(DC.TOTALEXENTA) FROM FACTURAPAGOAFECTADA FPA " & vbCrLf & _
              " INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
              " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND DC.CODCOMPRA IS NULL " & vbCrLf & _
              " WHERE FPA.CODCOMPRA = C.CODCOMPRA AND C.CODPROVEEDOR = DC.CODPROVEEDOR)), 0) AS EXENTA, " & vbCrLf & _
              " C.TOTALGRAVADA - ISNULL(ISNULL((SELECT  SUM(DC.TOTALGRAVADA) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
              " WHERE DC.CODCOMPRA = C.CODCOMPRA),(SELECT  SUM(DC.TOTALGRAVADA) FROM FACTURAPAGOAFECTADA FPA " & vbCrLf & _
              " INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
              " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND DC.CODCOMPRA IS NULL " & vbCrLf & _
              " WHERE FPA.CODCOMPRA = C.CODCOMPRA AND C.CODPROVEEDOR = DC.CODPROVEEDOR)), 0) AS GRAVADA, " & vbCrLf & _
              " C.TOTALIVA - ISNULL(ISNULL((SELECT  SUM(DC.TOTALIVA) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA), " & vbCrLf & _
              " (SELECT SUM(DC.TOTALIVA) FROM FACTURAPAGOAFECTADA FPA INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
              " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND DC.CODCOMPRA IS NULL " & vbCrLf & _
              " WHERE FPA.CODCOMPRA = C.CODCOMPRA AND C.CODPROVEEDOR = DC.CODPROVEEDOR)), 0) AS IVA, " & vbCrLf & _
              " C.TOTALCOMPRA - ISNULL(ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC" & vbCrLf & _
              " WHERE DC.CODCOMPRA = C.CODCOMPRA)," & vbCrLf & _
              " (SELECT SUM(DC.TOTALDEVOLUCION) FROM FACTURAPAGOAFECTADA FPA " & vbCrLf & _
              " INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
              " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND DC.CODCOMPRA IS NULL " & vbCrLf & _
              " WHERE FPA.CODCOMPRA = C.CODCOMPRA AND C.CODPROVEEDOR = DC.CODPROVEEDOR)), 0)  AS TOTALCOMPRA " & vbCrLf & _
              " FROM COMPRAS C " & vbCrLf & _
              " INNER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
              "  WHERE  C.CODCOMPRA =" & codCompra & "  AND FP.NUMEROCUOTA =  " & codCuota & " " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " SELECT  C.TOTALEXENTA - ISNULL(ISNULL((SELECT SUM(DC.TOTALEXENTA) FROM DEVOLUCIONCOMPRA DC  WHERE DC.CODCOMPRA = C.CODCOMPRA), (SELECT SUM(DC.TOTALEXENTA) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
              " INNER join COMPRASNOTACREDITO CNC ON CNC.NUMNOTACREDITO = DC.NUMDEVOLUCION WHERE CNC.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS EXENTA, " & vbCrLf & _
              " C.TOTALGRAVADA - ISNULL(ISNULL((SELECT  SUM(DC.TOTALGRAVADA) FROM DEVOLUCIONCOMPRA DC  WHERE DC.CODCOMPRA = C.CODCOMPRA),(SELECT  SUM(DC.TOTALGRAVADA) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
              " INNER JOIN COMPRASNOTACREDITO CNC ON cNC.NUMNOTACREDITO = DC.NUMDEVOLUCION WHERE CNC.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS GRAVADA,  " & vbCrLf & _
              " C.TOTALIVA - ISNULL(ISNULL((SELECT  SUM(DC.TOTALIVA) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA), (SELECT SUM(DC.TOTALIVA) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
              " INNER JOIN COMPRASNOTACREDITO CNC ON CNC.NUMNOTACREDITO = DC.NUMDEVOLUCION  WHERE CNC.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS IVA," & vbCrLf & _
              " C.TOTALCOMPRA - isnull(ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA),  " & vbCrLf & _
              " (SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
              " INNER JOIN COMPRASNOTACREDITO CNC ON CNC.NUMNOTACREDITO = DC.NUMDEVOLUCION " & vbCrLf & _
              " WHERE CNC.CODCOMPRA = C.CODCOMPRA and c.codproveedor = dc.codproveedor)), 0)  AS TOTALCOMPRA  " & vbCrLf & _
              " FROM COMPRAS C " & vbCrLf & _
              " WHERE C.CODCOMPRA = " & codCompra & " And C.MODALIDADPAGO = 0"

        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosCompra)
            If IsDBNull(dtDatosCompra.Rows(0)("IVA")) Then
                IVA = 0
            Else
                IVA = CDec(dtDatosCompra.Rows(0)("IVA"))
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Throw
        Finally
            singltoneconexion.Cerrar(cnn)
        End Try
        Return IVA
    End Function
    Public Function DatosCompra_Total(ByVal codCompra As Long, ByVal codCuota As Long, ByVal Cuota As Decimal, ByVal Candecimales As Integer) As Decimal
        dtDatosCompra.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        Dim singltoneconexion As New BD.ABD
        cnn = singltoneconexion.Abrir
        Dim ivadecimal As Decimal = 0
        Dim IVA As Decimal = 0

        sql = ""
        sql = " SELECT ISNULL(C.TOTALEXENTA,0) AS EXENTA, " & _
            " ISNULL(C.TOTALGRAVADA,0) - " & _
            " ISNULL((SELECT SUM(PN.TOTALGRAVADA) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS GRAVADA  , " & _
            " ISNULL(C.TOTALIVA,0) -  " & _
            " ISNULL((SELECT SUM(PN.TOTALIVA) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS IVA , " & _
            " ISNULL(C.TOTALCOMPRA,0)  " & _
            " -  " & _
            " ISNULL((SELECT SUM(PN.TOTALCOMPROBANTE) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALCOMPRA  " & _
            " FROM COMPRAS C" & _
            " INNER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA " & _
            " WHERE  C.CODCOMPRA =" & codCompra & "  AND FP.NUMEROCUOTA =  " & codCuota & " "
        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosCompra)
            ivadecimal = dtDatosCompra.Rows(0)("IVA")
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return Nothing
        Finally
            singltoneconexion.Cerrar(cnn)
        End Try
        Return ivadecimal
    End Function

    Public Function Datosproveedor(ByVal codCompra As Long) As Decimal
        dtDatosCompra.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        Dim singltoneconexion As New BD.ABD
        cnn = singltoneconexion.Abrir
        Dim marcaretencion As Long

        sql = ""
        sql = " SELECT ISNULL(C.CODPROVEEDOR,0) AS PROVEEDOR ,ISNULL(P.MARCARETENCION , 0)  AS MARCARETE " & _
              " FROM COMPRAS C  " & _
              " INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR " & _
              " WHERE  C.CODCOMPRA =" & codCompra & "  "
        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosCompra)
            marcaretencion = dtDatosCompra.Rows(0)("MARCARETE")
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return Nothing
        Finally
            singltoneconexion.Cerrar(cnn)
        End Try
        Return marcaretencion
    End Function
    Public Function DatosUTIL(ByVal codCompra As Long) As Decimal
        dtDatosCompra.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        Dim singltoneconexion As New BD.ABD
        cnn = singltoneconexion.Abrir
        Dim retencion As Decimal

        sql = ""
        sql = " SELECT ISNULL(IMPCOMPRARETENIDA , 0) AS RETENCION " & _
              " FROM PAGORETENFACTURA" & _
              " WHERE CODCOMPRA =" & codCompra & " "
        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosCompra)
            retencion = dtDatosCompra.Rows(0)("RETENCION")
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return Nothing
        Finally
            singltoneconexion.Cerrar(cnn)
        End Try
        Return retencion
    End Function

    Public Function DatosCompratotal(ByVal codCompra As Long, ByVal codCuota As Long, ByVal Cuota As Decimal, ByVal Candecimales As Integer) As Decimal
        dtDatosCompra.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        Dim singltoneconexion As New BD.ABD
        cnn = singltoneconexion.Abrir
        Dim ivadecimal As Decimal = 0
        Dim ivatotal As Decimal = 0

        sql = ""
        sql = " SELECT ISNULL(C.TOTALEXENTA,0) AS EXENTA, " & _
            " ISNULL(C.TOTALGRAVADA,0) -  " & _
            " ISNULL((SELECT SUM(PN.TOTALGRAVADA) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS GRAVADA  , " & _
            " ISNULL(C.TOTALIVA,0) -  " & _
            " ISNULL((SELECT SUM(PN.TOTALIVA) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS IVA , " & _
            " ISNULL(C.TOTALCOMPRA,0) - " & _
            " ISNULL((SELECT SUM(PN.TOTALCOMPROBANTE) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALCOMPRA " & _
            " FROM COMPRAS C  " & _
            " WHERE  C.CODCOMPRA =" & codCompra & "  "
        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosCompra)
            ivadecimal = dtDatosCompra.Rows(0)("IVA")
            ivatotal = ivadecimal
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return Nothing
        Finally
            singltoneconexion.Cerrar(cnn)
        End Try
        Return ivatotal
    End Function
    Public Function DatosCompraReten(ByVal codCompra As Long, ByVal codCuota As Long, ByVal Cuota As Decimal, ByVal Candecimales As Integer) As DataTable
        dtDatosCompra.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        Dim singltoneconexion As New BD.ABD
        cnn = singltoneconexion.Abrir
        Dim ivadecimal As Decimal = 0
        Dim IVA As Decimal = 0

        sql = ""
        sql = " SELECT  C.TOTALEXENTA - ISNULL(ISNULL((SELECT SUM(DC.TOTALEXENTA) FROM DEVOLUCIONCOMPRA DC  " & vbCrLf & _
              " WHERE DC.CODCOMPRA = C.CODCOMPRA), (SELECT SUM(DC.TOTALEXENTA) FROM FACTURAPAGOAFECTADA FPA " & vbCrLf & _
              " INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
              " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND dc.codcompra is null " & vbCrLf & _
              " WHERE FPA.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS EXENTA, " & vbCrLf & _
              " C.TOTALGRAVADA - ISNULL(ISNULL((SELECT  SUM(DC.TOTALGRAVADA) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
              " WHERE DC.CODCOMPRA = C.CODCOMPRA),(SELECT  SUM(DC.TOTALGRAVADA) FROM FACTURAPAGOAFECTADA FPA " & vbCrLf & _
              " INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
              " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND dc.codcompra is null " & vbCrLf & _
              " WHERE FPA.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS GRAVADA, " & vbCrLf & _
              " C.TOTALIVA - ISNULL(ISNULL((SELECT  SUM(DC.TOTALIVA) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA), " & vbCrLf & _
              " (SELECT SUM(DC.TOTALIVA) FROM FACTURAPAGOAFECTADA FPA INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
              " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND dc.codcompra is null " & vbCrLf & _
              " WHERE FPA.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS IVA, " & vbCrLf & _
              " C.TOTALCOMPRA - ISNULL(ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC" & vbCrLf & _
              " WHERE DC.CODCOMPRA = C.CODCOMPRA)," & vbCrLf & _
              " (SELECT SUM(DC.TOTALDEVOLUCION) FROM FACTURAPAGOAFECTADA FPA " & vbCrLf & _
              " INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & vbCrLf & _
              " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND dc.codcompra is null " & vbCrLf & _
              " WHERE FPA.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0)  AS TOTALCOMPRA " & vbCrLf & _
              " FROM COMPRAS C " & vbCrLf & _
              " INNER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
              "  WHERE  C.CODCOMPRA =" & codCompra & "  AND FP.NUMEROCUOTA =  " & codCuota & " " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " SELECT  C.TOTALEXENTA - isnull(ISNULL((SELECT SUM(DC.TOTALEXENTA) FROM DEVOLUCIONCOMPRA DC  WHERE DC.CODCOMPRA = C.CODCOMPRA), (SELECT SUM(DC.TOTALEXENTA) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
              " INNER join COMPRASNOTACREDITO CNC ON CNC.NUMNOTACREDITO = DC.NUMDEVOLUCION WHERE CNC.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS EXENTA, " & vbCrLf & _
              " C.TOTALGRAVADA - ISNULL(ISNULL((SELECT  SUM(DC.TOTALGRAVADA) FROM DEVOLUCIONCOMPRA DC  WHERE DC.CODCOMPRA = C.CODCOMPRA),(SELECT  SUM(DC.TOTALGRAVADA) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
              " INNER JOIN COMPRASNOTACREDITO CNC ON cNC.NUMNOTACREDITO = DC.NUMDEVOLUCION WHERE CNC.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS GRAVADA,  " & vbCrLf & _
              " C.TOTALIVA - ISNULL(ISNULL((SELECT  SUM(DC.TOTALIVA) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA), (SELECT SUM(DC.TOTALIVA) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
              " INNER JOIN COMPRASNOTACREDITO CNC ON CNC.NUMNOTACREDITO = DC.NUMDEVOLUCION  WHERE CNC.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS IVA," & vbCrLf & _
              " C.TOTALCOMPRA - isnull(ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC WHERE DC.CODCOMPRA = C.CODCOMPRA),  " & vbCrLf & _
              " (SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC " & vbCrLf & _
              " INNER JOIN COMPRASNOTACREDITO CNC ON CNC.NUMNOTACREDITO = DC.NUMDEVOLUCION " & vbCrLf & _
              " WHERE CNC.CODCOMPRA = C.CODCOMPRA and c.codproveedor = dc.codproveedor)), 0)  AS TOTALCOMPRA  " & vbCrLf & _
              " FROM COMPRAS C " & vbCrLf & _
              " WHERE C.CODCOMPRA = " & codCompra & " And C.MODALIDADPAGO = 0"

        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosCompra)
        Catch ex As Exception
            MsgBox(ex.ToString)
            Throw
        Finally
            singltoneconexion.Cerrar(cnn)
        End Try
        Return dtDatosCompra
    End Function
End Class
