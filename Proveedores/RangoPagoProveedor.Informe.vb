' The report of RangoPagoProveedor, which no piece of it held: the receipts (RALTETIX PA, one row
' per receipt: its rows per currency and form of payment share the receipt's total IMPORTERECIBO)
' that meet the filter (condiciones, over PROVEEDOR P, SUCURSAL S, MONEDA M, the receipt's currency,
' and the payment), by supplier, through infPagoFechas, with the report's currency, rate and
' decimals (TextBox5, TxtMoneda1, Candecimales).
Partial Public Class RangoPagoProveedor
    Inherits System.Windows.Forms.Form

    Private Sub infPagoFecha()
        MostrarInforme(New infPagoFechas, Encabezado(DatosInforme("PagoFechas",
            "SELECT DISTINCT RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(ISNULL(P.APELLIDO, '')) + ' ' + RTRIM(ISNULL(P.NOMBRE, ''))) AS PROVEEDOR, " &
            "PA.FECHAPAGO, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, PA.NUMCOMPROBANTE, PA.CODRALTETIX, " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, PA.IMPORTERECIBO, PA.COTIZACION1MR " &
            "FROM RALTETIX PA INNER JOIN SUCURSAL S ON S.CODSUCURSAL = PA.CODSUCURSAL INNER JOIN MONEDA M ON M.CODMONEDA = PA.CODMONEDA " &
            "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = PA.CODPROVEEDOR INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = PA.CODCOMPROBANTE " &
            "WHERE PA.CODEMPRESA = @empresa " & condiciones & " ORDER BY NUMPROVEEDOR, PA.FECHAPAGO, PA.NUMCOMPROBANTE"),
            TextBox5.Text, TxtMoneda1.Text, Candecimales))
    End Sub

End Class
