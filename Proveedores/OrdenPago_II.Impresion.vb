' The printing of the payment order, which no piece of OrdenPago held; as DebitosProveedores
' prints its orders, for the order on screen (TextBox1).
Partial Public Class OrdenPago
    Inherits System.Windows.Forms.Form

    Private Sub ImprimirOrdenPago()
        Dim inf As New SentInformes.Informes
        Dim AppPath As String = New Funcion.Sistema().AppPath(False)
        If AppPath.EndsWith("bin") Then AppPath = AppPath.Substring(0, AppPath.Length - 4)
        AppPath = AppPath & "\DsBalance.xsd"
        Dim ffrm As New VerInformes
        Dim report As New Reportes.infOrdenPago1
        report.SetDataSource(inf.InfOrdenPago(AppPath, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, " AND O.NROORDEN = " & CLng(Val(TextBox1.Text)), TextBox1.Text, "", 0))
        ffrm.MyCrystalReportViewer1.ReportSource = report
        ffrm.WindowState = FormWindowState.Maximized
        ffrm.ShowDialog()
    End Sub

End Class
