Imports System.Data.SqlClient

''' <summary>Informes &gt; Extracto de Cuentas &gt; Resumen por Proveedor: for each supplier and currency, what the instalments (FACTURAPAGAR) of the purchases of the range came to, what was paid and what is owed.</summary>
Public Class ResumenSaldoProveedores
    Inherits RangoInforme

    Public Sub New()
        Text = "Resumen de Saldos por Proveedor"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", RTRIM(M.NUMMONEDA) AS NUMMONEDA, " &
            "SUM(FP.IMPORTECUOTA) AS TOTAL, SUM(FP.IMPORTECUOTA - FP.SALDOCUOTA) AS PAGADO, SUM(FP.SALDOCUOTA) AS SALDO " &
            "FROM FACTURAPAGAR FP INNER JOIN COMPRAS C ON C.CODCOMPRA = FP.CODCOMPRA " &
            "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "WHERE C.CODEMPRESA = @empresa" & Condiciones(cmd, "C.FECHACOMPRA") &
            " GROUP BY P.NUMPROVEEDOR, P.APELLIDO, P.NOMBRE, M.NUMMONEDA ORDER BY P.NUMPROVEEDOR, M.NUMMONEDA"
    End Function

End Class
