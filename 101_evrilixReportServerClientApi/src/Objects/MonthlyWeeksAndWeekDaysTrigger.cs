using Newtonsoft.Json;

namespace evrilix.ReportServer.ClientApi.Objects
{
    /// <summary>
    /// A trigger that is executed every month, on specific weekdays each week. 
    /// </summary>
    public class MonthlyWeeksAndWeekDaysTrigger : MonthlyTriggerBase
    {
        /// <summary>
        /// Creates a new instance of the <see cref="MonthlyWeeksAndWeekDaysTrigger"/> class
        /// </summary>
        /// <param name="parentTask">The parentTask, needed for internal settings</param>
        public MonthlyWeeksAndWeekDaysTrigger(ReportTask parentTask) : base(parentTask)
        {
        }

        /// <summary>
        /// Creates a new instance of the <see cref="MonthlyWeeksAndWeekDaysTrigger"/> class from a template trigger
        /// </summary>
        /// <param name="templateForTrigger">A template of the base configuration, see <see cref="ReportTaskTimedTrigger"/> or <see cref="ReportTask.Triggers"/></param>
        public MonthlyWeeksAndWeekDaysTrigger(ReportTaskTimedTrigger templateForTrigger) : base(templateForTrigger)
        {
        }
        /// <summary>
        /// Reports true: this is the week-and-weekday (day-of-week) variant, as the server reads it
        /// back. The weekday flags below are serialized under the
        /// MonthlyDoW_ names through JsonProperty, so those names are part of the wire format with
        /// the server. Renaming the C# properties is therefore safe, but changing the JsonProperty
        /// strings would silently drop the weekday settings when a trigger is sent or read back.
        /// </summary>
        [JsonProperty]
        internal override bool EnableMonthlyDoW => true;

        /// <summary>
        /// True if the trigger triggers in the first week, otherwise false
        /// </summary>
        public bool FirstWeek { get; set; }
        /// <summary>
        /// True if the trigger triggers in the second week, otherwise false
        /// </summary>
        public bool SecondWeek { get; set; }
        /// <summary>
        /// True if the trigger triggers in the third week, otherwise false
        /// </summary>
        public bool ThirdWeek { get; set; }
        /// <summary>
        /// True if the trigger triggers in the fourth week, otherwise false
        /// </summary>
        public bool FourthWeek { get; set; }
        /// <summary>
        /// True if the trigger triggers on mondays, otherwise false
        /// </summary>
        [JsonProperty("MonthlyDoW_OnMonday")]
        public bool OnMondays { get; set; }

        /// <summary>
        /// True if the trigger triggers on tuesdays, otherwise false
        /// </summary>
        [JsonProperty("MonthlyDoW_OnTuesday")]
        public bool OnTuesday { get; set; }
        /// <summary>
        /// True if the trigger triggers on wednesdays, otherwise false
        /// </summary>
        [JsonProperty("MonthlyDoW_OnWednesday")]
        public bool OnWednesdays { get; set; }
        /// <summary>
        /// True if the trigger triggers on thursdays, otherwise false
        /// </summary>
        [JsonProperty("MonthlyDoW_OnThursday")]
        public bool OnThursdays { get; set; }
        /// <summary>
        /// True if the trigger triggers on fridays, otherwise false
        /// </summary>
        [JsonProperty("MonthlyDoW_OnFriday")]
        public bool OnFridays { get; set; }
        /// <summary>
        /// True if the trigger triggers on saturdays, otherwise false
        /// </summary>
        [JsonProperty("MonthlyDoW_OnSaturday")]
        public bool OnSaturdays { get; set; }
        /// <summary>
        /// True if the trigger triggers on sundays, otherwise false
        /// </summary>
        [JsonProperty("MonthlyDoW_OnSunday")]
        public bool OnSundays { get; set; }
    }
}
