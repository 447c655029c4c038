Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>Informes &gt; Pagos &gt; Rendicion de Pagos: each payment (RALTETIX) of the range with the instalments it paid (FACTURAPAGOAFECTADA), through InfRangoPagoDetallado.</summary>
Public Class RangoRendicionPagos
    Inherits RangoInforme

    Public Sub New()
        Text = "Rendición de Pagos"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT R.FECHAPAGO, R.NUMCOMPROBANTE, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", RTRIM(TP.DESTIPOPAGO) AS DESTIPOPAGO, " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, R.IMPORTE, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, FA.NUMEROCUOTA, FA.IMPORTE AS IMPORTEAFECTADO " &
            "FROM RALTETIX R INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = R.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = R.MON_CODMONEDA " &
            "INNER JOIN TIPOPAGO TP ON TP.CODTIPOPAGO = R.CODTIPOPAGO " &
            "LEFT JOIN FACTURAPAGOAFECTADA FA ON FA.CODRALTETIX = R.CODRALTETIX AND FA.CODTIPOPAGO = R.CODTIPOPAGO LEFT JOIN COMPRAS C ON C.CODCOMPRA = FA.CODCOMPRA " &
            "WHERE R.CODEMPRESA = @empresa" & Condiciones(cmd, "R.FECHAPAGO") &
            " ORDER BY R.FECHAPAGO, R.NUMCOMPROBANTE"
    End Function

    Protected Overrides Function Informe() As ReportDocument
        Return New Reportes.InfRangoPagoDetallado
    End Function

End Class
