using evrilix.ReportServer.ClientApi.Services;
using static evrilix.ReportServer.ClientApi.Services.ReportTaskService;
using Newtonsoft.Json.Converters;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Objects
{
    /// <summary>
    /// A scheduled report job held on the client. Id stays Globals.NULL_GUID and IsCreatedOnServer
    /// stays false until the task is loaded from a server entry.
    /// </summary>
    public class ReportTask
    {
        private readonly IReportServerClientInternal _client;

        public string Id { get; private set; }
        public bool IsCreatedOnServer { get; internal set; }

        public string Name { get; set; }
        public string ReportTemplateId { get; set; }
        public string ExportProfileId { get; set; }
        public DateTime ModifiedOnUtc { get; private set; }
        public string ModifiedBy { get; private set; }
        public DateTime CreatedOnUtc { get; private set; }
        public string Owner { get; private set; }
        public bool DisableReportCache { get; set; }
        public bool SkipPrintOnServerWhenReportIsEmpty { get; set; }
        /// <summary>
        /// Null until SetReportParameters is called, because neither the constructor nor
        /// InitPropertiesFromDto sets it.
        /// </summary>
        internal List<ReportParameter> ReportParamtersOverride { get; set; }

        /// <summary>
        /// Sets the report parameters used when the scheduled report task is being run.
        /// Important notes:
        /// * While this implies the parameters are HIDDEN from the web viewer toolbar, the ReportServer
        ///   will actually always override the current parameter values with the scheduled ones when a scheduled task
        ///   is executed. So unless the report does not offer any UI to the user because it is just doing
        ///   some PGP or other form of server side processing, the report creator should always consider
        ///   offering the user to select the parameters used for scheduled tasks.
        /// * To revert any earlier call of this method, simply pass an empty list.
        /// </summary>
        /// <param name="parameterList"></param>
        public void SetReportParameters(IEnumerable<ReportParameter> parameterList)
        {
            // Copies the sequence, so later changes to the caller's collection do not reach the
            // task. A null argument throws here.
            this.ReportParamtersOverride = new List<ReportParameter>(parameterList);
        }



        internal IReportServerClientInternal Client { get { return this._client; } }

        /// <summary>
        /// Only internal code can construct a task, so every instance is bound to a client.
        /// </summary>
        internal ReportTask(IReportServerClientInternal client)
        {
            this._client = client;
            this.Id = Globals.NULL_GUID;
        }

        /// <summary>
        /// Marks the task as existing on the server, which is what GetTriggersAsync,
        /// GetActionsAsync and the trigger and action constructors check.
        /// </summary>
        internal ReportTask InitPropertiesFromDto(TaskEntry dto)
        {
            this.Id = dto.Id;
            this.IsCreatedOnServer = true;
            this.Name = dto.Name;
            this.ReportTemplateId = dto.ReportTemplateId;
            this.ExportProfileId = dto.ExportProfileId;
            // The server timestamps must be in the sortable "s" format, e.g.
            // "2020-01-31T14:05:00". Any other form throws FormatException. The resulting Kind is
            // Unspecified even though the value is UTC.
            this.ModifiedOnUtc = DateTime.ParseExact(dto.ModifiedOnUtc, "s", CultureInfo.InvariantCulture);
            this.ModifiedBy = dto.ModifiedBy;
            this.CreatedOnUtc = DateTime.ParseExact(dto.CreatedOnUtc, "s", CultureInfo.InvariantCulture);
            this.Owner = dto.Owner;
            this.DisableReportCache = dto.DisableReportCache;
            this.SkipPrintOnServerWhenReportIsEmpty = dto.SkipPrintOnServerWhenReportIsEmpty;
            return this;
        }

        public async Task DeleteAsync()
        {
            await _client.ReportTasks.DeleteTaskAsync(this.Id);
        }

        public async Task CreateOrUpdateAsync()
        {
            await _client.ReportTasks.CreateOrUpdateTaskAsync(this);
        }

        public async Task<IEnumerable<ReportTaskTrigger>> GetTriggersAsync()
        {
            // Triggers and actions are stored under a server-side task Id, so they can only be
            // listed once the task exists there.
            if (!this.IsCreatedOnServer)
            {
                throw new InvalidOperationException(string.Format("The task needs to be created on the server first. Please call {0} first.", nameof(CreateOrUpdateAsync)));
            }
            return await _client.ReportTasks.GetTriggersOfTaskAsync(this);
        }

        public async Task<IEnumerable<ReportTaskAction>> GetActionsAsync()
        {
            if (!this.IsCreatedOnServer)
            {
                throw new InvalidOperationException(string.Format("The task needs to be created on the server first. Please call {0} first.", nameof(CreateOrUpdateAsync)));
            }
            return await _client.ReportTasks.GetActionsOfTaskAsync(this);
        }

    }
}
