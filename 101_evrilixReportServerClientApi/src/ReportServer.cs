using System;
using System.Net.Http;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi
{
	public static class ReportServer
	{
		// you need to specify the base url of evrilix Report Server.
		public static async Task<IReportServerClient> ConnectAsync(string baseUrl, ClientOptions options)
		{
			if (String.IsNullOrEmpty(baseUrl))
				throw new ArgumentNullException(nameof(baseUrl));

			if (options == null)
				throw new ArgumentNullException(nameof(options));

			var httpHandler = new HttpClientHandler();
			// The handler is configured before the HttpClient wraps it.
			options.Authentication?.ApplyToHttpHandler(httpHandler);
			var httpClient = new HttpClient(httpHandler);

			// enforce correct base URL form
			if (!baseUrl.EndsWith("/"))
				baseUrl += "/";

			httpClient.BaseAddress = new Uri(baseUrl);
			var connected = false;

			try
			{
				// The handshake sends this client's level, and the server judges compatibility.
				var request = new HttpRequestMessage(HttpMethod.Get, $"api/v1/apilevel?doHandshake=true&clientApiLevel={ReportServerClient.CLIENT_API_LEVEL}");
				options.Authentication?.ApplyToRequest(request);
				request.RequireJsonResponse();
				var response = await httpClient.SendAsync(request);
				await ApiErrorHelper.ThrowForHttpErrorAsync(response);

				// if no exception has been thrown yet, we might be connected to an arbitrary web server (e.g. 200 response on /index.html).
				if (response.Content.Headers.ContentType?.MediaType != "application/json")
					throw new NotSupportedException("The server version does not have the required minimum version (API level).");

				// Server permissions are captured once here; HasPermissionTo never refreshes them.
				var serverInfo = await response.DeserializeTo<HandshakeResult>();
				if (!serverInfo.IsCompatibleWithClientApiLevel)
					throw new NotSupportedException("The version of this ClientApi assembly is not compatible with the (newer) server API level. Please update to a newer version of the ClientApi.");

				var client = new ReportServerClient(httpClient, options, serverInfo);
				connected = true;
				return client;
			}
			catch (InvalidCredentialsException)
			{
				throw;
			}
			catch (GenericReportServerException)
			{
				throw;
			}
			catch(GenericHttpRequestException)
			{
				throw;
			}
			finally
			{
				// HttpClient also disposes the handler it wraps.
				if (!connected)
					httpClient.Dispose();
			}
		}
	}
}
