Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>Informes &gt; Pagos &gt; Por Forma de Pago: the payments (RALTETIX) of the range, by form of payment, through infPagosRealizados.</summary>
Public Class RangoPagosRealizados
    Inherits RangoInforme

    Public Sub New()
        Text = "Pagos por Forma de Pago"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT RTRIM(TP.DESTIPOPAGO) AS DESTIPOPAGO, R.FECHAPAGO, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, R.NUMCOMPROBANTE, " &
            "RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", RTRIM(M.NUMMONEDA) AS NUMMONEDA, R.IMPORTE " &
            "FROM RALTETIX R INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = R.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = R.MON_CODMONEDA " &
            "INNER JOIN TIPOPAGO TP ON TP.CODTIPOPAGO = R.CODTIPOPAGO INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = R.CODCOMPROBANTE " &
            "WHERE R.CODEMPRESA = @empresa" & Condiciones(cmd, "R.FECHAPAGO") &
            " ORDER BY TP.DESTIPOPAGO, R.FECHAPAGO, R.NUMCOMPROBANTE"
    End Function

    Protected Overrides Function Informe() As ReportDocument
        Return New infPagosRealizados
    End Function

End Class
