' Supplies a cacheable Crystal Reports source that builds a new CrysRelNFSaidaResumoProduto report
' each time CreateReport is called. The ICachedReport properties tell the caching layer three
' things: the report may be cached, database logon info is not shared, and the default timeout
' applies. Their setters discard assigned values, so callers cannot change these answers.
Option Strict On
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

''' <summary>
''' Cached report source for Report for Viewing
''' </summary>
''' <remarks></remarks>
<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedCrysRelNFSaidaResumoProduto
    Inherits Component
    Implements ICachedReport
    Public Sub New()

    End Sub

    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            ' The setter ignores assignments, so caching stays enabled even if a caller sets
            ' False.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property


    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)
        End Set
    End Property


    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim oRpt As New CrysRelNFSaidaResumoProduto
        ' Copying Site places the new report in the same container context as this component.
        oRpt.Site = Site
        Return oRpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey

        ' The key used by default is the ReportName.
        Return Nothing

    End Function

End Class
