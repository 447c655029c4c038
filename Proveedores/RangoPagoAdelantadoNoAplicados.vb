Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>Informes &gt; Pagos &gt; Anticipos pendientes de Aplicación: the receipts on account (RALTETIX, TIPPAGO 0) of the range with a balance not yet applied, through InfPagoAdelantadoNoAplicado.</summary>
Public Class RangoPagoAdelantadoNoAplicados
    Inherits RangoInforme

    Public Sub New()
        Text = "Anticipos pendientes de Aplicación"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT R.FECHAPAGO, R.NUMCOMPROBANTE, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", RTRIM(TP.DESTIPOPAGO) AS DESTIPOPAGO, " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, R.IMPORTE, R.SALDO " &
            "FROM RALTETIX R INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = R.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = R.MON_CODMONEDA " &
            "INNER JOIN TIPOPAGO TP ON TP.CODTIPOPAGO = R.CODTIPOPAGO " &
            "WHERE R.CODEMPRESA = @empresa AND ISNULL(R.TIPPAGO, 0) = 0 AND ISNULL(R.SALDO, 0) > 0" & Condiciones(cmd, "R.FECHAPAGO") &
            " ORDER BY P.NUMPROVEEDOR, R.FECHAPAGO"
    End Function

    Protected Overrides Function Informe() As ReportDocument
        Return New InfPagoAdelantadoNoAplicado
    End Function

End Class
