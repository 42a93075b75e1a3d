namespace evrilix.ReportServer.ClientApi.Objects
{
    /// <summary>
    /// A trigger that is executed every quarter.
    /// </summary>
    public class QuaterlyTrigger : ReportTaskTimedTrigger
    {
        public QuaterlyTrigger(ReportTask parentTask) : base(parentTask, TimeIntervalType.Quarterly) { }
        public QuaterlyTrigger(ReportTaskTimedTrigger templateForTrigger) : base(templateForTrigger, TimeIntervalType.Quarterly) { }
    }
}
