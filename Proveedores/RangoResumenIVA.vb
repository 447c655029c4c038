Imports System.Data.SqlClient

''' <summary>Informes &gt; Facturas &gt; Resumen de IVA: the taxed amount and the tax of each rate (MAGICIVA) of the purchases of the range.</summary>
Public Class RangoResumenIVA
    Inherits RangoInforme

    Public Sub New()
        Text = "Resumen de IVA en Facturas"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT C.FECHACOMPRA, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, P.RUC, " & NombreProveedor & ", RTRIM(M.NUMMONEDA) AS NUMMONEDA, " &
            "RTRIM(I.DESIVA) AS DESIVA, I.PORCENTAJEIVA, MI.IMPORTE, MI.IMPUESTO " &
            "FROM COMPRAS C INNER JOIN MAGICIVA MI ON MI.CODCOMPRA = C.CODCOMPRA INNER JOIN IVA I ON I.CODIVA = MI.CODIVA " &
            "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "WHERE C.CODEMPRESA = @empresa" & Condiciones(cmd, "C.FECHACOMPRA") &
            " ORDER BY C.FECHACOMPRA, C.NUMCOMPRA, I.PORCENTAJEIVA"
    End Function

End Class
