' The report of RangoDocumentosPendientes, which no piece of it held: the instalments still owed
' of the payment orders that meet the filter (condiciones, over ORDENPAGO O, FACTURAPAGAR FP,
' PROVEEDOR P, TIPOCOMPROBANTE TC and MONEDA M), through infDocumentosPendientes, with the report's
' currency, rate and decimals the screen shows (TextBox7, TxtMoneda1, canDecimales).
Partial Public Class RangoDocumentosPendientes
    Inherits System.Windows.Forms.Form

    Private Sub InformeDocumentosPendientes()
        MostrarInforme(New infDocumentosPendientes, Encabezado(DatosInforme("DocumentosPendientes",
            "SELECT O.NROORDEN, CONVERT(VARCHAR(10), O.FECORDEN, 103) AS FECORDEN, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " &
            "RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, FP.NUMEROCUOTA, CONVERT(VARCHAR(10), FP.FECHAVCTO, 103) AS FECHAVCTO, " &
            "RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(ISNULL(P.APELLIDO, '')) + ' ' + RTRIM(ISNULL(P.NOMBRE, ''))) AS PROVEEDOR, RTRIM(M.NUMMONEDA) AS NUMMONEDA, FP.IMPORTECUOTA, FP.SALDOCUOTA " &
            "FROM ORDENPAGO O INNER JOIN COMPRAS C ON C.CODCOMPRA = O.CODCOMPRA INNER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA " &
            "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = O.CODPROVEEDOR INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " &
            "INNER JOIN MONEDA M ON M.CODMONEDA = O.CODMONEDA " &
            "WHERE O.CODEMPRESA = @empresa AND FP.SALDOCUOTA > 0 " & condiciones & " ORDER BY P.NUMPROVEEDOR, FP.FECHAVCTO"),
            TextBox7.Text, TxtMoneda1.Text, canDecimales))
    End Sub

End Class
