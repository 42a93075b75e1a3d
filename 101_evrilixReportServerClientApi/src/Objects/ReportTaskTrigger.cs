/*
 * Base for the schedules that start a report task, each bound to one parent task on the server.
 * Both constructors set up the client and the parent. DeleteAsync and CreateOrUpdateAsync send
 * this trigger to the client's ReportTasks service, using the parent's id or the parent object.
 * Serialization writes the private TaskId and the subclass's TriggerType and skips
 * IsCreatedOnServer.
 */
using static evrilix.ReportServer.ClientApi.Services.ReportTaskService;
using Newtonsoft.Json;
using System;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Objects
{
    public abstract class ReportTaskTrigger
    {
        private readonly IReportServerClientInternal _client;
        private readonly ReportTask _parentTask;
        [JsonIgnore]
        public bool IsCreatedOnServer { get; internal set; }

        internal ReportTaskTrigger(ReportTask parentTask)
        {
            // Rejects a parent that isn't yet created on the server. The trigger's TaskId is read
            // from the parent's Id.
            if (!parentTask.IsCreatedOnServer)
            {
                throw new InvalidOperationException(string.Format("The task needs to be created on the server first. Please call {0} first.", nameof(CreateOrUpdateAsync)));
            }
            this._client = parentTask.Client;
            this._parentTask = parentTask;
            this.Id = Globals.NULL_GUID;
        }

        /// <summary>
        /// This is a copy constructor. It copes all client and general trigger settings but none of the settings specific to a trigger type.
        /// </summary>
        /// <param name="templateForTrigger"></param>
        internal ReportTaskTrigger(ReportTaskTrigger templateForTrigger)
        {
            // The copy shares the template's client and parent and keeps its Id, so
            // CreateOrUpdateTriggerOfTaskAsync receives the same Id. IsCreatedOnServer is not
            // copied, and the parent check is skipped.
            this._client = templateForTrigger._client;
            this._parentTask = templateForTrigger._parentTask;
            this.Id = templateForTrigger.Id;
            this.Name = templateForTrigger.Name;
        }


        internal ReportTask ParentTask { get { return this._parentTask; } }
        internal IReportServerClientInternal Client { get { return this._client; } }

        //report task trigger is nested below task in the API
        [JsonProperty]
        private string TaskId { get { return this._parentTask.Id; } }


        public string Id { get; set; }
        public string Name { get; set; }

        [JsonProperty]
        protected abstract string TriggerType { get; }

        public async Task DeleteAsync()
        {
            await _client.ReportTasks.DeleteTriggerOfTaskAsync(_parentTask.Id, this.Id);
        }

        public async Task CreateOrUpdateAsync()
        {
            await _client.ReportTasks.CreateOrUpdateTriggerOfTaskAsync(_parentTask, this);
        }
    }
}
