/*
 * Base exception that carries an integer ErrorCode beside the message. Derived exceptions choose
 * the code, and the parameterless form defaults it to int.MinValue with an empty message.
 */
using System;

namespace CYSADEX.Services.OrdercodeService.Exceptions
{
    public class CysadexBaseException : Exception
    {
        protected CysadexBaseException(int errorCode = int.MinValue) : this(string.Empty, errorCode, null)
        {
            ErrorCode = errorCode;
        }

        protected CysadexBaseException(string message, int errorCode, Exception inner) : base(message, inner)
        {
            ErrorCode = errorCode;
        }

        public int ErrorCode { get; }
    }
}
