namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.Services;

    /// <summary>
    /// Helper class for converting legacy JZ order codes.
    /// This class implements the IConverterHelper interface and provides methods to convert 
    /// serie names and determine legacy names.
    /// </summary>
    internal class JalousieConverterHelper : IConverterHelper
    {
        #region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="JalousieConverterHelper"/> class.
        /// </summary>
        internal JalousieConverterHelper()
        {
        }
        #endregion

        #region IConverterHelper implementation
        /// <summary>
        /// Attempts to retrieve the serie name based on the provided order code.
        /// </summary>
        /// <param name="orderCode">The order code string.</param>
        /// <param name="targetSerie">The target serie name if found; otherwise, an empty string.</param>
        /// <returns>True if a corresponding serie name is found; otherwise, false.</returns>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            targetSerie = string.Empty;
            // Prefixes are tested in order and the first match wins; JZ-S and JZ-P both map to the
            // same target series.
            if (orderCode.StartsWith("JZ-S") || orderCode.StartsWith("JZ-P"))
            {
                targetSerie = "JZ-2014";
            }
            else if (orderCode.StartsWith("JZ-AL"))
            {
                targetSerie = "JZ-AL-2014";
            }
            else if (orderCode.StartsWith("JZ-LL"))
            {
                // "JZ-LL-AL" also starts with "JZ-LL", so the aluminium variant has to be split
                // off inside this branch. The "JZ-AL" test above does not catch it because that
                // prefix differs from the fourth character on.
                if (orderCode.StartsWith("JZ-LL-AL"))
                {
                    targetSerie = "JZ-LL-AL-2014";
                }
                else
                {
                    targetSerie = "JZ-LL-2014";
                }
            }
            else if (orderCode.StartsWith("JZ-HL"))
            {
                if (orderCode.StartsWith("JZ-HL-AL"))
                {
                    targetSerie = "JZ-HL-AL-2014";
                }
                else
                {
                    targetSerie = "JZ-HL-2014";
                }
            }

            // Success is read from a non-empty result. An unknown prefix returns false with an
            // empty name, and a null order code throws from StartsWith.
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
            // The branches match TryGetSerieNameBySerie one for one. A prefix added to only one of
            // the two methods can be mapped in one direction but not the other.
            if (sourceOrdercode.StartsWith("JZ-S") || sourceOrdercode.StartsWith("JZ-P"))
            {
                origSerie = "<2.4.11JZ-ST";
            }
            else if (sourceOrdercode.StartsWith("JZ-AL"))
            {
                origSerie = "<2.4.11JZ-AL";
            }
            else if (sourceOrdercode.StartsWith("JZ-LL"))
            {
                if (sourceOrdercode.StartsWith("JZ-LL-AL"))
                {
                    origSerie = "<2.4.11JZ-LL-AL";
                }
                else
                {
                    origSerie = "<2.4.11JZ-LL";
                }
            }
            else if (sourceOrdercode.StartsWith("JZ-HL"))
            {
                if (sourceOrdercode.StartsWith("JZ-HL-AL"))
                {
                    origSerie = "<2.4.11JZ-HL-AL";
                }
                else
                {
                    origSerie = "<2.4.11JZ-HL";
                }
            }

            return !string.IsNullOrEmpty(origSerie);
        }

        /// <summary>
        /// Retrieves the serie name from the serie alias.
        /// </summary>
        /// <param name="orderCode">The order code interface containing serie information.</param>
        /// <returns>The serie name.</returns>
        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }

        /// <summary>
        /// Retrieving the serie name by market area is not supported.
        /// </summary>
        /// <param name="origSerie">The original serie name.</param>
        /// <returns>Never returns.</returns>
        public string GetSerieDueToMarketArea(string origSerie)
        {
            // Callers must not use the market area lookup for this product group; it always
            // throws.
            throw new System.NotSupportedException();
        }
        #endregion
    }
}
