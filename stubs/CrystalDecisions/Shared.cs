// Stand-in for the Crystal Reports runtime, namespaces CrystalDecisions.Shared and
// CrystalDecisions.ReportSource: the request contexts, the export options and the cached-report
// contract that the program's report wrappers implement.
using System;

namespace CrystalDecisions.Shared
{
    public class RequestContext
    {
    }

    public class ReportPageRequestContext : RequestContext
    {
    }

    /// <summary>Every format is written as the same CSV-like text (see ReportDocument.Export).</summary>
    public enum ExportFormatType
    {
        NoFormat = 0,
        CrystalReport = 1,
        RichText = 2,
        WordForWindows = 3,
        Excel = 4,
        PortableDocFormat = 5,
        HTML32 = 6,
        HTML40 = 7,
        ExcelRecord = 8,
        Text = 9,
        CharacterSeparatedValues = 10,
        TabSeperatedText = 11
    }

    public class ExportOptions
    {
        public ExportFormatType ExportFormatType { get; set; }

        /// <summary>The file the export is written to.</summary>
        public string DiskFileName { get; set; }
    }
}

namespace CrystalDecisions.ReportSource
{
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.Shared;

    public interface ICachedReport
    {
        bool IsCacheable { get; set; }
        bool ShareDBLogonInfo { get; set; }
        TimeSpan CacheTimeOut { get; set; }
        ReportDocument CreateReport();
        string GetCustomizedCacheKey(RequestContext request);
    }

    public static class CachedReportConstants
    {
        public static readonly TimeSpan DEFAULT_TIMEOUT = TimeSpan.FromHours(1);
    }
}
