/*
 * Email delivery action that adds recipients, subject, message text, recipient groups, an
 * attachment file name and a zip option to the base action, and serializes its ActionType as the
 * fixed value in ACTION_TYPE.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace evrilix.ReportServer.ClientApi.Objects
{
    public class ReportTaskEmailAction : ReportTaskAction
    {
        internal const string ACTION_TYPE = "email";
        public ReportTaskEmailAction(ReportTask parentTask) : base(parentTask) { }

        [JsonProperty]
        protected override string ActionType { get { return ACTION_TYPE; } }

        public string Recipients { get; set; }
        public string Subject { get; set; }
        public string MessageText { get; set; }
        public bool ForceZipArchive { get; set; }
        public string[] RecipientGroups { get; set; }
        public string AttachmentFileName { get; set; }
    }
}
