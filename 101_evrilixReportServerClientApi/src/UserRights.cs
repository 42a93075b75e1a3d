/*
 * Permission kinds; the implicit values run from 0 through 4.
 */
namespace evrilix.ReportServer.ClientApi
{
    public enum UserRights : int
    {
        ManageSystem,
        ManageReportTemplates,
        ManageDataSources,
        UseTaskPlaner,
        ManageReportElements
    }
}
