using System;
using System.Collections.Generic;
using System.Globalization;
using System.Threading.Tasks;
using static evrilix.ReportServer.ClientApi.Services.ReportTemplateService;
// ReSharper disable ExplicitCallerInfoArgument

namespace evrilix.ReportServer.ClientApi.Objects
{
    /// <summary>
    /// This class holds and stores information about a report template on the server.
    /// </summary>
    public class ReportTemplate
    {
        /// <summary>
        /// The client that every server call from this template goes through. It is set once in the
        /// constructor and is never replaced.
        /// </summary>
        private readonly IReportServerClientInternal _client;

        /// <summary>
        /// The id of the report template.
        /// </summary>
        public string Id { get; internal set; }

        /// <summary>
        /// The name of the report template.
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// The description of the report template.
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// Deprecated, please use the <see cref="RepositorySession"/> class to acquire a session handler.
        /// </summary>
        public string ExportLink { get; private set; }

        /// <summary>
        /// setting to determine whether the report template has parameters; this parameter is read-only
        /// </summary>
        public bool HasParameters { get; private set; }

        /// <summary>
        /// The name of the user which created this report template.
        /// </summary>
        public string CreatedBy { get; internal set; }

        /// <summary>
        /// The UTC timestamp when the report template was created.
        /// </summary>
        public DateTime CreatedOnUtc { get; private set; }

        /// <summary>
        /// The name of the user which modified this report template.
        /// </summary>
        public string ModifiedBy { get; internal set; }

        /// <summary>
        /// The UTC timestamp when the report template was modified.
        /// </summary>
        public DateTime ModifiedOnUtc { get; internal set; }

        /// <summary>
        /// Gets the type of the report project.
        /// </summary>
        /// <value>The type of the report project.</value>
        public ReportProjectType ProjectType { get; internal set; }

        /// <summary>
        /// If not set to null, contains the ID of the export profile which will be used if no profile is defined closer to the data source
        /// </summary>
        public string DefaultExportProfileId { get; set; }

        /// <summary>
        /// if not set to null, contains the data member of the template that should be selected if multiple data member exist
        /// </summary>
        public string DataMember { get; set; }

        /// <summary>
        /// Amount of time a result of a report is cached, starting with the first request of the result.
        /// Subsequent requests use the cached value until the defined amount of time is over.
        /// </summary>
        public TimeSpan MaxCacheTime { get; set; }

        /// <summary>
        /// <para>Gets or defines the location in the datapool where this report is located</para>
        /// <para>ParentFolderId is a datapool id</para>
        ///	<para>MyReports					= "AE8C00E9-10C0-43FC-C373-5161F256CAFA";</para>
        /// <para>SharedWithMeReports			= "6E54DC9F-EFED-4056-606E-1418EC68A437";</para>
        /// <para>MySharedReports			= "CD33B38C-0746-4963-188F-2DAE6055D418";</para>
        /// <para>IncludedReports			= "E487EDC0-F9DE-4811-832A-59A814FBFCC2";</para>
        /// </summary>
        public string ParentFolderId { get; set; }

        /// <summary>
        /// Gets a boolean value that indicates whether this report template object has been created on the remote server yet.
        /// </summary>
        public bool IsCreatedOnServer { get; internal set; }

        internal ReportTemplate(IReportServerClientInternal client)
        {
            _client = client;
            // A new template starts with the null GUID as its Id, and IsCreatedOnServer starts as
            // false. Until InitPropertiesWithDTO runs or the create call completes, the Id does
            // not identify anything on the server.
            Id = Globals.NULL_GUID;
        }

        /// <summary>
        /// Copies the server's view of the template into this instance and returns the same
        /// instance so that calls can be chained. The server DTO overwrites every local edit to
        /// these properties.
        /// </summary>
        internal ReportTemplate InitPropertiesWithDTO(ReportTemplateEntry templateDto)
        {
            Id = templateDto.Id;

            Name = templateDto.Name;
            // A missing description is normalized to an empty string, so callers never see null
            // here. Name is not normalized the same way, so ToString can still return null.
            Description = templateDto.Description ?? string.Empty;
            ExportLink = templateDto.ExportLink;
            HasParameters = templateDto.HasParameters;
            DefaultExportProfileId = templateDto.DefaultExportProfileId;
            CreatedBy = templateDto.CreatedBy;
            // The "s" format is the sortable ISO 8601 pattern without a zone suffix. Any other
            // format coming from the server, or a null value, makes ParseExact throw, which aborts
            // the whole initialization. The result has DateTimeKind.Unspecified, even though the
            // property name says UTC.
            CreatedOnUtc = DateTime.ParseExact(templateDto.CreatedOnUtc, "s", CultureInfo.InvariantCulture);
            ModifiedBy = templateDto.ModifiedBy;
            ModifiedOnUtc = DateTime.ParseExact(templateDto.ModifiedOnUtc, "s", CultureInfo.InvariantCulture);
            ProjectType = templateDto.ProjectType;
            DataMember = templateDto.DataMember;
            MaxCacheTime = templateDto.MaxCacheTime;
            ParentFolderId = templateDto.ParentFolderId;
            // Set last, after every assignment has succeeded, so that a parse failure above never
            // leaves an object marked as existing on the server. From this point
            // CreateOrUpdateAsync routes to update, and the guarded methods stop throwing.
            IsCreatedOnServer = true;

            return this;
        }

