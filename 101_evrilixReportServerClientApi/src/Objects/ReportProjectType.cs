/*
 * Layout kinds of a report project.
 */
namespace evrilix.ReportServer.ClientApi.Objects
{
    public enum ReportProjectType
    {
        /// <summary>
        /// Default shares the value 2 with List.
        /// </summary>
        Default = 2,

        Label = 1,
        List = 2,
        Card = 3,
        MasterDetailList = 4
    }
}
