/*
 * File-copy action holding a target location, credentials and an overwrite flag, and reporting
 * "filecopy" as its ActionType.
 */
namespace evrilix.ReportServer.ClientApi.Objects
{
    public class ReportTaskFileCopyAction : ReportTaskAction
    {
        internal const string ACTION_TYPE = "filecopy";
        public ReportTaskFileCopyAction(ReportTask parentTask) : base(parentTask) { }

        [Newtonsoft.Json.JsonProperty]
        protected override string ActionType {  get { return ACTION_TYPE; } }

        public string Location { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        /// <summary>
        /// A plain bool, so it is false unless the caller sets it.
        /// </summary>
        public bool AllowOverride { get; set; }
    }

}
