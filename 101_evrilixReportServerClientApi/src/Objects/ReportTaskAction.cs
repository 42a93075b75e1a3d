/*
 * Base for the steps a server-side report task performs, each tied to one parent task that must
 * already exist on the server. The constructor takes the client from that task, and DeleteAsync
 * and CreateOrUpdateAsync hand the parent and this action to the client's ReportTasks service.
 * When serialized with Newtonsoft.Json, [JsonProperty] writes the private TaskId and the
 * subclass's ActionType, while IsCreatedOnServer is left out.
 */
using static evrilix.ReportServer.ClientApi.Services.ReportTaskService;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using System;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Objects
{
    public abstract class ReportTaskAction
    {
        private readonly IReportServerClientInternal _client;
        private readonly ReportTask _parentTask;
        [JsonIgnore]
        public bool IsCreatedOnServer { get; internal set; }

        internal ReportTaskAction(ReportTask parentTask)
        {
            // Throws unless the parent reports IsCreatedOnServer, so an action can't be built for
            // a task that exists only locally.
            if (!parentTask.IsCreatedOnServer)
            {
                throw new InvalidOperationException(string.Format("The task needs to be created on the server first. Please call {0} first.", nameof(CreateOrUpdateAsync)));
            }
            this._client = parentTask.Client;
            this._parentTask = parentTask;
            this.IsCreatedOnServer = false;
            this.Id = Globals.NULL_GUID;
        }

        internal ReportTask ParentTask { get { return this._parentTask; } }
        internal IReportServerClientInternal Client { get { return this._client; } }

        //report task action is nested below task in the API
        [JsonProperty]
        private string TaskId { get { return this._parentTask.Id; } }


        public string Id { get; set; }
        public string Name { get; set; }
        public bool IgnoreForEmptyReports { get; set; }

        [JsonProperty]
        protected abstract string ActionType { get; }


        public async Task DeleteAsync()
        {
            await _client.ReportTasks.DeleteActionOfTaskAsync(_parentTask.Id, this.Id);
        }
        public async Task CreateOrUpdateAsync()
        {
            await _client.ReportTasks.CreateOrUpdateActionOfTaskAsync(_parentTask, this);
        }

    }
}
