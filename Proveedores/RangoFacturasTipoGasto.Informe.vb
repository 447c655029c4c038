' The report of RangoFacturasTipoGasto, which no piece of it held: the purchases (COMPRAS C, with PROVEEDOR P,
' TIPOGASTODET G, MONEDA M, SUCURSAL S and TIPOCOMPROBANTE TC) that meet condiciones, and the
' payments made on them (RALTETIX PA, the row of the form of payment the instalments were paid with,
' FACTURAPAGOAFECTADA F) that meet condicionesPagos, through InfDocIngresadosProv, with the report's
' currency symbol (SimboloMoneda), rate and decimals.
Partial Public Class RangoFacturasTipoGasto
    Inherits System.Windows.Forms.Form

    Private Sub InfomeDocumentosIngresados()
        Const Tablas As String = "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR " &
            "LEFT OUTER JOIN TIPOGASTODET G ON G.CODTIPOGASTODET = C.CODTIPOGASTODET "
        SimboloMoneda()
        MostrarInforme(New InfDocIngresadosProv,
            Encabezado(DatosInforme("Compras",
                "SELECT CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, " &
                "RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(ISNULL(P.APELLIDO, '')) + ' ' + RTRIM(ISNULL(P.NOMBRE, ''))) AS PROVEEDOR, RTRIM(G.NUMTIPOGASTODET) AS NUMTIPOGASTODET, " &
                "RTRIM(G.DESTIPOGASTODET) AS DESTIPOGASTODET, RTRIM(M.NUMMONEDA) AS NUMMONEDA, C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALCOMPRA " &
                "FROM COMPRAS C " & Tablas & "INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
                "INNER JOIN SUCURSAL S ON S.CODSUCURSAL = C.CODSUCURSAL INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " &
                "WHERE C.CODEMPRESA = @empresa " & condiciones & " ORDER BY C.FECHACOMPRA, C.NUMCOMPRA"), SimbolosMoneda, TxtMoneda1.Text, canDecimales),
            Encabezado(DatosInforme("Pagos",
                "SELECT CONVERT(VARCHAR(10), PA.FECHAPAGO, 103) AS FECHAPAGO, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, PA.NUMCOMPROBANTE, " &
                "RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(ISNULL(P.APELLIDO, '')) + ' ' + RTRIM(ISNULL(P.NOMBRE, ''))) AS PROVEEDOR, RTRIM(M.NUMMONEDA) AS NUMMONEDA, F.IMPORTE " &
                "FROM RALTETIX PA INNER JOIN FACTURAPAGOAFECTADA F ON F.CODRALTETIX = PA.CODRALTETIX AND F.CODTIPOPAGO = PA.CODTIPOPAGO INNER JOIN COMPRAS C ON C.CODCOMPRA = F.CODCOMPRA " &
                Tablas & "INNER JOIN MONEDA M ON M.CODMONEDA = PA.CODMONEDA INNER JOIN SUCURSAL S ON S.CODSUCURSAL = PA.CODSUCURSAL " &
                "INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = PA.CODCOMPROBANTE " &
                "WHERE PA.CODEMPRESA = @empresa " & condicionesPagos & " ORDER BY PA.FECHAPAGO, PA.NUMCOMPROBANTE"), SimbolosMoneda, TxtMoneda1.Text, canDecimales))
    End Sub

End Class
