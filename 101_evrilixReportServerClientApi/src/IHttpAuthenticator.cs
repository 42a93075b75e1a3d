using System.Net.Http;

namespace evrilix.ReportServer.ClientApi
{
    /// <summary>
    /// Provides the required adapters to handle connections initially as anonymous and later when authenticated.
    /// 
    /// When a client instantiates an authenticator to login, this specific authenticator is used during the whole
    /// connection.
    /// </summary>
    public interface IHttpAuthenticator
    {
        /// <summary>
        /// Applied once to the handler when the connection is set up, then to every request through
        /// ApplyToRequest.
        /// </summary>
        void ApplyToHttpHandler(HttpClientHandler handler);
        void ApplyToRequest(HttpRequestMessage request);
    }
}
