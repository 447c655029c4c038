Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>Informes &gt; Facturas &gt; A pagar por Fecha: the instalments (FACTURAPAGAR) still owed, by due date in the range, through infDocumentosPendientes.</summary>
Public Class RangoFacturasAPagar
    Inherits RangoInforme

    Public Sub New()
        Text = "Facturas a Pagar por Fecha"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT FP.FECHAVCTO, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, FP.NUMEROCUOTA, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, FP.IMPORTECUOTA, FP.SALDOCUOTA " &
            "FROM FACTURAPAGAR FP INNER JOIN COMPRAS C ON C.CODCOMPRA = FP.CODCOMPRA " &
            "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "WHERE C.CODEMPRESA = @empresa AND FP.SALDOCUOTA > 0" & Condiciones(cmd, "FP.FECHAVCTO") &
            " ORDER BY FP.FECHAVCTO, P.NUMPROVEEDOR"
    End Function

    Protected Overrides Function Informe() As ReportDocument
        Return New infDocumentosPendientes
    End Function

End Class
