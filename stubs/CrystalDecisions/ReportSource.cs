// Stand-in for Crystal Reports (namespace CrystalDecisions.ReportSource): not the vendor's library.
// The report source interfaces the parts' Cached* classes implement; nothing here caches.
using System;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;

namespace CrystalDecisions.ReportSource
{
    public interface IReportSource
    {
        ReportDocument CreateReport();
    }

    public interface ICachedReport : IReportSource
    {
        bool IsCacheable { get; set; }
        bool ShareDBLogonInfo { get; set; }
        TimeSpan CacheTimeOut { get; set; }
        string GetCustomizedCacheKey(RequestContext request);
    }

    public static class CachedReportConstants
    {
        public static readonly TimeSpan DEFAULT_TIMEOUT = TimeSpan.FromHours(1);
    }
}
