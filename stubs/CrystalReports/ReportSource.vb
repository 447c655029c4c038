' Stand-in for Crystal Reports' report-source types (namespaces CrystalDecisions.ReportSource and
' CrystalDecisions.Shared) that the typed reports' "Cached" companions implement and name.
Imports CrystalDecisions.CrystalReports.Engine

Namespace Global.CrystalDecisions.ReportSource

    Public Interface ICachedReport
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
        Function CreateReport() As ReportDocument
        Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.Shared.RequestContext) As String
    End Interface

    Public Class CachedReportConstants
        ''' <summary>How long a cached report is kept; nothing here keeps a cache.</summary>
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(10)
    End Class

End Namespace

Namespace Global.CrystalDecisions.Shared

    ''' <summary>Only named, in the reports' toolbox-bitmap attribute.</summary>
    Public Class ExportOptions
    End Class

    ''' <summary>Only the type of GetCustomizedCacheKey's parameter.</summary>
    Public Class RequestContext
    End Class

End Namespace
