''' <summary>
''' Typed wrapper for the payment-order report by affected document (the report that
''' CachedinfOrdenPagoAfecta creates); its sections are not named by any screen.
''' </summary>
Public Class infOrdenPagoAfecta
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "infOrdenPagoAfecta.rpt"
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            Return "Proveedores.infOrdenPagoAfecta.rpt"
        End Get
        Set(ByVal value As String)
        End Set
    End Property
End Class
