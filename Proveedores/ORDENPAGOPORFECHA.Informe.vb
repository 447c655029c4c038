' The report of ORDENPAGOPORFECHA, which no piece of it held: the payment orders that meet the
' filter (condiciones, over ORDENPAGO O, PROVEEDOR P, MONEDA M and COMPRAS C) in infOrdenPagoPorFecha.
Partial Public Class ORDENPAGOPORFECHA
    Inherits System.Windows.Forms.Form

    Private Sub InfOrdenPagoPorFecha()
        Dim reporte As New infOrdenPagoPorFecha
        reporte.SetDataSource(SentInformes.InfOrdenPago("", EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, condiciones, "", "", canDecimales))
        Dim ver As New VerInformes
        ver.MyCrystalReportViewer1.ReportSource = reporte
        ver.Show()
    End Sub

End Class
