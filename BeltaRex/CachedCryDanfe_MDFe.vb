Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedCryDanfe_MDFe
    Inherits Component

    Implements CrystalDecisions.ReportSource.ICachedReport
#Region " Constructors "
    Public Sub New()
    End Sub
#End Region

#Region " ICachedReport Implementation"
    ''' <summary>
    ''' Always reports the report as cacheable. The setter discards any value assigned.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Always False, so database logon info is never shared. Assignments are ignored.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Always the library's default cache timeout. The setter ignores the value.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property

    'Create and return an instance of the report document 
    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        ' Every call builds a new report instance. The component's Site is passed on so the report
        ' sits in the same container.
        Dim report As New CryDanfe_MDFe
        report.Site = Me.Site
        Return report
    End Function

    ''' <summary>
    ''' Always returns Nothing, so no parameter values ever go into the cache key.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        'The default Cache Key is the ReportSource for the Pages (aspx files)
        'And by customizing the key you can get more granular and return reports 
        'based on the parameters value.

        Return key
    End Function

#End Region

End Class
