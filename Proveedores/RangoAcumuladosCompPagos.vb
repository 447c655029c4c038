Imports System.Data.SqlClient

''' <summary>Informes &gt; Pagos &gt; Acumulado de Compras y Pagos: for each supplier and currency, the purchases (COMPRAS) and the payments (RALTETIX) of the range added up.</summary>
Public Class RangoAcumuladosCompPagos
    Inherits RangoInforme

    Public Sub New()
        Text = "Acumulado de Compras y Pagos"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT X.NUMPROVEEDOR, MAX(X.PROVEEDOR) AS PROVEEDOR, X.NUMMONEDA, SUM(X.COMPRAS) AS COMPRAS, SUM(X.PAGOS) AS PAGOS, " &
            "SUM(X.COMPRAS) - SUM(X.PAGOS) AS DIFERENCIA FROM (" &
            "SELECT RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", RTRIM(M.NUMMONEDA) AS NUMMONEDA, C.TOTALCOMPRA AS COMPRAS, 0 AS PAGOS " &
            "FROM COMPRAS C INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "WHERE C.CODEMPRESA = @empresa" & Condiciones(cmd, "C.FECHACOMPRA") &
            " UNION ALL SELECT RTRIM(P.NUMPROVEEDOR), " & NombreProveedor & ", RTRIM(M.NUMMONEDA), 0, R.IMPORTE " &
            "FROM RALTETIX R INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = R.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = R.MON_CODMONEDA " &
            "WHERE R.CODEMPRESA = @empresa" & Condiciones(cmd, "R.FECHAPAGO") &
            ") X GROUP BY X.NUMPROVEEDOR, X.NUMMONEDA ORDER BY X.NUMPROVEEDOR, X.NUMMONEDA"
    End Function

End Class
