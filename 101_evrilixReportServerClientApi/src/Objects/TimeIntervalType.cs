/*
 * Repeat intervals; implicit numbering runs from Once at 0 to Quarterly at 6.
 */
namespace evrilix.ReportServer.ClientApi.Objects
{
    internal enum TimeIntervalType
    {
        Once,
        ByMinute,
        Hourly,
        Daily,
        Weekly,
        Monthly,
        Quarterly
    }
}
