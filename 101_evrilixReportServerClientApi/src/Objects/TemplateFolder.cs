namespace evrilix.ReportServer.ClientApi.Objects
{
    using static evrilix.ReportServer.ClientApi.Services.ManagementService;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// Represents a folder with access to the server management to manage reports.
    /// </summary>
    public class TemplateFolder
    {
        /// <summary>
        /// Gets the default dictionary folder.
        /// </summary>
        public const string RootFolderId = "85AB7DEF-09F1-49D5-84E2-97188294425A";

        /// <summary>
        /// Gets the GUID of the folder.
        /// </summary>
        public string Id { get; private set; }

        /// <summary>
        /// Gets the name of the folder. If this field is empty the system will use the last part of the path (filename/foldername) as display name.
        /// </summary>
        public string Name { get; private set; }

        /// <summary>
        /// Gets a nested list of sub-folders in this folder.
        /// </summary>
        public IEnumerable<TemplateFolder> SubItems { get; }

        internal TemplateFolder(TemplateFolderItem templateFolderDto)
        {
            this.Id = templateFolderDto.Id;
            this.Name = templateFolderDto.Name;
            // The Select is lazy, so child folders are rebuilt on every enumeration and reflect
            // later changes to the DTO; SubItems is null rather than empty when the DTO has no
            // sub-items.
            this.SubItems = templateFolderDto.SubItems?.Select(subItem => new TemplateFolder(subItem));
        }
    }
}
