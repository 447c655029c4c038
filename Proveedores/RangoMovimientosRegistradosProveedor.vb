Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' The movements of the suppliers as they were registered: the account of RangoExtractoCuentasProveedor
''' by the date each purchase and payment was saved (FECGRA), through infExtractoCuentaParaProveedor.
''' </summary>
Public Class RangoMovimientosRegistradosProveedor
    Inherits RangoExtractoCuentasProveedor

    Public Sub New()
        Text = "Movimientos Registrados por Proveedor"
        FechaCompra = "C.FECGRA"
        FechaPago = "R.FECGRA"
    End Sub

    Protected Overrides Function Informe() As ReportDocument
        Return New infExtractoCuentaParaProveedor
    End Function

End Class
