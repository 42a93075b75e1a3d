using evrilix.ReportServer.ClientApi.Objects;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// ReportTask service interface.
    /// </summary>
    public interface IReportTaskService
    {
        /// <summary>
        /// Gets information about an existing ReportTask.
        /// </summary>
        Task<ReportTask> GetByIdAsync(string taskId);
        /// <summary>
        /// Gets a list of all available ReportTasks.
        /// </summary>
        Task<IEnumerable<ReportTask>> GetAllAsync();
        /// <summary>
        /// Prepares a new ReportTask for a given Tempalte and Export or PrintOnServer profile
        /// </summary>
        ReportTask NewTask(ReportTemplate reportTemplate, ExportProfileBase exportOrPrinterProfile);
        /// <summary>
        /// Deletes a ReportTask specified by its taskId.
        /// </summary>
        Task DeleteTaskAsync(string taskId);
        /// <summary>
        /// Queues the specified task.
        /// If a trigger is present and active, it will be queued based on the schedule of the trigger.
        /// </summary>
        Task RunTaskAsync(string taskId);
        /// <summary>
        /// Queues the specified task.
        /// If a trigger is present and active, it will be queued based on the schedule of the trigger.
        /// </summary>
        Task RunTaskAsync(string taskId, CancellationToken cancellationToken);
    }
}
