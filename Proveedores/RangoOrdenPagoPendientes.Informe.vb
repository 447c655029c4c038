' The report of RangoOrdenPagoPendientes, which no piece of it held: the instalments still owed
' of the payment orders that meet the filter (condiciones, over ORDENPAGO O, COMPRAS C, FACTURAPAGAR FP,
' PROVEEDOR P, TIPOCOMPROBANTE TC and MONEDA M), through infOrdenPagoPendientes. An order's purchases
' are its own (CODCOMPRA, made with the purchase) or its lines (ORDENPAGODETALLE, Movimientos > Orden
' de Pago), each line for its instalment.
Partial Public Class RangoOrdenPagoPendientes
    Inherits System.Windows.Forms.Form

    Private Sub InformeDocumentosPendientes()
        MostrarInforme(New infOrdenPagoPendientes, DatosInforme("OrdenPagoPendientes",
            "SELECT O.NROORDEN, CONVERT(VARCHAR(10), O.FECORDEN, 103) AS FECORDEN, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " &
            "RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, FP.NUMEROCUOTA, CONVERT(VARCHAR(10), FP.FECHAVCTO, 103) AS FECHAVCTO, " &
            "RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(ISNULL(P.APELLIDO, '')) + ' ' + RTRIM(ISNULL(P.NOMBRE, ''))) AS PROVEEDOR, RTRIM(M.NUMMONEDA) AS NUMMONEDA, FP.IMPORTECUOTA, FP.SALDOCUOTA " &
            "FROM ORDENPAGO O LEFT OUTER JOIN ORDENPAGODETALLE OD ON OD.NROORDEN = O.NROORDEN " &
            "INNER JOIN COMPRAS C ON C.CODCOMPRA = ISNULL(OD.CODCOMPRA, O.CODCOMPRA) " &
            "INNER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA AND ISNULL(OD.NROCUOTA, 0) IN (0, FP.NUMEROCUOTA) " &
            "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = O.CODPROVEEDOR INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " &
            "INNER JOIN MONEDA M ON M.CODMONEDA = O.CODMONEDA " &
            "WHERE O.CODEMPRESA = @empresa AND FP.SALDOCUOTA > 0 " & condiciones & " ORDER BY P.NUMPROVEEDOR, FP.FECHAVCTO"))
    End Sub

End Class
