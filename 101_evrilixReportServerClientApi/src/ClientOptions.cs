using Newtonsoft.Json;
using System.Net.Http;
using System.Net.Http.Headers;

namespace evrilix.ReportServer.ClientApi
{
    /// <summary>
    /// Options for the connection to a report server
    /// </summary>
    public class ClientOptions
    {
        /// <summary>
        /// Authentication to use for requests
        /// </summary>
        public IHttpAuthenticator Authentication { internal get; set; }
    }
}
