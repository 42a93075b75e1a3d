namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.Services;

    /// <summary>
    /// Provies Converter-Information.
    /// </summary>
    /// <seealso cref="IConverterHelper" />
    internal class JetNozzlesConverterHelper : IConverterHelper
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="JetNozzlesConverterHelper"/> class.
        /// </summary>
        /// <remarks>
        /// Constructor.
        /// </remarks>
        internal JetNozzlesConverterHelper()
        {
        }

        /// <summary>
        /// Retrieves the new serie name for the given order code.
        /// </summary>
        /// <param name="orderCode">The order code.</param>
        /// <param name="targetSerie">The new serie name.</param>
        /// <returns>True for a successful read.</returns>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            targetSerie = string.Empty;
            // Only the DUK and TJN prefixes are recognised. Any other code returns false with an
            // empty name, and a null code throws from StartsWith.
            if (orderCode.StartsWith("DUK"))
            {
                targetSerie = "DUK-2014";
            }
            else if (orderCode.StartsWith("TJN"))
            {
                targetSerie = "TJN-2014";
            }

            return !string.IsNullOrEmpty(targetSerie);
        }

        /// <summary>
        /// Retrieves the original serie for the given source ordercode.
        /// </summary>
        /// <param name="sourceOrdercode">The source ordercode.</param>
        /// <param name="origSerie">The original serie.</param>
        /// <returns>
        /// True for a successful read.
        /// </returns>
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            origSerie = string.Empty;
            // The branches match TryGetSerieNameBySerie one for one, so both tables must change
            // together.
            if (sourceOrdercode.StartsWith("DUK"))
            {
                origSerie = "<2.3.0DUK";
            }
            else if (sourceOrdercode.StartsWith("TJN"))
            {
                origSerie = "<2.3.0TJN";
            }

            return !string.IsNullOrEmpty(origSerie);
        }

        /// <summary>
        /// Gets the serie name from the Serie Alias.
        /// </summary>
        /// <param name="orderCode">The order code.</param>
        /// <returns>The serie name.</returns>
        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }

        /// <summary>
        /// Getting the serie name due to market area is not supported.
        /// </summary>
        /// <param name="origSerie">The original serie.</param>
        /// <returns>Never returns.</returns>
        public string GetSerieDueToMarketArea(string origSerie)
        {
            // Callers must not use the market area lookup for jet nozzles; it always throws.
            throw new System.NotSupportedException();
        }
    }
}
