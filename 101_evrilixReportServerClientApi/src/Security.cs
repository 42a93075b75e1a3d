using Newtonsoft.Json;
using System.Net.Http;
using System.Net.Http.Headers;

namespace evrilix.ReportServer.ClientApi
{
    /// <summary>
    /// Provides authentication by API token
    /// </summary>
    public class ApiTokenAuthentication : IHttpAuthenticator
    {
        /// <summary>
        /// Holds the client id passed to the constructor and is sent as the client id header.
        /// </summary>
        private readonly string _userId;
        private readonly string _clientToken;

        /// <summary>
        /// Initializes a new instance of the <see cref="ApiTokenAuthentication"/> class.
        /// </summary>
        /// <param name="clientId">The client id.</param>
        /// <param name="clientToken">The client token.</param>
        public ApiTokenAuthentication(string clientId, string clientToken)
        {
            _userId = clientId;
            _clientToken = clientToken;
        }

        /// <summary>
        /// Adds the authentication to the an HTTP handler
        /// </summary>
        /// <param name="handler">Handler to prepare</param>
        public void ApplyToHttpHandler(System.Net.Http.HttpClientHandler handler)
        {

        }

        /// <summary>
        /// Adds the authentication to the an HTTP request
        /// </summary>
        /// <param name="request">Request to prepare</param>
        public void ApplyToRequest(System.Net.Http.HttpRequestMessage request)
        {
            // Headers.Add appends rather than replaces, so applying this twice to one request
            // sends each header twice.
            request.Headers.Add("X-ReportServer-ClientId",_userId);
            request.Headers.Add("X-ReportServer-ClientToken", _clientToken);
        }
    }

    /// <summary>
    /// Provides authentication by Windows login.
    /// </summary>
    public class WindowsAuthentication : IHttpAuthenticator
    {
        /// <summary>
        /// Adds the authentication to the an HTTP handler
        /// </summary>
        /// <param name="handler">Handler to prepare</param>
        public void ApplyToHttpHandler(System.Net.Http.HttpClientHandler handler)
        {
            // Sends the current Windows login's credentials on every request made through this
            // handler; nothing is added per request.
            handler.UseDefaultCredentials = true;
        }

        /// <summary>
        /// Adds the authentication to the an HTTP request
        /// </summary>
        /// <param name="request">Request to prepare</param>
        public void ApplyToRequest(HttpRequestMessage request)
        {

        }
    }
}
