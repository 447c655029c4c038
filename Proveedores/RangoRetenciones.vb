Imports System.Data.SqlClient

''' <summary>Informes &gt; Retención &gt; Por Fecha: the withholding vouchers (PAGORETENCION) of the range.</summary>
Public Class RangoRetenciones
    Inherits RangoInforme

    Public Sub New()
        Text = "Retenciones por Fecha"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT R.FECHA, RTRIM(R.NUMRETEN) AS NUMRETEN, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", P.RUC, " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, R.BASE, R.MONTOIVA, R.MONTORENTA, R.IMPORTE, R.CONCEPTO " &
            "FROM PAGORETENCION R INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = R.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = R.CODMONEDA " &
            "WHERE R.CODEMPRESA = @empresa" & Condiciones(cmd, "R.FECHA") &
            " ORDER BY R.FECHA, R.NUMRETEN"
    End Function

End Class
