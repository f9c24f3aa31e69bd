''' <summary>
''' Summary description for CachedCrysBradesco.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedCrysBradesco
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Each call builds a fresh CrysBradesco report rather than reusing one, so whatever caches
    ''' reports decides how long instances live.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport

        ' Assign report properties to components
        ' Set the report's Site property
        Dim rpt As New CrysBradesco
        ' The new report takes this component's Site, so it shares the same hosting container.
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Returning Nothing supplies no custom cache key, leaving cache keying to the
        ' report-source framework.
        Return Nothing
    End Function

    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' Caching is always reported as allowed, and the setter discards assigned values.
            Return True
        End Get
        Set(ByVal value As Boolean)
            'NOP
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' The timeout is fixed at the library default, and assignments are ignored.
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)
            'NOP
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Database logon information is never shared between cached instances, whatever is
            ' assigned.
            Return False
        End Get
        Set(ByVal value As Boolean)
            'NOP
        End Set
    End Property

End Class
