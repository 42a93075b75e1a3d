/*
 * Turns an HTTP response from the report server into a typed exception, or lets it pass when it
 * signals success. ThrowForHttpErrorAsync matches the status code together with the reason phrase,
 * which carries an ERR_ code, and throws the matching ReportServerApiException subtype. Depending
 * on the case, the body is used as the message text or read through DeserializeTo into structured
 * data. A response that matches no status and reason pair drops to a final check, which wraps any
 * non-success status in GenericHttpRequestException with the body attached. ValidationError and
 * SerializedException are the shapes those bodies are read into.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi
{
    internal static class ApiErrorHelper
    {
        /// <summary>
        /// The server sends these ERR_ codes as the response reason phrase. A code is acted on only
        /// under the status code it is paired with below; the same code under any other status gets
        /// no special handling.
        /// </summary>
        private const string Error_OnlyWithSSL = "ERR_SSL_REQUIRED";
        private const string Error_InvalidCredentials = "ERR_INVALID_CREDENTIALS";
        private const string Error_SessionReuse = "ERR_SESSION_REUSE";
        private const string Error_LicenseExceeded = "ERR_LICENSE_EXCEEDED";
        private const string Error_AccessDenied = "ERR_ACCESS_DENIED";
        private const string Error_InvalidParameter = "ERR_INVALID_PARAM";
        private const string Error_ValidationFailed = "ERR_VALIDATION_FAILED";
        private const string Error_InvalidIDs = "ERR_INVALID_ID";
        private const string Error_TemplateNotFound = "ERR_INVALID_TEMPLATE";
        private const string Error_ProfileNotFound = "ERR_INVALID_EXPORTPROFILE";
        private const string Error_TaskNotFound = "ERR_INVALID_TASK";
        private const string Error_DatasourceNotFound = "ERR_INVALID_DATASOURCE";
        private const string Error_UserNotFound = "ERR_INVALID_USER";
        private const string Error_UserGroupNotFound = "ERR_INVALID_USERGROUP";
        private const string Error_TemplateFolderNotFound = "ERR_INVALID_TEMPLATEFOLDER";
        private const string Error_SessionExpired = "ERR_SESSION_EXPIRED";

        // non-standard status code used by the server for serialized server-side exceptions
        private const HttpStatusCode Status_ServerException = (HttpStatusCode)520;

        /// <summary>
        /// Called on a response right after it is sent, as the ConnectAsync handshake does. Each
        /// case either throws or breaks. A break means the reason phrase was not recognized for
        /// that status, so control falls through to the generic check after the switch.
        /// </summary>
        public static async Task ThrowForHttpErrorAsync(this HttpResponseMessage response)
        {
            switch (response.StatusCode)
            {
                case HttpStatusCode.Unauthorized:
                    if (response.ReasonPhrase == Error_InvalidCredentials)
                        throw new InvalidCredentialsException();
                    break;

                case HttpStatusCode.Forbidden:
                    if (response.ReasonPhrase == Error_AccessDenied)
                        throw new AccessDeniedException(await response.Content?.ReadAsStringAsync());
                    break;

                case HttpStatusCode.BadRequest:
                    if (response.ReasonPhrase == Error_ValidationFailed)
                        throw new ModelValidationFailedException(await response.DeserializeTo<List<ValidationError>>());
                    if (response.ReasonPhrase == Error_InvalidParameter)
                        throw new InvalidInputException(await response.Content.ReadAsStringAsync());
                    // The same ERR_INVALID_EXPORTPROFILE code means a profile type mismatch here
                    // under 400. Under 404 it means a missing profile.
                    if (response.ReasonPhrase == Error_ProfileNotFound)
                        throw new InvalidInputException("Tried to use a printer export profile for an Export() call or a file export profile for a PrintOnServer() call.");
                    break;

                case HttpStatusCode.NotFound:
                    var notFoundMessage = await response.Content?.ReadAsStringAsync();
                    // A 404 with an empty body is never mapped to a typed exception, even when its
                    // reason phrase is known. It ends in GenericHttpRequestException with status
                    // 404 instead.
                    if (!string.IsNullOrEmpty(notFoundMessage))
                    {
                        switch (response.ReasonPhrase)
                        {
                            case Error_InvalidIDs:
                                throw new InvalidObjectIdException(notFoundMessage);
                            case Error_TemplateNotFound:
                                throw new ReportTemplateNotFoundException(notFoundMessage);
                            case Error_ProfileNotFound:
                                throw new ExportProfileNotFoundException(notFoundMessage);
                            case Error_TaskNotFound:
                                throw new TaskNotFoundException(notFoundMessage);
                            case Error_DatasourceNotFound:
                                throw new DataSourceNotFoundException(notFoundMessage);
                            case Error_UserNotFound:
                                throw new UserNotFoundException(notFoundMessage);
                            case Error_UserGroupNotFound:
                                throw new UserGroupNotFoundException(notFoundMessage);
                            case Error_TemplateFolderNotFound:
                                throw new TemplateFolderNotFoundException(notFoundMessage);
                        }
                    }
                    break;

                case HttpStatusCode.Gone:
                    if (response.ReasonPhrase == Error_SessionExpired)
                        throw new SessionExpiredException(await response.Content?.ReadAsStringAsync());
                    break;

                // Status 520 throws whatever the reason phrase is. The server exception's whole
                // inner chain becomes nested GenericReportServerException instances.
                case Status_ServerException:
                    throw new GenericReportServerException(await response.DeserializeTo<SerializedException>());

                // 503 is mapped without looking at the reason phrase or body.
                case HttpStatusCode.ServiceUnavailable:
                    throw new ReportServerNotAvailableException();
            }

            // Only 200 skips this block. For another 2xx code such as 204, EnsureSuccessStatusCode
            // does not throw, so the method returns normally. For example, a 404 whose reason
            // phrase matched nothing above ends here as GenericHttpRequestException carrying
            // status 404.
            if (response.StatusCode != HttpStatusCode.OK)
            {
                // The body is read before EnsureSuccessStatusCode so that it can be carried in the
                // exception.
                var body = await response.Content?.ReadAsStringAsync();
                try
                {
                    response.EnsureSuccessStatusCode();
                }
                catch (HttpRequestException ex)
                {
                    throw new GenericHttpRequestException(ex.Message, response.StatusCode, body);
                }
            }
        }
    }


    /// <summary>
    /// One entry of a 400 ERR_VALIDATION_FAILED body. FieldName and ErrorText are joined into the
    /// ModelValidationFailedException message.
    /// </summary>
    public class ValidationError
    {
        public string FieldName { get; set; }
        public string ErrorText { get; set; }
    }


    /// <summary>
    /// Shape of a 520 response body. InnerException nests recursively and is unrolled into nested
    /// GenericReportServerException objects.
    /// </summary>
    internal class SerializedException
    {
        public string Type { get; set; }
        public string Message { get; set; }
        public string StackTrace { get; set; }
        public SerializedException InnerException { get; set; }
    }
}
