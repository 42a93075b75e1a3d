/*
 * Common base for time-based triggers: every subclass serializes the TriggerType "TimeTrigger" and
 * the IntervalType fixed by its constructor, along with a start boundary and an optional end
 * boundary.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using System;

namespace evrilix.ReportServer.ClientApi.Objects
{
    public abstract class ReportTaskTimedTrigger : ReportTaskTrigger
    {
        [JsonProperty]
        internal TimeIntervalType IntervalType { get; private set; }
        [JsonProperty]
        protected override string TriggerType { get { return "TimeTrigger"; } }

        public DateTime StartBoundary { get; set; }
        public DateTime? EndBoundary { get; set; }


        internal ReportTaskTimedTrigger(ReportTask parentTask, TimeIntervalType intervalType) : base(parentTask)
        {
            this.IntervalType = intervalType;
            // A new trigger starts at the current UTC time, and EndBoundary stays null.
            this.StartBoundary = DateTime.UtcNow;
        }

        internal ReportTaskTimedTrigger(ReportTaskTimedTrigger templateForTrigger, TimeIntervalType intervalType) : base(templateForTrigger)
        {
            this.IntervalType = intervalType;
            // Takes the boundaries from the template but uses the interval type passed in, so a
            // trigger can be turned into another kind.
            this.StartBoundary = templateForTrigger.StartBoundary;
            this.EndBoundary = templateForTrigger.EndBoundary;
    }
}
}
