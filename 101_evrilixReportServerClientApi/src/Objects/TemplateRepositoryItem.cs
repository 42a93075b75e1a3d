using System;
using System.Globalization;
using System.IO;
using System.Threading.Tasks;
using static evrilix.ReportServer.ClientApi.Services.RepositoryService;

namespace evrilix.ReportServer.ClientApi.Objects
{
	/// <summary>
	/// Properties are sent to the server only when one of the Save methods is called; changing them
	/// alone changes nothing remotely.
	/// </summary>
	public class TemplateRepositoryItem
	{
		private readonly RepositorySession _container;

		public string ItemId
		{
			get; private set;
		}

		public DateTime LastModificationUtc { get; set; }

		/// <summary>
		/// MIME type of the item.
		/// </summary>
		public string Type { get; set; }

		/// <summary>
		/// Usually part of the item's content, but can be accessed as an individual property if required by the client.
		/// This allows e.g. <see cref="ReportProjectDocument"/> to utilize their own custom file format as container for arbitrary data,
		/// which is then moved to a descriptor to make it available in meta data queries.
		/// </summary>
		/// <remarks>
		/// This can e.g. contain the suggested filename including some arbitrary additional information the user should / must provide.
		/// </remarks>
		public string Descriptor { get; set; }

		internal TemplateRepositoryItem(RepositorySession container, string itemId, string type)
		{
			_container = container;
			ItemId = itemId;
			Type = type;
		}

		internal TemplateRepositoryItem(RepositorySession container, RepositoryItemEntry dto)
			: this(container, dto.ItemId, dto.Type)
		{
			// The "s" format expects a sortable timestamp such as "2020-01-31T13:45:00". Any other
			// format throws a FormatException, and the resulting Kind is Unspecified, not Utc.
			LastModificationUtc = DateTime.ParseExact(dto.LastModificationUtc, "s", CultureInfo.InvariantCulture);
			Descriptor = dto.Descriptor;
		}

		public async Task SavePropertiesAsync()
		{
			// Passing null content sends properties only. Whether stored content is kept depends
			// on the server.
			await _container.CreateOrUpdateItemAsync(this, null).ConfigureAwait(false);
		}

		public async Task SavePropertiesAndContentAsync(byte[] fileContent)
		{
			await _container.CreateOrUpdateItemAsync(this, fileContent).ConfigureAwait(false);
		}

		public async Task<Stream> GetContentStreamAsync()
		{
			return await _container.GetContentStreamAsync(this).ConfigureAwait(false);
		}
	}
}
