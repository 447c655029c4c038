Imports System.Data.SqlClient

''' <summary>Informes &gt; Facturas &gt; Antiguedad de Saldos: what each supplier is still owed (FACTURAPAGAR) for the purchases of the range, by how long it is overdue at the "to" date (today without one).</summary>
Public Class RangoAntiguedadSaldoProveedor
    Inherits RangoInforme

    Public Sub New()
        Text = "Antigüedad de Saldos por Proveedor"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        ' The cut date and the days 30, 60 and 90 before it.
        cmd.Parameters.AddWithValue("@corte", FechaCorte)
        cmd.Parameters.AddWithValue("@corte30", FechaCorte.AddDays(-30))
        cmd.Parameters.AddWithValue("@corte60", FechaCorte.AddDays(-60))
        cmd.Parameters.AddWithValue("@corte90", FechaCorte.AddDays(-90))
        Return "SELECT RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", RTRIM(M.NUMMONEDA) AS NUMMONEDA, " &
            "SUM(CASE WHEN FP.FECHAVCTO >= @corte THEN FP.SALDOCUOTA ELSE 0 END) AS AVENCER, " &
            "SUM(CASE WHEN FP.FECHAVCTO < @corte AND FP.FECHAVCTO >= @corte30 THEN FP.SALDOCUOTA ELSE 0 END) AS VENCIDO30, " &
            "SUM(CASE WHEN FP.FECHAVCTO < @corte30 AND FP.FECHAVCTO >= @corte60 THEN FP.SALDOCUOTA ELSE 0 END) AS VENCIDO60, " &
            "SUM(CASE WHEN FP.FECHAVCTO < @corte60 AND FP.FECHAVCTO >= @corte90 THEN FP.SALDOCUOTA ELSE 0 END) AS VENCIDO90, " &
            "SUM(CASE WHEN FP.FECHAVCTO < @corte90 THEN FP.SALDOCUOTA ELSE 0 END) AS VENCIDOMAS90, SUM(FP.SALDOCUOTA) AS SALDO " &
            "FROM FACTURAPAGAR FP INNER JOIN COMPRAS C ON C.CODCOMPRA = FP.CODCOMPRA " &
            "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "WHERE C.CODEMPRESA = @empresa AND FP.SALDOCUOTA > 0" & Condiciones(cmd, "C.FECHACOMPRA") &
            " GROUP BY P.NUMPROVEEDOR, P.APELLIDO, P.NOMBRE, M.NUMMONEDA ORDER BY P.NUMPROVEEDOR, M.NUMMONEDA"
    End Function

End Class
