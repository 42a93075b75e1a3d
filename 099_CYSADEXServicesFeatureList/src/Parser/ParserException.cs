using System;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Carries the order code and system path of the failed request. The message reads "&lt;order
    /// code&gt; - &lt;inner message&gt;".
    /// </summary>
    public class ParserException : Exception
    {
        public ParserException(IParserInput request, Exception innerException)
            : base(string.Format("{0} - {1}", request.OrderCode,innerException.Message), innerException)
        {
            OrderCode = request.OrderCode;
            FullSystemPath = request.FullSystemPath;
        }
        public string OrderCode { get; }
        public string FullSystemPath { get; }
    }
}
