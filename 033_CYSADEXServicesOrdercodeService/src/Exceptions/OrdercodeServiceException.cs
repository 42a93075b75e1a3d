/*
 * Service exception that can carry several ErrorDescription entries beside its single ErrorCode.
 * Built from one description, it takes that code and message and stores the entry in Errors.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.OrdercodeService.Exceptions
{
    public class OrdercodeServiceException : CysadexBaseException
    {
        public List<ErrorDescription> Errors { get; } = new List<ErrorDescription>();
        public OrdercodeServiceException(int errorCode = int.MinValue) : base(errorCode) { }
        public OrdercodeServiceException(string message, int errorCode) : base(message, errorCode, null) { }
        public OrdercodeServiceException(string message, int errorCode, Exception inner) : base(message, errorCode, inner) { }
        public OrdercodeServiceException(ErrorDescription error) : this(error.ErrorMessage, error.ErrorCode) { Errors.Add(error); }
        /// <summary>
        /// From an array, the messages are joined with newlines and the first entry's code is used;
        /// an empty array gives an empty message and code 1009.
        /// </summary>
        public OrdercodeServiceException(ErrorDescription[] errors) 
            : this(string.Join(Environment.NewLine, errors.Select(e => e.ErrorMessage)), errors.FirstOrDefault()?.ErrorCode ?? OCServiceErrorCodes.GET_PRODUCT_STATES_FAILED) 
        { Errors.AddRange(errors); }
    }
}
