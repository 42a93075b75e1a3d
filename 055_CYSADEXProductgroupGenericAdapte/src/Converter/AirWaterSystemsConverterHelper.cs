namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.Services;

    /// <summary>
    /// Provies Converter-Information.
    /// </summary>
    /// <seealso cref="IConverterHelper" />
    internal class AirWaterSystemsConverterHelper : IConverterHelper
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="AirWaterSystemsConverterHelper"/> class.
        /// </summary>
        /// <remarks>
        /// Constructor.
        /// </remarks>
        internal AirWaterSystemsConverterHelper()
        {
        }

        /// <summary>
        /// Retrieves the Table of new serie names.
        /// </summary>
        /// <param name="orderCode">The orderCode code.</param>
        /// <param name="targetSerie">The new serie name.</param>
        /// <returns>True for a successful read.</returns>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            targetSerie = string.Empty;
            // Prefixes are tested in order and the first match wins. Only the DID families listed
            // here map; a code such as "DID-E" or an unlisted DID3/DID6 code returns false.
            if (orderCode.StartsWith("BID"))
            {
                targetSerie = "BID-2014";
            }
            else if (orderCode.StartsWith("DID-R"))
            {
                targetSerie = "DID-R-2014";
            }
            else if (orderCode.StartsWith("DID312"))
            {
                targetSerie = "DID312-2014";
            }
            else if (orderCode.StartsWith("DID604"))
            {
                targetSerie = "DID604-2014";
            }
            else if (orderCode.StartsWith("DID614"))
            {
                targetSerie = "DID614-2014";
            }
            else if (orderCode.StartsWith("DID600B-L"))
            {
                targetSerie = "DID600B-L-2014";
            }
            else if (orderCode.StartsWith("DID632"))
            {
                targetSerie = "DID632-2014";
            }
            else if (orderCode.StartsWith("IDH"))
            {
                targetSerie = "IDH-2014";
            }
            else if (orderCode.StartsWith("QLI"))
            {
                targetSerie = "QLI-2014";
            }
            else if (orderCode.StartsWith("PKV"))
            {
                targetSerie = "PKV-2014";
            }

            return !string.IsNullOrEmpty(targetSerie);
        }

        /// <summary>
        /// Attempts to retrieve the original serie name based on the provided source order code.
        /// </summary>
        /// <param name="sourceOrdercode">The source order code.</param>
        /// <param name="origSerie">The original serie name if found; otherwise, an empty string.</param>
        /// <returns>True if a corresponding old serie name is found; otherwise, false.</returns>
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            origSerie = string.Empty;
            // The back mapping covers more codes than the forward table: DID-E and the other
            // DID3/DID6 codes are accepted here.
            if (sourceOrdercode.StartsWith("BID"))
            {
                origSerie = "<2.3.18BID"; 
            }
            else if (sourceOrdercode.StartsWith("DID-R"))
            {
                origSerie = "<2.3.10DID-R";
            }
            else if (sourceOrdercode.StartsWith("IDH"))
            {
                origSerie = "<2.3.18IDH";
            }
            else if (sourceOrdercode.StartsWith("DID-E") || sourceOrdercode.StartsWith("DID3") || sourceOrdercode.StartsWith("DID6"))
            {
                // DID614 is tested after DID600B-L and DID632, but no listed prefix contains
                // another, so the order here does not change the result.
                if (sourceOrdercode.StartsWith("DID312"))
                {
                    origSerie = "<2.3.18DID312"; 
                }
                else if (sourceOrdercode.StartsWith("DID604"))
                {
                    origSerie = "<2.3.18DID604"; 
                }
                else if (sourceOrdercode.StartsWith("DID600B-L"))
                {
                    origSerie = "<2.10.3DID600B-L"; 
                }
                else if (sourceOrdercode.StartsWith("DID632"))
                {
                    origSerie = "<2.3.18DID632"; 
                }
                else if (sourceOrdercode.StartsWith("DID614"))
                {
                    origSerie = "<2.3.18DID614"; 
                }
                else
                {
                    // "TAKE_ORIGINAL" is not empty, so these codes return true. The marker tells
                    // callers to keep the stored serie instead of an original serie name.
                    origSerie = "TAKE_ORIGINAL";
                }
            }
            else if (sourceOrdercode.StartsWith("QLI"))
            {
                origSerie = "<2.3.18QLI"; 
            }
            else if (sourceOrdercode.StartsWith("PKV"))
            {
                origSerie = "<2.3.22PKVGen"; 
            }

            // Codes matching no branch return false with an empty name.
            return !string.IsNullOrEmpty(origSerie);
        }

        /// <summary>
        /// Gets the serie name from the Serie Alias.
        /// </summary>
        /// <param name="orderCode">The orderCode code.</param>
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
            // Callers must not use the market area lookup for these series; it always throws.
            throw new System.NotSupportedException();
        }
    }
}
