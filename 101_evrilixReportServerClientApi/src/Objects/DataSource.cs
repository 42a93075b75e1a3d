using static evrilix.ReportServer.ClientApi.Services.DataSourceService;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Objects
{
	/// <summary>
	/// Represents a data source in evrilix Report Server.
	/// </summary>
	public class DataSource
	{
		/// <summary>
		/// Used for every server call; the object cannot create, update, query or delete itself
		/// without it.
		/// </summary>
		private readonly IReportServerClientInternal _client;

		/// <summary>
		/// The unique identifier of the data source.
		/// </summary>
		/// <remarks>
		/// If <see cref="IsCreatedOnServer"/> is false (because the data source object was not retrieved from the server, but instead created manually),
		/// this is a null GUID (local only). Once the object is saved on the server using <see cref="CreateOrUpdateAsync"/>, a new ID is assigned.
		/// </remarks>
		public string Id { get; private set; }

		/// <summary>
		/// The name of the data source.
		/// </summary>
		/// <remarks>
		/// You can set this property and afterwards call <see cref="CreateOrUpdateAsync"/> 
		/// to save the changes to the server (even if you retrieved the object from the server earlier).
		/// </remarks>
		public string Name { get; set; }

		/// <summary>
		/// The description of the data source.
		/// </summary>
		/// <remarks>
		/// You can set this property and afterwards call <see cref="CreateOrUpdateAsync"/> 
		/// to save the changes to the server (even if you retrieved the object from the server earlier).
		/// </remarks>
		public string Description { get; set; }

		/// <summary>
		/// The name of the user who created this data source.
		/// </summary>
		public string CreatedBy { get; private set; }

		/// <summary>
		/// The time (UTC) when this data source was created.
		/// </summary>
		public DateTime CreatedOnUtc { get; private set; }

		/// <summary>
		/// The name of the user who modified this data source last.
		/// </summary>
		public string ModifiedBy { get; internal set; }

		/// <summary>
		/// The time (UTC) when this data source was modified.
		/// </summary>
		public DateTime ModifiedOnUtc { get; internal set; }

		/// <summary>
		/// The type of the data source.
		/// </summary>
		public DataSourceTypes DataSourceType { get; internal set; }

		/// <summary>
		/// True if the data source object has been created on the server. 
		/// </summary>
		/// <remarks>
		/// False, if the object has been created via the constructor, but has not been uploaded on the server yet using <see cref="CreateOrUpdateAsync"/>.
		/// If true, <see cref="ModifiedBy"/> and <see cref="ModifiedOnUtc"/> are valid.
		/// </remarks>
		public bool IsCreatedOnServer { get; internal set; }

		/// <summary>
		/// True if the data source is restricted to be editable only by its owner.
		/// </summary>
		/// <remarks>
		/// You can set this property and afterwards call <see cref="CreateOrUpdateAsync"/> 
		/// to save the changes to the server (even if you retrieved the object from the server earlier).
		/// </remarks>
		public bool OwnerOnlyEditable { get; set; }

		internal DataSource(IReportServerClientInternal client, DataSourceTypes type)
		{
			_client = client;
			// Starts as the local null GUID so the object can exist before the server assigns a
			// real ID in CreateOrUpdateAsync.
			Id = Globals.NULL_GUID;
			DataSourceType = type;
		}

		/// <summary>
		/// Copies a server entry into this object and marks it as created on the server, so later
		/// saves go through the update path.
		/// </summary>
		internal DataSource InitPropertiesWithDTO(DataSourceEntry dto)
		{
			Id = dto.Id;
			Name = dto.Name;
			Description = dto.Description;
			CreatedBy = dto.CreatedBy;
			// Both timestamps must be in the sortable "s" pattern (e.g. "2000-01-31T13:45:00");
			// any other form, or null, throws instead of parsing.
			CreatedOnUtc = DateTime.ParseExact(dto.CreatedOnUTC, "s", CultureInfo.InvariantCulture);
			ModifiedBy = dto.ModifiedBy;
			ModifiedOnUtc = DateTime.ParseExact(dto.ModifiedOnUTC, "s", CultureInfo.InvariantCulture);
			OwnerOnlyEditable = dto.OwnerOnlyEditable;
			// Set last, after the parsing above has succeeded; a timestamp that fails to parse
			// leaves this flag unchanged.
			IsCreatedOnServer = true;

			return this;
		}

		/// <summary>
		/// Creates or updated this data source on the server.
		/// </summary>
		/// <remarks>
		/// Note: This will not update the assigned user groups or the configuration. 
		/// You need to set the configuration through <see cref="OpenConfiguration"/> and save it with <see cref="DataSourceConfiguration.CreateOrUpdateAsync"/>.
		/// </remarks>
		public async Task CreateOrUpdateAsync()
		{
			// The flag alone chooses between create and update; the Id is never consulted here.
			if (IsCreatedOnServer == false)
				await _client.DataSources.CreateDataSourceAsync(this);
			else
				await _client.DataSources.UpdateDataSourceAsync(this);
		}

		/// <summary>
		/// Gets a list of all available user groups and matches them with the user groups selected for this data source.
		/// </summary>
		public async Task<IEnumerable<SelectableItem<UserGroup>>> GetSelectedAndAvailableUserGroupsAsync()
		{
			// A local-only object still has the null GUID as Id, so the group lookup is refused
			// instead of being sent with it.
			if (IsCreatedOnServer == false)
				throw new InvalidOperationException(string.Format("The data source needs to be created on the server first. Please call {0} first.", nameof(this.CreateOrUpdateAsync)));

			return await _client.UserGroups.GetAssignedUserGroupsOfDataSourceAsync(this.Id);
		}

		/// <summary>
		/// Selects the specified user groups for this data source.
		/// </summary>
		/// <param name="groups">Enumeration of user groups which should be selected.</param>
		public async Task SetSelectedUserGroupsAsync(IEnumerable<UserGroup> groups)
		{
			// Same rule as reading groups: assignments need a server-assigned Id.
			if (IsCreatedOnServer == false)
				throw new InvalidOperationException(string.Format("The data source needs to be created on the server first. Please call {0} first.", nameof(this.CreateOrUpdateAsync)));

			await _client.UserGroups.SetAssignedUserGroupsOfDataSourceAsync(this.Id, groups);
		}

		/// <summary>
		/// Deletes this data source from the server.
		/// </summary>
		public async Task DeleteAsync(bool ignoreRemainingReferences)
		{
			// No IsCreatedOnServer check, so a local-only object sends its null GUID as the Id.
			await _client.DataSources.DeleteAsync(this.Id, ignoreRemainingReferences);
		}

		/// <summary>
		/// Retreives a suitable configuration object for data sources of this type.
		/// This configuration object can be used to change this data source.
		/// </summary>
		/// <returns>A valid configuration object. When calling <see cref="DataSourceConfiguration.CreateOrUpdateAsync"/> on it, it can be used to save changes to the server.</returns>
		/// <remarks>
		/// When using this method, be sure you need the full configuration object first. If you only need to change some referenced objects (e.g. user groups, server resources), use those methods directly.
		/// Always use those methods directly when possible.
		/// </remarks>
		public Task<DataSourceConfiguration> OpenConfiguration()
		{
			// The configuration constructor makes the same check; checking here first gives the
			// same message before any configuration type is chosen.
			if (this.IsCreatedOnServer == false)
				throw new InvalidOperationException(string.Format("The data source needs to be created on the server first. Please call {0} first.", nameof(this.CreateOrUpdateAsync)));

			DataSourceConfiguration dsConfig = DataSourceConfiguration.GetConfigurationObjectForDataSourceType(this);
			// Wrapped in a completed Task; no server call is made, so the returned configuration
			// starts with empty values rather than the stored ones.
			return Task.FromResult(dsConfig);
		}

		/// <summary>
		/// Internal; reached only through DataSourceConfiguration.CreateOrUpdateAsync, which passes
		/// itself as the configuration.
		/// </summary>
		internal async Task SetConfigurationAsync(DataSourceConfiguration config)
		{
			if (this.IsCreatedOnServer == false)
				throw new InvalidOperationException(string.Format("The data source needs to be created on the server first. Please call {0} first.", nameof(this.CreateOrUpdateAsync)));

			await _client.DataSources.SetConfigurationAsync(this, config);
		}

		/// <summary>
		/// Returns <see cref="Name"/>.
		/// </summary>
		public override string ToString()
		{
			return this.Name;
		}
	}
}
