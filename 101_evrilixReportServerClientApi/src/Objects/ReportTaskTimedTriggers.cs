/*
 * Concrete schedule kinds built on ReportTaskTimedTrigger. Each class passes its own
 * TimeIntervalType to the base and, where it has a repeat count, sets it to 1. Each offers a
 * constructor from a parent task and one from an existing timed trigger, so a schedule can switch
 * kinds while keeping its name, id, task and boundaries. The weekly and monthly variants add one
 * bool flag per weekday or month.
 */
namespace evrilix.ReportServer.ClientApi.Objects
{
    public class OneTimeTrigger : ReportTaskTimedTrigger
    {
        public OneTimeTrigger(ReportTask parentTask) : base(parentTask, TimeIntervalType.Once){}
        public OneTimeTrigger(ReportTaskTimedTrigger templateForTrigger) : base(templateForTrigger, TimeIntervalType.Once) { }

    }

    public class MinuteByMinuteTrigger : ReportTaskTimedTrigger
    {
        /// <summary>
        /// Both constructors set MinuteInterval to 1 rather than reading it from the template,
        /// because the base copy takes only shared settings. For example, converting an hourly
        /// trigger gives a one-minute repeat until it is changed.
        /// </summary>
        public MinuteByMinuteTrigger(ReportTask parentTask) : base(parentTask, TimeIntervalType.ByMinute) { this.MinuteInterval = 1; }
        public MinuteByMinuteTrigger(ReportTaskTimedTrigger templateForTrigger) : base(templateForTrigger, TimeIntervalType.ByMinute) { this.MinuteInterval = 1; }
        public int MinuteInterval { get; set; }

    }

    public class HourlyTrigger : ReportTaskTimedTrigger
    {
        public HourlyTrigger(ReportTask parentTask) : base(parentTask, TimeIntervalType.Hourly) { this.HourInterval = 1; }
        public HourlyTrigger(ReportTaskTimedTrigger templateForTrigger) : base(templateForTrigger, TimeIntervalType.Hourly) { this.HourInterval = 1; }
        public int HourInterval { get; set; }

    }

    public class DailyTrigger : ReportTaskTimedTrigger
    {
        public DailyTrigger(ReportTask parentTask) : base(parentTask, TimeIntervalType.Daily) { this.DayInterval = 1; }
        public DailyTrigger(ReportTaskTimedTrigger templateForTrigger) : base(templateForTrigger, TimeIntervalType.Daily) { this.DayInterval = 1; }
        public int DayInterval { get; set; }

    }

    public class WeeklyTrigger : ReportTaskTimedTrigger
    {
        public WeeklyTrigger(ReportTask parentTask) : base(parentTask, TimeIntervalType.Weekly) { this.WeeksInterval = 1; }
        public WeeklyTrigger(ReportTaskTimedTrigger templateForTrigger) : base(templateForTrigger, TimeIntervalType.Weekly) { this.WeeksInterval = 1; }
        /// <summary>
        /// WeeksInterval starts at 1, and neither constructor sets a weekday flag, so all seven
        /// stay false until chosen.
        /// </summary>
        public int WeeksInterval { get; set; }

        public bool OnMonday { get; set; }
        public bool OnTuesday { get; set; }
        public bool OnWednesday { get; set; }
        public bool OnThursday { get; set; }
        public bool OnFriday { get; set; }
        public bool OnSaturday { get; set; }
        public bool OnSunday { get; set; }

    }

    public abstract class MonthlyTriggerBase : ReportTaskTimedTrigger
    {
        /// <summary>
        /// Abstract, so a derived class must state whether day-of-week scheduling is enabled. The
        /// base sets no interval and leaves all twelve month flags false.
        /// </summary>
        internal abstract bool EnableMonthlyDoW { get; }

        internal MonthlyTriggerBase(ReportTask parentTask) : base(parentTask, TimeIntervalType.Monthly) { }
        internal MonthlyTriggerBase(ReportTaskTimedTrigger templateForTrigger) : base(templateForTrigger, TimeIntervalType.Monthly) { }

        public bool OnJanuary { get; set; }
        public bool OnFebruary { get; set; }
        public bool OnMarch { get; set; }
        public bool OnApril { get; set; }
        public bool OnMay { get; set; }
        public bool OnJune { get; set; }
        public bool OnJuly { get; set; }
        public bool OnAugust { get; set; }
        public bool OnSeptember { get; set; }
        public bool OnOctober { get; set; }
        public bool OnNovember { get; set; }
        public bool OnDecember { get; set; }
    }
}
