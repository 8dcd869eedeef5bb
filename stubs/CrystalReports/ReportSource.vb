' Stand-in for Crystal Reports' report-source and shared types (CrystalDecisions.ReportSource,
' CrystalDecisions.Shared): what the typed report classes and their cached companions refer to.
Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.[Shared]
    Public Class ExportOptions
    End Class

    Public Class RequestContext
    End Class
End Namespace

Namespace CrystalDecisions.ReportSource
    Public Interface ICachedReport
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
        Function CreateReport() As ReportDocument
        Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String
    End Interface

    Public Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(5)
    End Class
End Namespace
