/*
 * A server address plus path strings. The paths cover image folders for models, series and ranges,
 * and application and API paths, each also kept in a server form.
 */
namespace DorsaTor.Models
{
    class ServerConfiguration
    {
        public int Pk { get; set; }
        public string ServerIp { get; set; }
        public string ModelImagesPath { get; set; }
        public string SerieImagesPath { get; set; }
        public string RangeImagesPath { get; set; }
        public string ApplicationServerPath { get; set; }
        public string ApplicationPath { get; set; }
        public string Apipath { get; set; }
        public string ApiserverPath { get; set; }
    }
}
