using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.FeatureList
{
    [Serializable]
    public class ParserException : Exception
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ParserException" /> class.
        /// </summary>
        protected ParserException() : base()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ParserException" /> class.
        /// </summary>
        /// <param name="series">Contains the series which caused the error.</param>
        public ParserException(String series) : base(String.Format("Parsing of {0} failed.", series))
        {
            this.Series = series;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ParserException" /> class.
        /// </summary>
        /// <param name="series">Contains the series which caused the error.</param>
        /// <param name="reason">Contains a clarification.</param>
        public ParserException(String series, String reason)
            : base(String.Format("Parsing of {0} failed: {1}.", series, reason))
        {
            this.Series = series;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ParserException" /> class.
        /// </summary>
        /// <param name="parserInput">Input which caused the error.</param>
        /// <param name="innerException">Contains the exception which caused the error.</param>
        public ParserException(IParserInput parserInput, Exception innerException)
            : base(String.Concat("Parsing of ", parserInput?.Serie, " failed: ", innerException.Message, "."), innerException)
        {
            this.Series = parserInput?.Serie;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ParserException" /> class.
        /// </summary>
        /// <param name="series">Contains the series which caused the error.</param>
        /// <param name="innerException">Contains the exception which caused the error.</param>
        public ParserException(String series, Exception innerException)
            : base(String.Format("Parsing of {0} failed: {1}.", series, innerException.Message), innerException)
        {
            this.Series = series;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ParserException" /> class with serialized data.
        /// </summary>
        /// <param name="info">Serialization Information.</param>
        /// <param name="context">Streaming Context.</param>
        protected ParserException(SerializationInfo info, StreamingContext context) : base(info, context)
        { }

        /// <summary>
        /// Gets the series which occoured the error.
        /// </summary>
        public string Series { get; }
    }
}
