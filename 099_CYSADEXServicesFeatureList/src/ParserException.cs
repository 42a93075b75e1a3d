using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.FeatureList
{
    /// <summary>
    /// Thrown when an order code cannot be parsed. Series records which series failed.
    /// </summary>
    [Serializable]
    public class ParserException : Exception
    {
        /// <summary>
        /// Leaves Series null.
        /// </summary>
        protected ParserException()
        {
        }

        /// <summary>
        /// the parsing of parserInput was not possible
        /// </summary>
        /// <param name="series">series that could not be parsed</param>
        public ParserException(string series)
            : base(string.Format("Parsing of {0} failed.", series))
        {
            this.Series = series;
        }

        /// <summary>
        /// the parsing of parserInput was not possible
        /// </summary>
        /// <param name="series">series that could not be parsed</param>
        /// <param name="reason">Reason for parsing failed</param>
        public ParserException(string series, string reason)
            : base(string.Format("Parsing of {0} failed: {1}.", series, reason))
        {
            this.Series = series;
        }

        /// <summary>
        /// the parsing of parserInput was not possible
        /// </summary>
        /// <param name="parserInput">parserInput that could not be parsed</param>
        public ParserException(IParserInput parserInput, Exception innerException)
            : base(
                "Parsing of " + parserInput?.Serie + " failed: " + innerException.Message + ".", innerException)
        {
            this.Series = parserInput?.Serie;
        }

        /// <summary>
        /// the parsing of parserInput was not possible
        /// </summary>
        /// <param name="series">series that could not be parsed</param>
        public ParserException(string series, Exception innerException)
            : base(string.Format("Parsing of {0} failed: {1}.", series, innerException.Message), innerException)
        {
            this.Series = series;
        }

        protected ParserException(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }

        public string Series { get; }
    }
}
