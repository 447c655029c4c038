' The report of RangoPagoProveedor, which no piece of it held: the payments (RALTETIX PA) that meet
' the filter (condiciones, over PROVEEDOR P, SUCURSAL S, MONEDA M and the payment), by supplier,
' through infPagoFechas.
Partial Public Class RangoPagoProveedor
    Inherits System.Windows.Forms.Form

    Private Sub infPagoFecha()
        MostrarInforme(New infPagoFechas, DatosInforme("PagoFechas",
            "SELECT CONVERT(VARCHAR(10), PA.FECHAPAGO, 103) AS FECHAPAGO, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " &
            "PA.NUMCOMPROBANTE, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(ISNULL(P.APELLIDO, '')) + ' ' + RTRIM(ISNULL(P.NOMBRE, ''))) AS PROVEEDOR, " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, PA.IMPORTERECIBO, PA.COTIZACION1 " &
            "FROM RALTETIX PA INNER JOIN SUCURSAL S ON S.CODSUCURSAL = PA.CODSUCURSAL INNER JOIN MONEDA M ON M.CODMONEDA = PA.CODMONEDA " &
            "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = PA.CODPROVEEDOR INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = PA.CODCOMPROBANTE " &
            "WHERE PA.CODEMPRESA = @empresa " & condiciones & " ORDER BY P.NUMPROVEEDOR, PA.FECHAPAGO"))
    End Sub

End Class
