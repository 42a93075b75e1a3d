/*
 * Wraps the report server's task endpoints under api/v1/tasks: reading, saving, deleting and
 * running tasks, and managing each task's triggers and actions. Every method builds a request
 * through the shared client, sends it, disposes the response, and checks the status before reading
 * any body. Tasks travel as TaskEntry objects and are copied into ReportTask instances. Triggers
 * and actions are read as raw JSON, mapped by a type field to a concrete class, and filled using
 * the client's serializer settings. The IsCreatedOnServer flag ties reading to saving: once it is
 * true, the next save is a PUT to the item's own URL instead of a POST to the collection.
 */
using evrilix.ReportServer.ClientApi.Objects;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Threading;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Holds no state beyond the client, so one instance can serve any number of tasks.
    /// </summary>
    internal class ReportTaskService : IReportTaskServiceInternal
    {
        internal ReportTaskService(IReportServerClientInternal client)
        {
            _client = client;
        }

        /// <summary>
        /// Builds every request and supplies the JSON serializer settings used to populate triggers
        /// and actions.
        /// </summary>
        private readonly IReportServerClientInternal _client;

        public ReportTask NewTask(ReportTemplate reportTemplate, ExportProfileBase exportOrPrinterProfile)
        {
            // Builds the task only in memory, with no request sent. Only the two ids are read from
            // the arguments, so a null argument throws NullReferenceException here.
            return new ReportTask(_client)
            {
                ReportTemplateId = reportTemplate.Id,
                ExportProfileId = exportOrPrinterProfile.Id,
                IsCreatedOnServer = false
            };
        }

        public async Task<ReportTask> GetByIdAsync(string taskId)
        {
            // Uri.EscapeDataString keeps the id a single path segment, so an id such as a/b
            // becomes a%2Fb. A null id makes it throw ArgumentNullException.
            using (var response = await _client.CreateRequest(HttpMethod.Get, $"api/v1/tasks/{Uri.EscapeDataString(taskId)}")
                .RequireJsonResponse()
                .SendAsync())
            {
                // The body is only deserialized once this call returns without throwing.
                await response.ThrowForHttpErrorAsync();
                ReportTask reportTask = new ReportTask(_client);
                var replyBody = await response.DeserializeTo<TaskEntry>();
                // InitPropertiesFromDto returns the task it filled, and that task becomes the
                // result.
                return reportTask.InitPropertiesFromDto(replyBody);
            }
        }

        public async Task CreateOrUpdateTaskAsync(ReportTask task)
        {
            // Creating and updating both use PUT to the task's own id, so the task must already
            // carry an Id. The payload is a TaskEntry built from the task.
            using (var response = await _client.CreateRequest(HttpMethod.Put, $"api/v1/tasks/{Uri.EscapeDataString(task.Id)}")
                .SetJsonContent(new TaskEntry(task))
                .RequireJsonResponse()
                .SendAsync())
            {
                await response.ThrowForHttpErrorAsync();
                var replyBody = await response.DeserializeTo<TaskEntry>();
                // The server's reply is copied back into the caller's task in place, and the
                // returned value is discarded.
                task.InitPropertiesFromDto(replyBody);
            }
        }

        public async Task DeleteTaskAsync(string taskId)
        {
            // No JSON response is required because the body is never read.
            using (var response = await _client.CreateRequest(HttpMethod.Delete, $"api/v1/tasks/{Uri.EscapeDataString(taskId)}"
                )
                .SendAsync())
            {
                await response.ThrowForHttpErrorAsync();
            }
        }


        public async Task<IEnumerable<ReportTask>> GetAllAsync()
        {
            using (var response = await _client.CreateRequest(HttpMethod.Get, $"api/v1/tasks")
                .RequireJsonResponse()
                .SendAsync())
            {
                await response.ThrowForHttpErrorAsync();
                var replyBody = await response.DeserializeTo<List<TaskEntry>>();
                // Select is lazy: tasks are built from the already deserialized list only when the
                // caller enumerates, and each new enumeration creates fresh ReportTask objects.
                return replyBody.Select(entry => new ReportTask(_client).InitPropertiesFromDto(entry));
            }
        }


        public async Task RunTaskAsync(string taskId)
        {
            // Passes CancellationToken.None, so runs started through this overload cannot be
            // cancelled.
            await RunTaskAsync(taskId, CancellationToken.None);
        }

        public async Task RunTaskAsync(string taskId, CancellationToken cancellationToken)
        {
            // The token is attached to the request. A successful run's body is never read, so no
            // JSON response is required.
            using (var response = await _client.CreateRequest(HttpMethod.Post, $"api/v1/tasks/{Uri.EscapeDataString(taskId)}/run")
                .SetCancellationToken(cancellationToken)
                .SendAsync())
            {
                // Unfortunately, when a task fails, the server currently returns an unofficial status code 520, outside the usual range.
                // We deal with this by parsing the response: the 520 status has the reason phrase ERR_TASK_FAILED and the first line of the response body is the exit code
                // The rest of the error message can be given again as a complete exception
                if (response.StatusCode == (HttpStatusCode)520 && response.ReasonPhrase == "ERR_TASK_FAILED")
                {
                    // in the error case, the body is a single planetext string, with error code and message as the first two lines
                    string[] responseBodyInLines = (await response.Content.ReadAsStringAsync()).Split(new[] { '\n' }, 2);
                    // Splitting with a count of 2 keeps any further line breaks inside the
                    // message. For example, a body of 3, newline, failed, newline, detail yields
                    // the code 3 and the message "failed", newline, "detail". The message is the
                    // first constructor argument and the code the second.
                    throw new TaskFailedException(responseBodyInLines[1], responseBodyInLines[0]);
                }

                // Handles every other response, including a 520 with a different reason phrase,
                // through the generic status check.
                await response.ThrowForHttpErrorAsync();
            }
        }


        public async Task<IEnumerable<ReportTaskTrigger>> GetTriggersOfTaskAsync(ReportTask task)
        {
            using (var response = await _client.CreateRequest(HttpMethod.Get, $"api/v1/tasks/{Uri.EscapeDataString(task.Id)}/triggers")
                .RequireJsonResponse()
                .SendAsync().ConfigureAwait(false))
            {
                await response.ThrowForHttpErrorAsync().ConfigureAwait(false);
                // An unknown trigger type aborts the whole call, so no partial list is returned.
                List<ReportTaskTrigger> resultList = new List<ReportTaskTrigger>();
                // Parsed by hand rather than through DeserializeTo because the concrete trigger
                // class depends on each entry's TriggerType.
                var resultArray = JArray.Parse(await response.Content.ReadAsStringAsync().ConfigureAwait(false));
                for (int i = 0; i < resultArray.Count; i++)
                {
                    var entry = (JObject)resultArray[i];
                    var triggerType = ((string)entry.GetValue("TriggerType"));
                    // ToLowerInvariant makes the match case-insensitive, so TimeTrigger and
                    // timetrigger both match. Time triggers are the only recognized kind.
                    switch (triggerType.ToLowerInvariant())
                    {
                        case "timetrigger":
                            resultList.Add(GetTimeTriggerFromJObject(entry, task));
                            break;
                        default:
                            throw new NotImplementedException("Tried to deserialize a task trigger of an unexpected type: " + triggerType);
                    }
                }

                return resultList;
            }
        }

        /// <summary>
        /// Chooses the concrete trigger class from IntervalType, then fills it from the same JSON
        /// object. The parent task is handed to every constructor.
        /// </summary>
        private ReportTaskTimedTrigger GetTimeTriggerFromJObject(JObject jsonTriggerModel, ReportTask parentTask)
        {
            // The JSON number is cast straight to the enum, and a value outside the listed cases
            // reaches the default branch.
            var intervalType = (TimeIntervalType)((int)jsonTriggerModel.GetValue("IntervalType"));
            ReportTaskTimedTrigger result;
            switch (intervalType)
            {
                case TimeIntervalType.Once:
                    result = new OneTimeTrigger(parentTask);
                    break;

                case TimeIntervalType.ByMinute:
                    result = new MinuteByMinuteTrigger(parentTask);
                    break;

                case TimeIntervalType.Hourly:
                    result = new HourlyTrigger(parentTask);
                    break;

                case TimeIntervalType.Daily:
                    result = new DailyTrigger(parentTask);
                    break;

                case TimeIntervalType.Weekly:
                    result = new WeeklyTrigger(parentTask);
                    break;
                case TimeIntervalType.Monthly:
                    // Monthly triggers need a second field: EnableMonthlyDoW set to true selects
                    // the weeks-and-weekdays variant, and false selects the days variant.
                    if ((bool)jsonTriggerModel.GetValue("EnableMonthlyDoW"))
                    {
                        result = new MonthlyWeeksAndWeekDaysTrigger(parentTask);
                    }
                    else
                    {
                        result = new MonthlyDaysTrigger(parentTask);
                    }

                    break;
                case TimeIntervalType.Quarterly:
                    result = new QuaterlyTrigger(parentTask);
                    break;
                default:
                    throw new NotImplementedException("Tried to deserialize a time trigger of an unexpected interval type: " + (int)intervalType);
            }

            using (var reader = jsonTriggerModel.CreateReader())
            {
                // Populate writes the JSON values onto the instance chosen above, so the switch
                // decides the subtype and the payload decides the property values.
                JsonSerializer.Create(_client.DefaultJsonSerializerSettings).Populate(reader, result);
            }

            // Marks the trigger as existing, so a later CreateOrUpdateTriggerOfTaskAsync sends a
            // PUT to its own URL.
            result.IsCreatedOnServer = true;
            return result;
        }

        public async Task CreateOrUpdateTriggerOfTaskAsync(ReportTask task, ReportTaskTrigger trigger)
        {
            // An unsaved trigger is POSTed to the task's trigger collection, and a saved one is
            // PUT to its own id. The trigger object itself is serialized as the body.
            using (var response = await _client
                .CreateRequest(
                    !trigger.IsCreatedOnServer ? HttpMethod.Post : HttpMethod.Put,
                    !trigger.IsCreatedOnServer ? $"api/v1/tasks/{Uri.EscapeDataString(task.Id)}/triggers" : $"api/v1/tasks/{Uri.EscapeDataString(task.Id)}/triggers/{Uri.EscapeDataString(trigger.Id)}")
                .SetJsonContent(trigger)
                .RequireJsonResponse()
                .SendAsync())
            {
                await response.ThrowForHttpErrorAsync();
                // Set only after the status check passes. If that check throws, the trigger stays
                // unsaved and the next call still POSTs.
                trigger.IsCreatedOnServer = true;
                using (var reader = JObject.Parse(await response.Content.ReadAsStringAsync()).CreateReader())
                {
                    // The reply overwrites the trigger's properties in place, so values assigned
                    // by the server reach the caller's object.
                    JsonSerializer.Create(_client.DefaultJsonSerializerSettings).Populate(reader, trigger);
                }
            }
        }

        public async Task DeleteTriggerOfTaskAsync(string taskId, string triggerId)
        {
            // Needs only the two ids, so a trigger can be deleted without loading it first.
            using (var response = await _client.CreateRequest(HttpMethod.Delete, $"api/v1/tasks/{Uri.EscapeDataString(taskId)}/triggers/{Uri.EscapeDataString(triggerId)}"
                )
                .SendAsync())
            {
                await response.ThrowForHttpErrorAsync();
            }
        }


        public async Task<IEnumerable<ReportTaskAction>> GetActionsOfTaskAsync(ReportTask task)
        {
            using (var response = await _client.CreateRequest(HttpMethod.Get, $"api/v1/tasks/{Uri.EscapeDataString(task.Id)}/actions")
                .RequireJsonResponse()
                .SendAsync())
            {
                await response.ThrowForHttpErrorAsync();
                List<ReportTaskAction> resultList = new List<ReportTaskAction>();
                // Parsed by hand for the same reason as triggers: the class depends on each
                // entry's ActionType.
                var resultArray = JArray.Parse(await response.Content.ReadAsStringAsync());
                for (int i = 0; i < resultArray.Count; i++)
                {
                    var entry = (JObject)resultArray[i];
                    // Unlike the trigger type, this token is turned into text with ToString. Four
                    // type names are recognized, compared case-insensitively.
                    var actionType = entry.GetValue("ActionType").ToString();
                    ReportTaskAction action;
                    switch (actionType.ToLowerInvariant())
                    {
                        case "email":
                            action = new ReportTaskEmailAction(task);
                            break;
                        case "filecopy":
                            action = new ReportTaskFileCopyAction(task);
                            break;
                        case "ftpupload":
                            action = new ReportTaskFtpUploadAction(task);
                            break;
                        case "sharepoint":
                            action = new ReportTaskSharepointUploadAction(task);
                            break;
                        default:
                            throw new NotImplementedException("Tried to deserialize a task action of an unexpected type: " + actionType);
                    }
                    using (var reader = entry.CreateReader())
                    {
                        // Fills the chosen action class from its JSON entry using the client's
                        // default settings.
                        JsonSerializer.Create(_client.DefaultJsonSerializerSettings).Populate(reader, action);
                    }
                    // Marks the action as existing, so a later CreateOrUpdateActionOfTaskAsync
                    // uses PUT.
                    action.IsCreatedOnServer = true;
                    resultList.Add(action);
                }
                return resultList;
            }
        }

        public async Task DeleteActionOfTaskAsync(string taskId, string actionId)
        {
            // Deletes by ids alone, without reading any response body.
            using (var response = await _client.CreateRequest(HttpMethod.Delete, $"api/v1/tasks/{Uri.EscapeDataString(taskId)}/actions/{Uri.EscapeDataString(actionId)}"
                )
                .SendAsync())
            {
                await response.ThrowForHttpErrorAsync();
            }
        }

        public async Task CreateOrUpdateActionOfTaskAsync(ReportTask task, ReportTaskAction action)
        {
            // Follows the same POST-or-PUT choice as triggers, based on IsCreatedOnServer, with
            // the action itself as the JSON body.
            using (var response = await _client
                .CreateRequest(
                    !action.IsCreatedOnServer ? HttpMethod.Post : HttpMethod.Put,
                    !action.IsCreatedOnServer ? $"api/v1/tasks/{Uri.EscapeDataString(task.Id)}/actions" : $"api/v1/tasks/{Uri.EscapeDataString(task.Id)}/actions/{Uri.EscapeDataString(action.Id)}")
                .SetJsonContent(action)
                .RequireJsonResponse()
                .SendAsync())
            {
                await response.ThrowForHttpErrorAsync();
                // Set only after the status check passes, and before the reply is copied onto the
                // action.
                action.IsCreatedOnServer = true;
                using (var reader = JObject.Parse(await response.Content.ReadAsStringAsync()).CreateReader())
                {
                    JsonSerializer.Create(_client.DefaultJsonSerializerSettings).Populate(reader, action);
                }
            }
        }

        /// <summary>
        /// Used internally to represent a task in a more lightweight manner than ReportTask
        /// </summary>
        internal class TaskEntry
        {
            public string Id { get; set; }
            public string Name { get; set; }
            public string ReportTemplateId { get; set; }
            public string ExportProfileId { get; set; }
            /// <summary>
            /// These timestamp and audit fields are filled only from server replies. The
            /// constructor that takes a ReportTask leaves them null.
            /// </summary>
            public string ModifiedOnUtc { get; set; }
            public string ModifiedBy { get; set; }
            public string CreatedOnUtc { get; set; }
            public string Owner { get; set; }
            public List<ReportParameter> ReportParameters { get; set; }
            public bool DisableReportCache { get; set; }
            public bool SkipPrintOnServerWhenReportIsEmpty { get; set; }

            /// <summary>
            /// Lets a TaskEntry start empty so it can be filled from JSON.
            /// </summary>
            public TaskEntry()
            {
            }

            /// <summary>
            /// Copies only the editable fields from a ReportTask. Owner and the timestamp fields
            /// stay null in what is sent.
            /// </summary>
            public TaskEntry(ReportTask model)
            {
                Id = model.Id;
                Name = model.Name;
                ReportTemplateId = model.ReportTemplateId;
                ExportProfileId = model.ExportProfileId;
                DisableReportCache = model.DisableReportCache;
                SkipPrintOnServerWhenReportIsEmpty = model.SkipPrintOnServerWhenReportIsEmpty;
                // The list reference is shared with the task, not copied.
                ReportParameters = model.ReportParamtersOverride;
            }
        }
    }
}
