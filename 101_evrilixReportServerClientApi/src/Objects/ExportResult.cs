namespace evrilix.ReportServer.ClientApi.Objects
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Net.Http;
    using System.Threading;
    using System.Threading.Tasks;

    using static evrilix.ReportServer.ClientApi.Services.ExportService;

    /// <summary>
    /// Represents the result of an export operation
    /// </summary>
    public class ExportResult : IDisposable
    {
        /// <summary>
        /// Gets a value indicating whether the export result was served from the cache
        /// </summary>
        public bool IsFromCache { get; private set; }

        /// <summary>
        /// Gets the UTC date when the exported files will become unavailable on the server
        /// </summary>
        public DateTime ExpirationDateUtc { get; private set; }

        /// <summary>
        /// Gets the file link of the first exported page, which is part of a multi-page export
        /// </summary>
        public ExportedFileLink FirstPageFileLink { get; private set; }

        /// <summary>
        /// Gets all exported file links
        /// </summary>
        public IReadOnlyCollection<ExportedFileLink> ExportedFileLinks { get; private set; }

        /// <summary>
        /// Builds the result from the server DTO. FileUrls and RelativeFilePaths are paired by
        /// index, so RelativeFilePaths must hold at least as many entries as FileUrls or the loop
        /// throws.
        /// </summary>
        internal ExportResult(IReportServerClientInternal client, ExportResultDto dto)
        {
            this.IsFromCache = dto.IsFromCache;
            // ExpiresOnUtc must be in the sortable "s" pattern (e.g. 2024-05-01T13:45:00) or
            // ParseExact throws FormatException; the parsed value comes back Unspecified, so its
            // kind is forced to Utc.
            this.ExpirationDateUtc = DateTime.SpecifyKind(DateTime.ParseExact(dto.ExpiresOnUtc, "s", CultureInfo.InvariantCulture), DateTimeKind.Utc);

            var files = new List<ExportedFileLink>(dto.FileUrls.Length);
            for (int index = 0; index < dto.FileUrls.Length; index++)
            {
                var fileLink = new ExportedFileLink(client, dto.FileUrls[index], dto.RelativeFilePaths[index]);
                files.Add(fileLink);

                // Matching is exact and case-sensitive; if no path equals FirstPageFilePath,
                // FirstPageFileLink stays null, and with duplicates the last match wins.
                if (fileLink.RelativeFilePath == dto.FirstPageFilePath)
                {
                    this.FirstPageFileLink = fileLink;
                }
            }

            this.ExportedFileLinks = files;
        }

        /// <summary>
        /// Downloads the exported file(s) and saves them in the specified output directory.
        /// In case of multi-page exports, the relative directory structure is preserved.
        /// </summary>
        /// <param name="outputDirectory">The directory where the exported report(s) will be saved.</param>
        public async Task DownloadFilesAsync(string outputDirectory)
        {
            await this.DownloadFilesAsync(outputDirectory, CancellationToken.None);
        }

        /// <summary>
        /// Downloads the exported file(s) and saves them in the specified output directory.
        /// In case of multi-page exports, the relative directory structure is preserved.
        /// </summary>
        /// <param name="outputDirectory">The directory where the exported report(s) will be saved.</param>
        /// <param name="cancelToken">Observes token that can cancel the operation.</param>
        public async Task DownloadFilesAsync(string outputDirectory, CancellationToken cancelToken)
        {
            var tasks = new List<Task>();
            foreach (var fileEntry in this.ExportedFileLinks)
            {
                tasks.Add(
                    Task.Run(async () =>
                    {
                        // Each path is checked before any directory is created, so a path escaping
                        // the output directory fails its task without touching the disk outside
                        // it.
                        var targetPath = ResolvePathInDirectory(outputDirectory, fileEntry.RelativeFilePath);
                        // Creates any subfolders of a multi-page export; FileStream would fail if
                        // they were missing.
                        Directory.CreateDirectory(Path.GetDirectoryName(targetPath));
                        await fileEntry.DownloadAsync(targetPath, cancelToken);
                    }));
            }

            // All files download concurrently; WhenAll waits for every task and then throws if any
            // failed or was cancelled, so other files may already be written.
            await Task.WhenAll(tasks);
        }

        private static string ResolvePathInDirectory(string outputDirectory, string relativePath)
        {
            // A null or empty directory means the current working directory.
            var baseDirectory = Path.GetFullPath(string.IsNullOrEmpty(outputDirectory) ? "." : outputDirectory);
            // The trailing separator keeps a sibling such as "C:\out2" from passing the prefix
            // test for "C:\out".
            var basePrefix = baseDirectory.EndsWith(Path.DirectorySeparatorChar.ToString(), StringComparison.Ordinal)
                ? baseDirectory
                : baseDirectory + Path.DirectorySeparatorChar;
            // GetFullPath resolves ".." segments, and Combine returns relativePath unchanged when
            // it is rooted, so both cases are caught by the prefix check below.
            var fullPath = Path.GetFullPath(Path.Combine(baseDirectory, relativePath));
            // Ordinal comparison is case-sensitive, so on case-insensitive file systems a
            // differently cased but equivalent base also fails this check.
            if (!fullPath.StartsWith(basePrefix, StringComparison.Ordinal))
            {
                throw new IOException(string.Format(CultureInfo.InvariantCulture, "The exported file path '{0}' lies outside the output directory.", relativePath));
            }

            return fullPath;
        }

        public void Dispose()
        { }
    }

    /// <summary>
    /// Represents an export result file which can be downloaded from the server
    /// </summary>
    public class ExportedFileLink
    {
        private readonly IReportServerClientInternal _client;

        /// <summary>
        /// Gets the complete download URI
        /// </summary>
        public string DownloadUri { get; private set; }

        /// <summary>
        /// Gets the relative file path, which in case of multi-page exports contains the full
        /// relative path including the extension and page number
        /// e.g. <c>MySingleFile.pdf</c> or <c>MultipageExport/MultipageExport1.tiff</c>
        /// </summary>
        public string RelativeFilePath { get; private set; }

        internal ExportedFileLink(IReportServerClientInternal client, string downloadUri, string relFilePathToBase)
        {
            _client = client;
            this.DownloadUri = downloadUri;
            this.RelativeFilePath = relFilePathToBase;
        }

        /// <summary>
        /// Downloads the exported file and saves it in the specified output file path.
        /// </summary>
        /// <param name="outputFilePath">The file path where the exported report will be saved.</param>
        public async Task DownloadAsync(string outputFilePath)
        {
            await this.DownloadAsync(outputFilePath, CancellationToken.None);
        }

        /// <summary>
        /// Downloads the exported file and saves it in the specified output file path.
        /// </summary>
        /// <param name="outputFilePath">The file path where the exported report will be saved.</param>
        /// <param name="cancelToken">Observes token that can cancel the operation.</param>
        public async Task DownloadAsync(string outputFilePath, CancellationToken cancelToken)
        {
            // The request carries no body; the token only reaches the send, while the copy to disk
            // below does not observe it.
            using (var response = await _client.CreateRequest(HttpMethod.Get, this.DownloadUri, null).SetCancellationToken(cancelToken).SendAsync())
            {
                await response.ThrowForHttpErrorAsync();

                // FileMode.Create overwrites an existing file, and FileShare.None locks it against
                // other readers until the copy ends.
                using (var fileStream = new FileStream(outputFilePath, FileMode.Create, FileAccess.Write, FileShare.None))
                {
                    await response.Content.CopyToAsync(fileStream);
                }
            }
        }
    }
}
