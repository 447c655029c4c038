Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>Informes &gt; Facturas &gt; Resumen por Fecha: the purchases (COMPRAS) of the range by date, through InfDocIngresadosProv.</summary>
Public Class RangoResumenFacturas
    Inherits RangoInforme

    Public Sub New()
        Text = "Resumen de Facturas por Fecha"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT C.FECHACOMPRA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALCOMPRA " &
            "FROM COMPRAS C INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " &
            "WHERE C.CODEMPRESA = @empresa" & Condiciones(cmd, "C.FECHACOMPRA") &
            " ORDER BY C.FECHACOMPRA, C.NUMCOMPRA"
    End Function

    Protected Overrides Function Informe() As ReportDocument
        Return New InfDocIngresadosProv
    End Function

End Class
