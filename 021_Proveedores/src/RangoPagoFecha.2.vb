' The report of RangoPagoFecha, which no piece of it held: the payments (RALTETIX P) that meet the
' filter (condiciones, over the payment, SUCURSAL S and MONEDA M), through infPagoFechas.
Partial Public Class RangoPagoFecha
    Inherits System.Windows.Forms.Form

    Private Sub infPagoFecha()
        MostrarInforme(New infPagoFechas, DatosInforme("PagoFechas",
            "SELECT CONVERT(VARCHAR(10), P.FECHAPAGO, 103) AS FECHAPAGO, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " &
            "P.NUMCOMPROBANTE, RTRIM(PR.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(ISNULL(PR.APELLIDO, '')) + ' ' + RTRIM(ISNULL(PR.NOMBRE, ''))) AS PROVEEDOR, " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, P.IMPORTERECIBO, P.COTIZACION1 " &
            "FROM RALTETIX P INNER JOIN SUCURSAL S ON S.CODSUCURSAL = P.CODSUCURSAL INNER JOIN MONEDA M ON M.CODMONEDA = P.CODMONEDA " &
            "INNER JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = P.CODPROVEEDOR INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = P.CODCOMPROBANTE " &
            "WHERE P.CODEMPRESA = @empresa " & condiciones & " ORDER BY P.FECHAPAGO, P.NUMCOMPROBANTE"))
    End Sub

End Class
