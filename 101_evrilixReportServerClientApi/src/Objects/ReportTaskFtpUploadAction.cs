/*
 * FTP upload action carrying a server URL, a relative path and credentials. Like the other action
 * kinds, it only adds data fields and reports "ftpupload" as its ActionType.
 */
namespace evrilix.ReportServer.ClientApi.Objects
{
    public class ReportTaskFtpUploadAction : ReportTaskAction
    {
        internal const string ACTION_TYPE = "ftpupload";
        public ReportTaskFtpUploadAction(ReportTask parentTask) : base(parentTask) { }

        [Newtonsoft.Json.JsonProperty]
        protected override string ActionType {  get { return ACTION_TYPE; } }

        public string FtpUrl { get; set; }
        public string RelativePath { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }

    }

}
