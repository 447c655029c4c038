Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource

''' <summary>
''' Typed wrapper over the Itaug1.rpt layout (its sections are not named by any screen), and the
''' cached-report component PlanillaMenu holds for it.
''' </summary>
Public Class Itaug1
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "Itaug1.rpt"
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            Return "Proveedores.Itaug1.rpt"
        End Get
        Set(ByVal value As String)
        End Set
    End Property
End Class

Public Class CachedItaug1
    Inherits System.ComponentModel.Component
    Implements ICachedReport

    Public Overridable Property IsCacheable() As Boolean = True Implements ICachedReport.IsCacheable
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
    Public Overridable Property CacheTimeOut() As TimeSpan = CachedReportConstants.DEFAULT_TIMEOUT Implements ICachedReport.CacheTimeOut

    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim result As New Itaug1()
        result.Site = Me.Site
        Return result
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Return Nothing
    End Function
End Class
