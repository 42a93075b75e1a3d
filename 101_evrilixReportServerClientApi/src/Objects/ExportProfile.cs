namespace evrilix.ReportServer.ClientApi.Objects
{
    using static evrilix.ReportServer.ClientApi.Services.ExportProfileService;

    /// <summary>
    /// Base class for export and print on server profile.
    /// </summary>
    public abstract class ExportProfileBase
    {
        /// <summary>
        /// Gets the GUID of the export profile.
        /// </summary>
        public string Id { get; private set; }

        /// <summary>
        /// Gets the name of the export profile.
        /// </summary>
        public string Name { get; private set; }

        /// <summary>
        /// Id and Name are copied as given by the server, with no null check.
        /// </summary>
        internal ExportProfileBase(ExportProfileEntryBase dto)
        {
            this.Id = dto.Id;
            this.Name = dto.Name;
        }

        /// <inheritdoc/>
        public override string ToString()
        {
            // Returns the profile name, so a profile shows by name in lists and bindings; it is
            // null when the server sends none.
            return this.Name;
        }
    }

    /// <summary>
    /// Represents a server side export profile.
    /// </summary>
    public class ExportProfile : ExportProfileBase
    {
        /// <summary>
        /// Gets the mime type that is returned from this export profile.
        /// </summary>
        public string MimeType { get; private set; }

        internal ExportProfile(ExportProfileEntry dto)
            : base(dto)
        {
            MimeType = dto.MimeType;
        }
    }

    /// <summary>
    /// Represents a server side print profile.
    /// </summary>
    public class PrintOnServerProfile : ExportProfileBase
    {
        /// <summary>
        /// Adds no members of its own; it only distinguishes print profiles from export profiles by
        /// type.
        /// </summary>
        internal PrintOnServerProfile(PrinterProfileEntry dto)
            : base(dto)
        {
        }
    }
}
