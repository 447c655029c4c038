Imports System.Data.SqlClient

''' <summary>Informes &gt; Facturas &gt; Facturas a Crédito de Proveedores: the credit purchases (MODALIDADPAGO 1) of the range and what is still owed on each (FACTURAPAGAR).</summary>
Public Class RangoFacturaCreditoProveedor
    Inherits RangoInforme

    Public Sub New()
        Text = "Facturas a Crédito de Proveedores"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT C.FECHACOMPRA, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, C.TOTALCOMPRA, (SELECT SUM(FP.SALDOCUOTA) FROM FACTURAPAGAR FP WHERE FP.CODCOMPRA = C.CODCOMPRA) AS SALDO " &
            "FROM COMPRAS C INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "WHERE C.CODEMPRESA = @empresa AND C.MODALIDADPAGO = 1" & Condiciones(cmd, "C.FECHACOMPRA") &
            " ORDER BY C.FECHACOMPRA, C.NUMCOMPRA"
    End Function

End Class
