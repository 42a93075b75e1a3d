/*
 * Wraps a parsing failure, keeping the request's order code as a property and as a prefix of the
 * message, with the original exception as inner.
 */
using System;

namespace CYSADEX.Services.FeatureList.Parser
{
    public class ParserException : Exception
    {
        public ParserException(IParserInput request, Exception innerException)
            : base(string.Format("{0} - {1}", request.Ordercode,innerException.Message), innerException)
        {
            OrderCode = request.Ordercode;
        }
        public string OrderCode { get; }
        public string FullSystemPath { get; }
    }
}
