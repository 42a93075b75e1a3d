using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Objects
{
	/// <summary>
	/// Represents a report template with parameters and an export profile.
	/// </summary>
	public class PreparedReport
	{
		/// <summary>
		/// All export and print work is handed to this client's Exporter; this class only holds the
		/// request settings.
		/// </summary>
		private readonly IReportServerClientInternal _client;

		/// <summary>
		/// Initializes a new <see cref="PreparedReport"/> instance.
		/// </summary>
		/// <param name="reportTemplateId">The report template which should be exported.</param>
		/// <param name="exportProfileId">The export profile which should be used for export. You can retrieve available export profile IDs from the export profile management.</param>
		internal PreparedReport(IReportServerClientInternal client, string reportTemplateId, string exportProfileId = null)
		{
			_client = client;

			this.ReportTemplateId = reportTemplateId;
			// When null, no export profile is given with the request.
			this.ExportProfileId = exportProfileId;
			// Always starts empty, never null, so callers can add entries right away; the
			// dictionary object is sent as is when exporting or printing.
			this.ReportParameters = new Dictionary<string, object>();
		}

		/// <summary>
		/// The ID of the report template for export.
		/// </summary>
		public string ReportTemplateId { get; private set; }

		/// <summary>
		/// The ID of the export profile for export.
		/// </summary>
		public string ExportProfileId { get; private set; }

		/// <summary>
		/// Gets the parameters which will be passed to the data provider.
		/// Use <see cref="System.Collections.Generic.Dictionary{TKey, TValue}.Add(TKey, TValue)"/> to add parameters which should be accessible from your data provider.
		/// </summary>
		public IDictionary<string, object> ReportParameters { get; private set; }

		/// <summary>
		/// Controls whether the report for this export should be created directly (this also includes querying the specified data provider) or whether
		/// a cached version of the report may be used (if one exists). Please note that the data is only asked from the data provider once in theses cases.
		/// </summary>
		public bool DisableCaching { get; set; }

		/// <summary>
		/// Controls whether the report and all additional files (stored in the <see cref="ExportResult.AdditionalFiles"/> collection) are provided as a ZIP archive 
		/// in the <see cref="ExportResult.FileStream"/> object or as a simple file stream.
		/// </summary>
		public bool RequestZipArchive { get; set; }

		/// <summary>
		/// Actually executes this report export.
		/// </summary>
		/// <returns>An <see cref="ExportResult"/> object of successful. If an error occured, an exception is thrown (<see cref="ExportException"/> usually).</returns>
		public async Task<ExportResult> ExportAsync()
		{
			// Every call runs a new export; results are never stored on this object. Whether an
			// older result may be reused depends on DisableCaching.
			return await _client.Exporter.ExportAsync(this);
		}

		/// <summary>
		/// Runs the export on the server and prints it on the default printer associated with this report template.
		/// </summary>
		/// <returns>A Task object which represents the asynchronous operation. Use await or ContinueWith to be sure that the request has been sent successfully and no error occured.</returns>
		public async Task PrintOnServerAsync()
		{
			// The same settings object is passed as for ExportAsync, so the parameter and caching
			// settings also apply to printing.
			await _client.Exporter.PrintOnServerAsync(this);
		}
	}
}
