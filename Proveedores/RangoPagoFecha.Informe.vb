' The report of RangoPagoFecha, which no piece of it held: the receipts (RALTETIX P, one row per
' receipt: its rows per currency and form of payment share the receipt's total IMPORTERECIBO) that
' meet the filter (condiciones, over the payment, SUCURSAL S and MONEDA M, the receipt's currency),
' through infPagoFechas, with the report's currency, rate and decimals (TextBox5, TxtMoneda1, Candecimales).
Partial Public Class RangoPagoFecha
    Inherits System.Windows.Forms.Form

    Private Sub infPagoFecha()
        MostrarInforme(New infPagoFechas, Encabezado(DatosInforme("PagoFechas",
            "SELECT DISTINCT P.FECHAPAGO, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " &
            "P.NUMCOMPROBANTE, P.CODRALTETIX, RTRIM(PR.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(ISNULL(PR.APELLIDO, '')) + ' ' + RTRIM(ISNULL(PR.NOMBRE, ''))) AS PROVEEDOR, " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, P.IMPORTERECIBO, P.COTIZACION1MR " &
            "FROM RALTETIX P INNER JOIN SUCURSAL S ON S.CODSUCURSAL = P.CODSUCURSAL INNER JOIN MONEDA M ON M.CODMONEDA = P.CODMONEDA " &
            "INNER JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = P.CODPROVEEDOR INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = P.CODCOMPROBANTE " &
            "WHERE P.CODEMPRESA = @empresa " & condiciones & " ORDER BY P.FECHAPAGO, P.NUMCOMPROBANTE"),
            TextBox5.Text, TxtMoneda1.Text, Candecimales))
    End Sub

End Class
