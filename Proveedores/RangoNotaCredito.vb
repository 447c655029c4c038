Imports System.Data.SqlClient

''' <summary>Informes &gt; Pagos &gt; Nota de Credito: the payments with credit notes (PAGONOTACREDITO) of the range and the purchase each credits.</summary>
Public Class RangoNotaCredito
    Inherits RangoInforme

    Public Sub New()
        Text = "Pagos con Nota de Crédito"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT N.FECHACOMPROBANTE, N.NUMCOMPROBANTE, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", " &
            "RTRIM(PC.DESCONCEPTO) AS DESCONCEPTO, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, N.TOTALCOMPROBANTE " &
            "FROM PAGONOTACREDITO N INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = N.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = N.CODMONEDA " &
            "LEFT JOIN PAGONCCONCEPTO PC ON PC.CODCONCEPTO = N.CODCONCEPTO LEFT JOIN COMPRAS C ON C.CODCOMPRA = N.CODCOMPRA " &
            "WHERE N.CODEMPRESA = @empresa" & Condiciones(cmd, "N.FECHACOMPROBANTE") &
            " ORDER BY N.FECHACOMPROBANTE, N.NUMCOMPROBANTE"
    End Function

End Class
