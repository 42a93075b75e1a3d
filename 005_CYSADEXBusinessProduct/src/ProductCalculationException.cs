/*
 * Exception type for product calculation failures, offering no-argument, message-only and
 * message-with-inner-exception constructors.
 */
using System;

namespace CYSADEX.Business.Product
{
    public class ProductCalculationException : System.Exception
    {
        public ProductCalculationException() { }
        public ProductCalculationException(string message) : base(message) { }
        public ProductCalculationException(string message, System.Exception inner) : base(message, inner) { }
    }

}
