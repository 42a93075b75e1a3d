/*
 * Internal extension of the report task service that saves tasks and manages the triggers and
 * actions attached to a task.
 */
using evrilix.ReportServer.ClientApi.Objects;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    internal interface IReportTaskServiceInternal : IReportTaskService
    {
        Task CreateOrUpdateTaskAsync(ReportTask task);

        Task<IEnumerable<ReportTaskTrigger>> GetTriggersOfTaskAsync(ReportTask task);
        /// <summary>
        /// Deletion takes plain ids, while reading and saving take the ReportTask object itself.
        /// </summary>
        Task DeleteTriggerOfTaskAsync(string taskId, string triggerId);
        Task CreateOrUpdateTriggerOfTaskAsync(ReportTask task, ReportTaskTrigger trigger);

        Task<IEnumerable<ReportTaskAction>> GetActionsOfTaskAsync(ReportTask task);
        Task DeleteActionOfTaskAsync(string taskId, string actionId);
        Task CreateOrUpdateActionOfTaskAsync(ReportTask task, ReportTaskAction action);
    }
}
