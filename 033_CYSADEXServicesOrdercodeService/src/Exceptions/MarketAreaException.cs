/*
 * Signals a product country that cannot be found; each constructor defaults the code to
 * PRODUCT_COUNTRY_NOT_FOUND, and the message-less one leaves the message empty.
 */
using System;

namespace CYSADEX.Services.OrdercodeService.Exceptions
{
    public class MarketAreaException : CysadexBaseException
    {
        public MarketAreaException(string message) : base(message, OCServiceErrorCodes.PRODUCT_COUNTRY_NOT_FOUND, null) { }
        public MarketAreaException(int errorCode = OCServiceErrorCodes.PRODUCT_COUNTRY_NOT_FOUND) : base(errorCode) { }
        /// <summary>
        /// A call with only a message binds to the first constructor, not this one.
        /// </summary>
        public MarketAreaException(string message, int errorCode = OCServiceErrorCodes.PRODUCT_COUNTRY_NOT_FOUND, Exception inner = null) : base(message, errorCode, inner) {  }
    }
}
