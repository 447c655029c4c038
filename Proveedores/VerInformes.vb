Imports CrystalDecisions.Windows.Forms

''' <summary>The window a report is shown in: the screens set MyCrystalReportViewer1.ReportSource and show it.</summary>
Public Class VerInformes
    Inherits Form

    Friend WithEvents MyCrystalReportViewer1 As New CrystalReportViewer

    Public Sub New()
        Text = "Informe"
        WindowState = FormWindowState.Maximized
        MyCrystalReportViewer1.Dock = DockStyle.Fill
        Controls.Add(MyCrystalReportViewer1)
    End Sub

End Class
