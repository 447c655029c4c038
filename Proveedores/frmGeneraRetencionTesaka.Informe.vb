' The report of frmGeneraRetencionTesaka, which no piece of it held: the withholdings
' (PAGORETENCION PR) of the suppliers (PROVEEDOR P) that meet the filter, as the Tesaka file would
' carry them.
Partial Public Class frmGeneraRetencionTesaka
    Inherits System.Windows.Forms.Form

    Private Sub InformeMovimientosRegistrados()
        MostrarInforme(New CrystalDecisions.CrystalReports.Engine.ReportDocument, DatosInforme("Retenciones",
            "SELECT PR.CODRETEN, RTRIM(PR.NUMRETEN) AS NUMRETEN, CONVERT(VARCHAR(10), PR.FECHA, 103) AS FECHA, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " &
            "LTRIM(RTRIM(ISNULL(P.APELLIDO, '')) + ' ' + RTRIM(ISNULL(P.NOMBRE, ''))) AS PROVEEDOR, RTRIM(P.RUC) AS RUC, PR.BASE, PR.VALORIVA, PR.MONTOIVA, PR.MONTORENTA, PR.IMPORTE, " &
            "CASE WHEN PR.ESTADO = 1 THEN 'Anulado' ELSE '' END AS ESTADO " &
            "FROM PROVEEDOR P, PAGORETENCION PR " &
            "WHERE P.CODPROVEEDOR = PR.CODPROVEEDOR AND PR.CODEMPRESA = @empresa " & condiciones & " ORDER BY PR.FECHA, PR.NUMRETEN"))
    End Sub

End Class
