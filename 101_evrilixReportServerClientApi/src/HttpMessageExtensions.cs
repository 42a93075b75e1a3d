using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi
{
    /// <summary>
    /// Contains extensions for HTTP messages
    /// </summary>
    internal static class HttpMessageExtensions
    {
        internal const string REQUEST_PROPERTY_HTTPCLIENT = "DefaultHttpClient";
        internal const string REQUEST_PROPERTY_APICLIENT = "ApiClient";

        /// <summary>
        /// Sends a request
        /// </summary>
        /// <param name="request">Prepared request</param>
        /// <returns>Response</returns>
        public static async Task<System.Net.Http.HttpResponseMessage> SendAsync(this System.Net.Http.HttpRequestMessage request)
        {
            // The request must carry the client under this key; Properties[] throws
            // KeyNotFoundException when it is absent, and a non-HttpClient value leaves client
            // null.
            var client = request.Properties[REQUEST_PROPERTY_HTTPCLIENT] as System.Net.Http.HttpClient;
            // Without a stored token the send cannot be cancelled; SetCancellationToken must run
            // before this call for the token to take effect.
            if (request.Properties.ContainsKey("CmbtCancelToken"))
            {
                var token = (CancellationToken)request.Properties["CmbtCancelToken"];
                return await client.SendAsync(request, token);
            }
            else
            {
                return await client.SendAsync(request);
            }
        }

        /// <summary>
        /// Deserializes the content to a specific type
        /// </summary>
        /// <typeparam name="T">Type to convert response to</typeparam>
        /// <param name="response">HTTP response</param>
        /// <returns>Converted object</returns>
        public static async Task<T> DeserializeTo<T>(this HttpResponseMessage response)
        {
            IEnumerable<string> contentType;
            // A response without a content-type header cannot be deserialized, so this fails early
            // and reports the request URI to help trace the call.
            if (!response.Content.Headers.TryGetValues("content-type", out contentType))
                throw new InvalidOperationException(string.Format("Cannot deserialize type '{0}', because the content type was not specified in the response. Request was: {1}.", typeof(T).Name, response.RequestMessage.RequestUri));

            JsonSerializerSettings serializerSettings = null;
            object apiClient;

            // Requests that carry an API client reuse its serializer settings so replies parse the
            // same way bodies were written; otherwise default settings apply.
            if (response.RequestMessage.Properties.TryGetValue(REQUEST_PROPERTY_APICLIENT, out apiClient))
                serializerSettings = (apiClient as IReportServerClientInternal).DefaultJsonSerializerSettings;
            else
                serializerSettings = new JsonSerializerSettings();

            var contentTypeString = contentType.FirstOrDefault();
            // Only JSON is accepted; the prefix match also admits values with parameters such as
            // "application/json; charset=utf-8", ignoring case.
            if (contentTypeString.StartsWith("application/json", StringComparison.OrdinalIgnoreCase))
            {
                var contentString = await response.Content.ReadAsStringAsync();
                return JsonConvert.DeserializeObject<T>(contentString, serializerSettings);
            }

            throw new InvalidOperationException(string.Format("Cannot deserialize response because the content type '{0}' is not supported. Request was: {1}.", contentTypeString, response.RequestMessage.RequestUri));
        }

        /// <summary>
        /// Set cancellation token for operations
        /// </summary>
        /// <param name="request">Prepared request</param>
        /// <param name="cancelToken">Cancellation token</param>
        /// <returns>Prepared request</returns>
        public static System.Net.Http.HttpRequestMessage SetCancellationToken(this System.Net.Http.HttpRequestMessage request, CancellationToken cancelToken)
        {
            // Stored under the same key that SendAsync looks up, so both names must stay in step;
            // calling again replaces the earlier token.
            request.Properties["CmbtCancelToken"] = cancelToken;
            return request;
        }

        /// <summary>
        /// Sets the JSON content of the request (overrides potentially existing content).
        /// </summary>
        /// <typeparam name="T">Type of the content</typeparam>
        /// <param name="request">Request to extend</param>
        /// <param name="content">Content to set</param>
        /// <returns>Request to extend</returns>
        public static System.Net.Http.HttpRequestMessage SetJsonContent<T>(this System.Net.Http.HttpRequestMessage request, T content)
        {
            // Requires the API client property; serializing with its settings keeps outgoing
            // bodies consistent with how DeserializeTo reads replies.
            var apiClient = request.Properties[REQUEST_PROPERTY_APICLIENT] as IReportServerClientInternal;
            // Any existing content is replaced, and the body is sent as UTF-8 with media type
            // application/json.
            request.Content = new StringContent(JsonConvert.SerializeObject(content, apiClient.DefaultJsonSerializerSettings), Encoding.UTF8, "application/json");

            return request;
        }

        /// <summary>
        /// Declares the request as requiring a JSON response.
        /// </summary>
        /// <param name="request">Request to mark</param>
        /// <returns>Request</returns>
        public static System.Net.Http.HttpRequestMessage RequireJsonResponse(this System.Net.Http.HttpRequestMessage request)
        {
            // Clearing first leaves JSON as the only accepted type, so DeserializeTo is not handed
            // another format the server might prefer.
            request.Headers.Accept.Clear();
            request.Headers.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));

            return request;
        }
    }
}
