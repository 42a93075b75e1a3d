namespace evrilix.ReportServer.ClientApi.Objects
{
    /// <summary>
    /// A trigger that is executed every month, by day numbers rather than by weekdays.
    /// </summary>
    public class MonthlyDaysTrigger : MonthlyTriggerBase
    {
        /// <summary>
        /// Creates a new instance of the <see cref="MonthlyDaysTrigger"/> class
        /// </summary>
        /// <param name="parentTask">The parentTask, needed for internal settings</param>
        public MonthlyDaysTrigger(ReportTask parentTask) : base(parentTask)
        {
        }

        /// <summary>
        /// Creates a new instance of the <see cref="MonthlyDaysTrigger"/> class from a template trigger
        /// </summary>
        public MonthlyDaysTrigger(ReportTaskTimedTrigger templateForTrigger) : base(templateForTrigger)
        {
        }

        [Newtonsoft.Json.JsonProperty]
        internal override bool EnableMonthlyDoW => false;
    }
}