        /// <summary>
        /// Creates the report template on the server. If the report template already exists, it will be updated.
        /// To determine whether the template should be created or updated, the template's Id will be used.
        /// </summary>
        /// <exception cref="ReportServerException">If there was an error between the communication to the server</exception>
        public async Task CreateOrUpdateAsync()
        {
            // The choice between create and update rests only on IsCreatedOnServer, not on the Id,
            // so a template built locally with a real Id is still sent as a create.
            if (IsCreatedOnServer)
            {
                await _client.ReportTemplates.UpdateTemplateAsync(this);
            }
            else
            {
                await _client.ReportTemplates.CreateTemplateAsync(this);
            }
        }

        /// <summary>
        /// Gets a list of <see cref="UserGroup"/> instances, which are assigned to this report template and a list of all other available user groups.
        /// </summary>
        /// <exception cref="InvalidOperationException">Will be raised if the report template has not been created yet (see <see cref="IsCreatedOnServer"/>)</exception>
        /// <exception cref="ReportServerConnectionException">If there was an error between the communication to the server</exception>
        public async Task<IEnumerable<SelectableItem<UserGroup>>> GetSelectedAndAvailableUserGroupsAsync()
        {
            // The same guard is repeated in each method that needs a server Id. Without it, the
            // request would go out with the null GUID as the template Id.
            if (!IsCreatedOnServer)
                throw new InvalidOperationException(
                    string.Format(
                        "The report template needs to be created on the server first. Please call {0} first.",
                        nameof(CreateOrUpdateAsync)));

            return await _client.UserGroups.GetAssignedUserGroupsOfTemplateAsync(this.Id);
        }

        /// <summary>
        /// Assigns a list of user groups to the report template. 
        /// </summary>
        /// <param name="groups">An <see cref="IEnumerable{UserGroup}"/> of all the user groups which you want to assign to the report template.</param>
        /// <exception cref="InvalidOperationException">Will be raised if the report template has not been created yet (see <see cref="IsCreatedOnServer"/>)</exception>
        /// <exception cref="ReportServerConnectionException">If there was an error between the communication to the server</exception>
        public async Task SetSelectedUserGroupsAsync(IEnumerable<UserGroup> groups)
        {
            if (!IsCreatedOnServer)
                throw new InvalidOperationException(
                    string.Format(
                        "The report template needs to be created on the server first. Please call {0} first.",
                        nameof(CreateOrUpdateAsync)));

            await _client.UserGroups.SetAssignedUserGroupsOfTemplateAsync(this.Id, groups);
        }

        /// <summary>
        /// Gets a list of associated data sources and a list of all other available data sources.
        /// </summary>
        /// <exception cref="InvalidOperationException">Will be raised if the report template has not been created yet (see <see cref="IsCreatedOnServer"/>)</exception>
        /// <exception cref="ReportServerConnectionException">If there was an error between the communication to the server</exception>
        public async Task<IEnumerable<SelectableItem<DataSource>>> GetSelectedAndAvailableDataSourcesAsync()
        {
            if (!IsCreatedOnServer)
                throw new InvalidOperationException(
                    string.Format(
                        "The report template needs to be created on the server first. Please call {0} first.",
                        nameof(CreateOrUpdateAsync)));

            return await _client.ReportTemplates.GetDataSourcesAsync(this.Id);
        }

        /// <summary>
        /// Assigns a list of data sources to the report template.
        /// </summary>
        /// <param name="dataSources">An <see cref="IEnumerable{DataSource}"/> of all the data sources which you want to assign to the report template.</param>
        /// <exception cref="InvalidOperationException">Will be raised if the report template has not been created yet (see <see cref="IsCreatedOnServer"/>)</exception>
        /// <exception cref="ReportServerConnectionException">If there was an error between the communication to the server</exception>
        public async Task SetSelectedDataSourcesAsync(IEnumerable<DataSource> dataSources)
        {
            if (!IsCreatedOnServer)
                throw new InvalidOperationException(
                    string.Format(
                        "The report template needs to be created on the server first. Please call {0} first.",
                        nameof(CreateOrUpdateAsync)));

            await _client.ReportTemplates.SetDataSourcesAsync(this.Id, dataSources);
        }

        /// <summary>
        /// Deletes the report template permanently from the server.
        /// </summary>
        /// <exception cref="ReportServerConnectionException">If there was an error between the communication to the server</exception>
        public async Task DeleteAsync()
        {
            // There is no IsCreatedOnServer guard here, so an unsaved template sends its null GUID
            // Id to the delete call. IsCreatedOnServer is not reset afterwards, so a later
            // CreateOrUpdateAsync would attempt an update.
            await _client.ReportTemplates.DeleteTemplateAsync(this.Id);
        }

        /// <summary>
        /// Opens a <see cref="RepositorySession"/> for this report template.
        /// Please make sure, that the session is always properly closed by either calling <see cref="RepositorySession.CloseAsync"/> or by using a <c>using</c>-block.
        /// </summary>
        public async Task<RepositorySession> OpenRepositorySessionAsync()
        {
            // The session is created through the client's repository service. The caller owns the
            // returned session and must close or dispose it.
            if (!IsCreatedOnServer)
                throw new InvalidOperationException(
                    string.Format(
                        "The report template needs to be created on the server first. Please call {0} first.",
                        nameof(CreateOrUpdateAsync)));

            return await _client.Repository.OpenRepositorySessionAsync(this);
        }

        /// <summary>
        /// Returns the <see cref="Name"/> of the report template.
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return Name;
        }
    }
}
