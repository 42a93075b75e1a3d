/*
 * SharePoint upload action that adds a server URL, a library name, a folder inside that library
 * and credentials to the base action, and is identified on the wire by the ActionType
 * "sharepoint".
 */
namespace evrilix.ReportServer.ClientApi.Objects
{
    public class ReportTaskSharepointUploadAction : ReportTaskAction
    {
        internal const string ACTION_TYPE = "sharepoint";
        public ReportTaskSharepointUploadAction(ReportTask parentTask) : base(parentTask) { }

        [Newtonsoft.Json.JsonProperty]
        protected override string ActionType { get { return ACTION_TYPE; } }

        public string ServerUrl { get; set; }
        public string LibraryName { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public string FolderInLibrary { get; set; }
    }
}
