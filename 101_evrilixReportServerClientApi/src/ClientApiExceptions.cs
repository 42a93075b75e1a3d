/*
 * Defines the exceptions the client API raises, all derived from ReportServerApiException so that
 * callers can catch every server-reported failure with one type. Constructors are internal, so
 * instances are created only inside this assembly, mostly by ApiErrorHelper mapping an HTTP status
 * and ERR_ reason phrase to one subtype. Several types carry extra data taken from the response:
 * the validation error list, the server's exception type and stack trace, the task phase, or the
 * raw status code and body. The not-found types all derive from InvalidObjectIdException, so
 * catching that type covers each of them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;

namespace evrilix.ReportServer.ClientApi
{
    //
    // base class
    //

    public abstract class ReportServerApiException : Exception
    {
        internal ReportServerApiException(string message)
            : base(message)
        {
        }

        internal ReportServerApiException(string message, Exception innerException)
            : base(message, innerException)
        {
        }
    }


    // default exception for calls without specific exception type
    // future API versions might also throw more specific exception types.
    public class GenericReportServerException : ReportServerApiException
    {
        /// <summary>
        /// Kept so that StackTrace and ExceptionType can be read from the server's data after
        /// construction.
        /// </summary>
        readonly SerializedException _serverException;

        /// <summary>
        /// Builds the InnerException chain recursively. A server exception with one inner exception
        /// becomes a GenericReportServerException whose InnerException is another
        /// GenericReportServerException, and the recursion stops where InnerException is null.
        /// </summary>
        internal GenericReportServerException(SerializedException exception)
            : base(exception.Message, exception.InnerException != null ? new GenericReportServerException(exception.InnerException) : null)
        {
            _serverException = exception;
        }

        /// <summary>
        /// Reports the server's stack trace in place of the client-side one.
        /// </summary>
        public override string StackTrace => _serverException.StackTrace;
        public string ExceptionType => _serverException.Type;
    }


    //
    // exceptions with ERR_ code
    //


    public class ReportServerNotAvailableException : ReportServerApiException
    {
        internal ReportServerNotAvailableException()
            : base("The connection to evrilix Report Server failed because the server is not running or the REST API is disabled.")
        {
        }
    }


    public class ModelValidationFailedException : ReportServerApiException
    {
        public IEnumerable<ValidationError> ErrorDetails { get; private set; }

        /// <summary>
        /// The message lists every error as "FieldName: ErrorText", joined by a comma and newline.
        /// For example, entries (Name, required) and (Age, too low) make the text end with "Name:
        /// required,\nAge: too low".
        /// </summary>
        internal ModelValidationFailedException(List<ValidationError> errorDetails)
            : base($"The specified object has invalid or missing properties: \n" + String.Join(",\n", errorDetails.Select(e => $"{e.FieldName}: {e.ErrorText}")))
        {
            ErrorDetails = errorDetails;
        }
    }


    public class InvalidCredentialsException : ReportServerApiException
    {
        internal InvalidCredentialsException()
            : base("The client id/token are not specified or invalid")
        {
        }
    }


    public class AccessDeniedException : ReportServerApiException
    {
        internal AccessDeniedException(string message)
            : base(message)
        {
        }
    }


    //
    // these exceptions are all ERR_INVALID_ID, but we might want try/catch on different exception *types* (assuming the API provides them later),
    // so use inheritance
    //
    public class InvalidObjectIdException : ReportServerApiException
    {
        internal InvalidObjectIdException(string message)
            : base(message)
        {
        }
    }

    public class ReportTemplateNotFoundException : InvalidObjectIdException
    {
        internal ReportTemplateNotFoundException(string message)
            : base(message)
        {
        }
    }

    public class TaskNotFoundException : InvalidObjectIdException
    {
        internal TaskNotFoundException(string message)
            : base(message)
        {
        }
    }

    public class ExportProfileNotFoundException : InvalidObjectIdException
    {
        internal ExportProfileNotFoundException(string message)
            : base(message)
        {
        }
    }

    public class DataSourceNotFoundException : InvalidObjectIdException
    {
        internal DataSourceNotFoundException(string message)
            : base(message)
        {
        }
    }

    public class UserNotFoundException : InvalidObjectIdException
    {
        internal UserNotFoundException(string message)
            : base(message)
        {
        }
    }

    public class UserGroupNotFoundException : InvalidObjectIdException
    {
        internal UserGroupNotFoundException(string message)
            : base(message)
        {
        }
    }

    public class TemplateFolderNotFoundException : InvalidObjectIdException
    {
        internal TemplateFolderNotFoundException(string message)
            : base(message)
        {
        }
    }


    // the ERR_INVALID_PARAM error can have different root causes that all aren't possible to make a strongly-typed exception out of,
    // except for the specific profile type mismatch:
    public class InvalidInputException : ReportServerApiException
    {
        internal InvalidInputException(string message)
            : base(message)
        {
        }
    }


    public class TaskFailedException
        : ReportServerApiException
    {
        /// <summary>
        /// Phase in which the task failed, set once at construction alongside the message.
        /// </summary>
        public string TaskPhase { get; private set; }

        internal TaskFailedException(string message, string taskPhase)
            : base (message)
        {
            TaskPhase = taskPhase;
        }
    }

    //
    // Repository
    //

    public class SessionExpiredException : ReportServerApiException
    {
        internal SessionExpiredException(string message)
            : base(message)
        {
        }
    }


    public class RepositorySessionExpiredException : ReportServerApiException
    {
        /// <summary>
        /// Copies only the message of the given SessionExpiredException; that exception is not set
        /// as InnerException, so its stack trace is not carried over. Because this type derives
        /// directly from ReportServerApiException, a catch of SessionExpiredException does not
        /// catch it.
        /// </summary>
        internal RepositorySessionExpiredException(SessionExpiredException baseException)
            : base(baseException.Message)
        {
        }
    }

    //
    // other/general
    //
    /// Thrown when the underlying HTTP request was not successful, e.g. System.Net.Http.HttpRequestException
    public class GenericHttpRequestException : ReportServerApiException
    {
        /// <summary>
        /// Status code of the failed response, for example 404 when a not-found response had an
        /// empty body or an unrecognized reason phrase.
        /// </summary>
        public HttpStatusCode StatusCode { get; private set; }
        /// <summary>
        /// Body text that ApiErrorHelper read before the status check, so the server's explanation
        /// stays available to callers.
        /// </summary>
        public string ResponseBody { get; private set; }

        internal GenericHttpRequestException(string message, HttpStatusCode statusCode, string body)
            : base(message)
        {
            StatusCode = statusCode;
            ResponseBody = body;
        }
    }
}
